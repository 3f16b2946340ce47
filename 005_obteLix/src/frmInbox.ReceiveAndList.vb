' Downloads POP3 mail for the signed-in user's mail profiles with the Chilkat MailMan component,
' saves each message as an .eml file in the mailbox's folder below the startup path, and fills the
' inbox ListView. Send_Receive_Email reads the profiles from the zOptions table. It fetches either
' every message or only the UIDs not yet listed in uids.dat, and appends a tab-separated summary
' line per message to flags.dat. The list is then built from flags.dat or, when that file is
' missing, by rescanning the folder's .eml files and writing a new flags.dat; setTheData turns the
' rows into list items and LvInboxSorter orders them. Two further fillers load contact and
' calendar tables into the same ListView.
#Region "Imports"
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports obteLix.common.globals
Imports obteLix.app
Imports System.Net.Mail
Imports obteLix.common
Imports Chilkat
#End Region

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form


#Region "Declarations"

#End Region

    ''' <summary>
    ''' Entry point for one send/receive pass on a mailbox folder. With bInbox False no server is
    ''' contacted and only the local list is rebuilt; with bInbox True each profile row is polled in
    ''' turn. bReset True limits the query to the profile with nActive = 1; otherwise every profile
    ''' of the user is used, the active one first. Every exit, including the early Returns, passes
    ''' through the Finally block, which restores the cursor, closes the status window and ends the
    ''' list update.
    ''' </summary>
    Public Sub Send_Receive_Email(ByVal defaultMailbox As String, Optional ByVal bInbox As Boolean = False, Optional ByVal bReset As Boolean = False)
        Dim mm As MailMan
        Dim bundle As EmailBundle
        Dim ok As Integer
        Dim files() As String
        Dim sPath, ssPath, sPathF, sPathUID, sTable, sV As String
        Dim dRow As System.Data.DataRow
        Dim dt As New DataTable
        Dim e As Boolean
        Dim frmB As frmStatus
        Dim i, or1, x As Integer
        Dim filterArray As Chilkat.StringArray
        Dim filterSpliterArray() As String
        Dim sX As String
        Dim z As Integer
        Dim arList As String
        Dim y As Integer
        Dim email As Chilkat.Email
        Dim msgEmail As Chilkat.Email
        Dim nMsg, nCount As Integer
        Dim sHost, sPass As String
        Dim sUids As String
        Dim uidLines() As String
        Dim bFetch As Boolean
        Dim sFlagLine, sFileLine As String
        Dim uidReader As System.IO.StreamReader
        Dim uidWriter As System.IO.StreamWriter
        Dim flagWriter As System.IO.StreamWriter
        ' These variables hold caught exceptions; only exErr is shown to the user.
        Dim exKill, exSave, exErr As Exception
        Dim dlgResult As DialogResult
        Dim frmNote As System.Windows.Forms.Form

        i = 0
        nCount = 0
        or1 = 0

        mm = New MailMan()
        bundle = New EmailBundle()

        ok = 0
        sV = ""
        sPathF = ""
        sPathUID = ""
        sPath = ""

        Dim ds As DataSet
        ds = New DataSet

        Try
            Cursor.Current = Cursors.WaitCursor
            If Me.lstViewInbox.Items.Count > 0 Then Me.lstViewInbox.Items.Clear()

            frmB = New frmStatus
            frmB.ShowMessage("Downloading e-mail messages." & Chr(13) & Chr(10) & "Please wait...", False)

            ' The mailbox folder: a defaultMailbox of "Inbox" gives StartupPath\Email\Inbox\. In
            ' that folder flags.dat keeps one summary line per message, and uids.dat keeps the
            ' server UIDs already fetched while mail is left on the server.
            sPath = Application.StartupPath.ToString & "\Email\" & defaultMailbox.ToString & "\"
            e = globalClass.CheckPathExists(sPath.ToString)

            sPathF = sPath.ToString & "flags.dat"
            sPathUID = sPath.ToString & "uids.dat"

            ' MailMan is unlocked before any connect or fetch call is made on it.
            mm.UnlockComponent("CHILKAT_UNLOCK_CODE")

            ''get account information and then check mailbox - 
            If bReset = False Then
                ' Without a reset, every profile of the user is read with the active one first
                ' (nActive DESC), and the loop below polls each in that order. The user id is
                ' concatenated into the SQL text.
                ssPath = "SELECT t1.email_POP, t1.email_SMTP, t1.email_Secure, t1.email_From, t1.email_Username, t1.email_Password " & _
                   ", t1.email_POP_User, t1.email_POP_Pass, t1.email_LeavePOP, t1.profile_desc" & _
                   " FROM zOptions AS t1 WHERE (t1.user_id = " & globalClass.sUserId & ") ORDER By t1.nActive DESC"
            Else
                ' A reset reads only the profile flagged nActive = 1.
                ssPath = "SELECT t1.email_POP, t1.email_SMTP, t1.email_Secure, t1.email_From, t1.email_Username, t1.email_Password " & _
                   ", t1.email_POP_User, t1.email_POP_Pass, t1.email_LeavePOP, t1.profile_desc" & _
                   " FROM zOptions AS t1 WHERE (t1.nActive=1 AND t1.user_id = " & globalClass.sUserId & ")"
            End If
            sTable = "tbzOptions"

            Dim defaultUser, defaultFromMail As String
            Dim secureConnect, leaveOnServer As Integer

            arList = ""
            secureConnect = 0
            leaveOnServer = 0
            sUids = ""

            ' Redrawing is suspended here and resumed by EndUpdate in the Finally block, after
            ' sorting.
            Me.lstViewInbox.BeginUpdate()
            AddMailColumns(dt)

            ' Without bInbox the server is skipped and nCount stays 0, so the listing below comes
            ' only from local files.
            If bInbox = False Then
                e = False
                nCount = 0
            Else
                ' e is reset for each profile row, so after the loop it reflects the last row
                ' only. If that last row lacks a host, user or password, the error below is shown
                ' and the pass returns before the local listing is rebuilt.
                e = globalClass.GetDataIntoDataSet(ssPath, sTable, ds, True)
                If e = True Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        For i = 0 To ds.Tables(0).Rows.Count - 1
                            e = False
                            sHost = ds.Tables(0).Rows(i).Item("email_POP").ToString        ''mailbox POP url
                            defaultUser = ds.Tables(0).Rows(i).Item("email_POP_User").ToString             ''mailbox user address
                            sPass = ds.Tables(0).Rows(i).Item("email_POP_Pass").ToString             ''mailbox user password
                            defaultFromMail = ds.Tables(0).Rows(i).Item("email_From").ToString
                            secureConnect = ds.Tables(0).Rows(i).Item("email_Secure")
                            leaveOnServer = ds.Tables(0).Rows(i).Item("email_LeavePOP")

                            ' A profile needs a POP host, user and password. If any of them is
                            ' empty, a message naming its profile_desc is shown and the loop moves
                            ' on to the next profile.
                            If Len(sHost) = 0 Or Len(defaultUser) = 0 Or Len(sPass) = 0 Then
                                e = False
                            Else
                                e = True
                            End If

                            If Not IsDBNull(ds.Tables(0).Rows(i).Item("profile_desc")) Then
                                arList = ds.Tables(0).Rows(i).Item("profile_desc")
                            Else
                                arList = ""
                            End If

                            If e = True Then     ''is there account information I have what I need?
                                ' The shared mail settings are overwritten with each usable
                                ' profile, so after the loop they hold the last one polled.
                                sMailHost = sHost
                                sMailPOPUser = defaultUser
                                sMailPOPPass = sPass

                                If leaveOnServer = 1 Then
                                    sMail_LeaveOnServer = True
                                Else
                                    sMail_LeaveOnServer = False
                                End If

                                mm.MailHost = sMailHost
                                mm.PopUsername = sMailPOPUser                                      'this username
                                mm.PopPassword = sMailPOPPass                                        'this password
                                ' A secure profile logs in only over an encrypted (STLS) connection.
                                mm.Pop3Stls = (secureConnect = 1)

                                ' Both timeouts are in seconds: 60 to connect, 120 per read.
                                mm.ConnectTimeout = 60
                                mm.ReadTimeout = 120

                                ' The connection and the login are checked separately so that each
                                ' failure gets its own message. Either failure ends the whole
                                ' pass, which skips any remaining profiles and the local listing.
                                If mm.VerifyPopConnection() <> True Then        ''try that account
                                    ''make sure you can connect
                                    MessageBox.Show("Could not connect to email server.  Please contact your administrator.", "Inbox: Connect to Email Server Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return
                                End If

                                ''verify that you have a login - password - username is coing from the default account
                                If mm.VerifyPopLogin() <> True Then        ''try that account
                                    dlgResult = MessageBox.Show("Could not verify username and password.  Please contact your administrator.", "Inbox: Verify Email Account Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return
                                End If

                                If dt IsNot Nothing Then
                                    dt.Clear()
                                End If

                                ' When mail is not left on the server, TransferMail downloads the
                                ' messages and removes them from the server, so no UID bookkeeping
                                ' is kept. A Nothing bundle ends the pass and shows Chilkat's
                                ' LastErrorText.
                                If sMail_LeaveOnServer = False Then
                                    bundle = mm.TransferMail()
                                    If bundle Is Nothing Then
                                        MessageBox.Show("Error retreiving e-mail!" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & mm.LastErrorText.ToString, "Email Inbox - Error retrieving email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Return
                                    End If
                                    nCount = bundle.MessageCount
                                Else
                                    ' When mail stays on the server, the server's UID list is
                                    ' compared with uids.dat so that only unseen messages are
                                    ' downloaded.
                                    filterArray = mm.GetUidls()
                                    If System.IO.File.Exists(sPathUID) Then
                                        uidReader = New System.IO.StreamReader(sPathUID)
                                        sUids = uidReader.ReadToEnd().ToString
                                        If uidReader IsNot Nothing Then
                                            uidReader.Close()
                                            uidReader = Nothing
                                        End If
                                        uidLines = sUids.Split(vbCr)
                                        ' Once the file holds more than 1001 CR-separated pieces
                                        ' it is deleted. sUids was already read, so this pass
                                        ' still filters against the old list, and the next pass
                                        ' compares only against UIDs appended after the deletion.
                                        If UBound(uidLines) > 1000 Then
                                            Try
                                                Kill(sPathUID)
                                                Application.DoEvents()
                                            Catch ex1 As System.Exception
                                                exKill = ex1
                                            End Try
                                        End If
                                    End If

                                    If filterArray IsNot Nothing Then
                                        ' Only this profile's unseen messages, not an earlier profile's.
                                        bundle = New EmailBundle()
                                        y = 0
                                        z = 0
                                        bFetch = False
                                        ' The writer appends and recreates uids.dat if it was just
                                        ' deleted; each fetched UID is written as its own line.
                                        uidWriter = New System.IO.StreamWriter(sPathUID, True)
                                        For y = 0 To filterArray.Count - 1
                                            z = 0
                                            ' A UID counts as seen when its text occurs anywhere
                                            ' in the uids.dat contents, compared
                                            ' case-insensitively. For example, with UIDs A1 and B2
                                            ' on the server and only A1 recorded, only B2 is
                                            ' fetched and B2 is appended.
                                            If InStr(sUids, filterArray.GetString(y), CompareMethod.Text) <= 0 Then
                                                bFetch = True
                                                bundle.AddEmail(mm.FetchEmail(filterArray.GetString(y)))
                                            Else
                                                bFetch = False
                                            End If
                                            If bFetch = True Then
                                                uidWriter.WriteLine(filterArray.GetString(y))
                                            End If
                                        Next
                                        If uidWriter IsNot Nothing Then
                                            uidWriter.Close()
                                            uidWriter = Nothing
                                        End If
                                    Else
                                        ' Without a UID list, every message is copied from the
                                        ' server and left there.
                                        bundle = mm.CopyMail()
                                    End If
                                End If

                                ' nCount is recomputed for each profile, so the notification at
                                ' the end reports only the last profile's count.
                                If bundle IsNot Nothing Then
                                    nCount = bundle.MessageCount
                                Else
                                    nCount = 0
                                End If

                                ' Appending keeps earlier summary lines. The writer creates
                                ' flags.dat when it is missing, so the Exists check below passes,
                                ' and the listing later reads this file instead of rescanning the
                                ' folder.
                                flagWriter = New System.IO.StreamWriter(sPathF, True)
                                ' flags.dat lines end in CR LF, which its readers look for (Mono's own line end is LF).
                                flagWriter.NewLine = vbCrLf
                                For nMsg = 0 To nCount - 1
                                    msgEmail = bundle.GetEmail(nMsg)
                                    ' The counter is zero-based, so three messages show as 0, 1
                                    ' and 2 of 3.
                                    globalClass.frm_Main.StatusBarPanel1.Text = "Downloading message " & nMsg.ToString & " of " & nCount.ToString
                                    Try
                                        ' Chilkat chooses the file name. A failed save is caught,
                                        ' so the loop goes on with the next message.
                                        sV = msgEmail.GenerateFilename().ToString
                                        msgEmail.SaveEml(Application.StartupPath.ToString & "\Email\" & defaultMailbox.ToString & "\" & sV.ToString)
                                    Catch ex2 As System.Exception
                                        exSave = ex2
                                    End Try

                                    dRow = dt.NewRow
                                    ' This row only serves to build the flags.dat line and is not
                                    ' added to dt. "1" is passed here, whereas the rebuild and
                                    ' flags.dat paths below pass "0".
                                    dRow = Me.FillPopMailRow(dRow, msgEmail, Application.StartupPath.ToString & "\Email\" & defaultMailbox.ToString & "\" & sV.ToString, "1")
                                    sFlagLine = ""
                                    ' Seven tab-separated fields in the order FileName, From,
                                    ' Subject, Received, Size, bATTACH, bNEW; the flags.dat reader
                                    ' below splits them back into this order.
                                    sFlagLine = dRow("FileName") & vbTab & dRow("From") & vbTab & dRow("Subject") & vbTab & dRow("Received") & vbTab & dRow("Size") & vbTab & dRow("bATTACH") & vbTab & dRow("bNEW")
                                    If System.IO.File.Exists(sPathF) Then
                                        flagWriter.WriteLine(sFlagLine)
                                    End If
                                    If msgEmail IsNot Nothing Then
                                        msgEmail = Nothing
                                    End If
                                Next
                                If flagWriter IsNot Nothing Then
                                    flagWriter.Close()
                                    flagWriter = Nothing
                                End If
                            Else
                                MessageBox.Show("Could not retrieve email login account information for - " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                                "[" & arList & "]" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                               "Please review in the Admin/Settings area." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                               "Please try again and then contact your administrator if this still does not work.", "Inbox: Account Information Error {1}", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        Next
                    Else
                        e = False
                    End If
                End If

                ' Reached when the query failed, returned no rows, or the last profile lacked
                ' credentials; the pass stops before the list is filled.
                If e = False Then
                    MessageBox.Show("Could not retrieve email account information.  Please review in the Admin/Settings area." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                    "Please try again and then contact your administrator if this still does not work.", "Inbox: Account Information Error {2}", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If

            ' Without flags.dat the folder is rescanned. Each file whose path contains .eml is
            ' loaded, added to dt and written as a summary line to a new flags.dat, so the next
            ' pass can read summaries instead of parsing messages.
            If System.IO.File.Exists(sPathF) = False Then
                or1 = 0
                files = System.IO.Directory.GetFiles(sPath.ToString)
                ' ok is the last index, which is -1 for an empty folder; the loop then runs zero
                ' times and leaves an empty flags.dat.
                ok = UBound(files)

                Dim objWriter As New System.IO.StreamWriter(sPathF, True)
                objWriter.NewLine = vbCrLf
                For or1 = 0 To ok
                    If InStr(files(or1).ToString, ".eml", CompareMethod.Text) > 0 Then
                        email = New Chilkat.Email
                        email = mm.LoadEml(files(or1).ToString)

                        dRow = dt.NewRow
                        dRow = Me.FillPopMailRow(dRow, email, files(or1).ToString, "0")
                        sFileLine = ""
                        sFileLine = dRow("FileName") & vbTab & dRow("From") & vbTab & dRow("Subject") & vbTab & dRow("Received") & vbTab & dRow("Size") & vbTab & dRow("bATTACH") & vbTab & dRow("bNEW")
                        If System.IO.File.Exists(sPathF) Then
                            objWriter.WriteLine(sFileLine)
                        End If
                        If dRow IsNot Nothing Then
                            dt.Rows.Add(dRow)
                        End If
                        If email IsNot Nothing Then
                            email = Nothing
                        End If
                    End If
                Next
                objWriter.Close()
                If objWriter IsNot Nothing Then
                    objWriter = Nothing
                End If
            Else
                x = 0
                sX = ""
                Dim objReader As New System.IO.StreamReader(sPathF)
                ' Peek returns -1 at end of file, which ends the loop; blank lines are skipped.
                Do While objReader.Peek() > -1
                    sX = objReader.ReadLine.ToString

                    If sX <> "" Then
                        x = x + 1
                        filterSpliterArray = sX.Split(vbTab)

                        dRow = dt.NewRow
                        ' The first field, the saved file's path, is also passed on its own
                        ' alongside the split line.
                        dRow = FillFlagsLineRow(dRow, filterSpliterArray, filterSpliterArray(0), "0")

                        If dRow IsNot Nothing Then
                            dt.Rows.Add(dRow)
                        End If
                    End If
                Loop
                If filterSpliterArray IsNot Nothing Then
                    filterSpliterArray = Nothing
                End If
                objReader.Close()
                If objReader IsNot Nothing Then
                    objReader = Nothing
                End If
            End If
            ' Both branches leave in dt the rows to show; the three preview panes are then
            ' blanked.
            Me.setTheData(dt)

            Me.HtmlPreview.InnerHtml = ""
            Me.rtfViewer.Text = ""
            Me.rtfPlainText.Text = ""
            Return

        Catch ex As System.Exception
            exErr = ex
            ' Any unexpected error ends the pass with its message, and the Finally block still
            ' restores the form.
            MessageBox.Show("Problem Sending and Receiving - " & exErr.Message.ToString & ".", "Inbox - Send/Receive {1000}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            Cursor.Current = Cursors.Default
            globalClass.frm_Main.StatusBarPanel1.Text = ""

            If frmB IsNot Nothing Then
                frmB.Close()
                frmB = Nothing
            End If

            ' Sorting runs before EndUpdate, so the list is repainted once, already in order.
            LvInboxSorter()
            Me.lstViewInbox.EndUpdate()
            ' The notification appears only for a server pass on the folder named INBOX, compared
            ' case-insensitively, and shows nCount.
            If UCase(defaultMailbox) = "INBOX" And bInbox = True Then
                frmNote = Me.NotificationWindow1.Notify("Retrieved " & nCount.ToString & " new email messages.")
                If frmNote IsNot Nothing Then
                    frmNote = Nothing
                End If
            End If

            If mm IsNot Nothing Then
                mm = Nothing
            End If
            If bundle IsNot Nothing Then
                bundle = Nothing
            End If
            If filterArray IsNot Nothing Then
                filterArray = Nothing
            End If
            If dt IsNot Nothing Then
                dt = Nothing
            End If
            If ds IsNot Nothing Then
                ds = Nothing
            End If
            If dRow IsNot Nothing Then
                dRow = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the widths of the four inbox columns and sorts the list descending on column 2,
    ''' Received, through the shared lvwColumnSorter. Any error is caught and ignored, which leaves
    ''' the list as it was.
    ''' </summary>
    Private Sub LvInboxSorter()
        Dim e As Exception
        Try
            With Me.lstViewInbox
                .Columns(0).Width = 150                         'email.
                .Columns(1).Width = 300                         'subject
                .Columns(2).Width = 150                         'received..
                .Columns(3).Width = 75                          'size
                .Sorting = SortOrder.Descending
                lvwColumnSorter.SortColumn = 2
                lvwColumnSorter.Order = SortOrder.Descending
                .ListViewItemSorter = lvwColumnSorter
            End With
            Me.lstViewInbox.Sort()

        Catch ex As System.Exception
            e = ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds one ListViewItem per row of dt. From is the item text; Subject, Received and Size are
    ''' its sub-items; the FileName value goes into Tag. Rows whose bNEW is "1" are drawn in bold,
    ''' and image 10 or 11 shows whether bATTACH is "Y". An exception stops the loop without any
    ''' message, so rows after a failing one are not listed.
    ''' </summary>
    Private Sub setTheData(ByVal dt As DataTable)
        Dim bHasAttachment As Boolean
        Dim n As Integer
        Dim nnR As ListViewItem
        Dim boldFont As Font
        Dim ex As Exception

        bHasAttachment = False
        Try
            For n = 0 To dt.Rows.Count - 1
                nnR = New ListViewItem(dt.Rows(n).Item("From").ToString, 0)
                nnR.SubItems.Add(dt.Rows(n).Item("Subject").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Received").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Size").ToString)
                nnR.Tag = dt.Rows(n).Item("FileName").ToString
                Me.lstViewInbox.Items.AddRange(New ListViewItem() {nnR})

                boldFont = New Font(Me.lstViewInbox.Font, FontStyle.Bold)

                If dt.Rows(n).Item("bNEW") = "1" Then
                    nnR.Font = boldFont
                End If

                If boldFont IsNot Nothing Then
                    boldFont = Nothing
                End If

                ' A DBNull bATTACH counts as no attachment. For example, "Y" gives image 10, while
                ' "N" or DBNull gives image 11.
                If IsDBNull(dt.Rows(n).Item("bATTACH")) = False Then
                    If dt.Rows(n).Item("bATTACH") = "Y" Then
                        bHasAttachment = True
                    Else
                        bHasAttachment = False
                    End If
                Else
                    bHasAttachment = False
                End If

                If bHasAttachment = True Then
                    nnR.ImageIndex = 10
                Else
                    nnR.ImageIndex = 11
                End If
            Next
        Catch ex1 As System.Exception
            ex = ex1
        End Try
    End Sub

    ''' <summary>
    ''' Fills the same ListView from a contact table with the same pattern. Name, Company, the three
    ''' phone columns and Email fill the columns, EntryID goes into Tag, and a bNEW of "1" makes the
    ''' item bold. The list is not re-sorted here, and an exception silently stops the loop.
    ''' </summary>
    Private Sub setAddressData(ByVal dt As DataTable)
        Dim n As Integer
        Dim nnR As ListViewItem
        Dim boldFont As Font
        Dim ex As Exception

        Try
            For n = 0 To dt.Rows.Count - 1
                nnR = New ListViewItem(dt.Rows(n).Item("Name").ToString, 0)
                nnR.SubItems.Add(dt.Rows(n).Item("Company").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Bus. Phone").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Mobile Phone").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Home Phone").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Email").ToString)

                nnR.Tag = dt.Rows(n).Item("EntryID").ToString

                Me.lstViewInbox.Items.AddRange(New ListViewItem() {nnR})

                boldFont = New Font(Me.lstViewInbox.Font, FontStyle.Bold)

                If dt.Rows(n).Item("bNEW") = "1" Then
                    nnR.Font = boldFont
                End If

                If boldFont IsNot Nothing Then
                    boldFont = Nothing
                End If
            Next
        Catch ex1 As System.Exception
            ex = ex1
        End Try
    End Sub

    ''' <summary>
    ''' Fills the same ListView from calendar entries. Date, Subject, Start Time, End Time and
    ''' Location fill the columns, EntryID goes into Tag, and a bNEW of "1" makes the item bold.
    ''' </summary>
    Private Sub setCalendarData(ByVal dt As DataTable)
        Dim n As Integer
        Dim nnR As ListViewItem
        Dim boldFont As Font
        Dim ex As Exception

        Try
            For n = 0 To dt.Rows.Count - 1
                nnR = New ListViewItem(dt.Rows(n).Item("Date").ToString, 0)
                nnR.SubItems.Add(dt.Rows(n).Item("Subject").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Start Time").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("End Time").ToString)
                nnR.SubItems.Add(dt.Rows(n).Item("Location").ToString)

                nnR.Tag = dt.Rows(n).Item("EntryID").ToString

                Me.lstViewInbox.Items.AddRange(New ListViewItem() {nnR})

                boldFont = New Font(Me.lstViewInbox.Font, FontStyle.Bold)

                If dt.Rows(n).Item("bNEW") = "1" Then
                    nnR.Font = boldFont
                End If

                If boldFont IsNot Nothing Then
                    boldFont = Nothing
                End If
            Next
            ' After all items are added, the shared sorter is pointed at column 0, the Date text,
            ' in descending order. This replaces the column 2 setting made by LvInboxSorter until
            ' that method runs again.
            Me.lstViewInbox.Sorting = SortOrder.Descending
            lvwColumnSorter.SortColumn = 0
            lvwColumnSorter.Order = SortOrder.Descending
            Me.lstViewInbox.ListViewItemSorter = lvwColumnSorter
            Me.lstViewInbox.Sort()
        Catch ex1 As System.Exception
            ex = ex1
        End Try
    End Sub
End Class
