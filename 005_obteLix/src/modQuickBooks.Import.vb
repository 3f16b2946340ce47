Imports QBFC4Lib

''' <summary>
''' What the QuickBooks Manager and the imports call besides the other pieces of the module: the
''' chart of accounts import, the time of the last sync and the imported items' rows.
''' </summary>
Partial Module modQuickBooks

    ''' <summary>
    ''' Asks QuickBooks for its chart of accounts over the open session and saves the accounts
    ''' (FillChartofAccounts). bError comes back True when the import failed.
    ''' </summary>
    Public Sub DoImportChartofAccounts(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest)
        Dim msgSetResponse As IMsgSetResponse
        Dim bDone As Boolean = False
        Dim sLastFullName As String = ""

        Try
            msgSetRequest.ClearRequests()
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            msgSetRequest.AppendAccountQueryRq()
            msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)
            FillChartofAccounts(msgSetResponse, bDone, sLastFullName, bError)
        Catch excep As System.Exception
            bError = True
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Chart of Accounts")
        End Try
    End Sub

    ''' <summary>
    ''' Records the time of the last import from QuickBooks that succeeded.
    ''' </summary>
    Public Sub SetLastTimeSync(ByVal dtSync As Date)
        timeLastCustomerSync = dtSync
    End Sub

    Private Function create_NewInventory_For_QuickBooks1(ByVal tmpItem As IItemInventoryRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, tmpItem.SalesDesc, tmpItem.SalesPrice, tmpItem.QuantityOnHand, 1)
    End Function

    Private Function create_NewInventory_For_QuickBooks2(ByVal tmpItem As IItemServiceRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, tmpItem.ORSalesPurchase, 4)
    End Function

    Private Function create_NewInventory_For_QuickBooks3(ByVal tmpItem As IItemNonInventoryRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, tmpItem.ORSalesPurchase, 2)
    End Function

    Private Function create_NewInventory_For_QuickBooks4(ByVal tmpItem As IItemInventoryAssemblyRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, tmpItem.SalesDesc, tmpItem.SalesPrice, tmpItem.QuantityOnHand, 3)
    End Function

    Private Function create_NewInventory_For_QuickBooks5(ByVal tmpItem As IItemOtherChargeRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, tmpItem.ORSalesPurchase, 5)
    End Function

    ''' <summary>
    ''' A service, non-inventory or other charge item: its description and price are those of an
    ''' item only sold or only bought, or the sales ones of an item both bought and sold. Such an
    ''' item has no quantity on hand.
    ''' </summary>
    Private Function create_NewInventory_For_QuickBooks(ByVal oListId As IQBIDType, ByVal oName As IQBStringType, ByVal oSalesPurchase As IORSalesPurchase, ByVal nItemType As Integer) As String
        If Not oSalesPurchase Is Nothing AndAlso Not oSalesPurchase.SalesOrPurchase Is Nothing Then
            Return create_NewInventory_For_QuickBooks(oListId, oName, oSalesPurchase.SalesOrPurchase.Desc, oSalesPurchase.SalesOrPurchase.ORPrice.Price, Nothing, nItemType)
        ElseIf Not oSalesPurchase Is Nothing AndAlso Not oSalesPurchase.SalesAndPurchase Is Nothing Then
            Return create_NewInventory_For_QuickBooks(oListId, oName, oSalesPurchase.SalesAndPurchase.SalesDesc, oSalesPurchase.SalesAndPurchase.SalesPrice, Nothing, nItemType)
        End If
        Return create_NewInventory_For_QuickBooks(oListId, oName, Nothing, Nothing, Nothing, nItemType)
    End Function

    ''' <summary>
    ''' Adds the QuickBooks item to tbInventory, or updates the row that already holds its ListID,
    ''' with what the inventory and quote windows show of an item: its sales description (its
    ''' name when it has none) as the row's description, its sales price as the first price and
    ''' its quantity on hand (none for the kinds that have none). nItemType is the ap_ItemType id
    ''' of its kind (1 inventory part, 2 non-inventory, 3 assembly, 4 service, 5 other charge, as
    ''' QB_ItemExists reads them); it goes to item_type and to ap_ChartOfAccountId, which the
    ''' import's refresh joins with ap_ItemType. Returns "Error!" when the row could not be
    ''' written.
    ''' </summary>
    Private Function create_NewInventory_For_QuickBooks(ByVal oListId As IQBIDType, ByVal oName As IQBStringType, ByVal oDesc As IQBStringType, ByVal oPrice As IQBDoubleType, ByVal oQuantity As IQBDoubleType, ByVal nItemType As Integer) As String
        Dim sListId As String
        Dim sName As String = ""
        Dim oPriceValue As Object = DBNull.Value
        Dim oQuantityValue As Object = DBNull.Value
        Dim ds As DataSet

        Try
            sListId = oListId.GetValue
            If Not oDesc Is Nothing AndAlso Len(oDesc.GetValue) > 0 Then
                sName = oDesc.GetValue
            ElseIf Not oName Is Nothing Then
                sName = oName.GetValue
            End If
            If Not oPrice Is Nothing Then oPriceValue = oPrice.GetValue
            If Not oQuantity Is Nothing Then oQuantityValue = oQuantity.GetValue

            ds = globalClass.FillParameterDataSet("SELECT id FROM tbInventory WHERE quickbooks_id = ?", "tbInventoryQuickBooks", sListId)
            If ds.Tables(0).Rows.Count > 0 Then
                globalClass.ExecuteParameterSQL("UPDATE tbInventory SET [description] = ?, price_as_is = ?, quantity = ?, item_type = ?, ap_ChartOfAccountId = ?, nActive = 1 WHERE quickbooks_id = ?", sName, oPriceValue, oQuantityValue, nItemType, nItemType, sListId)
            Else
                globalClass.ExecuteParameterSQL("INSERT INTO tbInventory ([description], price_as_is, quantity, item_type, ap_ChartOfAccountId, nActive, quickbooks_id) VALUES (?, ?, ?, ?, ?, 1, ?)", sName, oPriceValue, oQuantityValue, nItemType, nItemType, sListId)
            End If
            Return "Success!"
        Catch ex As Exception
            Return "Error!"
        End Try
    End Function

End Module
