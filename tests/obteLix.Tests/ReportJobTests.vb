Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports obteLix
Imports Xunit

''' <summary>
''' The report window's jobs (Modules &gt; Reports), as the user does them in the open window: pick
''' a report in the tree and see its pages in the preview, save it as HTML, PDF, Excel or RTF, and
''' the sales summary's chart.
''' </summary>
Public Class ReportJobTests

#Region " Helpers "
    ''' <summary>Logs in on a US-English machine; returns the main window.</summary>
    Private Shared Function Begin() As frmMain
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Return MainWindow()
    End Function

    ''' <summary>A customer of that company with its contact status.</summary>
    Private Shared Sub AddCustomer(ByVal nId As Integer, ByVal sCompany As String, ByVal sStatus As String)
        globalClass.ExecuteParameterSQL("INSERT INTO tbClientInfo (id, nActive, client_isactive, orig_client_id, client_name, contact_name, contact_status_desc, address_city) VALUES (?, 1, 1, '0', ?, ?, ?, 'Springfield')", nId, sCompany, "Contact " & nId, sStatus)
    End Sub

    ''' <summary>Opens Modules &gt; Reports and runs job in the open report window, which then closes.</summary>
    Private Shared Sub InReportWindow(ByVal frmM As frmMain, ByVal job As Action(Of Form))
        WhileShown("frmReportPreview", Sub() ClickMenu(frmM, "Modules", "Reports"), job)
    End Sub

    ''' <summary>Selects the report of that title in the window's tree.</summary>
    Private Shared Sub PickReport(ByVal frm As Form, ByVal sTitle As String)
        Dim tvw As TreeView = CType(Find(frm, "treeReportViewer"), TreeView)
        tvw.SelectedNode = tvw.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Single(Function(n) n.Text = sTitle)
        Pump(50)
    End Sub

    ''' <summary>The pages the preview shows.</summary>
    Private Shared Function PreviewPages(ByVal frm As Form) As Integer
        Dim ctlPreview As Control = Find(frm, "C1PrintPreview1")
        Return ctlPreview.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.Count
    End Function

    ''' <summary>
    ''' Clicks the preview's Save As button and answers its file dialog with the file and the file
    ''' type (1 HTML, 2 PDF, 3 Excel, 4 RTF).
    ''' </summary>
    Private Shared Sub SaveAs(ByVal frm As Form, ByVal sFile As String, ByVal nType As Integer)
        Dim tbr As ToolBar = CType(Find(frm, "C1PrintPreview1"), C1.Win.C1PrintPreview.C1PrintPreview).ToolBar
        Dim btnSave As ToolBarButton = tbr.Buttons.Cast(Of ToolBarButton)().Single(Function(b) b.Text = "Save As...")
        Dim tmrAnswer As New System.Windows.Forms.Timer()
        Dim bAnswered As Boolean = False
        tmrAnswer.Interval = 50
        AddHandler tmrAnswer.Tick, Sub()
                                       Dim frmDialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible)
                                       If frmDialog Is Nothing Then Return
                                       tmrAnswer.Stop()
                                       Dim arrCombos() As ComboBox = AllControls(frmDialog).OfType(Of ComboBox)().ToArray()
                                       arrCombos.Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList AndAlso c.Items.Count = 4).SelectedIndex = nType - 1
                                       arrCombos.Single(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = sFile
                                       AllControls(frmDialog).OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                       bAnswered = True
                                   End Sub
        tmrAnswer.Start()
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tbr, New Object() {New ToolBarButtonClickEventArgs(btnSave)})
        tmrAnswer.Stop()
        Assert.True(bAnswered, "No file dialog was shown")
        Pump(50)
    End Sub

    Private Shared Iterator Function AllControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        For Each ctl As Control In ctlParent.Controls
            Yield ctl
            For Each ctlChild As Control In AllControls(ctl)
                Yield ctlChild
            Next
        Next
    End Function

