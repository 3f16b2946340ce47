Imports obteLix
Imports Xunit

''' <summary>
''' The customer window's jobs as the user does them: find, show, edit and save, add, copy and
''' delete customers, move between them, and the lists and notes kept with a customer.
''' </summary>
Public Class CustomerJobTests
    Inherits UserSteps

    ''' <summary>
    ''' Inserts one active customer row straight into tbClientInfo, binding the three ? placeholders
    ''' to nId, sCompany and sContact in that order. The company goes into client_name and the
    ''' contact into contact_name, which are the columns the other tests read back. The row is
    ''' marked as a bill-to address but not a ship-to address.
    ''' </summary>
    Private Shared Sub AddCustomer(ByVal nId As Integer, ByVal sCompany As String, ByVal sContact As String)
        Sql("INSERT INTO tbClientInfo (id, nActive, client_isactive, orig_client_id, client_name, contact_name, billto_active, shipto_active) VALUES (?, 1, 1, '0', ?, ?, 1, 0)", nId, sCompany, sContact)
    End Sub

    ''' <summary>The customer window opened from the module list, with three customers on file.</summary>
    Private Shared Function OpenCustomers() As Form
        ' The rows are added before the module is clicked, so the window's first load already
        ' counts them. With the customer of id 1 already on file, the window opens on record 1 of
        ' 3.
        Dim frmM As frmMain = MainWindow()
        AddCustomer(2, "Acme Tools", "Bob Miller")
        AddCustomer(3, "Zenith Supply", "Carla Diaz")
        ClickModule(frmM, "Customers")
        ' Callers act on the window instance that the module click showed, so later clicks and
        ' reads all go to that same form.
        Return ShownForm("frmCustomer")
    End Function

    ''' <summary>The customer number, contact name and record counter the window shows.</summary>
    Private Shared Function Shown(ByVal frm As Form) As String()
        ' The order is id, contact name, counter text, matching the three-item arrays the tests
        ' compare against, e.g. {"2", name, "Results: 2 of 3"} for the second of three records.
        Return New String() {Find(frm, "txtClientId").Text, Find(frm, "txtClientName").Text, Find(frm, "txtResults").Text}
    End Function

    ''' <summary>
    ''' Typing part of a contact name and clicking the find picture narrows the counter from three
    ''' records to the single match. The company box then fills from that row's client_name.
    ''' </summary>
    <Fact>
    Public Sub Find_ByNameShowsTheMatchingCustomer()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Assert.Equal("Results: 1 of 3", Find(frm, "txtResults").Text)
                      TypeIn(frm, "txtClientName", "Miller")
                      Click(frm, "pictClientFind")
                      Assert.Equal(New String() {"2", "Bob Miller", "Results: 1 of 1"}, Shown(frm))
                      Assert.Equal("Acme Tools", Find(frm, "txtCompany1").Text)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Two customer windows open at once must each load the contact types and activity types, even
    ''' with a field label row whose description is null.
    ''' </summary>
    <Fact>
    Public Sub SecondWindow_HasItsListsAndSavesTheCustomersType()
        InProgram(Sub()
                      ' A field label without a text of its own leaves the window's lists loading.
                      QuoteJobTests.BeforeLogin("INSERT INTO refUserDefined_General (id, [description], active) VALUES (2, NULL, 1)")
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refContactType (id, [description]) VALUES (1, 'Dealer'), (2, 'School')")
                      ClickModule(frmM, "Customers")
                      Dim frm1 As Form = ShownForm("frmCustomer")
                      ClickMenu(frmM, "Customer", "Open Customer Window")
                      Dim frm2 As Form = ShownForm("frmCustomer")
                      ' NotSame shows that the menu item created a second window instead of
                      ' bringing the first one forward.
                      Assert.NotSame(frm1, frm2)
                      For Each frm As Form In {frm1, frm2}
                          ' Exactly the two inserted types are expected, so the list holds no
                          ' other entry, such as an empty one.
                          Assert.Equal(2, CType(Find(frm, "cboContactType"), ComboBox).Items.Count)
                          ' FindStringExact returns -1 when no item matches, so a result of 0 or
                          ' more means the activity type is listed.
                          Assert.True(CType(Find(frm, "C1cboAddActivity_Type"), ComboBox).FindStringExact("Phone call") >= 0)
                      Next
                      Choose(frm2, "cboContactType", "School")
                      ClickTool(frm2, "Save")
                      ' Both windows open on customer 1. Saving from the second window stores the
                      ' chosen type's id, which is 2 for the second inserted type, and the id
                      ' reads back as a Long.
                      Assert.Equal(2L, Rows("SELECT contact_type FROM tbClientInfo WHERE id = 1").Single()(0))
                  End Sub)
    End Sub

    ''' <summary>
    ''' The expected counters trace each button. From 1 of 3, Button4 goes to the last record (3 of
    ''' 3), Button2 back one (2 of 3), Button1 to the first (1 of 3) and Button3 forward one (2 of
    ''' 3).
    ''' </summary>
    <Fact>
    Public Sub Navigate_ButtonsMoveThroughTheCustomers()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button4")
                      Assert.Equal(New String() {"3", "Carla Diaz", "Results: 3 of 3"}, Shown(frm))
                      Click(frm, "Button2")
                      Assert.Equal(New String() {"2", "Bob Miller", "Results: 2 of 3"}, Shown(frm))
                      Click(frm, "Button1")
                      Assert.Equal(New String() {"1", "Sample Contact", "Results: 1 of 3"}, Shown(frm))
                      Click(frm, "Button3")
                      Assert.Equal(New String() {"2", "Bob Miller", "Results: 2 of 3"}, Shown(frm))
                  End Sub)
    End Sub

    ''' <summary>
    ''' The title sits on the window's main page and the city on tabInfo2, so one save must gather
    ''' fields from both. The contact name coming back unchanged shows that the save does not blank
    ''' fields nobody touched.
    ''' </summary>
    <Fact>
    Public Sub EditAndSave_StoresTheChangedFields()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      TypeIn(frm, "txtTitle", "Buyer")
                      ClickTab(frm, "tabCustMain2", "tabInfo2")
                      TypeIn(frm, "txtCity", "Springfield")
                      ClickTool(frm, "Save")
                      Dim oRow As DataRow = Rows("SELECT contact_title, address_city, contact_name FROM tbClientInfo WHERE id = 2").Single()
                      Assert.Equal(New Object() {"Buyer", "Springfield", "Bob Miller"}, oRow.ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub New_AddsACustomerThatIsSavedWithItsName()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ClickTool(frm, "New")
                      ' The new record takes id 4, one above the highest id on file (3), and
                      ' starts with an empty contact name. Its row is found under that id once
                      ' Save is clicked.
                      Assert.Equal("4", Find(frm, "txtClientId").Text)
                      Assert.Equal("", Find(frm, "txtClientName").Text)
                      TypeIn(frm, "txtClientName", "Dana White")
                      ClickTool(frm, "Save")
                      Assert.Equal("Dana White", Rows("SELECT contact_name FROM tbClientInfo WHERE id = 4").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub New_TypedCompanyAndGroupingAreSavedAndStayShown()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' There are two rounds of New, each typing a company and grouping into the
                      ' boxes' text rather than picking from their lists. The second round reuses
                      ' the grouping text the first round saved.
                      For Each arrTyped As String() In {New String() {"Walker Books Ltd", "Trade fair 2026"}, New String() {"Stone Antiques", "Trade fair 2026"}}
                          ClickTool(frm, "New")
                          TypeIn(frm, "txtClientName", "Dana White")
                          TypeIn(frm, "cboCompany", arrTyped(0))
                          TypeIn(frm, "C1cboCustGrouping", arrTyped(1))
                          ClickTool(frm, "Save")
                          ' After Save the boxes must still show what was typed, not be cleared by
                          ' the reload that follows saving.
                          Assert.Equal(arrTyped, {Find(frm, "cboCompany").Text, Find(frm, "C1cboCustGrouping").Text})
                          ' The new record's id is read back from the window because it differs
                          ' between rounds. The company is stored in client_name and the grouping
                          ' in parent_ref.
                          Assert.Equal(arrTyped, Rows("SELECT client_name, parent_ref FROM tbClientInfo WHERE id = ?", CLng(Find(frm, "txtClientId").Text)).Single().ItemArray)
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub New_PickedCompanyAndGroupingOfTheCustomerBeforeAreSavedAndStayShown()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refCustomerCompany (sDescription, nActive) VALUES ('Stone Antiques', 1), ('Walker Books', 1)")
                      Sql("INSERT INTO refCustomerGroupings (sDescription, nActive) VALUES ('Trade fair', 1), ('Walk-in', 1)")
                      ' Customer 2 already carries the same company and grouping that the rounds
                      ' below pick, so the window shows those entries just before each New.
                      Sql("INSERT INTO tbClientInfo (id, nActive, client_isactive, orig_client_id, client_name, parent_ref, contact_name, billto_active, shipto_active) VALUES (2, 1, 1, '0', 'Stone Antiques', 'Trade fair', 'Bob Miller', 1, 0)")
                      ClickModule(frmM, "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      Click(frm, "Button3")
                      ' There are three rounds, each starting from the customer saved in the round
                      ' before, which shows the same company and grouping that are then picked
                      ' again. Every round must store and keep showing them, not just the first.
                      For nNew As Integer = 1 To 3
                          ClickTool(frm, "New")
                          TypeIn(frm, "txtClientName", "Dana White")
                          PickInList(frm, "cboCompany", "Stone Antiques")
                          PickInList(frm, "C1cboCustGrouping", "Trade fair")
                          ClickTool(frm, "Save")
                          Assert.Equal({"Stone Antiques", "Trade fair"}, {Find(frm, "cboCompany").Text, Find(frm, "C1cboCustGrouping").Text})
                          Assert.Equal(New Object() {"Stone Antiques", "Trade fair"}, Rows("SELECT client_name, parent_ref FROM tbClientInfo WHERE id = ?", CLng(Find(frm, "txtClientId").Text)).Single().ItemArray)
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub CompanyList_ShowsTheAmpersandOfAnEntry()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ' The entry holds both an ampersand and an apostrophe. The apostrophe is
                      ' doubled only to escape it inside the SQL literal.
                      Sql("INSERT INTO refCustomerCompany (sDescription, nActive) VALUES ('Stone & O''Hara', 1)")
                      ClickModule(frmM, "Customers")
                      Dim cbo As ComboBox = CType(Find(ShownForm("frmCustomer"), "cboCompany"), ComboBox)
                      Dim lst As Control = DropDown(cbo)
                      ' The drop-down's first entry as drawn, and the entry's text drawn plainly: the ink reaches as far.
                      Dim InkRight = Function(bmp As Drawing.Bitmap) Enumerable.Range(0, bmp.Width).Last(Function(x) Enumerable.Range(0, cbo.ItemHeight).Any(Function(y) bmp.GetPixel(x, y).GetBrightness() < 0.5))
                      Using bmpList As New Drawing.Bitmap(lst.Width, cbo.ItemHeight), bmpText As New Drawing.Bitmap(lst.Width, cbo.ItemHeight)
                          ' The drop-down list is drawn as shown on screen into a bitmap one item
                          ' high, so only its first entry is captured.
                          lst.DrawToBitmap(bmpList, New Drawing.Rectangle(Drawing.Point.Empty, bmpList.Size))
                          Using g As Drawing.Graphics = Drawing.Graphics.FromImage(bmpText)
                              g.Clear(Drawing.Color.White)
                              ' TextFormatFlags.NoPrefix draws the ampersand as a literal
                              ' character. With prefix handling it would be hidden and would
                              ' underline the next letter instead, making the text narrower.
                              TextRenderer.DrawText(g, "Stone & O'Hara", cbo.Font, Drawing.Point.Empty, Drawing.Color.Black, TextFormatFlags.NoPrefix)
                          End Using
                          ' The two drawings end within two pixels of each other only if the list
                          ' keeps the ampersand. A dropped character would move the right edge by
                          ' that character's whole width.
                          Assert.InRange(InkRight(bmpList) - InkRight(bmpText), -2, 2)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Copy_MakesANewCustomerFromTheShownOne()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      ' Copy writes the new row, id 4, straight away, taking over the shown
                      ' customer's company and contact; no Save is clicked before the row is read.
                      ClickTool(frm, "Copy")
                      Assert.Equal("4", Find(frm, "txtClientId").Text)
                      Assert.Equal(New Object() {"Acme Tools", "Bob Miller"}, Rows("SELECT client_name, contact_name FROM tbClientInfo WHERE id = 4").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Copy_KeepsTheCustomersTypeShownAndSaved()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refContactType (id, [description]) VALUES (1, 'Dealer'), (2, 'School')")
                      ' Customer 2 is inserted with contact type 2 and its description, the two
                      ' fields the copy must carry over.
                      Sql("INSERT INTO tbClientInfo (id, nActive, client_isactive, orig_client_id, client_name, contact_name, contact_type, contact_type_desc, billto_active, shipto_active) VALUES (2, 1, 1, '0', 'Acme Tools', 'Bob Miller', 2, 'School', 1, 0)")
                      AddCustomer(3, "Zenith Supply", "Carla Diaz")
                      ClickModule(frmM, "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      Click(frm, "Button3")
                      ClickTool(frm, "Copy")
                      ' The copy must show the type by its description in the box.
                      Assert.Equal("School", Find(frm, "cboContactType").Text)
                      ClickTool(frm, "Save")
                      ' The join of rows 2 and 4 yields a single row holding the original's type
                      ' and description followed by the copy's. It checks that the copy's save
                      ' stored both fields and left the original unchanged.
                      Assert.Equal(New Object() {2L, "School", 2L, "School"}, Rows("SELECT o.contact_type, o.contact_type_desc, c.contact_type, c.contact_type_desc FROM tbClientInfo o, tbClientInfo c WHERE o.id = 2 AND c.id = 4").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Delete_AsksThenRemovesTheCustomer()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button4")
                      ClickTool(frm, "Delete")
                      ' TakeMessage returns the confirmation prompt, and the delete still goes
                      ' ahead, as the missing row 3 shows.
                      Assert.Equal("Would you like to Delete Customer selected?", TakeMessage())
                      Assert.Empty(Rows("SELECT id FROM tbClientInfo WHERE id = 3"))
                      ' Deleting the last record leaves the window on the one before it, and the
                      ' counter drops to 2 of 2.
                      Assert.Equal(New String() {"2", "Bob Miller", "Results: 2 of 2"}, Shown(frm))
                  End Sub)
    End Sub

    <Fact>
    Public Sub FindByType_WithASubCategoryListsJustItsCustomers()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      AddCustomer(2, "Acme Tools", "Bob Miller")
                      AddCustomer(3, "Zenith Supply", "Carla Diaz")
                      Sql("INSERT INTO refCustomerCategory (id, custcat_name, [active]) VALUES (1, 'Dealer', 1)")
                      Sql("INSERT INTO refCustomerSubCategory (id, custcat_id, custsubcat_name, [active]) VALUES (5, 1, 'Retail', 1), (6, 1, 'Wholesale', 1)")
                      ' Each customer has a category row with subcat_id 0 plus one row for its own
                      ' subcategory: customer 2 under 5 and customer 3 under 6.
                      Sql("INSERT INTO tbClientCategory (client_id, cat_id, subcat_id) VALUES (2, 1, 0), (2, 1, 5), (3, 1, 0), (3, 1, 6)")
                      InDialog("frmSearch_CustomerType", Sub() ClickMenu(frmM, "Customer", "Find Customer by Type..."),
                               Sub(dlg)
                                   ' Nodes(0).Nodes(0) is the first subcategory of the first
                                   ' category, id 5 here, so only customer 2 should appear in the
                                   ' window that opens.
                                   CType(Find(dlg, "treeCustomerSearch"), TreeView).Nodes(0).Nodes(0).Checked = True
                                   Click(dlg, "cmdOK")
                               End Sub)
                      Assert.Equal(New String() {"2", "Bob Miller", "Results: 1 of 1"}, Shown(ShownForm("frmCustomer")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub GlobalSearch_TheMainWindowsFindBoxOpensTheChosenCustomer()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      AddCustomer(2, "Acme Tools", "Bob Miller")
                      AddCustomer(3, "Zenith Supply", "Carla Diaz")
                      ' The text goes into the main window's find box, and pressing Enter there
                      ' opens the search dialog.
                      TypeIn(frmM, "txtInputBox", "Diaz")
                      InDialog("frmSearch_Customer", Sub() Press(frmM, "txtInputBox", Keys.Enter),
                               Sub(dlg)
                                   Dim lvw As ListView = CType(Find(dlg, "lvwResults"), ListView)
                                   ' Only customer 3's contact name contains the typed text, so
                                   ' the result list holds just its id.
                                   Assert.Equal(New String() {"3"}, lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                   lvw.Items(0).Selected = True
                                   Click(dlg, "cmdOK")
                               End Sub)
                      Dim frm As Form = ShownForm("frmCustomer")
                      ' The chosen result opens the customer window limited to that one record.
                      Assert.Equal(New String() {"3", "Carla Diaz", "Results: 1 of 1"}, Shown(frm))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Email_AddedInThePopupBecomesTheCustomersAddress()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      InDialog("frmAddEmail_Popup", Sub() Click(frm, "pictEmailAdd"),
                               Sub(dlg)
                                   ' Button1 adds the typed address to ListBox1, and selecting
                                   ' index 0 picks it as the entry that OK passes back.
                                   TypeIn(dlg, "txtAdd", "bob@acme.test")
                                   Click(dlg, "Button1")
                                   CType(Find(dlg, "ListBox1"), ListBox).SelectedIndex = 0
                                   Click(dlg, "cmdOK")
                               End Sub)
                      Assert.Equal("bob@acme.test", Find(frm, "txtEmail").Text)
                      ' The address is stored in tbClientEmails for customer 2 as soon as the
                      ' popup closes, before any Save.
                      Assert.Equal(New Object() {2L, "bob@acme.test"}, Rows("SELECT client_id, email_address FROM tbClientEmails").Single().ItemArray)
                      ClickTool(frm, "Save")
                      ' The customer's own contact_email column is written only by the later Save.
                      Assert.Equal("bob@acme.test", Rows("SELECT contact_email FROM tbClientInfo WHERE id = 2").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Website_AddedInThePopupBecomesTheCustomersWebsite()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      InDialog("frmAddWebsite_Popup", Sub() Click(frm, "pictWebsiteAdd"),
                               Sub(dlg)
                                   TypeIn(dlg, "txtAdd", "www.acme.test")
                                   Click(dlg, "Button1")
                                   CType(Find(dlg, "ListBox1"), ListBox).SelectedIndex = 0
                                   Click(dlg, "cmdOK")
                               End Sub)
                      ' Websites follow the same flow as emails, and here the shown text and the
                      ' popup's row in tbClientWebsites are checked without a Save.
                      Assert.Equal("www.acme.test", Find(frm, "txtWebsite").Text)
                      Assert.Equal(New Object() {2L, "www.acme.test"}, Rows("SELECT client_id, website_address FROM tbClientWebsites").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Address_EditedInTheAddressBookFillsTheCustomersAddress()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      ClickTab(frm, "tabCustMain2", "tabInfo2")
                      InDialog("frmAddAddress_Popup", Sub() Click(frm, "pictAddressMaintain"),
                               Sub(dlg)
                                   TypeIn(dlg, "txtAddress1", "12 Main St")
                                   TypeIn(dlg, "txtCity", "Springfield")
                                   Click(dlg, "cmdOK")
                               End Sub)
                      ' Closing the address book leaves one confirmation message to collect.
                      Assert.Equal("Updates have been applied successfully.", TakeMessage())
                      Assert.Equal(New String() {"12 Main St", "Springfield"}, {Find(frm, "txtAddress1").Text, Find(frm, "txtCity").Text})
                      ' The edited address is stored as the single row for customer 2 in
                      ' tbClientAddresses2, with nType 1.
                      Assert.Equal(New Object() {"12 Main St", "Springfield", 1L}, Rows("SELECT address_line_a, address_city, nType FROM tbClientAddresses2 WHERE client_id = 2").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Address_NewOnesAddedInTheAddressBookAreStored()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      ClickTab(frm, "tabCustMain2", "tabInfo2")
                      InDialog("frmAddAddress_Popup", Sub() Click(frm, "pictAddressMaintain"),
                               Sub(dlg)
                                   ' The toolbar's buttons: 0 Add New Address, 1 Save.
                                   Dim tbr As ToolBar = CType(Find(dlg, "ToolBar1"), ToolBar)
                                   ' ToolBar offers no public member that raises its ButtonClick
                                   ' event, so the protected OnButtonClick is invoked by
                                   ' reflection with event arguments built for button n.
                                   Dim clickTool As Action(Of Integer) = Sub(n) GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tbr, New Object() {New ToolBarButtonClickEventArgs(tbr.Buttons(n))})
                                   clickTool(0)
                                   TypeIn(dlg, "txtAddress1", "2 Dock Rd")
                                   clickTool(1)
                                   clickTool(0)
                                   TypeIn(dlg, "txtAddress1", "3 Mill Ln")
                                   Click(dlg, "cmdOK")
                               End Sub)
                      ' This dialog session is expected to leave exactly two identical
                      ' confirmations, taken one after the other.
                      Assert.Equal(New String() {"Updates have been applied successfully.", "Updates have been applied successfully."}, {TakeMessage(), TakeMessage()})
                      ' Three rows come back in address_id order: first one with an empty line,
                      ' then the two typed addresses. ToString turns a null column into an empty
                      ' string, so that first line may be null or empty.
                      Assert.Equal(New String() {"", "2 Dock Rd", "3 Mill Ln"}, Rows("SELECT address_line_a FROM tbClientAddresses2 WHERE client_id = 2 ORDER BY address_id").Select(Function(r) r(0).ToString))
                  End Sub)
    End Sub

    <Fact>
    Public Sub WantedItem_AddedInThePopupIsListedAndStored()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ' One active inventory category is inserted so the wanted-item popup has
                      ' something to list.
                      Sql("INSERT INTO refInventoryCategory (id, cat_name, nRank, nTop, nActive) VALUES (1, 'Lamps', 1, 0, 1)")
                      ClickModule(frmM, "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      ClickTab(frm, "tabCustMain2", "tabListed2")
                      InDialog("frmAddWanted_Popup", Sub() Click(frm, "PictureBox4"),
                               Sub(dlg)
                                   ' The popup lists categories as "id - name".
                                   Choose(dlg, "cboWantedCategory", "1 - Lamps")
                                   TypeIn(dlg, "txtWantedOther", "brass desk lamp")
                                   Click(dlg, "cmdOK")
                               End Sub)
                      ' Exactly one wanted item must be listed, and its column at index 3 shows
                      ' the typed description.
                      Dim oItem As ListViewItem = CType(Find(frm, "ListView1"), ListView).Items.Cast(Of ListViewItem)().Single()
                      Assert.Equal(New String() {"1 - Lamps", "brass desk lamp"}, {oItem.Text, oItem.SubItems(3).Text})
                      ' The item is stored for customer 1, the record the window opens on, with
                      ' the picked category id and sActive 1.
                      Assert.Equal(New Object() {1L, 1L, "brass desk lamp", 1L}, Rows("SELECT client_id, cat_id, [description], sActive FROM tbClientWanted").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Categories_TickedInTheTreeAreSavedWithTheCustomer()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Sql("INSERT INTO refCustomerCategory (id, custcat_name, [active]) VALUES (1, 'Dealers', 1), (2, 'Schools', 1)")
                      Sql("INSERT INTO refCustomerSubCategory (id, custcat_id, custsubcat_name, [active]) VALUES (5, 2, 'Colleges', 1)")
                      ClickModule(frmM, "Customers")
                      Dim frm As Form = ShownForm("frmCustomer")
                      ClickTab(frm, "tabCustMain2", "tabCustCat2")
                      Dim tvw As TreeView = CType(Find(frm, "treeCustomer"), TreeView)
                      ' Only the categories are top-level nodes, in their inserted order;
                      ' subcategories hang beneath them.
                      Assert.Equal(New String() {"Dealers", "Schools"}, tvw.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                      ' Only the child is ticked. The save still writes a row for its parent
                      ' category with subcat_id 0 as well as one for the subcategory, read back as
                      ' "2/0" and "2/5".
                      tvw.Nodes(1).Nodes(0).Checked = True
                      ClickTool(frm, "Save")
                      Assert.Equal(New String() {"2/0", "2/5"}, Rows("SELECT cat_id, subcat_id FROM tbClientCategory WHERE client_id = 1 ORDER BY subcat_id").Select(Function(r) r(0).ToString & "/" & r(1).ToString))
                  End Sub)
    End Sub

    <Fact>
    Public Sub UserDefinedFields_AreSavedWithTheCustomer()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ClickTab(frm, "tabCustMain2", "tabUD2")
                      ' User-defined fields are stored in the separate tbClientInfo_UD table keyed
                      ' by client_id, not in tbClientInfo.
                      TypeIn(frm, "txtUserDefined3", "Gold member")
                      ClickTool(frm, "Save")
                      Assert.Equal("Gold member", Rows("SELECT ud3 FROM tbClientInfo_UD WHERE client_id = 1").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Activity_QuickAddOnTheDashboardIsListedAndStored()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Choose(frm, "C1cboAddActivity_Type", "Phone call")
                      TypeIn(frm, "txt_QuickAdd_Subject", "Asked for a price list")
                      TypeIn(frm, "txt_QuickAdd_Details", "Send it on Monday")
                      Click(frm, "cmdQuickAdd")
                      ' The activity type is stored as type_id 1 against the shown customer, id 1,
                      ' with subject and details in their own columns.
                      Assert.Equal(New Object() {1L, 1L, "Asked for a price list", "Send it on Monday"}, Rows("SELECT client_id, type_id, history_title, history_details FROM tbClientHistory").Single().ItemArray)
                      Dim grd As DataGridView = CType(Find(frm, "C1True_FlexActivity"), DataGridView)
                      ' The grid's placeholder row for new entries is excluded, so exactly one
                      ' real row must be listed.
                      Assert.Equal(1, grd.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Reminder_QuickAddedIsListedInRemindersAndCalendarUntilDismissed()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Choose(frm, "C1cboAddActivity_Type", "Phone call")
                      CType(Find(frm, "Date_QuickAdd_Remind"), DateTimePicker).Value = Today
                      ' The reminder time is five minutes before now, so the quick-added reminder
                      ' is already due today when the calendar and reminders load.
                      CType(Find(frm, "Time_QuickAdd_Reminder"), DateTimePicker).Value = Now.AddMinutes(-5)
                      TypeIn(frm, "txt_QuickAdd_Subject", "Call about the lamps")
                      Click(frm, "cmdQuickAdd")
                      ClickModule(globalClass.frm_Main, "Calendar")
                      Dim lvwDay As ListView = CType(Find(ShownForm("frmCalendar1"), "lvwDay"), ListView)
                      ' The calendar's day list shows the reminder's subject followed by customer
                      ' 1's company name.
                      Assert.Equal("Call about the lamps Sample Company", lvwDay.Items.Cast(Of ListViewItem)().Single().SubItems(1).Text)
                      ' Due yesterday at a later clock time than now, so overdue as well.
                      Sql("INSERT INTO tbClientHistory (client_id, type_id, history_title, remind_date, remind_time, remind_done) VALUES (1, 1, 'Send the price list', ?, '11:59:00 PM', 0)", Format(Today.AddDays(-1), "M/dd/yyyy"))
                      InDialog("frmReminder", Sub() ClickMenu(globalClass.frm_Main, "Modules", "Reminders"),
                               Sub(dlg)
                                   Dim grd As DataGridView = CType(Find(dlg, "C1FlexReminder"), DataGridView)
                                   ' The grid lists the quick-added reminder in the first row and
                                   ' the older overdue one in the second.
                                   Assert.Equal("Call about the lamps", grd.Rows(0).Cells(1).FormattedValue)
                                   Assert.Equal("Send the price list", grd.Rows(1).Cells(1).FormattedValue)
                                   Using bmp As New Drawing.Bitmap(grd.Width, grd.Height)
                                       grd.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, grd.Width, grd.Height))
                                       Dim rect As Drawing.Rectangle = grd.GetCellDisplayRectangle(1, 0, False)
                                       ' A cell value alone does not prove the text is visible. So
                                       ' the grid is drawn to a bitmap, and the first row's
                                       ' second-column cell must hold at least one pixel darker
                                       ' than 0.3 brightness.
                                       Assert.True(Enumerable.Range(rect.Left, rect.Width).Any(Function(x) Enumerable.Range(rect.Top, rect.Height).Any(Function(y) bmp.GetPixel(x, y).GetBrightness() < 0.3)), "The reminder's text is not drawn")
                                   End Using
                                   ' Ticking the first row's check column and clicking Done marks
                                   ' that reminder finished in tbClientHistory.
                                   grd.Rows(0).Cells(0).Value = True
                                   Click(dlg, "cmdDone")
                               End Sub)
                      Assert.Equal(1L, Rows("SELECT remind_done FROM tbClientHistory WHERE history_title = 'Call about the lamps'").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Activity_AddedInTheActivityDialogIsStored()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' The dialog opens from the activity grid's context menu. The entry is found
                      ' by its exact text, and Single fails if there is not exactly one such
                      ' entry.
                      InDialog("frmEditHistory", Sub() CType(Find(frm, "C1True_FlexActivity"), Control).ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Add activity...").PerformClick(),
                               Sub(dlg)
                                   ' The activity dialog lists types as "id: code - name".
                                   Choose(dlg, "cboType", "1: C - Phone call")
                                   TypeIn(dlg, "txtDescription", "Called back")
                                   Click(dlg, "cmdOK")
                               End Sub)
                      ' Only the client id and title are checked, and the new row must be the only
                      ' one in tbClientHistory.
                      Assert.Equal(New Object() {1L, "Called back"}, Rows("SELECT client_id, history_title FROM tbClientHistory").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ActivityReport_ListsTheShownCustomersActivities()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' History rows are added for customers 1 and 2. After moving to customer 2,
                      ' only that customer's two rows should reach the report.
                      Sql("INSERT INTO tbClientHistory (client_id, type_id, history_title) VALUES (1, 1, 'Sample call'), (2, 1, 'Price list sent'), (2, 1, 'Order taken')")
                      Click(frm, "Button3")
                      InDialog("frmReportPreview", Sub() Click(frm, "pictHistoryView"),
                               Sub(dlg)
                                   ' The report object is read through a non-public instance
                                   ' property by reflection. Its data source's recordset is a
                                   ' DataView over the rows it prints.
                                   Dim rpt As C1.Win.C1Report.C1Report = CType(dlg.GetType().GetProperty("C1Report3", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg), C1.Win.C1Report.C1Report)
                                   Dim dvRows As DataView = CType(rpt.DataSource.Recordset, DataView)
                                   ' Titles are sorted before comparing, so the report's own row
                                   ' order does not matter, while customer 1's row must be absent.
                                   Assert.Equal(New String() {"Order taken", "Price list sent"}, dvRows.Cast(Of DataRowView)().Select(Function(r) r("history_title").ToString).OrderBy(Function(t) t))
                               End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Reminder_ForTheNextContactGoesToTheCalendar()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' The next-contact date is set three days ahead, and clicking the calendar
                      ' picture writes one Appointment for the shown customer 1.
                      CType(Find(frm, "DateTimePicker2"), DateTimePicker).Value = Today.AddDays(3)
                      Click(frm, "pictNextContact_Calendar")
                      Dim oRow As DataRow = Rows("SELECT cust_id, [subject], start_date FROM Appointment").Single()
                      Assert.Equal(1L, oRow(0))
                      Assert.Equal("Reminder for: Sample Contact", oRow(1))
                      ' Only the date part is compared, so any time stored with the start is
                      ' ignored.
                      Assert.Equal(Today.AddDays(3), CDate(oRow(2)).Date)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Quote_StartsADocumentForTheShownCustomer()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      Click(frm, "Button3")
                      ClickTool(frm, "Quote")
                      Dim frmQ As Form = ShownForm("frmQuote")
                      ' The quote window must be filled from customer 2: its id, contact name and
                      ' company.
                      Assert.Equal(New String() {"2", "Bob Miller", "Acme Tools"}, {Find(frmQ, "lblCustId").Text, Find(frmQ, "lblCustomer").Text, Find(frmQ, "lblCompany").Text})
                  End Sub)
    End Sub

    <Fact>
    Public Sub Menu_EnabledAgainWhenTheCustomerWindowIsBackFromInventory()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' The test opens Inventory and then returns through the module entry, which
                      ' then reads "Customers (1)". The Customer menu's items must work again for
                      ' the same window.
                      ClickModule(globalClass.frm_Main, "Inventory")
                      ShownForm("frmInventory")
                      ClickModule(globalClass.frm_Main, "Customers (1)")
                      Click(frm, "Button3")
                      TypeIn(frm, "txtTitle", "Buyer")
                      ' Save from the main menu must store the title typed in the returned window
                      ' for customer 2.
                      ClickMenu(globalClass.frm_Main, "Customer", "Save Customer")
                      Assert.Equal("Buyer", Rows("SELECT contact_title FROM tbClientInfo WHERE id = 2").Single()(0))
                      ClickMenu(globalClass.frm_Main, "Customer", "Start Quote for Customer")
                      Assert.Equal("2", Find(ShownForm("frmQuote"), "lblCustId").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Offline_NewCustomersStopAtTheAllocatedRows()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      ' offlineTableNumber is set before going offline. With it at 2, one new
                      ' customer saves and the second New is refused, leaving four rows: the three
                      ' on file plus one.
                      Sql("UPDATE zOptions SET offlineTableNumber = 2")
                      ClickMenu(globalClass.frm_Main, "Admin", "Go Online / Offline...")
                      Assert.Equal("Work offline with the local copy of the data?", TakeMessage())
                      ClickTool(frm, "New")
                      TypeIn(frm, "txtClientName", "Dana White")
                      ClickTool(frm, "Save")
                      ClickTool(frm, "New")
                      ' StartsWith is used because the message goes on past the quoted text.
                      Assert.StartsWith("Currently, you are working in offline mode.  There is not any more allocated space to add new Customers.", TakeMessage())
                      Assert.Equal(4, Rows("SELECT id FROM tbClientInfo").Length)
                  End Sub)
    End Sub

    ''' <summary>
    ''' The network copy of the database in a folder of its own (the settings name it), the local
    ''' copy in the test's folder: logs in (online), goes offline and opens the customer window.
    ''' Rows that offline adds are on file in both copies.
    ''' </summary>
    Private Shared Function OpenCustomersOffline(Optional ByVal offline As Action = Nothing) As Form
        ' The network folder sits inside the test's folder, and the database file is copied there
        ' before the settings are pointed at it.
        Dim sNetwork As String = IO.Path.Combine(Folder, "network")
        IO.Directory.CreateDirectory(sNetwork)
        IO.File.Copy(IO.Path.Combine(Folder, "sing.add"), IO.Path.Combine(sNetwork, "sing.add"))
        ' The (?m) option makes ^ and $ match at each line, so only the Network= line of the
        ' settings file is replaced. Any "$" in the path is doubled because $ starts a
        ' substitution in a Regex replacement string.
        IO.File.WriteAllText(globalClass.gINI_FILE, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(globalClass.gINI_FILE), "(?m)^Network=.*$", "Network=" & sNetwork.Replace("$", "$$")))
        ClickMenu(MainWindow(), "Admin", "Go Online / Offline...")
        Assert.Equal("Work offline with the local copy of the data?", TakeMessage())
        ' The optional action runs while offline, writing to the local copy. Copying the file
        ' again with overwrite True then puts the same rows into the network copy, so both copies
        ' start equal.
        If offline IsNot Nothing Then
            offline()
            IO.File.Copy(IO.Path.Combine(Folder, "sing.add"), IO.Path.Combine(sNetwork, "sing.add"), True)
        End If
        ' The customer window is opened only after the switch, so it loads from the local copy.
        ClickModule(globalClass.frm_Main, "Customers")
        Return ShownForm("frmCustomer")
    End Function

    ''' <summary>Goes back online with the option of that name in the online dialog.</summary>
    Private Shared Sub GoOnline(ByVal sOption As String)
        InDialog("frmOnline", Sub() ClickMenu(globalClass.frm_Main, "Admin", "Go Online / Offline..."),
                 Sub(dlg)
                     ' The radio button is found by the name passed in, so callers pick the online
                     ' option by control name, such as btnOnline2 or btnOnline3.
                     CType(Find(dlg, sOption), RadioButton).Checked = True
                     Click(dlg, "cmdApply")
                 End Sub)
        ' Remove returns True only if the backup message was recorded. Taking it out leaves any
        ' other messages for later TakeMessage calls, and the failure text lists everything that
        ' was recorded.
        Assert.True(Messages.Remove("Successfully created a backup of the database. "), "No backup. Messages: " & String.Join(" | ", Messages))
        Assert.True(globalClass.gCHECK_ONLINE)
    End Sub

    <Fact>
    Public Sub Online_SynchronisingCopiesCustomersAndAnItemAddedOffline()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomersOffline()
                      ' The two customers made offline get ids 2 and 3 in the local copy.
                      For Each sName As String In {"Dana White", "Eve Black"}
                          ClickTool(frm, "New")
                          TypeIn(frm, "txtClientName", sName)
                          ClickTool(frm, "Save")
                      Next
                      ' The inventory category is inserted while offline, so it exists in the copy
                      ' where the item is added.
                      Sql("INSERT INTO refInventoryCategory (id, cat_name, nRank, nTop, nActive) VALUES (1, 'Lamps', 1, 0, 1)")
                      ClickModule(globalClass.frm_Main, "Inventory")
                      Dim frmItem As Form = ShownForm("frmInventory")
                      ClickTool(frmItem, "Add")
                      TypeIn(frmItem, "txtDescription", "Wall lamp")
                      Choose(frmItem, "cboCategory", "Lamps")
                      ClickTool(frmItem, "Save")
                      GoOnline("btnOnline2")
                      ' After synchronising, the network copy must hold the original customer and
                      ' both new ones in id order, plus the new item.
                      Assert.Equal(New Object() {"Sample Contact", "Dana White", "Eve Black"}, Rows("SELECT contact_name FROM tbClientInfo ORDER BY id").Select(Function(r) r(0)))
                      Assert.Equal("Wall lamp", Rows("SELECT [description] FROM tbInventory").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Online_SynchronisingDeletesTheCustomersAndItemDeletedOffline()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomersOffline(Sub()
                                                                 AddCustomer(2, "Acme Tools", "Bob Miller")
                                                                 AddCustomer(3, "Zenith Supply", "Carla Diaz")
                                                                 AddCustomer(4, "Oak Hall", "Dana White")
                                                                 Sql("INSERT INTO tbInventory (id, [description], nActive) VALUES (1, 'Desk lamp', 1), (2, 'Wall lamp', 1)")
                                                                 ' A customer's history is synchronised with the customer.
                                                                 Sql("INSERT INTO refOffline (id, sTableName, sOnline_Description, sOnline_Key, sForeign_Key, nParent, nChild, sOnline) VALUES (3, 'tbClientHistory', 'History', 'history_id', '', 0, 2, 1)")
                                                             End Sub)
                      ' The history rows for customer 4 are written after the second file copy, so
                      ' only the local copy holds them. After going online they must still be
                      ' there, carried over with that customer.
                      Sql("INSERT INTO tbClientHistory (history_id, client_id, history_title) VALUES (1, 4, 'Called'), (2, 4, 'Quoted')")
                      ' The menu and the toolbar each delete one customer, 2 here and 3 after it,
                      ' and Button3 then moves on to customer 4, which is edited.
                      Click(frm, "Button3")
                      ClickMenu(globalClass.frm_Main, "Customer", "Delete Customer")
                      Assert.Equal("Would you like to Delete Customer selected?", TakeMessage())
                      ClickMenu(globalClass.frm_Main, "Customer", "Save Customer")
                      Click(frm, "Button3")
                      ClickTool(frm, "Delete")
                      TakeMessage()
                      ClickTool(frm, "Save")
                      Click(frm, "Button3")
                      TypeIn(frm, "txtTitle", "Buyer")
                      ClickTool(frm, "Save")
                      ClickModule(globalClass.frm_Main, "Inventory")
                      ShownForm("frmInventory")
                      ClickMenu(globalClass.frm_Main, "Inventory", "Delete Item")
                      Assert.Equal("Would you like to Delete Inventory item selected?", TakeMessage())
                      ' Offline deletes only mark rows with sOfflineStatus 'D', so customers 2 and
                      ' 3 and item 1 are still in the local copy.
                      Assert.Equal(New Object() {2L, 3L, 1L}, Rows("SELECT id FROM tbClientInfo WHERE sOfflineStatus = 'D' UNION ALL SELECT id FROM tbInventory WHERE sOfflineStatus = 'D'").Select(Function(r) r(0)))
                      GoOnline("btnOnline2")
                      ' After synchronising, the marked rows are gone online. Customer 4 keeps its
                      ' new title, and item 2 remains the only item.
                      Assert.Equal(New Object() {"Sample Contact", "Dana White"}, Rows("SELECT contact_name FROM tbClientInfo ORDER BY id").Select(Function(r) r(0)))
                      Assert.Equal("Buyer", Rows("SELECT contact_title FROM tbClientInfo WHERE id = 4").Single()(0))
                      Assert.Equal(New Object() {"Called", "Quoted"}, Rows("SELECT history_title FROM tbClientHistory ORDER BY history_id").Select(Function(r) r(0)))
                      Assert.Equal("Wall lamp", Rows("SELECT [description] FROM tbInventory").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Online_UploadingAllCopiesACustomerAndAppointmentAddedOffline()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomersOffline()
                      ClickTool(frm, "New")
                      TypeIn(frm, "txtClientName", "Dana White")
                      ClickTool(frm, "Save")
                      CType(Find(frm, "DateTimePicker2"), DateTimePicker).Value = Today.AddDays(3)
                      ' The appointment is made for the new offline customer, so the upload below
                      ' must carry both the customer and its appointment.
                      Click(frm, "pictNextContact_Calendar")
                      ' Declined, the upload leaves the program offline.
                      AnswerNo = "Are you sure that you want to force upload this offline database copy?"
                      InDialog("frmOnline", Sub() ClickMenu(globalClass.frm_Main, "Admin", "Go Online / Offline..."),
                               Sub(dlg)
                                   CType(Find(dlg, "btnOnline3"), RadioButton).Checked = True
                                   Click(dlg, "cmdApply")
                               End Sub)
                      ' The declined prompt is still recorded as a message.
                      Assert.Equal(AnswerNo, TakeMessage())
                      AnswerNo = Nothing
                      ' Declining leaves the online flag false, so the program stays offline.
                      Assert.False(globalClass.gCHECK_ONLINE)
                      GoOnline("btnOnline3")
                      ' On the second try the prompt is answered and left among the messages,
                      ' because GoOnline removes only the backup message.
                      Assert.Equal("Are you sure that you want to force upload this offline database copy?", TakeMessage())
                      ' The customer made offline keeps id 2 in the uploaded data, and its
                      ' appointment is linked by cust_id 2 with the contact name in the subject.
                      Assert.Equal("Dana White", Rows("SELECT contact_name FROM tbClientInfo WHERE id = 2").Single()(0))
                      Assert.Equal("Reminder for: Dana White", Rows("SELECT [subject] FROM Appointment WHERE cust_id = 2").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Find_WithNoMatchLeavesNoCustomerShown()
        InProgram(Sub()
                      Dim frm As Form = OpenCustomers()
                      TypeIn(frm, "txtClientName", "Nobody")
                      Click(frm, "pictClientFind")
                      ' A search with no match blanks both the id and the contact name rather than
                      ' keeping the customer shown before.
                      Assert.Equal(New String() {"", ""}, {Find(frm, "txtClientId").Text, Find(frm, "txtClientName").Text})
                      Assert.EndsWith(" of 0", Find(frm, "txtResults").Text)
                      ' All three customers remain, and none has taken the search text as its
                      ' name, so clicking find did not save the typed text.
                      Assert.Equal(3, Rows("SELECT id FROM tbClientInfo WHERE contact_name <> 'Nobody'").Length)
                  End Sub)
    End Sub
End Class
