Imports System.IO
Imports obteLix
Imports Xunit

''' <summary>
''' The main window's modules, opened as the user opens them (module list, menus), each with its
''' first data from the new database.
''' </summary>
Public Class ModuleWindowTests
    Inherits UserSteps

    ''' <summary>The page of the main window that holds the module window, and its title.</summary>
    Private Shared Function PageTitle(ByVal frm As Form) As String
        ' The module window sits inside a tab page, as the TabControl cast in the closing tests
        ' shows, so the title asserted is that page's text. Every title checked here carries one
        ' leading and one trailing space, e.g. " Customer - 1 ".
        Return frm.Parent.Text
    End Function

    ''' <summary>
    ''' Opening Customers shows the first customer from the new database. The page title and the id
    ''' box both read 1, and the results counter reads "1 of 1", so that customer is the only one
    ''' listed.
    ''' </summary>
    <Fact>
    Public Sub Customers_OpensWithTheSeededCustomer()
        InProgram(Sub()
                      ClickModule(MainWindow(), "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      Assert.Equal(" Customer - 1 ", PageTitle(frm))
                      Assert.Equal("1", Find(frm, "txtClientId").Text)
                      Assert.Equal("Sample Company", Find(frm, "txtCompany1").Text)
                      Assert.Equal("Sample Contact", Find(frm, "txtClientName").Text)
                      Assert.Equal("Results: 1 of 1", Find(frm, "txtResults").Text)
                  End Sub)
    End Sub

    ''' <summary>
    ''' The first price label keeps "Price 1", while the other three carry the names the settings
    ''' give them. The fourth, "Reconditioned", is the same value the Admin Settings test reads in
    ''' txtPrice4.
    ''' </summary>
    <Fact>
    Public Sub Inventory_OpensWithThePriceLabelsAndItemTypes()
        InProgram(Sub()
                      ClickModule(MainWindow(), "Inventory")
                      Dim frm As Form = ShownForm("frmInventory")
                      Assert.Equal(" Item # - 1 ", PageTitle(frm))
                      Assert.Equal(New String() {"Price 1", "New", "GWC", "Reconditioned"}, {Find(frm, "lblPrice1").Text, Find(frm, "lblPrice2").Text, Find(frm, "lblPrice3").Text, Find(frm, "lblPrice4").Text})
                      ' Only the count of item types is pinned, five entries, and not their texts.
                      Assert.Equal(5, CType(Find(frm, "cboItemType"), ComboBox).Items.Count)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Each module has its own close control: Button6 on the inventory window and the toolbar's
    ''' Close on the customer window. After each close, the main window must still be visible.
    ''' Reopening Customers after its close must show the first customer again in a fresh window,
    ''' because the old one is disposed.
    ''' </summary>
    <Fact>
    Public Sub InventoryAndCustomer_CloseButtonsCloseOnlyTheirWindow()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ClickModule(frmM, "Inventory")
                      Dim frm As Form = ShownForm("frmInventory")
                      CType(Find(frm, "Button6"), Button).PerformClick()
                      ' The close is given time to run before IsDisposed is read; checked at once,
                      ' the window could still be alive.
                      Pump(300)
                      Assert.True(frm.IsDisposed)
                      Assert.True(frmM.Visible)
                      ClickModule(frmM, "Customers")
                      frm = ShownForm("frmCustomer")
                      Assert.Equal("Sample Contact", Find(frm, "txtClientName").Text)
                      ClickTool(frm, "Close")
                      Pump(300)
                      Assert.True(frm.IsDisposed)
                      Assert.True(frmM.Visible)
                      ClickModule(frmM, "Customers")
                      Assert.Equal("Sample Contact", Find(ShownForm("frmCustomer"), "txtClientName").Text)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Two customer windows are open: the first from the module list, the second from the menu.
    ''' Each is edited, saved and closed in turn, the right-hand one first. The program must stay up
    ''' after each close.
    ''' </summary>
    <Fact>
    Public Sub Customer_ClosedRightAfterASaveLeavesTheProgramRunning()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ClickModule(frmM, "Customers")
                      Dim frm1 As Form = ShownForm("frmCustomer")
                      ClickMenu(frmM, "Customer", "Open Customer Window")
                      ' The right-hand window, then the one left alone.
                      For Each frm As Form In {ShownForm("frmCustomer"), frm1}
                          ' The text typed into each window includes its own page title, so the
                          ' stored value shows which window saved last.
                          TypeIn(frm, "txtTitle", "Buyer" & frm.Parent.Text)
                          ClickTool(frm, "Save")
                          ' The save's messages are dropped here; this test checks the close after
                          ' the save, not what the save reported.
                          Messages.Clear()
                          ClickTool(frm, "Close")
                          Pump(300)
                          Assert.True(frm.IsDisposed)
                      Next
                      Assert.True(frmM.Visible)
                      ' frm1 saves last, so the row keeps its text: "Buyer" followed by its page
                      ' text " Customer - Sample Contact ".
                      Assert.Equal("Buyer Customer - Sample Contact ", Rows("SELECT contact_title FROM tbClientInfo WHERE id = 1").Single()(0))
                  End Sub)
    End Sub

    ''' <summary>Closing the selected left window of two shows the other one, which closes too.</summary>
    <Fact>
    Public Sub InventoryAndCustomer_ClosingTheLeftOfTwoShowsTheOther()
        ' The same steps run for Inventory and then for Customers, each time with two windows of
        ' the module open.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      For Each arrModule As String() In {New String() {"Inventory", "frmInventory"}, New String() {"Customers", "frmCustomer"}}
                          ClickModule(frmM, arrModule(0))
                          Dim frm1 As Form = ShownForm(arrModule(1))
                          ' The menu's name is the module label with a trailing "s" trimmed:
                          ' "Customers" becomes "Customer", and "Inventory" is unchanged. This
                          ' gives "Open Customer Window" and "Open Inventory Window".
                          Dim sMenu As String = arrModule(0).TrimEnd("s"c)
                          ClickMenu(frmM, sMenu, "Open " & sMenu & " Window")
                          Dim frm2 As Form = ShownForm(arrModule(1))
                          ' The form's parent is a tab page, and that page's parent is the
                          ' TabControl that holds both windows. Selecting index 0 makes the left
                          ' window the current one before it is closed.
                          Dim tc As TabControl = CType(frm1.Parent.Parent, TabControl)
                          tc.SelectedIndex = 0
                          Pump(100)
                          If TypeOf frm1 Is frmInventory Then
                              CType(Find(frm1, "Button6"), Button).PerformClick()
                          Else
                              ClickTool(frm1, "Close")
                          End If
                          Pump(300)
                          Assert.True(frm1.IsDisposed)
                          ' Once the left window is gone, the remaining window and its page must
                          ' be visible. Its page must be the selected tab, and its results box
                          ' must have been filled.
                          Assert.True(frm2.Visible AndAlso frm2.Parent.Visible, arrModule(1) & " left is not shown")
                          Assert.Same(frm2.Parent, tc.SelectedTab)
                          Assert.StartsWith("Results: ", Find(frm2, "txtResults").Text)
                      Next
                  End Sub)
    End Sub

    ''' <summary>Closing the right window of two leaves the left one as the one the module's menu saves.</summary>
    <Fact>
    Public Sub InventoryAndCustomer_ClosingTheRightOfTwoLeavesTheLeftForTheMenus()
        ' A category and item 1 are added first, so the inventory window has a record for its Save
        ' menu to write. The customer side uses the first customer.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refInventoryCategory (id, cat_name, nRank, nTop, nActive) VALUES (1, 'Lamps', 1, 0, 1)")
                      Sql("INSERT INTO tbInventory (id, item_num, [description], cat_id, nActive) VALUES (1, 'A-100', 'Lamp', 1, 1)")
                      ' Each entry holds four things: the module label, the form's name, the noun
                      ' in the Save menu ("Save Item", "Save Customer") and the box to edit.
                      For Each arrModule As String() In {New String() {"Inventory", "frmInventory", "Item", "txtDescription"}, New String() {"Customers", "frmCustomer", "Customer", "txtTitle"}}
                          ClickModule(frmM, arrModule(0))
                          Dim frm1 As Form = ShownForm(arrModule(1))
                          Dim sMenu As String = arrModule(0).TrimEnd("s"c)
                          ClickMenu(frmM, sMenu, "Open " & sMenu & " Window")
                          Dim frm2 As Form = ShownForm(arrModule(1))
                          If TypeOf frm2 Is frmInventory Then
                              CType(Find(frm2, "Button6"), Button).PerformClick()
                          Else
                              ClickTool(frm2, "Close")
                          End If
                          Pump(300)
                          ' After the right window closes, the first panel of the status bar must
                          ' name the left window's page. This shows that the left window is the
                          ' one the module now treats as current.
                          Assert.Equal(frm1.Parent.Text, CType(Find(frmM, "StatusBar1"), StatusBar).Panels(0).Text)
                          TypeIn(frm1, arrModule(3), "Kept")
                          ClickMenu(frmM, sMenu, "Save " & arrModule(2))
                          ' The menu save must raise no message at all, which it would if it still
                          ' aimed at the closed window.
                          Assert.Empty(Messages)
                      Next
                      ' Both rows hold "Kept", so each Save menu wrote through the window that was
                      ' left open.
                      Assert.Equal("Kept", Rows("SELECT [description] FROM tbInventory WHERE id = 1").Single()(0))
                      Assert.Equal("Kept", Rows("SELECT contact_title FROM tbClientInfo WHERE id = 1").Single()(0))
                  End Sub)
    End Sub

    ''' <summary>Customer > New Customer with another module on screen adds in the customer window, shown.</summary>
    <Fact>
    Public Sub Customer_NewFromTheMenuShowsTheCustomerWindow()
        ' The customer window is opened and then covered by Inventory. New Customer from the menu
        ' must bring its holder back into view: three parents up, above the tab page and the
        ' TabControl. The name box must also be empty for the new record.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ClickModule(frmM, "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      ClickModule(frmM, "Inventory")
                      ClickMenu(frmM, "Customer", "New Customer")
                      Assert.True(frm.Parent.Parent.Parent.Visible)
                      Assert.Equal("", Find(frm, "txtClientName").Text)
                  End Sub)
    End Sub

    ''' <summary>New Item with the customer window on screen, and New Customer with the inventory window, are saved by their menu.</summary>
    <Fact>
    Public Sub InventoryAndCustomer_NewFromTheMenuOverTheOtherIsSavedByTheMenu()
        ' The category "Lamps" is added so that cboCategory has an entry to choose; no item exists
        ' yet. Each New is issued while the other module's window is on screen, and each record is
        ' saved through the menu alone.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refInventoryCategory (id, cat_name, nRank, nTop, nActive) VALUES (1, 'Lamps', 1, 0, 1)")
                      ClickModule(frmM, "Customers")
                      Dim frmC As Form = ShownForm("frmCustomer")
                      ClickModule(frmM, "Inventory")
                      Dim frmI As Form = ShownForm("frmInventory")
                      ClickMenu(frmM, "Customer", "New Customer")
                      TypeIn(frmC, "txtClientName", "Dana White")
                      ClickMenu(frmM, "Customer", "Save Customer")
                      ClickMenu(frmM, "Inventory", "New Item")
                      TypeIn(frmI, "txtDescription", "Wall lamp")
                      Choose(frmI, "cboCategory", "Lamps")
                      ClickMenu(frmM, "Inventory", "Save Item")
                      ' Single() requires the new item to be the only inventory row, since none
                      ' was added before.
                      Assert.Equal("Wall lamp", Rows("SELECT [description] FROM tbInventory").Single()(0))
                      ' The first customer holds id 1, so the customer added here is read back at
                      ' id 2.
                      Assert.Equal("Dana White", Rows("SELECT contact_name FROM tbClientInfo WHERE id = 2").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Quotes_OpensANewDocumentWithTheDefaultTemplate()
        ' A new quote is unsaved, so its id label reads "0". Its date is compared in the
        ' short-date form that FormatDateTime gives for the same culture.
        InProgram(Sub()
                      ClickModule(MainWindow(), "Quotes")
                      Dim frm As Form = ShownForm("frmQuote")
                      Assert.Equal(" Document # - 1 ", PageTitle(frm))
                      Assert.Equal("0", Find(frm, "lblQuoteId").Text)
                      Assert.Equal("Default Quote", Find(frm, "cboQuoteTemplate").Text)
                      Assert.Equal(FormatDateTime(Today, DateFormat.ShortDate), Find(frm, "lblDateCreated").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Calendar_OpensOnToday()
        ' Both controls are compared by date only, so the time of day in the picker's Value does
        ' not matter.
        InProgram(Sub()
                      ClickModule(MainWindow(), "Calendar")
                      Dim frm As Form = ShownForm("frmCalendar1")
                      Assert.Equal(" Calendar ", PageTitle(frm))
                      Assert.Equal(Today, CType(Find(frm, "calMonth"), MonthCalendar).SelectionStart.Date)
                      Assert.Equal(Today, CType(Find(frm, "dtpDate"), DateTimePicker).Value.Date)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Inbox_OpensWithItsMailFolders()
        ' The inbox tree's first node must be the Inbox folder itself.
        InProgram(Sub()
                      ClickModule(MainWindow(), "Inbox")
                      Dim frm As Form = ShownForm("frmInbox")
                      Assert.Equal(" Inbox - 1 ", PageTitle(frm))
                      Dim tvw As TreeView = CType(Find(frm, "treeInbox"), TreeView)
                      Assert.Equal("Inbox", tvw.Nodes(0).Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub WebBrowser_OpensAndShowsTheTypedAddress()
        InProgram(Sub()
                      ClickModule(MainWindow(), "Web Browser")
                      Dim frm As Form = ShownForm("frmWebBrowser")
                      Assert.Equal(" Web Browser ", PageTitle(frm))
                      Dim sPage As String = Path.Combine(Folder, "page.html")
                      File.WriteAllText(sPage, "<html><body><p>Prices for today</p></body></html>")
                      Find(frm, "txtAddress").Text = sPage
                      CType(Find(frm, "Button1"), Button).PerformClick()
                      Assert.Equal(New Uri(sPage).AbsoluteUri, Find(frm, "txtAddress").Text)
                      Dim ctlBrowser As Control = frm.Controls.OfType(Of AxSHDocVw.AxWebBrowser)().Single()
                      Assert.Equal("Prices for today", ctlBrowser.Controls(0).Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub AdminSettings_OpensWithTheProgramsSettings()
        ' WhileShown is given the form's name, the click that opens it and the checks to run on it
        ' once shown. Here it reads the local path, which is this run's folder, and the default
        ' quote settings.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     Assert.Equal(Folder, Find(frm, "txtLocalPath").Text)
                                     Assert.Equal("Default Quote", Find(frm, "cboQuoteTemplate").Text)
                                     Assert.Equal("Sincerely,", Find(frm, "txtquoteSignature").Text)
                                     Assert.Equal("Reconditioned", Find(frm, "txtPrice4").Text)
                                 End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub QuickBooksManager_OpensWithItsJobs()
        ' The three texts walk a nested menu: Admin, then QuickBooks, then QuickBooks Manager....
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmQBManager", Sub() ClickMenu(frmM, "Admin", "QuickBooks", "QuickBooks Manager..."),
                                 Sub(frm)
                                     Assert.True(Find(frm, "ImageButton1").Enabled)
                                     Assert.Equal("Import Chart of Accounts", Find(frm, "ImageButton1").Text)
                                     Assert.Equal("Import Customers", Find(frm, "ImageButton3").Text)
                                 End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Reports_OpensWithTheReportGroups()
        ' Assert.Equal compares the groups as an ordered sequence, so the tree's group order
        ' matters as well as the names.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmReportPreview", Sub() ClickMenu(frmM, "Modules", "Reports"),
                                 Sub(frm)
                                     Dim tvw As TreeView = CType(Find(frm, "treeReportViewer"), TreeView)
                                     Assert.Equal(New String() {"Customers", "Inventory", "Quotes and Sales", "Invoices and Purchase Orders"}, tvw.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                                     Assert.Contains("Customer Mailing Labels", tvw.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                                 End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub About_ShowsVersionAndDemoMode()
        ' The version label is built from globalClass.gAPPVERSION, and the demo label must be both
        ' visible and worded "DEMO Mode".
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAbout", Sub() ClickMenu(frmM, "Help", "About..."),
                                 Sub(frm)
                                     Assert.Equal("Version: " & globalClass.gAPPVERSION, Find(frm, "lblVersion").Text)
                                     Assert.True(Find(frm, "lblDemo").Visible)
                                     Assert.Equal("DEMO Mode", Find(frm, "lblDemo").Text)
                                 End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' The licence library refuses every licence here (its stand-in), so the evaluation dialog's
    ''' check reports the invalid registration and ends the program, as a refused licence does.
    ''' </summary>
    <Fact>
    Public Sub Register_RefusedLicenceEndsTheProgram()
        ' Record.Exception takes the exception that ShowDialog throws as it returns, so the test
        ' goes on to check what the program left behind.
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ' The program's windows are closed under the dialog that is being shown, so
                      ' Mono's ShowDialog throws as it returns; the program's loop ends there.
                      Record.Exception(Sub() ClickMenu(frmM, "Help", "Register..."))
                      ' Exactly one message must have been shown, and it must begin with the
                      ' invalid-registration text.
                      Assert.StartsWith("Invalid serial registration information.", Messages.Single())
                      Messages.Clear()
                      ' The main window is disposed, which shows that the program's windows were
                      ' closed.
                      Assert.True(frmM.IsDisposed)
                  End Sub)
    End Sub
End Class
