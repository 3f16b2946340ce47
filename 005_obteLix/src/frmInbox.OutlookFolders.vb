Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region "  Outlook folders and items "

    ''' <summary>
    ''' Lists an Outlook folder of the tree ("Inbox", "Inbox\Drafts", "Inbox\Sent Items",
    ''' "Inbox\Deleted", "Calendar", "Contacts" or "Tasks") in the list, with the columns of its
    ''' kind of item; each item's Tag is its EntryID. With bInbox, the number of unread messages
    ''' of the Inbox is shown, as Send_Receive_Email shows the new mail it received.
    ''' </summary>
    Private Sub fLoadOutlookFolder(ByVal sFolder As String, ByVal bInbox As Boolean)
        Dim objOutlook As Outlook.Application
        Dim objNamespace As Outlook.NameSpace
        Dim dt As New DataTable
        Dim dRow As DataRow
        Dim oItem As Object
        Dim nNew As Integer = 0
        Dim bMail As Boolean = False
        Dim frmNote As System.Windows.Forms.Form

        Try
            Cursor.Current = Cursors.WaitCursor
            objOutlook = New Outlook.Application
            objNamespace = objOutlook.GetNamespace("MAPI")

            lstViewInbox.BeginUpdate()
            lstViewInbox.Items.Clear()
            ' The Add*Columns methods set the headers only on a list with none.
            lstViewInbox.Columns.Clear()

            Select Case UCase(sFolder)
                Case "CALENDAR"
                    AddAppointmentColumns(dt)
                    For Each oItem In objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).Items
                        If TypeOf oItem Is Outlook.AppointmentItem Then
                            dRow = FillAppointmentRow(dt.NewRow, CType(oItem, Outlook.AppointmentItem), "0")
                            If dRow IsNot Nothing Then dt.Rows.Add(dRow)
                        End If
                    Next
                    setCalendarData(dt)
                Case "CONTACTS"
                    AddContactColumns(dt)
                    For Each oItem In objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items
                        If TypeOf oItem Is Outlook.ContactItem Then
                            dRow = FillContactRow(dt.NewRow, CType(oItem, Outlook.ContactItem), "0")
                            If dRow IsNot Nothing Then dt.Rows.Add(dRow)
                        End If
                    Next
                    setAddressData(dt)
                Case "TASKS"
                    AddTaskColumns(dt)
                    For Each oItem In objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks).Items
                        If TypeOf oItem Is Outlook.TaskItem Then
                            dRow = FillTaskRow(dt.NewRow, CType(oItem, Outlook.TaskItem), "0")
                            If dRow IsNot Nothing Then dt.Rows.Add(dRow)
                        End If
                    Next
                    LoadTaskList(dt)
                Case Else
                    bMail = True
                    AddMailColumns(dt)
                    For Each oItem In GetOutlookMailFolder(objNamespace, sFolder).Items
                        If TypeOf oItem Is Outlook.MailItem Then
                            dRow = FillMailRow(dt.NewRow, CType(oItem, Outlook.MailItem), "1")
                            If dRow IsNot Nothing Then
                                dt.Rows.Add(dRow)
                                If CType(oItem, Outlook.MailItem).UnRead Then nNew += 1
                            End If
                        End If
                    Next
                    setTheData(dt)
                    LvInboxSorter()
            End Select

            ' Messages are previewed in the mail tabs; the other items show their detail.
            If bMail Then
                tabInboxHTMLView.BringToFront()
                TabInbox_Other.Visible = False
            Else
                TabInbox_Other.Visible = True
                TabInbox_Other.BringToFront()
            End If
            HtmlPreview.InnerHtml = ""
            rtfViewer.Text = ""
            rtfPlainText.Text = ""
            rtfOtherDetail.Text = ""

            objNamespace.Logoff()

            If bInbox And UCase(sFolder) = "INBOX" Then
                frmNote = Me.NotificationWindow1.Notify("There are " & nNew.ToString & " unread email messages.")
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Problem loading the Outlook folder " & sFolder & " - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Outlook folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            lstViewInbox.EndUpdate()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Receive Email in Outlook mode: Outlook receives the mail itself, so its Inbox is listed
    ''' again.
    ''' </summary>
    Private Sub subLoadOutlookInbox()
        fLoadOutlookFolder("Inbox", True)
    End Sub

    ''' <summary>
    ''' The columns of the contact rows that FillContactRow fills and setAddressData lists.
    ''' </summary>
    Private Sub AddContactColumns(ByRef dtContacts As DataTable)
        If dtContacts.Columns.Count = 0 Then
            dtContacts.Columns.Add("Name", GetType(System.String))
            dtContacts.Columns.Add("Company", GetType(System.String))
            dtContacts.Columns.Add("Bus. Phone", GetType(System.String))
            dtContacts.Columns.Add("Mobile Phone", GetType(System.String))
            dtContacts.Columns.Add("Home Phone", GetType(System.String))
            dtContacts.Columns.Add("Email", GetType(System.String))
            dtContacts.Columns.Add("EntryID", GetType(System.String))
            dtContacts.Columns.Add("bNEW", GetType(System.String))
        End If

        If lstViewInbox.Columns.Count = 0 Then
            lstViewInbox.Columns.Add("Name", 150, HorizontalAlignment.Left)
            lstViewInbox.Columns.Add("Company", 150, HorizontalAlignment.Left)
            lstViewInbox.Columns.Add("Bus. Phone", 100, HorizontalAlignment.Left)
            lstViewInbox.Columns.Add("Mobile Phone", 100, HorizontalAlignment.Left)
            lstViewInbox.Columns.Add("Home Phone", 100, HorizontalAlignment.Left)
            lstViewInbox.Columns.Add("Email", 150, HorizontalAlignment.Left)
        End If
    End Sub

    ''' <summary>
    ''' The Outlook folder of a mail folder path of the tree, as the other Outlook actions map it:
    ''' any other path gives the Inbox.
    ''' </summary>
    Private Function GetOutlookMailFolder(ByVal objNamespace As Outlook.NameSpace, ByVal sFolder As String) As Outlook.MAPIFolder
        Select Case UCase(sFolder)
            Case "INBOX\DRAFTS"
                Return objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
            Case "INBOX\SENT ITEMS"
                Return objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)
            Case "INBOX\DELETED"
                Return objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
            Case Else
                Return objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        End Select
    End Function

    ''' <summary>
    ''' Shows the Outlook item sEntryID of the tree folder sFolder. A message is previewed in the
    ''' mail tabs and marked read, or, with bOpen, opened in the e-mail window: viewed (sFLAG ""),
    ''' answered ("REPLY") or forwarded ("FORWARD"), filled as OpenSelectedEmail fills it for a local
    ''' message. A contact, appointment or task shows its detail. False when the item is missing.
    ''' </summary>
    Private Function OpenOutlookEmail(ByVal sFolder As String, ByVal sEntryID As String, ByVal bOpen As Boolean, ByVal sFLAG As String) As Boolean
        Dim objOutlook As Outlook.Application
        Dim objNamespace As Outlook.NameSpace
        Dim oItem As Object
        Dim oMail As Outlook.MailItem
        Dim i As frmEmail

        Try
            Cursor.Current = Cursors.WaitCursor
            objOutlook = New Outlook.Application
            objNamespace = objOutlook.GetNamespace("MAPI")
            oItem = objNamespace.GetItemFromID(sEntryID)
            objNamespace.Logoff()

            If oItem Is Nothing Then
                MessageBox.Show("The item you selected does not exist in Outlook and cannot be opened." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View Outlook Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            If TypeOf oItem Is Outlook.ContactItem Then
                With CType(oItem, Outlook.ContactItem)
                    rtfOtherDetail.Text = "Name: " & .FullName & vbCrLf & "Company: " & .CompanyName & vbCrLf & _
                        "Bus. Phone: " & .BusinessTelephoneNumber & vbCrLf & "Mobile Phone: " & .MobileTelephoneNumber & vbCrLf & _
                        "Home Phone: " & .HomeTelephoneNumber & vbCrLf & "Email: " & .Email1Address
                End With
                Return True
            ElseIf TypeOf oItem Is Outlook.AppointmentItem Then
                With CType(oItem, Outlook.AppointmentItem)
                    rtfOtherDetail.Text = "Subject: " & .Subject & vbCrLf & "Start: " & .Start.ToString & vbCrLf & _
                        "End: " & .End.ToString & vbCrLf & "Categories: " & .Categories
                End With
                Return True
            ElseIf TypeOf oItem Is Outlook.TaskItem Then
                With CType(oItem, Outlook.TaskItem)
                    rtfOtherDetail.Text = "Subject: " & .Subject & vbCrLf & "Due Date: " & .DueDate.ToString & vbCrLf & _
                        "% Complete: " & .PercentComplete.ToString
                End With
                Return True
            End If

            oMail = CType(oItem, Outlook.MailItem)

            If Not bOpen Then
                If oMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then
                    HtmlPreview.InnerHtml = oMail.HTMLBody
                    rtfViewer.Text = oMail.HTMLBody
                Else
                    HtmlPreview.InnerHtml = oMail.Body
                    rtfViewer.Text = oMail.Body
                End If
                rtfPlainText.Text = oMail.Body
                If oMail.UnRead Then
                    oMail.UnRead = False
                    oMail.Save()
                End If
                If lstViewInbox.SelectedItems.Count > 0 Then
                    lstViewInbox.SelectedItems(0).Font = New Font(lstViewInbox.Font, FontStyle.Regular)
                End If
                Return True
            End If

            Select Case UCase(sFLAG)
                Case "REPLY"
                    frmEmail.bFORWARD_REPLY = "REPLY"
                    frmEmail.gTO_NAME = oMail.SenderName
                    frmEmail.gTO_EMAIL = oMail.SenderEmailAddress
                    frmEmail.gFROM_NAME = ""
                    frmEmail.gFROM_EMAIL = ""
                Case "FORWARD"
                    frmEmail.bFORWARD_REPLY = "FORWARD"
                    frmEmail.gTO_NAME = ""
                    frmEmail.gTO_EMAIL = ""
                    frmEmail.gFROM_NAME = ""
                    frmEmail.gFROM_EMAIL = ""
                Case Else
                    frmEmail.bFORWARD_REPLY = "FALSE"
                    frmEmail.gTO_NAME = ""
                    frmEmail.gTO_EMAIL = oMail.To
                    frmEmail.gFROM_NAME = oMail.SenderName
                    frmEmail.gFROM_EMAIL = oMail.SenderEmailAddress
            End Select

            frmEmail.gSUBJECT = oMail.Subject
            If oMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then
                frmEmail.gHTML = oMail.HTMLBody
            Else
                frmEmail.gHTML = oMail.Body
            End If
            frmEmail.gBODY = oMail.Body
            frmEmail.gATTACHFILE = ""
            frmEmail.gCLIENT_ID = CStr(0)
            frmEmail.bBULK = False

            i = New frmEmail
            i.Show()
            Return True

        Catch ex As Exception
            MessageBox.Show("Problem opening Outlook item - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - View Outlook Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Acts on the Outlook message sEntryID of the tree folder sFolder: "REPLY" and "FORWARD"
    ''' open it in the e-mail window, "PRINT" previews and prints it as the local mode prints, and
    ''' "DELETE" moves it to Deleted Items (from there it is removed). bOpen is not used.
    ''' </summary>
    Private Sub subOutlookItemAction(ByVal sFolder As String, ByVal sEntryID As String, ByVal bOpen As Boolean, ByVal sAction As String)
        Dim objOutlook As Outlook.Application
        Dim objNamespace As Outlook.NameSpace
        Dim oMail As Outlook.MailItem

        Select Case UCase(sAction)
            Case "REPLY", "FORWARD"
                OpenOutlookEmail(sFolder, sEntryID, True, sAction)
            Case "PRINT"
                If OpenOutlookEmail(sFolder, sEntryID, False, "") Then
                    HtmlPreview.DocumentPrint()
                End If
            Case "DELETE"
                objOutlook = New Outlook.Application
                objNamespace = objOutlook.GetNamespace("MAPI")
                oMail = CType(objNamespace.GetItemFromID(sEntryID), Outlook.MailItem)
                If oMail IsNot Nothing Then
                    oMail.Delete()
                End If
                objNamespace.Logoff()
                HtmlPreview.InnerHtml = ""
                rtfViewer.Text = ""
                rtfPlainText.Text = ""
        End Select
    End Sub

