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
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, 1)
    End Function

    Private Function create_NewInventory_For_QuickBooks2(ByVal tmpItem As IItemServiceRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, 4)
    End Function

    Private Function create_NewInventory_For_QuickBooks3(ByVal tmpItem As IItemNonInventoryRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, 2)
    End Function

    Private Function create_NewInventory_For_QuickBooks4(ByVal tmpItem As IItemInventoryAssemblyRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, 3)
    End Function

    Private Function create_NewInventory_For_QuickBooks5(ByVal tmpItem As IItemOtherChargeRet, ByVal nUserId As String) As String
        Return create_NewInventory_For_QuickBooks(tmpItem.ListID, tmpItem.Name, 5)
    End Function

    ''' <summary>
    ''' Adds the QuickBooks item to tbInventory, or updates the row that already holds its ListID.
    ''' The item's name is the row's description (the name an invoice send looks the item up by).
    ''' nItemType is the ap_ItemType id of its kind (1 inventory part, 2 non-inventory, 3 assembly,
    ''' 4 service, 5 other charge, as QB_ItemExists reads them); it goes to item_type and to
    ''' ap_ChartOfAccountId, which the import's refresh joins with ap_ItemType. Returns "Error!"
    ''' when the row could not be written.
    ''' </summary>
    Private Function create_NewInventory_For_QuickBooks(ByVal oListId As IQBIDType, ByVal oName As IQBStringType, ByVal nItemType As Integer) As String
        Dim sListId As String
        Dim sName As String = ""
        Dim ds As DataSet

        Try
            sListId = oListId.GetValue
            If Not oName Is Nothing Then
                sName = oName.GetValue
            End If

            ds = globalClass.FillParameterDataSet("SELECT id FROM tbInventory WHERE quickbooks_id = ?", "tbInventoryQuickBooks", sListId)
            If ds.Tables(0).Rows.Count > 0 Then
                globalClass.ExecuteParameterSQL("UPDATE tbInventory SET [description] = ?, item_type = ?, ap_ChartOfAccountId = ?, nActive = 1 WHERE quickbooks_id = ?", sName, nItemType, nItemType, sListId)
            Else
                globalClass.ExecuteParameterSQL("INSERT INTO tbInventory ([description], item_type, ap_ChartOfAccountId, nActive, quickbooks_id) VALUES (?, ?, ?, 1, ?)", sName, nItemType, nItemType, sListId)
            End If
            Return "Success!"
        Catch ex As Exception
            Return "Error!"
        End Try
    End Function

End Module
