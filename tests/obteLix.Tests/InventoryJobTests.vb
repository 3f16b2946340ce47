Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports obteLix
Imports Xunit

''' <summary>
''' The inventory window's jobs as the user does them: find, add, edit and save, copy and delete
''' items, move between them, pictures, specification (and its templates), account and
''' user-defined fields, the quote basket and purchase orders.
''' </summary>
Public Class InventoryJobTests
    Inherits UserSteps

    ''' <summary>
    ''' Inserts one active item with its id given explicitly, so each test can refer to ids 1, 2 and
    ''' 12; every item is filed under category 1, 'Lamps', with quantity 1 and manufacturer 'Lumo'.
    ''' </summary>
    Private Shared Sub AddItem(ByVal nId As Integer, ByVal sItemNum As String, ByVal sDescription As String, ByVal dPrice As Double)
        Sql("INSERT INTO tbInventory (id, item_num, [description], manufacturer, cat_id, cat_name, [quantity], price_as_is, nActive) VALUES (?, ?, ?, 'Lumo', 1, 'Lamps', 1, ?, 1)", nId, sItemNum, sDescription, dPrice)
    End Sub

    ''' <summary>
    ''' The inventory window opened from the module list, with three items on file; beforeOpen
    ''' runs first in the main window.
    ''' </summary>
    Private Shared Function OpenInventory(Optional ByVal beforeOpen As Action(Of frmMain) = Nothing) As Form
        Dim frmM As frmMain = MainWindow()
        ' The hook runs before the categories and items below are inserted, so anything it does
        ' happens while the inventory is still empty.
        If beforeOpen IsNot Nothing Then beforeOpen(frmM)
        ' Ids matter: the edit test expects choosing 'Tables' to store cat_id 2, and the add test
        ' expects 'Lamps' to store cat_id 1.
        Sql("INSERT INTO refInventoryCategory (id, cat_name, nRank, nTop, nActive) VALUES (1, 'Lamps', 1, 0, 1), (2, 'Tables', 2, 0, 1)")
        AddItem(1, "A-100", "Brass desk lamp", 49.5)
        AddItem(2, "A-200", "Floor lamp", 89)
        ' The gap after id 2 lets the add and copy tests tell the two rules apart: a new item gets
        ' id 13, one above the highest id, not 4, one above the count of three items.
        AddItem(12, "B-300", "Oak table", 250)
        ClickModule(frmM, "Inventory")
        Return ShownForm("frmInventory")
    End Function

    ''' <summary>The item number, description and record counter the window shows.</summary>
    Private Shared Function Shown(ByVal frm As Form) As String()
        ' The first box shows the record id, not item_num: item 1 shows "1" here, while its
        ' item_num "A-100" appears in txtOldItemNum.
        Return New String() {Find(frm, "txtItemNum").Text, Find(frm, "txtDescription").Text, Find(frm, "txtResults").Text}
    End Function

    <Fact>
    Public Sub Find_ByDescriptionShowsTheMatchingItem()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ' The window opens on the lowest id, and the counter counts all three items.
                      Assert.Equal(New String() {"1", "Brass desk lamp", "Results: 1 of 3"}, Shown(frm))
                      TypeIn(frm, "txtDescription", "table")
                      Click(frm, "pictDescripFind")
                      ' A description search narrows the result set to the matches, so the counter
                      ' restarts at "1 of 1" rather than reporting the position among all items.
                      Assert.Equal(New String() {"12", "Oak table", "Results: 1 of 1"}, Shown(frm))
                      ' The item number proper, B-300, is shown in the second box, because
                      ' txtItemNum holds the id.
                      Assert.Equal("B-300", Find(frm, "txtOldItemNum").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Find_WithNoMatchLeavesNoItemShown()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      TypeIn(frm, "txtDescription", "sofa")
                      Click(frm, "pictDescripFind")
                      ' With no match both boxes are blank.
                      Assert.Equal(New String() {"", ""}, {Find(frm, "txtItemNum").Text, Find(frm, "txtDescription").Text})
                      ' Only the count of zero is checked; the position part of the counter is not
                      ' fixed by this test.
                      Assert.EndsWith(" of 0", Find(frm, "txtResults").Text)
                      ' Blanking the boxes for an empty search does not write the blanks back to
                      ' the item that was shown before.
                      Assert.Equal("Brass desk lamp", Rows("SELECT [description] FROM tbInventory WHERE id = 1").Single()(0))
                      ' The typed item number is looked up as it is, not worked out (2-1 is not item 1).
                      TypeIn(frm, "txtItemNum", "2-1")
                      Click(frm, "pictItemNumFind")
                      Assert.Equal(New String() {"", ""}, {Find(frm, "txtItemNum").Text, Find(frm, "txtDescription").Text})
                      ' Typing the bare id 12 does find the item, so this box is searched by id.
                      TypeIn(frm, "txtItemNum", "12")
                      Click(frm, "pictItemNumFind")
                      Assert.Equal(New String() {"12", "Oak table", "Results: 1 of 1"}, Shown(frm))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Navigate_ButtonsMoveThroughTheItems()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ' The navigation buttons are on the detail tab, which has to be brought
                      ' forward before they can be clicked.
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' From the counters traced here: Button4 goes to the last item (3 of 3),
                      ' Button2 one back (2 of 3), Button1 to the first (1 of 3) and Button3 one
                      ' forward (2 of 3).
                      Click(frm, "Button4")
                      Assert.Equal(New String() {"12", "Oak table", "Results: 3 of 3"}, Shown(frm))
                      Click(frm, "Button2")
                      Assert.Equal(New String() {"2", "Floor lamp", "Results: 2 of 3"}, Shown(frm))
                      Click(frm, "Button1")
                      Assert.Equal(New String() {"1", "Brass desk lamp", "Results: 1 of 3"}, Shown(frm))
                      Click(frm, "Button3")
                      Assert.Equal(New String() {"2", "Floor lamp", "Results: 2 of 3"}, Shown(frm))
                  End Sub)
    End Sub

    <Fact>
    Public Sub EditAndSave_StoresTheChangedFields()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      TypeIn(frm, "txtDescription", "Brass desk lamp, green shade")
                      TypeIn(frm, "txtPrice_AsIs", "55")
                      Choose(frm, "cboCategory", "Tables")
                      ClickTool(frm, "Save")
                      ' Choosing the category stores both its id and its name. The expected values
                      ' carry the types that Rows reads back, Double for the price and Long for
                      ' cat_id; an Integer 2 would not equal the Long 2 inside this array
                      ' comparison.
                      Assert.Equal(New Object() {"Brass desk lamp, green shade", 55.0, 2L, "Tables"}, Rows("SELECT [description], price_as_is, cat_id, cat_name FROM tbInventory WHERE id = 1").Single().ItemArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Add_NewItemIsSavedWithItsCategory()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTool(frm, "Add")
                      ' Add clears the id and description boxes for a new record.
                      Assert.Equal(New String() {"", ""}, {Find(frm, "txtItemNum").Text, Find(frm, "txtDescription").Text})
                      TypeIn(frm, "txtDescription", "Wall lamp")
                      Choose(frm, "cboCategory", "Lamps")
                      ClickTool(frm, "Save")
                      ' The filter id > 12 together with Single also shows that exactly one row
                      ' was added.
                      Assert.Equal(New Object() {13L, "Wall lamp", 1L}, Rows("SELECT id, [description], cat_id FROM tbInventory WHERE id > 12").Single().ItemArray)
                      ' After saving, the window shows the id the new row was given.
                      Assert.Equal("13", Find(frm, "txtItemNum").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Add_WithoutCategoryIsRefused()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTool(frm, "Add")
                      TypeIn(frm, "txtDescription", "Wall lamp")
                      ClickTool(frm, "Save")
                      ' Only the start of the message is checked, so extra text after it does not
                      ' fail the test.
                      Assert.StartsWith("Please select a Category to add an item to the Price/Book.", TakeMessage())
                      ' The refused save leaves no row behind.
                      Assert.Empty(Rows("SELECT id FROM tbInventory WHERE id > 12"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Copy_SavesACopyOfTheShownItem()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ' Copy fills a new record from the item on show, and the copy is written
                      ' only when Save is clicked.
                      ClickTool(frm, "Copy")
                      ClickTool(frm, "Save")
                      ' item_num, description and price are carried over unchanged; only the id is
                      ' new.
                      Assert.Equal(New Object() {"A-100", "Brass desk lamp", 49.5}, Rows("SELECT item_num, [description], price_as_is FROM tbInventory WHERE id = 13").Single().ItemArray)
                      Assert.Equal("13", Find(frm, "txtItemNum").Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Delete_AsksThenRemovesTheItem()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' Go to the last item, Oak table with id 12, so the delete is tested on the
                      ' end of the list.
                      Click(frm, "Button4")
                      ClickTool(frm, "Delete")
                      ' The confirmation text is checked, and the row is gone afterwards, so the
                      ' prompt was answered in favour of deleting.
                      Assert.Equal("Would you like to Delete Inventory item selected?", TakeMessage())
                      Assert.Empty(Rows("SELECT id FROM tbInventory WHERE id = 12"))
                      ' After the last item is removed, the window moves back to the previous one,
                      ' and the counter drops to 2.
                      Assert.Equal(New String() {"2", "Floor lamp", "Results: 2 of 2"}, Shown(frm))
                  End Sub)
    End Sub

    ''' <summary>Picks the file in the file dialog that the picture list's Add opens.</summary>
    Private Shared Sub AddPicture(ByVal frm As Form, ByVal sFile As String)
        ' The dialog is read through reflection with non-public binding flags, so the form's
        ' member does not have to be public.
        Dim oDialog As FileDialog = CType(frm.GetType().GetProperty("OpenFileDialog1", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(frm, Nothing), FileDialog)
        ' InDialog expects a form named "DialogForm" to appear while pictAdd is being clicked,
        ' then runs the second action on it.
        InDialog("DialogForm", Sub() Click(frm, "pictAdd"),
                 Sub(dlg)
                     ' Fills the dialog's own file-name box through the FileDialog class's private
                     ' fields. If those field names are not present, GetField returns Nothing and
                     ' this line throws a NullReferenceException.
                     CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDialog), ComboBox).Text = sFile
                     ' Clicking the dialog's open button accepts the typed name as if the user had
                     ' pressed Open.
                     CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDialog), Button).PerformClick()
                 End Sub)
    End Sub

    ''' <summary>
    ''' The program's picture folder (its settings, read at the login) is the test's own folder.
    ''' </summary>
    Private Shared Sub PictureFolderInTestFolder()
        ' This must run before OpenInventory, because the settings are read at the login that
        ' MainWindow performs.
        Dim sIni As String = File.ReadAllText(globalClass.gINI_FILE)
        ' With (?m), ^ and $ match at the start and end of each line, so only the [General] header
        ' line is replaced, with itself followed by the two path keys. Each $ in the folder is
        ' doubled because $ begins a substitution in a replacement string.
        sIni = Regex.Replace(sIni, "(?m)^\[General\]\s*$", "[General]" & vbLf & "PictureSharedPath=" & Folder.Replace("$", "$$") & vbLf & "PictureSharedPath_Online=" & Folder.Replace("$", "$$"))
        File.WriteAllText(globalClass.gINI_FILE, sIni)
    End Sub

    ''' <summary>A red picture file of the test's own.</summary>
    Private Shared Function RedPicture(ByVal sName As String) As String
        ' The file is written into the test folder, the same folder the picture settings above
        ' point to.
        Dim sFile As String = Path.Combine(Folder, sName)
        ' The 40 by 30 size is what later asserts read back from the database and from the picture
        ' box.
        Using bmp As New Bitmap(40, 30)
            Using g As Graphics = Graphics.FromImage(bmp)
                ' The red channel, 200, is far above the green, 30, which gives the grey-scale
                ' test its check that R is more than G + 100 before the conversion.
                g.Clear(Color.FromArgb(200, 30, 30))
            End Using
            bmp.Save(sFile, Imaging.ImageFormat.Jpeg)
        End Using
        Return sFile
    End Function

    <Fact>
    Public Sub Picture_AddedFromAFileIsShownAndSavedWithTheItem()
        InProgram(Sub()
                      PictureFolderInTestFolder()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabPictures2")
                      Dim sName As String = "lamp.jpg"
                      AddPicture(frm, RedPicture(sName))
                      ' The list shows only the file name, without its folder.
                      Assert.Equal(New String() {sName}, CType(Find(frm, "pictureInvList"), ListBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                      Assert.NotNull(CType(Find(frm, "pictureInventory"), PictureBox).Image)
                      ClickTool(frm, "Save")
                      Dim oRow As DataRow = Rows("SELECT inventory_id, picture_name, pic_image FROM tbInventoryPictures").Single()
                      ' The picture is stored against item 1, the item on show, under its bare
                      ' file name.
                      Assert.Equal(New Object() {1L, sName}, {oRow(0), oRow(1)})
                      ' The stored bytes are the image itself: they decode back to a bitmap of the
                      ' original 40 by 30 size.
                      Using ms As New MemoryStream(CType(oRow(2), Byte()))
                          Using bmp As New Bitmap(ms)
                              Assert.Equal(New Size(40, 30), bmp.Size)
                          End Using
                      End Using

                      ' Another item's picture of the same file name leaves this item's own.
                      Dim sOther As String = Path.Combine(Folder, "other", sName)
                      ' The second file has the same name, lamp.jpg, but is 20 by 10, so the two
                      ' pictures can be told apart by size.
                      Directory.CreateDirectory(Path.GetDirectoryName(sOther))
                      Call New Bitmap(20, 10).Save(sOther, Imaging.ImageFormat.Jpeg)
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' Button3 moves to the next item, Floor lamp, and the second file is added
                      ' and saved there.
                      Click(frm, "Button3")
                      ClickTab(frm, "tabInvMain2", "tabPictures2")
                      AddPicture(frm, sOther)
                      ClickTool(frm, "Save")
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' Back on item 1, its picture is still 40 by 30, so saving a file of the
                      ' same name for another item did not replace this item's picture.
                      Click(frm, "Button1")
                      ClickTab(frm, "tabInvMain2", "tabPictures2")
                      Assert.Equal(New Size(40, 30), CType(Find(frm, "pictureInventory"), PictureBox).Image.Size)

                      ' The picture deleted takes its description with it; the other keeps its own.
                      Using msDesk As New MemoryStream()
                          ' A second picture is put straight into the table for item 1, with its
                          ' own description, next to lamp.jpg, now described as 'Lamp'.
                          Call New Bitmap(8, 8).Save(msDesk, Imaging.ImageFormat.Jpeg)
                          Sql("UPDATE tbInventoryPictures SET [description] = 'Lamp' WHERE inventory_id = 1")
                          Sql("INSERT INTO tbInventoryPictures (inventory_id, picture_name, [description], pic_image) VALUES (1, 'desk.jpg', 'Desk', ?)", msDesk.ToArray())
                      End Using
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' Moving away and back makes the window reload item 1's pictures from the
                      ' table, which picks up the rows just written.
                      Click(frm, "Button3")
                      Click(frm, "Button1")
                      ClickTab(frm, "tabInvMain2", "tabPictures2")
                      Dim cboDescription As ComboBox = CType(Find(frm, "pictureInvDescription"), ComboBox)
                      ' The descriptions are listed in sorted order, so 'Desk' comes before
                      ' 'Lamp'.
                      Assert.Equal(New String() {"Desk", "Lamp"}, cboDescription.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                      CType(Find(frm, "pictureInvList"), ListBox).SelectedIndex = 0
                      ' The list afterwards holds only lamp.jpg, so index 0 was desk.jpg.
                      Click(frm, "pictDelete")
                      ' Any prompts raised by the delete are thrown away; they are not checked
                      ' here.
                      Messages.Clear()
                      Assert.Equal(New String() {"lamp.jpg"}, CType(Find(frm, "pictureInvList"), ListBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                      Assert.Equal(New String() {"Lamp"}, cboDescription.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Picture_GreyScaleTurnsTheShownPictureGrey()
        InProgram(Sub()
                      PictureFolderInTestFolder()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabPictures2")
                      AddPicture(frm, RedPicture("lamp.jpg"))
                      Dim pic As PictureBox = CType(Find(frm, "pictureInventory"), PictureBox)
                      ' (20, 15) is the centre of the 40 by 30 picture.
                      Dim cBefore As Color = CType(pic.Image, Bitmap).GetPixel(20, 15)
                      Assert.True(cBefore.R > cBefore.G + 100)
                      Click(frm, "pictGreyScale")
                      Dim cAfter As Color = CType(pic.Image, Bitmap).GetPixel(20, 15)
                      ' Grey means all three channels are equal; the colour is passed as the
                      ' failure message.
                      Assert.True(cAfter.R = cAfter.G AndAlso cAfter.G = cAfter.B, cAfter.ToString())
                      Click(frm, "pictUndo")
                      ' Undo gives back exactly the pixel value from before the grey-scale step.
                      Assert.Equal(cBefore, CType(pic.Image, Bitmap).GetPixel(20, 15))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Specification_TypedInTheEditorIsSavedWithTheItem()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabSpecs2")
                      ' The editor holds exactly one TextBox; Single throws if it holds none or
                      ' more than one.
                      Find(frm, "Html_InvSpecs").Controls.OfType(Of TextBox)().Single().Text = "<b>Solid brass</b>, 40 cm"
                      ClickTool(frm, "Save")
                      ' The editor's text is stored as it stands, markup included, in a table
                      ' keyed by the item id.
                      Assert.Equal("<b>Solid brass</b>, 40 cm", Rows("SELECT inv_spec FROM tbInventorySpecs WHERE inventory_id = 1").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub SpecTemplate_SavedFromTheEditorFillsAnotherItemsSpecification()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabSpecs2")
                      Dim txtSpec As TextBox = Find(frm, "Html_InvSpecs").Controls.OfType(Of TextBox)().Single()
                      txtSpec.Text = "<b>Solid brass</b>, 40 cm"
                      ' The name typed into the template box becomes the new template's name when
                      ' PictureBox3 is clicked.
                      Find(frm, "C1cboInvTemplates").Text = "Brass lamp"
                      Click(frm, "PictureBox3")
                      ' The template row stores the editor's text under that name.
                      Assert.Equal(New Object() {"Brass lamp", "<b>Solid brass</b>, 40 cm"}, Rows("SELECT inv_description, inv_spec FROM refInventorySpecTemplates").Single().ItemArray)
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      Click(frm, "Button3")
                      ClickTab(frm, "tabInvMain2", "tabSpecs2")
                      ' The next item has no specification of its own, so the editor is empty.
                      Assert.Equal("", txtSpec.Text)
                      Choose(frm, "C1cboInvTemplates", "Brass lamp")
                      ' Choosing the template fills the editor with the saved text.
                      Assert.Equal("<b>Solid brass</b>, 40 cm", txtSpec.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SpecTemplate_NewTemplatesLeaveTheItemsSpecification()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabSpecs2")
                      Dim txtSpec As TextBox = Find(frm, "Html_InvSpecs").Controls.OfType(Of TextBox)().Single()
                      txtSpec.Text = "Solid brass"
                      For Each sName As String In {"Lamps", "Tables", "Chairs"}
                          ' Each pass opens frmTemplate through PictureBox1, names a template and
                          ' confirms it with OK.
                          InDialog("frmTemplate", Sub() Click(frm, "PictureBox1"),
                                   Sub(dlg)
                                       Find(dlg, "txtName").Text = sName
                                       Click(dlg, "cmdOK")
                                   End Sub)
                      Next
                      ' Creating templates does not overwrite what is in the editor.
                      Assert.Equal("Solid brass", txtSpec.Text)
                      Dim cbo As ComboBox = CType(Find(frm, "C1cboInvTemplates"), ComboBox)
                      ' The templates were created as Lamps, Tables, Chairs but are listed
                      ' alphabetically.
                      Assert.Equal(New String() {"Chairs", "Lamps", "Tables"}, cbo.Items.Cast(Of Object)().Select(Function(o) cbo.GetItemText(o)))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ChartOfAccounts_ImportedAccountIsChosenAndSavedWithTheItem()
        InProgram(Sub()
                      Dim sCompany As String = Path.Combine(Folder, "company.xml")
                      ' Two accounts are given: A1 'Sales', whose description is 'Sales income',
                      ' and A2 'Inventory Asset', which has none.
                      File.WriteAllText(sCompany, "<QBCompany NextID=""100""><Account><ListID>A1</ListID><Name>Sales</Name><FullName>Sales</FullName><AccountType>atIncome</AccountType><Balance>0</Balance><Desc>Sales income</Desc></Account>" &
                                        "<Account><ListID>A2</ListID><Name>Inventory Asset</Name><FullName>Inventory Asset</FullName><AccountType>atOtherCurrentAsset</AccountType><Balance>0</Balance></Account></QBCompany>")
                      ' The variable is set before the import in the hook below runs.
                      Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", sCompany)
                      ' The import runs in the main window before the inventory window opens, so
                      ' the account list is already imported when the window opens.
                      Dim frm As Form = OpenInventory(Sub(frmM) WhileShown("frmQBManager", Sub() ClickMenu(frmM, "Admin", "QuickBooks", "QuickBooks Manager..."),
                                                                           Sub(frmQB)
                                                                               CType(Find(frmQB, "ImageButton1"), Button).PerformClick()
                                                                               ' Importing asks for confirmation first, and the
                                                                               ' text of that question is checked.
                                                                               Assert.StartsWith("Are you sure that you want to Import Chart of Accounts", TakeMessage())
                                                                           End Sub))
                      ClickTab(frm, "tabInvMain2", "tabAP2")
                      Dim cbo As ComboBox = CType(Find(frm, "C1ap_cboChartOfAccounts"), ComboBox)
                      ' The accounts are listed by name: 'Inventory Asset' before 'Sales'.
                      Assert.Equal(New String() {"Inventory Asset", "Sales"}, cbo.Items.Cast(Of Object)().Select(Function(o) cbo.GetItemText(o)))
                      Choose(frm, "C1ap_cboChartOfAccounts", "Sales")
                      ' Choosing an account shows that account's description.
                      Assert.Equal("Sales income", Find(frm, "ap_txtAccountDescription").Text)
                      ClickTool(frm, "Save")
                      ' Both sides are compared as strings, so the two columns' numeric types do
                      ' not have to match; the item stores the local id of the account imported as
                      ' A1.
                      Assert.Equal(Rows("SELECT id FROM ap_ChartOfAccounts WHERE quickbooks_id = 'A1'").Single()(0).ToString(), Rows("SELECT ap_ChartOfAccountId FROM tbInventory WHERE id = 1").Single()(0).ToString())
                  End Sub)
    End Sub

    <Fact>
    Public Sub UserDefinedFields_AreSavedWithTheItem()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabUD2")
                      TypeIn(frm, "txtInvDefined3", "Aisle 5")
                      ClickTool(frm, "Save")
                      ' The user-defined fields live in their own table, keyed by inv_id, with
                      ' txtInvDefined3 stored in ud3.
                      Assert.Equal("Aisle 5", Rows("SELECT ud3 FROM tbInventory_UD WHERE inv_id = 1").Single()(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub QuoteBasket_ItemsAddedStartAQuoteWithTheirLines()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ClickTab(frm, "tabInvMain2", "tabDetail2")
                      ' The basket gets item 12, then item 1 twice.
                      Click(frm, "Button4")
                      ClickTool(frm, "Add to Quote")
                      Click(frm, "Button1")
                      ClickTool(frm, "Add to Quote")
                      ClickTool(frm, "Add to Quote")
                      ' The status bar lists "12,1": the items appear in the order they were
                      ' added, and the repeated add of item 1 is not listed again.
                      Assert.Equal("Added Inventory to Quote: 12,1", CType(Find(globalClass.frm_Main, "StatusBar1"), StatusBar).Panels(1).Text)
                      ClickMenu(globalClass.frm_Main, "Inventory", "Start Quote with Basket")
                      Dim frmQ As Form = ShownForm("frmQuote")
                      Dim grd As DataGridView = CType(Find(frmQ, "C1QuoteView2"), DataGridView)
                      ' The quote's lines come out as A-100 then B-300, not in basket order; the
                      ' grid's empty row for new entries is skipped.
                      Assert.Equal(New String() {"A-100", "B-300"}, grd.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("item_num").Value.ToString()))
                      ' Starting the quote empties the basket.
                      Assert.Equal("Added Inventory to Quote: {EMPTY}", CType(Find(globalClass.frm_Main, "StatusBar1"), StatusBar).Panels(1).Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub PurchaseOrder_IsMadeFromTheOpenQuote()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ' Quote 7 for client 1 is written straight into the table with one line for
                      ' item 1.
                      Sql("INSERT INTO tbQuotes (quote_id, client_id, inv_id, item_num, [description], nQuantity, price_as_is) VALUES (7, 1, 1, 'A-100', 'Brass desk lamp', 2, 49.5)")
                      ' Opening the quote window makes quote 7 the open document.
                      globalClass.frm_Main.OpenChildForm("Quotes", "OPEN", "7", "")
                      ' The module's caption now carries a count in brackets; clicking it brings
                      ' the inventory window back.
                      ClickModule(globalClass.frm_Main, "Inventory (1)")
                      InDialog("frmInvPOSelect", Sub() ClickTool(frm, "Purchase Order"),
                               Sub(dlg)
                                   Assert.Equal("Purchase Order", dlg.Text)
                                   CType(Find(dlg, "RadioButton1"), RadioButton).Checked = True
                                   ' RadioButton1 is chosen and sent; the results below show it
                                   ' makes the order from the open quote.
                                   Click(dlg, "cmdSend")
                               End Sub)
                      Dim oInvoice As DataRow = Rows("SELECT id, quote_id, cust_id, nRefQuoteStatus_Id FROM tbInvoices").Single()
                      ' The order records quote 7, takes its customer from the quote's client, 1,
                      ' and gets status 5.
                      Assert.Equal(New String() {"7", "1", "5"}, {oInvoice(1).ToString(), oInvoice(2).ToString(), oInvoice(3).ToString()})
                      Dim oLine As DataRow = Rows("SELECT item_num, bPurchOrder FROM tbQuotes WHERE quote_id = 7 AND bPurchOrder > 0").Single()
                      ' The quote line is marked with the new order's id in bPurchOrder, which
                      ' links the line to the order.
                      Assert.Equal(New String() {"A-100", oInvoice(0).ToString()}, {oLine(0).ToString(), oLine(1).ToString()})
                  End Sub)
    End Sub

    <Fact>
    Public Sub PurchaseOrder_WithoutASavedDocumentIsRefused()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      InDialog("frmInvPOSelect", Sub() ClickTool(frm, "Purchase Order"),
                               Sub(dlg)
                                   CType(Find(dlg, "RadioButton1"), RadioButton).Checked = True
                                   Click(dlg, "cmdSend")
                               End Sub)
                      ' With no quote opened and saved, sending is refused with this message.
                      Assert.Equal("Please open and save the document the Purchase Order is made from first.", TakeMessage())
                      ' No order row is written.
                      Assert.Empty(Rows("SELECT id FROM tbInvoices"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Offline_NewItemIsRefusedWithoutAllocatedIds()
        InProgram(Sub()
                      Dim frm As Form = OpenInventory()
                      ' Zero is set so that no ids are left for offline work.
                      Sql("UPDATE zOptions SET offlineTableNumber = 0")
                      ClickMenu(globalClass.frm_Main, "Admin", "Go Online / Offline...")
                      ' Going offline asks first, and the text of that question is checked.
                      Assert.Equal("Work offline with the local copy of the data?", TakeMessage())
                      ClickTool(frm, "Add")
                      ' Add is refused while offline with no ids left.
                      Assert.StartsWith("Currently, you are working in offline mode.  There is not any more allocated space to add new Inventory items.", TakeMessage())
                      ' The window stays on the first item and does not start a blank record.
                      Assert.Equal("Results: 1 of 3", Find(frm, "txtResults").Text)
                  End Sub)
    End Sub
End Class