#End Region

#Region "  local folder tree "

    ''' <summary>
    ''' Redraws a folder node and its sub-folder nodes in the tree's own colours, taking away the
    ''' drop-target highlight that treeInbox_DragOver gives a node. In the local mode it also
    ''' gives a node without a Tag its folder path (a folder added with Add New Folder) and adds
    ''' the nodes of sub-folders made on disk since the tree was built.
    ''' </summary>
    Private Sub BuildFolderTree(ByVal fldrNode As TreeNode)
        Dim sFolder As String
        Dim sSubFolder As String
        Dim sName As String
        Dim nodeChild As TreeNode
        Dim bFound As Boolean

        If fldrNode Is Nothing Then Exit Sub

        fldrNode.BackColor = Color.Empty
        fldrNode.ForeColor = Color.Empty

        If bOUTLOOK = "0" Then
            sFolder = Application.StartupPath.ToString & "\Email\" & fldrNode.FullPath.ToString
            If fldrNode.Tag Is Nothing Then fldrNode.Tag = sFolder
            If Directory.Exists(sFolder) Then
                For Each sSubFolder In Directory.GetDirectories(sFolder)
                    sName = Path.GetFileName(sSubFolder)
                    bFound = False
                    For Each nodeChild In fldrNode.Nodes
                        If nodeChild.Text = sName Then bFound = True
                    Next
                    If Not bFound Then
                        fldrNode.Nodes.Add(sName).Tag = sSubFolder
                    End If
                Next
            End If
        End If

        For Each nodeChild In fldrNode.Nodes
            BuildFolderTree(nodeChild)
        Next
    End Sub

#End Region

End Class
