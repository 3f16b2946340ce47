Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports obteLix
Imports Xunit

''' <summary>
''' The quote window's jobs, as the user does them: a document for a customer (or from the quote
''' basket), its lines and their totals, its save (number, revision, audit, history), its documents
''' (print file, preview, PDF), copy, delete, the invoice or purchase order made from it and the
''' invoice's reversal.
''' Each test numbers its documents from a number of its own (refQuoteMax_Mask), so the documents'
''' files, which the program writes beside itself (Quotes\), stay apart.
''' </summary>
Public Class QuoteJobTests

#Region " Helpers "
    ''' <summary>
    ''' Logs in on a US-English machine whose quote settings (torderex.ini, [Quotes]) are
    ''' arrSettings ("Key=Value"); returns the main window.
    ''' </summary>
    Friend Shared Function Begin(ByVal ParamArray arrSettings() As String) As frmMain
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        If arrSettings.Length > 0 Then
            File.AppendAllText(globalClass.gINI_FILE, vbCrLf & "[Quotes]" & vbCrLf & String.Join(vbCrLf, arrSettings) & vbCrLf)
        End If
        Return MainWindow()
    End Function

    ''' <summary>Runs SQL on the test's database before the login (the start's settings).</summary>
    Friend Shared Sub BeforeLogin(ByVal sSQL As String)
        Using oConnection As New Advantage.Data.Provider.AdsConnection("Data Source=" & Path.Combine(Folder, "sing.add"))
            oConnection.Open()
            Using oCommand As New Advantage.Data.Provider.AdsCommand(sSQL, oConnection)
                oCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>A click on a control that is no button (picture boxes, labels).</summary>
    Private Shared Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
        Pump(50)
    End Sub

    ''' <summary>A click on the button of the quote window's toolbar with that text.</summary>
    Friend Shared Sub ClickTool(ByVal frm As Form, ByVal sText As String)
        Dim tbr As ToolStrip = CType(Find(frm, "C1ToolBar1"), ToolStrip)
        Dim oItem As ToolStripItem = tbr.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = sText)
        Assert.True(oItem.Enabled, "The toolbar button " & sText & " is disabled")
        oItem.PerformClick()
        Pump(50)
    End Sub

    ''' <summary>Picks the row of a search dialog's result list that shows sText and presses OK.</summary>
    Private Shared Sub Pick(ByVal frm As Form, ByVal sText As String)
        Dim lvw As ListView = CType(Find(frm, "lvwResults"), ListView)
        lvw.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Any(Function(s) s.Text = sText)).Selected = True
        CType(Find(frm, "cmdOK"), Button).PerformClick()
    End Sub

    ''' <summary>The rows of a query on the program's database.</summary>
    Private Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRow()
        Return globalClass.FillParameterDataSet(sSQL, "t", arrValues).Tables(0).Rows.Cast(Of DataRow)().ToArray()
    End Function

    ''' <summary>An inventory item with its price, stock and cost.</summary>
    Friend Shared Sub AddItem(ByVal nId As Integer, ByVal sItemNum As String, ByVal sDescription As String, ByVal nPrice As Double, ByVal nStock As Integer, ByVal nCost As Double)
        globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description], [model], [detail], ser_num, price_as_is, [quantity], purchase_cost, nActive, cat_id) VALUES (?, ?, ?, ?, '', '', ?, ?, ?, 1, 1)", nId, sItemNum, sDescription, "M-" & sItemNum, nPrice, nStock, nCost)
    End Sub

    ''' <summary>
    ''' Numbers the next documents after nLastNumber, and removes the files of such documents that
    ''' an earlier run left beside the program.
    ''' </summary>
    Private Shared Sub SetNumbering(ByVal nLastNumber As Integer)
        globalClass.ExecuteParameterSQL("UPDATE refQuoteMax_Mask SET nMax = ?", nLastNumber)
        If Directory.Exists(QuoteFile("")) Then
            For Each sFile As String In Directory.GetFiles(QuoteFile(""), "q-" & (nLastNumber \ 1000) & "*")
                File.Delete(sFile)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the quote window (module list) for a new document numbered after nLastNumber, picks
    ''' the seeded customer and adds the inventory items of those item numbers from the search.
    ''' </summary>
    Friend Shared Function NewQuote(ByVal frmM As frmMain, ByVal nLastNumber As Integer, ByVal ParamArray arrItems() As String) As Form
        SetNumbering(nLastNumber)
        ClickModule(frmM, "Quotes")
        Dim frm As Form = ShownForm("frmQuote")
        WhileShown("frmSearch_Customer", Sub() Click(Find(frm, "pictQuoteCustSelect")), Sub(dlg) Pick(dlg, "Sample Company"))
        For Each sItem As String In arrItems
            WhileShown("frmSearch_InvCategory", Sub() Click(Find(frm, "pictQuoteAdd")), Sub(dlg) Pick(dlg, sItem))
        Next
        Return frm
    End Function

    ''' <summary>The quote window's line grid and its rows (the lines as the user sees them).</summary>
    Private Shared Function Grid(ByVal frm As Form) As C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Return CType(Find(frm, "C1QuoteView2"), C1.Win.C1TrueDBGrid.C1TrueDBGrid)
    End Function

    ''' <summary>Types sText into the cell of the line grid (row, field) and leaves the cell.</summary>
    Private Shared Sub TypeInCell(ByVal frm As Form, ByVal nRow As Integer, ByVal sField As String, ByVal sText As String)
        Dim grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Grid(frm)
        grd.CurrentCell = grd.Rows(nRow).Cells(CType(grd, DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = sField).Index)
        Assert.True(grd.BeginEdit(True), "The cell " & sField & " cannot be edited")
        grd.EditingControl.Text = sText
        grd.EndEdit()
        Pump(50)
    End Sub

    ''' <summary>The text a cell of the line grid shows.</summary>
    Private Shared Function Cell(ByVal frm As Form, ByVal nRow As Integer, ByVal sField As String) As String
        Return Grid(frm).Columns(sField).CellText(nRow)
    End Function

    ''' <summary>The amount a cell of the line grid shows, to the cent.</summary>
    Private Shared Function Amount(ByVal frm As Form, ByVal nRow As Integer, ByVal sField As String) As Double
        Return Math.Round(CDbl(Cell(frm, nRow, sField)), 2)
    End Function

    ''' <summary>The path of a document file the program wrote (Quotes\ beside it).</summary>
    Private Shared Function QuoteFile(ByVal sName As String) As String
        Return Path.Combine(Application.StartupPath, "Quotes", sName)
    End Function

    ''' <summary>
    ''' Clicks the line grid's cell (row, field) that opens a drop-down and picks the entry with
    ''' that text, as the user picks a discount or markup.
    ''' </summary>
    Private Shared Sub PickInCell(ByVal frm As Form, ByVal nRow As Integer, ByVal sField As String, ByVal sText As String)
        Dim grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Grid(frm)
        grd.CurrentCell = grd.Rows(nRow).Cells(CType(grd, DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = sField).Index)
        grd.BeginEdit(True)
        Pump(50)
        Dim ddn As DataGridView = CType(frm.GetType().GetProperty("C1TrueDBDropdown_Discount", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataGridView)
        Assert.True(ddn.Visible, "The drop-down of " & sField & " is not shown")
        Dim nPick As Integer = ddn.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) Convert.ToString(c.Value) = sText)).Index
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ddn, New Object() {New DataGridViewCellEventArgs(0, nPick)})
        Pump(50)
    End Sub

    ''' <summary>Clicks an entry of the line grid's context menu (right click).</summary>
    Private Shared Sub ClickGridMenu(ByVal frm As Form, ByVal sText As String)
        Grid(frm).ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = sText).PerformClick()
        Pump(50)
    End Sub

    ''' <summary>The text of a PDF file, page after page (poppler's pdftotext).</summary>
    Friend Shared Function PdfText(ByVal sFile As String) As String
        Dim oStart As New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & sFile & """ -")
        oStart.UseShellExecute = False
        oStart.RedirectStandardOutput = True
        Using oRun As Diagnostics.Process = Diagnostics.Process.Start(oStart)
            Dim sText As String = oRun.StandardOutput.ReadToEnd()
            oRun.WaitForExit()
            Return sText
        End Using
    End Function
#End Region

    ''' <summary>
    ''' A new document for a customer with a line from the inventory search: Save gives it the next
    ''' number of the mask (last number + 1, user, revision 01), stores its line with the customer,
    ''' the history entry and the last number, and writes its print file.
    ''' </summary>
    <Fact>
    Public Sub Save_NewDocumentGetsNumberLineHistoryAndPrintFile()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      ' The template lists the lines a second time, in a section of its own, and shows a
                      ' picture from a folder with a dot in its name.
                      globalClass.ExecuteParameterSQL("UPDATE refQuoteTemplate SET sHTML = REPLACE(sHTML, '[END_PRODUCTS]</table>', '[END_PRODUCTS]</table><table>[BEGIN_PRODUCTS]<tr><td>Also: [QUOTE_INV_DESCRIPTION]</td></tr>[END_PRODUCTS]</table><img src=""C:\Logos.v2\logo.jpg"">')")
                      Dim frm As Form = NewQuote(frmM, 41000, "W-100")
                      Assert.Equal("Sample Company", Find(frm, "lblCompany").Text)
                      Assert.Equal("Total: $100.00", Find(frm, "lblQuoteTotal").Text)
                      ' The address of an account without one, added to the typed address, leaves that.
                      Find(frm, "txtEmail").Text = "buyer@example.com"
                      WhileShown("frmSearch_Customer", Sub() Click(Find(frm, "PictureBox2")), Sub(dlg) Pick(dlg, "Sample Company"))
                      Assert.Equal("buyer@example.com", Find(frm, "txtEmail").Text)

                      ClickTool(frm, "Save")

                      Assert.Equal("41001.1.01", Find(frm, "lblQuoteId").Text)
                      Assert.Equal(" Quote # - 41001.1.01 ", frm.Parent.Text)
                      Dim rowLine As DataRow = Rows("SELECT client_id, inv_id, item_num, [description], price_as_is, nQuantity, nExtendPrice FROM tbQuotes WHERE quote_id = '41001.1.01'").Single()
                      Assert.Equal(New Object() {1L, 1L, "W-100", "Widget", 100.0, 1.0, 100.0}, rowLine.ItemArray)
                      Dim rowHistory As DataRow = Rows("SELECT client_id, type_id, history_title, nExtendPrice FROM tbClientHistory WHERE quote_id = '41001.1.01'").Single()
                      Assert.Equal(New Object() {1L, 4L, "Generated document # 41001.1.01", 100.0}, rowHistory.ItemArray)
                      Assert.Equal(41001L, Rows("SELECT nMax FROM refQuoteMax_Mask").Single()(0))
                      Dim sPrint As String = File.ReadAllText(QuoteFile("q-41001.1.01_Print.HTM"))
                      Assert.Contains("Document # 41001.1.01", sPrint)
                      Assert.Contains("<b>Widget</b>", sPrint)
                      Assert.Contains("Also: Widget", sPrint)
                      ' The e-mail file embeds the picture under its file name.
                      Assert.Contains("<img src=""cid:logo.jpg"">", File.ReadAllText(QuoteFile("q-41001.1.01_Email.HTM")))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Saving a saved document again keeps its former lines and pictures in the audit tables and
    ''' stores the lines under the next revision of its number, with an "Updated" history entry.
    ''' </summary>
    <Fact>
    Public Sub Save_SavedDocumentGetsNextRevisionAndAudit()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      AddItem(2, "G-200", "Gadget", 50, 5, 20)
                      ' The item is on two lines, each with its pictures 1 and 11.
                      Dim frm As Form = NewQuote(frmM, 42000, "W-100", "W-100")
                      Dim SetPictures As Action = Sub()
                                                      For nRow As Integer = 0 To 1
                                                          Grid(frm).Rows(nRow).Cells(CType(Grid(frm), DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "sInvPics").Index).Value = "1.jpg,11.jpg"
                                                      Next
                                                  End Sub
                      SetPictures()
                      ClickTool(frm, "Save")
                      WhileShown("frmSearch_InvCategory", Sub() Click(Find(frm, "pictQuoteAdd")), Sub(dlg) Pick(dlg, "G-200"))
                      SetPictures()

                      ClickTool(frm, "Save")

                      Assert.Equal("42001.1.02", Find(frm, "lblQuoteId").Text)
                      Assert.Equal(New String() {"Widget", "Widget", "Gadget"}, Rows("SELECT [description] FROM tbQuotes WHERE quote_id = '42001.1.02' ORDER BY id").Select(Function(r) r(0).ToString()))
                      Assert.Empty(Rows("SELECT id FROM tbQuotes WHERE quote_id = '42001.1.01'"))
                      Assert.Equal(New String() {"Widget", "Widget"}, Rows("SELECT [description] FROM tbQuotes_Audit WHERE quote_id = '42001.1.01'").Select(Function(r) r(0).ToString()))
                      Assert.Equal(New Long() {1, 1, 11, 11}, Rows("SELECT pic_id FROM tbQuotesPictures_Audit WHERE quote_id = '42001.1.01' ORDER BY pic_id").Select(Function(r) CLng(r(0))))
                      Assert.Equal(New String() {"Generated document # 42001.1.01", "Updated document # 42001.1.02"}, Rows("SELECT history_title FROM tbClientHistory").Select(Function(r) r(0).ToString()).OrderBy(Function(s) s))
                      Assert.Contains("<b>Gadget</b>", File.ReadAllText(QuoteFile("q-42001.1.02_Print.HTM")))
                  End Sub)
    End Sub

    ''' <summary>
    ''' The sales person and close % lists: a new document takes the user's initials (Admin User:
    ''' AU), saved as that sales person's id; the entries chosen then are saved with the next
    ''' revision, which keeps the document's line.
    ''' </summary>
    <Fact>
    Public Sub Save_KeepsTheChosenSalesPersonAndClosePercent()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      globalClass.ExecuteParameterSQL("INSERT INTO tbSalesPersons (id, sInitials, sFirstName, sLastName, nActive) VALUES (1, 'AU', 'Admin', 'User', 1), (2, 'BM', 'Bob', 'Miller', 1)")
                      globalClass.ExecuteParameterSQL("INSERT INTO refQuoteForecastPercent (id, desc_percent) VALUES (1, '25'), (2, '75')")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 42500, "W-100")
                      Assert.Equal("AU", Find(frm, "C1cboSalesPerson").Text)
                      ClickTool(frm, "Save")
                      Assert.Equal(1L, Rows("SELECT nSalesPersonId FROM tbQuotes WHERE quote_id = '42501.1.01'").Single()(0))
                      For Each arrPick As String() In {New String() {"C1cboSalesPerson", "BM"}, New String() {"C1cbo_ClosePercentage", "75"}}
                          Dim cbo As ComboBox = CType(Find(frm, arrPick(0)), ComboBox)
                          cbo.SelectedIndex = cbo.FindStringExact(arrPick(1))
                          Assert.Equal(arrPick(1), cbo.Text)
                      Next

                      ClickTool(frm, "Save")

                      Assert.Equal(New Object() {"Widget", 2L, 75.0}, Rows("SELECT [description], nSalesPersonId, quote_forecast_close FROM tbQuotes WHERE quote_id = '42501.1.02'").Single().ItemArray)
                  End Sub)
    End Sub

    ''' <summary>
    ''' A document reopened shows the sales person it was saved with, of ten, also one whose id
    ''' begins another's (MK, id 1, and AB, id 10), and saves it again with that one.
    ''' </summary>
    <Fact>
    Public Sub Open_ShowsAndSavesTheSalesPersonItWasSavedWith()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      For nId As Integer = 1 To 10
                          globalClass.ExecuteParameterSQL("INSERT INTO tbSalesPersons (id, sInitials, sFirstName, sLastName, nActive) VALUES (?, ?, 'Sales', 'Person', 1)", nId, If(nId = 1, "MK", If(nId = 10, "AB", "P" & nId)))
                      Next
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      For Each arrPerson As String() In {New String() {"MK", "1", "43501"}, New String() {"AB", "10", "43511"}}
                          Dim frm As Form = NewQuote(frmM, CInt(arrPerson(2)) - 1, "W-100")
                          Dim cbo As ComboBox = CType(Find(frm, "C1cboSalesPerson"), ComboBox)
                          cbo.SelectedIndex = cbo.FindStringExact(arrPerson(0))
                          ClickTool(frm, "Save")
                          frm.Close()
                          Pump(100)
                          frmM.OpenChildForm("Quotes", "OPEN...", arrPerson(2) & ".1.01", "")
                          frm = ShownForm("frmQuote")
                          Assert.Equal(arrPerson(0), Find(frm, "C1cboSalesPerson").Text)
                          ClickTool(frm, "Save")
                          Assert.Equal(CLng(arrPerson(1)), Rows("SELECT nSalesPersonId FROM tbQuotes WHERE quote_id = ?", arrPerson(2) & ".1.02").Single()(0))
                          frm.Close()
                      Next
                  End Sub)
    End Sub

    ''' <summary>
    ''' A document whose lines were all deleted cannot be saved: its toolbar is disabled, and the
    ''' grid menu's save says that it needs a product and stores nothing. Blank lines alone give
    ''' no document to print.
    ''' </summary>
    <Fact>
    Public Sub Save_WithoutLinesIsRefused()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 43000, "W-100")
                      Grid(frm).Rows(0).Selected = True
                      ClickGridMenu(frm, "Delete Line(s)")
                      Assert.Equal("You are about to delete the selected row(s).  Please confirm.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal(0, Grid(frm).Splits(0).Rows.Count)
                      Assert.False(CType(Find(frm, "C1ToolBar1"), ToolStrip).Items(0).Enabled)

                      ClickGridMenu(frm, "Save Document")
                      Assert.Equal("You must select one or more product(s) in order to save a document.  Please try again.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal("0", Find(frm, "lblQuoteId").Text)
                      Assert.Empty(Rows("SELECT id FROM tbQuotes"))
                      Assert.Empty(Rows("SELECT client_id FROM tbClientHistory"))

                      ' Blank lines alone give no document to print.
                      ClickGridMenu(frm, "Add Blank Line")
                      ClickGridMenu(frm, "Save Document")
                      Assert.Equal("Did not retrieve inventory information for document.  Please contact your administrator.", Messages(0))
                      Messages.Clear()
                  End Sub)
    End Sub

    ''' <summary>
    ''' A new document without a customer cannot be saved: the grid menu's save says that it needs
    ''' a customer, stores nothing and uses no number.
    ''' </summary>
    <Fact>
    Public Sub Save_WithoutCustomerIsRefused()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      SetNumbering(53000)
                      ClickModule(frmM, "Quotes")
                      Dim frm As Form = ShownForm("frmQuote")
                      WhileShown("frmSearch_InvCategory", Sub() Click(Find(frm, "pictQuoteAdd")), Sub(dlg) Pick(dlg, "W-100"))

                      ClickGridMenu(frm, "Save Document")

                      Assert.Equal("You must select a customer in order to save a document.  Please try again.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal("0", Find(frm, "lblQuoteId").Text)
                      Assert.Empty(Rows("SELECT id FROM tbQuotes"))
                      Assert.Equal(53000L, Rows("SELECT nMax FROM refQuoteMax_Mask").Single()(0))
                  End Sub)
    End Sub

    ''' <summary>
    ''' On a fresh database the close % list has its entries: the one picked is saved as the
    ''' document's close %.
    ''' </summary>
    <Fact>
    Public Sub Save_StoresTheClosePercentPickedOnAFreshDatabase()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 61000, "W-100")
                      Dim cbo As ComboBox = CType(Find(frm, "C1cbo_ClosePercentage"), ComboBox)
                      cbo.SelectedIndex = cbo.FindStringExact("50")

                      ClickTool(frm, "Save")

                      Assert.Equal(50.0, CDbl(Rows("SELECT quote_forecast_close FROM tbQuotes WHERE quote_id = '61001.1.01'").Single()(0)))
                  End Sub)
    End Sub

    ''' <summary>
    ''' A line whose S&amp;H cost is typed in manual mode is stored with that cost and with its
    ''' flag (0, manual), in the new document and in its next revision.
    ''' </summary>
    <Fact>
    Public Sub Save_ManualShippingKeepsItsFlag()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("Freight=1,10", "EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 54000, "W-100")
                      ClickGridMenu(frm, "Manual Edit Mode for [S&H Cost]")
                      TypeInCell(frm, 0, "nShipCost", "3")

                      ClickTool(frm, "Save")
                      ClickTool(frm, "Save")

                      Assert.Equal(New String() {"3", "0"}, Rows("SELECT nShipCost, bShipEdit FROM tbQuotes_Audit WHERE quote_id = '54001.1.01'").Single().ItemArray.Select(Function(o) o.ToString()))
                      Assert.Equal(New String() {"3", "0"}, Rows("SELECT nShipCost, bShipEdit FROM tbQuotes WHERE quote_id = '54001.1.02'").Single().ItemArray.Select(Function(o) o.ToString()))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Lines that are no inventory search result: a blank line (grid menu), a miscellaneous line
    ''' (its popup) and a quick-add item, which also goes into the inventory; Delete removes the
    ''' selected line after the confirmation.
    ''' </summary>
    <Fact>
    Public Sub Lines_BlankMiscQuickAddAndDelete()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      globalClass.ExecuteParameterSQL("INSERT INTO refInventoryCategory (id, cat_name) VALUES (1, 'Tools')")
                      Dim frm As Form = NewQuote(frmM, 44000)

                      ClickGridMenu(frm, "Add Blank Line")
                      WhileShown("frmEditQuoteMisc_Popup", Sub() Click(Find(frm, "PictureBox1")),
                                 Sub(dlg)
                                     Find(dlg, "txtDescription").Text = "Installation"
                                     Find(dlg, "txtPrice").Text = "75"
                                     CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                 End Sub)
                      Find(frm, "txt_QuickAdd_Desc").Text = "Drill"
                      Find(frm, "txt_QuickAdd_Model").Text = "D-9"
                      Find(frm, "txt_QuickAdd_BasePrice").Text = "40"
                      CType(Find(frm, "C1cboQuickAdd_InvCat"), ComboBox).Text = "Tools"
                      CType(Find(frm, "cmdQuickAdd"), Button).PerformClick()

                      Assert.Equal(3, Grid(frm).Splits(0).Rows.Count)
                      Assert.Equal(New String() {"", "Installation", "Drill"}, {Cell(frm, 0, "description"), Cell(frm, 1, "description"), Cell(frm, 2, "description")})
                      Assert.Equal("9999", Cell(frm, 1, "inv_id"))
                      Dim rowItem As DataRow = Rows("SELECT id, [model], price_as_is, cat_id, [quantity] FROM tbInventory WHERE [description] = 'Drill'").Single()
                      Assert.Equal(New Object() {"D-9", 40.0, 1L, 0.0}, rowItem.ItemArray.Skip(1).ToArray())
                      Assert.Equal(rowItem(0).ToString(), Cell(frm, 2, "inv_id"))
                      Assert.Equal("Total: $115.00", Find(frm, "lblQuoteTotal").Text)

                      Grid(frm).CurrentCell = Grid(frm).Rows(1).Cells(0)
                      Grid(frm).Rows(1).Selected = True
                      Click(Find(frm, "pictQuoteDelete"))
                      Assert.Equal("You are about to delete the selected row(s).  Please confirm.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal(New String() {"", "Drill"}, {Cell(frm, 0, "description"), Cell(frm, 1, "description")})
                      Assert.Equal("Total: $40.00", Find(frm, "lblQuoteTotal").Text)

                      ' In the grid sorted by description (descending), the line deleted is the one selected.
                      Grid(frm).Sort(CType(Grid(frm), DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "description"), System.ComponentModel.ListSortDirection.Descending)
                      Grid(frm).CurrentCell = Grid(frm).Rows(0).Cells(0)
                      Grid(frm).Rows(0).Selected = True
                      Click(Find(frm, "pictQuoteDelete"))
                      Messages.Clear()
                      Assert.Equal("", Cell(frm, 0, "description"))
                  End Sub)
    End Sub

    ''' <summary>
    ''' The line popup shows the line and works out its extended price as the price, quantity and
    ''' modifier change; OK writes them into the line, whose total follows. A line without a
    ''' modifier keeps none.
    ''' </summary>
    <Fact>
    Public Sub Line_EditInPopupChangesPriceQuantityAndDiscount()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      AddItem(2, "G-200", "Gadget", 50, 5, 20)
                      Dim frm As Form = NewQuote(frmM, 45000, "W-100", "G-200")
                      ' Of the item's pictures 1 and 11, only 11 is on the line.
                      Dim msPicture As New MemoryStream()
                      Call New Drawing.Bitmap(8, 8).Save(msPicture, Drawing.Imaging.ImageFormat.Jpeg)
                      For Each nPicture As Integer In {1, 11}
                          globalClass.ExecuteParameterSQL("INSERT INTO tbInventoryPictures (id, inventory_id, picture_name, pic_image) VALUES (?, 1, 'front.jpg', ?)", nPicture, msPicture.ToArray())
                      Next
                      Grid(frm).Rows(0).Cells(CType(Grid(frm), DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "sInvPics").Index).Value = "11.jpg"

                      Grid(frm).CurrentCell = Grid(frm).Rows(0).Cells(0)
                      WhileShown("frmEditQuote_Popup", Sub() Click(Find(frm, "pictQuoteMaintain")),
                                 Sub(dlg)
                                     Assert.Equal({"11.jpg"}, CType(Find(dlg, "lstSelected"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                     Assert.Equal({"Widget", "100", "1", "", "$100.00"}, {Find(dlg, "txtDescription").Text, Find(dlg, "txtPrice").Text, Find(dlg, "C1Quantity").Text, Find(dlg, "cboPriceMods").Text, Find(dlg, "txtExtendPrice").Text})
                                     Find(dlg, "txtPrice").Text = "80"
                                     Find(dlg, "C1Quantity").Text = "3"
                                     Assert.Equal("$240.00", Find(dlg, "txtExtendPrice").Text)
                                     CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                 End Sub)
                      Assert.Equal({"80", "3", "", "240"}, {Cell(frm, 0, "price_as_is"), Cell(frm, 0, "quantity_quote"), Cell(frm, 0, "nPriceModifier"), Cell(frm, 0, "nExtendPrice")})

                      Grid(frm).CurrentCell = Grid(frm).Rows(1).Cells(0)
                      WhileShown("frmEditQuote_Popup", Sub() Click(Find(frm, "pictQuoteMaintain")),
                                 Sub(dlg)
                                     Find(dlg, "C1Quantity").Text = "2"
                                     CType(Find(dlg, "cboPriceMods"), ComboBox).Text = "10% Discount"
                                     Assert.Equal("$90.00", Find(dlg, "txtExtendPrice").Text)
                                     CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                 End Sub)
                      Assert.Equal({"50", "2", "10% Discount", "90"}, {Cell(frm, 1, "price_as_is"), Cell(frm, 1, "quantity_quote"), Cell(frm, 1, "nPriceModifier"), Cell(frm, 1, "nExtendPrice")})
                      Assert.Equal("Total: $330.00", Find(frm, "lblQuoteTotal").Text)

                      ' In the grid sorted by description, the first line shown (Gadget) is the one edited.
                      Grid(frm).Sort(CType(Grid(frm), DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "description"), System.ComponentModel.ListSortDirection.Ascending)
                      Grid(frm).CurrentCell = Grid(frm).Rows(0).Cells(0)
                      WhileShown("frmEditQuote_Popup", Sub() Click(Find(frm, "pictQuoteMaintain")), Sub(dlg) CType(Find(dlg, "cmdOK"), Button).PerformClick())
                      Assert.Equal({"Gadget", "2", "Widget", "3"}, {Cell(frm, 0, "description"), Cell(frm, 0, "quantity_quote"), Cell(frm, 1, "description"), Cell(frm, 1, "quantity_quote")})
                  End Sub)
    End Sub

    ''' <summary>
    ''' The totals rules (quotes.md §6) in the grid and in the saved documents: a discount lowers a
    ''' line's price, a markup raises it; tax is taken on the modified price; automatic S&amp;H is the
    ''' freight percent of the modified line and is not taxed; manual S&amp;H keeps what is typed; the
    ''' margin is the cost against the total less tax and S&amp;H. The print file and the PDF show
    ''' the lines and the sub-total, discount, tax, S&amp;H and total.
    ''' </summary>
    <Fact>
    Public Sub Totals_ModifiersTaxAndShippingInGridAndDocuments()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("Freight=1,10", "EmailTax=1", "ShowTotal=1", "AttachPDF=1")
                      globalClass.ExecuteParameterSQL("UPDATE tbClientInfo SET nTaxRate = 8")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      AddItem(2, "G-200", "Gadget", 50, 5, 20)
                      AddItem(3, "S-300", "Sprocket", 10, 5, 4)
                      Dim frm As Form = NewQuote(frmM, 46000, "W-100", "G-200", "S-300")
                      ' 100 + 8% tax + 10% S&H = 118.
                      Assert.Equal({10.0, 118.0}, {Amount(frm, 0, "nShipCost"), Amount(frm, 0, "nExtendPrice")})

                      ' Discount: 90 + 7.20 tax + 9 S&H.
                      PickInCell(frm, 0, "nPriceModifier", "10% Discount")
                      ' Markup on 2 x 50: 111.11 + 8.89 tax + 11.11 S&H.
                      TypeInCell(frm, 1, "quantity_quote", "2")
                      PickInCell(frm, 1, "nPriceModifier", "10% Markup")
                      ' Manual S&H: 10 + 0.80 tax + 3 typed.
                      Grid(frm).CurrentCell = Grid(frm).Rows(2).Cells(0)
                      ClickGridMenu(frm, "Manual Edit Mode for [S&H Cost]")
                      TypeInCell(frm, 2, "nShipCost", "3")

                      Assert.Equal({9.0, 106.2}, {Amount(frm, 0, "nShipCost"), Amount(frm, 0, "nExtendPrice")})
                      Assert.Equal({11.11, 131.11}, {Amount(frm, 1, "nShipCost"), Amount(frm, 1, "nExtendPrice")})
                      Assert.Equal({3.0, 13.8}, {Amount(frm, 2, "nShipCost"), Amount(frm, 2, "nExtendPrice")})
                      Assert.Equal("Total: $251.11", Find(frm, "lblQuoteTotal").Text)
                      ' Cost 104 against 251.11 - (23.11 S&H + 16.89 tax on the modified prices).
                      Assert.Equal("Margin: $107.11", Find(frm, "lblNetProfit").Text)

                      ClickTool(frm, "Save")
                      Dim sId As String = Find(frm, "lblQuoteId").Text
                      Dim sPrint As String = File.ReadAllText(QuoteFile("q-" & sId & "_Print.HTM"))
                      For Each sText As String In {"$90.00* <br> <font size='-2'>10% discount </font>", "$55.56", "Sub-Total: $211.11", "10 % Discount applied", "Tax Amount: $16.89", "S&H: $23.11", "Total: $251.11"}
                          Assert.Contains(sText, sPrint)
                      Next
                      Dim sPdf As String = PdfText(QuoteFile("q-" & sId & "_PDF.pdf"))
                      For Each sText As String In {"Document # " & sId, "Widget", "Gadget", "Sprocket", "Sub-Total: $211.11", "Total: $251.11"}
                          Assert.Contains(sText, sPdf)
                      Next
                  End Sub)
    End Sub

    ''' <summary>
    ''' The Discount/Markup drop-down reaches the last of five price modifiers: the mouse wheel
    ''' scrolls it into the drop-down, and a click picks it for the line, whose price follows.
    ''' </summary>
    <Fact>
    Public Sub Modifier_LastOfFivePickedInTheDropDown()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      globalClass.ExecuteParameterSQL("INSERT INTO refQuotePriceMods (id, sPriceDescription, nPriceDiscount, nCalc) VALUES (3, '15% Markup', 0.15, 1), (4, '8% Loyalty Discount', 0.08, 0)")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 62000, "W-100")
                      Dim grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid = Grid(frm)
                      grd.CurrentCell = grd.Rows(0).Cells(CType(grd, DataGridView).Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "nPriceModifier").Index)
                      grd.BeginEdit(True)
                      Pump(50)
                      Dim ddn As DataGridView = CType(frm.GetType().GetProperty("C1TrueDBDropdown_Discount", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataGridView)
                      GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ddn, New Object() {New MouseEventArgs(MouseButtons.None, 0, 10, 40, -480)})
                      Pump(50)
                      Dim rctLast As Drawing.Rectangle = ddn.RectangleToScreen(ddn.GetRowDisplayRectangle(4, False))
                      Assert.True(rctLast.Height > 0 AndAlso ddn.Parent.RectangleToScreen(ddn.Parent.ClientRectangle).Contains(rctLast), "The last row shows outside the drop-down")

                      GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ddn, New Object() {New DataGridViewCellEventArgs(0, 4)})
                      Pump(50)

                      Assert.Equal({"8% Loyalty Discount", "92"}, {Cell(frm, 0, "nPriceModifier"), Cell(frm, 0, "nExtendPrice")})
                  End Sub)
    End Sub

    ''' <summary>
    ''' The preview button of a saved document shows its print file in the preview window. A chosen
    ''' template without its lines' end marker offers the default template, which then makes it.
    ''' </summary>
    <Fact>
    Public Sub Preview_ShowsThePrintFile()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      globalClass.ExecuteParameterSQL("INSERT INTO refQuoteTemplate (id, sDescription, nActive, bDEFAULT, bLocked, sHTML) SELECT 2, 'Letter', 1, 0, 0, REPLACE(sHTML, '[END_PRODUCTS]', '') FROM refQuoteTemplate WHERE id = 1")
                      Dim frm As Form = NewQuote(frmM, 47000, "W-100")
                      CType(Find(frm, "cboQuoteTemplate"), ComboBox).SelectedValue = 2L
                      ClickTool(frm, "Save")
                      Assert.StartsWith("The system cannot find the '<--Begin Product Description-->' or the '<--End Product Description-->' tag", Messages(0))
                      Messages.Clear()
                      WhileShown("frmBrowser", Sub() ClickTool(frm, "Preview"),
                                 Sub(dlg)
                                     Dim sShown As String = CType(Find(dlg, "HtmlEditorControl1"), Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl).InnerText
                                     Assert.Contains("Document # 47001.1.01", sShown)
                                     Assert.Contains("Widget", sShown)
                                 End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Copy opens a new, unsaved document with the customer and lines of the saved one; its save
    ''' gives it a number of its own and leaves the first document as it was. With no last number
    ''' stored, the numbers start at 10000.
    ''' </summary>
    <Fact>
    Public Sub Copy_OpensAnUnsavedCopyThatSavesUnderANewNumber()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 0, "W-100")
                      TypeInCell(frm, 0, "quantity_quote", "2")
                      ClickTool(frm, "Save")

                      ClickTool(frm, "Copy")
                      Dim frmCopy As Form = ShownForm("frmQuote")
                      Assert.NotSame(frm, frmCopy)
                      Assert.Equal("0", Find(frmCopy, "lblQuoteId").Text)
                      Assert.Equal("Sample Company", Find(frmCopy, "lblCompany").Text)
                      Assert.Equal({"Widget", "2"}, {Cell(frmCopy, 0, "description"), Cell(frmCopy, 0, "quantity_quote")})
                      Assert.Equal("Total: $200.00", Find(frmCopy, "lblQuoteTotal").Text)

                      ClickTool(frmCopy, "Save")
                      Assert.Equal("10001.1.01", Find(frmCopy, "lblQuoteId").Text)
                      Assert.Equal(New String() {"10000.1.01", "10001.1.01"}, Rows("SELECT quote_id FROM tbQuotes WHERE [description] = 'Widget' AND nQuantity = 2 ORDER BY quote_id").Select(Function(r) r(0).ToString()))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Delete, confirmed, removes the saved document with its audit rows and its reminder; an
    ''' unsaved document cannot be deleted.
    ''' </summary>
    <Fact>
    Public Sub Delete_RemovesTheSavedDocument()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 49000, "W-100")
                      ClickTool(frm, "Delete / Reverse")
                      Assert.Equal("The current  has not been saved.  Please try again.", Messages.Single())
                      Messages.Clear()
                      ClickTool(frm, "Save")
                      Assert.Single(Rows("SELECT quote_id FROM Appointment WHERE quote_id = '49001.1.01'"))

                      ClickTool(frm, "Delete / Reverse")

                      Assert.Equal({"Would you like to Delete Quote # 49001.1.01?", "Successfully deleted Quote # 49001.1.01."}, Messages)
                      Messages.Clear()
                      Assert.Equal("0", Find(frm, "lblQuoteId").Text)
                      Assert.Empty(Rows("SELECT id FROM tbQuotes"))
                      Assert.Empty(Rows("SELECT quote_id FROM Appointment"))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Modules &gt; Create Invoice... makes an invoice of the active saved document: an invoice row
    ''' for its customer and a copy of its lines under the invoice, which opens labelled as the
    ''' invoice; the document itself keeps its lines.
    ''' </summary>
    <Fact>
    Public Sub Invoice_CreatedFromTheActiveDocument()
        InProgram(Sub()
                      BeforeLogin("UPDATE tbPermissions SET can_quickbooks = 0")
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      Dim frm As Form = NewQuote(frmM, 50000, "W-100")
                      ClickTool(frm, "Save")

                      WhileShown("frmInvPOSelect", Sub() ClickMenu(frmM, "Modules", "Create Invoice..."),
                                 Sub(dlg)
                                     Assert.Equal("Create New Invoice", Find(dlg, "RadioButton1").Text)
                                     CType(Find(dlg, "RadioButton1"), RadioButton).Checked = True
                                     CType(Find(dlg, "cmdSend"), Button).PerformClick()
                                 End Sub)

                      Dim rowInvoice As DataRow = Rows("SELECT id, quote_id, cust_id, nRefQuoteStatus_Id, nPaid FROM tbInvoices").Single()
                      Assert.Equal(New Object() {1L, "50001.1.01", 1L, 4L, 0L}, rowInvoice.ItemArray)
                      Assert.Equal(New String() {"0", "1"}, Rows("SELECT bInvoice FROM tbQuotes WHERE quote_id = '50001.1.01' ORDER BY bInvoice").Select(Function(r) r(0).ToString()))
                      Dim frmInvoice As Form = ShownForm("frmQuote")
                      Assert.NotSame(frm, frmInvoice)
                      Assert.Equal({"50001.1.01", "Invoice #", "1", "Invoiced"}, {Find(frmInvoice, "lblQuoteId").Text, Find(frmInvoice, "lblInvoiceNumber").Text, Find(frmInvoice, "txtInvoiceNumber").Text, Find(frmInvoice, "lblInvoiced").Text})
                      Assert.Equal("Widget", Cell(frmInvoice, 0, "description"))
                  End Sub)
    End Sub

    ''' <summary>
    ''' An invoice (Modules &gt; Create Invoice...) takes its lines' quantities out of the stock; a
    ''' purchase order of the same document takes none.
    ''' </summary>
    <Fact>
    Public Sub Invoice_TakesItsLinesOutOfStock()
        InProgram(Sub()
                      BeforeLogin("UPDATE tbPermissions SET can_quickbooks = 0")
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 10, 60)
                      AddItem(2, "G-200", "Gadget", 50, 5, 20)
                      Dim frm As Form = NewQuote(frmM, 55000, "W-100", "G-200")
                      TypeInCell(frm, 0, "quantity_quote", "2")
                      ClickTool(frm, "Save")

                      WhileShown("frmInvPOSelect", Sub() ClickMenu(frmM, "Modules", "Create Invoice..."),
                                 Sub(dlg)
                                     CType(Find(dlg, "RadioButton1"), RadioButton).Checked = True
                                     CType(Find(dlg, "cmdSend"), Button).PerformClick()
                                 End Sub)
                      Assert.Equal({8.0, 4.0}, Rows("SELECT [quantity] FROM tbInventory ORDER BY id").Select(Function(r) CDbl(r(0))))

                      frmM.AddInvoice(False, True, "55001.1.01")
                      Assert.Equal({8.0, 4.0}, Rows("SELECT [quantity] FROM tbInventory ORDER BY id").Select(Function(r) CDbl(r(0))))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Reversing an invoice (its Delete / Reverse button) puts its lines' quantities, which the
    ''' invoice took out, back into the stock once and marks the invoice reversed.
    ''' </summary>
    <Fact>
    Public Sub Invoice_ReverseRestocksItsLines()
        InProgram(Sub()
                      BeforeLogin("UPDATE tbPermissions SET can_quickbooks = 0")
                      Dim frmM As frmMain = Begin("EmailReminder=0")
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      AddItem(2, "G-200", "Gadget", 50, 5, 20)
                      Dim frm As Form = NewQuote(frmM, 51000, "W-100", "G-200")
                      TypeInCell(frm, 0, "quantity_quote", "3")
                      ClickTool(frm, "Save")
                      frmM.AddInvoice(True, True, "")
                      Dim frmInvoice As Form = ShownForm("frmQuote")
                      ' A line whose item has no stock count left is passed over.
                      globalClass.ExecuteParameterSQL("UPDATE tbInventory SET [quantity] = NULL WHERE id = 2")
                      Assert.Equal(2.0, CDbl(Rows("SELECT [quantity] FROM tbInventory WHERE id = 1").Single()(0)))

                      ClickTool(frmInvoice, "Delete / Reverse")

                      Assert.Equal({"Would you like to Reverse Invoice # 1?", "Successfully reversed Invoice # 1 and replenished the Inventory." & vbCrLf & vbCrLf & "You may use the {Copy} feature to create a new transaction with the correct detail."}, Messages)
                      Messages.Clear()
                      Assert.Equal("REVERSED", Find(frmInvoice, "lblInvoiced").Text)
                      Assert.Equal(5.0, CDbl(Rows("SELECT [quantity] FROM tbInventory WHERE id = 1").Single()(0)))
                      ' A second reversal restocks nothing.
                      ClickTool(frmInvoice, "Delete / Reverse")
                      Assert.Equal("Invoice # 1 has already been reversed.", Messages.Single())
                      Messages.Clear()
                      Assert.Equal(5.0, CDbl(Rows("SELECT [quantity] FROM tbInventory WHERE id = 1").Single()(0)))
                      Assert.Equal("1", Rows("SELECT bReversed FROM tbInvoices WHERE id = 1").Single()(0).ToString())
                  End Sub)
    End Sub

    ''' <summary>
    ''' The quote basket: an inventory item added to it (Inventory menu) and the customer's Start
    ''' Quote (Customer menu) open a new document for that customer with the basket's item,
    ''' which then saves as any document.
    ''' </summary>
    <Fact>
    Public Sub Basket_StartsADocumentForTheCustomerWithTheBasketItems()
        InProgram(Sub()
                      Dim frmM As frmMain = Begin()
                      AddItem(1, "W-100", "Widget", 100, 5, 60)
                      SetNumbering(52000)
                      ClickModule(frmM, "Inventory")
                      ' The user clicks into the item's window, which gives the Inventory menu its commands.
                      GetType(Control).GetMethod("OnGotFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ShownForm("frmInventory"), New Object() {EventArgs.Empty})
                      ClickMenu(frmM, "Inventory", "Add Item to Quote Basket")
                      ClickModule(frmM, "Customers")
                      ShownForm("frmCustomer")
                      ClickMenu(frmM, "Customer", "Start Quote for Customer")

                      Dim frm As Form = ShownForm("frmQuote")
                      Assert.Equal("Sample Company", Find(frm, "lblCompany").Text)
                      Assert.Equal({"1", "Widget", "100"}, {Cell(frm, 0, "inv_id"), Cell(frm, 0, "description"), Cell(frm, 0, "price_as_is")})
                      Assert.Equal("Total: $100.00", Find(frm, "lblQuoteTotal").Text)
                      ClickTool(frm, "Save")
                      Assert.Equal(New Object() {1L, 1L}, Rows("SELECT client_id, inv_id FROM tbQuotes WHERE quote_id = '52001.1.01'").Single().ItemArray)
                  End Sub)
    End Sub
End Class
