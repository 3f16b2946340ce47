' Lets a user page through, add, edit, save and delete the addresses of one client in a popup
' bound to a shared DataSet. Load reads the shared client id and name, fills the address table and
' two lookup tables through Advantage adapters, and binds the controls to the address rows. A
' ColumnChanging handler sets a flag that SaveAllChanges checks before sending the changes through
' the address adapter. Adding writes a blank row straight to the database and refills the table; a
' client with no address gets one at load time.
Imports System.IO
Imports Advantage.Data.Provider

Public Class frmAddAddress_Popup
    Inherits System.Windows.Forms.Form

    Private Shared sConnection As New globalClass

    Public Shared bCLOSE As String = "False"
    ''' <summary>
    ''' Shared, so every instance of the form uses one DataSet; Load replaces it each time the form
    ''' loads.
    ''' </summary>
    Private Shared Data_tbClientAddresses2 As DataSet
    ''' <summary>
    ''' Read by Load, the toolbar and addClientAddress; a non-numeric value fails the conversion to
    ''' Long, and in Load that lands in the outer Catch.
    ''' </summary>
    Public Shared tmpAddress_ClientId As String = ""
    Public Shared tmpAddress_CompanyName As String = ""

    ''' <summary>
    ''' Set by the ColumnChanging handler and by Delete, cleared after a successful save;
    ''' SaveAllChanges skips the update while it is False.
    ''' </summary>
    Private dataSetHasChanges As Boolean = False
    ''' <summary>
    ''' Captured at construction and restored at the end of SaveAllChanges.
    ''' </summary>
    Private currentCursor As Cursor = Cursor.Current

    Public Sub New()
        MyBase.New()

        ' Stays in effect until the Finally at the end of Load sets the default cursor.
        Cursor.Current = Cursors.WaitCursor

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Attached to the address table in Load, so any edit pushed into a row marks the form as
    ''' holding unsaved changes.
    ''' </summary>
    Protected Sub tbClientAddresses2_ColumnChanging(ByVal sender As Object, _
    ByVal e As DataColumnChangeEventArgs)

        dataSetHasChanges = True

    End Sub

    Private Sub ShowPrev()
        If Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position > 0 Then
            Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position -= 1
        End If
    End Sub

    Private Sub ShowNext()
        ' Position runs from 0 to Count - 1: with 3 rows, a record at position 2 stays put.
        If Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position < Data_tbClientAddresses2.Tables(0).Rows.Count - 1 Then
            Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position += 1
        End If
    End Sub

    Private Sub ShowLast()
        Dim lastRow As Integer = Data_tbClientAddresses2.Tables(0).Rows.Count
        Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position = lastRow - 1
    End Sub

    Private Sub frmUpdate2DoxInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Every adapter is pointed at this one connection before any Fill, so all three tables
            ' read from the same database.
            AdsConnection1.ConnectionString = globalClass.gCONN
            Data_tbClientAddresses2 = New DataSet

            Dim tcId As Long = tmpAddress_ClientId
            Label1.Text = tmpAddress_CompanyName

            AdsDataAdapter1.SelectCommand.Connection = AdsConnection1
            SqlDataAdapter_refAddress_States.SelectCommand.Connection = AdsConnection1
            SqlDataAdapter_refAddress_Type.SelectCommand.Connection = AdsConnection1

            Data_tbClientAddresses2.Clear()
            Data_refAddress_States1.Clear()
            Data_refAddress_Type1.Clear()

            ' The client id is placed in the text as an integer, so only that client's addresses
            ' are loaded; CInt throws for an id beyond the Integer range.
            AdsDataAdapter1.SelectCommand.CommandText = "SELECT address_id, client_id, address_line_a, address_line_b, address_city, address_state, address_postalcode, address_country, nType FROM tbClientAddresses2 " & _
            " WHERE client_id = " & CInt(tcId)

            AdsDataAdapter1.Fill(Data_tbClientAddresses2, "tbClientAddresses2")
            SqlDataAdapter_refAddress_States.Fill(Data_refAddress_States1, "refStates")
            SqlDataAdapter_refAddress_Type.Fill(Data_refAddress_Type1, "ref_AddressType")

            ' Detaching first leaves a single handler on the table once it is attached below.
            RemoveHandler Data_tbClientAddresses2.Tables(0).ColumnChanging, _
                New DataColumnChangeEventHandler(AddressOf tbClientAddresses2_ColumnChanging)

            ' The lists take the tables themselves: Mono's combo box does not follow a
            ' "table.column" member into a data set.
            cboState.DataSource = Data_refAddress_States1.Tables("refStates")
            cboState.DisplayMember = "address_state"
            cboState.ValueMember = "address_state"
            cboType.DataSource = Data_refAddress_Type1.Tables("ref_AddressType")
            cboType.DisplayMember = "description"
            cboType.ValueMember = "id"

            txtAddId.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_id")
            txtClientId.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.client_id")
            txtAddress1.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_line_a")
            txtAddress2.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_line_b")
            txtCity.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_city")

            cboState.DataBindings.Add("SelectedValue", Data_tbClientAddresses2, "tbClientAddresses2.address_state")
            mskZip.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_PostalCode")
            txtCountry.DataBindings.Add("Text", Data_tbClientAddresses2, "tbClientAddresses2.address_country")
            cboType.DataBindings.Add("SelectedValue", Data_tbClientAddresses2, "tbClientAddresses2.nType")

            ' Add ColumnChanging event handler.
            AddHandler Data_tbClientAddresses2.Tables(0).ColumnChanging, _
                New DataColumnChangeEventHandler(AddressOf tbClientAddresses2_ColumnChanging)

            txtClientId.Text = tcId

            Try
                ' Current throws when the bound table has no rows, and that exception is what
                ' sends control to the Catch that creates the first address.
                If Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2.address_id").Current > 0 Then
                End If

            Catch
                '--load new blank record - no address record exists for customer
                addClientAddress()
            End Try

            txtAddress1.Select()

        Catch ex As Exception
            MessageBox.Show("Problem loading addresses for customer - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Customer addresses", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub


    Private Sub frmUpdate2DoxInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyValue = Keys.PageUp Then

            ShowPrev()
        ElseIf e.KeyValue = Keys.PageDown Then

            ShowNext()

        End If

    End Sub

    ''' <summary>
    ''' Moves to the final row of the address table.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ShowLast()

        txtAddress1.Select()

    End Sub

    ''' <summary>
    ''' Moves to the first row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").Position = 0

        txtAddress1.Select()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ShowNext()

        txtAddress1.Select()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ShowPrev()

        txtAddress1.Select()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        ' The shared flag records which button closed the form: True here, False after OK has
        ' saved.
        bCLOSE = "True"

        Me.Close()

    End Sub

    Public Sub SaveAllChanges()

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Pushes pending edits from the bound controls into the current row first; that raises
            ' ColumnChanging and sets the flag tested next, so an edit still in a text box is
            ' included in the save.
            Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2").EndCurrentEdit()

            If dataSetHasChanges = True Then

                SaveRecordChanges()

                ' Exceptions from the update are passed on to the Catch below, so only row
                ' errors are reported here.
                If Data_tbClientAddresses2.HasErrors Then
                    Dim s As New StringWriter

                    Dim errors() As DataRow

                    errors = Data_tbClientAddresses2.Tables(0).GetErrors()
                    s.WriteLine("Your changes were not saved. Examine the individual " & _
                        "records for detailed information. Errors occurred in the " & _
                        "following records:" & ControlChars.CrLf)

                    Dim i As Integer

                    For i = 0 To errors.Length - 1
                        s.Write(errors(i)("client_id"))
                        s.Write(" - ")
                        s.WriteLine(errors(i).RowError)
                    Next

                    MessageBox.Show(s.ToString(), "SING - Address Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Else

                    ' The adapter worked on a copy made by GetChanges, so the original rows are
                    ' still marked changed; accepting them here keeps the next save from sending
                    ' them again.
                    Data_tbClientAddresses2.Tables(0).AcceptChanges()
                    dataSetHasChanges = False
                    MessageBox.Show("Updates have been applied successfully.", "SING - Address Update", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            End If

        Catch expError As Exception

            MessageBox.Show("Save Failed:" & ControlChars.CrLf & ControlChars.CrLf & expError.ToString, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

        End Try

        ' Restore the cursor
        Cursor.Current = currentCursor
    End Sub

    ''' <summary>
    ''' Runs only from SaveAllChanges, whose Catch receives any exception rethrown here.
    ''' </summary>
    Private Sub SaveRecordChanges()

        ' Create another Dataset To save this record in.

        Dim changedRecords As DataSet

        changedRecords = New DataSet
        Dim updateCount As Integer = 0
        Dim rowErrors() As DataRow = Data_tbClientAddresses2.Tables(0).GetErrors

        Try

            Dim oRow As DataRow
            ' Errors left from an earlier attempt are cleared, so the HasErrors test after this
            ' call reflects only this save.
            For Each oRow In rowErrors
                oRow.ClearErrors()
            Next

            ' Check If there are any changes to the record.
            changedRecords = Data_tbClientAddresses2.GetChanges()

            If Not IsNothing(changedRecords) Then

                updateCount = AdsDataAdapter1.Update(changedRecords, "tbClientAddresses2")

            End If

        Catch exp As System.Exception
            Throw

        Finally

            If (Not changedRecords Is Nothing) Then
                changedRecords = Nothing
            End If

        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The form closes whether or not the save succeeds, since SaveAllChanges reports failures
        ' itself.
        SaveAllChanges()

        bCLOSE = "False"

        Me.Close()

    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        Dim oCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim rowCntr As DataRow
        Dim lAddressId As Long

        Try
            ' Current throws when no row is bound, and the id then falls back to 0.
            lAddressId = CLng(Me.BindingContext(Data_tbClientAddresses2, "tbClientAddresses2.address_id").Current)
        Catch ex As Exception
            lAddressId = 0
        End Try

        Dim lClientId As Long = tmpAddress_ClientId

        ' The toolbar buttons are told apart by image index: 0 adds, 1 saves, 2 deletes.
        Select Case e.Button.ImageIndex

            Case 0 'Add

                SaveAllChanges()
                ' addClientAddress clears the DataSet, so it runs only when the save left no
                ' pending changes; otherwise the unsaved edits would be discarded.
                If Not dataSetHasChanges Then
                    addClientAddress()
                End If

            Case 1 'Save

                SaveAllChanges()

            Case 2 'Delete

                Dim iDialog As Integer = MessageBox.Show("Would you like to Delete Customer Address selected?", "Delete Customer Addresss", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Stop)

                If iDialog = DialogResult.Yes Then

                    ' Find searches the table's primary key for the current row's id; if nothing
                    ' matches, nothing is deleted.
                    rowCntr = Data_tbClientAddresses2.Tables(0).Rows.Find(lAddressId)

                    If Not rowCntr Is Nothing Then
                        ' The last remaining address cannot be deleted, so a client always keeps
                        ' at least one.
                        If Data_tbClientAddresses2.Tables(0).Rows.Count = 1 Then
                            MessageBox.Show("There must be at least one customer address.  You must add another address in order to delete this record.", "Delete Customer Address", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            dataSetHasChanges = False
                        Else
                            rowCntr.Delete()
                            dataSetHasChanges = True
                            ' The deletion is sent to the database at once rather than waiting for
                            ' Save.
                            SaveAllChanges()
                        End If
                    End If

                ElseIf iDialog = DialogResult.No Then

                    Exit Select

                Else

                    ' Cancel leaves at once, skipping the refocus and the cursor restore below.
                    Exit Sub

                End If

        End Select

        txtAddress1.Select()

        'restore cursor
        Cursor.Current = oCursor

    End Sub

    ''' <summary>
    ''' Creates a new address for the current client in the database, reloads that client's rows and
    ''' moves to the final row.
    ''' </summary>
    Private Sub addClientAddress()

        Dim bReturn As Boolean
        Dim lClientId As Long
        Dim dCqsAmnt As Double = 0.0
        Try

            If Not (Data_tbClientAddresses2 Is Nothing) Then
                ' Clearing first means the refill below holds only the rows now in the database,
                ' rather than adding them to the old ones.
                Data_tbClientAddresses2.Clear()
            End If

            lClientId = tmpAddress_ClientId

            Dim sSQL As String
            ' Only line A, country 'US' and type 1 are given. The other columns are left out of
            ' the insert and set to empty text below.
            sSQL = "INSERT into tbClientAddresses2 (client_id, address_line_a, address_country, nType) " & _
                 " VALUES (" & lClientId & ",'','US',1)"

            bReturn = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

            If bReturn = True Then

                ' The update command matches every original column with =, which never matches
                ' NULL: the columns the insert leaves out start as empty text.
                globalClass.ExecuteParameterSQL("UPDATE tbClientAddresses2 SET address_line_b = '', address_city = '', address_state = '', address_postalcode = '' WHERE client_id = ? AND address_line_b IS NULL AND address_city IS NULL AND address_state IS NULL AND address_postalcode IS NULL", lClientId)

                ' The refill brings in the new row with the id the database gave it, which later
                ' updates and deletes match against.
                AdsDataAdapter1.Fill(Data_tbClientAddresses2, "tbClientAddresses2")

                ShowLast()

            Else

                MessageBox.Show("There is a problem adding a new customer address." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Add Customer Address {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch expFromOpen As System.Exception
            MessageBox.Show("There is a problem adding a new customer address - " + expFromOpen.Message.ToString + vbCrLf + vbCrLf + "Please try again or contact Support.", "Add Customer Address {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    Private Sub cboState_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyUp

        Dim hasBackspaceBeenPressed As Boolean = e.KeyCode = Keys.Back

        ' Editing and navigation keys are ignored, so backspacing or moving the caret does not
        ' re-complete the text.
        If hasBackspaceBeenPressed Or _
           e.KeyCode = Keys.Left Or _
           e.KeyCode = Keys.Right Or _
           e.KeyCode = Keys.Up Or _
           e.KeyCode = Keys.Delete Or _
           e.KeyCode = Keys.Down Or _
           e.KeyCode = Keys.PageUp Or _
           e.KeyCode = Keys.PageDown Or _
           e.KeyCode = Keys.Home Or _
           e.KeyCode = Keys.End Then
            Exit Sub
        End If

        Dim str As String = cboState.Text
        Dim selectedValue As String
        ' FindString returns the first item whose text starts with what has been typed, or -1 when
        ' none does; with no match the text is left as typed.
        Dim index As Integer = cboState.FindString(str)
        If index > -1 Then
            selectedValue = cboState.Items(index).ToString
            cboState.SelectedIndex = index
            ' The caret stays after the typed characters, and the completed part after it is
            ' selected, so the next keystroke replaces it.
            cboState.SelectionStart = str.Length
            cboState.SelectionLength = selectedValue.Length
        End If

    End Sub


End Class
