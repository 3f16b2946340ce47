' Handles the inbox form's menu, tree and list events: it adds and deletes mail folders on disk
' along with their tree nodes, deletes message files and their entries in a per-folder flags.dat,
' sorts and drags list items, and keeps the HTML preview and its source text in step. Folder nodes
' carry their directory path in Tag, and message items carry their file path in Tag, so every disk
' operation starts from those tags. Most handlers swallow exceptions, so a failure in them usually
' ends the action without any message.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.IO

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region "  column sorter "

#End Region

#Region "  events: inbox folders treeview & toolbar & menus "

    ''' <summary>
    ''' Builds the new folder's path under StartupPath\Email from the selected node's FullPath, so
    ''' node texts must match the directory names. With nothing selected, reading FullPath throws
    ''' and the handler quietly does nothing. The node is added only when
    ''' globalClass.CheckPathExists returns True.
    ''' </summary>
    Private Sub AddFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim blnResult As Boolean = False
        Dim strFolderPath As String
        Dim strFolderName As String = ""
        strFolderPath = ""
        Dim nodSelected As TreeNode
        Try
            strFolderName = InputBox("Please type in new folder name.", "Inbox - Add folder")
            ' InputBox returns an empty string on Cancel as well, so Cancel adds nothing.
            If strFolderName.Length > 0 Then
                nodSelected = treeInbox.SelectedNode
                ' For node path Inbox\Work and name Old, this gives
                ' StartupPath\Email\Inbox\Work\Old\ with a trailing backslash, which TrimEnd
                ' removes before the path is stored in Tag.
                strFolderPath = Application.StartupPath.ToString & "\Email\" & nodSelected.FullPath.ToString & "\" & strFolderName.ToString & "\"
                blnResult = globalClass.CheckPathExists(strFolderPath.ToString)
                ' As the listed folders' nodes, the new one keeps its folder path in its Tag.
                If blnResult Then nodSelected.Nodes.Add(strFolderName).Tag = strFolderPath.TrimEnd("\"c)
            End If
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    Private Sub DeleteFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Try
            DeleteFolder()
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected node's folder from the bottom up. Each subdirectory goes through
    ''' DeleteSubFolder, then Kill removes the folder's own files, then the non-recursive
    ''' Directory.Delete removes the folder itself. The tree node is removed only after that last
    ''' delete succeeds; if anything is left inside, Directory.Delete throws, the error is shown and
    ''' the node stays.
    ''' </summary>
    Private Sub DeleteFolder()
        Dim strFolder As String = ""
        Dim nodSelected As TreeNode
        Dim result As DialogResult
        Dim blnResult As Boolean
        Dim intCount As Integer
        Dim arrDirs() As String
        Dim strSubName, strPath, strSubPath As String
        Dim arrParts() As String
        Dim i As Integer
        Try
            nodSelected = treeInbox.SelectedNode
            strFolder = nodSelected.Tag.ToString
            result = MessageBox.Show("Are you sure that you want to delete folder?" & vbCrLf & vbCrLf & "Note: everything in this folder will be deleted - " & strFolder.ToString, "E-mail - Delete Folder?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Nothing happens if the user answers No or the tagged folder no longer exists on
            ' disk.
            If result = DialogResult.Yes AndAlso Directory.Exists(strFolder) Then
                i = 0
                blnResult = False
                intCount = 0
                strPath = ""
                strSubPath = ""
                strSubName = ""
                ' An exception here skips the remaining subfolders; the final Directory.Delete
                ' then fails on whatever is left.
                Try
                    strPath = strFolder.ToString
                    arrDirs = Directory.GetDirectories(strPath)
                    For i = 0 To UBound(arrDirs)
                        strSubPath = arrDirs(i).ToString
                        arrParts = strSubPath.Split("\"c)
                        ' The last backslash-separated segment is the subfolder's own name.
                        strSubName = arrParts(UBound(arrParts)).ToString
                        blnResult = DeleteSubFolder(strSubPath, strSubName)
                    Next
                Catch ex As Exception
                    ' do nothing
                End Try
                ' Kill with a wildcard raises an error when no file matches, so a folder without
                ' files lands in this Catch and deletion continues.
                Try
                    Kill(strFolder & "\*.*")
                Catch ex As Exception
                    ' do nothing
                End Try
                Directory.Delete(strFolder)
                nodSelected.Remove()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "C-suite Office: Delete Email folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively empties and removes strFolder. It returns True only when strFolder itself was
    ''' deleted, and False on any exception. Subdirectories are listed before this folder's files
    ''' are killed. Each child then has its files killed and is passed to the recursive call, which
    ''' removes it. For A\B\C, the order of removal is C, then B, then A.
    ''' </summary>
    Private Function DeleteSubFolder(ByVal strFolder As String, ByVal strName As String) As Boolean
        Dim blnResult, blnDeleted As Boolean
        Dim intCount As Integer
        Dim arrDirs() As String
        Dim strSubName, strPath, strSubPath As String
        Dim arrParts() As String
        Dim i As Integer = 0
        blnResult = False
        intCount = 0
        strPath = ""
        strSubPath = ""
        strSubName = ""
        Try
            strPath = strFolder
            arrDirs = Directory.GetDirectories(strPath)
            Try
                Kill(strPath & "\*.*")
            Catch ex As Exception
                ' do nothing
            End Try
            For i = 0 To UBound(arrDirs)
                strSubPath = arrDirs(i).ToString
                arrParts = strSubPath.Split("\"c)
                strSubName = arrParts(UBound(arrParts)).ToString
                Try
                    Kill(strSubPath & "\*.*")
                Catch ex As Exception
                    ' do nothing
                End Try
                blnResult = DeleteSubFolder(strSubPath, strSubName)
                ' The recursive call normally has already removed the child, so this check keeps a
                ' second delete from throwing.
                If Directory.Exists(strSubPath) Then
                    Directory.Delete(strSubPath.ToString)
                End If
            Next
            ' This delete is non-recursive, so it succeeds only when every file and child above
            ' was removed; otherwise the exception makes the result False.
            Directory.Delete(strPath.ToString)
            blnDeleted = True
        Catch ex As Exception
            blnDeleted = False
        End Try
        Return blnDeleted
    End Function

    Private Sub OpenItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Try
            OpenSelectedEmail("")
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Both the Open and the View Outlook item menus call OpenSelectedEmail with an empty argument;
    ''' only this one reports failures to the user.
    ''' </summary>
    Private Sub ViewOutlookItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Try
            OpenSelectedEmail("")
        Catch ex As Exception
            MessageBox.Show("Problem opening item from Outlook - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Outlook - View item in SING", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub ImportOutlook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Try
            fImportFromOutlook()
        Catch ex As Exception
            MessageBox.Show("Problem importing from Outlook into SING - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Outlook - Import into SING", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

#Region "  events: inbox listview "

    Private Sub lstViewInbox_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstViewInbox.ColumnClick
        Try
            ' Determine whether the column is the same as the last column clicked.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
            ' Sort re-applies the list view's ListViewItemSorter, so the updated column and order
            ' show at once.
            Call lstViewInbox.Sort()
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Drags the first selected item as the data object; when nothing is selected, SelectedItems(0)
    ''' throws and no drag starts.
    ''' </summary>
    Private Sub lstViewInbox_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstViewInbox.ItemDrag
        Dim strDragListViewName As ListView = CType(sender, ListView)
        Try
            Dim selectedFile As ListViewItem = strDragListViewName.SelectedItems(0)
            ' Move, the effect the folder tree's DragEnter gives a message (a drop takes only an allowed effect).
            Me.DoDragDrop(CType(selectedFile, Object), DragDropEffects.Move)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    Private Sub DeleteEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Try
            DeleteEmail()
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected message files, removes each one's line from flags.dat, then clears the
    ''' preview panes. flags.dat is read once into strFlags. Each removal edits that in-memory copy,
    ''' and the whole copy is written back over the file, so each write carries all the removals
    ''' made so far. Finally runs even after the early Exit Sub.
    ''' </summary>
    Private Sub DeleteEmail()
        Dim selItems As ListView.SelectedListViewItemCollection = Nothing
        Dim arrDeleted() As String = Nothing
        Dim swFlags As StreamWriter = Nothing
        Dim srFlags As StreamReader = Nothing
        Dim blnResult As Boolean = False
        Dim i, intCount, intStart, intEnd As Integer
        Dim strFile As String = ""
        Dim strFlagsFile, strTemp As String
        Dim strFolderName As String = ""
        strFlagsFile = ""
        strTemp = ""
        intStart = 0
        intEnd = 0
        i = 0
        intCount = 0
        Dim arrParts() As String
        Dim result As DialogResult
        Dim strFlags, strFileName, strPath As String
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            selItems = lstViewInbox.SelectedItems
            If selItems.Count = 0 Then
                MessageBox.Show("An email has not been selected." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Delete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The folder for flags.dat comes from the first selected item only, so the selected
            ' messages must share that folder for their flag lines to be found.
            strFile = selItems(0).Tag.ToString
            If selItems.Count = 1 Then
                result = MessageBox.Show("Are you sure that you want to delete e-mail?" & vbCrLf & vbCrLf & "E-mail subject is: " & selItems(0).SubItems(1).Text.ToString, "E-mail - Delete?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                result = MessageBox.Show("Are you sure that you want to delete " & selItems.Count.ToString & " selected e-mails?", "E-mail - Delete?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If result = DialogResult.Yes Then
                strPath = ""
                strFileName = ""
                strFlags = ""
                arrParts = strFile.Split("\"c)
                strFolderName = arrParts(0).ToString
                strFileName = Path.GetFileName(strFile)
                ' For Email\Inbox\a.eml, the name a.eml first appears at position 13. Mid
                ' therefore keeps the first 12 characters, Email\Inbox\, which is the folder with
                ' its trailing backslash that flags.dat is appended to.
                intStart = InStr(strFile, strFileName)
                strPath = Mid(strFile, 1, intStart - 1)
                srFlags = New StreamReader(strPath.ToString & "flags.dat")
                strFlags = srFlags.ReadToEnd
                srFlags.Close()
                arrDeleted = New String(0) {}
                For i = 0 To selItems.Count - 1
                    intStart = 0
                    ' Index 0 is read on every pass because removing an item from the list view
                    ' also drops it from the live SelectedItems collection, which moves the next
                    ' selected item to the front.
                    strFile = selItems(0).Tag.ToString
                    If File.Exists(strFile) Then
                        Kill(strFile)
                        lstViewInbox.Items.Remove(selItems(0))
                        arrDeleted(i) = strFile
                        ' The flag entry runs from where the message path first appears in
                        ' flags.dat up to the next CRLF. That whole line, plus its CRLF, is what
                        ' gets removed. A message without such a line leaves flags.dat as it is.
                        intStart = InStr(strFlags, strFile)
                        intEnd = If(intStart > 0, InStr(intStart, strFlags, vbCrLf), 0)
                        If intEnd > 0 Then
                        ' If the path is found at position 5 and the next CRLF at 20, this gives
                        ' Mid(strFlags, 5, 15), characters 5 to 19: the entry line without its
                        ' CRLF.
                        strFile = Mid(strFlags, intStart, intEnd - intStart)
                        ' Opening a StreamWriter on a path truncates the file, so the full updated
                        ' strFlags is written back each time, not just the changed line.
                        swFlags = New StreamWriter(strPath.ToString & "flags.dat")
                        ' flags.dat lines end in CR LF, which its readers look for (Mono's own line end is LF).
                        swFlags.NewLine = vbCrLf
                        ' With start 1 and count 1, Replace removes only the first copy of the
                        ' line plus its CRLF. strFlags keeps the result, so later passes search
                        ' the already shortened text.
                        strFlags = Replace(strFlags, strFile.ToString & vbCrLf, "", 1, 1)
                        swFlags.Flush()
                        swFlags.WriteLine(strFlags.ToString)
                        swFlags.Close()
                        End If
                        ' Grows arrDeleted by one slot so that arrDeleted(i) on the next pass has
                        ' an element to store into.
                        ReDim Preserve arrDeleted(UBound(arrDeleted) + 1)
                    End If
                Next
                ' Clears the HTML, rich-text and plain-text panes so a deleted message is no
                ' longer displayed.
                HtmlPreview.InnerHtml = ""
                rtfViewer.Text = ""
                rtfPlainText.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "C-suite Office: Delete File {1008}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Try
                Kill(strFlagsFile)
            Catch ex2 As Exception
                ' do nothing
            End Try
        Finally
            ' Resets the wait cursor on every exit, and the Close calls release flags.dat when an
            ' exception interrupted a read or write.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If selItems IsNot Nothing Then
                selItems = Nothing
            End If
            If srFlags IsNot Nothing Then srFlags.Close()
            If swFlags IsNot Nothing Then swFlags.Close()
            If srFlags IsNot Nothing Then
                srFlags = Nothing
            End If
            If swFlags IsNot Nothing Then
                swFlags = Nothing
            End If
            If arrDeleted IsNot Nothing Then
                arrDeleted = Nothing
            End If
            Try
                Kill(Replace(strFlagsFile, "flags.dat", "flags2.dat", 1, 1))
            Catch ex As Exception
                ' do nothing
            End Try
        End Try
    End Sub

#End Region

#Region "  events: inbox html view & preview "

    ''' <summary>
    ''' Keeps the two HTML-view tabs in step. Entering tab 0 renders rtfViewer's text as HTML.
    ''' Entering any other tab copies the rendered markup into rtfViewer and makes it editable, so
    ''' edits made there appear in the preview on the return to tab 0.
    ''' </summary>
    Private Sub htmlViewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInboxHTMLView.SelectedIndexChanged
        Try
            Dim num As Integer = tabInboxHTMLView.SelectedIndex
            If (num = 0) Then
                HtmlPreview.InnerHtml = Trim(rtfViewer.Text)
            Else
                rtfViewer.Text = Trim(HtmlPreview.InnerHtml)
                rtfViewer.ReadOnly = False
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#End Region

End Class