#End Region

    ''' <summary>
    ''' A report picked in the tree shows its pages in the preview, made from its rows as they are
    ''' when it is picked.
    ''' </summary>
    <Fact>
    Public Sub Pick_ShowsTheReportsRowsInThePreview()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      InReportWindow(frmM, Sub(frm)
                                               Assert.Equal(0, PreviewPages(frm))
                                               PickReport(frm, "Customer Contact List")
                                               Assert.Equal(1, PreviewPages(frm))
                                               For nId As Integer = 2 To 90
                                                   AddCustomer(nId, "Company " & nId, "Lead")
                                               Next
                                               PickReport(frm, "Customers by City")
                                               PickReport(frm, "Customer Contact List")
                                               Assert.Equal(2, PreviewPages(frm))
                                           End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' The preview's Save As writes the report as HTML, PDF, Excel or RTF, as the file type picked
    ''' in its dialog says; each file holds the report's rows.
    ''' </summary>
    <Fact>
    Public Sub SaveAs_WritesHtmlPdfExcelAndRtf()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddCustomer(2, "Acme Tools", "Lead")
                      InReportWindow(frmM, Sub(frm)
                                               PickReport(frm, "Customer Contact List")
                                               Dim sBase As String = Path.Combine(Folder, "contacts")
                                               SaveAs(frm, sBase & ".html", 1)
                                               SaveAs(frm, sBase & ".pdf", 2)
                                               SaveAs(frm, sBase & ".xls", 3)
                                               SaveAs(frm, sBase & ".rtf", 4)

                                               Dim sHtml As String = File.ReadAllText(sBase & ".html")
                                               Assert.Contains("Customer Contact List", sHtml)
                                               Assert.Contains("Acme Tools", sHtml)
                                               Assert.Contains("Sample Company", sHtml)
                                               Dim sPdf As String = QuoteJobTests.PdfText(sBase & ".pdf")
                                               Assert.Contains("Acme Tools", sPdf)
                                               Assert.Contains("Sample Company", sPdf)
                                               Using stmXls As New FileStream(sBase & ".xls", FileMode.Open, FileAccess.Read)
                                                   Dim oSheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stmXls).GetSheetAt(0)
                                                   Dim arrCells = Enumerable.Range(0, oSheet.LastRowNum + 1).Select(Function(r) oSheet.GetRow(r)).Where(Function(r) r IsNot Nothing).SelectMany(Function(r) r.Cells.Select(Function(c) c.ToString())).ToArray()
                                                   Assert.Contains("Acme Tools", arrCells)
                                                   Assert.Contains("Sample Company", arrCells)
                                               End Using
                                               Dim sRtf As String = File.ReadAllText(sBase & ".rtf")
                                               Assert.StartsWith("{\rtf", sRtf)
                                               Assert.Contains("Acme Tools", sRtf)
                                           End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' The sales summary shows, beside its report, a chart with a bar per contact status: the
    ''' number of customers of that status, labelled with it.
    ''' </summary>
    <Fact>
    Public Sub SalesSummary_DrawsTheSalesChart()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddCustomer(2, "Acme Tools", "Lead")
                      AddCustomer(3, "Bolt Works", "Customer")
                      AddCustomer(4, "Cog Inc", "Customer")
                      AddCustomer(5, "Dynamo Ltd", "Customer")
                      InReportWindow(frmM, Sub(frm)
                                               Dim chtSales As C1.Win.C1Chart.C1Chart = CType(Find(frm, "C1Chart1"), C1.Win.C1Chart.C1Chart)
                                               Assert.False(chtSales.Visible)
                                               PickReport(frm, "Sales Summary")
                                               Assert.True(chtSales.Visible)
                                               Dim oSeries As C1.Win.C1Chart.ChartDataSeries = chtSales.ChartGroups(0).ChartData.SeriesList(0)
                                               Assert.Equal(New Object() {1.0F, 3.0F, 1.0F}, Enumerable.Range(0, oSeries.Y.Length).Select(Function(i) oSeries.Y(i)).ToArray())
                                               Dim colLabels = CType(GetType(C1.Win.C1Chart.ValueLabelsCollection).GetProperty("Labels", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(chtSales.ChartArea.AxisX.ValueLabels), SortedDictionary(Of Integer, String))
                                               Assert.Equal(New String() {"", "Customer", "Lead"}, colLabels.Values)
                                               Assert.Equal(1, PreviewPages(frm))

                                               PickReport(frm, "Customer Contact List")
                                               Assert.False(chtSales.Visible)
                                           End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' After an invoice and a purchase order of a document, whose invoice window shows its lines,
    ''' the quote reports show that document and another once each, with its own total.
    ''' </summary>
    <Fact>
    Public Sub QuoteReports_ShowADocumentOnceBesideItsInvoiceAndOrder()
        InProgram(Sub()
                      QuoteJobTests.BeforeLogin("UPDATE tbPermissions SET can_quickbooks = 0")
                      Dim frmM As frmMain = QuoteJobTests.Begin("EmailReminder=0")
                      QuoteJobTests.AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = QuoteJobTests.NewQuote(frmM, 63000, "W-100")
                      QuoteJobTests.ClickTool(frm, "Save")
                      QuoteJobTests.ClickTool(frm, "Copy")
                      QuoteJobTests.ClickTool(ShownForm("frmQuote"), "Save")
                      frmM.AddInvoice(True, True, "63001.1.01")
                      Assert.Equal("Widget", CType(Find(ShownForm("frmQuote"), "C1QuoteView2"), C1.Win.C1TrueDBGrid.C1TrueDBGrid).Columns("description").CellText(0))
                      frmM.AddInvoice(False, True, "63001.1.01")

                      InReportWindow(frmM, Sub(frmR)
                                               For Each sReport As String In {"Recent Quote Activity", "Recent Quote Activity by Item", "Sales Forecast", "Quote Detail"}
                                                   PickReport(frmR, sReport)
                                                   SaveAs(frmR, Path.Combine(Folder, sReport & ".pdf"), 2)
                                                   Dim arrLines() As String = QuoteJobTests.PdfText(Path.Combine(Folder, sReport & ".pdf")).Split(ChrW(10))
                                                   For Each sId As String In {"63001.1.01", "63002.1.01"}
                                                       Assert.Contains("$100.00", arrLines.Single(Function(l) l.Contains(sId)))
                                                   Next
                                               Next
                                           End Sub)
                  End Sub)
    End Sub
End Class
