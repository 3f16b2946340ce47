Imports System.IO

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region " Private Vars "
#End Region

#Region " Controls "
#End Region

    ''' <summary>
    ''' Clears the filter text on grid columns 0 through 7 so that all activity rows show again. If
    ''' the grid has fewer than eight columns, the assignment to the first missing column throws,
    ''' the empty Catch swallows it, and the columns after it are left as they were.
    ''' </summary>
    Private Sub pictHistoryUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictHistoryUndo.Click
        Try
            Me.C1True_FlexActivity.Columns(0).FilterText = ""
            Me.C1True_FlexActivity.Columns(1).FilterText = ""
            Me.C1True_FlexActivity.Columns(2).FilterText = ""
            Me.C1True_FlexActivity.Columns(3).FilterText = ""
            Me.C1True_FlexActivity.Columns(4).FilterText = ""
            Me.C1True_FlexActivity.Columns(5).FilterText = ""
            Me.C1True_FlexActivity.Columns(6).FilterText = ""
            Me.C1True_FlexActivity.Columns(7).FilterText = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hands the work to ToolBar_Select_Remove and does nothing itself.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

        ToolBar_Select_Remove()
    End Sub

    ''' <summary>
    ''' Hands the work to ToolBar_Select_Remove_Company and does nothing itself.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ToolBar_Select_Remove_Company()
    End Sub

    ''' <summary>
    ''' Clears the same eight activity-grid column filters as pictHistoryUndo_Click, so the menu
    ''' item and the picture give the same reset. As there, a missing column ends the clearing early
    ''' without any message.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Try

            Me.C1True_FlexActivity.Columns(0).FilterText = ""

            Me.C1True_FlexActivity.Columns(1).FilterText = ""
            Me.C1True_FlexActivity.Columns(2).FilterText = ""
            Me.C1True_FlexActivity.Columns(3).FilterText = ""
            Me.C1True_FlexActivity.Columns(4).FilterText = ""
            Me.C1True_FlexActivity.Columns(5).FilterText = ""
            Me.C1True_FlexActivity.Columns(6).FilterText = ""

            Me.C1True_FlexActivity.Columns(7).FilterText = ""

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuItemNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Adds one tbClientHistory row for the customer in txtClientId from the quick-add fields, then
    ''' refreshes the activity grid. It can also place a calendar reminder and shows a notification.
    ''' Each Exit Sub inside the Try still runs the Finally block, so the wait cursor is reset on
    ''' every path, including the validation exits.
    ''' </summary>
    Private Sub cmdQuickAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQuickAdd.Click
        Dim ds As DataSet = New DataSet
        Dim sSelectedCodeValue As String 'To Grab Code Value that links to ref* table
        Dim bActivityType As Boolean = False

        Dim iClientId As Long
        Dim iEmpId As Integer
        Dim lQuoteId As Long
        Dim sTypeId As Integer
        Dim sHistoryTitle As String
        Dim sHistoryDetails As String
        Dim sRemindDate As String
        Dim sRemindTime As String
        Dim result As String

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' The activity type is checked before the subject. When both are empty, only the type
            ' message appears.
            If Len(Me.C1cboAddActivity_Type.Text) = 0 Then

                MessageBox.Show("Please select an Activity type.", "Customer - Activity [Add]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bActivityType = False
                Exit Sub

            ElseIf Len(Me.txt_QuickAdd_Subject.Text) = 0 Then

                MessageBox.Show("Please fill in Subject.", "Customer - Activity [Add]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txt_QuickAdd_Subject.Select()
                bActivityType = False
                Exit Sub
            End If
            bActivityType = False

            'Setup the ready to be INSERT string in the tbClientHistory

            iClientId = CType(Me.txtClientId.Text, Long)
            ' txtClientId and sUserId are both converted here. If either is empty or not a number,
            ' the conversion throws and the outer Catch shows the "Problem adding customer
            ' activity" message before anything is inserted.
            iEmpId = CType(globalClass.sUserId, Integer)

            ' The combo's SelectedValue is the code that links to the reference table. An empty or
            ' non-numeric code is stored as type_id 0 rather than stopping the insert.
            sSelectedCodeValue = CType(Me.C1cboAddActivity_Type.SelectedValue, String)
            Dim datalen As Integer

            datalen = Len(sSelectedCodeValue)

            If datalen > 0 Then
                Try
                    sTypeId = CInt(sSelectedCodeValue)
                Catch ex As Exception
                    sTypeId = 0
                End Try
            Else
                sTypeId = 0
            End If

            ' A quick-add activity is never tied to a quote, so quote_id is always written as 0.
            lQuoteId = 0

            Try
                sRemindDate = Me.Date_QuickAdd_Remind.Text
            Catch ex As Exception
                sRemindDate = Now.ToString()
            End Try

            ' The picker text goes through CDate and is rebuilt as a short date. Text that CDate
            ' cannot read throws here and ends in the outer Catch. The short date is converted
            ' again by FormatDBDate when the SQL is built.
            sRemindDate = FormatDateTime(CDate(sRemindDate), DateFormat.ShortDate)

            ' The reminder time keeps the picker's text exactly as it is. It is only quote-escaped
            ' when it goes into the SQL.
            Try
                sRemindTime = Me.Time_QuickAdd_Reminder.Text.ToString
            Catch ex As Exception
                sRemindTime = Now.ToString()
            End Try
            ' Each apostrophe is doubled so it cannot end the SQL string literal. For example, a
            ' subject of it's becomes it''s. The escaped title and details are also what the
            ' calendar reminder receives later.
            sHistoryTitle = Trim(Replace(Me.txt_QuickAdd_Subject.Text, "'", "''"))

            Dim datalen2 As Integer
            datalen2 = Len(Me.txt_QuickAdd_Details.Text)

            If datalen2 > 0 Then
                sHistoryDetails = Trim(Replace(Me.txt_QuickAdd_Details.Text, "'", "''"))
            Else
                sHistoryDetails = ""
            End If


            Dim bINSERT_Result As Boolean

            ' The values follow the column list in order. quote_id is written inside quotes as
            ' '0'. admin_datecreated is built from Now as the FormatDBDate and FormatDBTime
            ' results joined by one space.
            result = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details," & _
                              " remind_date, remind_time, admin_datecreated) " & _
                              "VALUES(" & CInt(iClientId) & " , " & iEmpId & " , '" & lQuoteId & _
                              "' , " & sTypeId & " , '" & sHistoryTitle & _
                              "', '" & sHistoryDetails & _
                              "', '" & frmMain.oGLOBAL_CLASS.FormatDBDate(sRemindDate) & _
                              "' , '" & Replace(sRemindTime, "'", "''") & _
                              "' , '" & frmMain.oGLOBAL_CLASS.FormatDBDate(Now()) & " " & _
                              frmMain.oGLOBAL_CLASS.FormatDBTime(Now()) & "')"

            Dim sSQLLastID As Double = 0

            ' sSQLLastID is passed along with empty operation and table names. Only the Boolean
            ' result decides whether the insert is treated as successful.
            bINSERT_Result = globalClass.GetDataAndUpdate(result, sSQLLastID, "", "", False)

            If bINSERT_Result = True Then

                bActivityType = True
                ' The grid is reloaded for this client only after a successful insert, so a failed
                ' insert leaves the grid unchanged.
                AddToActivityGrid(iClientId)

                Dim sSUCCESS As String = ""

                'ADD to CALENDAR IF CHECKED
                If chk_ActivityAddCalendar.Checked = True Then

                    ' When the calendar box is checked, the success text is set only if
                    ' AddAppointmentReminder returns a non-empty string. If it returns an empty
                    ' string or throws, sSUCCESS stays empty and the notification is shown with
                    ' empty text.
                    Dim sResultAdd As String = ""
                    Dim sMsgReturn As String = ""

                    Dim sApptDate As String = ""
                    Dim sApptTime As String = ""

                    Try
                        sApptDate = sRemindDate.ToString
                        sApptTime = sRemindTime.ToString
                        ' The appointment time string is the short reminder date, one space, and
                        ' the raw time text, for example the date text followed by " 10:30 AM".
                        sResultAdd = AddAppointmentReminder(sMsgReturn, iClientId, sApptDate & " " & sApptTime, sHistoryTitle, sHistoryDetails)

                        If Len(sResultAdd) > 0 Then
                            sSUCCESS = "Successfully added activity to calendar on " & sApptDate.ToString() & "."
                        End If
                    Catch ex As Exception
                    End Try

                Else
                    ' This message is used only when the calendar box is unchecked.
                    sSUCCESS = "Successfully added activity for customer."
                End If

                'notification window for activity tab
                Dim notification1 As Form = Me.NotificationWindow1.Notify(sSUCCESS.ToString)

                If (Not notification1 Is Nothing) Then
                    notification1 = Nothing
                End If

            Else
                ' A False result from GetDataAndUpdate gets its own message. An exception is
                ' reported by the outer Catch instead.
                MessageBox.Show("Error inserting Activity item into database.  Please try again.", "Inserting Activity item", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bActivityType = False
            End If

        Catch ex As Exception

            MessageBox.Show("Problem adding customer activity - " & ex.Message.ToString() & vbCrLf & vbCrLf & _
                            "Any questions, please contact your system administrator.", "Customer - Add History", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Finally

            ' ResumeLayout is called on every exit, including the validation exits.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.C1True_FlexActivity.ResumeLayout()
        End Try

    End Sub

    Private Sub C1True_FlexActivity_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles C1True_FlexActivity.RowColChange
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuItemBlank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Hiding the add area gives its height to the activity grid, and showing it takes the same
    ''' amount back. Toggling twice returns the grid to its first height as long as
    ''' C1DockingTab1.Height has not changed in between.
    ''' </summary>
    Private Sub chk_HideActivityArea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_HideActivityArea.CheckedChanged

        Try
            If Me.chk_HideActivityArea.Checked = True Then
                Me.chk_HideActivityArea.Text = "Unhide 'Add Activity' area"

                Me.C1DockingTab1.Visible = False

                With Me.C1True_FlexActivity
                    .Height = .Height + Me.C1DockingTab1.Height
                End With
            Else
                Me.chk_HideActivityArea.Text = "Hide 'Add Activity' area"

                Me.C1DockingTab1.Visible = True

                With Me.C1True_FlexActivity
                    .Height = .Height - Me.C1DockingTab1.Height
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the customer grouping whose id is in _sSEL_Value_CustGrouping. It first looks up the
    ''' description for that id, deletes every refCustomerGroupings row with that description, and
    ''' clears parent_ref on clients that used it. Any exception ends the method through the empty
    ''' Catch, with no message.
    ''' </summary>
    Private Sub pictGroupingDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictGroupingDelete.Click
        Dim bResult As Boolean = False
        Dim sCustGroupName As String = ""
        Dim lCustGroupid As Long = 0
        Dim sSQL As String = ""
        Dim sGroupName As String = ""
        Dim ds As DataSet = New DataSet
        Dim response As Integer = 0

        Try

            ' An empty selection becomes id 0. The confirmation still appears, and the lookup then
            ' searches for id 0.
            If Len(_sSEL_Value_CustGrouping) > 0 Then
                lCustGroupid = CType(_sSEL_Value_CustGrouping, Long)
            Else
                lCustGroupid = 0
            End If

            sCustGroupName = Trim(C1cboCustGrouping.Text.ToString)


            ' The prompt shows the combo text, while the delete uses the description read back for
            ' the selected id. The two can differ if the combo text was edited.
            response = MessageBox.Show("You are deleting the Customer Grouping named [" & sCustGroupName & "]." & vbCrLf & vbCrLf & _
                                    "Would you like to continue?", "Customer Grouping: Remove from list", MessageBoxButtons.YesNo, MessageBoxIcon.Question)


            If response = DialogResult.Yes Then 'Yes

                sSQL = "SELECT id, sDescription FROM refCustomerGroupings  WHERE id = " & lCustGroupid
                bResult = globalClass.GetDataIntoDataSet(sSQL, "tbClientInfo_Grouping", ds, True)

                If bResult = True Then

                    ' If the lookup succeeds but returns no row, Rows(0) throws and the empty
                    ' Catch ends the method silently.
                    sGroupName = ds.Tables(0).Rows(0)("sDescription").ToString
                Else
                    sGroupName = ""

                End If

                ' The description is escaped only here, at the point of use. The WHERE clause also
                ' removes any refCustomerGroupings rows whose sDescription is NULL, even when
                ' sGroupName is empty.
                sSQL = "DELETE FROM refCustomerGroupings WHERE sDescription IS NULL OR sDescription = '" & Replace(sGroupName.ToString, "'", "''") & "'"
                bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                ' Client rows are cleared only when the delete succeeded and a real name was
                ' found. This keeps an empty name from blanking every client whose parent_ref is
                ' already ''.
                If bResult = True And Len(sGroupName) > 0 Then
                    'Update the client Info and replace the "parent_ref" with a blank "" because we are deleting from the list
                    sSQL = "UPDATE tbClientInfo SET parent_ref = '' WHERE parent_ref = '" & Replace(sGroupName.ToString, "'", "''") & "'"
                    bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                End If
                ' After the list is reloaded, the combo text, both selection ids and both change
                ' flags are reset. This covers grouping and company alike, so neither selection
                ' keeps a value that may no longer exist.
                Set_Combo_CustGrouping()

                C1cboCustGrouping.Text = ""

                _sSEL_Value_CustGrouping = ""
                _sSEL_Value_CustCompany = ""
                bCHANGE_Value_CustGrouping = False
                bCHANGE_Value_CustCompany = False

            Else '//No

                Return
            End If
            Return

        Catch ex As Exception

        Finally
            If ds IsNot Nothing Then
                ds = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Works like pictGroupingDelete_Click, but for refCustomerCompany and the client_name column.
    ''' It clears both selection ids and both change flags in the same way.
    ''' </summary>
    Private Sub pictCompanyDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictCompanyDelete.Click
        Dim bResult As Boolean = False
        Dim sCustCompanyName As String = ""
        Dim lCustCompanyid As Long = 0
        Dim sSQL As String = ""
        Dim sCompanyName As String = ""
        Dim ds As DataSet = New DataSet
        Dim response As Integer = 0

        Try

            ' An empty selection becomes id 0. A non-numeric selection throws in CType and ends in
            ' the silent Catch before the prompt appears.
            Select Case Len(_sSEL_Value_CustCompany)
                Case 0
                    lCustCompanyid = 0
                Case Else
                    lCustCompanyid = CType(_sSEL_Value_CustCompany, Long)
            End Select

            sCustCompanyName = Trim(cboCompany.Text.ToString)

            response = MessageBox.Show("You are deleting the Customer Company named [" & sCustCompanyName & "]." & vbCrLf & vbCrLf & _
                                    "Would you like to continue?", "Customer Company: Remove from list", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' The dialog has only Yes and No buttons, so these two cases are the only answers the
            ' Select Case receives.
            Select Case response

                Case DialogResult.Yes ' //Yes
                    sSQL = "SELECT id, sDescription FROM refCustomerCompany  WHERE id = " & lCustCompanyid
                    bResult = globalClass.GetDataIntoDataSet(sSQL, "tbClientInfo_Company", ds, True)
                    With ds

                        ' sCompanyName holds the description already escaped, so the DELETE and
                        ' UPDATE below insert it as it is and must not escape it again. A missing
                        ' row makes Rows(0) throw into the silent Catch.
                        If bResult = True Then
                            'Replace any single quotes (apostrophe's) with 2 single quotes to avoid WHERE SQL syntax issue
                            sCompanyName = Replace(CStr(.Tables(0).Rows(0)("sDescription")), "'", "''")
                        Else
                            sCompanyName = ""
                        End If

                    End With

                    ' As with groupings, rows with a NULL sDescription are deleted too, whether or
                    ' not a company name was found.
                    sSQL = "DELETE FROM refCustomerCompany WHERE sDescription IS NULL OR sDescription = '" & sCompanyName.ToString & "'"
                    bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    ' Requiring a non-empty name keeps the UPDATE from matching clients whose
                    ' client_name is already ''.
                    If bResult = True And Len(sCompanyName) > 0 Then
                        'Update the client Info and replace the "client_name" with a blank "" because we are deleting from the list
                        sSQL = "UPDATE tbClientInfo SET client_name = '' WHERE client_name = '" & sCompanyName.ToString & "'"
                        bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    End If

                    Set_Combo_CustCompany()
                    Me.cboCompany.Text = ""

                    _sSEL_Value_CustGrouping = ""
                    _sSEL_Value_CustCompany = ""
                    bCHANGE_Value_CustGrouping = False
                    bCHANGE_Value_CustCompany = False

                Case DialogResult.No '//No

                    Return

            End Select

            Return

        Catch ex As Exception

        Finally
            If ds IsNot Nothing Then
                ds = Nothing
            End If
        End Try
    End Sub


