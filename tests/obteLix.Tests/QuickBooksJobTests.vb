Imports System.IO
Imports System.Xml.Linq
Imports obteLix
Imports Xunit

''' <summary>
''' The QuickBooks link's jobs (Admin > QuickBooks > QuickBooks Manager..., and the invoice sent
''' when one is created), against a company file of the QuickBooks stand-in that the test writes
''' and names in QBFC_COMPANY_FILE (the file QuickBooks has open).
''' </summary>
Public Class QuickBooksJobTests
    Private Shared Function CompanyFile(ByVal sRecords As String) As String
        Dim sFile As String = Path.Combine(Folder, "company.xml")
        File.WriteAllText(sFile, "<QBCompany NextID=""100"">" & sRecords & "</QBCompany>")
        Environment.SetEnvironmentVariable("QBFC_COMPANY_FILE", sFile)
        Return sFile
    End Function

    Private Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRow()
        Return globalClass.FillParameterDataSet(sSQL, "t", arrValues).Tables(0).Rows.Cast(Of DataRow)().ToArray()
    End Function

    ''' <summary>Runs job in the QuickBooks Manager, opened from the main window's menu (after the login).</summary>
    Private Shared Sub InManager(ByVal job As Action(Of Form))
        Dim frmM As frmMain = If(globalClass.frm_Main, MainWindow())
        WhileShown("frmQBManager", Sub() ClickMenu(frmM, "Admin", "QuickBooks", "QuickBooks Manager..."), job)
    End Sub

    Private Shared Sub TakeQuestion(ByVal sStart As String)
        Assert.StartsWith(sStart, Messages(0))
        Messages.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Import Customers brings every active top-level customer into the customer table, the
    ''' first one listed too, with its name as written (O'Neal); jobs (sub-customers) and inactive
    ''' customers stay out.
    ''' </summary>
    <Fact>
    Public Sub ImportCustomers_BringsEveryActiveCustomer()
        InProgram(Sub()
                      CompanyFile(Customer("C1", "Abbott Supply", "Ann", "O'Neal", "Austin", "TX") &
                                  Customer("C2", "Baker Tools", "Bob", "Baker", "Boston", "MA") &
                                  "<Customer><ListID>C3</ListID><Name>Job 1</Name><FullName>Baker Tools:Job 1</FullName><ParentRef><ListID>C2</ListID><FullName>Baker Tools</FullName></ParentRef></Customer>" &
                                  "<Customer><ListID>C4</ListID><Name>Carter Co</Name><FullName>Carter Co</FullName><IsActive>false</IsActive></Customer>" &
                                  Customer("C5", "Dunn Ltd", "Dora", "Dunn", "Denver", "CO") &
                                  Customer("C6", "Evans Corp", "Eve", "Evans", "Eugene", "OR") &
                                  Customer("C7", "Fox LLC", "Fred", "Fox", "Fresno", "CA"))
                      InManager(Sub(frm)
                                    CType(Find(frm, "ImageButton3"), Button).PerformClick()
                                    TakeQuestion("Are you sure that you want to synchronize all Customer records from QuickBooks?")
                                End Sub)
                      Dim arrImported = Rows("SELECT quickbooks_id, client_name, contact_name, address_city, address_state, employee_id FROM tbClientInfo WHERE quickbooks_id IS NOT NULL ORDER BY quickbooks_id")
                      Assert.Equal(New String() {"C1", "C2", "C5", "C6", "C7"}, arrImported.Select(Function(r) CStr(r(0))))
                      Assert.Equal(New Object() {"C1", "Abbott Supply", "Ann O'Neal", "Austin", "TX", 1L}, arrImported(0).ItemArray)
                  End Sub)
    End Sub

    Private Shared Function Customer(ByVal sListId As String, ByVal sName As String, ByVal sFirst As String, ByVal sLast As String, ByVal sCity As String, ByVal sState As String) As String
        Return String.Format("<Customer><ListID>{0}</ListID><EditSequence>1</EditSequence><Name>{1}</Name><FullName>{1}</FullName><CompanyName>{1}</CompanyName>" &
                             "<FirstName>{2}</FirstName><LastName>{3}</LastName><BillAddress><City>{4}</City><State>{5}</State></BillAddress><IsActive>true</IsActive></Customer>",
                             sListId, sName, sFirst, sLast, sCity, sState)
    End Function

    ''' <summary>
    ''' Import Inventory Items asks for each of the five item kinds and brings their items into
    ''' the inventory table with their kind, sales description (the name where there is none),
    ''' sales price and quantity on hand; imported items (with or without one) go on a quote
    ''' with their price.
    ''' </summary>
    <Fact>
    Public Sub ImportItems_BringsTheFiveItemKinds()
        InProgram(Sub()
                      CompanyFile("<ItemInventory><ListID>I1</ListID><Name>Drill</Name><FullName>Drill</FullName><SalesDesc>Cordless drill</SalesDesc><SalesPrice>49.5</SalesPrice><QuantityOnHand>12</QuantityOnHand></ItemInventory>" &
                                  "<ItemService><ListID>I2</ListID><Name>Repair</Name><FullName>Repair</FullName><SalesOrPurchase><Desc>Repair hour</Desc><Price>60</Price></SalesOrPurchase></ItemService>" &
                                  "<ItemNonInventory><ListID>I3</ListID><Name>Gloves</Name><FullName>Gloves</FullName><SalesAndPurchase><SalesDesc>Work gloves</SalesDesc><SalesPrice>8</SalesPrice></SalesAndPurchase></ItemNonInventory>" &
                                  "<ItemInventoryAssembly><ListID>I4</ListID><Name>Tool Kit</Name><FullName>Tool Kit</FullName><SalesPrice>120</SalesPrice><QuantityOnHand>3</QuantityOnHand></ItemInventoryAssembly>" &
                                  "<ItemOtherCharge><ListID>I5</ListID><Name>Freight</Name><FullName>Freight</FullName></ItemOtherCharge>")
                      InManager(Sub(frm)
                                    Dim oButton As ToolStripItem = CType(Find(frm, "C1ToolBar1"), ToolStrip).Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Import Inventory Items")
                                    oButton.PerformClick()
                                    For Each sKind As String In {"Parts", "Services", "Non-Part", "Assembly", "Other Charge"}
                                        TakeQuestion("Are you sure that you want to synchronize all Inventory [" & sKind & "] Item List from QuickBooks?")
                                    Next
                                End Sub)
                      Dim arrImported = Rows("SELECT quickbooks_id, [description], price_as_is, quantity, ap_Description FROM tbInventory WHERE quickbooks_id IS NOT NULL ORDER BY quickbooks_id")
                      Assert.Equal(New String() {"I1 Cordless drill 49.5 12 Inventory Part", "I2 Repair hour 60  Service", "I3 Work gloves 8  Non-inventory Part", "I4 Tool Kit 120 3 Inventory Assembly", "I5 Freight   Other Charge"},
                                   arrImported.Select(Function(r) String.Join(" ", r.ItemArray)))

                      ClickModule(globalClass.frm_Main, "Quotes")
                      Dim frmQ As Form = ShownForm("frmQuote")
                      For Each sItem As String In {"Cordless drill", "Repair hour"}
                          WhileShown("frmSearch_InvCategory", Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(frmQ, "pictQuoteAdd"), New Object() {EventArgs.Empty}),
                                     Sub(dlg)
                                         Dim lvw As ListView = CType(Find(dlg, "lvwResults"), ListView)
                                         lvw.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(2).Text = sItem).Selected = True
                                         CType(Find(dlg, "cmdOK"), Button).PerformClick()
                                     End Sub)
                      Next
                      Dim grd As C1.Win.C1TrueDBGrid.C1TrueDBGrid = CType(Find(frmQ, "C1QuoteView2"), C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                      Assert.Equal(New String() {"Cordless drill 49.5", "Repair hour 60"}, {0, 1}.Select(Function(n) grd.Columns("description").CellText(n) & " " & grd.Columns("price_as_is").CellText(n)))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Import Chart of Accounts brings each account with its type, balance and tax line into the
    ''' chart of accounts; a second import keeps the tax line's name and its row.
    ''' </summary>
    <Fact>
    Public Sub ImportChartOfAccounts_BringsEachAccount()
        InProgram(Sub()
                      CompanyFile("<Account><ListID>A1</ListID><Name>Sales</Name><FullName>Sales</FullName><AccountType>atIncome</AccountType><Balance>1250.5</Balance><Desc>Sales income</Desc><TaxLineInfoRet><TaxLineID>7</TaxLineID><TaxLineName>Gross receipts</TaxLineName></TaxLineInfoRet></Account>" &
                                  "<Account><ListID>A2</ListID><Name>Inventory Asset</Name><FullName>Inventory Asset</FullName><AccountType>atOtherCurrentAsset</AccountType><Balance>300</Balance></Account>")
                      For nImport As Integer = 1 To 2
                          InManager(Sub(frm)
                                        CType(Find(frm, "ImageButton1"), Button).PerformClick()
                                        TakeQuestion("Are you sure that you want to Import Chart of Accounts list from QuickBooks?")
                                    End Sub)
                      Next
                      Dim arrImported = Rows("SELECT t1.quickbooks_id, t1.ap_AccountName, t1.ap_Description, t1.ap_Balance, t2.ap_AccountType, t1.ap_TaxLineName, t1.ap_TaxLineId FROM ap_ChartOfAccounts t1 INNER JOIN ap_ChartOfAccounts_Type t2 ON t1.ap_TypeId = t2.id ORDER BY t1.quickbooks_id")
                      Assert.Equal(New String() {"A1 Sales Sales income 1250.5 Income Gross receipts 2", "A2 Inventory Asset  300 OtherCurrentAsset  1"},
                                   arrImported.Select(Function(r) String.Join(" ", r.ItemArray)))
                  End Sub)
    End Sub

    ''' <summary>The company's accounts and tax code, for the items an invoice sends.</summary>
    Private Const Accounts As String = "<Account><ListID>A1</ListID><Name>Inventory Asset</Name><FullName>Inventory Asset</FullName><AccountType>atOtherCurrentAsset</AccountType></Account>" &
                                       "<Account><ListID>A2</ListID><Name>Cost of Goods Sold</Name><FullName>Cost of Goods Sold</FullName><AccountType>atCostOfGoodsSold</AccountType></Account>" &
                                       "<Account><ListID>A3</ListID><Name>Sales</Name><FullName>Sales</FullName><AccountType>atIncome</AccountType></Account>" &
                                       "<SalesTaxCode><ListID>T1</ListID><EditSequence>1</EditSequence><Name>Tax</Name><FullName>Tax</FullName><IsTaxable>true</IsTaxable></SalesTaxCode>"

    ''' <summary>Logs in, with the chart of accounts as imported and the default accounts chosen.</summary>
    Private Shared Function MainWindowWithAccounts() As frmMain
        Dim frmM As frmMain = MainWindow()
        globalClass.ExecuteParameterSQL("INSERT INTO ap_ChartOfAccounts (quickbooks_id, ap_Active, ap_AccountName, ap_TypeName, ap_AccountType_Setting) VALUES ('A1', 1, 'Inventory Asset', 'OtherCurrentAsset', 1), ('A2', 1, 'Cost of Goods Sold', 'CostOfGoodsSold', 2), ('A3', 1, 'Sales', 'Income', 3)")
        Return frmM
    End Function

    ''' <summary>
    ''' Opens the saved quote document 10001, creates its invoice (Modules > Create Invoice...)
    ''' and answers Yes to sending it to QuickBooks.
    ''' </summary>
    Private Shared Sub SendInvoiceOfQuote(ByVal frmM As frmMain)
        frmM.OpenChildForm("Quotes", "Open", "10001", "")
        WhileShown("frmInvPOSelect", Sub() ClickMenu(frmM, "Modules", "Create Invoice..."),
                   Sub(frm)
                       CType(Find(frm, "RadioButton1"), RadioButton).Checked = True
                       CType(Find(frm, "cmdSend"), Button).PerformClick()
                   End Sub)
        TakeQuestion("Send Invoice #1 to QuickBooks?")
    End Sub

    ''' <summary>
    ''' An invoice created from a saved quote document (Modules > Create Invoice...) is offered
    ''' to QuickBooks at once, and Yes adds it to QuickBooks with its customer, the database's
    ''' terms, and its item, and the invoice keeps its transaction id.
    ''' </summary>
    <Fact>
    Public Sub SendInvoice_FromTheInvoicePromptAddsItToQuickBooks()
        InProgram(Sub()
                      ' The user's stored sales rep link is stale; the rep is found again by initials.
                      Dim sCompany As String = CompanyFile(Accounts & "<SalesRep><ListID>R1</ListID><EditSequence>1</EditSequence><Initial>AU</Initial><FullName>AU</FullName><SalesRepEntityRef><FullName>Admin User</FullName></SalesRepEntityRef></SalesRep>")
                      Dim frmM As frmMain = MainWindowWithAccounts()
                      globalClass.ExecuteParameterSQL("UPDATE tbEmployees SET quickbooks_id = 'OLD' WHERE employee_id = 1")
                      ' The stored terms and ship method links are stale too; both are added again and their new links kept.
                      globalClass.ExecuteParameterSQL("UPDATE refInvoiceTerms SET quickbooks_id = 'GONE'")
                      globalClass.ExecuteParameterSQL("UPDATE refInvoiceShip SET quickbooks_id = 'GONE'")
                      globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, item_num, [description], item_type, quantity, price_as_is) VALUES (5, 'D-1', 'Drill', 1, 10, 25)")
                      globalClass.ExecuteParameterSQL("INSERT INTO tbQuotes (inv_id, quote_id, client_id, item_num, [description], price_as_is, nQuantity, nExtendPrice) VALUES (5, '10001', 1, 'D-1', 'Drill', 25, 2, 50)")
                      SendInvoiceOfQuote(frmM)
                      Dim xCompany As XElement = XDocument.Load(sCompany).Root
                      Dim xInvoice As XElement = xCompany.Elements("Invoice").Single()
                      Assert.Equal("10001", CStr(xInvoice.Element("RefNumber")))
                      Assert.Equal("Sample Contact", CStr(xInvoice.Element("CustomerRef").Element("FullName")))
                      Assert.Equal("Net 30", CStr(xInvoice.Element("TermsRef").Element("FullName")))
                      Assert.Equal(CStr(xInvoice.Element("TermsRef").Element("ListID")), Rows("SELECT quickbooks_id FROM refInvoiceTerms")(0)(0))
                      Assert.Equal(CStr(xInvoice.Element("ShipMethodRef").Element("ListID")), Rows("SELECT quickbooks_id FROM refInvoiceShip")(0)(0))
                      Assert.Equal("R1", CStr(xInvoice.Element("SalesRepRef").Element("ListID")))
                      Assert.Equal("R1", Rows("SELECT quickbooks_id FROM tbEmployees WHERE employee_id = 1")(0)(0))
                      Dim xLine As XElement = xInvoice.Element("InvoiceLines").Elements("InvoiceLine").Single()
                      Assert.Equal(New String() {"Drill", "2", "25", "50"}, {CStr(xLine.Element("ItemRef").Element("FullName")), CStr(xLine.Element("Quantity")), CStr(xLine.Element("Rate")), CStr(xLine.Element("Amount"))})
                      Assert.Equal(CStr(xInvoice.Element("TxnID")), Rows("SELECT quickbooks_id FROM tbInvoices WHERE id = 1")(0)(0))
                      Assert.Equal(CStr(xCompany.Elements("Customer").Single().Element("ListID")), Rows("SELECT quickbooks_id FROM tbClientInfo WHERE id = 1")(0)(0))
                  End Sub)
    End Sub

    ''' <summary>
    ''' An invoice's lines whose items are a service and a non-inventory part, imported from
    ''' QuickBooks, point at those items in QuickBooks: no item is made there, and the local items
    ''' keep their QuickBooks ids.
    ''' </summary>
    <Fact>
    Public Sub SendInvoice_LinesKeepTheirItemsKinds()
        InProgram(Sub()
                      Dim sCompany As String = CompanyFile(Accounts & "<ItemService><ListID>I2</ListID><EditSequence>1</EditSequence><Name>Repair</Name><FullName>Repair</FullName><SalesOrPurchase><Desc>Repair hour</Desc><Price>60</Price></SalesOrPurchase></ItemService>" &
                                                           "<ItemNonInventory><ListID>I3</ListID><EditSequence>1</EditSequence><Name>Gloves</Name><FullName>Gloves</FullName><SalesAndPurchase><SalesDesc>Work gloves</SalesDesc><SalesPrice>8</SalesPrice></SalesAndPurchase></ItemNonInventory>")
                      Dim frmM As frmMain = MainWindowWithAccounts()
                      globalClass.ExecuteParameterSQL("INSERT INTO tbInventory (id, [description], item_type, price_as_is, quickbooks_id) VALUES (6, 'Repair hour', 4, 60, 'I2'), (7, 'Work gloves', 2, 8, 'I3')")
                      globalClass.ExecuteParameterSQL("INSERT INTO tbQuotes (inv_id, quote_id, client_id, [description], price_as_is, nQuantity, nExtendPrice) VALUES (6, '10001', 1, 'Repair hour', 60, 2, 120), (7, '10001', 1, 'Work gloves', 8, 5, 40)")
                      SendInvoiceOfQuote(frmM)
                      Dim xCompany As XElement = XDocument.Load(sCompany).Root
                      Dim xLines = xCompany.Elements("Invoice").Single().Element("InvoiceLines").Elements("InvoiceLine")
                      Assert.Equal(New String() {"I2 2", "I3 5"}, xLines.Select(Function(l) CStr(l.Element("ItemRef").Element("ListID")) & " " & CStr(l.Element("Quantity"))))
                      ' No item is made but the customer's sales tax item.
                      Assert.Equal(New String() {"I2", "I3"}, xCompany.Elements().Where(Function(x) x.Name.LocalName.StartsWith("Item") AndAlso x.Name.LocalName <> "ItemSalesTax").Select(Function(x) CStr(x.Element("ListID"))))
                      Assert.Equal(New String() {"I2", "I3"}, Rows("SELECT quickbooks_id FROM tbInventory WHERE id IN (6, 7) ORDER BY id").Select(Function(r) CStr(r(0))))
                  End Sub)
    End Sub
End Class
