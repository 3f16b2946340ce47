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

        Public Sub New()
            Directory.CreateDirectory(Data)
            File.Copy(Path.Combine(Application.StartupPath, "eBayApi-data", "categories.xml"), Path.Combine(Data, "categories.xml"))
            File.WriteAllText(Path.Combine(Data, "users.xml"), "<Users><User><UserId>seller1</UserId><Token>T-seller1</Token><Email>seller1@example.com</Email><FeedbackScore>42</FeedbackScore></User></Users>")
            Dim oProbe As New TcpListener(IPAddress.Loopback, 0)
            oProbe.Start()
            Dim nPort As Integer = CType(oProbe.LocalEndpoint, IPEndPoint).Port
            oProbe.Stop()
            Url = "http://127.0.0.1:" & nPort & "/"
            Dim oStart As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(Application.StartupPath, "eBayApi.exe"), nPort, Data))
            oStart.UseShellExecute = False
            oStart.RedirectStandardOutput = True
            Dim evReady As New ManualResetEvent(False)
            mServer = Process.Start(oStart)
            AddHandler mServer.OutputDataReceived, Sub(sender, e) evReady.Set()
            mServer.BeginOutputReadLine()
            Assert.True(evReady.WaitOne(20000), "The eBay API stand-in did not start.")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mServer.Kill()
            mServer.WaitForExit()
        End Sub
    End Class

    Private Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRow()
        Return globalClass.FillParameterDataSet(sSQL, "t", arrValues).Tables(0).Rows.Cast(Of DataRow)().ToArray()
    End Function

    Private Shared Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Opens the eBay module from the module list: with no eBay setup stored yet its wizard asks
    ''' for the developer keys, the API server (the stand-in) and the user; returns the item window,
    ''' once the start's send/receive tasks have saved the categories.
    ''' </summary>
    Private Shared Function StartModule(ByVal frmM As frmMain, ByVal oServer As ApiServer) As Form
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
                          Assert.Equal(" eBay Item - 1 ", frmItem.Parent.Text)
                          Assert.Equal(New Object() {"app-id", "dev-id", "cert-id", oServer.Url}, Rows("SELECT Application, Developer, Certificate, ApiServerUrl FROM Environments").Single().ItemArray)
                          Assert.Equal(New Object() {"seller1", "T-seller1"}, Rows("SELECT EBayUserId, Token FROM AppUsers").Single().ItemArray)
                          Assert.Equal({"Books", "Fiction"}, Rows("SELECT CategoryName FROM Categories WHERE CategoryId IN (267, 377) ORDER BY CategoryId").Select(Function(r) CStr(r(0))))
                          WaitFor(Function() Rows("SELECT Email FROM AppUsers WHERE Email = 'seller1@example.com'").Length = 1, "the user's details")
                      End Using
                  End Sub)
    End Sub

    ''' <summary>Picks the category named sName in the category picker and confirms it.</summary>
    Private Shared Sub PickCategory(ByVal frm As Form, ByVal sName As String)
        Dim tvw As TreeView = CType(Find(frm, "categories"), TreeView)
        tvw.SelectedNode = AllNodes(tvw.Nodes).First(Function(n) n.Text = sName)
        CType(Find(frm, "ok"), Button).PerformClick()
    End Sub

    Private Shared Function AllNodes(ByVal colNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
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
                      INIFileInteropVB.INIWrapper.WriteINIValue(globalClass.gINI_FILE, "General", "InvPriceDefault", "2")
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          globalClass.ExecuteParameterSQL("INSERT INTO refInventoryCategory (id, cat_name) VALUES (2, 'Novels')")
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description], [detail], quantity, price_as_is, price_new, cat_id) VALUES (7, 'B-1', 'The Old Man and the Sea', 'First edition', 3, 5, 9.99, 2)")
                          Dim frmItem As Form = StartModule(frmM, oServer)

                          Click(Find(frmItem, "pictEbay_Category2"))
                          Assert.Equal("Please select primary category first.", Messages.Single())
                          Messages.Clear()

                          WhileShown("frmSearch_InvCategory", Sub() Click(Find(frmItem, "pictEbay_AddInventory")),
                                     Sub(frm)
                                         CType(Find(frm, "lvwResults"), ListView).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "7").Selected = True
                                         CType(Find(frm, "cmdOK"), Button).PerformClick()
                                     End Sub)
                          Assert.Equal("The Old Man and the Sea", Find(frmItem, "txtItemTitle").Text)
                          Assert.Equal(FormatCurrency(9.99, 2), Find(frmItem, "txtStartPrice").Text)
                          Assert.Equal("3", Find(frmItem, "txtQuantity").Text)
                          Assert.Equal("7", Find(frmItem, "lblItemNumber").Text)
                          Assert.Equal("Novels", Find(frmItem, "lbl_Sing_Category").Text)

                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category1")),
                                     Sub(frm)
                                         PickCategory(frm, "Books")
                                         Assert.Equal("Please select a leaf node before continue.", Messages.Single())
                                         Messages.Clear()
                                         PickCategory(frm, "Fiction")
                                     End Sub)
                          Assert.Equal("Fiction", Find(frmItem, "txtCategory1").Text)

                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category2")), Sub(frm) PickCategory(frm, "Fiction"))
                          Assert.Equal("Your second category must be different than your primary one.", Messages.Single())
                          Messages.Clear()
                          WhileShown("frmEbay_CategorySelect", Sub() Click(Find(frmItem, "pictEbay_Category2")), Sub(frm) PickCategory(frm, "Nonfiction"))
                          Assert.Equal("Nonfiction", Find(frmItem, "txtCategory2").Text)
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' Send/Receive in the item window runs the send/receive tasks again: an item waiting in the
    ''' store to be listed goes to eBay, which gives it its item number.
    ''' </summary>
    <Fact>
    Public Sub SendReceive_ListsTheItemWaitingToBeListed()
        InProgram(Sub()
                      Using oServer As New ApiServer()
                          Dim frmM As frmMain = MainWindow()
                          Dim frmItem As Form = StartModule(frmM, oServer)
                          WaitFor(Function() globalClass.oTAPP.Scheduler.IsIdle, "the start's send/receive tasks")

                          ' An item the eBay store holds to be listed (the window itself saves none).
                          Dim oItem As New eBay.SDK.Model.Item.Item()
                          oItem.Title = "The Old Man and the Sea"
                          oItem.CategoryId = 377
                          oItem.StartPrice = 9.99D
                          Dim oApp As New eBay.SDK.Integration.ItemAppData()
                          oApp.AppStatus = eBay.SDK.Integration.AppStatusEnum.PendingAdd
                          oItem.AppData = oApp
                          CType(globalClass.EBS, eBay.SDK.Integration.EBaySession).SaveItem(oItem)

                          CType(Find(frmItem, "C1ToolBar1"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Send/Receive").PerformClick()
                          WaitFor(Function() Rows("SELECT ItemId FROM Items WHERE ItemId <> ''").Length = 1, "the listed item")
                          Dim sItemId As String = CStr(Rows("SELECT ItemId FROM Items")(0)(0))
                          Assert.Contains("<ItemId>" & sItemId & "</ItemId>", File.ReadAllText(Path.Combine(oServer.Data, "items.xml")))
                      End Using
                  End Sub)
    End Sub
End Class
