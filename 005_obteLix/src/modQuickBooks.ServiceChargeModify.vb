' Creates or updates one QuickBooks item, either a service item or an other-charge item, in two
' round trips through the shared qbSessionManager. The caller fills requestMsgSet with a first
' request, and the first response's status decides the next step. On success, its ListID and
' EditSequence feed a modify request; otherwise an add request is built under the parent ListID in
' sItem_ListId. The same requestMsgSet is then cleared, refilled and sent again. The caller reads
' the second result through ByRef parameters: the resulting item's ListID and full name, bINSERT
' and bERROR.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports QBFC4Lib

Partial Module modQuickBooks


	' ///////////////////////////////////////////////////////////
	' //////Start Item Methods

	Public Function QB_ItemModify_InventoryService(ByRef requestMsgSet As IMsgSetRequest, ByRef responseMsg As IMsgSetResponse, ByRef bERROR As Boolean, ByRef bINSERT As Boolean, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal sQB_Name As String, ByVal sQuickBooks_Id As String, ByVal sQuantityOnHand As String, ByVal sReorderLevel As String) As Boolean
        ' Handles service items. On success it returns True and replaces sItem_ListId, which comes
        ' in as the parent ListID, with the resulting item's own ListID. On a missing response
        ' part or an exception it sets bERROR, and the result stays False.
        Dim oResponse As IResponse
        Dim oItemServiceRet As IItemServiceRet
        Dim oResponseMsgSet As IMsgSetResponse
        Dim oResponseDetail As IResponse
        Dim itemServiceRetList As IItemServiceRetList
        Dim EditSequence As String

        Try
            ' Sends whatever the caller put in requestMsgSet, and only the first response in the
            ' list is examined.
            oResponseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
            oResponseDetail = oResponseMsgSet.ResponseList.GetAt(0) ' returns single response

            'at least one fields in the Response is in error or has an unexpected value
            If oResponseDetail Is Nothing OrElse oResponseDetail.Type Is Nothing OrElse oResponseDetail.Detail Is Nothing Then
                ' Leaving here skips the second request entirely, and all ByRef outputs except
                ' bERROR keep their incoming values.
                bERROR = True
                Exit Function
            End If

            ' A status of 0 means the first request found the item, so a modify request is built.
            ' Any non-zero status is treated as the item not existing, so an add request is built
            ' instead.
            If oResponseDetail.StatusCode = 0 Then

                'at this point the only thing that we must get back is the listID and EditSequence
                EditSequence = ""
                itemServiceRetList = oResponseDetail.Detail
                With itemServiceRetList.GetAt(0)
                    If Not .EditSequence Is Nothing Then
                        ' With no stored QuickBooks id, the found item's ListID is used, and
                        ' bINSERT reports True even though a modify request follows. For example,
                        ' sQuickBooks_Id = "" takes the ListID from the response, while a
                        ' non-empty id is kept and bINSERT is False.
                        If Len(sQuickBooks_Id) = 0 Then 'insert
                            sQuickBooks_Id = itemServiceRetList.GetAt(0).ListID.GetValue.ToString
                            bINSERT = True
                        Else 'modify
                            bINSERT = False

                        End If
                        ' QuickBooks only accepts a modify request whose EditSequence matches the
                        ' item's current one, so the value just read must be sent unchanged.
                        EditSequence = itemServiceRetList.GetAt(0).EditSequence.GetValue.ToString

                        'get new response
                        'create/retrieve Item

                        requestMsgSet.ClearRequests()
                        ' The ClearRequests call above drops the first request, so the second
                        ' DoRequests sends only this modify request.
                        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                        With requestMsgSet.AppendItemServiceModRq

                            ' sQuickBooks_Id is passed ByVal, so the ListID copied into it above
                            ' never reaches the caller.
                            .ListID.SetValue(sQuickBooks_Id.ToString)
                            .EditSequence.SetValue(EditSequence.ToString)
                            ' The parent comes from the incoming sItem_ListId, which is read here
                            ' before that same variable is overwritten with the result.
                            .ParentRef.ListID.SetValue(sItem_ListId.ToString)
                            .AssetAccountRef.ListID.SetValue("")
                            .AssetAccountRef.FullName.SetValue("")
                            .COGSAccountRef.ListID.SetValue("")
                            .COGSAccountRef.FullName.SetValue("")
                            .IncomeAccountRef.ListID.SetValue("")
                            .IncomeAccountRef.FullName.SetValue("")

                        End With
                    End If
                End With

                If Not itemServiceRetList Is Nothing Then
                    itemServiceRetList = Nothing
                End If

            Else 'error handler

                ' Add path: the request set is emptied and refilled with a single add request
                ' named sQB_Name under the parent ListID.
                requestMsgSet.ClearRequests()
                With requestMsgSet.Attributes

                    .OnError = ENRqOnError.roeContinue

                End With

                With requestMsgSet.AppendItemServiceAddRq

                    .Name.SetValue(sQB_Name.ToString)
                    .ParentRef.ListID.SetValue(sItem_ListId.ToString)
                    .AssetAccountRef.ListID.SetValue("")
                    .AssetAccountRef.FullName.SetValue("")
                    .COGSAccountRef.ListID.SetValue("")
                    .COGSAccountRef.FullName.SetValue("")
                    .IncomeAccountRef.ListID.SetValue("")
                    .IncomeAccountRef.FullName.SetValue("")
                    ' Any item reached through this branch is reported as an insert.
                    bINSERT = True

                End With

            End If

            If Not oResponseDetail Is Nothing Then
                oResponseDetail = Nothing
            End If
            If Not oResponseMsgSet Is Nothing Then
                oResponseMsgSet = Nothing
            End If

            ' Second round trip. responseMsg is ByRef, so the caller also receives the raw
            ' response set.
            responseMsg = qbSessionManager.DoRequests(requestMsgSet)

            Try
                ' A failing GetAt is turned into Nothing, so it ends in the same bERROR exit as a
                ' missing part.
                oResponse = responseMsg.ResponseList.GetAt(0)
            Catch exResponse As Exception
                oResponse = Nothing
            End Try

            'at least one fields in the Response is in error or has an unexpected value
            If oResponse Is Nothing OrElse oResponse.Type Is Nothing OrElse oResponse.Detail Is Nothing Then
                bERROR = True
                Exit Function
            End If

            If oResponse.StatusCode = 0 Then

                ' For a single add or modify request, Detail is one returned item record rather
                ' than a list.
                oItemServiceRet = oResponse.Detail
                If Not oItemServiceRet.ListID Is Nothing Then
                    ' The output now holds the new or modified item's ListID and full name, no
                    ' longer the parent's.
                    sItem_ListId = oItemServiceRet.ListID.GetValue.ToString
                    sItem_ListId_FullName = oItemServiceRet.FullName.GetValue.ToString
                    QB_ItemModify_InventoryService = True
                Else
                    sItem_ListId = ""
                    sItem_ListId_FullName = ""
                    QB_ItemModify_InventoryService = False
                End If

                ' bERROR is cleared only here. When the status is non-zero, it keeps whatever
                ' value the caller passed in.
                bERROR = False

            Else
                ' A rejected add or modify empties both outputs and returns False.
                sItem_ListId = ""
                sItem_ListId_FullName = ""
                QB_ItemModify_InventoryService = False
            End If

        Catch ex As Exception
            ' bINSERT may already have been changed before the exception, so callers should check
            ' bERROR before trusting it.
            bERROR = True
        End Try

    End Function

	Public Function QB_ItemModify_InventoryOtherCharge(ByRef requestMsgSet As IMsgSetRequest, ByRef responseMsg As IMsgSetResponse, ByRef bERROR As Boolean, ByRef bINSERT As Boolean, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal sQB_Name As String, ByVal sQuickBooks_Id As String, ByVal sQuantityOnHand As String, ByVal sReorderLevel As String) As Boolean
		' Handles other-charge items through the same sequence as the service-item function: first
		' request, then a modify or add request, then the same output rules, using the
		' other-charge request and return types.
		Dim oResponse As IResponse
		Dim oItemOtherChargeRet As IItemOtherChargeRet
		Dim oResponseMsgSet As IMsgSetResponse
		Dim oResponseDetail As IResponse
        Dim itemOtherChargeRetList As IItemOtherChargeRetList
        Dim EditSequence As String

        ' Any exception sets bERROR, so the function returns False and the outputs keep whatever
        ' values they held when it was thrown.
        Try
            ' The first response decides between modifying the found item and adding a new one.
            oResponseMsgSet = qbSessionManager.DoRequests(requestMsgSet)

            oResponseDetail = oResponseMsgSet.ResponseList.GetAt(0)
            'at least one fields in the Response is in error or has an unexpected value
            If oResponseDetail Is Nothing Or oResponseDetail.Type Is Nothing Or oResponseDetail.Detail Is Nothing Then
                bERROR = True
            End If

            ' Status 0 leads to the modify branch; any other status builds an add request.
            If oResponseDetail.StatusCode = 0 Then

                'at this point the only thing that we must get back is the listID and EditSequence
                EditSequence = ""
                itemOtherChargeRetList = oResponseDetail.Detail
                With itemOtherChargeRetList.GetAt(0)
                    If Not .EditSequence Is Nothing Then
                        ' An empty stored id means the ListID from the first response is used, and
                        ' bINSERT is set True.
                        If Len(sQuickBooks_Id) = 0 Then 'insert
                            sQuickBooks_Id = itemOtherChargeRetList.GetAt(0).ListID.GetValue.ToString
                            bINSERT = True
                        Else 'modify
                            bINSERT = False

                        End If
                        ' The EditSequence from the first response must be sent back unchanged, or
                        ' QuickBooks rejects the modify.
                        EditSequence = itemOtherChargeRetList.GetAt(0).EditSequence.GetValue.ToString

                        'get new response
                        'create/retrieve Item

                        requestMsgSet.ClearRequests()
                        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                        With requestMsgSet.AppendItemOtherChargeModRq

                            ' This ListID change stays inside the function, because sQuickBooks_Id
                            ' is ByVal.
                            .ListID.SetValue(sQuickBooks_Id.ToString)
                            .EditSequence.SetValue(EditSequence.ToString)
                            .ParentRef.ListID.SetValue(sItem_ListId.ToString)
                            .AssetAccountRef.ListID.SetValue("")
                            .AssetAccountRef.FullName.SetValue("")
                            .COGSAccountRef.ListID.SetValue("")
                            .COGSAccountRef.FullName.SetValue("")
                            .IncomeAccountRef.ListID.SetValue("")
                            .IncomeAccountRef.FullName.SetValue("")

                        End With
                    End If
                End With

                If Not itemOtherChargeRetList Is Nothing Then
                    itemOtherChargeRetList = Nothing
                End If

            Else

                ' Add path: the first request is discarded, so only the add request is sent next.
                requestMsgSet.ClearRequests()

                With requestMsgSet.Attributes
                    .OnError = ENRqOnError.roeContinue
                End With

                With requestMsgSet.AppendItemOtherChargeAddRq
                    .Name.SetValue(sQB_Name.ToString)
                    .ParentRef.ListID.SetValue(sItem_ListId.ToString)
                    .AssetAccountRef.ListID.SetValue("")
                    .AssetAccountRef.FullName.SetValue("")
                    .COGSAccountRef.ListID.SetValue("")
                    .COGSAccountRef.FullName.SetValue("")
                    .IncomeAccountRef.ListID.SetValue("")
                    .IncomeAccountRef.FullName.SetValue("")
                    ' Anything created through this branch is reported as an insert.
                    bINSERT = True

                End With

            End If

            If Not oResponseDetail Is Nothing Then
                oResponseDetail = Nothing
            End If
            If Not oResponseMsgSet Is Nothing Then
                oResponseMsgSet = Nothing
            End If

            ' Sends the single modify or add request and hands the raw response set back through
            ' responseMsg.
            responseMsg = qbSessionManager.DoRequests(requestMsgSet)

            Try
                oResponse = responseMsg.ResponseList.GetAt(0)
            Catch exResponse As Exception
                oResponse = Nothing
            End Try

            'at least one fields in the Response is in error or has an unexpected value
            If oResponse Is Nothing OrElse oResponse.Type Is Nothing OrElse oResponse.Detail Is Nothing Then
                bERROR = True
                Exit Function
            End If

            ' Detail here is one other-charge record, whose ListID and FullName become the
            ' outputs.
            If oResponse.StatusCode = 0 Then

                oItemOtherChargeRet = oResponse.Detail
                If Not oItemOtherChargeRet.ListID Is Nothing Then
                    sItem_ListId = oItemOtherChargeRet.ListID.GetValue.ToString
                    sItem_ListId_FullName = oItemOtherChargeRet.FullName.GetValue.ToString
                    QB_ItemModify_InventoryOtherCharge = True
                Else
                    sItem_ListId = ""
                    sItem_ListId_FullName = ""
                    QB_ItemModify_InventoryOtherCharge = False
                End If

                ' bERROR is reset only on status 0, so a rejected request leaves the caller's
                ' value in place.
                bERROR = False

            Else
                sItem_ListId = ""
                sItem_ListId_FullName = ""
                QB_ItemModify_InventoryOtherCharge = False
            End If

        Catch ex As Exception
            ' The outputs may already have been partly changed by the time an exception is caught.
            bERROR = True
        End Try

    End Function

End Module
