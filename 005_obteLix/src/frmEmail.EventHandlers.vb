' Handles the events of a form that sends one customer email or a bulk email to many customers.
' The Send, Save Draft and Send Test buttons all call bSendEMail; the first flag is True only for
' the test button and the second only for the draft button. Bulk recipients come from a customer
' or category search dialog, and bGetKeyIds loads the matching rows into _dt_BULK_DataTable.
' pictSwitch_Click toggles bBULK between the two modes, rearranges the controls, and empties that
' table when bulk mode is entered. The remaining handlers manage attachments, keep the HTML editor
' and the raw-HTML box in step, and return focus to the editor.
Imports System.IO
Imports Advantage.Data.Provider
Imports Microsoft.Office
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmEmail
    Inherits System.Windows.Forms.Form

#Region "Email Event Handlers"

    ''' <summary>
    ''' Any exception from the send is caught here, and the Finally puts the cursor back to default
    ''' whether the send finished or threw.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Try
            bSendEMail(False, False)
        Catch ex As Exception

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' This handler matches cmdSend_Click except that the second flag passed to bSendEMail is True.
    ''' </summary>
    Private Sub cmdSaveDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDraft.Click
        Try
            bSendEMail(False, True)
        Catch ex As Exception

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The dictionary path is set again on every click, from the application's startup folder. On
    ''' either tab only txtBodyPlain is checked; on the HTML tab a notification also tells the user
    ''' so.
    ''' </summary>
    Private Sub pictSpellCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictSpellCheck.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            With C1Spell1
                .MainDictFile = Application.StartupPath & "\C1SP_AE.dct"
            End With
            If TabControl1.SelectedTab.Text = "HTML" Then
                C1Spell1.CheckControl(txtBodyPlain)
                Dim notification As Form
                notification = NotificationWindow1.Notify("Spell checker only works on the Plain Text content area.")
                If Not notification Is Nothing Then
                    notification = Nothing
                End If
            Else
                C1Spell1.CheckControl(txtBodyPlain)
            End If
            ' BadWordCount comes from the CheckControl call just made. For example, a count of 3
            ' shows "Done spell checking. 3 typing errors reported."
            If C1Spell1.BadWordCount > 0 Then
                Dim Spellcheck_result As DialogResult = MessageBox.Show("Done spell checking. " & C1Spell1.BadWordCount & " typing errors reported.", "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Done spell checking. No spelling errors.", "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Spell Check Error: " & ex.Message.ToString, "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each selected path is appended to txtAttachment with ";" plus a line break between entries.
    ''' The whole text is then passed to LoadAttachment, and the open-folder icon is shown only when
    ''' that call returns True. For example, an existing "a.txt" plus picks b.doc and c.pdf gives
    ''' "a.txt;", "b.doc;", "c.pdf" on three lines.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim fd As OpenFileDialog
            Dim strFileNames() As String
            fd = OpenFileDialog1
            fd.ShowReadOnly = False
            With Me
                .OpenFileDialog1.Multiselect = True
                If fd.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso fd.FileNames.Length > 0 Then
                    ReDim Preserve strFileNames(fd.FileNames.Length - 1)
                    strFileNames = fd.FileNames
                    Dim fAttachements As String
                    For i As Integer = 0 To UBound(strFileNames)
                        fAttachements = strFileNames(i)
                        ' Only the very first entry goes in without a leading separator.
                        If Len(txtAttachment.Text) = 0 Then
                            txtAttachment.Text = fAttachements.ToString
                        Else
                            txtAttachment.Text &= ";" & vbCrLf & fAttachements.ToString
                        End If
                    Next i

                    ' Both the Nothing case and the empty case hide the open-folder icon, the same
                    ' as a False result from LoadAttachment.
                    If Not txtAttachment.Text Is Nothing Then
                        If Len(txtAttachment.Text) > 0 Then
                            If LoadAttachment(txtAttachment.Text) = True Then
                                pictAttach_OpenFolder.Visible = True
                            Else
                                pictAttach_OpenFolder.Visible = False
                            End If
                        Else
                            pictAttach_OpenFolder.Visible = False
                        End If
                    Else
                        pictAttach_OpenFolder.Visible = False
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When rdoTypeBulk1 is checked the category search dialog is used, and otherwise the customer
    ''' search dialog. Each path gets its own Try, so a failure in either one resets bBULK_SELECT
    ''' and both radio colours. Green marks the option whose selection was loaded.
    ''' </summary>
    Private Sub cmdBulk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBulk.Click
        Cursor.Current = Cursors.WaitCursor
        Dim result As String
        Try
            If rdoTypeBulk1.Checked Then
                Dim frm1 As New frmSearch_CustomerType
                Try
                    ' sTYPE is set through the class name before the dialog is shown. The result
                    ' is also read through the class name, not through frm1.
                    frmSearch_CustomerType.sTYPE = "EMAIL"

                    frm1.ShowDialog()
                    result = frmSearch_CustomerType.sCustSearch_ITEMS
                    ' If sCustSearch_ITEMS is Nothing, Length throws and the Catch below clears
                    ' the bulk selection. An empty string keeps the earlier recipient text but
                    ' sets bBULK_SELECT to False.
                    If result.Length > 0 Then
                        ' Category ids go to case 2 of bGetKeyIds, and customer ids go to case 1
                        ' in the other branch.
                        bGetKeyIds(2, result)
                        rdoTypeBulk1.ForeColor = Color.Green
                        rdoTypeBulk2.ForeColor = Color.Maroon
                        bBULK_SELECT = True
                        txtToName.Text = "Categories Selected"
                        txtToEmail.Text = "Grouped by Categories"
                    Else
                        bBULK_SELECT = False
                    End If
                Catch ex As Exception
                    bBULK_SELECT = False
                    rdoTypeBulk1.ForeColor = Color.Maroon
                    rdoTypeBulk2.ForeColor = Color.Maroon
                Finally
                    If Not frm1 Is Nothing Then
                        frm1.Dispose()
                        frm1 = Nothing
                    End If
                End Try
            Else
                Dim frm2 As New frmSearch_Customer
                Try
                    ' These two settings are made before ShowDialog so the dialog can see them.
                    ' The Finally resets them, so a later opening of the customer search form does
                    ' not inherit bulk mode.
                    frmSearch_Customer.bBULK = True
                    frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "FORM2"
                    frm2.ShowDialog()
                    result = frmSearch_Customer.sCustSearch_ITEMS
                    If result.Length > 0 Then
                        bGetKeyIds(1, result)
                        rdoTypeBulk2.ForeColor = Color.Green
                        rdoTypeBulk1.ForeColor = Color.Maroon
                        bBULK_SELECT = True
                        txtToName.Text = "Customers Selected"
                        txtToEmail.Text = "Grouped by Customers"
                    Else
                        bBULK_SELECT = False
                    End If
                Catch ex As Exception
                    bBULK_SELECT = False
                    rdoTypeBulk1.ForeColor = Color.Maroon
                    rdoTypeBulk2.ForeColor = Color.Maroon
                Finally
                    frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
                    frmSearch_Customer.bBULK = False
                    If Not frm2 Is Nothing Then
                        frm2.Dispose()
                        frm2 = Nothing
                    End If
                End Try
            End If
            ' After either dialog, focus goes back to the HTML body editor.
            HtmlEditor_BulkEmail.Select()
        Catch ex As Exception
            bBULK_SELECT = False
            rdoTypeBulk1.ForeColor = Color.Maroon
            rdoTypeBulk2.ForeColor = Color.Maroon
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Loads the bulk recipients into the shared table. icase 1 takes customer ids and icase 2
    ''' takes category ids. Only rows with a non-null contact_email are kept. Errors are passed to
    ''' the caller, and on failure the table keeps whatever rows it already had.
    ''' </summary>
    Private Sub bGetKeyIds(ByVal icase As Integer, ByVal e As String)
        Dim sSql As String = ""
        Try
            ' Case 1 wraps e in parentheses itself, but case 2 does not, so for categories e must
            ' already carry them. For example, customers "12,15" give "id IN (12,15)", and
            ' categories must arrive as "(3,7)". Any other icase leaves sSql empty.
            Select Case icase
                Case 1
                    sSql = "SELECT * FROM tbClientInfo WHERE id IN (" & e.ToString & ") " & _
                        " AND contact_email IS NOT NULL "
                Case 2
                    sSql = "SELECT * FROM tbClientInfo " & _
                        " WHERE tbClientInfo.id IN (SELECT client_id FROM  tbClientCategory " & _
                        "WHERE cat_id IN " & e.ToString & ") " & _
                        " AND contact_email IS NOT NULL "
            End Select
            Dim AdsConnection As New Advantage.Data.Provider.AdsConnection(globalClass.gCONN)
            Dim AdsCommand As New AdsCommand(sSql, AdsConnection)
            Dim AdsDataAdapter1 As New Advantage.Data.Provider.AdsDataAdapter

            AdsDataAdapter1.SelectCommand = AdsCommand
            Try
                ' Fill adds rows to whatever the table already holds. When entering bulk mode,
                ' pictSwitch_Click clears the table beforehand. Fill opens and closes the
                ' connection itself.
                AdsDataAdapter1.Fill(_dt_BULK_DataTable)
            Catch mye As Exception
                Throw
            End Try
            If Not AdsConnection Is Nothing Then
                AdsConnection = Nothing
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' The line break is appended to the end of the editor's HTML, not at the caret.
    ''' </summary>
    Private Sub pictBreakHtmlLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictBreakHtmlLine.Click
        Try
            HtmlEditor_BulkEmail.InnerHtml = HtmlEditor_BulkEmail.InnerHtml & "<BR>"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The tooltip text is rebuilt and reassigned on every hover. It lists the upper-case
    ''' placeholder names shown to the user for mail merge.
    ''' </summary>
    Private Sub pictHelpEmail_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictHelpEmail.MouseHover
        Try
            Dim s As String = ""
            s = "You may use the following placeholder strings that will be replaced by merging with your Customer Data: " & vbCrLf & vbCrLf &
                    "CUSTOMER_NAME " & vbCrLf &
                    "COMPANY_NAME " & vbCrLf &
                    "CUSTOMER_ADDRESS1 " & vbCrLf &
                    "CUSTOMER_ADDRESS2 " & vbCrLf &
                    "CUSTOMER_CITY " & vbCrLf &
                    "CUSTOMER_STATE " & vbCrLf &
                    "CUSTOMER_ZIP " & vbCrLf & vbCrLf &
                    "Note: merge fields must be Upper Case."
            ToolTip1.SetToolTip(pictHelpEmail, s)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' bBULK records the current mode, and each click flips it and rearranges the controls for the
    ''' other mode.
    ''' </summary>
    Private Sub pictSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictSwitch.Click
        Dim sLicenseKey As String = ""
        Try
            If bBULK = True Then
                bBULK = False

                cmdSendTest.Visible = False
                ToolTip1.SetToolTip(pictSwitch, "Switch to Bulk Send")
                lblHeader.Text = "Send Customer Email"
                grpBulk.Visible = False
                txtToName.Enabled = True
                txtToEmail.Enabled = True
                txtToName.Text = ""
                txtToEmail.Text = ""
                pictHelpEmail.Visible = False
                pictEmailTo.Visible = True
                ' HelpButton is shown only in bulk mode, where the merge-field help icon also
                ' appears.
                HelpButton = False
                ToolTip1.SetToolTip(cmdSend, "")
                ToolTip1.SetToolTip(cmdClose, "")
                lblBulkSend.Visible = False
                ' Re-enabling Send and copying cmdClose's colours undoes the disabled, coloured
                ' state set when bulk mode had no licence key.
                cmdSend.Enabled = True
                cmdSend.ForeColor = cmdClose.ForeColor
                cmdSend.BackColor = cmdClose.BackColor
            Else
                bBULK = True
                cmdSendTest.Visible = True
                ToolTip1.SetToolTip(pictSwitch, "Switch to Single Email Send")
                sLicenseKey = globalClass.gREGISTER_KEY
                ' With an empty registration key, bulk mode disables Send, colours it, and
                ' explains the restriction in cmdClose's tooltip.
                If Len(sLicenseKey) = 0 Then
                    lblBulkSend.Visible = True
                    cmdSend.ForeColor = Color.White
                    cmdSend.BackColor = Color.LightCoral
                    ToolTip1.SetToolTip(cmdClose, "Bulk Send is enabled in licensed version.")
                    cmdSend.Enabled = False
                Else
                    ToolTip1.SetToolTip(cmdSend, "Click Send button to queue emails for background processing.")
                    ToolTip1.SetToolTip(cmdClose, "")
                End If
                ' Clearing the table on entering bulk mode stops recipients from an earlier bulk
                ' selection carrying over, since bGetKeyIds only appends rows.
                If Not _dt_BULK_DataTable Is Nothing Then
                    _dt_BULK_DataTable.Clear()
                End If
                lblHeader.Text = "Bulk Email"
                txtToName.Text = ""
                txtToEmail.Text = ""
                grpBulk.Visible = True
                txtToName.Enabled = False
                txtToEmail.Enabled = False
                pictHelpEmail.Visible = True
                pictEmailTo.Visible = False
                HelpButton = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tab 0 loads the trimmed raw text into the HTML editor. Any other tab copies the editor's
    ''' HTML into RichEditHTML, so edits on one tab carry over when switching.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Select Case TabControl1.SelectedIndex
                Case 0
                    HtmlEditor_BulkEmail.InnerHtml = Trim(RichEditHTML.Text)
                Case Else
                    RichEditHTML.Text = Trim(HtmlEditor_BulkEmail.InnerHtml)
                    RichEditHTML.ReadOnly = False
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' sSTARTUP_PATH_FOLDER is joined directly to "Temp", so it must end with a path separator.
    ''' </summary>
    Private Sub pictAttach_OpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictAttach_OpenFolder.Click
        Try
            Process.Start("Explorer.exe", sSTARTUP_PATH_FOLDER & "Temp\AttachmentDir\")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The first flag is True only here. Unlike the Send and Save Draft handlers, this one does not
    ''' reset the cursor.
    ''' </summary>
    Private Sub cmdSendTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendTest.Click
        Try
            bSendEMail(True, False)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A new item is created in the Sent Mail folder and wrapped in a Redemption SafeMailItem.
    ''' strBody is imported into it, two MAPI properties are set by tag, the item is saved, and its
    ''' EntryID is returned. On any error a message is shown and "" is returned.
    ''' </summary>
    Private Function strEmbedImagesOutlookEmailItem(ByVal strBody As String, ByVal Outlook_Inst As Outlook.Application, ByVal objNS As Outlook.NameSpace) As String
        Dim FullFilePath As String = ""
        Dim oNotesUtils As Redemption.MAPIUtils = New Redemption.MAPIUtils
        Dim olkRedmItem As Object
        Dim myOlItems As Outlook.Items
        Dim olkNewMailItem As Outlook.MailItem
        Try
            olkRedmItem = New Redemption.SafeMailItem         ' Creates a Redemption item
            myOlItems = objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items
            ' The item is made through the folder's Items.Add, so the saved message lives in Sent
            ' Mail.
            olkNewMailItem = myOlItems.Add(0)
            olkNewMailItem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            olkRedmItem.Item = olkNewMailItem
            olkRedmItem.Import(strBody, 1024)
            Dim PR_INETMAIL_OVERRIDE_FORMAT As Object = &H59020003
            Dim ENCODING_PREFERENCE As Object = &H20000
            Dim BODY_ENCODING_TEXT_AND_HTML As Object = &H100000
            Dim ENCODING_MIME As Object = &H40000
            Dim PR_MSG_EDITOR_FORMAT As Object = &H59090003
            Dim EDITOR_FORMAT_PLAINTEXT As Object = 1
            Dim EDITOR_FORMAT_HTML As Object = 2
            ' The override-format property receives the three encoding flags combined with Or, and
            ' the editor format is set to the HTML value.
            olkRedmItem.Fields(PR_INETMAIL_OVERRIDE_FORMAT) = ENCODING_PREFERENCE Or ENCODING_MIME Or BODY_ENCODING_TEXT_AND_HTML
            olkRedmItem.Fields(PR_MSG_EDITOR_FORMAT) = EDITOR_FORMAT_HTML
            'save
            olkRedmItem.Save()
            ' EntryID is read after Save, because the item is given its EntryID once it is stored.
            FullFilePath = olkRedmItem.EntryID
            strEmbedImagesOutlookEmailItem = FullFilePath
        Catch ex As Exception
            MessageBox.Show("Problem saving email in Outlook with embedded images - " & ex.Message.ToString & vbCrLf & vbCrLf &
                          "Please try again or contact Support.",
                          "Embed image for Outlook Email",
                          MessageBoxButtons.OK, MessageBoxIcon.Information)
            strEmbedImagesOutlookEmailItem = ""
        Finally
            ' Cleanup runs in the Finally, so it happens on both success and error.
            oNotesUtils.Cleanup()
            If Not olkRedmItem Is Nothing Then
                olkRedmItem = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' The selected entry's text is opened with its associated program, but only when
    ''' GetDirectoryName finds a directory part. For example, "report.pdf" yields "", which shows
    ''' the message instead. With nothing selected, SelectedItems(0) throws and the Catch reports
    ''' it.
    ''' </summary>
    Private Sub lstAttachFiles_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAttachFiles.DoubleClick
        Dim selFile As String = ""
        Try
            selFile = System.IO.Path.GetDirectoryName(lstAttachFiles.Items(lstAttachFiles.SelectedItems(0).Index).Text)
            If Len(selFile) > 0 Then
                Process.Start(lstAttachFiles.Items(lstAttachFiles.SelectedItems(0).Index).Text)
            Else
                MessageBox.Show("Problem opening attachment files for Viewing {1}." & vbCrLf & vbCrLf &
                              "Please try again or contact Support.",
                              "Email - View Attachments",
                              MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Problem opening attachment files for Viewing - " & ex.Message.ToString & vbCrLf & vbCrLf &
                           "Please try again or contact Support.",
                           "Email - View Attachments",
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Delete removes the selected attachment entry through DeleteFileFromfrmEMail.
    ''' </summary>
    Private Sub lstAttachFiles_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAttachFiles.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteFileFromfrmEMail()
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected entry from the list and from txtAttachment; no file is deleted from disk.
    ''' </summary>
    Private Sub DeleteFileFromfrmEMail()
        Dim selFile As String = ""
        Dim Is_Directory As Boolean = False
        Dim selFile_Pathfile As String = ""
        Try
            selFile_Pathfile = lstAttachFiles.Items(lstAttachFiles.SelectedItems(0).Index).Tag
            ' With no selection, SelectedItems(0) throws, and the Catch shows the message without
            ' changing txtAttachment.
            lstAttachFiles.Items(lstAttachFiles.SelectedItems(0).Index).Remove()
            ' The next Add lists txtAttachment again, so it keeps only the entries left in the list.
            txtAttachment.Text = String.Join(";" & vbCrLf, lstAttachFiles.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Catch ex As Exception
            MessageBox.Show("Problem deleting attachment files for Email - " & ex.Message.ToString & vbCrLf & vbCrLf &
                           "Please try again or contact Support.",
                           "Email Attachments - Delete Files",
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Errors from selecting the editor are ignored, so a focus failure never reaches the LostFocus
    ''' handlers that call this.
    ''' </summary>
    Private Sub SetFocusTo_Email_Grid()
        Try
            HtmlEditor_BulkEmail.Select()
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' When Send Test, Save Draft or Send loses focus, focus returns to the HTML body editor.
    ''' </summary>
    Private Sub cmdSendTest_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendTest.LostFocus
        SetFocusTo_Email_Grid()
    End Sub
    Private Sub cmdSaveDraft_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDraft.LostFocus
        SetFocusTo_Email_Grid()
    End Sub
    Private Sub cmdSend_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.LostFocus
        SetFocusTo_Email_Grid()
    End Sub

End Class
