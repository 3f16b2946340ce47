Imports System.IO
Imports MimeKit
Imports obteLix
Imports Xunit

''' <summary>
''' The inbox's jobs as the user runs them: receiving by POP3 from the stand-in mail server,
''' preview, reply and forward, delete, folders, attaching an e-mail to a customer and creating a
''' customer from one; and the Outlook mode.
''' </summary>
<Collection("Program mail folders")>
Public Class InboxJobTests

    ''' <summary>A customer's request for prices, with a file attached.</summary>
    Private Shared Function PriceRequest() As MimeMessage
        ' Builds a multipart message from a plain body and one attachment. The body's "Name:" and
        ' "Company:" lines are the marker texts the mapping test enters, and the values after them
        ' are what it expects in the new customer. The attachment's name and contents are checked
        ' by the forward and attach-to-customer tests.
        Dim oMessage As New MimeMessage()
        oMessage.From.Add(New MailboxAddress("Carol Buyer", "carol@buyer.test"))
        oMessage.To.Add(New MailboxAddress("Sales", "sales@shop.test"))
        oMessage.Subject = "Price request"
        Dim oBody As New BodyBuilder()
        oBody.TextBody = "Please send your prices." & vbCrLf & "Name: Carol Buyer" & vbCrLf & "Company: Buyer Ltd" & vbCrLf
        ' The attachment bytes, "10 widgets" in UTF-8, are read back from the customer's kept copy
        ' and compared with an earlier file of the same name holding different text.
        oBody.Attachments.Add("specs.txt", System.Text.Encoding.UTF8.GetBytes("10 widgets"))
        oMessage.Body = oBody.ToMessageBody()
        Return oMessage
    End Function

    ''' <summary>
    ''' Builds a single-part plain-text message with no attachment. It is the second message in the
    ''' lists, and in the history test it is the mail whose row ends with an empty attachment field.
    ''' </summary>
    Private Shared Function Greeting() As MimeMessage
        Dim oMessage As New MimeMessage()
        oMessage.From.Add(New MailboxAddress("Dan Friend", "dan@friend.test"))
        oMessage.To.Add(New MailboxAddress("Sales", "sales@shop.test"))
        oMessage.Subject = "Hello"
        ' TextPart("plain") sets a text/plain body directly, without BodyBuilder, so this message
        ' has no multipart structure and no attachments.
        oMessage.Body = New TextPart("plain") With {.Text = "Hi there"}
        Return oMessage
    End Function

    ''' <summary>Messages as the inbox keeps them once received: .eml files in Email\Inbox.</summary>
    Private Shared Sub KeepInInbox(ByVal ParamArray arrMessages() As MimeMessage)
        ' Writes messages straight into the inbox folder on disk, bypassing the server, for tests
        ' that only need mail already received. Only the .eml files are written here; no index
        ' line is added.
        Dim sInbox As String = Path.Combine(EmailFolder, "Inbox")
        ' CreateDirectory does nothing when the folder already exists, so repeated calls in one
        ' test are harmless.
        Directory.CreateDirectory(sInbox)
        For Each oMessage As MimeMessage In arrMessages
            ' Each file gets a fresh GUID in "N" format (32 hex digits, no hyphens) as its name,
            ' so messages never collide and file order says nothing about message order.
            oMessage.WriteTo(Path.Combine(sInbox, Guid.NewGuid().ToString("N") & ".eml"))
        Next
    End Sub

    ''' <summary>
    ''' Reaches the inbox the way a user does, through the main window's module button, and returns
    ''' the shown form so later steps can look up its controls.
    ''' </summary>
    Private Shared Function OpenInbox() As Form
        ClickModule(MainWindow(), "Inbox")
        Return ShownForm("frmInbox")
    End Function

    Private Shared Function InboxList(ByVal frm As Form) As ListView
        ' Find returns a Control, so CType throws InvalidCastException if the control of that name
        ' is not a ListView.
        Return CType(Find(frm, "lstViewInbox"), ListView)
    End Function

    ''' <summary>Selects the message of that subject in the list.</summary>
    Private Shared Function SelectMessage(ByVal frm As Form, ByVal sSubject As String) As ListViewItem
        Dim lvw As ListView = InboxList(frm)
        ' Clearing first leaves the chosen item as the only selected one afterwards, even when the
        ' list allows several, so later toolbar clicks see just this message.
        lvw.SelectedItems.Clear()
        ' Matches on column index 1, the subject; column 0 holds the sender's name. Single throws
        ' when none or several items share the subject, so each test keeps its subjects distinct
        ' within the folder shown.
        Dim oItem As ListViewItem = lvw.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(1).Text = sSubject)
        oItem.Selected = True
        Return oItem
    End Function

    ''' <summary>
    ''' Covers the full receive path: two messages go to the test server and Receive Email fetches
    ''' them. The test then checks the list, the bold font, the notification count, the .eml files
    ''' and index, and that the server is emptied.
    ''' </summary>
    <Fact>
    Public Sub ReceiveEmail_FetchesTheServersMessagesKeepsAndListsThem()
        InProgram(Sub()
                      ' The same call is repeated in the Finally block, so it runs at both ends of
                      ' the test even when an assertion throws.
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frm As Form = OpenInbox()
                              ' The account in the settings is pointed at this server before any
                              ' click on Receive Email; delivering mail does not need it.
                              oServer.UseInSettings("sales@shop.test")
                              oServer.Deliver(PriceRequest())
                              oServer.Deliver(Greeting())
                              ' Delivery alone leaves the list empty; only the Receive Email click
                              ' below fills it.
                              Assert.Equal(0, InboxList(frm).Items.Count)

                              ClickTool(frm, "Receive Email")
                              Dim lvw As ListView = InboxList(frm)
                              ' Each item becomes "sender|subject" and the results are sorted, so
                              ' the check holds in whatever order the list shows the messages.
                              Assert.Equal({"Carol Buyer|Price request", "Dan Friend|Hello"}, lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text).OrderBy(Function(s) s))
                              ' New messages show in bold.
                              Assert.All(lvw.Items.Cast(Of ListViewItem)(), Sub(i) Assert.True(i.Font.Bold))
                              ' The count in the notification text matches the two delivered
                              ' messages.
                              Assert.Contains("Retrieved 2 new email messages.", Notifications())

                              ' Kept as .eml files under the Email folder, with their index, and taken off the server.
                              Dim arrFiles() As String = Directory.GetFiles(Path.Combine(EmailFolder, "Inbox"), "*.eml")
                              Assert.Equal(2, arrFiles.Length)
                              ' Each kept file is loaded back with MimeKit, and the one from the
                              ' price-request sender must carry its subject, so the file holds the
                              ' whole message.
                              Assert.Equal("Price request", arrFiles.Select(Function(f) MimeMessage.Load(f)).Single(Function(m) m.From.Mailboxes.Single().Address = "carol@buyer.test").Subject)
                              ' FlagLines reads the Inbox's index: one line per kept message, so
                              ' two here, matching the two files.
                              Assert.Equal(2, FlagLines("Inbox").Length)
                              ' The server is empty after the first receive, so this profile takes
                              ' mail off the server once it is kept.
                              Assert.Empty(oServer.Messages())

                              ' A second profile of the user on the same server leaves mail there; it finds nothing new.
                              globalClass.ExecuteParameterSQL("INSERT INTO zOptions (user_id, nActive, profile_desc, email_POP, email_POP_User, email_POP_Pass, email_Secure, email_LeavePOP) VALUES (1, 0, 'Copy', ?, ?, ?, 0, 1)", oServer.Host, MailTestServer.User, MailTestServer.Password)
                              ' The inserted profile has nActive 0 and email_LeavePOP 1, with the
                              ' same host and credentials. After one more delivery and receive,
                              ' the index holds three lines, so the single new message is kept
                              ' once, not once per profile.
                              oServer.Deliver(Greeting())
                              ClickTool(frm, "Receive Email")
                              Assert.Equal(3, FlagLines("Inbox").Length)
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' Receiving needs the account of the settings: without it, or with a password the server
    ''' refuses, the user is told and nothing is fetched.
    ''' </summary>
    <Fact>
    Public Sub ReceiveEmail_WithoutAnAccountOrWithAWrongPasswordFetchesNothing()
        InProgram(Sub()
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frm As Form = OpenInbox()
                              ' One message waits on the server through all three failed attempts;
                              ' the final checks show it is still there and the list is still
                              ' empty.
                              oServer.Deliver(Greeting())

                              ClickTool(frm, "Receive Email")
                              ' Without account settings, the receive shows two messages in order:
                              ' the first names the profile, here [Default], and the second points
                              ' the user to Admin/Settings.
                              Assert.StartsWith("Could not retrieve email login account information for - " & vbCrLf & vbCrLf & "[Default]", Messages(0))
                              Assert.StartsWith("Could not retrieve email account information.  Please review in the Admin/Settings area.", Messages(1))
                              Assert.Equal(2, Messages.Count)
                              ' The collected messages are cleared after each case, so the next
                              ' Single sees only that case's text.
                              Messages.Clear()

                              oServer.UseInSettings("sales@shop.test")
                              ' Only the password is changed, so the server refuses the login
                              ' while host and user stay right.
                              globalClass.ExecuteParameterSQL("UPDATE zOptions SET email_POP_Pass = ? WHERE user_id = 1", "wrong")
                              ClickTool(frm, "Receive Email")
                              Assert.Equal("Could not verify username and password.  Please contact your administrator.", Messages.Single())
                              Messages.Clear()

                              ' A secure profile does not log in over this server's plain connection.
                              globalClass.ExecuteParameterSQL("UPDATE zOptions SET email_POP_Pass = ?, email_Secure = 1 WHERE user_id = 1", MailTestServer.Password)
                              ' With the right password but email_Secure = 1, the error moves from
                              ' the login text to the connect text; the test keeps the two failure
                              ' branches apart this way.
                              ClickTool(frm, "Receive Email")
                              Assert.Equal("Could not connect to email server.  Please contact your administrator.", Messages.Single())
                              Messages.Clear()

                              Assert.Equal(0, InboxList(frm).Items.Count)
                              Assert.Single(oServer.Messages())
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' Previews a received message. Beforehand the item is bold and its index line ends in tab 1;
    ''' after a click on the list, the body is shown, the font is no longer bold and the line ends
    ''' in tab 0.
    ''' </summary>
    <Fact>
    Public Sub Preview_ShowsTheMessageAndMarksItRead()
        InProgram(Sub()
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frm As Form = OpenInbox()
                              oServer.UseInSettings("sales@shop.test")
                              oServer.Deliver(PriceRequest())
                              ClickTool(frm, "Receive Email")
                              Dim oItem As ListViewItem = SelectMessage(frm, "Price request")
                              Assert.True(oItem.Font.Bold)
                              ' The index line's last tab-separated field is 1 for this unread
                              ' message, and the preview below sets it to 0.
                              Assert.EndsWith(vbTab & "1", FlagLines("Inbox").Single())

                              ' The preview is checked only after this click on the list, with the
                              ' item already selected by SelectMessage.
                              ClickControl(InboxList(frm))
                              ' Only the start of the plain text is compared, so whatever follows
                              ' the two checked lines in the preview does not matter.
                              Assert.StartsWith("Please send your prices." & vbCrLf & "Name: Carol Buyer", Find(frm, "rtfPlainText").Text)
                              Assert.False(oItem.Font.Bold)
                              Assert.EndsWith(vbTab & "0", FlagLines("Inbox").Single())
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' Both Reply To and Forward open frmEmail filled from the selected message. They differ in
    ''' header, recipient, subject prefix and whether the attachment goes along.
    ''' </summary>
    <Fact>
    Public Sub ReplyAndForward_OpenTheEmailWindowFilledInFromTheMessage()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          ' The message is written straight into the inbox folder, so no server is
                          ' needed for reply or forward.
                          KeepInInbox(PriceRequest())
                          Dim frm As Form = OpenInbox()
                          SelectMessage(frm, "Price request")
                          ClickTool(frm, "Reply To")
                          Dim frmReply As Form = ShownForm("frmEmail")
                          Assert.Equal("Reply To Customer Email", Find(frmReply, "lblHeader").Text)
                          Assert.Equal("Carol Buyer", Find(frmReply, "txtToName").Text)
                          Assert.Equal("carol@buyer.test", Find(frmReply, "txtToEmail").Text)
                          Assert.Equal("RE: Price request", Find(frmReply, "txtSubject").Text)
                          ' The reply body quotes the original under a separator line, with the
                          ' original text starting on the next line.
                          Assert.Contains("<---------Original Message--------->" & vbCrLf & "Please send your prices.", Find(frmReply, "txtBodyPlain").Text)
                          ' A reply carries no attachments, even though the original message has
                          ' one.
                          Assert.Equal(0, CType(Find(frmReply, "lstAttachFiles"), ListView).Items.Count)
                          ' The reply window is closed before the forward, so only one frmEmail is
                          ' open when the next one is looked up.
                          CType(Find(frmReply, "cmdClose"), Button).PerformClick()

                          ' The message is selected again before Forward, the same way it was
                          ' before Reply To.
                          SelectMessage(frm, "Price request")
                          ClickTool(frm, "Forward")
                          Dim frmForward As Form = ShownForm("frmEmail")
                          Assert.Equal("Forward Customer Email", Find(frmForward, "lblHeader").Text)
                          ' A forward leaves the recipient empty for the user to fill in.
                          Assert.Equal("", Find(frmForward, "txtToEmail").Text)
                          Assert.Equal("FW: Price request", Find(frmForward, "txtSubject").Text)
                          ' The attachment goes with the forwarded message.
                          Assert.Equal("specs.txt", Path.GetFileName(CType(Find(frmForward, "lstAttachFiles"), ListView).Items.Cast(Of ListViewItem)().Single().Text))
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' A new e-mail, from the main window's menu or the inbox's toolbar, starts empty: the subject
    ''' and attachment of the message forwarded before it stay behind.
    ''' </summary>
    <Fact>
    Public Sub NewEmail_AfterAForwardStartsWithoutItsSubjectOrAttachment()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          KeepInInbox(PriceRequest())
                          Dim frm As Form = OpenInbox()
                          ' The same round runs twice, once for each way to open a new e-mail: the
                          ' main window's Modules menu first, then the inbox toolbar.
                          For Each openNew As Action In {Sub() ClickMenu(globalClass.frm_Main, "Modules", "New E-mail"), Sub() ClickTool(frm, "New Email")}
                              SelectMessage(frm, "Price request")
                              ' Each round forwards first and closes that window, so the form has
                              ' just held a subject and an attachment when the new e-mail opens.
                              ClickTool(frm, "Forward")
                              CType(Find(ShownForm("frmEmail"), "cmdClose"), Button).PerformClick()
                              openNew()
                              Dim frmNew As Form = ShownForm("frmEmail")
                              ' The new e-mail shows an empty subject and an empty attachment list
                              ' in both rounds.
                              Assert.Equal("", Find(frmNew, "txtSubject").Text)
                              Assert.Equal(0, CType(Find(frmNew, "lstAttachFiles"), ListView).Items.Count)
                              CType(Find(frmNew, "cmdClose"), Button).PerformClick()
                          Next
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' After a reply, a customer window's E-mail and a report's E-mail... open as new e-mails, and
    ''' the report goes out filed under no customer, not under the one e-mailed before it.
    ''' </summary>
    <Fact>
    Public Sub CustomerAndReportEmail_AfterAReplyOpenNewAndTheReportIsFiledUnderNoCustomer()
        InProgram(Sub()
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              KeepInInbox(PriceRequest())
                              Dim frm As Form = OpenInbox()
                              oServer.UseInSettings("sales@shop.test")
                              ' Employee 1 is given the same address as the account that sends
                              ' through the test server.
                              globalClass.ExecuteParameterSQL("UPDATE tbEmployees SET employee_email = ? WHERE employee_id = 1", "sales@shop.test")
                              SelectMessage(frm, "Price request")
                              ' A reply is opened and closed first, so both the customer window's
                              ' e-mail and the report's e-mail below follow a reply.
                              ClickTool(frm, "Reply To")
                              CType(Find(ShownForm("frmEmail"), "cmdClose"), Button).PerformClick()
                              ClickModule(globalClass.frm_Main, "Customers")
                              ' As used here, WhileShown takes an action that opens the named form
                              ' and a check run on that form. The customer window's E-mail tool
                              ' must open the plain send header, not the reply one.
                              WhileShown("frmEmail", Sub() ClickTool(ShownForm("frmCustomer"), "E-mail"),
                                         Sub(frmNew) Assert.Equal("Send Customer Email", Find(frmNew, "lblHeader").Text))
                              WhileShown("frmReportPreview", Sub() ClickMenu(globalClass.frm_Main, "Modules", "Reports"),
                                         Sub(frmReport)
                                             Dim tvw As TreeView = CType(Find(frmReport, "treeReportViewer"), TreeView)
                                             ' The report sits one level down in the tree: the top
                                             ' nodes are flattened to their children, and the one
                                             ' child with this text is selected.
                                             tvw.SelectedNode = tvw.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Single(Function(n) n.Text = "Customer Contact List")
                                             ' Viewing the report asks for a file; the dialog is
                                             ' answered with an HTML file in the test folder,
                                             ' after which a send form is expected to be shown.
                                             WhileShown("DialogForm", Sub() CType(Find(frmReport, "cmdViewReport"), Button).PerformClick(), Sub(dlg) PickFile(dlg, Path.Combine(Folder, "contacts.html")))
                                             Dim frmNew As Form = ShownForm("frmEmail")
                                             Assert.Equal("Send Customer Email", Find(frmNew, "lblHeader").Text)
                                             Find(frmNew, "txtToEmail").Text = "alice@example.test"
                                             Find(frmNew, "txtSubject").Text = "Customer contact list"
                                             ' The send goes through the test server set in the
                                             ' settings above; the one message it then holds is
                                             ' checked below.
                                             CType(Find(frmNew, "cmdSend"), Button).PerformClick()
                                             Assert.Equal("The email was sent.", Messages.Single())
                                             Messages.Clear()
                                         End Sub)
                              ' The message on the server has no CustNumber header, so the report
                              ' mail is filed under no customer.
                              Assert.Null(oServer.Messages().Single().Headers("CustNumber"))
                              ' The client history table stays empty, so the send also writes no
                              ' history row.
                              Assert.Equal(0, globalClass.FillParameterDataSet("SELECT history_id FROM tbClientHistory", "tbClientHistory").Tables(0).Rows.Count)
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheMessageFileAndItsIndexLine()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          KeepInInbox(PriceRequest(), Greeting())
                          Dim frm As Form = OpenInbox()
                          ' The item's Tag holds the path of its .eml file; it is read before the
                          ' delete so the file's removal can be checked afterwards.
                          Dim sFile As String = CStr(SelectMessage(frm, "Hello").Tag)
                          ClickTool(frm, "Delete")
                          ' The delete goes ahead once this confirmation, naming the subject, has
                          ' been shown.
                          Assert.Equal("Are you sure that you want to delete e-mail?" & vbCrLf & vbCrLf & "E-mail subject is: Hello", Messages.Single())
                          Messages.Clear()
                          Assert.Equal({"Price request"}, InboxList(frm).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                          Assert.False(File.Exists(sFile))
                          Assert.Single(Directory.GetFiles(Path.Combine(EmailFolder, "Inbox"), "*.eml"))
                          ' The index keeps exactly one line, the one for the remaining message.
                          Assert.Contains("Price request", FlagLines("Inbox").Single())

                          ' Nothing selected: nothing to delete.
                          InboxList(frm).SelectedItems.Clear()
                          ' With no item selected, Delete shows only a notice, and the test
                          ' expects no confirmation.
                          ClickTool(frm, "Delete")
                          Assert.StartsWith("An email has not been selected.", Messages.Single())
                          Messages.Clear()

                          ' A message without its line in the index is deleted all the same.
                          File.WriteAllText(Path.Combine(EmailFolder, "Inbox", "flags.dat"), "")
                          SelectMessage(frm, "Price request")
                          ClickTool(frm, "Delete")
                          Assert.StartsWith("Are you sure that you want to delete e-mail?", Messages.Single())
                          Messages.Clear()
                          ' The file is gone even though the index had no line for it.
                          Assert.Empty(Directory.GetFiles(Path.Combine(EmailFolder, "Inbox"), "*.eml"))
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>A folder added under the Inbox, and a message moved into it by dragging it there.</summary>
    <Fact>
    Public Sub Folders_AddAFolderAndMoveAMessageIntoIt()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          KeepInInbox(PriceRequest(), Greeting())
                          Dim frm As Form = OpenInbox()
                          Dim tvw As TreeView = CType(Find(frm, "treeInbox"), TreeView)
                          ' Nodes(0) is the Inbox root; Add New Folder in the context menu adds
                          ' the folder under the selected node.
                          tvw.SelectedNode = tvw.Nodes(0)
                          ' The name dialog is found as a plain Form with exactly one TextBox; its
                          ' AcceptButton confirms the name.
                          WhileShown("Form", Sub() tvw.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Add New Folder").PerformClick(),
                                     Sub(dlg)
                                         Assert.Equal("Inbox - Add folder", dlg.Text)
                                         dlg.Controls.OfType(Of TextBox)().Single().Text = "Quotes"
                                         CType(dlg.AcceptButton, Button).PerformClick()
                                     End Sub)
                          Dim nodeQuotes As TreeNode = tvw.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Quotes")
                          ' The new node has a matching directory of the same name under the Inbox
                          ' folder on disk.
                          Assert.True(Directory.Exists(Path.Combine(EmailFolder, "Inbox", "Quotes")))

                          ' Dragging the message from the list and dropping it on the folder.
                          tvw.SelectedNode = tvw.Nodes(0)
                          ' Expanding the Inbox and pumping gives the Quotes node on-screen
                          ' bounds, which the drop point below is computed from.
                          tvw.Nodes(0).Expand()
                          Pump(100)
                          Dim oItem As ListViewItem = SelectMessage(frm, "Price request")
                          ' The drag data is the ListViewItem itself, as a drag from the list
                          ' would carry it.
                          Dim oDrag As New DataObject(oItem)
                          ' The point is 5 pixels in from the node's left edge and at its vertical
                          ' middle, converted to screen coordinates for DragEventArgs. For a node
                          ' with Top 18 and Height 16, y is 18 + 16 \ 2 = 26 before conversion.
                          Dim ptDrop As Drawing.Point = tvw.PointToScreen(New Drawing.Point(nodeQuotes.Bounds.Left + 5, nodeQuotes.Bounds.Top + nodeQuotes.Bounds.Height \ 2))
                          ' Key state 0 means no mouse or modifier keys held; Move is the allowed
                          ' effect and None the current one.
                          Dim oDrop As New DragEventArgs(oDrag, 0, ptDrop.X, ptDrop.Y, DragDropEffects.Move, DragDropEffects.None)
                          For Each sEvent As String In {"OnDragEnter", "OnDragDrop"}
                              ' OnDragEnter and OnDragDrop are protected members of Control, so
                              ' they are called by reflection, enter before drop as in a real
                              ' drag, with the same event args.
                              GetType(Control).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tvw, New Object() {oDrop})
                          Next
                          Pump(100)

                          ' After the move, the Inbox keeps one file and Quotes holds the moved
                          ' message, and each folder's index has exactly its own line.
                          Assert.Single(Directory.GetFiles(Path.Combine(EmailFolder, "Inbox"), "*.eml"))
                          Assert.Equal("Price request", MimeMessage.Load(Directory.GetFiles(Path.Combine(EmailFolder, "Inbox", "Quotes"), "*.eml").Single()).Subject)
                          Assert.Contains("Hello", FlagLines("Inbox").Single())
                          Assert.Contains("Price request", FlagLines(Path.Combine("Inbox", "Quotes")).Single())
                          ' The list is the Inbox's again, without the message.
                          Assert.Equal({"Hello"}, InboxList(frm).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))

                          ' A second new folder is deleted once the user confirms.
                          tvw.SelectedNode = tvw.Nodes(0)
                          WhileShown("Form", Sub() tvw.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Add New Folder").PerformClick(),
                                     Sub(dlg)
                                         dlg.Controls.OfType(Of TextBox)().Single().Text = "Orders"
                                         CType(dlg.AcceptButton, Button).PerformClick()
                                     End Sub)
                          tvw.SelectedNode = tvw.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Orders")
                          ' Delete in the context menu acts on the selected node, here Orders, and
                          ' asks for confirmation first.
                          tvw.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Delete").PerformClick()
                          Assert.StartsWith("Are you sure that you want to delete folder?", Messages.Single())
                          Messages.Clear()
                          Assert.False(Directory.Exists(Path.Combine(EmailFolder, "Inbox", "Orders")))
                          ' Only Orders is removed; Quotes stays in the tree.
                          Assert.Equal({"Quotes"}, tvw.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub AttachEmailToCustomer_WritesTheMessageIntoTheCustomersHistory()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          KeepInInbox(PriceRequest(), Greeting())
                          Dim frm As Form = OpenInbox()
                          ' An earlier mail's file of the same name, kept with the customer's pictures.
                          Dim sEarlier As String = Path.Combine(globalClass.gIMAGE_PATH, "specs.txt")
                          File.WriteAllText(sEarlier, "5 gadgets")
                          ' Both messages are attached in turn through the customer search dialog,
                          ' picking the result row whose first column is "1".
                          For Each sSubject As String In {"Price request", "Hello"}
                              SelectMessage(frm, sSubject)
                              WhileShown("frmSearch_Customer", Sub() ClickTool(frm, "Attach Email", "Attach Email to Customer"),
                                         Sub(dlg)
                                             CType(Find(dlg, "lvwResults"), ListView).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "1").Selected = True
                                             CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                         End Sub)
                              Assert.Equal("Success!  Attached 1 email(s) to Customer.", Messages.Single())
                              Messages.Clear()
                          Next

                          ' A mail without an attachment is filed too, naming none.
                          Assert.EndsWith(" ATTACHMENT: ", CStr(globalClass.FillParameterDataSet("SELECT history_details FROM tbClientHistory WHERE history_details LIKE 'SUBJECT: Hello%'", "tbClientHistory").Tables(0).Rows.Cast(Of DataRow)().Single()(0)))
                          ' The price request's row for customer 1 holds the type, a title naming
                          ' the sender, and details with the SUBJECT, BODY and ATTACHMENT sections
                          ' run together on one line.
                          Dim oHistory As DataRow = globalClass.FillParameterDataSet("SELECT * FROM tbClientHistory WHERE client_id = 1 AND history_details LIKE 'SUBJECT: Price%'", "tbClientHistory").Tables(0).Rows.Cast(Of DataRow)().Single()
                          Assert.Equal(6, CInt(oHistory("type_id")))
                          Assert.Equal("Generated Letter for: Carol Buyer <carol@buyer.test>", oHistory("history_title"))
                          Assert.StartsWith("SUBJECT: Price request BODY: Please send your prices.", CStr(oHistory("history_details")))
                          ' The attached file is kept with the customer's pictures, under its message's name, and
                          ' named in the history; the earlier file stays as it was.
                          Dim sKept As String = Split(CStr(oHistory("history_details")), "ATTACHMENT: ").Last()
                          ' The text after the last "ATTACHMENT: " is the kept file's path. It
                          ' starts with the image path as FilePathCheck formats it and ends in
                          ' "_specs.txt", so the file name gets a prefix ahead of the attachment's
                          ' own name.
                          Assert.StartsWith(globalClass.FilePathCheck(globalClass.gIMAGE_PATH), sKept)
                          Assert.EndsWith("_specs.txt", sKept)
                          ' The new copy holds the attachment's bytes, while the earlier file
                          ' keeps its own text.
                          Assert.Equal("10 widgets", File.ReadAllText(sKept))
                          Assert.Equal("5 gadgets", File.ReadAllText(sEarlier))
                          ' Both files are deleted here; the Finally block only calls
                          ' MailFolders.Clear.
                          File.Delete(sKept)
                          File.Delete(sEarlier)
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' The mappings name the text before each field in a message (Manage Mappings); Create New
    ''' Customer finds them in the selected message and, once the user confirms, makes the customer.
    ''' </summary>
    <Fact>
    Public Sub CreateNewCustomer_FromAnEmailThroughTheMappings()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          KeepInInbox(PriceRequest())
                          Dim frm As Form = OpenInbox()
                          ' Manage Mappings opens frmEmailMappings for editing. Each field has a
                          ' text box for its marker text and a check box to turn it on; only
                          ' contact name and company are set.
                          WhileShown("frmEmailMappings", Sub() ClickTool(frm, "Attach Email", "Manage Mappings"),
                                     Sub(dlg)
                                         Find(dlg, "txtMap_ContactName").Text = "Name:"
                                         CType(Find(dlg, "chkMap_ContactName"), CheckBox).Checked = True
                                         Find(dlg, "txtMap_CompanyName").Text = "Company:"
                                         CType(Find(dlg, "chkMap_CompanyName"), CheckBox).Checked = True
                                         CType(Find(dlg, "cmdApply"), Button).PerformClick()
                                         Assert.StartsWith("Success!  The email mappings data have been saved.", Messages.Single())
                                         Messages.Clear()
                                     End Sub)

                          SelectMessage(frm, "Price request")
                          ' Create New Customer opens the same form, filled with the text found
                          ' after each enabled marker in the selected message.
                          WhileShown("frmEmailMappings", Sub() ClickTool(frm, "Attach Email", "Create New Customer"),
                                     Sub(dlg)
                                         Assert.Equal("Carol Buyer", Find(dlg, "txtMap_ContactName").Text)
                                         Assert.Equal("Buyer Ltd", Find(dlg, "txtMap_CompanyName").Text)
                                         ' In this mode Apply creates the customer rather than
                                         ' saving mappings.
                                         CType(Find(dlg, "cmdApply"), Button).PerformClick()
                                         Assert.StartsWith("Success!  The email mapped to a New Customer.", Messages.Single())
                                         Messages.Clear()
                                     End Sub)

                          ' Customer 1 exists before the test, so the new customer is the only row
                          ' with another id.
                          Dim oCustomer As DataRow = globalClass.FillParameterDataSet("SELECT * FROM tbClientInfo WHERE id <> 1", "tbClientInfo").Tables(0).Rows.Cast(Of DataRow)().Single()
                          Assert.Equal("Carol Buyer", oCustomer("contact_name"))
                          Assert.Equal("Buyer Ltd", oCustomer("client_name"))
                          ' Fields not mapped stay empty; the country defaults.
                          Assert.Equal("", oCustomer("address_city"))
                          Assert.Equal("US", oCustomer("address_country"))

                          ' Mappings that the database does not take are not reported saved.
                          globalClass.ExecuteParameterSQL("CREATE TRIGGER tgMappingRefused BEFORE INSERT ON tbClientEmailMappings BEGIN SELECT RAISE(ABORT, 'disk full'); END")
                          ' The trigger aborts every insert into the mappings table. Apply then
                          ' shows the problem text instead of success, and the dialog is closed by
                          ' hand.
                          WhileShown("frmEmailMappings", Sub() ClickTool(frm, "Attach Email", "Manage Mappings"),
                                     Sub(dlg)
                                         CType(Find(dlg, "cmdApply"), Button).PerformClick()
                                         Assert.StartsWith("Saving the email mappings data has encountered problems.", Messages.Single())
                                         Messages.Clear()
                                         dlg.Close()
                                     End Sub)
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' With the settings on Outlook (Admin Settings' second Outlook choice, kept in the settings
    ''' file), the inbox lists Outlook's folders and sending hands the message to Outlook, which
    ''' files it in Sent Items.
    ''' </summary>
    <Fact>
    Public Sub OutlookMode_TheInboxListsOutlookAndSendingFilesTheMessageInSentItems()
        InProgram(Sub()
                      ' OUTLOOK_STORE is set to a folder under the test folder before any Outlook
                      ' object is created.
                      Environment.SetEnvironmentVariable("OUTLOOK_STORE", Path.Combine(Folder, "outlook"))
                      ' All three Outlook keys are written as 1 under General in the settings file
                      ' before the inbox opens.
                      For Each sKey As String In {"Outlook", "Outlook_POP", "Outlook_SMTP"}
                          INIFileInteropVB.INIWrapper.WriteINIValue(globalClass.gINI_FILE, "General", sKey, "1")
                      Next
                      Dim oOutlook As New Microsoft.Office.Interop.Outlook.Application()
                      Dim oNamespace As Microsoft.Office.Interop.Outlook.NameSpace = oOutlook.GetNamespace("MAPI")
                      ' Items.Add(0) adds an item of type olMailItem (0) to Outlook's default
                      ' Inbox; it is filled as an unread plain-text mail.
                      Dim oArrived As Microsoft.Office.Interop.Outlook.MailItem = CType(oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Items.Add(0), Microsoft.Office.Interop.Outlook.MailItem)
                      oArrived.Subject = "Order confirmation"
                      oArrived.Body = "We ordered 10 widgets."
                      oArrived.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain
                      oArrived.SenderName = "Carol Buyer"
                      oArrived.SenderEmailAddress = "carol@buyer.test"
                      oArrived.ReceivedTime = Now
                      oArrived.UnRead = True
                      ' Saving gives the item an EntryID, which is used later to read it back.
                      oArrived.Save()

                      Dim frm As Form = OpenInbox()
                      Dim tvw As TreeView = CType(Find(frm, "treeInbox"), TreeView)
                      ' In this mode the tree's top level lists four Outlook folders instead of
                      ' the mail folders on disk.
                      Assert.Equal({"Inbox", "Calendar", "Contacts", "Tasks"}, tvw.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                      Dim oItem As ListViewItem = SelectMessage(frm, "Order confirmation")
                      Assert.Equal("Carol Buyer", oItem.Text)
                      Assert.True(oItem.Font.Bold)
                      ClickControl(InboxList(frm))
                      Assert.Equal("We ordered 10 widgets.", Find(frm, "rtfPlainText").Text)
                      ' The item is fetched again by EntryID, so the check reads Outlook's stored
                      ' state: the preview cleared UnRead.
                      Assert.False(CType(oNamespace.GetItemFromID(oArrived.EntryID), Microsoft.Office.Interop.Outlook.MailItem).UnRead)

                      ClickTool(frm, "New Email")
                      Dim frmNew As Form = ShownForm("frmEmail")
                      Find(frmNew, "txtFromEmail").Text = "sales@shop.test"
                      Find(frmNew, "txtToEmail").Text = "carol@buyer.test"
                      Find(frmNew, "txtSubject").Text = "Your widgets"
                      Find(frmNew, "txtBodyPlain").Text = "They leave today."
                      CType(Find(frmNew, "cmdSend"), Button).PerformClick()
                      Assert.Equal("The email was sent.", Messages.Single())
                      Messages.Clear()

                      ' Sent Items holds exactly one mail, the one just sent, with the subject,
                      ' recipient and body entered.
                      Dim oSent As Microsoft.Office.Interop.Outlook.MailItem = oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Microsoft.Office.Interop.Outlook.MailItem)().Single()
                      Assert.Equal("Your widgets", oSent.Subject)
                      Assert.Equal("carol@buyer.test", oSent.To)
                      Assert.Equal("They leave today.", oSent.Body)
                      ' Sent Items is a child of the Inbox node; selecting it and pumping lets the
                      ' list reload with that folder's mail.
                      tvw.SelectedNode = tvw.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sent Items")
                      Pump(100)
                      Assert.Equal({"Your widgets"}, InboxList(frm).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                  End Sub)
    End Sub
End Class
