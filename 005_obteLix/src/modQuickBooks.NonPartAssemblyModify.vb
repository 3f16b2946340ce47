' Updates or creates QuickBooks items through the QBFC request and response objects, with one
' function for non-inventory items and one for inventory assemblies that follow the same
' two-round-trip path. The caller passes a request set already holding a lookup, and the first
' DoRequests call runs it. A status of "0" leads to a modify request built from the found item's
' EditSequence, while any other status leads to an add request named by sQB_Name. The same request
' set is cleared and reused for the second call, whose first response supplies the resulting
' ListID and FullName through ByRef arguments, with bINSERT and bERROR set as side flags.
Imports System.Data.SqlClient
Imports QBFC4Lib
Imports System.Security.Cryptography
Imports csUser.clsUser
Imports SKCLDatarabbit.BusinessObjects
Imports SKCLDatarabbit.Classes
Imports SKCLDatarabbit.Methods
Imports SKCLDatarabbit.Types

Partial Module modQuickBooks

    ''' <summary>
    ''' sItem_ListId has two roles: it enters as the parent item's ListID used for ParentRef, and it
    ''' leaves as the ListID of the item that was modified or added, or empty when that fails. An
    ''' exception reaching the outer Catch ends the function with its default result False, and the
    ''' ByRef values stay as they were at that moment.
    ''' </summary>
    Public Function QB_ItemModify_InventoryNonPart(ByRef requestMsgSet As IMsgSetRequest, ByRef responseMsg As IMsgSetResponse, ByRef bERROR As Boolean, ByRef bINSERT As Boolean, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal sQB_Name As String, ByVal sQuickBooks_Id As String, ByVal sQuantityOnHand As String, ByVal sReorderLevel As String) As Boolean
        Dim pOItemNonInventoryRet As IItemNonInventoryRet
        Dim nResponse As IResponse
        Dim iResponse As IResponse
        Dim msgSetResponse As IMsgSetResponse
        Dim pItemNonInventoryRetList As IItemNonInventoryRetList
        Dim sEditSequence As String
        Dim pOItemNonInvtModRq As IItemNonInventoryMod
        Dim pOItemNonInvtAddRq As IItemNonInventoryAdd

        Try
            'item lookup via listID here
            msgSetResponse = qbSessionManager.DoRequests(requestMsgSet)

            Dim rs As IResponseList = msgSetResponse.ResponseList

            ' Only the first response is read, so the lookup must be the first request in
            ' requestMsgSet.
            iResponse = rs.GetAt(0)

            ' This only flags bERROR; execution still goes on to the status test below.
            If (iResponse Is Nothing Or iResponse.Type Is Nothing Or iResponse.Detail Is Nothing) Then
                bERROR = True
            End If

            ' Status "0" means the lookup found an item, so the modify path is taken; any other
            ' status, such as a not-found status, falls to the add branch.
            If (iResponse.StatusCode = "0") Then 'ok

                sEditSequence = ""

                pItemNonInventoryRetList = iResponse.Detail

                ' Only the first returned item is used. If it has no EditSequence, no modify
                ' request is appended and the request set still holds the lookup when it is sent
                ' again.
                If Not (pItemNonInventoryRetList.GetAt(0).EditSequence Is Nothing) Then

                    ' With no caller-supplied id, the found item's ListID becomes the modify
                    ' target and bINSERT is reported True; with an id, that id is the target and
                    ' bINSERT is False.
                    If Len(sQuickBooks_Id) = 0 Then

                        'determine whether this is an insert or update
                        sQuickBooks_Id = pItemNonInventoryRetList.GetAt(0).ListID.GetValue.ToString

                        'add
                        bINSERT = True

                    Else
                        'update
                        bINSERT = False

                    End If

                    'get the edit sequence
                    sEditSequence = pItemNonInventoryRetList.GetAt(0).EditSequence.GetValue.ToString

                    'request 2
                    requestMsgSet.ClearRequests()

                    'server will throw an exception if we dont
                    'allow singe item errors here
                    requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                    ' QuickBooks rejects a modify whose EditSequence doesn't match the item's
                    ' current one. Any change to the item between the two calls therefore makes
                    ' this request fail.
                    pOItemNonInvtModRq = requestMsgSet.AppendItemNonInventoryModRq

                    With pOItemNonInvtModRq
                        .ListID.SetValue(sQuickBooks_Id.ToString)
                        .EditSequence.SetValue(sEditSequence.ToString)

                        ' sItem_ListId still holds the parent ListID passed in; it is overwritten
                        ' only after the second call.
                        .ParentRef.ListID.SetValue(sItem_ListId.ToString) ' - required

                        .AssetAccountRef.ListID.SetValue("") ' - not required
                        .AssetAccountRef.FullName.SetValue("") '- not required
                        .COGSAccountRef.ListID.SetValue("") ' - not required
                        .COGSAccountRef.FullName.SetValue("") '- not required
                        .IncomeAccountRef.ListID.SetValue("") '- not required
                        .IncomeAccountRef.FullName.SetValue("") '- not required
                    End With

                End If

                If Not (pItemNonInventoryRetList Is Nothing) Then pItemNonInventoryRetList = Nothing

            Else

                ' Clearing removes the lookup, so the add request becomes the first response read
                ' back after the second call.
                requestMsgSet.ClearRequests()

                Dim attr As IAttributesRqSet = requestMsgSet.Attributes
                attr.OnError = ENRqOnError.roeContinue

                pOItemNonInvtAddRq = requestMsgSet.AppendItemNonInventoryAddRq

                With pOItemNonInvtAddRq
                    .Name.SetValue(sQB_Name.ToString)
                    .ParentRef.ListID.SetValue(sItem_ListId.ToString) 'listid is required
                    .AssetAccountRef.ListID.SetValue("")
                    .AssetAccountRef.FullName.SetValue("")
                    .COGSAccountRef.ListID.SetValue("")
                    .COGSAccountRef.FullName.SetValue("")
                    .IncomeAccountRef.ListID.SetValue("")
                    .IncomeAccountRef.FullName.SetValue("")
                End With

                ' The add branch sets bINSERT True with no further test.
                bINSERT = True

            End If

            If Not (iResponse Is Nothing) Then iResponse = Nothing

            If Not (msgSetResponse Is Nothing) Then msgSetResponse = Nothing

            ' This second round trip sends the modify or add request and hands the full response
            ' set back to the caller through responseMsg.
            responseMsg = qbSessionManager.DoRequests(requestMsgSet)

            Try
                ' If the first response can't be read, nResponse is left as Nothing. The checks
                ' below then treat it as an error instead of jumping to the outer handler.
                nResponse = responseMsg.ResponseList.GetAt(0)
            Catch ex As Exception
                nResponse = Nothing
            End Try

            'get result
            If (nResponse Is Nothing OrElse nResponse.Type Is Nothing OrElse nResponse.Detail Is Nothing) Then
                bERROR = True
            End If

            ' On status "0" the returned item's ListID and FullName become the outputs. If the
            ' item has no ListID, both outputs are emptied and False is returned, but bERROR is
            ' still cleared below.
            If (nResponse IsNot Nothing AndAlso nResponse.StatusCode = "0") Then 'ok

                pOItemNonInventoryRet = nResponse.Detail
                If Not pOItemNonInventoryRet.ListID Is Nothing Then

                    sItem_ListId = pOItemNonInventoryRet.ListID.GetValue.ToString
                    sItem_ListId_FullName = pOItemNonInventoryRet.FullName.GetValue.ToString

                    QB_ItemModify_InventoryNonPart = True

                Else 'no records!!!

                    sItem_ListId = ""
                    sItem_ListId_FullName = ""

                    QB_ItemModify_InventoryNonPart = False

                End If

                bERROR = False 'nofailures

            Else

                ' A non-zero status or a missing response empties both outputs, so sItem_ListId no
                ' longer holds the parent ListID passed in.
                sItem_ListId = ""
                sItem_ListId_FullName = ""

                QB_ItemModify_InventoryNonPart = False

            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Follows the same two-call flow as the non-inventory function, but for inventory assemblies.
    ''' Both the modify and add requests also carry QuantityOnHand and BuildPoint, parsed from the
    ''' string arguments.
    ''' </summary>
    Public Function QB_ItemModify_InventoryAssembly(ByRef requestMsgSet As IMsgSetRequest, ByRef responseMsg As IMsgSetResponse, ByRef bERROR As Boolean, ByRef bINSERT As Boolean, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal sQB_Name As String, ByVal sQuickBooks_Id As String, ByVal sQuantityOnHand As String, ByVal sReorderLevel As String) As Boolean

        Dim pOItemInvAssemblyRet As IItemInventoryAssemblyRet
        Dim nResponse As IResponse
        Dim iResponse As IResponse
        Dim msgSetResponse As IMsgSetResponse
        Dim pItemInvAssemblyRetList As IItemInventoryAssemblyRetList
        Dim sEditSequence As String
        Dim pOItemInvAssemblyModRq As IItemInventoryAssemblyMod
        Dim pOItemInvAssemblyAddRq As IItemInventoryAssemblyAdd

        Try
            'item lookup via listID here
            msgSetResponse = qbSessionManager.DoRequests(requestMsgSet)

            Dim rs As IResponseList = msgSetResponse.ResponseList

            iResponse = rs.GetAt(0)

            If (iResponse Is Nothing Or iResponse.Type Is Nothing Or iResponse.Detail Is Nothing) Then
                bERROR = True
            End If

            ' Status "0" from the lookup selects the modify path; any other status builds an add
            ' request.
            If (iResponse.StatusCode = "0") Then 'ok

                sEditSequence = ""

                pItemInvAssemblyRetList = iResponse.Detail

                ' Only the first returned assembly is used. Without an EditSequence, no modify
                ' request is built.
                If Not (pItemInvAssemblyRetList.GetAt(0).EditSequence Is Nothing) Then

                    If Len(sQuickBooks_Id) = 0 Then
                        'determine whether this is an insert or update
                        sQuickBooks_Id = pItemInvAssemblyRetList.GetAt(0).ListID.GetValue.ToString
                        'add
                        bINSERT = True
                    Else
                        'update
                        bINSERT = False
                    End If

                    'get the edit sequence
                    sEditSequence = pItemInvAssemblyRetList.GetAt(0).EditSequence.GetValue.ToString

                    'request 2
                    requestMsgSet.ClearRequests()

                    'server will throw an exception if we dont
                    'allow singe item errors here
                    requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                    ' The EditSequence set below must match the assembly's current value, or
                    ' QuickBooks rejects the modify.
                    pOItemInvAssemblyModRq = requestMsgSet.AppendItemInventoryAssemblyModRq

                    With pOItemInvAssemblyModRq
                        .ListID.SetValue(sQuickBooks_Id.ToString)
                        .EditSequence.SetValue(sEditSequence.ToString)
                        ' An empty string sends zero; otherwise CDbl parses the text, so "12.5"
                        ' becomes 12.5. Text that CDbl can't convert throws, and the outer Catch
                        ' turns that into a False result.
                        If Len(sQuantityOnHand) > 0 Then
                            .QuantityOnHand.SetValue(CDbl(sQuantityOnHand))
                        Else
                            .QuantityOnHand.SetValue(0.0)
                        End If

                        ' The reorder level is sent as BuildPoint, so "3" sets it to 3 and "" sets
                        ' it to 0.
                        If Len(sReorderLevel) > 0 Then
                            .BuildPoint.SetValue(CDbl(sReorderLevel))
                        Else
                            .BuildPoint.SetValue(0)
                        End If

                        ' This is still the caller's parent ListID; the item's own ListID replaces
                        ' it only after the second call succeeds.
                        .ParentRef.ListID.SetValue(sItem_ListId.ToString)

                        With .AssetAccountRef
                            .ListID.SetValue("") 'ok
                            .FullName.SetValue("") 'ok
                        End With

                        With .COGSAccountRef
                            .ListID.SetValue("") 'ok
                            .FullName.SetValue("") 'ok
                        End With

                        .IncomeAccountRef.ListID.SetValue("") 'ok
                        .IncomeAccountRef.FullName.SetValue("") 'ok - not required

                    End With

                End If

                If Not (pItemInvAssemblyRetList Is Nothing) Then pItemInvAssemblyRetList = Nothing

            Else

                ' Clearing the lookup makes the add request the first and only response read back
                ' at the second call.
                requestMsgSet.ClearRequests()

                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                pOItemInvAssemblyAddRq = requestMsgSet.AppendItemInventoryAssemblyAddRq

                With pOItemInvAssemblyAddRq
                    .Name.SetValue(sQB_Name.ToString) 'required
                    ' The add request parses quantities the same way as the modify path: ""
                    ' becomes 0, and "4" becomes 4.
                    If Len(sQuantityOnHand) > 0 Then
                        .QuantityOnHand.SetValue(CDbl(sQuantityOnHand))
                    Else
                        .QuantityOnHand.SetValue(0)
                    End If

                    If Len(sReorderLevel) > 0 Then
                        .BuildPoint.SetValue(CDbl(sReorderLevel))
                    Else
                        .BuildPoint.SetValue(0)
                    End If

                    ' The parent reference comes from sItem_ListId as passed in, before it is
                    ' reused as an output.
                    .ParentRef.ListID.SetValue(sItem_ListId.ToString) 'required

                    'optional items here - note you can lookup description and price also... 
                    With .AssetAccountRef
                        .ListID.SetValue("")
                        .FullName.SetValue("")
                    End With

                    With .COGSAccountRef
                        .ListID.SetValue("")
                        .FullName.SetValue("")
                    End With

                    With .IncomeAccountRef
                        .ListID.SetValue("")
                        .FullName.SetValue("")
                    End With

                End With

                ' An add always reports bINSERT True, whatever sQuickBooks_Id held.
                bINSERT = True

            End If

            If Not (iResponse Is Nothing) Then iResponse = Nothing

            If Not (msgSetResponse Is Nothing) Then msgSetResponse = Nothing

            ' This sends the modify or add request and returns the full response set through
            ' responseMsg.
            responseMsg = qbSessionManager.DoRequests(requestMsgSet)

            'manually examine first response
            Try
                ' A failed read leaves nResponse as Nothing, which flags bERROR below instead of
                ' raising an exception.
                nResponse = responseMsg.ResponseList.GetAt(0)
            Catch ex As Exception
                nResponse = Nothing
            End Try

            If (nResponse Is Nothing OrElse nResponse.Type Is Nothing OrElse nResponse.Detail Is Nothing) Then
                bERROR = True
            End If

            ' On status "0" the outputs come from the returned assembly. A missing ListID empties
            ' them and returns False, while bERROR is still reset to False.
            If (nResponse IsNot Nothing AndAlso nResponse.StatusCode = "0") Then 'ok

                pOItemInvAssemblyRet = nResponse.Detail
                If Not pOItemInvAssemblyRet.ListID Is Nothing Then

                    sItem_ListId = pOItemInvAssemblyRet.ListID.GetValue.ToString
                    sItem_ListId_FullName = pOItemInvAssemblyRet.FullName.GetValue.ToString

                    QB_ItemModify_InventoryAssembly = True

                Else 'no records!!!

                    sItem_ListId = ""
                    sItem_ListId_FullName = ""

                    QB_ItemModify_InventoryAssembly = False

                End If

                bERROR = False

            Else

                ' A failed or missing response empties both outputs and returns False.
                sItem_ListId = ""
                sItem_ListId_FullName = ""

                QB_ItemModify_InventoryAssembly = False

            End If

        Catch ex As Exception

        End Try

    End Function

End Module
