' Handles three actions on the quote form: e-mailing the quote, editing one selected line of the
' quote grid through a popup dialog, and opening customer selection from a picture click.
' E-mailing asks to save first only when bQUOTE_OPEN_ID2 is "0" and bDIRTY is set. Editing copies
' the selected row's cells into shared sInvQuote_* fields and into frmEditQuote_Popup's members,
' which are reached through the type name rather than the instance. After OK it merges non-empty
' popup values back and may recompute shipping with a query. It then rebuilds the line as a
' ListViewItem for AddItemToQuoteGrid and recalculates the grid while bEDIT and bLOAD are raised.
Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form
#Region "variables"
#End Region
#Region "subs"
    ''' <summary>
    ''' Yes saves and then sends, No exits without sending, and Cancel also ends without sending
    ''' because neither branch matches. In every other state of the two flags the quote is sent
    ''' straight away.
    ''' </summary>
    Private Sub email_quote()
        Try
            If bQUOTE_OPEN_ID2 = "0" And bDIRTY = True Then
                Dim nResponse As Integer = MessageBox.Show("You must save prior to e-mailing.  Would you like to Save now?", "Save? Email Document", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                If nResponse = vbYes Then
                    ' save doc
                    Call pub_SaveQuote(True, True)
                    ' Sending runs only after pub_SaveQuote has returned, so the mail is built
                    ' from the saved quote.
                    Call send_quote_email()
                ElseIf nResponse = vbNo Then
                    Exit Sub
                End If
            Else
                Call send_quote_email()
            End If
        Catch ex As Exception
            ' Exceptions from both the save and the send end up here and are reported in a message
            ' box instead of being propagated.
            MessageBox.Show("Error attempting to e-mail document - " & ex.Message.ToString, "Quote - Email", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub edit_quote_item()
        ' The popup is created before the Try so that the Finally block can dispose it on every
        ' path, including the early Exit Sub branches.
        Dim oForm As New frmEditQuote_Popup
        Dim nTax As Double
        Dim sFreightSql As String = ""
        Dim bOk As Boolean = False
        Dim sCo_State As String = ""
        nTax = 0
        Try
            ' The wait cursor stays in effect while the popup is open and the grid is
            ' recalculated; the Finally block restores the default cursor.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            With Me.C1QuoteView2
                Dim nSelected As Integer = .Row         ' GET CURRENT ROW INDEX
                Dim collSel As C1.Win.C1TrueDBGrid.SelectedRowCollection = .SelectedRows
                ' An edit needs a current row index of zero or more and a non-null inv_id;
                ' otherwise the message in the Else branch is shown.
                If nSelected >= 0 And Not IsDBNull(.Columns("inv_id").CellValue(nSelected)) Then
                    If Len(.Columns("inv_id").CellValue(nSelected)) > 0 Then
                        ' nQuoteIdx is shared form state that later becomes the grid key passed to
                        ' AddItemToQuoteGrid; an empty inv_id leaves it at 0.
                        nQuoteIdx = CInt(.Columns("inv_id").CellValue(nSelected))
                    Else
                        nQuoteIdx = 0
                    End If
                    sInvQuote_ItemNum = .Columns("inv_id").CellValue(nSelected).ToString
                    ' An empty inv_id exits here, before the popup opens, so blank grid rows are
                    ' never edited.
                    If Len(sInvQuote_ItemNum) = 0 Then
                        MessageBox.Show("Blank row cannot be edited." & vbNewLine & vbNewLine & "Please try again.", "Quote - Edit row", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    sInvQuote_ItemNum2 = .Columns("item_num").CellValue(nSelected).ToString
                    sInvQuote_Description = C1QuoteView2.Columns("description").CellValue(nSelected).ToString
                    sInvQuote_Price = C1QuoteView2.Columns("price_as_is").CellValue(nSelected).ToString
                    ' A null purchase cost becomes "0", so the cost sub item always receives a
                    ' value.
                    If IsDBNull(C1QuoteView2.Columns("purchase_cost").CellValue(nSelected)) Then
                        sInvQuote_Cost = "0"
                    Else
                        sInvQuote_Cost = Me.C1QuoteView2.Columns("purchase_cost").CellValue(nSelected)
                    End If
                    sInvQuote_Detail = C1QuoteView2.Columns("detail").CellValue(nSelected).ToString
                    sInvQuote_Model = C1QuoteView2.Columns("model").CellValue(nSelected).ToString
                    sInvQuote_SerNum = C1QuoteView2.Columns("serialnum").CellValue(nSelected).ToString
                    sInvQuote_Quantity = C1QuoteView2.Columns("quantity_quote").CellValue(nSelected)
                    sInvQuote_VendorPartNo = C1QuoteView2.Columns("sVendorPartNo").CellValue(nSelected).ToString
                    With C1QuoteView2.Columns("sVendor")
                        sInvQuote_Vendor = .CellValue(nSelected).ToString
                    End With
                    sInvQuote_ManufPartNo = C1QuoteView2.Columns("sManufPartNo").CellValue(nSelected).ToString
                    sInvQuote_Manuf = C1QuoteView2.Columns("sManuf").CellValue(nSelected).ToString
                    sInvQuote_PONum = C1QuoteView2.Columns("nPurchNo").CellValue(nSelected).ToString
                    sInvQuote_OrderDate = C1QuoteView2.Columns("sOrderDate").CellValue(nSelected).ToString
                    sInvQuote_bTax = C1QuoteView2.Columns("bTax").CellValue(nSelected).ToString
                    sInvQuote_TaxRate = C1QuoteView2.Columns("nTax").CellValue(nSelected).ToString
                    sInvQuote_ShipCost = C1QuoteView2.Columns("nShipCost").CellValue(nSelected).ToString
                    sInvQuote_UnitWeight = C1QuoteView2.Columns("sUnitWeight").CellValue(nSelected).ToString
                    Dim sExtWgt As String = C1QuoteView2.Columns("sExtendWeight").CellValue(nSelected).ToString
                    sInvQuote_ExtWeight = sExtWgt
                    With Me.C1QuoteView2.Columns("nExtendPrice")
                        Dim sMod As String = .CellValue(nSelected).ToString
                        sInvQuote_ExtendPrice = sMod
                    End With
                    ' The price modifier and the pictures are read with CellText, which is the
                    ' displayed text, while the other columns use CellValue.
                    sInvQuote_PriceMod = C1QuoteView2.Columns("nPriceModifier").CellText(nSelected).ToString
                    sInvQuote_Id = Me.lblQuoteId.Text.ToString
                    sInvQuote_Pics = C1QuoteView2.Columns("sInvPics").CellText(nSelected).ToString
                    Try
                        ' The markup flag comes from the nCalc column of the discount dropdown's
                        ' current row; any failure, such as no row or non-numeric text, sets it to
                        ' 0.
                        frmEditQuote_Popup.bMARK = CInt(Me.C1TrueDBDropdown_Discount.Columns("nCalc").CellText(Me.C1TrueDBDropdown_Discount.Row))
                    Catch ex As Exception
                        frmEditQuote_Popup.bMARK = 0
                    End Try
                    If Len(sInvQuote_Pics) > 0 Then
                        frmEditQuote_Popup.nQuotePics = sInvQuote_Pics.ToString
                    Else
                        frmEditQuote_Popup.nQuotePics = ""
                    End If
                    ' Results other than OK leave the grid and the shared fields unchanged apart
                    ' from the values already read from the row.
                    If oForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' bSHIP_EDIT from the popup decides below whether the ship cost is
                        ' queried, kept or reset.
                        If frmEditQuote_Popup.bSHIP_EDIT = True Then
                            bSHIP_UPDATE = True
                        Else
                            bSHIP_UPDATE = False
                        End If
                        ' Merge rule: a popup value replaces the row value only when it is
                        ' non-empty, so a field cleared in the popup keeps its old value.
                        If Len(frmEditQuote_Popup.nQuoteDescription) > 0 Then sInvQuote_Description = frmEditQuote_Popup.nQuoteDescription
                        If Len(frmEditQuote_Popup.nQuotePrice) > 0 Then sInvQuote_Price = frmEditQuote_Popup.nQuotePrice
                        ' Cost uses a numeric test instead: zero or negative keeps the row cost,
                        ' and non-numeric text makes CDbl throw into the outer Catch.
                        If CDbl(frmEditQuote_Popup.nQuote_Cost) > 0 Then sInvQuote_Cost = frmEditQuote_Popup.nQuote_Cost
                        If Len(frmEditQuote_Popup.nQuoteDetail) > 0 Then
                            sInvQuote_Detail = frmEditQuote_Popup.nQuoteDetail
                            ' Line breaks in the detail text are turned into spaces, for example
                            ' "Line1" CRLF "Line2" becomes "Line1 Line2".
                            If InStr(sInvQuote_Detail, vbCrLf, CompareMethod.Text) > 0 Then
                                Dim sDtl As String = sInvQuote_Detail
                                sInvQuote_Detail = Replace(sDtl, vbCrLf, " ", 1, -1, CompareMethod.Text)
                            End If
                        End If
                        If Len(frmEditQuote_Popup.nQuoteModel) > 0 Then sInvQuote_Model = frmEditQuote_Popup.nQuoteModel
                        If Len(frmEditQuote_Popup.nQuoteSerNum) > 0 Then sInvQuote_SerNum = frmEditQuote_Popup.nQuoteSerNum
                        If Len(frmEditQuote_Popup.nQuote_Quantity) > 0 Then sInvQuote_Quantity = frmEditQuote_Popup.nQuote_Quantity
                        If Len(frmEditQuote_Popup.nQuote_PriceMod) > 0 Then sInvQuote_PriceMod = frmEditQuote_Popup.nQuote_PriceMod
                        If Len(frmEditQuote_Popup.nQuote_VendorPartNo) > 0 Then sInvQuote_VendorPartNo = frmEditQuote_Popup.nQuote_VendorPartNo
                        ' This follows the same non-empty rule as the other fields.
                        If Len(frmEditQuote_Popup.nQuote_Vendor) > 0 Then
                            sInvQuote_Vendor = frmEditQuote_Popup.nQuote_Vendor
                        End If
                        If Len(frmEditQuote_Popup.nQuote_ManufPartNo) > 0 Then sInvQuote_ManufPartNo = frmEditQuote_Popup.nQuote_ManufPartNo
                        If Len(frmEditQuote_Popup.nQuote_Manuf) > 0 Then sInvQuote_Manuf = frmEditQuote_Popup.nQuote_Manuf
                        If Len(frmEditQuote_Popup.nQuote_PONum) > 0 Then sInvQuote_PONum = frmEditQuote_Popup.nQuote_PONum
                        If Len(frmEditQuote_Popup.nQuote_OrderDate) > 0 Then sInvQuote_OrderDate = frmEditQuote_Popup.nQuote_OrderDate
                        If Len(frmEditQuote_Popup.nQuote_TaxRate) > 0 Then sInvQuote_TaxRate = frmEditQuote_Popup.nQuote_TaxRate
                        If Len(frmEditQuote_Popup.nQuote_ShipCost) > 0 Then
                            sInvQuote_ShipCost = frmEditQuote_Popup.nQuote_ShipCost
                        End If
                        If Len(frmEditQuote_Popup.nQuote_ExtWeight) > 0 Then sInvQuote_ExtWeight = frmEditQuote_Popup.nQuote_ExtWeight
                        If Len(frmEditQuote_Popup.nQuote_UnitWeight) > 0 Then sInvQuote_UnitWeight = frmEditQuote_Popup.nQuote_UnitWeight
                        If Len(frmEditQuote_Popup.nQuotePics) > 0 Then sInvQuote_Pics = frmEditQuote_Popup.nQuotePics
                        ' Shipping is computed only when the popup flagged a shipping edit and no
                        ' ship cost was entered.
                        If bSHIP_UPDATE = True And sInvQuote_ShipCost.Length = 0 Then
                            Dim sC As String = ""
                            Dim sSt As String = ""
                            Dim oDs As New DataSet
                            ' The global price default selects the price column: "1" as-is, "2"
                            ' new, "3" gwc, "4" recondition; any other value falls back to as-is.
                            If globalClass.gINV_PRICE_DEFAULT = "1" Then
                                sC = "t1.price_as_is"
                            ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                                sC = "t1.price_new"
                            ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                                sC = "t1.price_gwc"
                            ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                                sC = "t1.price_recondition"
                            Else
                                sC = "t1.price_as_is"
                            End If
                            ' sSt and nTax are spliced into the freight query below, so the values
                            ' they hold after this call decide the shipping formula.
                            bOk = globalClass.GetUnitPrice(sSt, sCo_State, nTax)
                            ' The query is built only when arrInvQuote has content; otherwise both
                            ' quote inventory globals are cleared and the ship cost ends up "0".
                            If globalClass.arrInvQuote IsNot Nothing And Len(globalClass.arrInvQuote) > 0 Then
                                ' nShipCost is computed as quantity × Max(sSt) × nTax/100 for the
                                ' single inventory id nQuoteIdx. For example, quantity 2, a column
                                ' value of 50 and nTax 10 give 2 × 50 × 0.1 = 10.
                                sFreightSql = "SELECT t1.id, t1.item_num, t1.[description], t1.[model], t1.ser_num AS serialnum, " & _
                                " t1.[detail], Max(" & sC & ") AS price_as_is, " & _
                                " (Max(t1.quantity) * Max(" & sSt & ") * " & (nTax / 100) & ") AS nShipCost, " & _
                                " Max(t1.id) AS id, 1.00 AS nQuantity " & _
                                " FROM tbInventory t1 LEFT JOIN tbInventoryPictures t2 ON t1.[id]=t2.inventory_id" & _
                                " WHERE t1.id IN (" & nQuoteIdx.ToString & ") " & _
                                " GROUP BY t1.id, t1.[description], t1.[model], t1.ser_num, t1.[detail]"
                                gINV_FOR_QUOTE = globalClass.arrInvQuote.ToString
                            Else
                                sFreightSql = ""
                                globalClass.arrInvQuote = ""
                                gINV_FOR_QUOTE = ""
                            End If
                            If Len(sFreightSql) > 0 Then
                                ' Only the first row's nShipCost is used. If the query fails, the
                                ' ship cost is "0"; if it returns no rows, Rows(0) throws into the
                                ' outer Catch.
                                bOk = globalClass.GetDataIntoDataSet(sFreightSql, "tbQuoteFreight", oDs, True)
                                If bOk = True Then
                                    sInvQuote_ShipCost = oDs.Tables(0).Rows(0).Item("nShipCost")
                                Else
                                    sInvQuote_ShipCost = "0"
                                End If
                            Else
                                sInvQuote_ShipCost = "0"
                            End If
                            If Not oDs Is Nothing Then oDs = Nothing
                        Else
                            ' A ship cost entered during a flagged shipping edit is kept. When no
                            ' shipping edit was flagged, the ship cost is reset to "0", even if
                            ' the row or the popup held a value.
                            If bSHIP_UPDATE = True And sInvQuote_ShipCost.Length > 0 Then
                            Else
                                sInvQuote_ShipCost = "0"
                            End If
                        End If
                        If Len(nQuoteIdx) > 0 Then
                            ' The sub item order is the column layout that AddItemToQuoteGrid
                            ' receives: price, description, detail and so on, through the item
                            ' number, the cost and a trailing constant "0".
                            Dim oItem As New System.Windows.Forms.ListViewItem(sInvQuote_ItemNum, 0)
                            oItem.SubItems.Add(sInvQuote_Price)
                            oItem.SubItems.Add(sInvQuote_Description)
                            oItem.SubItems.Add(sInvQuote_Detail)
                            oItem.SubItems.Add(sInvQuote_Model)
                            oItem.SubItems.Add(sInvQuote_SerNum)
                            oItem.SubItems.Add(sInvQuote_Quantity)
                            oItem.SubItems.Add(sInvQuote_ShipCost)
                            oItem.SubItems.Add(sInvQuote_VendorPartNo)
                            oItem.SubItems.Add(sInvQuote_Vendor)
                            oItem.SubItems.Add(sInvQuote_ManufPartNo)
                            oItem.SubItems.Add(sInvQuote_Manuf)
                            oItem.SubItems.Add(sInvQuote_PONum)
                            oItem.SubItems.Add(sInvQuote_OrderDate)
                            oItem.SubItems.Add(sInvQuote_TaxRate)
                            oItem.SubItems.Add(sInvQuote_UnitWeight)
                            oItem.SubItems.Add(sInvQuote_ExtWeight)
                            oItem.SubItems.Add(sInvQuote_ExtendPrice)
                            oItem.SubItems.Add(sInvQuote_PriceMod)
                            oItem.SubItems.Add(sInvQuote_Pics)
                            oItem.SubItems.Add(sInvQuote_ItemNum2)
                            oItem.SubItems.Add(sInvQuote_Cost)
                            oItem.SubItems.Add("0")
                            ' bEDIT is raised only for the rebuild and recalculation. nQuoteIdx is
                            ' reset after its value has been passed to AddItemToQuoteGrid as the
                            ' key.
                            bEDIT = True
                            bOk = AddItemToQuoteGrid(oItem, False, CStr(nQuoteIdx), False, -1, "")
                            nQuoteIdx = 0
                            bSUCCESS = False
                            bLOAD = True
                            ' The recalculation targets the originally selected row index while
                            ' bLOAD is set; both flags are lowered afterwards.
                            Calculate_grid(nSelected, False, "")
                            Me.C1QuoteView2.Refresh()
                            bLOAD = False
                            bEDIT = False
                        End If
                    End If
                Else
                    MessageBox.Show("Please select an inventory item to 'edit' in the list below.", "Quote - Edit", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            MessageBox.Show("Error attempting to edit document - " & ex.Message.ToString, "Quote - Edit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Clearing bSHIP_UPDATE on every exit means the next edit does not inherit this edit's
            ' shipping flag.
            bSHIP_UPDATE = False
            oForm.Dispose()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region
#Region "methods"
    Private Sub pictQuoteCustSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictQuoteCustSelect.Click
        ' An empty string is passed to SelectCustomer for this click.
        SelectCustomer("")
    End Sub
#End Region
End Class
