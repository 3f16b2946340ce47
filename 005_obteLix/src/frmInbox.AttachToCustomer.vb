#Region " * Imports Statements " 

Imports System.IO
Imports Microsoft.Office.Interop

#End Region

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

''' <summary>
''' Attaches the selected inbox messages to one customer chosen in frmSearch_Customer. It writes one
''' tbClientHistory row per message, then shows a success and fail count. When bOUTLOOK is "0", each
''' list item's Tag is an .eml file path loaded with Chilkat, and attachments are saved and copied
''' to the image folder. Otherwise the Tag is an Outlook entry ID fetched through MAPI; no
''' attachments are recorded, but the entry ID is stored. Text placed in the SQL has its single
''' quotes doubled.
''' </summary>
Private Sub goAttachTo_Customer()
    Dim oEmail As Chilkat.Email
    Dim oNamespace As Outlook.NameSpace
    Dim oApplication As Outlook.Application
    Dim oOutFolder As Outlook.MAPIFolder

    Dim ifnum As Integer = 0
    Dim b_Processed As Boolean = False
    Dim goodbye As Boolean = False

    Dim frm As New frmSearch_Customer
    Dim iNumFail As Integer = 0
    Dim iNumSuccess As Integer = 0

    Dim sCustomerId As String
    Dim sEntryID As String
    Dim oSelected As ListView.SelectedListViewItemCollection
    Dim sSQL As String = ""

    Dim mMail As New Chilkat.MailMan
    sEntryID = ""

    Try
        Dim iHistoryTitleId, iEmployeeId As Integer
        Dim sDateCreated, sHistoryTitle, sHistoryComments, sTo, sAttachment, sBody, sHtmlBody, sSubject As String
        Dim sAttachFile, imagePath, sAttachTemp As String
        Dim bIsInboxTreeNode As Boolean
        Dim sOutlookId, sOutFolderFullPath As String
        Dim oSecurity As AddinExpress.Outlook.SecurityManager
        Dim oData As Outlook.MailItem
        Dim dRecords As Double

        Cursor.Current = Cursors.WaitCursor

        ' The search form reads this shared mode when it opens. The Finally block resets it to an
        ' empty string on every exit path, including the early Exit Sub calls.
        frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "SINGLE"
        frm.ShowDialog()

        ' The chosen customer id comes back through a shared field after the dialog closes. An
        ' empty value means no customer was chosen, and the method returns before anything is
        ' written.
        sCustomerId = frmSearch_Customer.sCustSearch_ITEMS
        If (Len(sCustomerId) <= 0) Then
            Exit Sub
        End If

        iEmployeeId = 0
        iHistoryTitleId = 0
        sTo = ""
        sHistoryComments = ""
        sSubject = ""
        sBody = ""
        sHtmlBody = ""
        sAttachment = ""

        ' CInt fails on a non-numeric user id, which lands in the outer Catch with message {4}.
        iEmployeeId = CInt(globalClass.sUserId)
        ' Every history row written here uses type_id 6 and the same creation timestamp. The
        ' timestamp is taken once before the loop, so all messages attached in one run share it.
        iHistoryTitleId = 6
        sDateCreated = frmMain.oGLOBAL_CLASS.FormatDBDate(CStr(Now)) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(CStr(Now))

        oSelected = lstViewInbox.SelectedItems

        ' The selection is checked only after a customer is picked, so the user may go through the
        ' search before learning that nothing was selected.
        If (oSelected.Count = 0) Then
            MessageBox.Show("An email has not been selected." & vbCrLf & vbCrLf & _
                     "Please try again or contact Support.", _
                     "Inbox - Attach to Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ifnum = 0

        If (bOUTLOOK = "0") Then

            iNumSuccess = 0
            iNumFail = 0

            For ifnum = 0 To oSelected.Count - 1

                ' In this branch the Tag is a path to a saved .eml file. A load that returns
                ' Nothing is counted as a failure, and no row is written for it.
                sEntryID = oSelected(ifnum).Tag.ToString

                oEmail = mMail.LoadEml(sEntryID.ToString)

                If Not (oEmail Is Nothing) Then

                    sSubject = oEmail.Subject.ToString

                    If Len(sSubject) = 0 Then
                        sSubject = ""
                    End If

                    ' The sender's display name is preferred, and the address is used when the
                    ' name is empty. Either way the title ends with the address in angle brackets,
                    ' e.g. "Generated Letter for: Jo Smith <address>".
                    If Len(oEmail.FromName) > 0 Then
                        sTo = oEmail.FromName.ToString
                    Else
                        sTo = oEmail.FromAddress.ToString
                    End If

                    sHistoryTitle = "Generated Letter for: " & sTo.ToString & " <" & oEmail.FromAddress.ToString & ">"
                    sHistoryTitle = Replace(sHistoryTitle, "'", "''", 1, -1, CompareMethod.Text)

                    sSubject = Replace(sSubject.ToString, "'", "''", 1, -1, CompareMethod.Text)

                    ' An HTML message keeps its HTML and, when present, its plain-text part. A
                    ' message with no HTML body uses Body for both, so history_details then holds
                    ' the same text twice.
                    If oEmail.HasHtmlBody() Then
                        sHtmlBody = oEmail.GetHtmlBody().ToString
                        If oEmail.HasPlainTextBody() Then
                            sBody = oEmail.GetPlainTextBody().ToString
                        Else
                            sBody = ""
                        End If
                    Else
                        sHtmlBody = oEmail.Body.ToString
                        sBody = oEmail.Body.ToString
                    End If

                    ' Double quotes are also turned into two single quotes. After SQL unescaping,
                    ' a body He said "hi" is stored as He said 'hi', so the original double quotes
                    ' are not kept.
                    sBody = Replace(sBody, "'", "''", 1, -1, CompareMethod.Text)
                    sBody = Replace(sBody, """", "''", 1, -1, CompareMethod.Text)

                    sHtmlBody = Replace(sHtmlBody, "'", "''", 1, -1, CompareMethod.Text)
                    sHtmlBody = Replace(sHtmlBody, """", "''", 1, -1, CompareMethod.Text)

                    ' Attachments are handled only when a working folder is set; otherwise the
                    ' ATTACHMENT part stays empty.
                    If (sWorkingPath.Length > 0) Then

                        sAttachFile = ""
                        imagePath = ""
                        sAttachTemp = ""

                        Try
                            ' Clears every file in the working folder so that only this message's
                            ' attachments are listed below. Errors, such as Kill finding no files
                            ' to delete, are ignored, and any files that survive are listed too.
                            Kill(globalClass.FilePathCheck(sWorkingPath.ToString) & "*.*")
                        Catch ex As Exception
                        End Try

                        oEmail.SaveAllAttachments(globalClass.FilePathCheck(sWorkingPath.ToString))

                        sAttachment = ""

                        If Directory.Exists(sWorkingPath.ToString) Then

                            ' The message file's name, after either separator (Mono lists with "/").
                            Dim sMessageName As String = Path.GetFileNameWithoutExtension(sEntryID.Split("\"c, "/"c).Last())
                            For Each sAttachFile In Directory.GetFiles(globalClass.FilePathCheck(sWorkingPath.ToString))

                                imagePath = sAttachFile.ToString
                                sAttachTemp = Path.GetFileName(sAttachFile)

                                Try

                                    ' The copy is named after its message file too, so a same-named
                                    ' attachment of another message keeps its own copy.
                                    Try
                                        ' A failed copy is ignored, for example when a file of
                                        ' that name already exists in the image folder. The path
                                        ' is still recorded below, so the earlier file with that
                                        ' name is referenced instead.
                                        File.Copy(globalClass.FilePathCheck(sWorkingPath.ToString) & sAttachTemp, globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & sMessageName & "_" & sAttachTemp)
                                    Catch ex As Exception
                                    End Try

                                    imagePath = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & sMessageName & "_" & sAttachTemp

                                    ' thumbs.db files are dropped from the list; the match is on
                                    ' the whole path and is case-insensitive.
                                    If InStr(imagePath.ToString, "thumbs.db", CompareMethod.Text) > 0 Then
                                        imagePath = ""
                                    End If

                                    ' Paths are joined with semicolons. For message file msg1.eml
                                    ' with attachments a.pdf and b.jpg, the list is <image
                                    ' path>msg1_a.pdf;<image path>msg1_b.jpg.
                                    If imagePath.Length > 0 Then
                                        If sAttachment.Length = 0 Then
                                            sAttachment = imagePath.ToString
                                        Else
                                            sAttachment = sAttachment & ";" & imagePath.ToString
                                        End If
                                    End If

                                Catch ex As Exception
                                End Try

                            Next

                        End If

                    Else

                        sAttachment = ""

                    End If

                    If Len(sSubject) = 0 Then
                        sSubject = ""
                    End If

                    If Len(sBody) = 0 Then
                        sBody = ""
                    End If

                    If Len(sHtmlBody) = 0 Then
                        sHtmlBody = ""
                    End If

                    ' The path list is escaped only after it is built, so the doubled quotes never
                    ' affect the file names used for copying.
                    sAttachment = Replace(sAttachment, "'", "''", 1, -1, CompareMethod.Text)

                    If Len(sAttachment) = 0 Then
                        sAttachment = ""
                    End If

                    ' All parts go into history_details as one string, in the order SUBJECT, BODY,
                    ' HTML, ATTACHMENT, each introduced by its label.
                    sHistoryComments = "SUBJECT: " & sSubject.ToString & " BODY: " & sBody.ToString & " HTML: " & sHtmlBody.ToString & " ATTACHMENT: " & sAttachment.ToString

                    ' quote_id is written as the string '0' and remind_done as 1. sCustomerId is
                    ' placed unquoted, so it must be numeric text for the insert to parse.
                    sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done) VALUES(" & _
                           sCustomerId.ToString & " , " & CStr(iEmployeeId) & " , '0' , " & CStr(iHistoryTitleId) & " , '" & _
                           sHistoryTitle & "', '" & sHistoryComments & "', '" & sDateCreated & "',1)"

                    dRecords = 0
                    ' Only the Boolean result is used: true counts a success, false a failure, and
                    ' the loop carries on with the next message either way.
                    b_Processed = globalClass.GetDataAndUpdate(sSQL, dRecords, "", "", False)

                    If (b_Processed) Then
                        iNumSuccess += 1
                    Else
                        iNumFail += 1
                    End If

                Else

                    b_Processed = False
                    iNumFail += 1

                End If

            Next

        Else

            sOutFolderFullPath = ""
            sOutlookId = ""
            bIsInboxTreeNode = False

            ifnum = 0
            iNumSuccess = 0
            iNumFail = 0

            ' The folder path of the selected tree node decides whether the Outlook branch
            ' proceeds. If reading it fails, e.g. with no node selected, the Inbox is assumed.
            Try
                sOutFolderFullPath = treeInbox.SelectedNode.FullPath.ToString
                ' Any path containing "INBOX" in any case passes, so sub-folders qualify.
                If (InStr(UCase(sOutFolderFullPath), "INBOX", CompareMethod.Text) > 0) Then
                    bIsInboxTreeNode = True
                Else
                    bIsInboxTreeNode = False
                End If
            Catch ex As Exception
                sOutFolderFullPath = "Inbox"
                bIsInboxTreeNode = True
            End Try

            If (bIsInboxTreeNode = False) Then

                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & _
                          "Please try again or contact Support.", _
                          "Inbox - Attaching email to Customer {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Jumping to the summary with both counts at zero shows the "Success!  Attached 0"
                ' message after the warning.
                GoTo show_results

            End If

            oSecurity = New AddinExpress.Outlook.SecurityManager

            If (oSelected.Count <= 0) Then

                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & _
                                "Please try again or contact Support.", _
                                "Inbox - Attaching email to Customer {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else

                For ifnum = 0 To oSelected.Count - 1

                    sEntryID = oSelected(ifnum).Tag.ToString

                    Panel_Inbox.Visible = True
                    tabInboxHTMLView.BringToFront()
                    TabInbox_Other.Visible = False

                    ' A new Outlook application and namespace are created for every selected
                    ' message; only the last ones are released after the loop.
                    oApplication = New Outlook.Application

                    If (oApplication Is Nothing) Then

                        MessageBox.Show("Failed to initialize Outlook application." & vbCrLf & vbCrLf & _
                                 "Please try again or close application and re-open.", _
                                 "Initialize Outlook - Attach e-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        ' This and the two Exit Sub paths below leave the loop mid-way. Rows
                        ' already inserted stay, no summary is shown, and only the Finally block
                        ' runs.
                        Exit Sub

                    End If

                    oNamespace = oApplication.GetNamespace("MAPI")

                    If (oNamespace Is Nothing) Then

                        MessageBox.Show("Failed to initialize Outlook application namespace." & vbCrLf & vbCrLf & _
                                 "Please try again or close application and re-open.", _
                                 "Initialize Outlook - Attach e-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Exit Sub

                    End If

                    ' Object-model warnings are disabled before any item is read and set back to
                    ' False after the loop.
                    oSecurity.ConnectTo(oApplication)

                    oSecurity.DisableOOMWarnings = True

                    ' Only four exact paths choose a special folder; any other Inbox path,
                    ' including sub-folders, falls back to the default Inbox. The folder is only
                    ' checked for a non-null Items collection, because the message itself is
                    ' fetched by entry ID.
                    If (UCase(sOutFolderFullPath) = "INBOX") Then
                        oOutFolder = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
                    ElseIf (UCase(sOutFolderFullPath) = "INBOX\DRAFTS") Then
                        oOutFolder = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)
                    ElseIf (UCase(sOutFolderFullPath) = "INBOX\SENT ITEMS") Then
                        oOutFolder = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail)
                    ElseIf (UCase(sOutFolderFullPath) = "INBOX\DELETED") Then
                        oOutFolder = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDeletedItems)
                    Else
                        oOutFolder = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
                    End If

                    If (oOutFolder.Items Is Nothing) Then

                        Dim oMsgTmp As DialogResult = MessageBox.Show("There are no e-mail messages in Outlook to view.", "Inbox - Attach Message to Customer {0}", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Exit Sub

                    End If

                    ' Here the Tag holds the Outlook entry ID. An item that is not a mail item
                    ' makes the cast throw, which ends the whole run in the outer Catch.
                    oData = CType(oNamespace.GetItemFromID(sEntryID), Outlook.MailItem)

                    If Not (oData Is Nothing) Then

                        sSubject = oData.Subject.ToString

                        If Len(sSubject) = 0 Then
                            sSubject = ""
                        End If

                        If Len(oData.SenderName) > 0 Then
                            sTo = oData.SenderName.ToString
                        Else
                            sTo = oData.SenderEmailAddress.ToString
                        End If

                        sHistoryTitle = "Generated Letter for: " & sTo.ToString & " <" & oData.SenderEmailAddress.ToString & ">"
                        sHistoryTitle = Replace(sHistoryTitle, "'", "''", 1, -1, CompareMethod.Text)

                        sSubject = Replace(sSubject.ToString, "'", "''", 1, -1, CompareMethod.Text)

                        ' Same body rules as the file branch: HTML format keeps HTMLBody plus the
                        ' plain Body, and any other format stores Body twice.
                        If (oData.BodyFormat = Outlook.OlBodyFormat.olFormatHTML) Then
                            sHtmlBody = oData.HTMLBody.ToString
                            If Len(oData.Body) > 0 Then
                                sBody = oData.Body.ToString
                            Else
                                sBody = ""
                            End If
                        Else
                            sHtmlBody = oData.Body.ToString
                            sBody = oData.Body.ToString
                        End If

                        sBody = Replace(sBody, "'", "''", 1, -1, CompareMethod.Text)
                        sBody = Replace(sBody, """", "''", 1, -1, CompareMethod.Text)

                        sHtmlBody = Replace(sHtmlBody, "'", "''", 1, -1, CompareMethod.Text)
                        sHtmlBody = Replace(sHtmlBody, """", "''", 1, -1, CompareMethod.Text)

                        ' The Outlook path records no attachments, so ATTACHMENT is always empty
                        ' here.
                        sAttachment = ""

                        If Len(sSubject) = 0 Then
                            sSubject = ""
                        End If

                        If Len(sBody) = 0 Then
                            sBody = ""
                        End If

                        If Len(sHtmlBody) = 0 Then
                            sHtmlBody = ""
                        End If

                        If Len(sAttachment) = 0 Then
                            sAttachment = ""
                        End If

                        sHistoryComments = "SUBJECT: " & sSubject.ToString & " BODY: " & sBody.ToString & " HTML: " & sHtmlBody.ToString & " ATTACHMENT: " & sAttachment.ToString

                        ' The entry ID is stored unescaped in outlook_id, a column this branch
                        ' writes and the file branch does not.
                        sOutlookId = oData.EntryID.ToString

                        sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done, outlook_id) VALUES(" & _
                               sCustomerId.ToString & " , " & CStr(iEmployeeId) & " , '0' , " & CStr(iHistoryTitleId) & " , '" & _
                               sHistoryTitle & "', '" & sHistoryComments & "', '" & sDateCreated & "',1,'" & sOutlookId & "')"

                        dRecords = 0
                        b_Processed = globalClass.GetDataAndUpdate(sSQL, dRecords, "", "", False)

                        If (b_Processed) Then
                            iNumSuccess += 1
                        Else
                            iNumFail += 1
                        End If

                    Else

                        b_Processed = False
                        iNumFail += 1

                        ' A message that cannot be fetched counts as a failure and blanks both
                        ' preview panes.
                        rtfPlainText.Text = ""
                        HtmlPreview.InnerHtml = ""

                    End If

                Next

            End If

            If Not (oOutFolder Is Nothing) Then
                oOutFolder = Nothing
            End If

            ' Object-model warnings are switched back on before the security manager is dropped.
            If Not (oSecurity Is Nothing) Then
                oSecurity.DisableOOMWarnings = False
                oSecurity = Nothing
            End If

            If Not (oApplication Is Nothing) Then
                oApplication = Nothing
            End If

            If Not (oNamespace Is Nothing) Then
                oNamespace.Logoff()
                oNamespace = Nothing
            End If

        End If

show_results:

        ' Any failure shows both counts; otherwise a single success line gives the number
        ' attached.
        If (iNumFail > 0) Then

            MessageBox.Show("Status:  Attached email(s) to Customer - " & vbCrLf & vbCrLf & _
                            "Success: " & iNumSuccess.ToString & vbCrLf & _
                            "Fail: " & iNumFail.ToString, _
                            "Inbox - Attaching email to Customer {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            MessageBox.Show("Success!  Attached " & iNumSuccess.ToString & " email(s) to Customer.", _
                            "Inbox - Attaching email to Customer {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        goodbye = True

        Return

    Catch ex As Exception

        ' Exceptions from the dialog, casts or database calls stop the run here. Rows already
        ' inserted remain, and no counts are shown.
        MessageBox.Show("Problem attaching email to Customer - " & ex.Message.ToString & ".", _
                     "Inbox - Attaching email to Customer {4}", MessageBoxButtons.OK, MessageBoxIcon.Information)

    Finally

        ' Runs on every exit path, so the wait cursor never outlives the method.
        Cursor.Current = Cursors.Default

        frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""

        If Not (frm Is Nothing) Then
            frm = Nothing
        End If

        If Not (oEmail Is Nothing) Then
            oEmail = Nothing
        End If

        If Not (mMail Is Nothing) Then
            mMail = Nothing
        End If

    End Try

End Sub
End Class
