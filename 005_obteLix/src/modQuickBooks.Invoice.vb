Imports QBFC4Lib

''' <summary>
''' The send of one invoice to QuickBooks, which builds its request with BuildInvoiceAddRq or
''' BuildInvoiceModRq.
''' </summary>
Partial Module modQuickBooks

    ''' <summary>
    ''' Sends invoice nInvoiceId (tbInvoices) to QuickBooks. Its customer, terms, ship method and
    ''' sales rep (the user who sends it) are found or added there first. An invoice sent before
    ''' (its TxnID in quickbooks_id) is then changed; any other one is added and keeps its new
    ''' TxnID. The invoice's lines are the document lines that carry its number, with their items.
    ''' </summary>
    Public Sub SendInvoiceToQuickBooks(ByVal nInvoiceId As Long)
        Dim requestMsgSet As IMsgSetRequest = Nothing
        Dim dsInvoice As DataSet
        Dim tmpDS_Inv As DataSet
        Dim bERROR As Boolean = False
        Dim nCustId, nTermsId, nShipId As Long
        Dim sTxnId As String
        Dim sCust_ListId As String = ""
        Dim sTerms_ListId As String = ""
        Dim sShip_ListId As String = ""
        Dim sSalesRep_ListId As String = ""
        Dim sSalesRep_Name As String = ""
        Dim response As IResponse
        Dim invoiceList As IInvoiceRetList
        Dim invoiceQuery As IInvoiceQuery

        Try
            Cursor.Current = Cursors.WaitCursor

            dsInvoice = globalClass.FillParameterDataSet("SELECT cust_id, terms_id, shipping_id, quickbooks_id FROM tbInvoices WHERE id = ?", "tbInvoices", nInvoiceId)
            If dsInvoice.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("Invoice #" & nInvoiceId.ToString & " could not be found.", "QuickBooks - Send Invoice", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            With dsInvoice.Tables(0).Rows(0)
                nCustId = CLng(Val(.Item("cust_id").ToString))
                nTermsId = CLng(Val(.Item("terms_id").ToString))
                nShipId = CLng(Val(.Item("shipping_id").ToString))
                sTxnId = .Item("quickbooks_id").ToString
            End With

            tmpDS_Inv = globalClass.FillParameterDataSet("SELECT t1.inv_id, t2.quickbooks_id, t2.item_type, t2.[description], t1.nQuantity, t1.price_as_is AS sPRICE, t1.nExtendPrice, t1.nPriceModifier, t2.quantity, t2.reorderLevel, t2.cat_id, t2.subcat_id " & _
                "FROM tbQuotes t1 INNER JOIN tbInventory t2 ON t1.inv_id = t2.id WHERE t1.bINVOICE = ? ORDER BY t1.id", "tmpDS_Inv", nInvoiceId)

            If Not OpenConnectionBeginSession(requestMsgSet) Then Exit Sub

            ' Each check reads the first response of the request set, so each starts on an empty one.
            QB_CustomerExists(sCust_ListId, nCustId, requestMsgSet)
            requestMsgSet.ClearRequests()
            QB_TermsExists(sTerms_ListId, nTermsId, requestMsgSet)
            requestMsgSet.ClearRequests()
            QB_ShipExists(sShip_ListId, nShipId, requestMsgSet)
            requestMsgSet.ClearRequests()
            QB_SalesRepExists(sSalesRep_ListId, sSalesRep_Name, CLng(Val(globalClass.sUserId)), requestMsgSet)

            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            If Len(sTxnId) = 0 Then
                BuildInvoiceAddRq(bERROR, True, tmpDS_Inv, requestMsgSet.AppendInvoiceAddRq(), nInvoiceId, nCustId, sSalesRep_Name, requestMsgSet, sCust_ListId, sTerms_ListId, sShip_ListId, sSalesRep_ListId)
            Else
                ' The invoice's edit sequence and lines are read back before it is changed.
                invoiceQuery = requestMsgSet.AppendInvoiceQueryRq()
                invoiceQuery.ORInvoiceQuery.TxnIDList.Add(sTxnId)
                response = qbSessionManager.DoRequests(requestMsgSet).ResponseList.GetAt(0)
                If response.StatusCode <> 0 Then
                    MessageBox.Show("Problem reading the Invoice from QuickBooks - " & vbCrLf & response.StatusMessage, "QuickBooks - Send Invoice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                invoiceList = CType(response.Detail, IInvoiceRetList)

                requestMsgSet.ClearRequests()
                BuildInvoiceModRq(bERROR, True, sTxnId, invoiceList.GetAt(0).EditSequence.GetValue(), tmpDS_Inv, requestMsgSet.AppendInvoiceModRq(), invoiceList, nInvoiceId, nCustId, sSalesRep_Name, requestMsgSet, sCust_ListId, sTerms_ListId, sShip_ListId, sSalesRep_ListId)
            End If
        Catch ex As Exception
            MessageBox.Show("There were problems sending Invoice.  Please try again - " & ex.Message.ToString & vbCrLf & vbCrLf & "If the problem persists, please contact Support.", "QuickBooks - Send Invoice", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            EndSessionCloseConnection()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

End Module
