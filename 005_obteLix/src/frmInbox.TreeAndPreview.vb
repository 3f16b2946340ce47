Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selecting a folder loads its messages into the list and empties the three preview controls.
    ''' In the application's own mode the folder is a directory under the startup path's Email
    ''' folder, named by the node's full path. In Outlook mode the same path names an Outlook
    ''' folder.
    ''' </summary>
    Private Sub treeInbox_AfterSelect(ByVal sender As System.Object, ByVal evtArgs As System.Windows.Forms.TreeViewEventArgs) Handles treeInbox.AfterSelect
        Dim retain_selected_emails As Boolean = False
        Dim str_folder As String = ""
        Dim folder_name As String = ""

        Try
            Cursor.Current = Cursors.WaitCursor
            With treeInbox
                ' BeginUpdate is paired with EndUpdate in Finally, and the wait cursor is reset
                ' there too, so both are undone even when loading fails.
                .BeginUpdate()
                folder_name = evtArgs.Node.FullPath.ToString()
                If bOUTLOOK = "0" Then
                    ' For a node whose full path is Inbox\Clients, this gives the startup path
                    ' followed by \Email\Inbox\Clients\.
                    str_folder = Application.StartupPath.ToString() & "\Email\" & folder_name.ToString() & "\"
                    retain_selected_emails = globalClass.CheckPathExists(str_folder.ToString())
                    Dim nodeIndex As Integer = evtArgs.Node.Index
                    ' Index is the node's place among its own siblings, and VisibleCount is how
                    ' many nodes fit in the tree's visible area. When they meet, for example a
                    ' sibling index of 9 with 10 visible nodes, the tree is rebuilt from the first
                    ' root node. Otherwise only the neighbours above and below are built.
                    If nodeIndex = treeInbox.VisibleCount - 1 Then
                        BuildFolderTree(treeInbox.Nodes.Item(0))
                    Else
                        ' Each neighbour has its own Try because NextVisibleNode or
                        ' PrevVisibleNode is Nothing at either end of the tree, and a failure on
                        ' one side must not stop the other.
                        Try
                            BuildFolderTree(evtArgs.Node.NextVisibleNode)
                        Catch ex As Exception

                        End Try
                        Try
                            BuildFolderTree(evtArgs.Node.PrevVisibleNode)
                        Catch exx As Exception

                        End Try
                    End If
                    ' Loads the list from the selected folder. The toolbar's Inbox load passes
                    ' True as the second argument where this passes False.
                    Call Send_Receive_Email(folder_name.ToString(), False, False)

                Else

                    ' In Outlook mode the node's full path goes straight to fLoadOutlookFolder as
                    ' the folder name.
                    fLoadOutlookFolder(folder_name.ToString(), False)

                    ' The match is on the exact full path. A folder not listed, such as a
                    ' sub-folder below INBOX\DRAFTS, keeps whichever context menu the list already
                    ' had.
                    Select Case folder_name
                        Case "INBOX", "INBOX\DRAFTS", "INBOX\SENT ITEMS", "INBOX\DELETED"
                            lstViewInbox.ContextMenu = Me.ContextMenu2
                        Case "CALENDAR", "TASKS", "CONTACTS"
                            lstViewInbox.ContextMenu = Me.ContextMenu3

                    End Select

                End If

                'Clear these to make sure a previous message opened is not shown
                HtmlPreview.InnerHtml = ""
                rtfViewer.Text = ""
                rtfPlainText.Text = ""

            End With
        Catch ex As Exception
            ' On failure the same three previews are cleared, so no stale message stays beside a
            ' list that did not load.
            MessageBox.Show("Problem opening folder - " & ex.Message.ToString() & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Open Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            HtmlPreview.InnerHtml = ""
            rtfViewer.Text = ""
            rtfPlainText.Text = ""
        Finally
            Cursor.Current = Cursors.Default
            treeInbox.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Errors from the folder build are swallowed so they never cancel the expand.
    ''' </summary>
    Private Sub treeInbox_BeforeExpand(ByVal sender As Object, ByVal evtArgs As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeInbox.BeforeExpand
        Try
            ExpandFolderTree(evtArgs.Node)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the application's own mode handles drops, and only list rows do real work here. A
    ''' message row dropped on a folder has its .eml file moved into that folder's directory, and
    ''' its flags.dat line is copied to the destination and removed from the source. Tree nodes and
    ''' dropped files are accepted by DragEnter but only reach the reload below.
    ''' </summary>
    Private Sub treeInbox_DragDrop(ByVal sender As Object, ByVal evtArgs As System.Windows.Forms.DragEventArgs) Handles treeInbox.DragDrop

        Dim firstStreamReader As StreamReader = Nothing
        Dim onStreamWriter As StreamWriter = Nothing
        Dim nForward As Integer = 0
        Dim iFile As Integer = 0 ' index position of the filename
        Dim nEnd As Integer = 0
        Dim sFileName As String = "" ' original filename of the email
        Dim strFlags As String = "" ' flags.dat of the destination folder
        Dim strDelFlags As String = "" ' flags.dat of the source folder
        Dim strTemp As String = ""
        Dim strFlagsLine As String = "" ' flags.dat contents
        Dim nodeDest As TreeNode
        Dim ptConvert As Point
        Dim lvItem As ListViewItem

        Try
            If bOUTLOOK = "0" Then
                ' The drop point arrives in screen coordinates and GetNodeAt needs client
                ' coordinates, so it is converted first.
                ptConvert = New Point(evtArgs.X, evtArgs.Y)
                ptConvert = treeInbox.PointToClient(ptConvert)
                nodeDest = treeInbox.GetNodeAt(ptConvert)
                If nodeDest Is Nothing Then
                ElseIf evtArgs.Data.GetDataPresent(GetType(TreeNode)) Then
                ElseIf evtArgs.Data.GetDataPresent(DataFormats.FileDrop) Then
                ElseIf evtArgs.Data.GetDataPresent(GetType(ListViewItem)) Then
                    '=============================================================================
                    'ALLOW USER TO DRAG/DROP LISTVIEWITEMS INTO FOLDERS--MOVE EMAILS INTO DIFFERENT FOLDER
                    lvItem = CType(evtArgs.Data.GetData(GetType(ListViewItem)), ListViewItem)
                    Dim strNewPath As String = ""
                    ' The row's Tag holds the message's full file path. sFileName is its last
                    ' part, and iFile is the 1-based position where that name starts in the path.
                    sFileName = Path.GetFileName(lvItem.Tag).ToString()
                    iFile = InStr(lvItem.Tag.ToString(), sFileName, CompareMethod.Text)
                    If iFile > 0 Then
                        ' The destination flags.dat sits in the directory mapped from the target
                        ' node, for example StartupPath\Email\Inbox\Clients\flags.dat.
                        strFlags = Application.StartupPath.ToString() & "\Email\" & nodeDest.FullPath.ToString() & Path.DirectorySeparatorChar & "flags.dat"
                        ' Cutting the file name off the end of the Tag leaves the source
                        ' directory, whose flags.dat is searched below.
                        strDelFlags = Mid(lvItem.Tag.ToString(), 1, Len(lvItem.Tag) - sFileName.Length)
                        strDelFlags = globalClass.FilePathCheck(strDelFlags) & "flags.dat"
                        Dim strFilePart As String = ""
                        Dim strMoveName As String = ""
                        ' The destination line is appended before the file moves. If the move then
                        ' fails, the catch deletes both flags files.
                        onStreamWriter = New StreamWriter(strFlags, True)
                        ' flags.dat lines end in CR LF, which its readers look for (Mono's own line end is LF).
                        onStreamWriter.NewLine = vbCrLf
                        strNewPath = Application.StartupPath.ToString() & "\Email\" & nodeDest.FullPath.ToString() & Path.DirectorySeparatorChar & sFileName.ToString()
                        ' The line holds the new path, then the four column texts as fields 1 to
                        ' 4, which FillFlagsLineRow reads as From, Subject, Received and Size. The
                        ' last two fields are "0": field 5 stores as no attachment, and field 6
                        ' matches the "0" the click handler writes for a read message.
                        strFlagsLine = strNewPath.ToString() & vbTab & lvItem.SubItems(0).Text.ToString() & vbTab & lvItem.SubItems(1).Text.ToString() & vbTab & lvItem.SubItems(2).Text.ToString() & vbTab & lvItem.SubItems(3).Text.ToString() & vbTab & "0" & vbTab & "0"
                        onStreamWriter.WriteLine(strFlagsLine)
                        onStreamWriter.Close()
                        strFilePart = Mid(sFileName, 1, iFile - 1)
                        ' The whole source flags.dat is read into memory and written back, so the
                        ' entry is removed by string replacement rather than line by line.
                        firstStreamReader = New StreamReader(strDelFlags.ToString())
                        strFlagsLine = firstStreamReader.ReadToEnd()
                        firstStreamReader.Close()
                        strMoveName = sFileName.ToString()
                        sFileName = lvItem.Tag.ToString()
                        If File.Exists(sFileName) Then
                            iFile = InStr(strFlagsLine, sFileName, CompareMethod.Text)
                            If iFile > 0 Then
                            ' The entry runs from the first place the source path appears up to
                            ' the next CR LF. If that entry is the last one and has no line end,
                            ' nEnd is 0, Mid gets a negative length and throws, and the catch
                            ' takes over.
                            nEnd = InStr(iFile, strFlagsLine, vbCrLf, CompareMethod.Text)
                            sFileName = Mid(strFlagsLine, iFile, nEnd - iFile)
                            onStreamWriter = New StreamWriter(strDelFlags.ToString())
                            onStreamWriter.NewLine = vbCrLf
                            ' Only the first copy of the entry with its CR LF is removed, compared
                            ' without regard to case. WriteLine then adds one more CR LF at the
                            ' end of the file.
                            strFlagsLine = Replace(strFlagsLine, sFileName.ToString() & vbCrLf, "", 1, 1, vbTextCompare)
                            onStreamWriter.Flush()
                            onStreamWriter.WriteLine(strFlagsLine.ToString())
                            onStreamWriter.Close()
                            End If
                        End If
                        ' The file keeps its original name. File.Move throws if that name already
                        ' exists in the destination, which lands in the catch after both flags
                        ' files were written.
                        File.Move(lvItem.Tag, Application.StartupPath.ToString() & "\Email\" & nodeDest.FullPath.ToString() & Path.DirectorySeparatorChar & strMoveName.ToString())
                        lvItem.Remove()
                        Try
                            onStreamWriter.Close()
                        Catch ex As Exception

                        End Try
                        Try
                            firstStreamReader.Close()
                        Catch ex As Exception

                        End Try
                    Else
                        ' Exit Sub skips the reload, but the Finally block below still runs.
                        MessageBox.Show("Unable to determine folder in order to Move selected emails.  Please try again.", "C-suite Office: Drag/Drop, Add to folder {1010}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If

                ' The list is reloaded from the destination folder, and the tree's folders are
                ' built out from it.
                Send_Receive_Email(nodeDest.FullPath.ToString(), False, False)
                ExpandFolderTree(nodeDest)
                ' Restores the node saved in DragEnter. Because DragEnter cleared the selection,
                ' setting it again raises AfterSelect, which reloads that node's folder and clears
                ' the preview.
                treeInbox.SelectedNode = m_node
            End If
        Catch ex As System.Exception

            ' Any failure shows its text, then deletes the flags2.dat beside the source, the
            ' source flags.dat and the destination flags.dat outright. Each Kill has its own Try
            ' because a missing file throws.
            MessageBox.Show(ex.Message.ToString(), "C-suite Office: Drag file to folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Try
                Kill(Replace(strDelFlags, "flags.dat", "flags2.dat", 1, 1, vbTextCompare))
            Catch exx As Exception

            End Try
            Try
                Kill(strDelFlags)
            Catch exx As Exception

            End Try
            Try
                Kill(strFlags)
            Catch exx As Exception

            End Try
        Finally
            Try
                ' A flags2.dat beside the source flags.dat is deleted on every exit, whether the
                ' move worked or not.
                Kill(Replace(strDelFlags, "flags.dat", "flags2.dat", 1, 1, vbTextCompare))
            Catch exx As Exception

            End Try

            ' These lines only drop local references; the reader and writer were closed earlier.
            If Not (firstStreamReader Is Nothing) Then
                firstStreamReader = Nothing
            End If
            If Not (onStreamWriter Is Nothing) Then
                firstStreamReader = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Entering the tree during a drag saves the selected node in m_node and clears the selection,
    ''' which DragDrop and DragLeave later restore. Tree nodes and list rows are offered as Move and
    ''' dropped files as Copy; anything else is refused. In Outlook mode no effect is set.
    ''' </summary>
    Private Sub treeInbox_DragEnter(ByVal sender As Object, ByVal evtArgs As System.Windows.Forms.DragEventArgs) Handles treeInbox.DragEnter
        Try
            If bOUTLOOK = "0" Then
                ' Halt selection to avoid confusion when initiating drop.
                m_node = treeInbox.SelectedNode
                treeInbox.SelectedNode = Nothing

                If evtArgs.Data.GetDataPresent(GetType(TreeNode)) Then
                    evtArgs.Effect = DragDropEffects.Move
                ElseIf evtArgs.Data.GetDataPresent(GetType(ListViewItem)) Then
                    '=============================================================================
                    'ALLOW USER TO DRAG/DROP LISTVIEWITEMS INTO FOLDERS--MOVE EMAILS INTO DIFFERENT FOLDER
                    evtArgs.Effect = DragDropEffects.Move
                ElseIf evtArgs.Data.GetDataPresent(DataFormats.FileDrop) Then
                    evtArgs.Effect = DragDropEffects.Copy
                Else
                    evtArgs.Effect = DragDropEffects.None

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Leaving the tree rebuilds it from the first root node and restores the selection cleared in
    ''' DragEnter, which raises AfterSelect again for that node.
    ''' </summary>
    Private Sub treeInbox_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeInbox.DragLeave
        'To handle case when treeview loses focus when droptarget in another app is a treeview
        Try
            If bOUTLOOK = "0" Then
                BuildFolderTree(treeInbox.Nodes.Item(0))
                treeInbox.SelectedNode = m_node
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scrolls the tree while something is dragged over it and highlights the node under the
    ''' cursor. nOffset is the distance up from the bottom edge. With a Height of 200, a cursor at Y
    ''' 180 gives 20, below 100, so the next node is scrolled into view. Y 30 gives 170, so the
    ''' previous node is. At exactly half, neither branch runs.
    ''' </summary>
    Private Sub treeInbox_DragOver(ByVal sender As Object, ByVal evtArgs As System.Windows.Forms.DragEventArgs) Handles treeInbox.DragOver
        Dim nOffset As Integer
        Dim nodeAt As TreeNode
        Dim ptDrop, pt As Point
        Dim tvSource As TreeView
        Dim nodeDragging As TreeNode
        Dim nodePrev As TreeNode

        Try
            Select Case bOUTLOOK
                Case "0"
                    If TypeOf sender Is TreeView Then
                        tvSource = CType(sender, TreeView)
                        pt = tvSource.PointToClient(New Point(evtArgs.X, evtArgs.Y))

                        ' Calculate the distance from the bottom of the treeview to the drag target.
                        nOffset = tvSource.Height - pt.Y

                        ' Drag in the lower half of the TreeView?
                        If (nOffset < tvSource.Height / 2.0 And nOffset > 0) Then
                            ' idx_PreviousTreeNode is form state recording which half was last
                            ' hit: 1 for the lower half, 2 for the upper.
                            idx_PreviousTreeNode = 1
                            nodeDragging = tvSource.GetNodeAt(pt.X, pt.Y)
                            Try
                                ' Over empty space GetNodeAt returns Nothing, so this line throws
                                ' and the inner catch absorbs it.
                                If Not (nodeDragging.NextVisibleNode Is Nothing) Then nodeDragging.NextVisibleNode.EnsureVisible()
                            Catch ex As Exception

                            End Try
                        End If

                        ' Drag in the upper half of the TreeView?
                        If (nOffset > tvSource.Height / 2.0 And nOffset < tvSource.Height) Then
                            idx_PreviousTreeNode = 2
                            nodePrev = tvSource.GetNodeAt(pt.X, pt.Y)
                            Try
                                If Not (nodePrev.PrevVisibleNode Is Nothing) Then nodePrev.PrevVisibleNode.EnsureVisible()
                            Catch ex As Exception

                            End Try
                        End If

                        ptDrop = New Point(evtArgs.X, evtArgs.Y)
                        ptDrop = tvSource.PointToClient(ptDrop)
                        nodeAt = tvSource.GetNodeAt(ptDrop)
                        Try
                            ' If nodeAt is Nothing, both builds throw and are skipped, and the
                            ' colour lines below throw into the outer catch, so nothing is
                            ' highlighted.
                            BuildFolderTree(nodeAt.NextVisibleNode)
                        Catch ex As Exception

                        End Try
                        Try
                            BuildFolderTree(nodeAt.PrevVisibleNode)
                        Catch ex As Exception

                        End Try

                        'Force show highlight upon entering TreeView when source is ListView
                        nodeAt.BackColor = SystemColors.Highlight
                        nodeAt.ForeColor = SystemColors.HighlightText
                    End If
            End Select
        Catch exx As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the sub-folders of each top-level node except the one whose position equals
    ''' rootnode's Index, and only when rootnode has at least one child. A leaf node builds nothing.
    ''' Only treeInbox.Nodes, the top level, is walked.
    ''' </summary>
    Private Sub ExpandFolderTree(ByVal rootnode As TreeNode)

        Dim nCont As Integer = 0
        Dim iCnt As Integer = 0

        Try
            ' A Nothing rootnode throws at its first read, and the catch ends the walk quietly.
            For nCont = 0 To treeInbox.Nodes.Count - 1
                'Check to make sure user not trying to drop on current Treenode index
                If rootnode.Index <> nCont Then
                    'Check to make sure treeview index not pointing off a valid treenodeID or does it contain any child nodes (i.e. subfolders)
                    If Not (treeInbox.Nodes.Item(nCont) Is Nothing) And Not (rootnode.FirstNode Is Nothing) Then
                        'Call to expand sub folders treenodes
                        BuildFolderTree(treeInbox.Nodes.Item(nCont))
                    End If
                End If
            Next
        Catch exx As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Double-click opens the selected message with an empty action string, where the toolbar
    ''' passes REPLY or FORWARD.
    ''' </summary>
    Private Sub lstViewInbox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewInbox.DoubleClick
        Try
            OpenSelectedEmail("")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A single click previews the first selected message. In the application's own mode it loads
    ''' the .eml file named by the row's Tag and fills HtmlPreview, rtfViewer and rtfPlainText. It
    ''' then marks the message read in flags.dat and in the list. In Outlook mode it passes the Tag
    ''' to OpenOutlookEmail as the item's identifier.
    ''' </summary>
    Private Sub lstViewInbox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewInbox.Click
        Dim selItems As ListView.SelectedListViewItemCollection = Nothing
        Dim email As Chilkat.Email = Nothing
        Dim flagsReader As StreamReader = Nothing
        Dim flagsWriter As StreamWriter = Nothing
        Dim nEnd, nStart As Integer
        Dim strBody, strFile, strImgTag As String
        Dim mailman As New Chilkat.MailMan()
        strFile = ""
        strBody = ""
        nStart = 0
        nEnd = 0
        strImgTag = ""

        Try
            selItems = lstViewInbox.SelectedItems
            ' With no row selected, selItems(0) throws and the catch shows the error and clears
            ' the previews.
            strFile = selItems(0).Tag.ToString()
            If bOUTLOOK = "0" Then
                ' A Nothing result from LoadEml is treated as a missing file, and the handler
                ' stops before touching flags.dat.
                email = mailman.LoadEml(strFile.ToString())
                If email Is Nothing Then
                    MessageBox.Show("The email you selected does not exist and cannot be opened." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View Email {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                If email.HasHtmlBody() Then
                    strBody = email.GetHtmlBody().ToString()
                    'Strip the embedded image paragraph from the preview
                    nStart = InStr(strBody, "<P><IMG src='cid:CHILKAT-CID-", CompareMethod.Text)
                    If nStart > 0 Then
                        nEnd = InStr(nStart, strBody, "</P>", CompareMethod.Text)
                        If nEnd > 0 Then
                            ' nEnd is moved past the 4 characters of </P>. With the paragraph at
                            ' 10 and </P> at 60, nEnd becomes 64 and the 54 characters from 10 to
                            ' 63 are cut. Only the first such paragraph goes, matched without
                            ' regard to case.
                            nEnd = nEnd + 4
                            strImgTag = Mid(strBody, nStart, nEnd - nStart)
                            strBody = Trim(Replace(strBody.ToString(), strImgTag, "", 1, 1, CompareMethod.Text))
                        End If
                    End If

                    ' If the HTML body is empty after the strip, the plain-text body becomes
                    ' strBody for rtfViewer, but the HTML preview stays blank.
                    If strBody.Length = 0 Then
                        If email.HasPlainTextBody() Then
                            strBody = email.GetPlainTextBody().ToString()
                        Else
                            strBody = ""
                        End If
                        HtmlPreview.InnerHtml = ""
                    Else
                        HtmlPreview.InnerHtml = strBody.ToString()
                    End If

                    If email.HasPlainTextBody() Then
                        rtfPlainText.Text = email.GetPlainTextBody().ToString()
                    Else
                        rtfPlainText.Text = ""
                    End If
                Else
                    ' With no HTML body, Body fills all three views.
                    strBody = email.Body.ToString()
                    HtmlPreview.InnerHtml = strBody.ToString()
                    rtfPlainText.Text = strBody.ToString()
                End If

                ' An empty strBody clears all three views, including the plain-text one filled
                ' above.
                If strBody.Length > 0 Then
                    rtfViewer.Text = strBody.ToString()
                Else
                    HtmlPreview.InnerHtml = ""
                    rtfViewer.Text = ""
                    rtfPlainText.Text = ""
                End If

                'Mark the email as read in the folder's flags.dat
                Dim strFolder As String = ""
                Dim strFileName As String = ""
                Dim strFlags As String = ""
                Dim nPos As Integer = 0
                Dim nLineEnd As Integer = 0
                ' The folder is the Tag up to where the file name starts, so it keeps its trailing
                ' separator and flags.dat can be appended directly.
                strFileName = Path.GetFileName(strFile)
                nPos = InStr(strFile, strFileName, CompareMethod.Text)
                strFolder = Mid(strFile, 1, nPos - 1)
                flagsReader = New StreamReader(strFolder.ToString() & "flags.dat")
                strFlags = flagsReader.ReadToEnd()
                flagsReader.Close()
                nPos = 0
                ' The message's line is found by its full path. If the path is not in flags.dat,
                ' nPos is 0, InStr rejects a start of 0 and throws, and the catch clears the
                ' preview.
                nPos = InStr(strFlags, strFile, CompareMethod.Text)
                nLineEnd = InStr(nPos, strFlags, vbCrLf, CompareMethod.Text)
                ' Taking nLineEnd - nPos - 1 characters keeps the line minus its last character,
                ' the new flag. For a line ending in a tab then "1", the Replace below turns that
                ' prefix plus "1" into the prefix plus "0". A line already ending in "0" is left
                ' as it was.
                strFile = Mid(strFlags, nPos, nLineEnd - nPos - 1)
                flagsWriter = New StreamWriter(strFolder.ToString() & "flags.dat")
                flagsWriter.NewLine = vbCrLf
                strFlags = Replace(strFlags, strFile.ToString() & "1", strFile.ToString() & "0", 1, 1, CompareMethod.Text)
                flagsWriter.Flush()
                ' Write rather than WriteLine keeps the file's length and line ends unchanged
                ' apart from the one flag.
                flagsWriter.Write(strFlags.ToString())
                flagsWriter.Close()

                Dim fnt As Font
                ' The row is redrawn in the list's regular style so it no longer stands out as
                ' new.
                fnt = New Font(lstViewInbox.Font, FontStyle.Regular)
                selItems(0).Font = fnt
                If Not (fnt Is Nothing) Then
                    fnt = Nothing
                End If
            Else
                Dim strNode As String = ""
                Try
                    ' With no folder node selected, the Outlook lookup falls back to Inbox.
                    strNode = treeInbox.SelectedNode.FullPath.ToString()
                Catch ex As Exception
                    strNode = "Inbox"
                End Try
                ' OpenOutlookEmail's result is not acted on.
                If Not OpenOutlookEmail(strNode, strFile, False, "") Then
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Problem opening email - " & ex.Message.ToString() & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View Email {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            HtmlPreview.InnerHtml = ""
            rtfViewer.Text = ""
            rtfPlainText.Text = ""
        Finally
            ' The Finally only drops references. The flags reader and writer were closed in the
            ' Try, unless it failed between opening and closing them.
            If Not (email Is Nothing) Then
                email = Nothing
            End If
            If Not (mailman Is Nothing) Then
                mailman = Nothing
            End If
            If Not (selItems Is Nothing) Then
                selItems = Nothing
            End If
            If Not (flagsReader Is Nothing) Then
                flagsReader = Nothing
            End If
            If Not (flagsWriter Is Nothing) Then
                flagsWriter = Nothing
            End If
        End Try
    End Sub

End Class
