' Fills a QuickBooks invoice-add request from one stored invoice and its detail rows, sends the
' request set, and writes the returned transaction ID back to the invoice record. The header comes
' from a single joined query on the invoice, client, shipping and terms tables. Each detail row in
' tmpDS_Inv is resolved through QB_ItemExists at category, subcategory and item level before a
' line is appended, and a price modifier may add a discount line. Only requestMsgSet is sent, so
' invoiceAdd is expected to already belong to it. Outcomes reach the caller through the ByRef
' bERROR flag and through message boxes.
Imports QBFC4Lib

Partial Module modQuickBooks

    ''' <summary>
    ''' bERROR is the only result: True after any failure and False after a zero status from
    ''' QuickBooks. bINSERT decides whether the new TxnID is stored on the invoice row. tmpDS_Inv
    ''' must hold detail rows with columns such as inv_id, quickbooks_id, item_type, description,
    ''' nQuantity, sPRICE, nPriceModifier, cat_id and subcat_id. The four ListId strings are written
    ''' directly into the customer, terms, ship method and sales rep references.
    ''' </summary>
    Public Sub BuildInvoiceAddRq(ByRef bERROR As Boolean, ByVal bINSERT As Boolean, ByVal tmpDS_Inv As DataSet, ByVal invoiceAdd As IInvoiceAdd, ByVal nInvoiceId As Long, ByVal nCustId As Long, ByVal sSalesRep_Name As String, ByVal requestMsgSet As IMsgSetRequest, ByVal sCust_ListId As String, ByVal sTerms_ListId As String, ByVal sShip_ListId As String, ByVal sSalesRep_ListId As String)
        ' Starts as Nothing and is handed unchanged to every QB_ItemExists call at all three
        ' levels.
        Dim itemMsgSetRequest As IMsgSetRequest = Nothing
        Try

            Dim bExists As Boolean = False
            Dim sSql As String = ""
            Dim rsInv As New DataSet
            Dim sInvTxnId As String = ""
            Dim i As Integer
            Dim nCat_Id, nSubCat_Id As Long

            Dim rsPriceMod As DataSet

            Dim sInvCat As String
            Dim sItem As String
            Dim sItemType As String
            Dim sDescription As String
            Dim sPriceMod As String
            Dim sQuantity As String
            Dim sInvQuantity As String
            Dim sReorderLevel As String
            Dim sItemCost As String
            Dim sPrice As String
            Dim sTotalCost As String
            Dim sLineType As String
            Dim sDiscountType As String
            Dim nPriceMod As Integer

            Dim rsItem As DataSet
            Dim bItem_Exists As Boolean
            Dim mInvoiceLineAdd As IORInvoiceLineAdd
            Dim responseMsgSet As IMsgSetResponse
            Dim responseList As IResponseList
            Dim response As IResponse
            Dim invoiceRet As IInvoiceRet

            Dim sPriceMod_Desc As String

            ' Inner joins mean the invoice returns no row unless matching client, shipping and
            ' terms rows exist. Both the customer and the invoice id must match.
            sSql = "SELECT t1.*, t2.client_name, t2.contact_name, t2.quickbooks_id , t3.sDescription AS shipDescription, t4.sDescription AS termsDescription " & _
                   " FROM ((tbInvoices AS t1 " & _
                   " INNER JOIN tbClientInfo t2 ON t1.cust_id=t2.id ) " & _
                   "INNER JOIN refInvoiceShip t3 ON t1.shipping_id=t3.id ) " & _
                   "INNER JOIN refInvoiceTerms t4 ON t1.terms_id=t4.id " & _
                   " WHERE t1.cust_id=" & nCustId.ToString & " AND t1.id=" & nInvoiceId.ToString
            ' A False result ends the send with bERROR set. Everything below reads Rows(0) of this
            ' result directly.
            bExists = globalClass.GetDataIntoDataSet(sSql, "tbInvoiceDetail", rsInv, True)
            If bExists = False Then
                MessageBox.Show("There were problems sending Invoice.  Please try again - {BuildInvoiceAddRq}" & vbCrLf & vbCrLf & "If the problem persists, please contact Support.", "Invoice Send [5]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bERROR = True
                Exit Sub
            End If

            Dim sCust_Name As String = ""
            Dim sCust_Contact As String = ""
            Dim sSHIP_DESCRIPTION As String = ""
            Dim sTerms_Desc As String = ""

            ' A database null comes back as DBNull, not Nothing, so a null column gives an empty
            ' string here rather than taking the Else branch. The same holds for the other Is
            ' Nothing checks on row values below.
            If rsInv.Tables(0).Rows(0).Item("client_name") Is Nothing = False Then
                sCust_Name = rsInv.Tables(0).Rows(0).Item("client_name").ToString
            Else
                sCust_Name = ""
            End If
            If rsInv.Tables(0).Rows(0).Item("contact_name") Is Nothing = False Then
                sCust_Contact = rsInv.Tables(0).Rows(0).Item("contact_name").ToString
            Else
                sCust_Contact = ""
            End If

            If rsInv.Tables(0).Rows(0).Item("shipDescription") Is Nothing = False Then
                sSHIP_DESCRIPTION = rsInv.Tables(0).Rows(0).Item("shipDescription").ToString
            Else
                sSHIP_DESCRIPTION = ""
            End If

            If rsInv.Tables(0).Rows(0).Item("termsDescription") Is Nothing = False Then
                sTerms_Desc = rsInv.Tables(0).Rows(0).Item("termsDescription").ToString
            Else
                sTerms_Desc = ""
            End If

            ' The customer reference uses only the ListID passed in. The client name read above is
            ' not sent.
            invoiceAdd.CustomerRef.ListID.SetValue(sCust_ListId.ToString)
            ' Formatting Now as a short date and converting it back drops the time of day, so the
            ' transaction date is today at midnight.
            invoiceAdd.TxnDate.SetValue(CDate(FormatDateTime(Now, DateFormat.ShortDate)))
            ' The stored quote number becomes the invoice reference number.
            If rsInv.Tables(0).Rows(0).Item("quote_id") Is Nothing = False Then
                invoiceAdd.RefNumber.SetValue(rsInv.Tables(0).Rows(0).Item("quote_id").ToString)
            Else
                invoiceAdd.RefNumber.Unset()
            End If

            If rsInv.Tables(0).Rows(0).Item("bt_add1") Is Nothing = False Then
                invoiceAdd.BillAddress.Addr1.SetValue(rsInv.Tables(0).Rows(0).Item("bt_add1").ToString)
            Else
                invoiceAdd.BillAddress.Addr1.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("bt_add2") Is Nothing = False Then
                invoiceAdd.BillAddress.Addr2.SetValue(rsInv.Tables(0).Rows(0).Item("bt_add2").ToString)
            Else
                invoiceAdd.BillAddress.Addr2.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("bt_city") Is Nothing = False Then
                invoiceAdd.BillAddress.City.SetValue(rsInv.Tables(0).Rows(0).Item("bt_city").ToString)
            Else
                invoiceAdd.BillAddress.City.Unset()
            End If
            ' State is filled only when the global country is "US". Otherwise the field is left
            ' untouched for both bill and ship addresses.
            If country = "US" Then
                If rsInv.Tables(0).Rows(0).Item("bt_state") Is Nothing = False Then
                    invoiceAdd.BillAddress.State.SetValue(rsInv.Tables(0).Rows(0).Item("bt_state").ToString)
                Else
                    invoiceAdd.BillAddress.State.Unset()
                End If
            End If
            If rsInv.Tables(0).Rows(0).Item("bt_zip") Is Nothing = False Then
                invoiceAdd.BillAddress.PostalCode.SetValue(rsInv.Tables(0).Rows(0).Item("bt_zip").ToString)
            Else
                invoiceAdd.BillAddress.PostalCode.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("bt_country") Is Nothing = False Then
                invoiceAdd.BillAddress.Country.SetValue(rsInv.Tables(0).Rows(0).Item("bt_country").ToString)
            Else
                invoiceAdd.BillAddress.Country.Unset()
            End If

            If rsInv.Tables(0).Rows(0).Item("st_add1") Is Nothing = False Then
                invoiceAdd.ShipAddress.Addr1.SetValue(rsInv.Tables(0).Rows(0).Item("st_add1").ToString)
            Else
                invoiceAdd.ShipAddress.Addr1.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("st_add2") Is Nothing = False Then
                invoiceAdd.ShipAddress.Addr2.SetValue(rsInv.Tables(0).Rows(0).Item("st_add2").ToString)
            Else
                invoiceAdd.ShipAddress.Addr2.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("st_city") Is Nothing = False Then
                invoiceAdd.ShipAddress.City.SetValue(rsInv.Tables(0).Rows(0).Item("st_city").ToString)
            Else
                invoiceAdd.ShipAddress.City.Unset()
            End If
            If country = "US" Then
                If rsInv.Tables(0).Rows(0).Item("st_state") Is Nothing = False Then
                    invoiceAdd.ShipAddress.State.SetValue(rsInv.Tables(0).Rows(0).Item("st_state").ToString)
                Else
                    invoiceAdd.ShipAddress.State.Unset()
                End If
            End If
            If rsInv.Tables(0).Rows(0).Item("st_zip") Is Nothing = False Then
                invoiceAdd.ShipAddress.PostalCode.SetValue(rsInv.Tables(0).Rows(0).Item("st_zip").ToString)
            Else
                invoiceAdd.ShipAddress.PostalCode.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("st_country") Is Nothing = False Then
                invoiceAdd.ShipAddress.Country.SetValue(rsInv.Tables(0).Rows(0).Item("st_country").ToString)
            Else
                invoiceAdd.ShipAddress.Country.Unset()
            End If

            ' Sends the invoice as final rather than pending.
            invoiceAdd.IsPending.SetValue(False)
            If rsInv.Tables(0).Rows(0).Item("sPONumber") Is Nothing = False Then
                invoiceAdd.PONumber.SetValue(rsInv.Tables(0).Rows(0).Item("sPONumber").ToString)
            Else
                invoiceAdd.PONumber.Unset()
            End If
            ' Terms are sent with both the ListID passed in and the description from the joined
            ' terms table.
            invoiceAdd.TermsRef.ListID.SetValue(sTerms_ListId.ToString)
            invoiceAdd.TermsRef.FullName.SetValue(sTerms_Desc.ToString)
            ' Uses IsDBNull, so a null due date falls back to today's date without its time part.
            If IsDBNull(rsInv.Tables(0).Rows(0).Item("dt_Due")) = False Then
                invoiceAdd.DueDate.SetValue(CDate(rsInv.Tables(0).Rows(0).Item("dt_Due")))
            Else
                invoiceAdd.DueDate.SetValue(CDate(FormatDateTime(Now, DateFormat.ShortDate)))
            End If
            invoiceAdd.SalesRepRef.ListID.SetValue(sSalesRep_ListId.ToString)
            ' The sales rep name is cut to its first 5 characters, so "ABCDEFG" is sent as
            ' "ABCDE". The ship description below is cut to 15 characters the same way.
            invoiceAdd.SalesRepRef.FullName.SetValue(Left(sSalesRep_Name.ToString, 5))
            invoiceAdd.ShipMethodRef.ListID.SetValue(sShip_ListId.ToString)
            invoiceAdd.ShipMethodRef.FullName.SetValue(Left(sSHIP_DESCRIPTION.ToString, 15))
            If rsInv.Tables(0).Rows(0).Item("sMemo") Is Nothing = False Then
                invoiceAdd.Memo.SetValue(rsInv.Tables(0).Rows(0).Item("sMemo").ToString)
            Else
                invoiceAdd.Memo.Unset()
            End If
            If rsInv.Tables(0).Rows(0).Item("sNote") Is Nothing Then
                invoiceAdd.CustomerMsgRef.FullName.Unset()
            End If
            invoiceAdd.CustomerMsgRef.FullName.Unset()
            ' Marks the invoice to be printed.
            invoiceAdd.IsToBePrinted.SetValue(True)

            ' These values carry over between detail rows. Only sParentListId is cleared at the
            ' start of each row.
            i = 0
            rsItem = New DataSet
            bItem_Exists = False
            Dim ntmpID As Long = 0
            nCat_Id = 0

            Dim sInvCatListId As String = ""
            Dim sInvSubCatListId As String = ""
            sInvCat = ""
            Dim sSubCat As String = ""
            nSubCat_Id = 0
            Dim sItemListId As String = ""
            Dim sParentListId As String = ""
            Dim sListId As String = ""
            Dim sFullName As String = ""
            sItemType = ""
            sItem = ""
            sQuantity = ""
            sItemCost = ""
            sTotalCost = ""
            sInvQuantity = ""
            sPriceMod = ""

            sSql = ""

            ' Rows whose inv_id is null or not above zero are skipped entirely and add no line.
            For i = 0 To tmpDS_Inv.Tables(0).Rows.Count - 1
                sParentListId = ""

                'Need to loop all records here in the Invoice Detail
                If Not tmpDS_Inv.Tables(0).Rows(i).Item("inv_id") Is Nothing Then
                    ' The column is checked for Nothing first and then for DBNull. Either case
                    ' sets the id to 0.
                    If IsDBNull(tmpDS_Inv.Tables(0).Rows(i).Item("inv_id")) = False Then
                        ntmpID = CLng(tmpDS_Inv.Tables(0).Rows(i).Item("inv_id"))
                    Else
                        ntmpID = 0
                    End If
                Else
                    ntmpID = 0
                End If

                If ntmpID > 0 Then
                    If IsDBNull(tmpDS_Inv.Tables(0).Rows(i).Item("quickbooks_id")) = False Then
                        sItemListId = tmpDS_Inv.Tables(0).Rows(i).Item("quickbooks_id").ToString
                    Else
                        sItemListId = ""
                    End If
                    If IsDBNull(tmpDS_Inv.Tables(0).Rows(i).Item("item_type")) = False Then
                        sItemType = tmpDS_Inv.Tables(0).Rows(i).Item("item_type").ToString
                    Else
                        sItemType = ""
                    End If

                    ' These values are read as text. The numeric ones are converted only when the
                    ' line is built.
                    sItem = tmpDS_Inv.Tables(0).Rows(i).Item("description").ToString
                    sQuantity = tmpDS_Inv.Tables(0).Rows(i).Item("nQuantity").ToString
                    sItemCost = tmpDS_Inv.Tables(0).Rows(i).Item("sPRICE").ToString
                    sTotalCost = tmpDS_Inv.Tables(0).Rows(i).Item("nExtendPrice").ToString
                    sPriceMod = tmpDS_Inv.Tables(0).Rows(i).Item("nPriceModifier").ToString
                    sInvQuantity = tmpDS_Inv.Tables(0).Rows(i).Item("quantity").ToString
                    sReorderLevel = tmpDS_Inv.Tables(0).Rows(i).Item("reorderLevel").ToString
                    sPrice = tmpDS_Inv.Tables(0).Rows(i).Item("sPRICE").ToString
                    sDescription = tmpDS_Inv.Tables(0).Rows(i).Item("description").ToString

                    ' A null category or subcategory becomes 0, and the lookups below then search
                    ' for id 0.
                    If IsDBNull(tmpDS_Inv.Tables(0).Rows(i).Item("cat_id")) = False Then
                        nCat_Id = CLng(tmpDS_Inv.Tables(0).Rows(i).Item("cat_id"))
                    Else
                        nCat_Id = 0
                    End If
                    If IsDBNull(tmpDS_Inv.Tables(0).Rows(i).Item("subcat_id")) = False Then
                        nSubCat_Id = CLng(tmpDS_Inv.Tables(0).Rows(i).Item("subcat_id"))
                    Else
                        nSubCat_Id = 0
                    End If

                    ' Each detail row is resolved in three levels before its line is added:
                    ' category (level 1), subcategory (level 2), then the item itself (level 3).
                    ' sParentListId passes the ListID from the previous level into the next
                    ' QB_ItemExists call as the parent. sFullName builds the colon-joined full name.
                    ' For example, category "Parts" and subcategory "Bolts" give "Parts:Bolts".
                    sSql = "SELECT * FROM refInventoryCategory WHERE id = " & nCat_Id.ToString
                    ' Level 1: the category row. A missing row skips the category and subcategory
                    ' levels and goes straight to the item level.
                    bExists = globalClass.GetDataIntoDataSet(sSql, "tbInv_Cat", rsItem, True)
                    If bExists = True Then
                        If IsDBNull(rsItem.Tables(0).Rows(0).Item("quickbooks_id")) = False Then
                            sInvCatListId = rsItem.Tables(0).Rows(0).Item("quickbooks_id").ToString
                        Else
                            sInvCatListId = ""
                        End If
                        sInvCat = rsItem.Tables(0).Rows(0).Item("cat_name").ToString

                        ' A category without a stored ListID sends an empty ListID and an empty
                        ' name, so the subcategory then starts the full name.
                        If Len(sInvCatListId) > 0 Then
                            sListId = sInvCatListId.ToString
                            sFullName = sInvCat.ToString
                        Else
                            sListId = ""
                            sFullName = ""
                        End If

                        ' A False result aborts the whole invoice with bERROR set. Lines already
                        ' appended to invoiceAdd are never sent, because DoRequests is not
                        ' reached.
                        bItem_Exists = QB_ItemExists(sParentListId, sListId, sFullName, itemMsgSetRequest, CLng(rsItem.Tables(0).Rows(0).Item("id")), sItemType, sInvQuantity, sReorderLevel, sPrice, sDescription, 1)
                        If bItem_Exists = False Then
                            bERROR = True
                            Exit Sub
                        End If
                        ' The category ListID becomes the parent for the subcategory check.
                        sParentListId = sListId

                        If Not rsItem Is Nothing Then
                            rsItem = Nothing
                        End If

                        ' The subcategory must belong to this category through invcat_id. A
                        ' subcategory from another category is not found, and the item is then
                        ' checked with the category as its parent.
                        sSql = "SELECT * FROM refInventorySubCategory WHERE id = " & nSubCat_Id.ToString & " AND invcat_id = " & nCat_Id.ToString
                        bExists = globalClass.GetDataIntoDataSet(sSql, "tbInv_SubCat", rsItem, True)
                        If bExists = True Then
                            If IsDBNull(rsItem.Tables(0).Rows(0).Item("quickbooks_id")) = False Then
                                sInvSubCatListId = rsItem.Tables(0).Rows(0).Item("quickbooks_id").ToString
                            Else
                                sInvSubCatListId = ""
                            End If
                            sSubCat = rsItem.Tables(0).Rows(0).Item("invsubcat_name").ToString

                            If Len(sInvSubCatListId) > 0 Then
                                sListId = sInvSubCatListId.ToString
                                ' When the category had no ListID, sFullName is still empty here, so
                                ' the full name starts at the subcategory.
                                If Len(sFullName) = 0 Then
                                    sFullName = sSubCat.ToString
                                Else
                                    sFullName = sFullName & ":" & sSubCat
                                End If
                            Else
                                ' Without a subcategory ListID, the ListID is cleared but the full
                                ' name keeps the category name, for example "Parts" rather than
                                ' "Parts:Bolts".
                                sListId = ""
                                If Len(sFullName) = 0 Then
                                    sFullName = ""
                                End If
                            End If

                            ' Level 2. sParentListId is updated before the result check, so on
                            ' success it becomes the subcategory ListID, or empty if none was
                            ' stored.
                            bItem_Exists = QB_ItemExists(sParentListId, sListId, sFullName, itemMsgSetRequest, CLng(rsItem.Tables(0).Rows(0).Item("id")), sItemType, sInvQuantity, sReorderLevel, sPrice, sDescription, 2)
                            sParentListId = sListId
                            If bItem_Exists = False Then
                                bERROR = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' This level runs even when the category query finds nothing. sParentListId was
                    ' reset to empty at the top of the row, so the item is then checked without a
                    ' category parent.
                    bItem_Exists = QB_ItemExists(sParentListId, sListId, sFullName, itemMsgSetRequest, ntmpID, sItemType, sInvQuantity, sReorderLevel, sPrice, sDescription, 3)
                    If bItem_Exists = False Then
                        bERROR = True
                        Exit Sub
                    End If
                    If bItem_Exists = True Then
                        ' Each surviving detail row appends one line. The ItemRef uses sListId as
                        ' it stands after the level-3 call.
                        mInvoiceLineAdd = invoiceAdd.ORInvoiceLineAddList.Append

                        sLineType = "InvoiceLineAdd"

                        ' sLineType is always "InvoiceLineAdd" here, so only the first case does
                        ' any work.
                        Select Case sLineType
                            Case "InvoiceLineAdd"
                                mInvoiceLineAdd.InvoiceLineAdd.ItemRef.ListID.SetValue(sListId.ToString)
                                ' Quantity, Amount and Rate come from text columns via CDbl, so an
                                ' empty or non-numeric value throws into the outer Catch. Rate is
                                ' sPRICE and Amount is sPRICE times the quantity, each rounded to 2
                                ' places, so 12.346 becomes 12.35.
                                mInvoiceLineAdd.InvoiceLineAdd.Quantity.SetValue(CDbl(sQuantity))
                                'Determine if a Discount, Extended Price or Regular Price
                                mInvoiceLineAdd.InvoiceLineAdd.Amount.SetValue(Math.Round(CDbl(sPrice) * CDbl(sQuantity), 2))

                                ' The rate is set only for the US. sPriceMod_Desc is fixed to
                                ' "Rate", so only the Rate branch runs.
                                If country = "US" Then
                                    sPriceMod_Desc = "Rate"
                                    If sPriceMod_Desc = "Rate" Then
                                        ' sItemCost comes from the same sPRICE column as sPrice,
                                        ' so Rate times Quantity matches Amount. For example, a
                                        ' price of 2.5 with quantity 4 gives Rate 2.5 and Amount
                                        ' 10.
                                        mInvoiceLineAdd.InvoiceLineAdd.ORRatePriceLevel.Rate.SetValue(Math.Round(CDbl(sItemCost), 2))
                                    ElseIf sPriceMod_Desc = "RatePercent" Then
                                        mInvoiceLineAdd.InvoiceLineAdd.ORRatePriceLevel.RatePercent.SetValue(Math.Round(CDbl(sItemCost), 2))
                                    ElseIf sPriceMod_Desc = "PriceLevelRef" Then
                                    End If
                                End If

                                ' The empty Catch means a failure to mark the line taxable does
                                ' not stop the invoice.
                                Try
                                    mInvoiceLineAdd.InvoiceLineAdd.IsTaxable.SetValue(True)
                                Catch ex As Exception

                                End Try

                            Case "InvoiceLineGroupAdd"

                            Case Else

                        End Select
                    End If
                End If
            Next

            ' Setting these to Nothing only drops the local references. The caller's DataSet is
            ' not affected.
            If Not tmpDS_Inv Is Nothing Then
                tmpDS_Inv = Nothing
            End If
            If Not rsItem Is Nothing Then
                rsItem = Nothing
            End If

            ' sPriceMod holds the nPriceModifier of the last detail row that had inv_id above
            ' zero, because each row overwrites it. Rows with modifiers 3 and then 5 use 5. An
            ' empty value adds no discount, and a non-numeric value makes CInt throw into the
            ' outer Catch.
            If Len(sPriceMod) > 0 Then
                nPriceMod = 0
                nPriceMod = CInt(sPriceMod)
                If nPriceMod > 0 Then
                    rsPriceMod = New DataSet
                    sDiscountType = "Amount"
                    ' The discount amount is looked up by the modifier id. The discount line is
                    ' filled only when that id is above zero.
                    sSql = "SELECT id, nPriceDiscount from refQuotePriceMods WHERE id = " & nPriceMod.ToString
                    bExists = globalClass.GetDataIntoDataSet(sSql, "refPriceMod", rsPriceMod, True)
                    If bExists = True Then
                        If rsPriceMod.Tables(0).Rows(0).Item("nPriceDiscount") Is Nothing = False Then
                            If IsDBNull(rsPriceMod.Tables(0).Rows(0).Item("nPriceDiscount")) = False Then
                                invoiceAdd.DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(CDbl(rsPriceMod.Tables(0).Rows(0).Item("nPriceDiscount")))
                            Else
                                invoiceAdd.DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0)
                            End If
                        Else
                            invoiceAdd.DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0)
                        End If
                        invoiceAdd.DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0)
                    Else
                        invoiceAdd.DiscountLineAdd.ORDiscountLineAdd.Amount.SetValue(0)
                    End If
                    If Not rsPriceMod Is Nothing Then
                        rsPriceMod = Nothing
                    End If
                End If
            End If

            ' Sends every request in the set in one call. A missing or empty response list exits
            ' without changing bERROR, so it keeps the value the caller passed in.
            responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
            If responseMsgSet Is Nothing OrElse responseMsgSet.ResponseList Is Nothing OrElse responseMsgSet.ResponseList.Count <= 0 Then
                Exit Sub
            End If

            responseList = responseMsgSet.ResponseList
            ' Only the first response is examined, which assumes the invoice add is the first
            ' request in the set.
            response = responseList.GetAt(0)
            If response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Then
                bERROR = True
            End If

            ' A status code of "0" means success, and only then is Detail cast to the invoice
            ' return type.
            If response.StatusCode = "0" Then
                invoiceRet = CType(response.Detail, IInvoiceRet)
                If invoiceRet.TxnID Is Nothing = False Then
                    sInvTxnId = invoiceRet.TxnID.GetValue.ToString
                Else
                    sInvTxnId = ""
                End If
                ' The TxnID is written back only for inserts and only when one was returned.
                ' Single quotes are doubled so the value stays inside the SQL string literal.
                If Len(sInvTxnId) > 0 And bINSERT Then
                    sSql = "UPDATE tbInvoices SET quickbooks_id = '" & sInvTxnId.ToString.Replace("'", "''") & "' WHERE id = " & nInvoiceId.ToString
                    bExists = globalClass.GetDataAndUpdate(sSql, 0, "", "", False)
                End If
                bERROR = False
            Else
                bERROR = True
            End If

            ' Shows the QuickBooks status message for a non-zero status, or for a first response
            ' that was missing a part.
            If bERROR = True Then
                Dim sPartialMsg As String = "Problem adding Invoice record - " & vbCrLf
                MessageBox.Show(sPartialMsg & response.StatusMessage, "QuickBooks - Adding Invoice Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sInvTxnId = ""
            Else
                If Not rsInv Is Nothing Then
                    rsInv = Nothing
                End If
            End If
        Catch ex As Exception
            ' Any exception in the build or send lands here, including CDbl or CInt conversion
            ' failures and missing rows when reading Rows(0). The invoice is then reported as
            ' failed.
            bERROR = True
            MessageBox.Show("Problem sending detail for Invoice over to QuickBooks.  Please try again - " & ex.Message.ToString & vbCrLf & vbCrLf & "If the problem persits, please contact Support.", "QuickBooks - Detail for Invoice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Module
