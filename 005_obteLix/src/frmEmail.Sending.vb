Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmEmail
    Inherits System.Windows.Forms.Form

#Region "Send, draft and bulk send"

    ' What a send reads from the window. The bulk mail goes on in the background after the
    ' window has closed, so the values are kept here.
    Private sSendFromName As String = ""
    Private sSendFromEmail As String = ""
    Private sSendPriority As String = ""
    Private bSendReceipt As Boolean = False
    Private sSendLogoFile As String = ""
    Private sSendLogoAlign As String = ""
    Private sSendError As String = ""
    Private sSendOutlookId As String = ""

    ' The bulk mail being sent: its recipients, the message with its merge fields, and the
    ' bulk_id of its tbClientBulkEmail row.
    Private dtBulkQueue As DataTable
    Private sBulkSubject As String = ""
    Private sBulkPlain As String = ""
    Private sBulkHtml As String = ""
    Private sBulkAttach As String = ""
    Private sBulkDateCreated As String = ""
    Private nBulkId As Integer = 0

    ''' <summary>
    ''' Sends the e-mail (bTest and bDraft False) and records it in the customer's history, or
    ''' with bDraft keeps it in the Drafts folder. In bulk mode it queues one message for each
    ''' selected customer, with the merge fields filled in, for sending in the background; with
    ''' bTest it sends one test message to the sender instead. The HTML body is sent when it holds
    ''' text or a picture, with the plain text as its alternative; otherwise the plain text alone.
    ''' Outlook sends the mail when the settings choose it for sending, the user's active mail
    ''' profile (Admin/Settings) otherwise.
    ''' </summary>
    Private Sub bSendEMail(ByVal bTest As Boolean, ByVal bDraft As Boolean)
        Dim sSubject As String
        Dim sPlain As String
        Dim sHtml As String
        Dim sAttach As String = ""
        Dim sFile As String
        Dim sAddress As String
        Dim item As ListViewItem
        Dim drFirst As DataRow = Nothing

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Edits made on the Edit HTML tab reach the editor only when the HTML tab is chosen.
            If TabControl1.SelectedIndex = 1 Then
                HtmlEditor_BulkEmail.InnerHtml = Trim(RichEditHTML.Text)
            End If

            sSubject = Trim(txtSubject.Text)
            sPlain = txtBodyPlain.Text
            If Len(Trim(HtmlEditor_BulkEmail.InnerText)) > 0 Or InStr(HtmlEditor_BulkEmail.InnerHtml, "<IMG", CompareMethod.Text) > 0 Then
                sHtml = HtmlEditor_BulkEmail.InnerHtml
            Else
                sHtml = ""
            End If

            ' The files listed on the Attachments tab; one that is gone from its folder is taken from
            ' its copy in Temp\AttachmentDir.
            For Each item In lstAttachFiles.Items
                sFile = Trim(item.Text)
                If Not File.Exists(sFile) Then
                    sFile = sSTARTUP_PATH_FOLDER & "Temp\AttachmentDir\" & Path.GetFileName(sFile)
                End If
                If File.Exists(sFile) Then
                    If sAttach.Length > 0 Then sAttach = sAttach & ";"
                    sAttach = sAttach & sFile
                End If
            Next

            sSendFromName = Trim(txtFromName.Text)
            sSendFromEmail = Trim(txtFromEmail.Text)
            If rdoPriorityHigh.Checked Then
                sSendPriority = "1"
            ElseIf rdoPriorityLow.Checked Then
                sSendPriority = "5"
            Else
                sSendPriority = ""
            End If
            bSendReceipt = chkReceipt.Checked
            If Radio_Image_Left.Checked Then
                sSendLogoAlign = "align='left'"
            ElseIf Radio_Image_Right.Checked Then
                sSendLogoAlign = "align='right'"
            Else
                sSendLogoAlign = "style='display:block;margin-left:auto;margin-right:auto'"
            End If
            sSendLogoFile = ""
            If chkIncludeLogo.Checked And sHtml.Length > 0 Then
                sSendLogoFile = GetLogoFile()
            End If

            If Not bDraft And Not IsValidAddress(sSendFromEmail) Then
                MessageBox.Show("Please enter a valid From Email address.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtFromEmail.Select()
                Exit Sub
            End If

            If bBULK Then
                If bTest Then
                    ' The test goes to the sender, merged with the first customer selected.
                    If _dt_BULK_DataTable.Rows.Count > 0 Then drFirst = _dt_BULK_DataTable.Rows(0)
                    If SendOne(sSendFromName, sSendFromEmail, "", "", MergeFields(sSubject, drFirst), MergeFields(sPlain, drFirst), MergeFields(sHtml, drFirst), sAttach, "", False) Then
                        MessageBox.Show("The test email was sent to " & sSendFromEmail & ".", "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Problem sending the test email - " & sSendError, "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    subQueueBulkEmail(sSubject, sPlain, sHtml, sAttach)
                End If
                Exit Sub
            End If

            If Not bDraft And Len(Trim(txtToEmail.Text)) = 0 Then
                MessageBox.Show("Please enter the email address to send to.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtToEmail.Select()
                Exit Sub
            End If
            For Each sAddress In SplitAddresses(txtToEmail.Text & ";" & txtCC.Text & ";" & txtBCC.Text)
                If Not IsValidAddress(sAddress) Then
                    MessageBox.Show("The email address " & sAddress & " is not valid." & vbCrLf & vbCrLf & _
                        "Please correct it and try again.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            If Not SendOne(txtToName.Text, txtToEmail.Text, txtCC.Text, txtBCC.Text, sSubject, sPlain, sHtml, sAttach, gCLIENT_ID, bDraft) Then
                MessageBox.Show("Problem sending email - " & sSendError & vbCrLf & vbCrLf & _
                    "Please check the email settings in the Admin/Settings area and try again.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If bDraft Then
                MessageBox.Show("The email was saved in the Drafts folder.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The customer's history keeps the mail as the customer window reopens it (type 6).
            If IsNumeric(gCLIENT_ID) AndAlso CLng(gCLIENT_ID) > 0 Then
                globalClass.ExecuteParameterSQL("INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done, outlook_id) VALUES (?, ?, '0', 6, ?, ?, ?, 1, ?)", _
                    CLng(gCLIENT_ID), CInt(globalClass.sUserId), "Generated Letter for: " & Trim(txtToName.Text) & " <" & Trim(txtToEmail.Text) & ">", _
                    "SUBJECT: " & sSubject & " BODY: " & sPlain & " HTML: " & sHtml & " ATTACHMENT: " & sAttach, DateCreated(), sSendOutlookId)
            End If

            MessageBox.Show("The email was sent.", "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me_Closing(cmdClose, EventArgs.Empty)

        Catch ex As Exception
            MessageBox.Show("Problem sending email - " & ex.Message.ToString, "SING: Send Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Sends one message, or with bDraft keeps it as a draft; False with the reason in
    ''' sSendError. Addresses are separated by ";" or ",". Outlook takes the message when the
    ''' settings send through Outlook (gOUTLOOK and gOUTLOOK_SMTP "1", as the customer window
    ''' decides); otherwise it goes by SMTP through the user's active mail profile (zOptions), with
    ''' a copy in the inbox's Sent Items folder. sClientId travels in the "CustNumber" header that
    ''' the inbox reads back.
    ''' </summary>
    Private Function SendOne(ByVal sToName As String, ByVal sTo As String, ByVal sCC As String, ByVal sBCC As String, ByVal sSubject As String, _
                             ByVal sPlain As String, ByVal sHtml As String, ByVal sAttach As String, ByVal sClientId As String, ByVal bDraft As Boolean) As Boolean
        Dim oApp As Outlook.Application
        Dim oMsg As Outlook.MailItem
        Dim oEmail As Chilkat.Email
        Dim oMailMan As Chilkat.MailMan
        Dim ds As DataSet
        Dim sAddress As String
        Dim sFile As String
        Dim sCID As String
        Dim bFirst As Boolean = True

        sSendError = ""
        sSendOutlookId = ""
        Try
            If globalClass.gOUTLOOK = "1" And globalClass.gOUTLOOK_SMTP = "1" Then
                oApp = New Outlook.Application
                oMsg = CType(oApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
                oMsg.To = sTo
                oMsg.CC = sCC
                oMsg.BCC = sBCC
                oMsg.Subject = sSubject
                If sHtml.Length > 0 Then
                    oMsg.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                    oMsg.HTMLBody = sHtml
                Else
                    oMsg.BodyFormat = Outlook.OlBodyFormat.olFormatPlain
                End If
                oMsg.Body = sPlain
                For Each sFile In Split(sAttach, ";")
                    If sFile.Length > 0 Then oMsg.Attachments.Add(sFile)
                Next
                If bDraft Then
                    oMsg.Save()
                Else
                    oMsg.Send()
                End If
                sSendOutlookId = oMsg.EntryID
                Return True
            End If

            oEmail = New Chilkat.Email
            oEmail.FromName = sSendFromName
            oEmail.FromAddress = sSendFromEmail
            For Each sAddress In SplitAddresses(sTo)
                ' The To name belongs to the first address.
                If bFirst Then
                    oEmail.AddTo(Trim(sToName), sAddress)
                Else
                    oEmail.AddTo("", sAddress)
                End If
                bFirst = False
            Next
            For Each sAddress In SplitAddresses(sCC)
                oEmail.AddCC("", sAddress)
            Next
            For Each sAddress In SplitAddresses(sBCC)
                oEmail.AddBcc("", sAddress)
            Next
            oEmail.Subject = sSubject

            If sHtml.Length > 0 Then
                ' The logo leads the HTML in the paragraph the inbox and the window take off again.
                If sSendLogoFile.Length > 0 Then
                    sCID = oEmail.AddRelatedFile(sSendLogoFile)
                    If Len(sCID) > 0 Then
                        sHtml = "<P><IMG src='cid:" & sCID & "' " & sSendLogoAlign & "></P>" & sHtml
                    End If
                End If
                oEmail.SetHtmlBody(sHtml)
                If Len(Trim(sPlain)) > 0 Then oEmail.AddPlainTextAlternativeBody(sPlain)
            Else
                oEmail.Body = sPlain
            End If
            For Each sFile In Split(sAttach, ";")
                If sFile.Length > 0 Then oEmail.AddFileAttachment(sFile)
            Next
            If sSendPriority.Length > 0 Then oEmail.AddHeaderField("X-Priority", sSendPriority)
            If bSendReceipt Then oEmail.AddHeaderField("Disposition-Notification-To", sSendFromEmail)
            If Len(sClientId) > 0 And sClientId <> "0" Then oEmail.AddHeaderField("CustNumber", sClientId)

            If bDraft Then
                Return SaveToMailbox(oEmail, "Drafts")
            End If

            ds = globalClass.FillParameterDataSet("SELECT t1.email_SMTP, t1.email_Secure, t1.email_Username, t1.email_Password FROM zOptions t1 WHERE (t1.nActive=1 AND t1.user_id = ?)", "tbzOptions", CInt(globalClass.sUserId))
            If ds.Tables(0).Rows.Count = 0 OrElse Len(Trim(ds.Tables(0).Rows(0)("email_SMTP").ToString)) = 0 Then
                sSendError = "Could not retrieve email account information.  Please review in the Admin/Settings area."
                Return False
            End If

            oMailMan = New Chilkat.MailMan
            oMailMan.UnlockComponent("CHILKAT_UNLOCK_CODE")
            oMailMan.SmtpHost = Trim(ds.Tables(0).Rows(0)("email_SMTP").ToString)
            oMailMan.SmtpUsername = Trim(ds.Tables(0).Rows(0)("email_Username").ToString)
            oMailMan.SmtpPassword = Trim(ds.Tables(0).Rows(0)("email_Password").ToString)
            ' email_Secure 1: the outgoing server uses LOGIN authentication.
            If Val(ds.Tables(0).Rows(0)("email_Secure").ToString) = 1 Then
                oMailMan.SmtpAuthMethod = "LOGIN"
            End If
            oMailMan.ConnectTimeout = 60
            oMailMan.ReadTimeout = 120
            If Not oMailMan.SendEmail(oEmail) Then
                sSendError = oMailMan.LastErrorText
                Return False
            End If

            SaveToMailbox(oEmail, "Sent Items")
            Return True

        Catch ex As Exception
            sSendError = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the message as an .eml file in a folder of the inbox (under the program's Email
    ''' folder). Its line goes into the folder's flags.dat when there is one; otherwise the inbox
    ''' makes flags.dat from the folder's messages when it lists it.
    ''' </summary>
    Private Function SaveToMailbox(ByVal oEmail As Chilkat.Email, ByVal sMailbox As String) As Boolean
        Dim sPath As String
        Dim sFile As String
        Dim sFrom As String
        Dim sAttached As String = "N"

        sPath = Application.StartupPath.ToString & "\Email\" & sMailbox & "\"
        globalClass.CheckPathExists(sPath)
        sFile = sPath & oEmail.GenerateFilename()
        If Not oEmail.SaveEml(sFile) Then
            sSendError = "The email could not be saved in " & sPath
            Return False
        End If

        If File.Exists(sPath & "flags.dat") Then
            sFrom = oEmail.FromName
            If Len(sFrom) = 0 Then sFrom = oEmail.FromAddress
            If Len(oEmail.GetAttachmentFilename(0)) > 0 Then sAttached = "Y"
            File.AppendAllText(sPath & "flags.dat", sFile & vbTab & sFrom & vbTab & oEmail.Subject & vbTab & Now.ToString & vbTab & oEmail.Size.ToString & vbTab & sAttached & vbTab & "0" & vbCrLf)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks the bulk licence as the window's Load reads it (a register key with sBulk "LICENSE"
    ''' sends without limit; otherwise each bulk send uses one trial evaluation, and none left
    ''' locks Send), records the message under a new bulk_id in tbClientBulkEmail and sends it to
    ''' the selected customers in the background.
    ''' </summary>
    Private Sub subQueueBulkEmail(ByVal sSubject As String, ByVal sPlain As String, ByVal sHtml As String, ByVal sAttach As String)
        Dim ds As DataSet
        Dim sBulkLicense As String = ""
        Dim nTries As Integer = 0
        Dim worker As BackgroundWorker

        If _dt_BULK_DataTable.Rows.Count = 0 Then
            MessageBox.Show("Please select the customers to email first (Type of Bulk Email: Select...).", "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ds = globalClass.FillParameterDataSet("SELECT sBulk, nBulkTrialAttempts FROM tbRegister", "nBulkRegister")
        If ds.Tables(0).Rows.Count > 0 Then
            sBulkLicense = ds.Tables(0).Rows(0)("sBulk").ToString
            nTries = CInt(Val(ds.Tables(0).Rows(0)("nBulkTrialAttempts").ToString))
        End If
        If Not (Len(gREGISTER_KEY) > 0 And UCase(sBulkLicense) = "LICENSE") Then
            If nTries <= 0 Or (Len(gREGISTER_KEY) = 0 And Len(sBulkLicense) = 0) Then
                lblBulkSend.Text = "Bulk Send button disabled.  Please call us to activate."
                lblBulkSend.Visible = True
                cmdSend.Enabled = False
                MessageBox.Show("Bulk Send is enabled in licensed version.", "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            nTries = nTries - 1
            globalClass.ExecuteParameterSQL("UPDATE tbRegister SET nBulkTrialAttempts = ?", nTries)
            nBulkTries = nTries
        End If

        ds = globalClass.FillParameterDataSet("SELECT MAX(bulk_id) AS nMax FROM tbClientBulkEmail", "tbClientBulkEmail")
        If IsDBNull(ds.Tables(0).Rows(0)("nMax")) Then
            nBulkId = 1
        Else
            nBulkId = CInt(ds.Tables(0).Rows(0)("nMax")) + 1
        End If
        globalClass.ExecuteParameterSQL("INSERT INTO tbClientBulkEmail (bulk_id, bulk_plain, bulk_html, bulk_attached) VALUES (?, ?, ?, ?)", nBulkId, sPlain, sHtml, sAttach)

        dtBulkQueue = _dt_BULK_DataTable.Copy()
        sBulkSubject = sSubject
        sBulkPlain = sPlain
        sBulkHtml = sHtml
        sBulkAttach = sAttach
        sBulkDateCreated = DateCreated()
        iIndex = 0
        iNumberOfMessages = dtBulkQueue.Rows.Count

        worker = New BackgroundWorker
        worker.WorkerReportsProgress = True
        AddHandler worker.DoWork, AddressOf BulkWorker_DoWork
        AddHandler worker.ProgressChanged, AddressOf BulkWorker_ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf BulkWorker_RunWorkerCompleted
        worker.RunWorkerAsync()

        MessageBox.Show(iNumberOfMessages.ToString & " emails are queued and are being sent in the background.", "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me_Closing(cmdClose, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Sends the queued bulk mail, one merged message a customer, and records each one sent in
    ''' the customer's history (type 7, with the bulk_id that reopens the message). Runs on a
    ''' worker thread, so it reads no control.
    ''' </summary>
    Private Sub BulkWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim dr As DataRow
        Dim sAddress As String
        Dim nSent As Integer = 0
        Dim nFailed As Integer = 0

        For Each dr In dtBulkQueue.Rows
            iIndex = iIndex + 1
            CType(sender, BackgroundWorker).ReportProgress(0)
            sAddress = Trim(dr("contact_email").ToString)
            If IsValidAddress(sAddress) AndAlso SendOne(dr("contact_name").ToString, sAddress, "", "", MergeFields(sBulkSubject, dr), MergeFields(sBulkPlain, dr), MergeFields(sBulkHtml, dr), sBulkAttach, dr("id").ToString, False) Then
                nSent = nSent + 1
                globalClass.ExecuteParameterSQL("INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done, bulk_id) VALUES (?, ?, '0', 7, ?, ?, ?, 1, ?)", _
                    CLng(dr("id")), CInt(globalClass.sUserId), sBulkSubject, "Bulk Email to: " & dr("contact_name").ToString & " <" & sAddress & ">", sBulkDateCreated, nBulkId)
            Else
                nFailed = nFailed + 1
                globalClass.LogError("Bulk email to " & sAddress & " not sent: " & sSendError)
            End If
        Next
        e.Result = New Integer() {nSent, nFailed}
    End Sub

    Private Sub BulkWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Try
            globalClass.frm_Main.StatusBarPanel1.Text = "Sending bulk email " & iIndex.ToString & " of " & iNumberOfMessages.ToString
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BulkWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Try
            globalClass.frm_Main.StatusBarPanel1.Text = ""
        Catch ex As Exception
        End Try
        If e.Error IsNot Nothing Then
            MessageBox.Show("Problem sending the bulk email - " & e.Error.Message, "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Bulk email finished." & vbCrLf & vbCrLf & "Sent: " & CType(e.Result, Integer())(0).ToString & vbCrLf & _
                "Not sent: " & CType(e.Result, Integer())(1).ToString, "SING: Bulk Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Fills the merge fields (upper case, as the help text says) with the customer's data; the
    ''' text is unchanged without a customer.
    ''' </summary>
    Private Function MergeFields(ByVal sText As String, ByVal drCustomer As DataRow) As String
        If drCustomer Is Nothing Or Len(sText) = 0 Then Return sText
        sText = sText.Replace("CUSTOMER_NAME", drCustomer("contact_name").ToString)
        sText = sText.Replace("COMPANY_NAME", drCustomer("client_name").ToString)
        sText = sText.Replace("CUSTOMER_ADDRESS1", drCustomer("address_line_a").ToString)
        sText = sText.Replace("CUSTOMER_ADDRESS2", drCustomer("address_line_b").ToString)
        sText = sText.Replace("CUSTOMER_CITY", drCustomer("address_city").ToString)
        sText = sText.Replace("CUSTOMER_STATE", drCustomer("address_state").ToString)
        sText = sText.Replace("CUSTOMER_ZIP", drCustomer("address_postalcode").ToString)
        Return sText
    End Function

    ''' <summary>
    ''' The logo of the default quote template as a picture file, or "" when there is none.
    ''' </summary>
    Private Function GetLogoFile() As String
        Dim ds As DataSet
        Dim sFile As String
        Try
            ds = globalClass.FillParameterDataSet("SELECT TOP 1 pictLogo FROM refQuoteTemplate WHERE pictLogo IS NOT NULL ORDER BY bDEFAULT DESC", "refQuoteTemplateLogo")
            If ds.Tables(0).Rows.Count = 0 Then Return ""
            globalClass.CheckPathExists(sSTARTUP_PATH_FOLDER & "Temp\")
            sFile = sSTARTUP_PATH_FOLDER & "Temp\EmailLogo.png"
            ' Saved through a stream: GDI+ would take the path as it is, "\" and all, under Mono.
            Using oLogo As Image = Image.FromStream(New MemoryStream(CType(ds.Tables(0).Rows(0)("pictLogo"), Byte()))), oFile As New FileStream(sFile, FileMode.Create)
                oLogo.Save(oFile, System.Drawing.Imaging.ImageFormat.Png)
            End Using
            Return sFile
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The addresses of a list separated by ";" or ",", without blanks.
    ''' </summary>
    Private Shared Function SplitAddresses(ByVal sList As String) As List(Of String)
        Dim lstAddresses As New List(Of String)
        Dim sAddress As String
        For Each sAddress In Split(Replace(sList, ",", ";"), ";")
            If Len(Trim(sAddress)) > 0 Then lstAddresses.Add(Trim(sAddress))
        Next
        Return lstAddresses
    End Function

    ''' <summary>
    ''' The customer search's test of an e-mail address.
    ''' </summary>
    Private Shared Function IsValidAddress(ByVal sAddress As String) As Boolean
        Return Regex.IsMatch(sAddress, "(?<user>[^@]+)@(?<host>.+)")
    End Function

    Private Shared Function DateCreated() As String
        Return frmMain.oGLOBAL_CLASS.FormatDBDate(CStr(Now)) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(CStr(Now))
    End Function

#End Region

End Class
