' Sends an edit of an existing QuickBooks invoice through the QBFC SDK, built from the local
' invoice tables. BuildInvoiceModRq fills the caller's invoiceMod header from a joined invoice
' query. It then walks the caller's item rows, resolves each item's QuickBooks ListID through
' category and sub-category lookups and QB_ItemExists, and matches it against the lines of the
' invoice already retrieved in getInvoiceQuery. Matched items update their existing line and the
' rest are added as new lines. Finally requestMsgSet is sent through qbSessionManager, and on
' success with bINSERT the returned TxnID is written back to tbInvoices.
Imports QBFC4Lib

Partial Module modQuickBooks

    ''' <summary>
    ''' invoiceMod is filled here but reaches QuickBooks only as part of requestMsgSet, so it must
    ''' be a request the caller appended to that set. Only the first entry of getInvoiceQuery is
    ''' read. bERROR is ByVal, so values assigned to it below only steer this method's own error
    ''' message and never reach the caller; the outcome shows only as message boxes and the
    ''' tbInvoices update.
    ''' </summary>
    Public Sub BuildInvoiceModRq(ByVal bERROR As Boolean, ByVal bINSERT As Boolean, ByVal sInv_InvoiceTxnId As String, ByVal sEditSeq As String, ByVal tmpDS_Inv As DataSet, ByVal invoiceMod As QBFC4Lib.IInvoiceMod, ByVal getInvoiceQuery As QBFC4Lib.IInvoiceRetList, ByVal nInvoiceId As Long, ByVal nCustId As Long, ByVal sSalesRep_Name As String, ByVal requestMsgSet As QBFC4Lib.IMsgSetRequest, ByVal sCust_ListId As String, ByVal sTerms_ListId As String, ByVal sShip_ListId As String, ByVal sSalesRep_ListId As String)
        Dim itemMsgSetRequest As QBFC4Lib.IMsgSetRequest

        Try
            Dim bFound As Boolean = False
            Dim bIsError As Boolean = False
            Dim sSQL As String = ""
            Dim oRst As New DataSet
            Dim sInvTxnId As String = ""
            Dim n As Integer = 0

            Dim i As Integer
            Dim bItemExists As Boolean
            Dim nCat, nInvId, nSubCat As Long
            Dim response As QBFC4Lib.IResponse
            Dim responseList As QBFC4Lib.IResponseList
            Dim responseMsgSet As QBFC4Lib.IMsgSetResponse
            Dim sQBCat_Name, sQBcat_ListId, sCust_Name, sContact_Name, sDetDescription As String
            Dim sRate, sDescription, sItem_Type, sQBiCat_ListId, sQBiCat_Name, sQB_Item_ListId As String
            Dim sQty, sExtended_Price, sDetPrice, sPriceModifier, sQb_Item_FullName As String
            Dim sDetQuantity, sDetReorder_Level, sShipDescription, sSubCat_Name, sQBSubCat_ListId, sTermsDescription As String
            Dim oDs_item As DataSet
            Dim sLineID, sInvoiceLineAddName As String
            Dim bFound2 As Boolean
            Dim ORLine As QBFC4Lib.IORInvoiceLineMod
            Dim sRateType As String
            Dim nPriceMod As Integer
            Dim sPriceMod As String
            Dim oPriceModDS As DataSet
            Dim invoiceRet As QBFC4Lib.IInvoiceRet

            'Get the invoice header with customer, shipping and terms
            sSQL = "SELECT t1.*, t2.client_name, t2.contact_name, t2.quickbooks_id , t3.sDescription AS shipDescription, t4.sDescription AS termsDescription  " & _
                "FROM ((tbInvoices AS t1  INNER JOIN tbClientInfo t2 ON t1.cust_id=t2.id ) INNER JOIN refInvoiceShip t3 ON t1.shipping_id=t3.id ) " & _
                "INNER JOIN refInvoiceTerms t4 ON t1.terms_id=t4.id  WHERE t1.cust_id=" & nCustId.ToString & " AND t1.id=" & nInvoiceId.ToString
            ' The inner joins return no row for an invoice whose client, shipping or terms row is
            ' missing. The code below reads Rows(0) directly, so it relies on bFound being True
            ' only when at least one row came back.
            bFound = globalClass.GetDataIntoDataSet(sSQL, "tbInvoiceDetail", oRst, True)

            ' Without a header row nothing is set or sent; the user is told and the method
            ' returns.
            If bFound = False Then
                Dim dbtns As DialogResult = MessageBox.Show("There were problems sending Invoice.  Please try again - {BuildinvoicemodRq}" & vbCrLf & vbCrLf & _
                    "If the problem persists, please contact Support.", "Invoice Send [5]", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If

            sCust_Name = ""
            sContact_Name = ""
            sShipDescription = ""
            sTermsDescription = ""

            If Not oRst.Tables(0).Rows(0)("client_name") Is Nothing Then
                sCust_Name = oRst.Tables(0).Rows(0)("client_name").ToString()
            Else
                sCust_Name = ""
            End If

            If Not oRst.Tables(0).Rows(0)("contact_name") Is Nothing Then
                sContact_Name = oRst.Tables(0).Rows(0)("contact_name").ToString()
            Else
                sContact_Name = ""
            End If

            If Not oRst.Tables(0).Rows(0)("shipDescription") Is Nothing Then
                sShipDescription = oRst.Tables(0).Rows(0)("shipDescription").ToString()
            Else
                sShipDescription = ""
            End If

            If Not oRst.Tables(0).Rows(0)("termsDescription") Is Nothing Then
                sTermsDescription = oRst.Tables(0).Rows(0)("termsDescription").ToString()
            Else
                sTermsDescription = ""
            End If

            ' TxnID and EditSequence identify the invoice version to change; QuickBooks rejects a
            ' modify whose EditSequence no longer matches the stored invoice, so sEditSeq must
            ' come from a recent query of this invoice.
            invoiceMod.TxnID.SetValue(sInv_InvoiceTxnId.ToString)
            invoiceMod.EditSequence.SetValue(sEditSeq.ToString)
            invoiceMod.CustomerRef.ListID.SetValue(sCust_ListId.ToString)
            ' The transaction date is reset to today on every modify; formatting to a short date
            ' and parsing it back with CDate drops the time of day.
            invoiceMod.TxnDate.SetValue(CDate(FormatDateTime(Now, DateFormat.ShortDate)))

            ' The local quote number becomes the QuickBooks reference number.
            If Not oRst.Tables(0).Rows(0)("quote_id") Is Nothing Then
                invoiceMod.RefNumber.SetValue(oRst.Tables(0).Rows(0)("quote_id").ToString())
            Else
                invoiceMod.RefNumber.Unset()
            End If

            'Bill To address
            If Not oRst.Tables(0).Rows(0)("bt_add1") Is Nothing Then
                invoiceMod.BillAddress.Addr1.SetValue(oRst.Tables(0).Rows(0)("bt_add1").ToString())
            Else
                invoiceMod.BillAddress.Addr1.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("bt_add2") Is Nothing Then
                invoiceMod.BillAddress.Addr2.SetValue(oRst.Tables(0).Rows(0)("bt_add2").ToString())
            Else
                invoiceMod.BillAddress.Addr2.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("bt_city") Is Nothing Then
                invoiceMod.BillAddress.City.SetValue(oRst.Tables(0).Rows(0)("bt_city").ToString())
            Else
                invoiceMod.BillAddress.City.Unset()
            End If

            ' State is sent only when the global country setting is "US"; for any other value the
            ' State field is left out of the request.
            If country = "US" Then
                If Not oRst.Tables(0).Rows(0)("bt_state") Is Nothing Then
                    invoiceMod.BillAddress.State.SetValue(oRst.Tables(0).Rows(0)("bt_state").ToString())
                Else
                    invoiceMod.BillAddress.State.Unset()
                End If
            End If

            If Not oRst.Tables(0).Rows(0)("bt_zip") Is Nothing Then
                invoiceMod.BillAddress.PostalCode.SetValue(oRst.Tables(0).Rows(0)("bt_zip").ToString())
            Else
                invoiceMod.BillAddress.PostalCode.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("bt_country") Is Nothing Then
                invoiceMod.BillAddress.Country.SetValue(oRst.Tables(0).Rows(0)("bt_country").ToString())
            Else
                invoiceMod.BillAddress.Country.Unset()
            End If

            'Ship To address
            If Not oRst.Tables(0).Rows(0)("st_add1") Is Nothing Then
                invoiceMod.ShipAddress.Addr1.SetValue(oRst.Tables(0).Rows(0)("st_add1").ToString())
            Else
                invoiceMod.ShipAddress.Addr1.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("st_add2") Is Nothing Then
                invoiceMod.ShipAddress.Addr2.SetValue(oRst.Tables(0).Rows(0)("st_add2").ToString())
            Else
                invoiceMod.ShipAddress.Addr2.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("st_city") Is Nothing Then
                invoiceMod.ShipAddress.City.SetValue(oRst.Tables(0).Rows(0)("st_city").ToString())
            Else
                invoiceMod.ShipAddress.City.Unset()
            End If

            If country = "US" Then
                If Not oRst.Tables(0).Rows(0)("st_state") Is Nothing Then
                    invoiceMod.ShipAddress.State.SetValue(oRst.Tables(0).Rows(0)("st_state").ToString())
                Else
                    invoiceMod.ShipAddress.State.Unset()
                End If
            End If

            If Not oRst.Tables(0).Rows(0)("st_zip") Is Nothing Then
                invoiceMod.ShipAddress.PostalCode.SetValue(oRst.Tables(0).Rows(0)("st_zip").ToString())
            Else
                invoiceMod.ShipAddress.PostalCode.Unset()
            End If

            If Not oRst.Tables(0).Rows(0)("st_country") Is Nothing Then
                invoiceMod.ShipAddress.Country.SetValue(oRst.Tables(0).Rows(0)("st_country").ToString())
            Else
                invoiceMod.ShipAddress.Country.Unset()
            End If

            ' The edited invoice is marked as final rather than pending.
            invoiceMod.IsPending.SetValue(False)

            If Not oRst.Tables(0).Rows(0)("sPONumber") Is Nothing Then
                invoiceMod.PONumber.SetValue(oRst.Tables(0).Rows(0)("sPONumber").ToString())
            Else
                invoiceMod.PONumber.Unset()
            End If

            ' Terms, sales rep and shipping method refs take the ListIDs passed in by the caller,
            ' with FullName taken from the joined header row or the caller's name.
            invoiceMod.TermsRef.ListID.SetValue(sTerms_ListId.ToString)
            invoiceMod.TermsRef.FullName.SetValue(sTermsDescription.ToString)

            ' A null due date falls back to today, with the time dropped as for TxnDate.
            If Not IsDBNull(oRst.Tables(0).Rows(0)("dt_Due")) Then
                invoiceMod.DueDate.SetValue(CDate(oRst.Tables(0).Rows(0)("dt_Due")))
            Else
                invoiceMod.DueDate.SetValue(CDate(FormatDateTime(Now, DateFormat.ShortDate)))
            End If

            invoiceMod.SalesRepRef.ListID.SetValue(sSalesRep_ListId.ToString)
            ' Names are cut with Left before sending: the sales rep to 5 characters and the
            ' shipping method to 15, so "ABCDEFG" goes out as "ABCDE" and shorter names are
            ' unchanged.
            invoiceMod.SalesRepRef.FullName.SetValue(Left(sSalesRep_Name.ToString, 5))
            invoiceMod.ShipMethodRef.ListID.SetValue(sShip_ListId.ToString)
            invoiceMod.ShipMethodRef.FullName.SetValue(Left(sShipDescription.ToString, 15))

            If Not oRst.Tables(0).Rows(0)("sMemo") Is Nothing Then
                invoiceMod.Memo.SetValue(oRst.Tables(0).Rows(0)("sMemo").ToString())
            Else
                invoiceMod.Memo.Unset()
            End If

            If oRst.Tables(0).Rows(0)("sNote") Is Nothing Then
                invoiceMod.CustomerMsgRef.FullName.Unset()
            End If

            ' CustomerMsgRef is left out of the request on every call, whatever sNote holds.
            invoiceMod.CustomerMsgRef.FullName.Unset()    'possible problem here
            ' The invoice is flagged to be printed.
            invoiceMod.IsToBePrinted.SetValue(True)

            'Set the properties of an Invoice LineItem

            'Now, loop through the items and build ItemLine
            i = 0
            oDs_item = New DataSet
            bItemExists = False
            nInvId = 0
            nCat = 0
            sQBcat_ListId = ""
            sQBSubCat_ListId = ""
            sQBCat_Name = ""
            sSubCat_Name = ""
            nSubCat = 0
            sQb_Item_FullName = ""
            sQB_Item_ListId = ""
            sQBiCat_ListId = ""
            sQBiCat_Name = ""
            sItem_Type = ""
            sDescription = ""
            sQty = ""
            sRate = ""
            sExtended_Price = ""
            sDetQuantity = ""
            sPriceModifier = ""
            sSQL = ""

            ' Each row of tmpDS_Inv is considered as one invoice line. Every row must carry the
            ' columns read below, or the lookup throws and the outer Catch ends the whole send.
            For i = 0 To tmpDS_Inv.Tables(0).Rows.Count - 1
                ' Only the item ListID is reset per row; sQBiCat_ListId and sQBiCat_Name keep the
                ' previous row's values unless a category lookup below replaces them.
                sQB_Item_ListId = ""

                ' inv_id has no DBNull check, so a null there makes CLng throw and the outer Catch
                ' ends the send.
                nInvId = CLng(tmpDS_Inv.Tables(0).Rows(i)("inv_id"))

                If IsDBNull(tmpDS_Inv.Tables(0).Rows(i)("quickbooks_id")) = False Then sQb_Item_FullName = tmpDS_Inv.Tables(0).Rows(i)("quickbooks_id").ToString() Else sQb_Item_FullName = ""

                If IsDBNull(tmpDS_Inv.Tables(0).Rows(i)("item_type")) = False Then
                    sItem_Type = tmpDS_Inv.Tables(0).Rows(i)("item_type").ToString()
                Else : sItem_Type = ""
                End If

                sDescription = tmpDS_Inv.Tables(0).Rows(i)("description").ToString()
                sQty = tmpDS_Inv.Tables(0).Rows(i)("nQuantity").ToString()    'Keep in mind that this is not the default qty specified in service (refProductServices_Det)
                sRate = tmpDS_Inv.Tables(0).Rows(i)("sPRICE").ToString()
                sExtended_Price = tmpDS_Inv.Tables(0).Rows(i)("nExtendPrice").ToString()
                sPriceModifier = tmpDS_Inv.Tables(0).Rows(i)("nPriceModifier").ToString()

                ' quantity, reorderLevel, sPRICE and description are handed to QB_ItemExists;
                ' sPRICE also drives the line Rate and Amount below.
                sDetQuantity = tmpDS_Inv.Tables(0).Rows(i)("quantity").ToString()
                sDetReorder_Level = tmpDS_Inv.Tables(0).Rows(i)("reorderLevel").ToString()
                sDetPrice = tmpDS_Inv.Tables(0).Rows(i)("sPRICE").ToString()
                sDetDescription = tmpDS_Inv.Tables(0).Rows(i)("description").ToString()

                ' A null category or sub-category id becomes 0 and is used as such in the lookups
                ' below.
                If IsDBNull(tmpDS_Inv.Tables(0).Rows(i)("cat_id")) = False Then nCat = CLng(tmpDS_Inv.Tables(0).Rows(i)("cat_id")) Else nCat = 0

                If IsDBNull(tmpDS_Inv.Tables(0).Rows(i)("subcat_id")) = False Then nSubCat = CLng(tmpDS_Inv.Tables(0).Rows(i)("subcat_id")) Else nSubCat = 0

                'Get the item names to send to QuickBooks
                ''''Category name''''
                sSQL = "SELECT * FROM refInventoryCategory WHERE id = " & nCat.ToString

                bFound = globalClass.GetDataIntoDataSet(sSQL, "tbInv_Cat", oDs_item, True)

                ' When the category exists and has a QuickBooks id, that id and the category name
                ' become the line's item reference; a category without an id clears both.
                If bFound = True Then
                    If IsDBNull(oDs_item.Tables(0).Rows(0)("quickbooks_id")) = False Then sQBcat_ListId = oDs_item.Tables(0).Rows(0)("quickbooks_id").ToString() Else sQBcat_ListId = ""
                    sQBCat_Name = oDs_item.Tables(0).Rows(0)("cat_name").ToString()

                    If Len(sQBcat_ListId) > 0 Then
                        sQBiCat_ListId = sQBcat_ListId.ToString
                        sQBiCat_Name = sQBCat_Name.ToString
                    Else : sQBiCat_ListId = "" : sQBiCat_Name = ""
                    End If

                    ' The category's local id is passed with the still-empty item ListID and a
                    ' last argument of 1; the sub-category call uses 2 and the inventory-item call
                    ' 3. This result is overwritten before bItemExists is tested.
                    bItemExists = QB_ItemExists(sQB_Item_ListId, sQBiCat_ListId, sQBiCat_Name, itemMsgSetRequest, CLng(oDs_item.Tables(0).Rows(0)("id")), sItem_Type, sDetQuantity, sDetReorder_Level, sDetPrice, sDetDescription, 1)
                    ' The category's ListID becomes the item ListID passed to the sub-category and
                    ' final calls.
                    sQB_Item_ListId = sQBiCat_ListId

                    ' The dataset is dropped before it is passed to the next lookup.
                    If Not oDs_item Is Nothing Then oDs_item = Nothing

                    ''''Sub-category name''''
                    sSQL = "SELECT * FROM refInventorySubCategory WHERE id = " & nSubCat.ToString & " AND invcat_id = " & nCat.ToString

                    ' The sub-category must belong to the same category for a row to be found.
                    bFound = globalClass.GetDataIntoDataSet(sSQL, "tbInv_SubCat", oDs_item, True)

                    If bFound = True Then
                        If IsDBNull(oDs_item.Tables(0).Rows(0)("quickbooks_id")) = False Then sQBSubCat_ListId = oDs_item.Tables(0).Rows(0)("quickbooks_id").ToString() Else sQBSubCat_ListId = ""
                        sSubCat_Name = oDs_item.Tables(0).Rows(0)("invsubcat_name").ToString()

                        ' Worked through: a category with QuickBooks id A and a sub-category with
                        ' id B give a line for B. A sub-category without an id leaves both ListID
                        ' and name empty, and a missing sub-category row keeps A.
                        If Len(sQBSubCat_ListId) > 0 Then
                            sQBiCat_ListId = sQBSubCat_ListId.ToString
                            sQBiCat_Name = sSubCat_Name.ToString
                        Else : sQBiCat_ListId = "" : sQBiCat_Name = ""
                        End If

                        bItemExists = QB_ItemExists(sQB_Item_ListId, sQBiCat_ListId, sQBiCat_Name, itemMsgSetRequest, CLng(oDs_item.Tables(0).Rows(0)("id")), sItem_Type, sDetQuantity, sDetReorder_Level, sDetPrice, sDetDescription, 2)
                        sQB_Item_ListId = sQBiCat_ListId
                    End If
                End If

                'Is this a good item to send?
                bItemExists = QB_ItemExists(sQB_Item_ListId, sQBiCat_ListId, sQBiCat_Name, itemMsgSetRequest, nInvId, sItem_Type, sDetQuantity, sDetReorder_Level, sDetPrice, sDetDescription, 3)

                ' Only the final call, made with the inventory id nInvId and a last argument of 3,
                ' decides whether a line is added; rows for which it returns False are skipped
                ' without a message.
                If bItemExists = True Then
                    sLineID = ""
                    sInvoiceLineAddName = "InvoiceLineMod"

                    ' sInvoiceLineAddName is fixed to "InvoiceLineMod" just above, so this branch
                    ' is the one taken and the group branch below does nothing.
                    If sInvoiceLineAddName = "InvoiceLineMod" Then
                        'Find the existing line for this item in the invoice
                        n = 0
                        Try
                            bFound2 = False
                            ' Scans the lines of the first retrieved invoice for one whose item
                            ' ListID equals the resolved item. The first match wins, so two rows
                            ' for the same item both target that one existing line. Lines without
                            ' an ItemRef are passed over.
                            For n = 0 To getInvoiceQuery.GetAt(0).ORInvoiceLineRetList.Count - 1
                                If Not getInvoiceQuery.GetAt(0).ORInvoiceLineRetList.GetAt(n).InvoiceLineRet.ItemRef Is Nothing Then
                                    If getInvoiceQuery.GetAt(0).ORInvoiceLineRetList.GetAt(n).InvoiceLineRet.ItemRef.ListID.GetValue() = sQBiCat_ListId Then
                                        sLineID = getInvoiceQuery.GetAt(0).ORInvoiceLineRetList.GetAt(n).InvoiceLineRet.TxnLineID.GetValue()
                                        bFound2 = True
                                        Exit For
                                    End If
                                Else
                                    bFound2 = False
                                End If
                            Next n
                        Catch ex_Req As Exception
                            ' Any failure while reading the retrieved invoice, such as an empty
                            ' result list, counts as no match, so the item is sent as a new line.
                            bFound2 = False
                        End Try

                        ' Each accepted item becomes one line in the modify request, matched or
                        ' not.
                        ORLine = invoiceMod.ORInvoiceLineModList.Append()

                        'A new line is sent with a TxnLineID of -1
                        If bFound2 = False Then sLineID = "-1"

                        ORLine.InvoiceLineMod.TxnLineID.SetValue(sLineID)
                        ORLine.InvoiceLineMod.ItemRef.ListID.SetValue(sQBiCat_ListId.ToString)
                        ' Quantity and price are parsed with CDbl under the current culture; a
                        ' non-numeric value throws and the outer Catch aborts the send.
                        ORLine.InvoiceLineMod.Quantity.SetValue(CDbl(sQty))
                        ' Amount is price times quantity rounded to 2 decimals: a price of 4.99
                        ' and a quantity of 3 give 14.97.
                        ORLine.InvoiceLineMod.Amount.SetValue(System.Math.Round(CDbl(sDetPrice) * CDbl(sQty), 2))

                        ' Rate is sent only when country is "US". sRateType is set to "Rate" just
                        ' before the Select, so only the first case runs and the rate is sPRICE
                        ' rounded to 2 decimals.
                        If country = "US" Then
                            sRateType = "Rate"
                            Select Case sRateType
                                Case "Rate"
                                    ORLine.InvoiceLineMod.ORRatePriceLevel.Rate.SetValue(System.Math.Round(CDbl(sRate), 2))
                                Case "RatePercent"
                                    ORLine.InvoiceLineMod.ORRatePriceLevel.RatePercent.SetValue(System.Math.Round(CDbl(sRate), 2))
                                Case "PriceLevelRef"
                            End Select
                        End If

                        ' IsTaxable is set through late binding on CObj; if that member can't be
                        ' set, the exception is swallowed and the line is sent without the flag.
                        Try
                            CObj(ORLine.InvoiceLineMod).IsTaxable.SetValue(True)
                        Catch exTax As Exception

                        End Try
                    ElseIf sInvoiceLineAddName = "InvoiceLineGroupAdd" Then
                    End If
                End If  '______ bItemExists = True
            Next i  '___ tmpDS_Inv COUNT

            ' Setting these to Nothing only drops this method's references; the caller's dataset
            ' variable is unaffected because tmpDS_Inv is passed ByVal.
            If Not tmpDS_Inv Is Nothing Then tmpDS_Inv = Nothing

            If Not oDs_item Is Nothing Then oDs_item = Nothing

            'Check for Pricing Mods
            If Len(sPriceModifier) > 0 Then
                nPriceMod = 0
                ' sPriceModifier holds the value from the last item row, so that row alone decides
                ' this step; CInt throws on a non-integer value and the outer Catch ends the send.
                nPriceMod = CInt(sPriceModifier)

                ' A positive modifier is looked up as an id in refQuotePriceMods, and the discount
                ' amount is written through late binding on invoiceMod.
                If nPriceMod > 0 Then
                    oPriceModDS = New DataSet
                    sPriceMod = "Amount"
                    sSQL = "SELECT id, nPriceDiscount from refQuotePriceMods WHERE id = " & nPriceMod.ToString
                    bFound = globalClass.GetDataIntoDataSet(sSQL, "refPriceMod", oPriceModDS, True)

                    If bFound = True Then
                        If Not oPriceModDS.Tables(0).Rows(0)("nPriceDiscount") Is Nothing Then
                            CObj(invoiceMod).DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(CDbl(oPriceModDS.Tables(0).Rows(0)("nPriceDiscount")))
                        Else
                            CObj(invoiceMod).DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0.0)
                        End If
                        CObj(invoiceMod).DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0.0)
                    Else
                        CObj(invoiceMod).DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0.0)
                    End If

                    If Not oPriceModDS Is Nothing Then oPriceModDS = Nothing
                End If
            End If

            'Send the request to QuickBooks
            responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)

            ' DoRequests above sends every request in requestMsgSet in one round trip over the
            ' open session; when no responses come back the method returns without any message.
            If responseMsgSet Is Nothing Or responseMsgSet.ResponseList Is Nothing Or responseMsgSet.ResponseList.Count <= 0 Then Exit Sub

            responseList = responseMsgSet.ResponseList
            ' Only the first response is read, so the invoice modify must be the first request in
            ' requestMsgSet.
            response = responseList.GetAt(0)

            ' A missing type or detail marks an error, but the status check below reassigns bERROR
            ' in either case.
            If response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Then bERROR = True

            ' QuickBooks reports success with status code 0; any other code is treated here as a
            ' failure.
            If response.StatusCode = "0" Then
                invoiceRet = CType(response.Detail, QBFC4Lib.IInvoiceRet)

                If Not invoiceRet.TxnID Is Nothing Then
                    sInvTxnId = invoiceRet.TxnID.GetValue().ToString
                Else
                    sInvTxnId = ""
                End If

                ' The returned TxnID is saved to tbInvoices only when bINSERT is set, with single
                ' quotes doubled for the SQL literal.
                If Len(sInvTxnId) > 0 And bINSERT Then
                    sSQL = "UPDATE tbInvoices SET quickbooks_id = '" & Replace(sInvTxnId.ToString, "'", "''") & _
                        "' WHERE id = " & nInvoiceId.ToString

                    bFound = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)    'Now set invoice txnId to table
                End If

                bERROR = False
            Else
                bERROR = True
            End If

            ' On failure the user gets one warning and the method returns, leaving the local
            ' tbInvoices row unchanged.
            If bERROR = True Then
                MessageBox.Show("Problem adding Invoice record.", "QuickBooks - Adding Invoice Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                sInvTxnId = ""
                Exit Sub
            End If

            If Not oRst Is Nothing Then
                oRst = Nothing
            End If
        Catch ex As Exception
            ' Any exception from the lookups, parsing, late-bound calls or the QuickBooks request
            ' lands here. The user sees the exception text and nothing is retried; whether
            ' QuickBooks received the request depends on where the exception arose.
            MessageBox.Show("Problem sending detail for Invoice over to QuickBooks.  Please try again - " & ex.Message.ToString & vbCrLf & vbCrLf & "If the problem persits, please contact Support.", "QuickBooks - Detail for Invoice", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Module
