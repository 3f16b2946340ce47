Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports obteLix
Imports Xunit

''' <summary>
''' The eBay module's jobs (module list "eBay"), against the eBay API stand-in (stubs/eBayApi) that
''' each test starts on a free local port, with the user seller1 and its token in its users.
''' </summary>
Public Class EbayJobTests
    ''' <summary>The eBay API stand-in with a data folder of its own; Dispose ends it.</summary>
    Private Class ApiServer
        Implements IDisposable

        Public ReadOnly Url As String
        Public ReadOnly Data As String = Path.Combine(Folder, "ebay-data")
        Private ReadOnly mServer As Process

        ''' <summary>
        ''' The data files are written into Data before the process starts, and the process receives
        ''' that folder on its command line; File.Copy without overwrite throws if categories.xml is
        ''' already in Data.
        ''' </summary>
        Public Sub New()
            Directory.CreateDirectory(Data)
            File.Copy(Path.Combine(Application.StartupPath, "eBayApi-data", "categories.xml"), Path.Combine(Data, "categories.xml"))
            ' The one user's id and token are the values StartModule types into the wizard, and
            ' its Email is the value the first test waits to find saved in AppUsers.
            File.WriteAllText(Path.Combine(Data, "users.xml"), "<Users><User><UserId>seller1</UserId><Token>T-seller1</Token><Email>seller1@example.com</Email><FeedbackScore>42</FeedbackScore></User></Users>")
            ' The listener binds port 0 so the OS picks a free port. It is stopped at once so that
            ' the server process can bind the same port.
            Dim oProbe As New TcpListener(IPAddress.Loopback, 0)
            oProbe.Start()
            Dim nPort As Integer = CType(oProbe.LocalEndpoint, IPEndPoint).Port
            oProbe.Stop()
            Url = "http://127.0.0.1:" & nPort & "/"
            ' The executable path and the data folder are quoted so that paths with spaces stay
            ' single arguments, for example: mono "<startup>\eBayApi.exe" 51234 "<Data>".
            Dim oStart As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(Application.StartupPath, "eBayApi.exe"), nPort, Data))
            ' UseShellExecute must be False for RedirectStandardOutput to be allowed.
            oStart.UseShellExecute = False
            oStart.RedirectStandardOutput = True
            Dim evReady As New ManualResetEvent(False)
            mServer = Process.Start(oStart)
            ' The handler is attached before BeginOutputReadLine, so the first line the server
            ' prints is not missed. Any line of output counts as the ready signal.
            AddHandler mServer.OutputDataReceived, Sub(sender, e) evReady.Set()
            mServer.BeginOutputReadLine()
            ' This waits at most 20 seconds. If it fails, the test that constructed the server
            ' fails before any window is opened.
            Assert.True(evReady.WaitOne(20000), "The eBay API stand-in did not start.")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' WaitForExit after Kill means the process is gone before the Using block that owns
            ' the server ends.
            mServer.Kill()
            mServer.WaitForExit()
        End Sub
    End Class

    Private Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRow()
        ' Runs the parameterised query into a table named "t" and returns its rows as an array, so
        ' that callers can use Length, Single and Select on the result.
        Return globalClass.FillParameterDataSet(sSQL, "t", arrValues).Tables(0).Rows.Cast(Of DataRow)().ToArray()
    End Function

    Private Shared Sub Click(ByVal ctl As Control)
        ' Control.OnClick is protected, so reflection invokes it. This raises Click on controls
        ' that have no PerformClick, such as the picture-box buttons of the item window.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Opens the eBay module from the module list: with no eBay setup stored yet its wizard asks
    ''' for the developer keys, the API server (the stand-in) and the user; returns the item window,
    ''' once the start's send/receive tasks have saved the categories.
    ''' </summary>
    Private Shared Function StartModule(ByVal frmM As frmMain, ByVal oServer As ApiServer) As Form
        ' The wizard has two pages, and each is confirmed with cmdNext: the developer keys with
        ' the server URL first, then the user id and token.
        WhileShown("frmEbay_StartupWizard", Sub() ClickModule(frmM, "eBay"),
                   Sub(frm)
                       Find(frm, "txtApplication").Text = "app-id"
                       Find(frm, "txtDeveloper").Text = "dev-id"
                       Find(frm, "txtCertificate").Text = "cert-id"
                       Find(frm, "txtApiServerUrl").Text = oServer.Url
                       CType(Find(frm, "cmdNext"), Button).PerformClick()
                       Find(frm, "txtUserId").Text = "seller1"
                       Find(frm, "txtToken").Text = "T-seller1"
                       CType(Find(frm, "cmdNext"), Button).PerformClick()
                   End Sub)
        Dim frmItem As Form = ShownForm("frmEbay")
        ' The categories are saved by background tasks, so the count is polled until all 9 rows
        ' are present rather than read once.
        WaitFor(Function() Rows("SELECT CategoryId FROM Categories").Length = 9, "the categories")
        Return frmItem
    End Function

    ''' <summary>
    ''' The first start of the module saves the setup the wizard asked for, opens the item window
    ''' and runs the send/receive tasks: the user's details and the site's categories are saved.
    ''' </summary>
    <Fact>
    Public Sub Start_WizardSavesTheSetupAndTheTasksRun()
        InProgram(Sub()
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          Dim frmItem As Form = StartModule(frmM, oServer)
                          ' The window's caption is read from its Parent, the container it is
                          ' shown in, not from the form itself.
                          Assert.Equal(" eBay Item - 1 ", frmItem.Parent.Text)
                          ' Single throws unless exactly one Environments row exists, so a second
                          ' saved setup also fails the test.
                          Assert.Equal(New Object() {"app-id", "dev-id", "cert-id", oServer.Url}, Rows("SELECT Application, Developer, Certificate, ApiServerUrl FROM Environments").Single().ItemArray)
                          Assert.Equal(New Object() {"seller1", "T-seller1"}, Rows("SELECT EBayUserId, Token FROM AppUsers").Single().ItemArray)
                          Assert.Equal({"Books", "Fiction"}, Rows("SELECT CategoryName FROM Categories WHERE CategoryId IN (267, 377) ORDER BY CategoryId").Select(Function(r) CStr(r(0))))
                          ' The user's details arrive from a separate task, so the saved Email is
                          ' waited for instead of asserted at once.
                          WaitFor(Function() Rows("SELECT Email FROM AppUsers WHERE Email = 'seller1@example.com'").Length = 1, "the user's details")
                      End Using
                  End Sub)
    End Sub

    ''' <summary>Picks the category named sName in the category picker and confirms it.</summary>
    Private Shared Sub PickCategory(ByVal frm As Form, ByVal sName As String)
        Dim tvw As TreeView = CType(Find(frm, "categories"), TreeView)
        ' AllNodes searches the whole tree, so a nested sub-category such as Fiction under Books
        ' is found. First throws if no node has that text.
        tvw.SelectedNode = AllNodes(tvw.Nodes).First(Function(n) n.Text = sName)
        ' Whether the picked node is accepted is left to the picker. It may answer with a message
        ' and stay open, as it does for a node that is not a leaf.
        CType(Find(frm, "ok"), Button).PerformClick()
    End Sub

    Private Shared Function AllNodes(ByVal colNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' The walk is pre-order: each node comes before its descendants. For example, Books with
        ' the children Fiction and Nonfiction yields Books, Fiction, Nonfiction.
        Return colNodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' A listing starts from an inventory item picked in the inventory search: its title, its
    ''' price at the default price level (Admin Settings), its quantity, number and category (an
    ''' item of no sub-category). The category picker takes only a leaf, the primary category
    ''' first and the second one different from it.
    ''' </summary>
    <Fact>
    Public Sub Listing_StartsFromAnInventoryItemAndTakesTwoDifferentLeafCategories()
        InProgram(Sub()
                      ' Price level 2 makes the listing take price_new. Inventory item 7 below has
                      ' price_as_is 5 and price_new 9.99, and the start price must come out as
                      ' 9.99.
                      INIFileInteropVB.INIWrapper.WriteINIValue(globalClass.gINI_FILE, "General", "InvPriceDefault", "2")
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          ' Inventory category 2 is the item's cat_id. Its name, Novels, is the
                          ' value expected in lbl_Sing_Category.
                          globalClass.ExecuteParameterSQL("INSERT INTO refInventoryCategory (id, cat_name) VALUES (2, 'Novels')")
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description], [detail], quantity, price_as_is, price_new, cat_id) VALUES (7, 'B-1', 'The Old Man and the Sea', 'First edition', 3, 5, 9.99, 2)")
                          Dim frmItem As Form = StartModule(frmM, oServer)

                          ' Asking for a second category before a primary one shows a message
                          ' instead of opening the picker.
                          Click(Find(frmItem, "pictEbay_Category2"))
                          Assert.Equal("Please select primary category first.", Messages.Single())
                          Messages.Clear()

                          AddInventoryItem(frmItem, "7")
                          Assert.Equal("The Old Man and the Sea", Find(frmItem, "txtItemTitle").Text)
                          Assert.Equal(FormatCurrency(9.99, 2), Find(frmItem, "txtStartPrice").Text)
                          Assert.Equal("3", Find(frmItem, "txtQuantity").Text)
                          Assert.Equal("7", Find(frmItem, "lblItemNumber").Text)
                          Assert.Equal("Novels", Find(frmItem, "lbl_Sing_Category").Text)

                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category1")),
                                     Sub(frm)
                                         PickCategory(frm, "Books")
                                         ' Books has children, so the picker refuses it and stays
                                         ' open. That is why Fiction can be picked in the same
                                         ' handler.
                                         Assert.Equal("Please select a leaf node before continue.", Messages.Single())
                                         Messages.Clear()
                                         PickCategory(frm, "Fiction")
                                     End Sub)
                          Assert.Equal("Fiction", Find(frmItem, "txtCategory1").Text)

                          ' Fiction is already the primary category, so choosing it again as the
                          ' second category is refused.
                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category2")), Sub(frm) PickCategory(frm, "Fiction"))
                          Assert.Equal("Your second category must be different than your primary one.", Messages.Single())
                          Messages.Clear()
                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category2")), Sub(frm) PickCategory(frm, "Nonfiction"))
                          Assert.Equal("Nonfiction", Find(frmItem, "txtCategory2").Text)
                      End Using
                  End Sub)
    End Sub

    ''' <summary>Brings the inventory item of that id into the item window from the inventory search.</summary>
    Private Shared Sub AddInventoryItem(ByVal frmItem As Form, ByVal sId As String)
        WhileShown("frmSearch_InvCategory", Sub() Click(Find(frmItem, "pictEbay_AddInventory")),
                   Sub(frm)
                       ' Single requires exactly one result row whose first-column text equals the
                       ' id.
                       CType(Find(frm, "lvwResults"), ListView).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = sId).Selected = True
                       CType(Find(frm, "cmdOK"), Button).PerformClick()
                   End Sub)
    End Sub

    Private Shared Sub ClickTool(ByVal frmItem As Form, ByVal sText As String)
        ' The toolbar button is found by its caption. Single fails on a missing or duplicated
        ' caption.
        CType(Find(frmItem, "C1ToolBar1"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = sText).PerformClick()
    End Sub

    ''' <summary>
    ''' Two inventory items (one with a picture, one without detail, quantity or price) brought
    ''' into the item window, each given a category, a duration and a price, wait in the store
    ''' after Save Pending; the next Send/Receive lists both with the values the window showed.
    ''' </summary>
    <Fact>
    Public Sub SendReceive_ListsTheItemsTheWindowSaved()
        InProgram(Sub()
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          ' Item 7 has quantity 1 and price 9.99. Item 8 has only a title, so the
                          ' window's price and quantity are entered for it in the loop below.
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description], [detail], quantity, price_as_is) VALUES (7, 'B-1', 'The Old Man and the Sea', 'First edition', 1, 9.99)")
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description]) VALUES (8, 'B-2', 'Moby Dick')")
                          Dim msPicture As New MemoryStream()
                          Dim bmpPicture As New Drawing.Bitmap(8, 8)
                          bmpPicture.Save(msPicture, Drawing.Imaging.ImageFormat.Jpeg)
                          ' An 8×8 JPEG is stored as item 7's picture. It shows up as PhotoCount 1
                          ' in the listed item, while item 8 has no PhotoCount.
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventoryPictures (inventory_id, picture_name, pic_image) VALUES (7, 'front', ?)", msPicture.ToArray())
                          Dim frmItem As Form = StartModule(frmM, oServer)
                          ' The combo boxes checked next are filled by the start's tasks, so the
                          ' scheduler must be idle before they are read.
                          WaitFor(Function() globalClass.oTAPP.Scheduler.IsIdle, "the start's send/receive tasks")
                          Assert.All({"cboCounter", "cboGalleryPicture", "cboPictureServices", "cboShippingInsurance", "cboRegion", "cboCountry"}, Sub(n) Assert.NotEqual(0, CType(Find(frmItem, n), ComboBox).Items.Count))
                          Dim cboDuration As ComboBox = CType(Find(frmItem, "cboDuration"), ComboBox)

                          ' Each array holds: the inventory id, the category, the duration, and a
                          ' start price. An empty price keeps what the inventory item brought in;
                          ' a given price also sets quantity 2.
                          For Each arrItem As String() In {New String() {"7", "Fiction", "3 days", ""}, New String() {"8", "Nonfiction", "10 days", "4.50"}}
                              AddInventoryItem(frmItem, arrItem(0))
                              WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category1")), Sub(frm) PickCategory(frm, arrItem(1)))
                              cboDuration.SelectedIndex = cboDuration.FindStringExact(arrItem(2))
                              If arrItem(3) <> "" Then
                                  Find(frmItem, "txtStartPrice").Text = arrItem(3)
                                  Find(frmItem, "txtQuantity").Text = "2"
                                  CType(Find(frmItem, "RadioButton2"), RadioButton).Checked = True
                              End If
                              ClickTool(frmItem, "Save Pending")
                              Assert.Equal("The item waits to be listed: Send/Receive lists it on eBay.", Messages.Single())
                              Messages.Clear()
                          Next

                          ClickTool(frmItem, "Send/Receive")
                          ' An item counts as listed once the server's ItemId has been stored, so
                          ' the wait ends when both rows have a non-empty ItemId.
                          WaitFor(Function() Rows("SELECT ItemId FROM Items WHERE ItemId <> ''").Length = 2, "the listed items")
                          Dim xItems As XElement = XDocument.Load(Path.Combine(oServer.Data, "items.xml")).Root
                          ' Each entry reads
                          ' Title|Category|Quantity|StartPrice|Duration|PhotoCount. The price is
                          ' re-formatted to two decimals, so "9.99" and "9.990" compare alike. A
                          ' missing PhotoCount gives Nothing, which String.Join writes as empty,
                          ' leaving the trailing "|" after Moby Dick's 10.
                          Assert.Equal({"The Old Man and the Sea|377|1|9.99|3|1", "Moby Dick|378|2|4.50|10|"},
                                       xItems.Elements("Item").Select(Function(x) String.Join("|", x.Element("Title").Value, x.Element("Category").Value, x.Element("Quantity").Value, Decimal.Parse(x.Element("StartPrice").Value, Globalization.CultureInfo.InvariantCulture).ToString("0.00", Globalization.CultureInfo.InvariantCulture), x.Element("Duration").Value, x.Element("PhotoCount")?.Value)))
                      End Using
                  End Sub)
    End Sub

    ''' <summary>The Sales Tax clear button empties Sales Tax and leaves the State chosen.</summary>
    <Fact>
    Public Sub SalesTaxClear_EmptiesSalesTaxAndKeepsTheState()
        InProgram(Sub()
                      Using oServer As New ApiServer()
                          Dim frmItem As Form = StartModule(MainWindow(), oServer)
                          Dim cboState As ComboBox = CType(Find(frmItem, "cboState"), ComboBox)
                          Dim cboSalesTax As ComboBox = CType(Find(frmItem, "cboSalesTax"), ComboBox)
                          cboState.SelectedIndex = cboState.FindStringExact("CA")
                          cboSalesTax.SelectedIndex = cboSalesTax.FindStringExact("CA")
                          Click(Find(frmItem, "pictSalesTax_Clear"))
                          ' The clear leaves Sales Tax with no selection (index -1) and empty
                          ' text, while State still reads CA.
                          Assert.Equal({"CA", "", "-1"}, {cboState.Text, cboSalesTax.Text, CStr(cboSalesTax.SelectedIndex)})
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' A listing that eBay refuses (an auction of 5) stays readable in the status window under the
    ''' run's later messages until the user closes it; the window comes back with the next
    ''' Send/Receive's progress, without the failures shown before.
    ''' </summary>
    <Fact>
    Public Sub StatusWindow_KeepsARefusalUntilItsCloseAndShowsAgain()
        InProgram(Sub()
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          ' The item has no quantity or price, so the values typed below are the
                          ' only ones sent. Quantity 5 is what the server refuses.
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description]) VALUES (8, 'B-2', 'Moby Dick')")
                          Dim frmItem As Form = StartModule(frmM, oServer)
                          WaitFor(Function() globalClass.oTAPP.Scheduler.IsIdle, "the start's send/receive tasks")
                          AddInventoryItem(frmItem, "8")
                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category1")), Sub(frm) PickCategory(frm, "Fiction"))
                          Find(frmItem, "txtStartPrice").Text = "4.50"
                          Find(frmItem, "txtQuantity").Text = "5"
                          ClickTool(frmItem, "Save Pending")
                          ' Save Pending's message is not checked here, so it is cleared to keep
                          ' Messages empty for the run.
                          Messages.Clear()
                          ' The same status window instance is used in both runs. The second run
                          ' checks that this instance becomes visible again.
                          Dim frmStat As Form = ShownForm("frmStatus")
                          For Each iRun As Integer In {1, 2}
                              ClickTool(frmItem, "Send/Receive")
                              ' The wait needs the refused row and an idle scheduler, so the
                              ' status window has received every message of the run before it is
                              ' read.
                              WaitFor(Function() Rows("SELECT ItemId FROM Items WHERE AppError LIKE '[38]%'").Length = 1 AndAlso globalClass.oTAPP.Scheduler.IsIdle, "the refused listing")
                              ' A short pause before the label is read, so the status window has
                              ' shown its latest text.
                              Pump(500)
                              Dim lblShown As Control = Find(frmStat, "lblMessage")
                              Assert.True(frmStat.Visible)
                              ' Exactly one match means the refusal appears once. In the second
                              ' run this also shows that the first run's failure was not carried
                              ' over.
                              Assert.Single(Text.RegularExpressions.Regex.Matches(lblShown.Text, "Listing item failed: \[38\] The quantity"))
                              ' Measuring with the label's width, height 0 and WordBreak gives the
                              ' height of the wrapped text. It must fit within the label, so the
                              ' refusal is not cut off below the later messages.
                              Assert.InRange(TextRenderer.MeasureText(lblShown.Text, lblShown.Font, New Drawing.Size(lblShown.Width, 0), TextFormatFlags.WordBreak).Height, 0, lblShown.Height)
                              ' AppError is cleared so that the second run's wait is met only by a
                              ' refusal that the new Send/Receive stores.
                              globalClass.ExecuteParameterSQL("UPDATE Items SET AppError = ''")
                              Click(Find(frmStat, "cmdClose"))
                              Pump(200)
                              Assert.False(frmStat.Visible)
                          Next
                      End Using
                  End Sub)
    End Sub
End Class
