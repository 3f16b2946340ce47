' Fills an inbox window from one of two mail sources, chosen by the shared gOUTLOOK setting: local
' folders of .eml files under the application's Email directory, or Outlook. On load, that setting
' is copied into bOUTLOOK. It then decides the context menus, which folder loader fills the list,
' and whether C1Command13 is enabled, and the folder tree is built last. In local mode the tree is
' a recursive walk of the Email directory, with each node's Tag holding its full path; in Outlook
' mode it is a fixed set of tagged nodes. Opening or starting a message sets the address, subject,
' body, attachment and client fields through frmEmail before a new frmEmail window is shown.
#Region " Imports "

Imports obteLix.Email
Imports System.Data.SqlClient
Imports office = Microsoft.Office.Interop.Outlook
Imports outlook = Microsoft.Office.Interop.Outlook
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports Chilkat


#End Region

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region " Variables Declaration "

#End Region

    ''' <summary>
    ''' The handler runs its steps in order: settle the mode, pick the tab, fill the list for that
    ''' mode, then build the tree. Any exception shows a message and stops, so the window may be
    ''' left with only some of these steps done.
    ''' </summary>
    Private Sub frmInbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            bOUTLOOK = globalClass.gOUTLOOK

            ' Len returns 0 for Nothing as well as for "", so an unset global also falls into
            ' local mode. The "0" is written back to gOUTLOOK and its POP and SMTP companions so
            ' that later reads of them find a defined value.
            If Len(bOUTLOOK) = 0 Then

                bOUTLOOK = "0"
                globalClass.gOUTLOOK = "0"
                globalClass.gOUTLOOK_POP = "0"
                globalClass.gOUTLOOK_SMTP = "0"

            End If

            ' Only "1" opens on the second tab page; any other value, including empty, opens on
            ' the first.
            If globalClass.gOUTLOOK_VIEW = "1" Then

                Me.tabInboxHTMLView.SelectedTab = tabInboxHTMLView.TabPages(1)

            Else

                Me.tabInboxHTMLView.SelectedTab = tabInboxHTMLView.TabPages(0)

            End If

            ' Local mode gives both controls their local context menus, which Outlook mode does
            ' not use. In Outlook mode the tree gets no menu at all and C1Command13 is disabled.
            If bOUTLOOK = "0" Then

                Me.treeInbox.ContextMenu = ContextMenu1
                Me.lstViewInbox.ContextMenu = ContextMenu2
                Send_Receive_Email("Inbox", False, False)
                C1Command13.Enabled = True

            Else

                Me.treeInbox.ContextMenu = Nothing
                Me.lstViewInbox.ContextMenu = ContextMenu3
                fLoadOutlookFolder("Inbox", False)
                C1Command13.Enabled = False

            End If

            fBuildTreeView()

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show("Problem loading Inbox - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please close and try again or call Support.", "Inbox - Loading", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Records which child tab is active by reading the selected tab's Tag as an integer. With no
    ''' active leaf, both the active index and childInboxCounter go back to 0. A non-numeric Tag
    ''' makes CInt throw, and the empty Catch then leaves the previous values in place.
    ''' </summary>
    Private Sub frmInbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

        Dim tc As Crownwood.DotNetMagic.Controls.TabControl

        Try

            If Not globalClass.frm_Main.TabbedGroups7.ActiveLeaf Is Nothing Then

                tc = globalClass.frm_Main.TabbedGroups7.ActiveLeaf.GroupControl
                frmMain.nActiveInboxChild = CInt(tc.SelectedTab.Tag)

            Else

                frmMain.nActiveInboxChild = 0
                frmMain.childInboxCounter = 0

            End If

            If Not tc Is Nothing Then tc = Nothing

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Builds the folder tree once for the current mode. Node positions are taken by index as they
    ''' are added, so the tree must start empty; nothing here clears it first.
    ''' </summary>
    Private Sub fBuildTreeView()

        Dim aList_Folders() As String
        Dim sINBOX_PATH As String = ""
        Dim bIN_USE As Boolean = False
        Dim nTotalCount As Integer = 0
        Dim ncounterlevel1 As Integer = 0
        Dim sINDIR As String = ""
        Dim arrDIR() As String
        Dim sOLD_DIR As String = ""

        Try

            ' BeginUpdate is matched by EndUpdate in Finally, which also runs on the Outlook
            ' branch's Exit Sub and after an exception, so the tree never stays frozen.
            Me.treeInbox.BeginUpdate()
            Dim sTEMP_APP As String = System.Windows.Forms.Application.StartupPath.ToString
            sINBOX_PATH = sTEMP_APP & "\Email\"

            If bOUTLOOK = "1" Then

                ' The fixed Outlook layout puts Inbox at 0 with Drafts, Sent Items and Deleted as
                ' its children 0 to 2, then Calendar at 1, Contacts at 2 and Tasks at 3. The
                ' "Outlook_" Tags mark these nodes, and the image indexes match the ones the local
                ' branch uses for folders of the same name.
                Me.treeInbox.Nodes.Add("Inbox")
                Me.treeInbox.Nodes(0).Tag = "Outlook_Inbox"
                Me.treeInbox.Nodes(0).Nodes.Add("Drafts")
                Me.treeInbox.Nodes(0).ImageIndex = 5
                Me.treeInbox.Nodes(0).Nodes(0).Text = "Drafts"
                Me.treeInbox.Nodes(0).Nodes(0).Tag = "Outlook_InboxDrafts"
                Me.treeInbox.Nodes(0).Nodes(0).ImageIndex = 1
                Me.treeInbox.Nodes(0).Nodes.Add("Sent Items")
                Me.treeInbox.Nodes(0).Nodes(1).Text = "Sent Items"
                Me.treeInbox.Nodes(0).Nodes(1).Tag = "Outlook_InboxSentItems"
                Me.treeInbox.Nodes(0).Nodes(1).ImageIndex = 2
                Me.treeInbox.Nodes(0).Nodes.Add("Deleted")
                Me.treeInbox.Nodes(0).Nodes(2).Text = "Deleted"
                Me.treeInbox.Nodes(0).Nodes(2).Tag = "Outlook_InboxDeleted"
                Me.treeInbox.Nodes(0).Nodes(2).ImageIndex = 4
                Me.treeInbox.Nodes.Add("Calendar")
                Me.treeInbox.Nodes(1).Tag = "Outlook_Calendar"
                Me.treeInbox.Nodes(1).ImageIndex = 7
                Me.treeInbox.Nodes.Add("Contacts")
                Me.treeInbox.Nodes(2).Tag = "Outlook_Contacts"
                Me.treeInbox.Nodes(2).ImageIndex = 8
                Me.treeInbox.Nodes.Add("Tasks")
                Me.treeInbox.Nodes(3).Tag = "Outlook_Tasks"
                Me.treeInbox.Nodes(3).ImageIndex = 9
                Me.treeInbox.ExpandAll()
                ' Mono's ExpandAll selects the last node of a tree too short to show them all, and
                ' the folder selected is the one listed: the Inbox the window opens on is selected.
                Me.treeInbox.SelectedNode = Me.treeInbox.Nodes(0)
                Exit Sub

            End If

            ' GetDirectories throws when the Email folder does not exist, and that lands in the
            ' handler below with a message. The tree is then left with no folders.
            aList_Folders = IO.Directory.GetDirectories(sINBOX_PATH)

            ' An empty folder list gives UBound -1, so the loop body never runs. Node index
            ' ncounterlevel1 lines up with the directory index only because the tree started
            ' empty.
            For ncounterlevel1 = 0 To UBound(aList_Folders)

                sOLD_DIR = aList_Folders(ncounterlevel1).ToString
                ' The last path segment is the node text, e.g. "C:\App\Email\Sent Items" gives
                ' "Sent Items". The Tag keeps the full path.
                ' Mono joins a listed sub-folder to its folder with "/", so both separators split.
                arrDIR = sOLD_DIR.Split("\"c, "/"c)
                sINDIR = arrDIR(UBound(arrDIR)).ToString
                Me.treeInbox.Nodes.Add(sINDIR.ToString)
                Me.treeInbox.Nodes(ncounterlevel1).Tag = sOLD_DIR.ToString

                ' UCase makes the name match case-insensitive, e.g. "Sent items" still gets image
                ' 2. Folder names not listed keep the tree's default image.
                Select Case UCase(sINDIR)

                    Case "INBOX"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 5

                    Case "OUTBOX"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 3

                    Case "DRAFTS"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 1

                    Case "SENT ITEMS"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 2

                    Case "DELETED"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 4

                    Case "BULK"

                        Me.treeInbox.Nodes(ncounterlevel1).ImageIndex = 6

                End Select

                ' Each top-level folder's subfolders are added beneath its node before the next
                ' folder is read.
                bIN_USE = fBuildTreeView2(sOLD_DIR, sINDIR, Me.treeInbox.Nodes(ncounterlevel1))

            Next

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show("Problem loading the Inbox view - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Build Inbox viewer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Finally

            Me.treeInbox.EndUpdate()

        End Try

    End Sub

    ''' <summary>
    ''' Walks fldrND depth-first, adding a child node under cDIR for each subdirectory, with the
    ''' last path segment as its text and the full path as its Tag. It returns True once the whole
    ''' subtree is added. If GetDirectories throws, for example on a folder that cannot be read, it
    ''' returns False. Children already added stay in the tree, and the caller's own loop goes on
    ''' with the next folder.
    ''' </summary>
    Private Function fBuildTreeView2(ByVal fldrND As String, ByVal curDIR As String, ByVal cDIR As TreeNode) As Boolean

        Dim bIN_USE As Boolean = False
        Dim ctr As Integer = 0
        Dim arrDIR() As String
        Dim _FLDR_NODE As String = ""
        Dim _DIR As String = ""
        Dim inString As String = ""
        Dim arrNAME() As String
        Dim counter As Integer = 0

        Try

            _FLDR_NODE = fldrND
            arrDIR = IO.Directory.GetDirectories(_FLDR_NODE)

            For counter = 0 To UBound(arrDIR)

                _DIR = arrDIR(counter).ToString
                arrNAME = _DIR.Split("\"c, "/"c)
                inString = arrNAME(UBound(arrNAME)).ToString
                cDIR.Nodes.Add(inString.ToString)
                ' Indexing by counter assumes cDIR had no children before this call; every caller
                ' passes a freshly added node.
                cDIR.Nodes(counter).Tag = _DIR.ToString
                bIN_USE = fBuildTreeView2(_DIR, inString, cDIR.Nodes(counter))

            Next

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Needs one selected list item and the selected tree folder. The folder path is compared
    ''' against fixed uppercase paths built from the node texts with the default "\" separator.
    ''' </summary>
    Private Sub fImportFromOutlook()

        Dim lvs As System.Windows.Forms.ListView.SelectedListViewItemCollection = Nothing
        Dim x As Long
        Dim sCurrFolder As String = ""
        Dim sActiveFolder As String = ""

        Try

            Cursor.Current = Cursors.WaitCursor
            x = 0
            lvs = Me.lstViewInbox.SelectedItems

            If lvs.Count = 0 Then

                System.Windows.Forms.MessageBox.Show("An email has not been selected." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If

            ' Only the first selected item's Tag is read; a Tag of Nothing throws and is reported
            ' by the outer handler.
            sCurrFolder = lvs(0).Tag.ToString

            Try

                ' With no node selected, SelectedNode is Nothing and FullPath throws, so the path
                ' falls back to "Inbox".
                sActiveFolder = Me.treeInbox.SelectedNode.FullPath.ToString

            Catch ex As Exception

                sActiveFolder = "Inbox"

            End Try

            Select Case sActiveFolder

                Case "INBOX", "INBOX\DRAFTS"

                    Exit Sub

                Case "INBOX\SENT ITEMS"

                    Exit Sub

                Case "INBOX\DELETED"

                    Exit Sub

                Case "CALENDAR"

                    Exit Sub

                Case "TASKS"

                    Exit Sub

                Case "CONTACTS"

            End Select

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show("Problem importing from Outlook into SING - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Outlook Import - Inbox", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Finally

            Cursor.Current = Cursors.Default
            If Not lvs Is Nothing Then lvs = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Opens the first selected list item. An empty sFLAG views it, "REPLY" answers it and
    ''' "FORWARD" forwards it. In local mode the item Tag is the .eml file path. In Outlook mode it
    ''' is handed to OpenOutlookEmail with the active tree path.
    ''' </summary>
    Private Sub OpenSelectedEmail(Optional ByVal sFLAG As String = "")

        Dim i As frmEmail = New frmEmail
        Dim eMail As Chilkat.MailMan = New Chilkat.MailMan
        Dim ds As DataSet
        Dim ne As Chilkat.Email = Nothing
        Dim sTO_MATCH_STR As String = ""
        Dim sSTR As String = ""
        Dim ij As Integer = 1
        Dim ii As Integer = 1
        Dim iString As Integer = 1
        Dim sCurrFolder As String = ""
        Dim sEmailExtract() As String = Nothing
        Dim lvs As System.Windows.Forms.ListView.SelectedListViewItemCollection = Nothing

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim x As Integer = 0

            lvs = Me.lstViewInbox.SelectedItems

            If lvs.Count = 0 Then

                System.Windows.Forms.MessageBox.Show("An email has not been selected." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If

            ' x is 0, so with several items selected only the first one is opened.
            sCurrFolder = lvs(x).Tag.ToString

            If bOUTLOOK = "0" Then

                ' A Nothing result, e.g. from an unreadable file, goes to the else branch below,
                ' which reports the problem without opening a window.
                ne = eMail.LoadEml(sCurrFolder.ToString)

                If Not ne Is Nothing Then

                    ds = New DataSet
                    ' bFORWARD_REPLY is a string, not a Boolean: "REPLY", "FORWARD", or "FALSE"
                    ' for any other flag, including the empty default.
                    Select Case sFLAG 'reply flag or no reply flag

                        Case "REPLY"

                            frmEmail.bFORWARD_REPLY = "REPLY"

                        Case "FORWARD"

                            frmEmail.bFORWARD_REPLY = "FORWARD"

                        Case Else

                            frmEmail.bFORWARD_REPLY = "FALSE"

                    End Select

                    'sending to check/save for info
                    'load incoming name back when reply so that application can find match and client number.
                    If sFLAG = "FORWARD" Then

                        frmEmail.gTO_NAME = ""
                        frmEmail.gTO_EMAIL = ""
                        frmEmail.gFROM_NAME = ""
                        frmEmail.gFROM_EMAIL = ""

                    ElseIf sFLAG = "REPLY" Then

                        If ne.FromName.Length = 0 Then

                            frmEmail.gTO_NAME = ""

                        Else

                            frmEmail.gTO_NAME = ne.FromName.ToString

                        End If

                        If ne.FromAddress.Length = 0 Then

                            frmEmail.gTO_EMAIL = ""

                        Else

                            frmEmail.gTO_EMAIL = ne.FromAddress.ToString

                        End If

                        frmEmail.gFROM_NAME = ""
                        frmEmail.gFROM_EMAIL = ""

                    Else

                        ' Index 0 reads only the first To recipient; further To recipients are not
                        ' copied.
                        If ne.GetToName(0).Length = 0 Then

                            frmEmail.gTO_NAME = ""

                        Else

                            frmEmail.gTO_NAME = ne.GetToName(0).ToString

                        End If

                        If ne.GetToAddr(0).Length = 0 Then

                            frmEmail.gTO_EMAIL = ""

                        Else

                            frmEmail.gTO_EMAIL = ne.GetToAddr(0).ToString

                        End If

                        If ne.FromName.Length = 0 Then

                            frmEmail.gFROM_NAME = ""

                        Else

                            frmEmail.gFROM_NAME = ne.FromName.ToString

                        End If

                        If ne.FromAddress.Length = 0 Then

                            frmEmail.gFROM_EMAIL = ""

                        Else

                            frmEmail.gFROM_EMAIL = ne.FromAddress.ToString

                        End If

                    End If

                    frmEmail.gSUBJECT = ne.Subject.ToString

                    ' An HTML mail puts its HTML in gHTML and any plain-text alternative in gBODY,
                    ' or "" if it has none. A mail without HTML puts the same Body into both, so
                    ' either view has text.
                    If ne.HasHtmlBody Then

                        frmEmail.gHTML = ne.GetHtmlBody.ToString
                        If ne.HasPlainTextBody Then

                            frmEmail.gBODY = ne.GetPlainTextBody.ToString

                        Else

                            frmEmail.gBODY = ""

                        End If

                    Else

                        frmEmail.gHTML = ne.Body.ToString
                        frmEmail.gBODY = ne.Body.ToString

                    End If

                    ' Attachments are kept only when viewing or forwarding. The working folder is
                    ' emptied before the save, because every file found there afterwards is taken
                    ' as an attachment of this mail, and anything left over would be listed with
                    ' it. Kill throws on an empty folder, which the empty Catch absorbs.
                    Select Case sFLAG

                        Case "", "FORWARD"

                            ' An empty sWorkingPath means nothing is saved and no attachments are
                            ' listed.
                            If sWorkingPath.Length > 0 Then

                                Dim filePathTEMP As String = ""
                                Dim filePathTEMP2 As String = ""
                                Try

                                    Kill(globalClass.FilePathCheck(sWorkingPath.ToString) & "*.*")

                                Catch ex As Exception

                                    'clear out so can add all attachments

                                End Try

                                ne.SaveAllAttachments(globalClass.FilePathCheck(sWorkingPath.ToString))
                                frmEmail.gATTACHFILE = ""
                                If IO.Directory.Exists(sWorkingPath.ToString) Then

                                    For Each FoundFile As String In System.IO.Directory.GetFiles(globalClass.FilePathCheck(sWorkingPath.ToString))

                                        filePathTEMP = FoundFile
                                        filePathTEMP2 = filePathTEMP.ToString
                                        ' CompareMethod.Text makes this match case-insensitive, so
                                        ' a file named "Thumbs.db" is left out as well.
                                        If InStr(filePathTEMP2.ToString, "thumbs.db", CompareMethod.Text) > 0 Then filePathTEMP2 = ""
                                        If filePathTEMP2.Length > 0 Then

                                            ' The paths are joined with ";" in the order GetFiles
                                            ' returns them. For example, two saved files a.pdf and
                                            ' b.doc give "<folder>a.pdf;<folder>b.doc".
                                            If frmEmail.gATTACHFILE.Length = 0 Then

                                                frmEmail.gATTACHFILE = filePathTEMP2.ToString

                                            Else

                                                frmEmail.gATTACHFILE = frmEmail.gATTACHFILE & ";" & filePathTEMP2.ToString

                                            End If

                                        End If

                                    Next

                                End If

                            Else

                                frmEmail.gATTACHFILE = ""

                            End If

                        ' A reply carries no attachments, and the working folder is still emptied
                        ' so the next opened mail does not pick up old files.
                        Case Else

                            Try

                                Kill(globalClass.FilePathCheck(sWorkingPath.ToString) & "*.*")

                            Catch ex As Exception

                            End Try

                            frmEmail.gATTACHFILE = ""

                    End Select

                    ' A missing or empty CustNumber header gives "0"; NewEmail uses "" instead, so
                    ' the two cases stay apart.
                    If Not ne.GetHeaderField("CustNumber") Is Nothing Then

                        If Len(ne.GetHeaderField("CustNumber")) > 0 Then

                            frmEmail.gCLIENT_ID = ne.GetHeaderField("CustNumber")

                        Else

                            frmEmail.gCLIENT_ID = CStr(0)

                        End If

                    Else

                        frmEmail.gCLIENT_ID = CStr(0)

                    End If

                    ' Every field above is set before Show, so the new window opens on this mail's
                    ' values rather than the previous one's.
                    frmEmail.bBULK = False
                    i.Show()

                Else

                    MessageBox.Show("There is a problem reading e-mail selected." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - double click to view email", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If

            Else

                Dim sActiveFolder As String = ""

                Try

                    ' As in the import step, a tree with no selected node falls back to "Inbox".
                    sActiveFolder = Me.treeInbox.SelectedNode.FullPath.ToString

                Catch ex As Exception

                    sActiveFolder = "Inbox"

                End Try

                OpenOutlookEmail(sActiveFolder, sCurrFolder, True, "")

            End If

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show("Problem displaying selected item in order to view - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "View Email - Inbox", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Finally

            ' Finally restores the cursor after early exits and errors too; the locals are only
            ' set to Nothing here.
            Cursor.Current = Cursors.Default
            If Not i Is Nothing Then i = Nothing
            If Not ne Is Nothing Then ne = Nothing
            If Not eMail Is Nothing Then eMail = Nothing
            If Not sEmailExtract Is Nothing Then sEmailExtract = Nothing
            If Not lvs Is Nothing Then lvs = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Starts a blank message by clearing every field that OpenSelectedEmail sets, so values from
    ''' the last opened mail are not carried over. Errors are swallowed without a message, and the
    ''' cursor is still restored.
    ''' </summary>
    Public Sub NewEmail()

        Dim i As frmEmail = New frmEmail

        Try
            Cursor.Current = Cursors.WaitCursor
            frmEmail.gTO_NAME = ""
            frmEmail.gTO_EMAIL = ""
            frmEmail.gCLIENT_ID = ""
            frmEmail.gFROM_NAME = ""
            frmEmail.gFROM_EMAIL = ""
            frmEmail.gSUBJECT = ""
            frmEmail.gBODY = ""
            frmEmail.gHTML = ""
            frmEmail.gATTACHFILE = ""
            frmEmail.bBULK = False
            frmEmail.bFORWARD_REPLY = "FALSE"
            i.Show()

        Catch ex As Exception

        Finally

            Cursor.Current = Cursors.Default
            If Not i Is Nothing Then i = Nothing

        End Try

    End Sub

End Class
