' Shows an email composer for either a bulk mailing or a single message (new, reply or forward),
' pre-filled from shared globals such as bBULK, bFORWARD_REPLY, gTO_NAME, gSUBJECT, gBODY, gHTML
' and gATTACHFILE. LoadEmail keeps the calling customer form and shows the window, which raises
' Me_Load to configure the controls, check bulk licensing in tbRegister, look up the sender in
' tbEmployees and fill subject, bodies and attachments. Me_Load sets sSTARTUP_PATH_FOLDER before
' calling LoadAttachment, which copies each file into a temp folder under that path and lists it
' with an icon. The close button clears the address globals. Option Compare Text makes the string
' comparisons, InStr, Replace and Split calls here case-insensitive.
Option Compare Text

Imports System.IO
Imports Advantage.Data.Provider

Partial Public Class frmEmail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the optional customer form in frmTempCustomer, which may be Nothing, then shows the
    ''' window; the first Show raises Load, so Me_Load runs before BringToFront. Any failure is
    ''' reported in a message box rather than thrown to the caller.
    ''' </summary>
    Public Sub LoadEmail(ByVal f_parent As Windows.Forms.IWin32Window, Optional ByVal f_parent_cust As frmCustomer = Nothing)
        Try
            frmTempCustomer = f_parent_cust
            Me.Show()
            Me.BringToFront()
        Catch ex As Exception
            MessageBox.Show("Problem opening Email Window - " & ex.Message.ToString & vbCrLf & vbCrLf & _
                            "Please contact Support.", "SING: Email window", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on the close button's Click, not on the form's Closing event.
    ''' Blanking the recipient and sender globals keeps Me_Load from pre-filling them on the next
    ''' open.
    ''' </summary>
    Private Sub Me_Closing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        gTO_EMAIL = ""
        gTO_NAME = ""
        gFROM_NAME = ""
        gFROM_EMAIL = ""

        Me.Close()

    End Sub


    ''' <summary>
    ''' When the form gains focus, the HTML editor is selected and repainted; any exception from the
    ''' editor is swallowed.
    ''' </summary>
    Private Sub Me_Enters(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

        Try
            HtmlEditor_BulkEmail.Select()
            HtmlEditor_BulkEmail.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each address picture opens the customer search with its own tag: EMAIL0 here, EMAIL1 for CC
    ''' and EMAIL2 for BCC, so the caller is distinguished by the tag alone.
    ''' </summary>
    Private Sub pictEmailTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictEmailTo.Click
        Call CALL_srSearch_Customer("EMAIL0")

    End Sub
    Private Sub pictEmailCC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictEmailCC.Click
        Call CALL_srSearch_Customer("EMAIL1")

    End Sub
    Private Sub pictEmailBCC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictEmailBCC.Click
        Call CALL_srSearch_Customer("EMAIL2")

    End Sub

    ''' <summary>
    ''' Setup order matters: the working folder is set first because LoadAttachment builds its temp
    ''' path from it, and the body editors are filled before the attachments. Any exception ends the
    ''' setup early with a message, but the Finally block still focuses the To name box.
    ''' </summary>
    Private Sub Me_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim rsTemp As DataSet
        Dim bBulkLocked As Boolean
        Dim b_UseRegister As Boolean = False
        Dim conn As AdsConnection
        Dim sLICENSE As String
        Dim sHelpText As String = ""
        Dim sSql As String
        Dim sKey As String = ""
        sLICENSE = ""
        bBulkLocked = True
        Dim sSql_OPTIONS As String = ""
        Dim ID As String
        Dim test As DataSet
        Dim iPos As Integer
        Dim iPos1 As Integer
        Dim sBODY_HTML As String

        Try
            conn = New AdsConnection(gCONN)

            ' Server type "4" uses a per-user folder on drive D; any other type uses the
            ' application startup path after FilePathCheck.
            If gCONN_SERVER_TYPE_GLOBAL = "4" Then
                sSTARTUP_PATH_FOLDER = "D:\SINGFiles\" & SystemInformation.UserName & "\"
            Else
                sSTARTUP_PATH_FOLDER = FilePathCheck(Application.StartupPath)
            End If

            If bBULK Then
                test = New DataSet
                Me.cmdSendTest.Visible = True
                Me.cmdSaveDraft.Visible = False
                Me.txtToName.Text = ""
                Me.txtToEmail.Text = ""
                Me.ToolTip1.SetToolTip(Me.pictSwitch, "Switch to Single Email Send")

                ' CHECK IF WE ARE ALLOWED FREE VERSION TO SEND BULK EMAILS:
                sKey = gREGISTER_KEY
                ' GetDataIntoDataSet returns whether the read succeeded. If it fails, or the row
                ' or columns cannot be read, the license text becomes empty and the trial count
                ' zero, which leads to the locked state below.
                b_UseRegister = GetDataIntoDataSet("SELECT sBulk, nBulkTrialAttempts FROM tbRegister", "nBulkRegister", test, True)
                If b_UseRegister Then
                    Try
                        sLICENSE = test.Tables(0).Rows(0)("sBulk").ToString()
                        nBulkTries = test.Tables(0).Rows(0)("nBulkTrialAttempts")
                    Catch exI As Exception
                        sLICENSE = ""
                        nBulkTries = 0
                    End Try

                Else
                    sLICENSE = ""
                    nBulkTries = 0
                End If
                If Not test Is Nothing Then
                    test = Nothing
                End If

                ' With a registration key present, sBulk equal to "LICENSE" (any case) unlocks
                ' bulk sending and sets nBulkTries to -1; otherwise a positive trial count
                ' unlocks. Without a key, an empty sBulk always locks, and a non-empty one unlocks
                ' only if tries are above zero. Example: key present, sBulk "trial", tries 3 gives
                ' unlocked with 3 trials; no key, sBulk "LICENSE", tries 0 gives locked.
                If Len(sKey) <> 0 Then
                    If UCase(sLICENSE) = "LICENSE" Then
                        bBulkLocked = False
                        nBulkTries = -1
                    ElseIf nBulkTries > 0 Then
                        bBulkLocked = False
                    Else
                        bBulkLocked = True
                    End If
                ElseIf sLICENSE.Length = 0 Then
                    bBulkLocked = True
                ElseIf nBulkTries > 0 Then
                    bBulkLocked = False
                Else
                    bBulkLocked = True
                End If

                ' When locked, Send is disabled and coloured, and the explanation is placed as the
                ' tooltip of the close button.
                If bBulkLocked Then
                    Me.lblBulkSend.Visible = True
                    Me.cmdSend.ForeColor = Color.White
                    Me.cmdSend.BackColor = Color.LightCoral

                    Me.ToolTip1.SetToolTip(Me.cmdClose, "Bulk Send is enabled in licensed version.")
                    Me.cmdSend.Enabled = False
                Else
                    ' The -1 set for a licensed copy fails this test, so the remaining-trials
                    ' label shows only during a trial.
                    If nBulkTries > 0 Then
                        Me.lblBulkSend.Visible = True
                        Me.lblBulkSend.Text = "You have " & nBulkTries.ToString & " Trial Evaluations remaining."
                    End If
                    Me.ToolTip1.SetToolTip(Me.cmdSend, "Click Send button to queue emails for background processing.")
                    Me.ToolTip1.SetToolTip(Me.cmdClose, "")
                End If

                ' Rows left in the shared bulk table from an earlier session are cleared so a new
                ' bulk send starts empty.
                If Not _dt_BULK_DataTable Is Nothing Then
                    _dt_BULK_DataTable.Clear()
                End If

                Me.lblHeader.Text = "Bulk Email"

                Me.txtToName.Text = ""
                Me.txtToEmail.Text = ""
                Me.grpBulk.Visible = True

                Me.txtToName.Enabled = False
                Me.txtToEmail.Enabled = False

                Me.pictHelpEmail.Visible = True
                Me.pictEmailTo.Visible = False

                Me.HelpButton = True

                ' The F1 help string lists the merge placeholders for bulk mail.
                sHelpText = "You may use the following placeholder strings that will be replaced by merging with your Customer Data: " & vbCrLf & vbCrLf & _
                       "CUSTOMER_NAME " & vbCrLf & "COMPANY_NAME " & vbCrLf & "CUSTOMER_ADDRESS1 " & vbCrLf & _
                       "CUSTOMER_ADDRESS2 " & vbCrLf & "CUSTOMER_CITY " & vbCrLf & "CUSTOMER_STATE " & vbCrLf & _
                       "CUSTOMER_ZIP " & vbCrLf & vbCrLf & "Note: merge fields must be Upper Case."

                Me.HelpProvider1.SetHelpString(Me.HtmlEditor_BulkEmail.ParentForm, sHelpText)

            Else
                Me.cmdSendTest.Visible = False
                Me.cmdSaveDraft.Visible = True
                Me.ToolTip1.SetToolTip(Me.pictSwitch, "Switch to Bulk Send")

                ' Because of Option Compare Text, "reply" or "Reply" also selects the reply
                ' header.
                If bFORWARD_REPLY = "REPLY" Then
                    Me.lblHeader.Text = "Reply To Customer Email"

                Else
                    If bFORWARD_REPLY = "FORWARD" Then
                        Me.lblHeader.Text = "Forward Customer Email"

                    Else
                        Me.lblHeader.Text = "Send Customer Email"

                    End If

                End If

                Me.grpBulk.Visible = False

                Me.txtToName.Enabled = True
                Me.txtToEmail.Enabled = True

                Me.pictHelpEmail.Visible = False
                Me.pictEmailTo.Visible = True

                Me.HelpButton = False

            End If

            ' Applies only for Single
            If Not bBULK Then
                If Len(gTO_NAME) > 0 Then
                    Me.txtToName.Text = gTO_NAME
                Else

                    Me.txtToName.Text = ""
                End If

                If Len(gTO_EMAIL) > 0 Then
                    Me.txtToEmail.Text = gTO_EMAIL

                Else

                    Me.txtToEmail.Text = ""
                End If

            End If

            ' sUserId is concatenated directly into the query to fetch the current employee's name
            ' and email as the default sender.
            sSql = "SELECT employee_id, employee_email, employee_title, employee_firstname, employee_lastname " & _
               "FROM tbEmployees WHERE employee_id = " & sUserId.ToString()
            ID = "tbEmployees"

            b_UseRegister = GetDataIntoDataSet(sSql, ID, rsTemp, True)
            ' A sender already set in the globals wins over the employee record. The record is
            ' used only when a row came back; otherwise the field is blank.
            If Len(gFROM_NAME) > 0 Then
                Me.txtFromName.Text = gFROM_NAME
            Else
                If rsTemp.Tables(0).Rows.Count > 0 Then
                    Me.txtFromName.Text = rsTemp.Tables(0).Rows(0)("employee_firstname").ToString() & " " & _
                    rsTemp.Tables(0).Rows(0)("employee_lastname").ToString()
                Else
                    Me.txtFromName.Text = ""
                End If

            End If
            If Len(gFROM_EMAIL) > 0 Then
                Me.txtFromEmail.Text = gFROM_EMAIL
            Else
                If rsTemp.Tables(0).Rows.Count > 0 Then
                    Me.txtFromEmail.Text = rsTemp.Tables(0).Rows(0)("employee_email").ToString
                Else
                    Me.txtFromEmail.Text = ""
                End If
            End If
            If Not rsTemp Is Nothing Then
                rsTemp = Nothing
            End If

            ' Replace with start 1 and count 1 removes only the first "Subject:" label before
            ' trimming. Example: gSUBJECT "Subject: Invoice 12" in reply mode gives "RE: Invoice
            ' 12".
            Select Case bFORWARD_REPLY
                Case "REPLY"

                    If Len(gSUBJECT) > 0 Then
                        Me.txtSubject.Text = "RE: " & Trim(Replace(gSUBJECT.ToString(), "Subject:", "", 1, 1))
                    Else
                        Me.txtSubject.Text = "RE: "

                    End If
                    ' Chr(60) and Chr(62) are "<" and ">". The plain separator matches the HTML
                    ' one built with &lt; and &gt;.
                    Me.txtBodyPlain.Text = vbCrLf & vbCrLf & Chr(60) & "---------Original Message---------" & Chr(62) & vbCrLf

                Case "FORWARD"
                    If Len(gSUBJECT) > 0 Then
                        Me.txtSubject.Text = "FW: " & Trim(Replace(gSUBJECT.ToString(), "Subject:", "", 1, 1))
                    Else
                        Me.txtSubject.Text = "FW: "

                    End If

                    Me.txtBodyPlain.Text = vbCrLf & vbCrLf & Chr(60) & "---------Original Message---------" & Chr(62) & vbCrLf

                Case Else
                    If Len(gSUBJECT) > 0 Then
                        Me.txtSubject.Text = Trim(Replace(gSUBJECT.ToString(), "Subject:", "", 1, 1))
                    Else
                        Me.txtSubject.Text = ""

                    End If

            End Select

            ' For reply or forward, the stripped body is appended after the separator set above.
            ' Example: gBODY "Body: Hello" gives the separator line followed by "Hello".
            If Len(gBODY) > 0 Then
                If Me.txtBodyPlain.Text Is Nothing Then

                    Me.txtBodyPlain.Text = Trim(Replace(gBODY.ToString(), "Body:", "", 1, 1))
                Else

                    Me.txtBodyPlain.Text = Me.txtBodyPlain.Text & Trim(Replace(gBODY.ToString(), "Body:", "", 1, 1))
                End If
            Else
                ' With no plain body, the text box is cleared, which also removes the reply or
                ' forward separator written above.
                Me.txtBodyPlain.Text = ""

            End If

            If Len(gHTML) > 0 Then

                ' Strip the first embedded image paragraph from the HTML
                iPos = 0
                iPos1 = 0
                sBODY_HTML = ""
                ' Removes the first paragraph that embeds an image by content ID. The search for
                ' "</P>" starts at the match, and 4 is added to cover that tag's own length.
                ' Example: match at 10 and "</P>" at 50 gives iPos1 54, so Mid takes 44 characters
                ' starting at 10.
                iPos = InStr(gHTML, "<P><IMG src='cid:CHILKAT-CID-")
                If iPos > 0 Then
                    iPos1 = InStr(iPos, gHTML, "</P>")
                    If iPos1 > 0 Then
                        iPos1 = iPos1 + 4

                        sBODY_HTML = Mid(gHTML, iPos, iPos1 - iPos)
                        ' Only the first occurrence of the extracted paragraph is removed from
                        ' gHTML itself, so the global is changed for later readers too.
                        gHTML = Trim(Replace(gHTML.ToString(), sBODY_HTML, "", 1, 1))

                    End If
                End If

                If bFORWARD_REPLY = "REPLY" Or bFORWARD_REPLY = "FORWARD" Then
                    ' Reply and forward start the editor with a blank paragraph and the HTML form
                    ' of the separator; for a new message, the incoming HTML is appended to
                    ' whatever the editor already holds.
                    Me.HtmlEditor_BulkEmail.InnerHtml = "<P>&nbsp;</P>" & "<P>&lt;---------Original Message---------&gt;" & "<BR>"
                End If

                If Me.HtmlEditor_BulkEmail.InnerHtml Is Nothing Then

                    Me.HtmlEditor_BulkEmail.InnerHtml = Trim(Replace(gHTML.ToString, "Html:", "", 1, 1))
                Else

                    Me.HtmlEditor_BulkEmail.InnerHtml = Me.HtmlEditor_BulkEmail.InnerHtml & Trim(Replace(gHTML.ToString, "Html:", "", 1, 1))

                End If

            Else '' No HTML body - start with the user's signature

                ' Without incoming HTML, the editor starts empty. A single (non-bulk) email then
                ' gets the user's signature from an active options row, placed after one blank
                ' paragraph; a NULL signature leaves the editor empty.
                Me.HtmlEditor_BulkEmail.InnerHtml = ""

                If bBULK = False Then
                    Dim rsTemp2 As New DataSet

                    sSql_OPTIONS = "SELECT t1.email_Signature FROM zOptions t1 WHERE (t1.nActive=1 AND t1.user_id = " & sUserId & ")"
                    ID = "tbzOptions"
                    b_UseRegister = GetDataIntoDataSet(sSql_OPTIONS, ID, rsTemp2, True)
                    If b_UseRegister AndAlso rsTemp2.Tables(0).Rows.Count > 0 Then
                        If Not IsDBNull(rsTemp2.Tables(0).Rows(0)("email_Signature")) Then
                            Me.HtmlEditor_BulkEmail.InnerHtml = "<P>&nbsp;</P>" & rsTemp2.Tables(0).Rows(0)("email_Signature") & "<BR>" & Me.HtmlEditor_BulkEmail.InnerHtml
                        End If
                    End If
                    If Not rsTemp2 Is Nothing Then
                        rsTemp2 = Nothing
                    End If

                End If

            End If

            ' The "Attachment:" label is stripped from the global before display. The
            ' folder-picture shortcut appears only when LoadAttachment lists at least one file.
            If Len(gATTACHFILE) > 0 Then

                If InStr(gATTACHFILE, "Attachment:") > 0 Then
                    gATTACHFILE = Trim(Replace(gATTACHFILE, "Attachment:", "", 1, 1))

                End If

                Me.txtAttachment.Text = gATTACHFILE

                If Not Me.txtAttachment.Text Is Nothing Then
                    If Len(Me.txtAttachment.Text) > 0 Then

                        If LoadAttachment(Me.txtAttachment.Text) Then
                            Me.pictAttach_OpenFolder.Visible = True
                        Else
                            Me.pictAttach_OpenFolder.Visible = False
                        End If

                    Else
                        Me.pictAttach_OpenFolder.Visible = False
                    End If

                Else
                    Me.pictAttach_OpenFolder.Visible = False
                End If

            Else
                Me.txtAttachment.Text = ""
                Me.pictAttach_OpenFolder.Visible = False

            End If

        Catch ex As Exception
            MessageBox.Show("Error opening Email window - " & ex.Message.ToString(), "Email: Open", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally

            ' Focus lands on the To name box whether or not setup succeeded, including bulk mode,
            ' where that box is disabled.
            Me.txtToName.Select()

        End Try

    End Sub

    ''' <summary>
    ''' Splits a semicolon-separated path list, drops CR/LF pairs and skips empty entries, then
    ''' copies each file into Temp\AttachmentDir under the working folder only if no file with that
    ''' name is already there; two sources with the same file name therefore keep the first copy.
    ''' Each entry becomes a list item with an icon picked from the extension. The result is True
    ''' when at least one item was listed. Any exception, such as a failed copy, returns False and
    ''' leaves the items added so far in the list.
    ''' </summary>
    Private Function LoadAttachment(ByVal sATTACHMENT As String) As Boolean
        Dim i2 As Integer
        Dim item As ListViewItem
        Dim sArr As String()

        Dim s As String = ""
        Dim sEXT As String = ""
        Dim sFILE As String = ""

        Dim iCount As Integer = 0
        Dim sPREV_EMAIL_ATTACH As String = ""

        Try
            ' CheckPathExists is called on the temp folder before any copy; the files are copied
            ' into this folder.
            sPREV_EMAIL_ATTACH = sSTARTUP_PATH_FOLDER & "Temp\AttachmentDir\"
            globalClass.CheckPathExists(sPREV_EMAIL_ATTACH)

            ' JUST NEED TO COUNT THE FILES AND RESET
            i2 = lstAttachFiles.Items.Count


            If i2 > 0 Then
                ' The list is rebuilt from scratch on every call, so earlier entries never
                ' accumulate.
                lstAttachFiles.Items.Clear()

            End If


            sArr = Split(sATTACHMENT, ";")
            For iCount = 0 To UBound(sArr)
                item = New ListViewItem

                s = sArr(iCount)
                If InStr(s, vbCrLf) > 0 Then
                    s = Replace(s, vbCrLf, "")
                End If
                If Len(s) = 0 Then
                    Continue For
                End If

                item.Text = s

                sFILE = System.IO.Path.GetFileName(s)

                ' The extension is the last four characters only for HTML and JPEG, otherwise the
                ' last three. Example: "C:\a\report.pdf" gives "pdf" and "page.html" gives "HTML";
                ' a name with a shorter extension yields a three-character tail that falls to the
                ' default icon.
                If Microsoft.VisualBasic.Right(s, 4) = "HTML" Or Microsoft.VisualBasic.Right(s, 4) = "JPEG" Then
                    sEXT = Microsoft.VisualBasic.Right(s, 4)
                Else
                    sEXT = Microsoft.VisualBasic.Right(s, 3)
                End If


                ' is File there?
                If Not File.Exists(sPREV_EMAIL_ATTACH & sFILE) Then
                    File.Copy(s, sPREV_EMAIL_ATTACH & sFILE)

                End If


                ' Icons 0 to 9 map document, spreadsheet, presentation, PDF, HTML, text, zip,
                ' JPEG, GIF and BMP; any other extension uses 10.
                Select Case UCase(sEXT)
                    Case "DOC", "RTF"
                        item.ImageIndex = 0
                        GoTo Skip
                    Case "XLS"
                        item.ImageIndex = 1
                        GoTo Skip

                    Case "PPT"
                        item.ImageIndex = 2
                        GoTo Skip
                    Case "PDF"
                        item.ImageIndex = 3
                        GoTo Skip

                    Case "HTM", "HTML"
                        item.ImageIndex = 4
                        GoTo Skip

                    Case "TXT"
                        item.ImageIndex = 5
                        GoTo Skip

                    Case "ZIP"
                        item.ImageIndex = 6
                        GoTo Skip
                    Case "JPG", "JPEG"
                        item.ImageIndex = 7

                    Case "GIF"
                        item.ImageIndex = 8

                    Case "BMP"
                        item.ImageIndex = 9
                    Case Else
                        item.ImageIndex = 10

                End Select


Skip:
                ' The tag is the position in the split array, so skipped empty entries still
                ' count. Example: "a.pdf;;b.txt" tags the two items 0 and 2.
                item.Tag = iCount
                lstAttachFiles.Items.Add(item)

            Next

            ' VIEW ATTACHMENTS
            i2 = lstAttachFiles.Items.Count
            iCount = 0
            If i2 > iCount Then
                LoadAttachment = True
            Else
                LoadAttachment = False
            End If

        Catch ex As Exception
            LoadAttachment = False

        End Try

    End Function

End Class
