' Sends a caller-prepared item query to QuickBooks through the shared session manager. If the
' query succeeds, it modifies the returned inventory item; otherwise it adds a new one. Before
' building that request it resolves the sales tax code and the inventory asset and cost of goods
' accounts, plus an income account for adds, using the module's lookup helpers. When one of those
' accounts is missing it falls back to defaults chosen through a settings dialog. The one request
' set is cleared and reused for every lookup and finally carries the mod or add request. That
' request's first response fills the ByRef ListID and FullName outputs. Option Compare Text makes
' string comparisons in this file ignore case.
Option Compare Text

Imports System.Web.Mail
Imports System.Web

Partial Module modQuickBooks


#Region "QUICKBOOKS VARIABLES"
#End Region

    ''' <summary>
    ''' Returns True only when the final mod or add response has status "0" and carries a ListID.
    ''' requestMsgSet must arrive holding the existence query, is cleared and rebuilt here, and is
    ''' the set that gets sent, while responseMsg receives that final response. sItem_ListId is read
    ''' as the parent item's ListID and then overwritten with the saved item's own ListID. Every
    ''' failure exit sets it and sItem_ListId_FullName to "". bINSERT is True on every add and on a
    ''' modify that had no sQuickBooks_Id.
    ''' </summary>
    Public Function QB_ItemModify_Inventory(ByRef requestMsgSet As QBFC4Lib.IMsgSetRequest, ByRef responseMsg As QBFC4Lib.IMsgSetResponse, ByVal nTYPE As Integer, ByRef bERROR As Boolean, ByRef bINSERT As Boolean, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal sQB_Name As String, ByVal sQuickBooks_Id As String, ByVal sQuantityOnHand As String, ByVal sPrice As String, ByVal sDesc As String, ByVal sReorderLevel As String) As Boolean
        ' These account and tax pairs start as Nothing, and Len(Nothing) is 0, so any account a
        ' lookup does not fill counts as missing in the length checks below.
        Dim sINASSET_ListId As String
        Dim sINASSET_Account As String

        Dim sCOGS_ListId As String
        Dim sCOGS_Account As String

        Dim sOTHERINCOME_ListId As String
        Dim sOTHERINCOME_Account As String

        Dim sTAX_ListId As String
        Dim sTAX_Account As String

        ' One pair serves every default lookup on the modify path, so each result is copied into
        ' its own account variables before the next lookup overwrites it.
        Dim sMOD_DEFAULT_ListId As String
        Dim sMOD_DEFAULT_Account As String

        Dim sADD_DEFAULT_ListId As String
        Dim sADD_DEFAULT_Account As String

        Try

            'SET ERROR TO FALSE
            Dim bQBItemModifyItemExists As Boolean = False
            Dim responseMsgSet As QBFC4Lib.IMsgSetResponse
            Dim response As QBFC4Lib.IResponse
            Dim resp As QBFC4Lib.IResponse
            Dim itemInventoryRetList As QBFC4Lib.IItemInventoryRetList
            Dim itemInventoryRet As QBFC4Lib.IItemInventoryRet
            Dim sIL_EditSeq As String
            Dim itemInventoryMod As QBFC4Lib.IItemInventoryMod
            Dim itemInventoryAdd As QBFC4Lib.IItemInventoryAdd

            ' bMOD_DEFAULT_Error and bADD_DEFAULT_Error become True if the dialog is not confirmed
            ' with OK or if any needed default account cannot be found.
            Dim bMOD_DEFAULT_Error As Boolean
            Dim bADD_DEFAULT_Error As Boolean
            Dim frmDefaultSettings As frmQBBuckets
            Dim frmDefaultSettingsAdd As frmQBBuckets

            'CHECK IF THE ITEM EXISTS IN QUICKBOOKS
            responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
            ' Only the first response is examined, so the caller's query is expected to be the
            ' first request in the set.
            response = responseMsgSet.ResponseList.GetAt(0)

            ' bERROR is only flagged here, and execution carries on to the status check.
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing) Then
                bERROR = True
            End If

            ' Colons in the description become dashes, so "Blue:Large" is sent as "Blue-Large".
            ' The add path does the same, because it reads the same variable.
            If (Len(sDesc) > 0) Then
                sDesc = Replace(sDesc, ":", "-")
            End If

            ' Status "0" means the query found the item and leads to the modify branch. Any other
            ' status leads to the add branch in the Else.
            If (response.StatusCode = "0") Then
                'GET sQuickBooks_Id AND sIL_EditSeq
                sIL_EditSeq = ""
                itemInventoryRetList = CType(response.Detail, QBFC4Lib.IItemInventoryRetList)

                ' Without an EditSequence no mod request is built, and requestMsgSet still holds
                ' whatever it held when it was sent above.
                If Not itemInventoryRetList.GetAt(0).EditSequence Is Nothing Then
                    ' sQuickBooks_Id is ByVal, so filling it from the query result only affects
                    ' the ListID used for the mod request. A blank incoming id marks the call as
                    ' an insert for the caller.
                    If (Len(sQuickBooks_Id) = 0) Then
                        sQuickBooks_Id = itemInventoryRetList.GetAt(0).ListID.GetValue().ToString()
                        bINSERT = True
                    Else
                        bINSERT = False
                    End If

                    ' The mod request must echo the EditSequence returned by the query.
                    sIL_EditSeq = itemInventoryRetList.GetAt(0).EditSequence.GetValue().ToString()

                    'CHECK IF SALES TAX EXISTS
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    ' The helpers' return values land in one scratch flag and are overwritten each
                    ' time. Success is judged afterwards only by whether the ListId outputs were
                    ' filled.
                    bQBItemModifyItemExists = QB_SalesTaxExists(sTAX_ListId, sTAX_Account, 0, "Tax", "Tax", requestMsgSet)

                    'CHECK IF ASSET ACCOUNT EXISTS
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    bQBItemModifyItemExists = QB_AccountExists(sINASSET_ListId, sINASSET_Account, 0, "Inventory Asset", "Inventory Asset", requestMsgSet, 1)

                    'CHECK IF COST OF GOODS ACCOUNT EXISTS
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    bQBItemModifyItemExists = QB_AccountExists(sCOGS_ListId, sCOGS_Account, 0, "Cost of Goods Sold", "Cost of Goods Sold", requestMsgSet, 2)

                    ' The tax code is not part of this check. A missing tax code simply leaves
                    ' SalesTaxCodeRef unset further down.
                    If (Len(sINASSET_ListId) = 0 Or Len(sCOGS_ListId) = 0) Then
                        'SHOW SETTINGS
                        frmDefaultSettings = New frmQBBuckets()
                        bMOD_DEFAULT_Error = False
                        frmDefaultSettings.ShowDialog()
                        bMOD_DEFAULT_Error = False
                        ' Defaults are looked up only for the accounts still empty, using code 1
                        ' for the asset account and 2 for cost of goods, matching the codes passed
                        ' to QB_AccountExists.
                        If (frmDefaultSettings.DialogResult = Windows.Forms.DialogResult.OK) Then
                            'GET ASSET ACCOUNT DEFAULTS
                            If (Len(sINASSET_ListId) = 0) Then
                                bQBItemModifyItemExists = QB_DefaultAccountExists(sMOD_DEFAULT_ListId, sMOD_DEFAULT_Account, 1)
                                sINASSET_ListId = sMOD_DEFAULT_ListId
                                sINASSET_Account = sMOD_DEFAULT_Account
                                bMOD_DEFAULT_Error = Not bQBItemModifyItemExists
                            End If

                            'GET COGS DEFAULTS
                            If (Len(sCOGS_ListId) = 0) Then
                                bQBItemModifyItemExists = QB_DefaultAccountExists(sMOD_DEFAULT_ListId, sMOD_DEFAULT_Account, 2)
                                sCOGS_ListId = sMOD_DEFAULT_ListId
                                sCOGS_Account = sMOD_DEFAULT_Account
                                ' Once set, an error is kept. For example, if the asset default is
                                ' found but the cost of goods default is not, the flag ends True.
                                ' If only the cost of goods account was missing, this is the
                                ' lookup that decides the flag.
                                If (bMOD_DEFAULT_Error = False) Then
                                    bMOD_DEFAULT_Error = Not bQBItemModifyItemExists
                                End If
                            End If
                        Else
                            bMOD_DEFAULT_Error = True
                        End If

                        ' Leaving here returns before anything is sent for saving, so
                        ' requestMsgSet still holds the last lookup's request.
                        If (bMOD_DEFAULT_Error = True) Then
                            MessageBox.Show("The [Chart of Accounts] Default Settings have not been setup {8002}." & vbNewLine & vbNewLine & "Please use the Top Menu and click [Admin / QuickBooks / Default Chart Of Accounts settings] to setup these default values.", "QuickBooks - Chart of Accounts Default settings[1]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            sItem_ListId = ""
                            sItem_ListId_FullName = ""
                            QB_ItemModify_Inventory = False
                            Exit Function
                        End If

                        If Not frmDefaultSettings Is Nothing Then
                            frmDefaultSettings = Nothing
                        End If
                    End If

                    'MODIFY ITEM IN QUICKBOOKS
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    ' The lookups cleared the query from the set, so after this ClearRequests the
                    ' mod request is the only request that will be sent.
                    itemInventoryMod = requestMsgSet.AppendItemInventoryModRq()
                    itemInventoryMod.ListID.SetValue(sQuickBooks_Id.ToString())
                    itemInventoryMod.EditSequence.SetValue(sIL_EditSeq.ToString())
                    itemInventoryMod.IsActive.SetValue(True)

                    ' nTYPE 3 or higher uses sDesc for both descriptions, and lower values use
                    ' sQB_Name. Left trims each to the field's maximum length, so a 40-character
                    ' text against a 31-character limit keeps its first 31 characters.
                    If (nTYPE >= 3) Then
                        itemInventoryMod.PurchaseDesc.SetValue(Left(sDesc.ToString(), CType(itemInventoryMod.PurchaseDesc.GetMaxLength(), Integer)))
                        itemInventoryMod.SalesDesc.SetValue(Left(sDesc.ToString(), CType(itemInventoryMod.SalesDesc.GetMaxLength(), Integer)))
                    Else
                        itemInventoryMod.PurchaseDesc.SetValue(Left(sQB_Name.ToString(), CType(itemInventoryMod.PurchaseDesc.GetMaxLength(), Integer)))
                        itemInventoryMod.SalesDesc.SetValue(Left(sQB_Name.ToString(), CType(itemInventoryMod.SalesDesc.GetMaxLength(), Integer)))
                    End If

                    ' An empty tax ListID unsets the reference, so no tax code goes into the
                    ' request.
                    If (Len(sTAX_ListId) > 0) Then
                        itemInventoryMod.SalesTaxCodeRef.ListID.SetValue(sTAX_ListId.ToString())
                    Else
                        itemInventoryMod.SalesTaxCodeRef.ListID.Unset()
                    End If

                    ' The preferred vendor is always unset in the mod request.
                    itemInventoryMod.PrefVendorRef.ListID.Unset()

                    'PARENT ITEM
                    If (nTYPE > 1) Then
                        ' The parent is touched only when nTYPE is above 1. For nTYPE 1 the mod
                        ' request carries no ParentRef, while nTYPE 2 or more sets the parent from
                        ' sItem_ListId or unsets it when that is blank.
                        If (Len(sItem_ListId) > 0) Then
                            itemInventoryMod.ParentRef.ListID.SetValue(sItem_ListId.ToString())
                        Else
                            itemInventoryMod.ParentRef.ListID.Unset()
                        End If
                    End If

                    ' An empty string becomes 0.0. Text that cannot convert to Double, such as
                    ' "abc", throws and ends in the outer Catch with a False result.
                    If (Len(sReorderLevel) > 0) Then
                        itemInventoryMod.ReorderPoint.SetValue(CType(sReorderLevel, Double))
                    Else
                        itemInventoryMod.ReorderPoint.SetValue(0.0)
                    End If

                    ' A price of "12.50" is sent as 12.5 and an empty string as 0.0, under the
                    ' same conversion rule as the reorder level.
                    If (Len(sPrice) > 0) Then
                        itemInventoryMod.SalesPrice.SetValue(CType(sPrice, Double))
                    Else
                        itemInventoryMod.SalesPrice.SetValue(0.0)
                    End If

                    ' The mod object is reached through late binding with CObj, and any failure is
                    ' swallowed. The request then goes out without a quantity, and that alone does
                    ' not fail the call.
                    Try
                        If (Len(sQuantityOnHand) > 0) Then
                            CObj(itemInventoryMod).QuantityOnHand.SetValue(CType(sQuantityOnHand, Double))
                        Else
                            CObj(itemInventoryMod).QuantityOnHand.SetValue(0.0)
                        End If
                    Catch ex As Exception
                    End Try

                    'MAKE SURE ASSET ACCOUNT REF HAS ACCOUNT
                    Try
                        ' If setting the ListID throws, the Catch falls back to SetEmpty, so the
                        ' reference is never left partly set.
                        If (Len(sINASSET_ListId) > 0) Then
                            itemInventoryMod.AssetAccountRef.ListID.SetValue(sINASSET_ListId)
                        Else
                            itemInventoryMod.AssetAccountRef.ListID.SetEmpty()
                        End If
                    Catch ex As Exception
                        itemInventoryMod.AssetAccountRef.ListID.SetEmpty()
                    End Try

                    Try
                        If (Len(sCOGS_ListId) > 0) Then
                            itemInventoryMod.COGSAccountRef.ListID.SetValue(sCOGS_ListId)
                        Else
                            itemInventoryMod.COGSAccountRef.ListID.SetEmpty()
                        End If
                    Catch ex As Exception
                        itemInventoryMod.COGSAccountRef.ListID.SetEmpty()
                    End Try
                End If

                ' This only drops the local reference. The values already read from the list were
                ' copied into strings.
                If Not itemInventoryRetList Is Nothing Then
                    itemInventoryRetList = Nothing
                End If
            Else
                'CHECK IF SALES TAX EXISTS
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                ' The add path repeats the tax, asset and cost of goods lookups and also requires
                ' an income account, searched under code 3.
                bQBItemModifyItemExists = QB_SalesTaxExists(sTAX_ListId, sTAX_Account, 0, "Tax", "Tax", requestMsgSet)

                'CHECK IF ASSET ACCOUNT EXISTS
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                bQBItemModifyItemExists = QB_AccountExists(sINASSET_ListId, sINASSET_Account, 0, "Inventory Asset", "Inventory Asset", requestMsgSet, 1)

                requestMsgSet.ClearRequests()

                'CHECK IF COST OF GOODS ACCOUNT EXISTS
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                bQBItemModifyItemExists = QB_AccountExists(sCOGS_ListId, sCOGS_Account, 0, "Cost of Goods Sold", "Cost of Goods Sold", requestMsgSet, 2)

                requestMsgSet.ClearRequests()

                'CHECK IF OTHER INCOME ACCOUNT EXISTS
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                bQBItemModifyItemExists = QB_AccountExists(sOTHERINCOME_ListId, sOTHERINCOME_Account, 0, "Other Income", "Income", requestMsgSet, 3)

                ' The dialog appears if any of the three accounts is missing. Defaults are then
                ' fetched only for the empty ones, with codes 1, 2 and 3.
                If (Len(sINASSET_ListId) = 0 Or Len(sCOGS_ListId) = 0 Or Len(sOTHERINCOME_ListId) = 0) Then
                    'SHOW SETTINGS
                    frmDefaultSettingsAdd = New frmQBBuckets()
                    bADD_DEFAULT_Error = False
                    frmDefaultSettingsAdd.ShowDialog()
                    bADD_DEFAULT_Error = False
                    ' Cancelling or closing the dialog counts as an error even if some accounts
                    ' were already resolved.
                    If (frmDefaultSettingsAdd.DialogResult = Windows.Forms.DialogResult.OK) Then
                        'GET ASSET ACCOUNT DEFAULTS
                        If (Len(sINASSET_ListId) = 0) Then
                            bQBItemModifyItemExists = QB_DefaultAccountExists(sADD_DEFAULT_ListId, sADD_DEFAULT_Account, 1)
                            sINASSET_ListId = sADD_DEFAULT_ListId
                            sINASSET_Account = sADD_DEFAULT_Account
                            bADD_DEFAULT_Error = Not bQBItemModifyItemExists
                        End If

                        'GET COGS DEFAULTS
                        If (Len(sCOGS_ListId) = 0) Then
                            bQBItemModifyItemExists = QB_DefaultAccountExists(sADD_DEFAULT_ListId, sADD_DEFAULT_Account, 2)
                            sCOGS_ListId = sADD_DEFAULT_ListId
                            sCOGS_Account = sADD_DEFAULT_Account
                            If (bADD_DEFAULT_Error = False) Then
                                bADD_DEFAULT_Error = Not bQBItemModifyItemExists
                            End If
                        End If

                        'GET OTHER INCOME ACCOUNT DEFAULT
                        If (Len(sOTHERINCOME_ListId) = 0) Then
                            ' As on the modify path, a failed income default keeps or raises the
                            ' error flag, and any True result stops the add before it is sent.
                            bQBItemModifyItemExists = QB_DefaultAccountExists(sADD_DEFAULT_ListId, sADD_DEFAULT_Account, 3)
                            sOTHERINCOME_ListId = sADD_DEFAULT_ListId
                            sOTHERINCOME_Account = sADD_DEFAULT_Account
                            If (bADD_DEFAULT_Error = False) Then
                                bADD_DEFAULT_Error = Not bQBItemModifyItemExists
                            End If
                        End If
                    Else
                        bADD_DEFAULT_Error = True
                    End If

                    If (bADD_DEFAULT_Error = True) Then
                        MessageBox.Show("The [Chart of Accounts] Default Settings have not been setup {8001}." & vbNewLine & vbNewLine & "Please use the Top Menu and click [Admin / QuickBooks / Default Chart Of Accounts settings] to setup these default values.", "QuickBooks - Chart of Accounts Default settings[1]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        sItem_ListId = ""
                        sItem_ListId_FullName = ""
                        QB_ItemModify_Inventory = False
                        Exit Function
                    End If

                    If Not frmDefaultSettingsAdd Is Nothing Then
                        frmDefaultSettingsAdd = Nothing
                    End If
                End If

                'ADD ITEM TO QUICKBOOKS
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                ' Unlike a modify, the add request sets a Name, trimmed to the field's maximum
                ' length. It needs no ListID or EditSequence.
                itemInventoryAdd = requestMsgSet.AppendItemInventoryAddRq()
                itemInventoryAdd.Name.SetValue(Left(sQB_Name.ToString(), CType(itemInventoryAdd.Name.GetMaxLength(), Integer)))

                If (nTYPE >= 3) Then
                    itemInventoryAdd.PurchaseDesc.SetValue(Left(sDesc.ToString(), CType(itemInventoryAdd.PurchaseDesc.GetMaxLength(), Integer)))
                    itemInventoryAdd.SalesDesc.SetValue(Left(sDesc.ToString(), CType(itemInventoryAdd.SalesDesc.GetMaxLength(), Integer)))
                Else
                    itemInventoryAdd.PurchaseDesc.SetValue(Left(sQB_Name.ToString(), CType(itemInventoryAdd.PurchaseDesc.GetMaxLength(), Integer)))
                    itemInventoryAdd.SalesDesc.SetValue(Left(sQB_Name.ToString(), CType(itemInventoryAdd.SalesDesc.GetMaxLength(), Integer)))
                End If

                If (Len(sTAX_ListId) > 0) Then
                    itemInventoryAdd.SalesTaxCodeRef.ListID.SetValue(sTAX_ListId.ToString())
                Else
                    itemInventoryAdd.SalesTaxCodeRef.ListID.Unset()
                End If

                itemInventoryAdd.PrefVendorRef.ListID.Unset()

                'PARENT ITEM
                If (Len(sItem_ListId) > 0) Then
                    ' The add path sets the parent whenever sItem_ListId is non-empty, whatever
                    ' nTYPE is.
                    itemInventoryAdd.ParentRef.ListID.SetValue(sItem_ListId.ToString())
                Else
                    itemInventoryAdd.ParentRef.ListID.Unset()
                End If

                If (Len(sReorderLevel) > 0) Then
                    itemInventoryAdd.ReorderPoint.SetValue(CType(sReorderLevel, Double))
                Else
                    itemInventoryAdd.ReorderPoint.SetValue(0.0)
                End If

                If (Len(sPrice) > 0) Then
                    itemInventoryAdd.SalesPrice.SetValue(CType(sPrice, Double))
                Else
                    itemInventoryAdd.SalesPrice.SetValue(0.0)
                End If

                ' Unlike the modify path, QuantityOnHand is set through the typed interface, but
                ' errors are still swallowed the same way.
                Try
                    If (Len(sQuantityOnHand) > 0) Then
                        itemInventoryAdd.QuantityOnHand.SetValue(CType(sQuantityOnHand, Double))
                    Else
                        itemInventoryAdd.QuantityOnHand.SetValue(0.0)
                    End If
                Catch ex As Exception
                End Try

                'MAKE SURE ASSET ACCOUNT REF HAS ACCOUNT
                Try
                    If (Len(sINASSET_ListId) > 0) Then
                        itemInventoryAdd.AssetAccountRef.ListID.SetValue(sINASSET_ListId)
                    Else
                        itemInventoryAdd.AssetAccountRef.ListID.SetEmpty()
                    End If
                Catch ex As Exception
                    itemInventoryAdd.AssetAccountRef.ListID.SetEmpty()
                End Try

                Try
                    If (Len(sCOGS_ListId) > 0) Then
                        itemInventoryAdd.COGSAccountRef.ListID.SetValue(sCOGS_ListId)
                    Else
                        itemInventoryAdd.COGSAccountRef.ListID.SetEmpty()
                    End If
                Catch ex As Exception
                    itemInventoryAdd.COGSAccountRef.ListID.SetEmpty()
                End Try

                ' The income account reference exists only on the add request. A lookup or default
                ' that left it empty sends it empty.
                Try
                    If (Len(sOTHERINCOME_ListId) > 0) Then
                        itemInventoryAdd.IncomeAccountRef.ListID.SetValue(sOTHERINCOME_ListId)
                    Else
                        itemInventoryAdd.IncomeAccountRef.ListID.SetEmpty()
                    End If
                Catch ex As Exception
                    itemInventoryAdd.IncomeAccountRef.ListID.SetEmpty()
                End Try

                ' Any add reports an insert to the caller, whatever the incoming sQuickBooks_Id.
                bINSERT = True
            End If

            If Not response Is Nothing Then
                response = Nothing
            End If
            If Not responseMsgSet Is Nothing Then
                responseMsgSet = Nothing
            End If

            'PERSIST
            responseMsg = qbSessionManager.DoRequests(requestMsgSet)

            ' If the response list has no entry, resp becomes Nothing instead of the error being
            ' raised here.
            Try
                resp = responseMsg.ResponseList.GetAt(0)
            Catch ex As Exception
                resp = Nothing
            End Try

            ' As with the first response, this only flags bERROR and does not stop the status
            ' check that follows.
            If (resp Is Nothing Or resp.Type Is Nothing Or resp.Detail Is Nothing) Then
                bERROR = True
            End If

            ' On success the single response detail is cast to one IItemInventoryRet, the type
            ' returned by both a mod and an add.
            If (resp.StatusCode = "0") Then
                itemInventoryRet = CType(resp.Detail, QBFC4Lib.IItemInventoryRet)
                If Not itemInventoryRet.ListID Is Nothing Then
                    ' The returned ListID and FullName replace the parent ListID that came in
                    ' through sItem_ListId.
                    sItem_ListId = itemInventoryRet.ListID.GetValue().ToString()
                    sItem_ListId_FullName = itemInventoryRet.FullName.GetValue().ToString()
                    If (InStr("", "'") > 0) Then
                        sItem_ListId_FullName = Replace(sItem_ListId_FullName, "'", "''")
                    End If
                    QB_ItemModify_Inventory = True
                Else
                    sItem_ListId = ""
                    sItem_ListId_FullName = ""
                    QB_ItemModify_Inventory = False
                End If
                ' Any status "0" clears bERROR, even one set after the first query, including the
                ' case where the ListID is missing and the result is False.
                bERROR = False
            Else
                ' A non-zero status shows the QuickBooks code and message, blanks both outputs and
                ' returns False, and leaves bERROR as it was.
                MessageBox.Show("Problem checking the [Item_Modify_Inventory] information in order create Invoice." & vbNewLine & vbNewLine & "[" & resp.StatusCode & "] " & resp.StatusMessage & vbNewLine & vbNewLine & "The Chart Of Accounts are not setup in SING correctly.", "QuickBooks - Item_Modify_Inventory Error [1]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                sItem_ListId = ""
                sItem_ListId_FullName = ""
                QB_ItemModify_Inventory = False
            End If

        Catch ex As Exception
            ' Any exception thrown in the method ends here, such as a failed numeric conversion or
            ' a COM error during DoRequests. The outputs are blanked, False is returned and bERROR
            ' is left unchanged.
            MessageBox.Show("Problem verifying the [Item_Modify_Inventory] information in order create Invoice - " & vbNewLine & vbNewLine & ex.Message.ToString() & vbNewLine & vbNewLine & "The Chart Of Accounts are not setup in SING correctly.", "QuickBooks - Item_Modify_Inventory Error [2]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            sItem_ListId = ""
            sItem_ListId_FullName = ""
            QB_ItemModify_Inventory = False
        End Try

    End Function

End Module
