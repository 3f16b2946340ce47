Imports System.IO
Imports MimeKit
Imports obteLix
Imports Xunit

''' <summary>
''' The e-mail window's jobs as the user runs them: a message to a customer sent through the
''' stand-in mail server, a draft, the bulk mail behind its licence/trial check, the spell check.
''' </summary>
<Collection("Program mail folders")>
Public Class EmailJobTests

    ''' <summary>Logs in, with the administrator's own e-mail address as the sender's.</summary>
    Private Shared Function LogInAsSender() As frmMain
        Dim frmM As frmMain = MainWindow()
        ' Employee 1's e-mail becomes the From address that the e-mail window shows and sends
        ' with.
        globalClass.ExecuteParameterSQL("UPDATE tbEmployees SET employee_email = ? WHERE employee_id = 1", "admin@shop.test")
        Return frmM
    End Function

    <Fact>
    Public Sub CustomerEmail_SendsTheMessageWithItsAttachmentAndKeepsItInTheHistory()
        InProgram(Sub()
                      ' The mail folders are cleared before the test and again in Finally. This
                      ' way Single over Sent Items or Drafts finds only the file this test writes.
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frmM As frmMain = LogInAsSender()
                              ' Without this step sending fails with "Could not retrieve email
                              ' account information", as
                              ' Send_IsRefusedWithoutAValidRecipientOrAMailServer shows.
                              oServer.UseInSettings("admin@shop.test")
                              globalClass.ExecuteParameterSQL("UPDATE tbClientInfo SET contact_email = ? WHERE id = 1", "contact@sample.test")
                              ' The space in the file name must survive as the attachment's
                              ' FileName.
                              Dim sAttachment As String = Path.Combine(Folder, "price list.txt")
                              File.WriteAllText(sAttachment, "Widget 10.00")
                              ClickModule(frmM, "Customers")
                              Dim frmC As Form = ShownForm("frmCustomer")

                              ' The E-mail tool of the customer window opens the e-mail window
                              ' already addressed to the customer shown.
                              WhileShown("frmEmail", Sub() ClickTool(frmC, "E-mail"),
                                         Sub(frm)
                                             Assert.Equal("Sample Contact", Find(frm, "txtToName").Text)
                                             Assert.Equal("contact@sample.test", Find(frm, "txtToEmail").Text)
                                             Assert.Equal("admin@shop.test", Find(frm, "txtFromEmail").Text)
                                             Find(frm, "txtSubject").Text = "Your prices"
                                             Find(frm, "txtBodyPlain").Text = "Please find our prices attached."
                                             CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage3"), TabPage)
                                             ' Button1 on the attachments tab opens a file dialog,
                                             ' and the handler picks the written file in it.
                                             WhileShown("DialogForm", Sub() CType(Find(frm, "Button1"), Button).PerformClick(), Sub(dlg) PickFile(dlg, sAttachment))
                                             ' The attachment list holds a full path, so only the
                                             ' file name is compared.
                                             Assert.Equal("price list.txt", Path.GetFileName(CType(Find(frm, "lstAttachFiles"), ListView).Items(0).Text))
                                             CType(Find(frm, "cmdSend"), Button).PerformClick()
                                             Assert.Equal("The email was sent.", Messages.Single())
                                             Messages.Clear()
                                             ' A successful send closes the window, unlike the
                                             ' draft and refusal cases, where it stays open.
                                             Assert.False(frm.Visible)
                                         End Sub)

                              ' Single requires the server to have received exactly one message.
                              Dim oMail As MimeMessage = oServer.Messages().Single()
                              Assert.Equal("Your prices", oMail.Subject)
                              Assert.Equal("contact@sample.test", oMail.To.Mailboxes.Single().Address)
                              Assert.Equal("admin@shop.test", oMail.From.Mailboxes.Single().Address)
                              ' Trim drops any line break added around the plain body.
                              Assert.Equal("Please find our prices attached.", oMail.TextBody.Trim())
                              Dim oAttached As MimePart = oMail.Attachments.OfType(Of MimePart)().Single()
                              Assert.Equal("price list.txt", oAttached.FileName)
                              Using oContent As New MemoryStream()
                                  ' DecodeTo undoes the part's transfer encoding, so the bytes
                                  ' compared are the file's own text.
                                  oAttached.Content.DecodeTo(oContent)
                                  Assert.Equal("Widget 10.00", System.Text.Encoding.UTF8.GetString(oContent.ToArray()))
                              End Using

                              ' A copy for the inbox's Sent Items, and the customer's history.
                              Assert.Equal("Your prices", MimeMessage.Load(Directory.GetFiles(Path.Combine(EmailFolder, "Sent Items"), "*.eml").Single()).Subject)
                              ' Exactly one history row is expected for customer 1. It is written
                              ' with type_id 6, a title naming the recipient, and details
                              ' beginning with the subject and body.
                              Dim oHistory As DataRow = globalClass.FillParameterDataSet("SELECT * FROM tbClientHistory WHERE client_id = 1", "tbClientHistory").Tables(0).Rows.Cast(Of DataRow)().Single()
                              Assert.Equal(6, CInt(oHistory("type_id")))
                              Assert.Equal("Generated Letter for: Sample Contact <contact@sample.test>", oHistory("history_title"))
                              Assert.StartsWith("SUBJECT: Your prices BODY: Please find our prices attached.", CStr(oHistory("history_details")))
                          Finally
                              ' Runs even when an assertion fails, so a later test does not find
                              ' this test's mail files.
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' An attachment taken off the list (Delete key) stays off when another file is added after
    ''' it, and is not sent.
    ''' </summary>
    <Fact>
    Public Sub Attachments_ARemovedFileStaysOffWhenAnotherIsAddedAndIsNotSent()
        InProgram(Sub()
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frmM As frmMain = LogInAsSender()
                              oServer.UseInSettings("admin@shop.test")
                              ClickMenu(frmM, "Modules", "New E-mail")
                              Dim frm As Form = ShownForm("frmEmail")
                              Find(frm, "txtToEmail").Text = "bob@example.test"
                              Find(frm, "txtSubject").Text = "Our papers"
                              Find(frm, "txtBodyPlain").Text = "Attached."
                              CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage3"), TabPage)
                              Dim lvw As ListView = CType(Find(frm, "lstAttachFiles"), ListView)
                              ' Each file's content is its own name. Attach writes the file under
                              ' Folder and then picks it through the attachments dialog.
                              Dim Attach = Sub(sName As String)
                                               Dim sFile As String = Path.Combine(Folder, sName)
                                               File.WriteAllText(sFile, sName)
                                               WhileShown("DialogForm", Sub() CType(Find(frm, "Button1"), Button).PerformClick(), Sub(dlg) PickFile(dlg, sFile))
                                           End Sub
                              Attach("pricelist.txt")
                              Attach("terms.txt")
                              Attach("catalogue.txt")
                              ' The second item is terms.txt. Selecting it makes it the target of
                              ' the Delete key.
                              lvw.Items(1).Selected = True
                              ' OnKeyDown is protected, so reflection raises KeyDown with the
                              ' Delete key on the list, as a key press would.
                              GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lvw, New Object() {New KeyEventArgs(Keys.Delete)})
                              Attach("map.txt")
                              ' terms.txt must not come back when map.txt is added, and the
                              ' remaining items keep their order.
                              Assert.Equal({"pricelist.txt", "catalogue.txt", "map.txt"}, lvw.Items.Cast(Of ListViewItem)().Select(Function(i) Path.GetFileName(i.Text)))

                              CType(Find(frm, "cmdSend"), Button).PerformClick()
                              Assert.Equal("The email was sent.", Messages.Single())
                              Messages.Clear()
                              ' The sent parts must match the list in order, so the removed file
                              ' is not sent.
                              Assert.Equal({"pricelist.txt", "catalogue.txt", "map.txt"}, oServer.Messages().Single().Attachments.OfType(Of MimePart)().Select(Function(p) p.FileName))
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' Picking customer 1 from the search fills the recipient; Save Draft writes a Drafts file with
    ''' the customer's number in a header and adds no history row.
    ''' </summary>
    <Fact>
    Public Sub NewEmail_ToACustomerPickedFromTheSearchIsSavedAsADraft()
        InProgram(Sub()
                      MailFolders.Clear()
                      Try
                          Dim frmM As frmMain = LogInAsSender()
                          globalClass.ExecuteParameterSQL("UPDATE tbClientInfo SET contact_email = ? WHERE id = 1", "contact@sample.test")
                          ClickMenu(frmM, "Modules", "New E-mail")
                          Dim frm As Form = ShownForm("frmEmail")
                          ' The header shows the window is in single-message mode, not bulk.
                          Assert.Equal("Send Customer Email", Find(frm, "lblHeader").Text)
                          ' pictEmailTo opens the customer search, where the result row with text
                          ' "1" is chosen.
                          WhileShown("frmSearch_Customer", Sub() ClickControl(Find(frm, "pictEmailTo")),
                                     Sub(dlg)
                                         Dim lvw As ListView = CType(Find(dlg, "lvwResults"), ListView)
                                         lvw.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "1").Selected = True
                                         CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                     End Sub)
                          Assert.Equal("Sample Contact", Find(frm, "txtToName").Text)
                          Assert.Equal("contact@sample.test", Find(frm, "txtToEmail").Text)
                          Find(frm, "txtSubject").Text = "Visit next week"
                          Find(frm, "txtBodyPlain").Text = "Would Tuesday suit you?"
                          CType(Find(frm, "cmdSaveDraft"), Button).PerformClick()
                          Assert.Equal("The email was saved in the Drafts folder.", Messages.Single())
                          Messages.Clear()

                          ' Single requires exactly one .eml file in Drafts. The folder was
                          ' cleared at the start of the test.
                          Dim oDraft As MimeMessage = MimeMessage.Load(Directory.GetFiles(Path.Combine(EmailFolder, "Drafts"), "*.eml").Single())
                          Assert.Equal("Visit next week", oDraft.Subject)
                          Assert.Equal("contact@sample.test", oDraft.To.Mailboxes.Single().Address)
                          Assert.Equal("Would Tuesday suit you?", oDraft.TextBody.Trim())
                          ' The customer travels with the message, for the inbox to find again.
                          Assert.Equal("1", oDraft.Headers("CustNumber"))
                          ' A draft is neither sent nor kept in the customer's history.
                          Assert.Equal(0, globalClass.FillParameterDataSet("SELECT * FROM tbClientHistory", "tbClientHistory").Tables(0).Rows.Count)
                          ' Saving a draft leaves the window open.
                          Assert.True(frm.Visible)
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' A message without a valid recipient, or without a mail server in the settings, is not
    ''' sent: the user is told, and the window keeps the message.
    ''' </summary>
    <Fact>
    Public Sub Send_IsRefusedWithoutAValidRecipientOrAMailServer()
        InProgram(Sub()
                      ' No mail server is set up in this test, so the third send attempt fails on
                      ' the missing account.
                      MailFolders.Clear()
                      Try
                          ClickMenu(LogInAsSender(), "Modules", "New E-mail")
                          Dim frm As Form = ShownForm("frmEmail")
                          Find(frm, "txtSubject").Text = "Hello"
                          Dim cmdSend As Button = CType(Find(frm, "cmdSend"), Button)

                          ' With an empty recipient the send is refused before any other check.
                          cmdSend.PerformClick()
                          Assert.Equal("Please enter the email address to send to.", Messages.Single())
                          Messages.Clear()

                          ' An address without an @ is refused, and the message quotes it back.
                          Find(frm, "txtToEmail").Text = "bob.example"
                          cmdSend.PerformClick()
                          Assert.Equal("The email address bob.example is not valid." & vbCrLf & vbCrLf & "Please correct it and try again.", Messages.Single())
                          Messages.Clear()

                          ' A well-formed address passes the checks but meets the missing mail
                          ' settings. StartsWith is used because more text follows the first
                          ' sentence.
                          Find(frm, "txtToEmail").Text = "bob@example.test"
                          cmdSend.PerformClick()
                          Assert.StartsWith("Problem sending email - Could not retrieve email account information.", Messages.Single())
                          Messages.Clear()

                          Assert.True(frm.Visible)
                          Assert.Equal("Hello", Find(frm, "txtSubject").Text)
                          ' No Sent Items folder was created, so nothing was stored as sent.
                          Assert.False(Directory.Exists(Path.Combine(EmailFolder, "Sent Items")))
                      Finally
                          MailFolders.Clear()
                      End Try
                  End Sub)
    End Sub

    ''' <summary>
    ''' Bulk mail stays behind its licence check. Unregistered, the bulk window's Send is locked;
    ''' with a trial evaluation left, the bulk e-mail that the next window opens in (the mode stays
    ''' chosen) sends one merged message to each customer of the chosen category and uses the
    ''' evaluation up; with none left, Send is locked again.
    ''' </summary>
    <Fact>
    Public Sub BulkEmail_ToACategoryUsesUpATrialEvaluationAndNoneLeftIsRefused()
        InProgram(Sub()
                      MailFolders.Clear()
                      Using oServer As New MailTestServer()
                          Try
                              Dim frmM As frmMain = LogInAsSender()
                              oServer.UseInSettings("admin@shop.test")
                              ' One trial evaluation is stored. The bulk send below counts it down
                              ' to 0, and the last window then finds none left.
                              globalClass.ExecuteParameterSQL("UPDATE tbRegister SET sBulk = ?, nBulkTrialAttempts = ?", "TRIAL", 1)
                              ' Customers 2 and 3 are in Dealers and customer 1 is in Retail, so
                              ' choosing Dealers must reach exactly two customers.
                              globalClass.ExecuteParameterSQL("INSERT INTO refCustomerCategory (id, custcat_name, active) VALUES (1, 'Dealers', 1), (2, 'Retail', 1)")
                              globalClass.ExecuteParameterSQL("INSERT INTO tbClientInfo (id, nActive, client_isactive, client_name, contact_name, contact_email, address_city) VALUES (2, 1, 1, 'North Traders', 'Ann North', 'ann@north.test', 'Oslo'), (3, 1, 1, 'South Traders', 'Bob South', 'bob@south.test', 'Rome')")
                              globalClass.ExecuteParameterSQL("UPDATE tbClientInfo SET contact_email = ? WHERE id = 1", "contact@sample.test")
                              globalClass.ExecuteParameterSQL("INSERT INTO tbClientCategory (client_id, cat_id, subcat_id) VALUES (2, 1, 0), (3, 1, 0), (1, 2, 0)")

                              ' Unregistered, bulk send is locked in the window switched to bulk.
                              ClickMenu(frmM, "Modules", "New E-mail")
                              Dim frmNew As Form = ShownForm("frmEmail")
                              ' pictSwitch puts the window into bulk mode. That mode stays chosen,
                              ' which is why the window opened later from the customer window
                              ' starts as Bulk Email.
                              ClickControl(Find(frmNew, "pictSwitch"))
                              Assert.Equal("Bulk Email", Find(frmNew, "lblHeader").Text)
                              Assert.False(Find(frmNew, "cmdSend").Enabled)
                              Assert.True(Find(frmNew, "lblBulkSend").Visible)
                              CType(Find(frmNew, "cmdClose"), Button).PerformClick()

                              ClickModule(frmM, "Customers")
                              Dim frmC As Form = ShownForm("frmCustomer")
                              WhileShown("frmEmail", Sub() ClickTool(frmC, "E-mail"),
                                         Sub(frm)
                                             Assert.Equal("Bulk Email", Find(frm, "lblHeader").Text)
                                             Assert.Equal("You have 1 Trial Evaluations remaining.", Find(frm, "lblBulkSend").Text)
                                             Assert.True(Find(frm, "cmdSend").Enabled)
                                             ' The first bulk option is chosen before cmdBulk, and
                                             ' cmdBulk then opens the customer-category search.
                                             CType(Find(frm, "rdoTypeBulk1"), RadioButton).Checked = True
                                             WhileShown("frmSearch_CustomerType", Sub() CType(Find(frm, "cmdBulk"), Button).PerformClick(),
                                                        Sub(dlg)
                                                            ' Only the top-level nodes are searched, and
                                                            ' checking Dealers selects that category.
                                                            CType(Find(dlg, "treeCustomerSearch"), TreeView).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Dealers").Checked = True
                                                            CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                                        End Sub)
                                             Assert.Equal("Categories Selected", Find(frm, "txtToName").Text)
                                             ' COMPANY_NAME, CUSTOMER_NAME and CUSTOMER_CITY are
                                             ' replaced per recipient. Customer 2 gets "Spring
                                             ' offer for North Traders" and "Dear Ann North of
                                             ' Oslo, our prices drop."
                                             Find(frm, "txtSubject").Text = "Spring offer for COMPANY_NAME"
                                             Find(frm, "txtBodyPlain").Text = "Dear CUSTOMER_NAME of CUSTOMER_CITY, our prices drop."
                                             CType(Find(frm, "cmdSend"), Button).PerformClick()
                                             Assert.Equal("2 emails are queued and are being sent in the background.", Messages.Single())
                                             Messages.Clear()
                                         End Sub)
                              ' The messages are sent in the background, so the test waits for the
                              ' closing summary message.
                              WaitFor(Function() Messages.Count > 0, "the end of the bulk send")
                              Assert.Equal("Bulk email finished." & vbCrLf & vbCrLf & "Sent: 2" & vbCrLf & "Not sent: 0", Messages.Single())
                              Messages.Clear()

                              ' Sorting by subject fixes the order, so the comparison does not
                              ' depend on which message was sent first.
                              Dim lstSent = oServer.Messages().OrderBy(Function(m) m.Subject).ToList()
                              Assert.Equal({"Spring offer for North Traders", "Spring offer for South Traders"}, lstSent.Select(Function(m) m.Subject))
                              Assert.Equal({"ann@north.test", "bob@south.test"}, lstSent.Select(Function(m) m.To.Mailboxes.Single().Address))
                              Assert.Equal("Dear Ann North of Oslo, our prices drop.", lstSent(0).TextBody.Trim())
                              ' The evaluation count went from 1 to 0 through this one bulk send.
                              Assert.Equal(0, CInt(globalClass.FillParameterDataSet("SELECT nBulkTrialAttempts FROM tbRegister", "tbRegister").Tables(0).Rows(0)(0)))
                              Dim tblHistory As DataTable = globalClass.FillParameterDataSet("SELECT client_id, type_id, bulk_id FROM tbClientHistory ORDER BY client_id", "tbClientHistory").Tables(0)
                              ' Each recipient gets a history row of type 7. Customer 1, who is in
                              ' Retail, has none.
                              Assert.Equal({"2,7", "3,7"}, tblHistory.Rows.Cast(Of DataRow)().Select(Function(r) r("client_id").ToString() & "," & r("type_id").ToString()))
                              Dim oBulk As DataRow = globalClass.FillParameterDataSet("SELECT * FROM tbClientBulkEmail", "tbClientBulkEmail").Tables(0).Rows.Cast(Of DataRow)().Single()
                              ' The history rows point at the single tbClientBulkEmail row through
                              ' bulk_id. That row keeps the body unmerged, with its fields still
                              ' in place.
                              Assert.Equal(oBulk("bulk_id").ToString(), tblHistory.Rows(0)("bulk_id").ToString())
                              Assert.Equal("Dear CUSTOMER_NAME of CUSTOMER_CITY, our prices drop.", oBulk("bulk_plain"))

                              ' No evaluation left: Send is locked.
                              WhileShown("frmEmail", Sub() ClickTool(frmC, "E-mail"),
                                         Sub(frm)
                                             ' With no evaluation left, Send stays disabled and
                                             ' the label asks the user to call.
                                             Assert.False(Find(frm, "cmdSend").Enabled)
                                             Assert.Equal("Bulk Send button disabled.  Please call us to activate.", Find(frm, "lblBulkSend").Text)
                                         End Sub)
                          Finally
                              MailFolders.Clear()
                          End Try
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub SpellCheck_ChangesAMisspeltWordToTheDictionarysSuggestion()
        InProgram(Sub()
                      ' The spell check needs no mail server or mail folders, so none are set up
                      ' here.
                      ClickMenu(MainWindow(), "Modules", "New E-mail")
                      Dim frm As Form = ShownForm("frmEmail")
                      CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage1"), TabPage)
                      Find(frm, "txtBodyPlain").Text = "Thank you for your ordr."
                      ' The spell-check dialog is found by the name "Form", and its controls are
                      ' then reached by type, not by name.
                      WhileShown("Form", Sub() ClickControl(Find(frm, "pictSpellCheck")),
                                 Sub(dlg)
                                     Assert.Contains(dlg.Controls.OfType(Of Label)(), Function(l) l.Text = "Not in dictionary: ordr")
                                     Dim lst As ListBox = dlg.Controls.OfType(Of ListBox)().Single()
                                     ' "order" is chosen among the suggestions, and Change writes
                                     ' it into the body in place of "ordr".
                                     lst.SelectedItem = "order"
                                     dlg.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Change").PerformClick()
                                 End Sub)
                      ' The closing message counts the one misspelt word that was reported.
                      Assert.Equal("Done spell checking. 1 typing errors reported.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal("Thank you for your order.", Find(frm, "txtBodyPlain").Text)
                  End Sub)
    End Sub
End Class
