' Sizes the lookup DataGrid's columns from measured text and keeps a combo box floating over one
' grid column, and runs several admin settings controls: the picture folder picker, the logo embed
' option, the freight boxes and email profile maintenance. BuildTableStyle must run after the
' DataSet is filled, because getLongestColStrLen measures the rows already loaded.
' sLookup_itemValue is shared by all the grid handlers: 1 ties MyCombo to column 1 and 6 ties
' MyCombo2 to column 2. CurrentCellChanged places and shows the combo, Paint sets its width, and
' Scroll and Click hide it. The email profile handlers set bEMAIL_PROFILE to "ADD" or "EDIT" and
' enable cmdEmailProfileSave, whose click then calls _CAdminSetting_And_Options(True).
Imports System.IO
Imports System.Data.SqlClient

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices

Imports System.ComponentModel
Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    '************************************************************************************************
    'procedure :    BuildTableStyle
    'purpose :      Builds new Table Styles, along with new column styles for the DataGrid
    '         :      to use DataGrid.TableStyles

    Private Sub BuildTableStyle(ByVal table_name As String, _
            ByVal captions As String(), ByVal names As String(), ByVal ds As DataSet)

        Dim cs As DataGridTextBoxColumn
        Dim raw As Integer
        Dim wdth As Integer
        Dim i As Integer

        Try
            Dim ts As New DataGridTableStyle()

            ' The style only applies when MappingName equals the TableName of the DataTable bound
            ' to the grid, so table_name must match the name used in ds.
            ts.MappingName = table_name

            'Clear previous column/table style if any
            grdLookup.TableStyles.Clear()

            Dim imax_width_pic As Integer
            Dim hold_len As Integer
            Dim grx As Graphics
            Dim sz As SizeF
            Dim char_wdth As Integer

            ' captions and names are parallel arrays, so captions needs at least as many entries
            ' as names. An out-of-range index throws, the empty Catch swallows it, and the grid is
            ' left with no table style because the style is only added after the loop and the old
            ' ones were already cleared.
            For i = 0 To UBound(names)

                'find out what the widest item is for this column
                raw = getLongestColStrLen(ds, table_name, names(i))

                'find out what the width of the Header Caption is for this column
                imax_width_pic = 0
                grx = Me.grdLookup.CreateGraphics() ' declare a graph as a Control.CreateGraphics.
                sz = grx.MeasureString(" ", Me.grdLookup.Font) ' sz is a Graphics.MeasureString
                char_wdth = Convert.ToInt32(Math.Ceiling(sz.Width))

                ' The header caption is measured in pixels with the grid's own font and rounded
                ' up, so it is on the same scale as the data widths from getLongestColStrLen.
                sz = grx.MeasureString(captions(i), Me.grdLookup.Font)
                grx.Dispose()
                hold_len = Convert.ToInt32(Math.Ceiling(sz.Width))
                ' imax_width_pic is reset to 0 on each pass, so it simply takes the caption width
                ' here.
                If hold_len > imax_width_pic Then
                    imax_width_pic = hold_len
                End If

                ' The column gets the larger of the data width and the caption width. For example,
                ' with data at 80 px and a caption at 95 px, the column is 95 px wide.
                wdth = imax_width_pic
                If wdth > raw Then
                    raw = wdth
                End If

                ' CDbl throws if sLookup_itemValue is not numeric, and the Catch then leaves the
                ' grid without a style. For group 1 the "Cust Category" column ignores measured
                ' text and takes the combo width plus 146, so a 120 px combo gives a 266 px
                ' column.
                If CDbl(sLookup_itemValue) = 1 And captions(i) = "Cust Category" Then
                    raw = MyCombo.Width + 146
                End If
                ' This is the same override for group 6 and its sub-category column, using
                ' MyCombo2.
                If CDbl(sLookup_itemValue) = 6 And captions(i) = "Inv Sub-Category Description" Then
                    raw = MyCombo2.Width + 146
                End If

                cs = New DataGridTextBoxColumn()
                cs.MappingName = names(i)
                cs.HeaderText = captions(i)
                cs.Width = raw
                ts.GridColumnStyles.Add(cs) 'attach columns to the table style
            Next i

            ' The style is attached once, after every column style has been added.
            grdLookup.TableStyles.Add(ts) 'attach table style to the datagrid

        Catch exc As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the pixel width of the widest cell text in the column, plus the width of one space
    ''' as padding. An empty table returns only the space width. A DBNull cell converts to an empty
    ''' string and measures 0. A missing table or column throws to the caller, where
    ''' BuildTableStyle's Catch handles it.
    ''' </summary>
    Private Function getLongestColStrLen(ByVal ds As DataSet, ByVal table_name As String, ByVal col_name As String) As Integer
        Dim ivalue As String
        Dim j As Integer
        Dim imax_width_pic As Integer = 0
        Dim grx As Graphics = Me.grdLookup.CreateGraphics() ' declare a graph as a Control.CreateGraphics.
        Dim hold_len As Integer

        Dim sz As SizeF = grx.MeasureString(" ", Me.grdLookup.Font) ' sz is a Graphics.MeasureString
        Dim char_wdth As Integer = Convert.ToInt32(Math.Ceiling(sz.Width))

        ' Every row is measured, so the cost grows with row count and with the number of columns
        ' BuildTableStyle loops over.
        For j = 0 To ds.Tables(table_name).Rows.Count() - 1
            ivalue = ds.Tables(table_name).Rows(j)(col_name).ToString

            hold_len = Convert.ToInt32(Math.Ceiling(grx.MeasureString(ivalue, Me.grdLookup.Font).Width))  'find out the length of the text
            If hold_len > imax_width_pic Then
                imax_width_pic = hold_len
            End If
        Next j

        grx.Dispose()
        ' For example, a widest text of 73.2 px rounds up to 74 and a space of 3.4 px rounds up to
        ' 4, so the result is 78.
        Return imax_width_pic + char_wdth


    End Function
    '********
    Private Sub grdLookup_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grdLookup.Paint
        '      If there is a ComboBox then it should only be sized if the
        '      column number matches the one for which it is for
        If CDbl(sLookup_itemValue) = 1 Then
            ' CurrentCellChanged leaves the combo at width 0. This repaint gives it the current
            ' cell's width, and it also keeps the combo matched when the column is resized.
            If grdLookup.CurrentCell.ColumnNumber = 1 Then
                MyCombo.Width = Me.grdLookup.GetCurrentCellBounds().Width
            End If
        End If
        If CDbl(sLookup_itemValue) = 6 Then
            ' Group 6 follows the same rule, using column 2 and MyCombo2.
            If grdLookup.CurrentCell.ColumnNumber = 2 Then
                MyCombo2.Width = Me.grdLookup.GetCurrentCellBounds().Width
            End If
        End If

    End Sub

    '********

    Private Sub grdLookup_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLookup.CurrentCellChanged
        ' There is no Try here, so a non-numeric sLookup_itemValue throws out of the event
        ' handler.
        Select Case CDbl(sLookup_itemValue) 'this is the group number - it is number 1-8

            Case 1
                ' The combo is hidden and zeroed before it is moved, so it never shows at its old
                ' spot. Paint restores the width afterwards.
                If grdLookup.CurrentCell.ColumnNumber = 1 Then
                    MyCombo.Visible = False
                    MyCombo.Width = 0
                    MyCombo.Left = Me.grdLookup.GetCurrentCellBounds().Left
                    MyCombo.Top = Me.grdLookup.GetCurrentCellBounds().Top

                    ' A non-empty cell value selects the matching combo item. An empty string
                    ' leaves the previous selection as it was.
                    If Not IsDBNull(Me.grdLookup.Item(Me.grdLookup.CurrentCell)) Then

                        If Len(Me.grdLookup(grdLookup.CurrentCell)) > 0 Then
                            MyCombo.SelectedValue = Me.grdLookup(Me.grdLookup.CurrentCell)
                        End If
                    Else
                        ' The DataGrid indexer is (row, column), so a null cell seeds the combo
                        ' from row 0, column 1.
                        MyCombo.SelectedValue = Me.grdLookup(0, 1)
                    End If
                    MyCombo.Visible = True
                Else
                    ' Any other column hides the combo, so it only ever sits over column 1.
                    MyCombo.Visible = False
                    MyCombo.Width = 0
                End If

        End Select

        ' This block repeats the group 1 logic for group 6, placing MyCombo2 over column 2 and
        ' using row 0, column 2 as the fallback value.
        If CDbl(sLookup_itemValue) = 6 Then
            Dim dgCellBox As DataGridCell = Me.grdLookup.CurrentCell
            With dgCellBox
                If .ColumnNumber = 2 Then
                    MyCombo2.Visible = False
                    MyCombo2.Width = 0
                    MyCombo2.Left = Me.grdLookup.GetCurrentCellBounds().Left
                    MyCombo2.Top = Me.grdLookup.GetCurrentCellBounds().Top

                    If Not IsDBNull(Me.grdLookup.Item(Me.grdLookup.CurrentCell)) Then
                        If Len(Me.grdLookup(grdLookup.CurrentCell)) > 0 Then
                            MyCombo2.SelectedValue = Me.grdLookup(Me.grdLookup.CurrentCell)
                        End If
                    Else
                        ' This is the fallback for a null cell: row 0, column 2.
                        MyCombo2.SelectedValue = Me.grdLookup(0, 2)
                    End If

                    With MyCombo2
                        .Visible = True
                    End With
                Else
                    MyCombo2.Visible = False
                    MyCombo2.Width = 0
                End If
            End With
        End If

    End Sub

    '********
    Private Sub grdLookup_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLookup.Scroll
        ' The combo's position comes from cell bounds taken earlier, which no longer match after
        ' scrolling, so it is hidden until the current cell changes again.
        If CDbl(sLookup_itemValue) = 1 Then
            MyCombo.Visible = False
            MyCombo.Width = 0
        End If
        If CDbl(sLookup_itemValue) = 6 Then
            MyCombo2.Visible = False
            MyCombo2.Width = 0
        End If
    End Sub

    ''' <summary>
    ''' A click hides the combo. A later change of current cell into the combo's column shows it
    ''' again.
    ''' </summary>
    Private Sub grdLookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLookup.Click
        If CDbl(sLookup_itemValue) = 1 Then
            MyCombo.Visible = False
            MyCombo.Width = 0
        End If
        If CDbl(sLookup_itemValue) = 6 Then
            MyCombo2.Visible = False
            MyCombo2.Width = 0
        End If
    End Sub


    ''' <summary>
    ''' Opens frmDirectory on the current picture start path, falling back to C:\TEMP when the path
    ''' check fails. Whatever folder the dialog holds when it closes is written back to the text box
    ''' and to gIMAGE_DEFAULT_PATH. The ShowDialog result is not checked, so closing the dialog
    ''' still writes the path.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim f As New frmDirectory

        Dim cur_cursor As Cursor

        cur_cursor = Cursor.Current
        ' The previous cursor is restored in Finally, even when an exception is swallowed.
        Cursor.Current = Cursors.WaitCursor

        Try

            Dim boolImageExists As Boolean

            ' A trailing backslash is appended before the existence check.
            boolImageExists = globalClass.FilePathExists(txtPictureStartPath.Text.ToString & "\")

            If boolImageExists = True Then
                f.DirListBox1.Path = txtPictureStartPath.Text.ToString

            Else
                f.DirListBox1.Path = "C:\TEMP"
                txtPictureStartPath.Text = "C:\TEMP"
            End If

            Dim s_c As String

            s_c = Trim(txtPictureStartPath.Text)

            s_c = globalClass.FilePathCheck(s_c)

            ' The drive list is pointed at the drive of the folder chosen above, so both lists
            ' open on the same location.
            f.DriveListBox1.Drive = f.DirListBox1.Path
            f.ShowDialog()
            txtPictureStartPath.Text = f.DirListBox1.Path 'return value of file path

            ' The stored default passes through FilePathCheck, while the text box keeps the raw
            ' dialog path.
            globalClass.gIMAGE_DEFAULT_PATH = globalClass.FilePathCheck(txtPictureStartPath.Text)  'remember the last one used

        Catch ex As Exception

        Finally
            Cursor.Current = cur_cursor
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Yes and No act as a pair. Checking one unchecks the other, which fires that handler, but its
    ''' Checked guard then does nothing. Yes disables the link box, enables browsing and sets
    ''' bEMBEDLOGO to 1.
    ''' </summary>
    Private Sub rdo_EmbedLogoImageYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_EmbedLogoImageYes.CheckedChanged

        If rdo_EmbedLogoImageYes.Checked Then
            rdo_EmbedLogoImageNo.Checked = False
            txtEmbedLogoImageLink.Enabled = False
            cmdQuoteBrowse.Enabled = True

            bEMBEDLOGO = 1

        End If
    End Sub

    ''' <summary>
    ''' No reverses the Yes handler: the link box is enabled, browsing is disabled and bEMBEDLOGO is
    ''' 0.
    ''' </summary>
    Private Sub rdo_EmbedLogoImageNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_EmbedLogoImageNo.CheckedChanged

        If rdo_EmbedLogoImageNo.Checked Then
            rdo_EmbedLogoImageYes.Checked = False
            txtEmbedLogoImageLink.Enabled = True
            cmdQuoteBrowse.Enabled = False

            bEMBEDLOGO = 0
        End If

    End Sub

    ''' <summary>
    ''' The four freight boxes are mutually exclusive, so text in one clears the other three.
    ''' Clearing them fires their TextChanged handlers, but the Len guard stops there because their
    ''' text is now empty, so there is no recursion.
    ''' </summary>
    Private Sub txtFreight1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreight1.TextChanged
        'text box handles blank entries - zero would stay!!!

        Try
            If Len(txtFreight1.Text) > 0 Then
                txtFreight2.Text = ""
                txtFreight3.Text = ""
                txtFreight4.Text = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This keeps the same exclusivity rule as txtFreight1, for box 2.
    ''' </summary>
    Private Sub txtFreight2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreight2.TextChanged
        'text box handles blank entries - zero would stay!!!

        Try
            If Len(txtFreight2.Text) > 0 Then
                txtFreight1.Text = ""
                txtFreight3.Text = ""
                txtFreight4.Text = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This keeps the same exclusivity rule, for box 3.
    ''' </summary>
    Private Sub txtFreight3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreight3.TextChanged
        'text box handles blank entries - zero would stay!!!

        Try
            If Len(txtFreight3.Text) > 0 Then
                txtFreight1.Text = ""
                txtFreight2.Text = ""
                txtFreight4.Text = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This keeps the same exclusivity rule, for box 4.
    ''' </summary>
    Private Sub txtFreight4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreight4.TextChanged
        'text box handles blank entries - zero would stay!!!

        Try
            If Len(txtFreight4.Text) > 0 Then
                txtFreight1.Text = ""
                txtFreight2.Text = ""
                txtFreight3.Text = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Puts the email section into add mode: fields are cleared and enabled, and bEMAIL_PROFILE is
    ''' set to "ADD" for the save button. If anything throws, the Catch clears the mode and disables
    ''' saving and testing, so a half-set form cannot be saved.
    ''' </summary>
    Private Sub pictEmailProfileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailProfileAdd.Click

        Try

            With Me

                txtPOP.Text = ""
                txtSMTP.Text = ""
                txtEmailUser.Text = ""
                txtEmailPassword.Text = ""
                txtEmailUser_Pop3.Text = ""
                txtEmailPassword_POP3.Text = ""
                chkSecure.Checked = False
                chkLeavePOP.Checked = False
                cboEmailProfiles.Tag = 0
                cboEmailProfiles.Text = ""

                txtPOP.Enabled = True
                txtSMTP.Enabled = True
                txtEmailUser.Enabled = True
                txtEmailPassword.Enabled = True
                txtEmailUser_Pop3.Enabled = True
                txtEmailPassword_POP3.Enabled = True
                txtEmail_From.Enabled = True
                chkSecure.Enabled = True
                chkLeavePOP.Enabled = True
                cboEmailProfiles.Focus()
                cmdEmailProfileSave.Enabled = True
                cmdEmailTest.Enabled = True

                With cmdEmailProfileSave
                    .ForeColor = Color.Green
                    bEMAIL_PROFILE = "ADD"
                End With

            End With

        Catch ex As Exception
            bEMAIL_PROFILE = ""
            cmdEmailProfileSave.Enabled = False
            cmdEmailTest.Enabled = False
            cmdEmailProfileSave.ForeColor = Color.Maroon

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Edit mode needs non-empty combo text. In that case the Exit Sub skips the message, so the
    ''' message appears only when the combo text is empty.
    ''' </summary>
    Private Sub pictEmailProfileEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailProfileEdit.Click
        Dim nProfileId As Integer
        Dim sProfileDesc As String = ""
        nProfileId = 0

        Try
            sProfileDesc = cboEmailProfiles.Text.ToString
            Select Case sProfileDesc
                Case ""

                Case Else
                    ' Assigning SelectedValue to an Integer throws on a non-numeric value, and the
                    ' Catch then cancels edit mode.
                    nProfileId = cboEmailProfiles.SelectedValue

                    txtPOP.Enabled = True
                    txtSMTP.Enabled = True
                    txtEmailUser.Enabled = True
                    txtEmailPassword.Enabled = True

                    ' When rdoEmail_Outlook1 is checked, the POP server and POP3 credentials stay
                    ' disabled. Otherwise they are editable.
                    If rdoEmail_Outlook1.Checked = True Then
                        txtPOP.Enabled = False
                        txtEmailUser_Pop3.Enabled = False
                        txtEmailPassword_POP3.Enabled = False
                    Else
                        txtPOP.Enabled = True
                        txtEmailUser_Pop3.Enabled = True
                        txtEmailPassword_POP3.Enabled = True
                    End If

                    txtEmail_From.Enabled = True
                    chkSecure.Enabled = True
                    chkLeavePOP.Enabled = True
                    txtPOP.Focus()
                    txtPOP.SelectAll()

                    cmdEmailProfileSave.Enabled = True
                    cmdEmailTest.Enabled = True
                    cmdEmailProfileSave.ForeColor = Color.Green

                    bEMAIL_PROFILE = "EDIT"
                    Exit Sub
            End Select

            MessageBox.Show("You must select a valid Email Profile in the drop down list.  Please try again.", "Admin, Edit Email Profile", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            bEMAIL_PROFILE = ""
            cmdEmailProfileSave.Enabled = False
            cmdEmailTest.Enabled = False
            cmdEmailProfileSave.ForeColor = Color.Maroon

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the profile named in the combo text after a Yes/No/Cancel prompt. Cancel falls
    ''' through the If and does nothing, just like No.
    ''' </summary>
    Private Sub pictEmailProfileDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailProfileDelete.Click

        Dim optionSelected As Integer = 0
        Dim i As Integer = 0
        Dim bDeleted As Boolean = False
        Dim sql As String = ""
        Dim sProfileDesc As String = ""

        Try

            With Me
                sProfileDesc = .cboEmailProfiles.Text.ToString

                optionSelected = MessageBox.Show("Are you sure that you want to delete the Email Profile:" & vbCrLf & vbCrLf & "[" & cboEmailProfiles.Text.ToString & "]", "Admin, Delete Email Profile", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If optionSelected = DialogResult.Yes Then
                    ' Single quotes in the name are doubled for the SQL literal. The WHERE clause
                    ' only matches this user's rows for the named profile.
                    sql = "DELETE FROM zOptions  WHERE user_id = " & globalClass.sUserId & " AND (profile_desc = '" & Replace(Trim(sProfileDesc.ToString), "'", "''") & "')"

                    ' The Boolean result of GetDataAndUpdate decides whether success or an error
                    ' message is shown.
                    bDeleted = globalClass.GetDataAndUpdate(sql, 0, "", "", False)

                    If bDeleted = True Then
                        MessageBox.Show("Delete was successful for the Email Profile" & sProfileDesc.ToString & ".", "Admin: Email Profile Delete", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        'remove from combo
                        Try
                            ' Items are matched on trimmed, upper-cased text, so case and
                            ' surrounding spaces do not block the removal.
                            For i = 0 To cboEmailProfiles.Items.Count() - 1
                                If Trim(UCase(cboEmailProfiles.Items(i).ToString)) = Trim(UCase(sProfileDesc.ToString)) Then
                                    cboEmailProfiles.Items.RemoveAt(i)
                                End If
                            Next

                        Catch ex As Exception
                        End Try

                        ' After a successful delete, the form is left in the same add mode that
                        ' pictEmailProfileAdd sets up.
                        txtPOP.Text = ""
                        txtSMTP.Text = ""
                        txtEmailUser.Text = ""
                        txtEmailPassword.Text = ""
                        txtEmailUser_Pop3.Text = ""
                        txtEmailPassword_POP3.Text = ""
                        chkSecure.Checked = False
                        chkLeavePOP.Checked = False
                        cboEmailProfiles.Tag = 0
                        cboEmailProfiles.Text = ""

                        txtPOP.Enabled = True
                        txtSMTP.Enabled = True
                        txtEmailUser.Enabled = True
                        txtEmailPassword.Enabled = True
                        txtEmailUser_Pop3.Enabled = True
                        txtEmailPassword_POP3.Enabled = True
                        txtEmail_From.Enabled = True
                        chkSecure.Enabled = True
                        chkLeavePOP.Enabled = True
                        cboEmailProfiles.Focus()
                        cmdEmailProfileSave.Enabled = True
                        cmdEmailTest.Enabled = True
                        cmdEmailProfileSave.ForeColor = Color.Green

                        bEMAIL_PROFILE = "ADD"
                        Exit Sub

                    Else
                        ' On a failed delete, the fields and bEMAIL_PROFILE are left as they were.
                        MessageBox.Show("Error deleting Email Profile.  Delete was not successful in the database.  Please try again.", "Admin: Email Profile Delete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    Exit Sub

                ElseIf optionSelected = DialogResult.No Then
                    Exit Sub
                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' bEMAIL_PROFILE and the enabled state of this button are set by the add, edit and delete
    ''' handlers before this runs. Any exception from the save is swallowed here.
    ''' </summary>
    Private Sub cmdEmailProfileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmailProfileSave.Click
        Try

            Call _CAdminSetting_And_Options(True)

        Catch ex As Exception

        End Try

    End Sub


End Class
