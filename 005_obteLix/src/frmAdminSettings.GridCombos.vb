' Fills two lookup combo boxes from reference tables, copies the chosen combo value into the
' current cell of the grdLookup grid, and builds the column layout for the users admin grid, which
' masks passwords. PopulateCombo must run before the combo handlers can offer any rows. Each
' handler writes only when the grid's current cell is in the column its combo serves: column 1 for
' MyCombo and column 2 for MyCombo2.
Imports Advantage.Data.Provider

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads both lookup lists through AdsConnection2. Any error is shown in a message box and not
    ''' rethrown, so a failed query leaves that combo with whatever rows were loaded before the
    ''' failure.
    ''' </summary>
    Private Sub PopulateCombo()
        Dim da As AdsDataAdapter = New AdsDataAdapter
        Dim da2 As AdsDataAdapter = New AdsDataAdapter

        Try
            Dim myQuery As String
            myQuery = "SELECT id, [custcat_name] from refCustomerCategory order by custcat_name"
            da = New AdsDataAdapter(myQuery, AdsConnection2)

            ' Clearing first makes a repeated call replace the earlier rows instead of adding the
            ' new query's rows after them.
            If Not Me.ds_refCustCat Is Nothing Then
                Me.ds_refCustCat.Clear()
            End If

            ' Fill opens the connection if it is closed and closes it again afterwards, so the
            ' caller need not open AdsConnection2.
            da.Fill(Me.ds_refCustCat, "refCustomerCategory")

            ' The binding is set only on the first call. Later calls refill the same table, so
            ' the combo keeps its binding and shows the new rows. The table is the one named in
            ' Fill.
            If Me.MyCombo.DataSource Is Nothing Then
                Me.MyCombo.DataSource = Me.ds_refCustCat.Tables("refCustomerCategory")
                Me.MyCombo.DisplayMember = "custcat_name"
                Me.MyCombo.ValueMember = "id"
            End If

            myQuery = "SELECT id, [cat_name] from refInventoryCategory order by cat_name"
            da2 = New AdsDataAdapter(myQuery, AdsConnection2)

            If Not Me.ds_refInvCat2 Is Nothing Then
                Me.ds_refInvCat2.Clear()
            End If

            da2.Fill(Me.ds_refInvCat2, "refInventorySubCategory")

            ' The table is the DataSet table "refInventorySubCategory" given to da2.Fill, not the
            ' source table refInventoryCategory. Change both together.
            If Me.MyCombo2.DataSource Is Nothing Then
                Me.MyCombo2.DataSource = Me.ds_refInvCat2.Tables("refInventorySubCategory")
                Me.MyCombo2.DisplayMember = "cat_name"
                Me.MyCombo2.ValueMember = "id"
            End If

        Catch ex As Exception
            ' Showing only the message lets the form stay open with partly loaded or empty combos.
            MessageBox.Show(ex.Message)
        Finally
            If Not da Is Nothing Then
                da = Nothing
            End If
            If Not da2 Is Nothing Then
                da2 = Nothing
            End If
        End Try
    End Sub


    Private Sub MyCombo_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only column 1 is handled, so a selection made while another column is current writes
        ' nothing to the grid.
        Select Case Me.grdLookup.CurrentCell.ColumnNumber
            Case 1
                Me.MyCombo.Visible = False
                ' Appending an empty string makes a Nothing or DBNull cell compare equal to "". In
                ' that case a "*" keystroke is queued to the focused control before the value is
                ' written.
                If Me.grdLookup.Item(Me.grdLookup.CurrentCell) & "" = "" Then
                    SendKeys.Send("*")
                End If

                ' SelectedValue is Nothing when the typed text matches no list item, so the raw
                ' text is stored. Otherwise the cell receives the id: picking a category whose id
                ' is 3 stores 3, not its name.
                If Me.MyCombo.SelectedValue Is Nothing Then
                    Me.grdLookup.Item(Me.grdLookup.CurrentCell) = Me.MyCombo.Text
                Else
                    Me.grdLookup.Item(Me.grdLookup.CurrentCell) = Me.MyCombo.SelectedValue
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same steps as the MyCombo handler, but for column 2 and the inventory category list.
    ''' </summary>
    Private Sub MyCombo2_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.grdLookup.CurrentCell.ColumnNumber = 2 Then
            Me.MyCombo2.Visible = False
            If Me.grdLookup.Item(Me.grdLookup.CurrentCell) & "" = "" Then
                SendKeys.Send("*")
            End If

            If Me.MyCombo2.SelectedValue Is Nothing Then
                Me.grdLookup.Item(Me.grdLookup.CurrentCell) = Me.MyCombo2.Text
            Else
                Me.grdLookup.Item(Me.grdLookup.CurrentCell) = Me.MyCombo2.SelectedValue
            End If
        End If
    End Sub

    Private Sub grdLookup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdLookup.MouseDown

    End Sub

    Sub DataGridTableStyle1()
        'Create a DataGridTableStyle for users admin grid

        Dim dgTableStyle As New DataGridTableStyle
        ' The DataGrid applies this style only to a bound table whose name is exactly
        ' "tbEmployees". Each column MappingName must match a column of that table.
        dgTableStyle.MappingName = "tbEmployees"

        Dim dgtextboxc As New DataGridTextBoxColumn
        'column for users admin grid
        dgtextboxc.MappingName = "employee_id"
        dgtextboxc.HeaderText = "Id"
        dgtextboxc.Width = 40
        dgTableStyle.GridColumnStyles.Add(dgtextboxc)


        dgtextboxc = New DataGridTextBoxColumn
        'column for users admin grid
        dgtextboxc.MappingName = "employee_firstname"
        dgtextboxc.HeaderText = "First Name"
        dgtextboxc.Width = 100
        dgTableStyle.GridColumnStyles.Add(dgtextboxc)

        dgtextboxc = New DataGridTextBoxColumn
        'column for users admin grid
        dgtextboxc.MappingName = "employee_lastname"
        dgtextboxc.HeaderText = "Last Name"
        dgtextboxc.Width = 100
        dgTableStyle.GridColumnStyles.Add(dgtextboxc)

        dgtextboxc = New DataGridTextBoxColumn
        'column for users admin grid
        dgtextboxc.MappingName = "employee_email"
        dgtextboxc.HeaderText = "Email address"
        dgtextboxc.Width = 200
        dgTableStyle.GridColumnStyles.Add(dgtextboxc)

        ' The variable keeps its base type, but this instance uses the masking Paint override.
        ' PasswordChar also hides the text while a cell is being edited.
        dgtextboxc = New PasswordTextBoxColumn
        'column for users admin grid
        dgtextboxc.MappingName = "login_password"
        dgtextboxc.HeaderText = "Password"
        dgtextboxc.Format = "*"
        dgtextboxc.TextBox.PasswordChar = "*"c
        dgtextboxc.Width = 75
        dgTableStyle.GridColumnStyles.Add(dgtextboxc)

        ' admin_isactive is shown as a plain text column, so its stored value appears as text
        ' rather than as a check box.
        Dim dgBoolcolstyle As New DataGridTextBoxColumn
        dgBoolcolstyle.MappingName = "admin_isactive"
        dgBoolcolstyle.HeaderText = "Administrator"
        dgBoolcolstyle.Width = 75
        dgTableStyle.GridColumnStyles.Add(dgBoolcolstyle)

        ' Adding a second style with the same MappingName throws, so this method should run only
        ' once per grid.
        Me.grdUserAdmin.TableStyles.Add(dgTableStyle)

    End Sub


    Private Shared Sub Adapter_RowUpdating(ByVal sender As Object, ByVal e As AdsRowUpdatingEventArgs) _
    Handles da2.RowUpdating

    End Sub

    Private Class PasswordTextBoxColumn
        Inherits DataGridTextBoxColumn

        ''' <summary>
        ''' Every non-null password is drawn as eight asterisks, whatever its real length, so the
        ''' display does not reveal the length. A DBNull value is drawn as an empty cell.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
            Dim masked As String = ""
            If Not IsDBNull(Me.GetColumnValueAtRow(source, rowNum)) Then
                masked = New String("*"c, 8)
            End If
            Me.PaintText(g, bounds, masked, backBrush, foreBrush, alignToRight)
        End Sub
    End Class

End Class