#Region " ListView Document Files "

    ''' <summary>
    ''' Lets the user pick several files at once. For each file it builds a list item with an icon
    ''' chosen by extension, inserts a tbClientFiles row holding the name and full path, and appends
    ''' the item to lstCustFiles. An exception partway through keeps the files already added and
    ''' skips the rest.
    ''' </summary>
    Private Sub pict_Add_Documents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pict_Add_Documents.Click

        Dim iNewFileCount As Integer = 0
        Dim aFile() As String
        Dim lv As ListViewItem = Nothing
        Dim bResult As Boolean = False
        Dim valueNEW_FILE As String
        Dim sFileONLY As String = ""
        Dim sFilePATH As String = ""
        Dim sFileEXT As String = ""
        Dim lNewFID As Double = 0

        Dim fd1 As OpenFileDialog = New OpenFileDialog()

        valueNEW_FILE = ""

        Try

            fd1.ShowReadOnly = False

            fd1.Multiselect = True

            With fd1
                ' The filter lists the extensions offered in the dialog. The icon choice below
                ' also handles RTF, HTML and JPEG, which are not listed in the filter.
                .Filter = "Image Files (*.DOC;*.XLS;*.PPT;*.PDF;*.HTM;*.TXT;*.ZIP;*.JPG;*.GIF;*.BMP)|" & _
    "*.DOC;*.XLS;*.PPT;*.PDF;*.HTM;*.TXT;*.ZIP;*.JPG;*.GIF;*.BMP"

                If .ShowDialog() = DialogResult.OK Then
                    aFile = .FileNames

                    For iNewFileCount = 0 To UBound(aFile)
                        lv = New ListViewItem

                        sFilePATH = aFile(iNewFileCount).ToString
                        sFileONLY = Path.GetFileName(sFilePATH)

                        lv.Text = sFilePATH

                        ' The four-letter check is case-sensitive, but the Select Case below is
                        ' not. Report.HTML takes "HTML" and gets icon 4. page.html takes its last
                        ' three characters, "tml", and falls to icon 10, as does photo.jpeg with
                        ' "peg".
                        If Strings.Right(sFilePATH, 4) = "HTML" Or Strings.Right(sFilePATH, 4) = "JPEG" Then
                            sFileEXT = Strings.Right(sFilePATH, 4)
                        Else
                            sFileEXT = Strings.Right(sFilePATH, 3)
                        End If

                        Select Case UCase(sFileEXT)

                            Case "DOC", "RTF"
                                lv.ImageIndex = 0
                            Case "XLS"
                                lv.ImageIndex = 1
                            Case "PPT"
                                lv.ImageIndex = 2
                            Case "PDF"
                                lv.ImageIndex = 3
                            Case "HTM", "HTML"
                                lv.ImageIndex = 4
                            Case "TXT"
                                lv.ImageIndex = 5

                            Case "ZIP"
                                lv.ImageIndex = 6
                            Case "JPG", "JPEG"
                                lv.ImageIndex = 7
                            Case "GIF"
                                lv.ImageIndex = 8
                            Case "BMP"
                                lv.ImageIndex = 9
                            Case Else
                                lv.ImageIndex = 10
                        End Select
                        'populate the listview with File Name and File fullPATH

                        valueNEW_FILE = "INSERT INTO tbClientFiles " & _
                                            "(client_id, file_desc, file_name, user_id) " & _
                                            " VALUES (" & CType(txtClientId.Text, Long) & _
                                                        ", '" & Replace(sFileONLY.ToString, "'", "''") & _
                                                        "', '" & Replace(sFilePATH.ToString, "'", "''") & _
                                                        "', " & globalClass.sUserId & _
                                                        ")"

                        ' The item is added whether or not the insert succeeds. lNewFID is
                        ' declared once outside the loop, so the value left in it by this call is
                        ' what goes into Tag.
                        bResult = globalClass.GetDataAndUpdate(valueNEW_FILE, lNewFID, "INSERT", "tbClientFiles", False)

                        ' The Tag keeps the id from lNewFID as a string, which links the list item
                        ' to its tbClientFiles row.
                        lv.Tag = lNewFID.ToString

                        lstCustFiles.Items.Add(lv)
                    Next iNewFileCount
                End If

            End With

        Catch ex As Exception

            ' Files inserted before the error stay in the table and in the list.
            MessageBox.Show("Problem adding document files for Customer - " & ex.Message.ToString() & vbCrLf & vbCrLf & _
                            "Please try again or contact Support.", "Customer - Adding Files", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If fd1 IsNot Nothing Then
                fd1 = Nothing
            End If
            If lv IsNot Nothing Then
                lv = Nothing
            End If
        End Try
    End Sub

    'opening the file selected 
    Private Sub lstCustFiles_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCustFiles.DoubleClick

        Dim sTEST As String = ""

        Try
            ' The item at SelectedItems(0).Index is the selected item itself. When nothing is
            ' selected, SelectedItems(0) throws and the Catch shows the viewing message. Its Text
            ' holds the full path stored when the file was added.
            sTEST = Path.GetDirectoryName(Me.lstCustFiles.Items(Me.lstCustFiles.SelectedItems(0).Index).Text)

            ' Path.GetDirectoryName returns an empty string for a bare file name such as
            ' notes.txt, and Nothing for a root path. Both give length 0 and show the message
            ' instead of trying to open the file.
            If Len(sTEST) > 0 Then

                ' Process.Start with a file path opens the file in the program the shell
                ' associates with its extension. A file that no longer exists at the stored path
                ' throws, and the Catch reports it.
                System.Diagnostics.Process.Start(Me.lstCustFiles.Items(Me.lstCustFiles.SelectedItems(0).Index).Text)
            Else
                MessageBox.Show("Problem opening document files for Viewing {1}." & vbCrLf & vbCrLf & _
                            "Please try again or contact Support.", "Customer - View Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

            MessageBox.Show("Problem opening document files for Viewing - " & ex.Message.ToString() & vbCrLf & vbCrLf & _
                            "Please try again or contact Support.", "Customer - View Files", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try
    End Sub
#End Region
End Class
