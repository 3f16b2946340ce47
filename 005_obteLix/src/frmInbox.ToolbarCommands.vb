' Handles the inbox form's toolbar and menu clicks, and maps a parsed message line into a DataRow.
' Each Outlook-aware handler checks bOUTLOOK. When it is "0", the handler calls the form's own
' mail routines. Otherwise it works on Outlook items through subOutlookItemAction with a verb such
' as "DELETE", "PRINT", "REPLY" or "FORWARD". The delete, print, reply and forward handlers share
' one pattern: they take the entry ID from the Tag of the selected list item, take the folder from
' the selected tree node's full path, and act only when that path contains "INBOX".
#Region "Imports"
Imports C1.Win.C1Command

#End Region
Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region "Declarations - Outlook"

#End Region '"Declarations - Outlook"

#Region "Form Variables"

#End Region 'Form Variables

#Region "Functions"

    ''' <summary>
    ''' Copies fields 1 to 6 of fields into drInbox; element 0 is never read. The array
    ''' needs at least 7 elements. A short array or a Nothing element throws, and the function then
    ''' returns Nothing, possibly with drInbox already part filled, so callers must check for
    ''' Nothing.
    ''' </summary>
    Private Function FillFlagsLineRow(ByVal drInbox As DataRow, ByVal fields() As String, ByVal strFileName As String, ByVal strIsNew As String) As DataRow

        'Add new item to arraylist passed in - default state in VBPP forms are not thread safe ... so use 'drInbox' to pass values!

        Try

            '"From"
            If fields(1).Length = 0 Then
                drInbox.Item("From") = ""                                                       'just set to empty if length is zero
            Else
                drInbox.Item("From") = fields(1).ToString
            End If

            '"Subject" line
            If fields(2).Length = 0 Then                                                        'Then just set to empty if length is zero
                drInbox.Item("Subject") = ""
            Else
                drInbox.Item("Subject") = fields(2).ToString
            End If

            'Received Date
            If Len(fields(3).ToString) = 0 Then
                ' Received is kept as the raw text from fields(3), with no date parsing, so any
                ' sorting or formatting of this column works on strings.
                drInbox.Item("Received") = ""
            Else
                drInbox.Item("Received") = fields(3).ToString
            End If

            ' Size is also stored as text, so a value like "12 KB" passes through unchanged.
            If fields(4).Length = 0 Then
                drInbox.Item("Size") = ""
            Else
                drInbox.Item("Size") = fields(4).ToString
            End If

            ' FileName comes from the parameter, not from the field array; a Nothing strFileName
            ' throws here and lands in the Catch with the earlier columns already set.
            drInbox.Item("FileName") = strFileName.ToString

            ' Only an exact, case-sensitive "Y" marks an attachment; "y", "" or any other value is
            ' stored as "N".
            If fields(5).ToString = "Y" Then
                drInbox.Item("bATTACH") = "Y"
            Else
                drInbox.Item("bATTACH") = "N"
            End If

            ' A "1" in fields(6) wins; otherwise the caller's strIsNew is used, so fields(6) = "0"
            ' with strIsNew = "1" still stores bNEW = "1".
            If fields(6).ToString = "1" Then
                drInbox.Item("bNEW") = "1"
            Else
                drInbox.Item("bNEW") = strIsNew.ToString
            End If

            Return drInbox

        Catch er As Exception

            ' The exception is swallowed without a message; Nothing is the only sign of failure.
            Return Nothing

        Finally

            ' The return value is already fixed before Finally runs, and drInbox is ByVal, so
            ' clearing it affects neither the caller's row nor the returned reference.
            If Not drInbox Is Nothing Then
                drInbox = Nothing
            End If

        End Try

    End Function

#End Region '"Functions"

#Region "Outlook Buttons"

    ''' <summary>
    ''' NewEmail is reached whatever bOUTLOOK holds; any exception is swallowed with no message.
    ''' </summary>
    Private Sub C1Command1_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command1.Click

        Try

            If bOUTLOOK = "0" Then
                NewEmail()
                Exit Sub
            End If

            NewEmail()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Serves both the menu item and the toolbar button. When bOUTLOOK is "0" it runs a
    ''' send/receive for "Inbox"; otherwise it reloads the list from Outlook. Errors are swallowed
    ''' silently.
    ''' </summary>
    Private Sub C1CommandMenu2_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1CommandMenu2.Click, C1Command2.Click

        Try

            If bOUTLOOK = "0" Then
                Send_Receive_Email("Inbox", True, False)
                Exit Sub
            End If

            subLoadOutlookInbox()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Does the same as C1CommandMenu2_Click on a separate control.
    ''' </summary>
    Private Sub C1Command12_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command12.Click

        Try

            If bOUTLOOK = "0" Then
                Send_Receive_Email("Inbox", True, False)
                Exit Sub
            End If

            subLoadOutlookInbox()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Passes True as the third argument, skips the bOUTLOOK check and has no Try, so an exception
    ''' from Send_Receive_Email reaches the caller.
    ''' </summary>
    Private Sub C1Command13_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command13.Click

        Send_Receive_Email("Inbox", True, True)

    End Sub

    ''' <summary>
    ''' Deletes the selected messages, either through DeleteEmail or, under Outlook, one Outlook
    ''' item per selected row.
    ''' </summary>
    Private Sub C1Command4_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command4.Click

        'Delete message
        Dim bInbox As Boolean = False
        Dim i As Integer = 0
        Dim strEntryID As String
        Dim objSelected As ListView.SelectedListViewItemCollection
        Dim strFolder As String

        Try

            If bOUTLOOK = "0" Then
                DeleteEmail()
                Exit Sub
            End If

            strFolder = ""
            strEntryID = ""
            ' SelectedItems tracks the current selection of lstViewInbox, and each Tag must hold
            ' the Outlook entry ID; a Nothing Tag throws into the outer Catch silently.
            objSelected = lstViewInbox.SelectedItems
            If objSelected.Count > 0 Then
                strEntryID = objSelected(0).Tag.ToString
            End If

            Try
                ' With no node selected, SelectedNode is Nothing and this throws, so the Catch
                ' falls back to "Inbox". The match is a substring test, so a path like
                ' "Mailbox\Inbox\Orders" also passes.
                strFolder = treeInbox.SelectedNode.FullPath.ToString
                If InStr(UCase(strFolder), "INBOX", CompareMethod.Text) > 0 Then
                    bInbox = True
                Else
                    bInbox = False
                End If
            Catch exFolder As Exception
                strFolder = "Inbox"
                bInbox = True
            End Try

            If bInbox Then
                If objSelected.Count > 0 Then
                    ' The loop always takes item 0. Removing a row from the ListView also drops it
                    ' from the selection, so the next selected item moves to index 0. The bound is
                    ' computed once, so 3 selected rows give exactly 3 passes.
                    For i = 0 To objSelected.Count - 1
                        strEntryID = objSelected(0).Tag.ToString
                        ' The Outlook item is deleted before its row is removed. If
                        ' subOutlookItemAction throws, the row stays and the outer Catch ends the
                        ' loop with no message.
                        subOutlookItemAction(strFolder, strEntryID, False, "DELETE")
                        lstViewInbox.Items.Remove(objSelected(0))
                    Next
                Else
                    ' The {1} title means nothing was selected and {2} means the folder is outside
                    ' any Inbox; the other handlers use the same numbering.
                    MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Deleting Outlook Message {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Deleting Outlook Message {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command3_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command3.Click

        'Print message
        Dim bInbox As Boolean = False

        Try

            If bOUTLOOK = "0" Then
                ' Without Outlook, printing goes to whatever document HtmlPreview is showing, not
                ' to the list selection.
                HtmlPreview.DocumentPrint()
                Exit Sub
            End If

            Dim strFolder As String
            Dim strEntryID As String
            Dim objSelected As ListView.SelectedListViewItemCollection

            strFolder = ""
            strEntryID = ""
            objSelected = lstViewInbox.SelectedItems
            If objSelected.Count > 0 Then
                strEntryID = objSelected(0).Tag.ToString
            End If

            Try
                strFolder = treeInbox.SelectedNode.FullPath.ToString
                If InStr(UCase(strFolder), "INBOX", CompareMethod.Text) > 0 Then
                    bInbox = True
                Else
                    bInbox = False
                End If
            Catch exFolder As Exception
                strFolder = "Inbox"
                bInbox = True
            End Try

            If bInbox Then
                If objSelected.Count > 0 Then
                    ' Only the first selected message is printed, even when several are selected.
                    subOutlookItemAction(strFolder, strEntryID, False, "PRINT")
                Else
                    MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Printing Outlook Message {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Printing Outlook Message {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

            ' Unlike delete, failures here are reported to the user with the exception text.
            MessageBox.Show("Problem printing email - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Printing Outlook Message {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    Private Sub C1Command5_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command5.Click

        'Reply to message
        Dim bInbox As Boolean = False

        Try

            If bOUTLOOK = "0" Then
                ' Without Outlook, the reply is built by OpenSelectedEmail from the current
                ' selection.
                OpenSelectedEmail("REPLY")
                Exit Sub
            End If

            Dim strFolder As String
            Dim strEntryID As String
            Dim objSelected As ListView.SelectedListViewItemCollection

            strFolder = ""
            strEntryID = ""
            objSelected = lstViewInbox.SelectedItems
            If objSelected.Count > 0 Then
                strEntryID = objSelected(0).Tag.ToString
            End If

            Try
                strFolder = treeInbox.SelectedNode.FullPath.ToString
                If InStr(UCase(strFolder), "INBOX", CompareMethod.Text) > 0 Then
                    bInbox = True
                Else
                    bInbox = False
                End If
            Catch exFolder As Exception
                strFolder = "Inbox"
                bInbox = True
            End Try

            If bInbox Then
                If objSelected.Count > 0 Then
                    ' Only the first selected message is replied to; its entry ID was read before
                    ' the folder check.
                    subOutlookItemAction(strFolder, strEntryID, False, "REPLY")
                Else
                    MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Reply to Outlook Message {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Reply to Outlook Message {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

            MessageBox.Show("Problem replying to email - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Reply to Outlook Message {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    Private Sub C1Command6_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1Command6.Click

        'Forward message
        Dim bInbox As Boolean = False

        Try

            If bOUTLOOK = "0" Then
                ' Without Outlook, the forward goes through OpenSelectedEmail with the "FORWARD"
                ' verb.
                Me.OpenSelectedEmail("FORWARD")
                Exit Sub
            End If

            Dim strFolder As String
            Dim strEntryID As String
            Dim objSelected As ListView.SelectedListViewItemCollection

            strFolder = ""
            strEntryID = ""
            objSelected = lstViewInbox.SelectedItems
            If objSelected.Count > 0 Then
                strEntryID = objSelected(0).Tag.ToString
            End If

            Try
                strFolder = treeInbox.SelectedNode.FullPath.ToString
                If InStr(UCase(strFolder), "INBOX", CompareMethod.Text) > 0 Then
                    bInbox = True
                Else
                    bInbox = False
                End If
            Catch exFolder As Exception
                strFolder = "Inbox"
                bInbox = True
            End Try

            If bInbox Then
                If objSelected.Count > 0 Then
                    ' As with reply, only the first selected message is forwarded.
                    subOutlookItemAction(strFolder, strEntryID, False, "FORWARD")
                Else
                    MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Forwarding Outlook Message {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Forwarding Outlook Message {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception

            ' Errors from the forward path are shown, and {3} marks this exception case in the
            ' title.
            MessageBox.Show("Problem forwarding email - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Forwarding Outlook Message {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    ''' <summary>
    ''' Serves both the menu item and the toolbar button. It calls goAttachTo_Customer whatever
    ''' bOUTLOOK holds, and any error is swallowed silently.
    ''' </summary>
    Private Sub C1CommandMenu1_Click(ByVal sender As Object, ByVal e As ClickEventArgs) Handles C1CommandMenu1.Click, C1Command7.Click

        Try

            goAttachTo_Customer()

        Catch ex As Exception

        End Try

    End Sub

#End Region '"Outlook Buttons"

End Class
