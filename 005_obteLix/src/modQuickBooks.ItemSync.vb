' Looks up a local category, subcategory or inventory record in SQL Server and checks whether a
' matching QuickBooks item exists. The chosen record depends on nTYPE. The search uses the stored
' QuickBooks ListID, or a full name when no ListID is stored. The query is built for the item kind
' taken from ap_ItemType or the caller, and a per-kind QB_ItemModify_* routine runs it. When that
' routine reports the item found, its ListID is saved back to the record's quickbooks_id column.
' The caller's request message set is shared: a session must open on it first, and it is cleared
' before the one query is appended. Option Compare Text makes InStr and Replace here
' case-insensitive.
Option Compare Text

Imports QBFC4Lib
Imports System.Data.SqlClient
Imports System.Web.Mail
Imports System.Net.Mail
Imports VB = Microsoft.VisualBasic

Partial Module modQuickBooks

#Region " Functions"
#Region "     .  .  .  .  .  .  .  .  .  .  .  .  .  .  .  .  .  .  .  .    Item Availability Checks and Retreival"

    ''' <summary>
    ''' Returns the success flag of the QB_ItemModify_* routine that was called. sItem_ListId is
    ''' in/out: it starts as the parent's ListID, the modify routine may replace it, and it comes
    ''' back empty after an error or exception. sItem_ListId_FullName is the parent's full name,
    ''' used in name lookups. nTYPE is 1 for category, 2 for subcategory and 3 for inventory item.
    ''' </summary>
    Public Function QB_ItemExists(ByVal sInv_ParentId As String, ByRef sItem_ListId As String, ByRef sItem_ListId_FullName As String, ByVal requestMsgSet As IMsgSetRequest, _
                ByVal nInvId As Long, ByVal nInvItemType As String, ByVal sQuantityOnHand As String, ByVal sReorderLevel As String, ByVal sPrice As String, ByVal sDesc As String, ByVal nTYPE As Integer) As Boolean

        QB_ItemExists = False
        Dim bErrorOccurred As Boolean = False
        Dim bItemFound As Boolean = False
        Dim sSQL As String = ""
        Dim sListID As String = ""
        Dim sListName As String = ""
        Dim ds As New DataSet
        Dim db As New DataSet
        Dim nItemType As Integer = 1
        Dim responseMsgSet As IMsgSetResponse
        Dim bSucceeded As Boolean = False
        Try

            ' GoTo qb_exit lands inside the Try, so Finally still runs and the function returns
            ' False.
            If Not OpenConnectionBeginSession(requestMsgSet) Then GoTo qb_exit
            If requestMsgSet Is Nothing Then GoTo qb_exit

            ' Get Inventory ItemType
            sSQL = "SELECT * FROM ap_ItemType"
            ' The kind of QuickBooks item (an ap_ItemType id, 1 inventory to 5 other charge) is the
            ' one passed in (the item's item_type); without one, the first ap_ItemType row's. If
            ' the read fails, the item is treated as inventory.
            bSucceeded = globalClass.GetDataIntoDataSet(sSQL, "ap_ItemType", db, True)
            If Not bSucceeded Then
                nItemType = 1
            Else
                ' Rows(0) expects ap_ItemType to hold at least one row. An empty table throws
                ' here, and the Catch then returns False with sItem_ListId cleared.
                If db.Tables(0).Rows(0)("id") Is Nothing Then
                    nItemType = 1
                Else
                    nItemType = CInt(db.Tables(0).Rows(0)("id"))
                End If
                ' A numeric nInvItemType overrides the table default. For example, "4" selects the
                ' service query below.
                If IsNumeric(nInvItemType) Then nItemType = CInt(nInvItemType)
            End If

            ' The source table follows nTYPE. For categories and subcategories, the description
            ' sent on is replaced by the parent full name.
            Select Case nTYPE
                Case 1
                    sSQL = "SELECT *  FROM refInventoryCategory WHERE id = " & nInvId.ToString
                    sDesc = sItem_ListId_FullName.ToString
                Case 2
                    sSQL = "SELECT *  FROM refInventorySubCategory WHERE id = " & nInvId.ToString
                    sDesc = sItem_ListId_FullName.ToString
                Case 3
                    sSQL = "SELECT quickbooks_id, description  FROM tbInventory WHERE id = " & nInvId.ToString
            End Select

            ' GetDataIntoDataSet returns False when the read fails, and the function then exits
            ' returning False.
            bSucceeded = globalClass.GetDataIntoDataSet(sSQL, "refInventoryCategory", ds, True)
            If Not bSucceeded Then
                ' Error 
                GoTo qb_exit
            End If

            ' An empty quickbooks_id means the record is not yet linked to a QuickBooks item, so
            ' the query below falls back to a full-name lookup.
            If ds.Tables(0).Rows(0)("quickbooks_id") Is Nothing Then
                sListID = ""
            Else
                sListID = ds.Tables(0).Rows(0)("quickbooks_id").ToString
            End If

            ' Clearing drops anything earlier callers appended to the shared set, so only this
            ' query is sent. roeContinue lets QuickBooks go on with later requests after an error
            ' instead of stopping.
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            ' Each table has its own name column. Inventory items use description, subcategories
            ' use invsubcat_name, and categories use cat_name.
            Select Case nTYPE
                Case 3
                    If ds.Tables(0).Rows(0)("description") Is Nothing Then
                        sListName = ""
                    Else
                        sListName = ds.Tables(0).Rows(0)("description").ToString
                    End If
                Case 2
                    If ds.Tables(0).Rows(0)("invsubcat_name") Is Nothing Then
                        sListName = ""
                    Else
                        sListName = ds.Tables(0).Rows(0)("invsubcat_name").ToString
                    End If
                Case 1
                    If ds.Tables(0).Rows(0)("cat_name") Is Nothing Then
                        sListName = ""
                    Else
                        sListName = ds.Tables(0).Rows(0)("cat_name").ToString
                    End If
            End Select

            ' QuickBooks full names use ":" to separate parent and child, so a colon inside the
            ' local name is changed to "-". For example, "Pipes: Copper" becomes "Pipes- Copper".
            ' The name is then cut to its first 31 characters.
            If Len(sListName) > 0 Then
                If InStr(sListName, ":") > 0 Then
                    sListName = Replace(sListName, ":", "-")
                End If
                sListName = Left(sListName, 31)
            End If

            ' The parent ListID is the default result. It stays unless the modify routine writes a
            ' found item's ListID into it.
            sItem_ListId = sInv_ParentId

            ' Every item kind builds its query the same way: by ListID when one is stored,
            ' otherwise by name. For nTYPE 3 the name is "Parent:Name", for example "Hardware" and
            ' "Bolt 10mm" give "Hardware:Bolt 10mm". For nTYPE 2 it is the passed full name
            ' unchanged, and for nTYPE 1 it is the bare local name.
            Select Case nItemType
                Case 1     ' ITEM INVENTORY

                    Dim itemInventoryQueryRq As IItemInventoryQuery
                    itemInventoryQueryRq = requestMsgSet.AppendItemInventoryQueryRq

                    If Len(sListID.ToString) > 0 Then
                        itemInventoryQueryRq.ORListQuery.ListIDList.Add(sListID)
                    Else
                        If nTYPE = 3 Then
                            itemInventoryQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName & ":" & sListName)
                        ElseIf nTYPE = 2 Then
                            itemInventoryQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName)
                        Else
                            itemInventoryQueryRq.ORListQuery.FullNameList.Add(sListName)
                        End If
                    End If
                    ' Only the inventory routine receives nTYPE, the price and the description.
                    ' The other kinds get the quantity and reorder level only.
                    bSucceeded = QB_ItemModify_Inventory(requestMsgSet, responseMsgSet, nTYPE, bErrorOccurred, bItemFound, sItem_ListId, _
                                       sItem_ListId_FullName, sListName, sListID, sQuantityOnHand, sPrice, sDesc, sReorderLevel)

                Case 2      ' ITEM NON-INVENTORY

                    Dim itemNonInventoryQueryRq As IItemNonInventoryQuery
                    itemNonInventoryQueryRq = requestMsgSet.AppendItemNonInventoryQueryRq

                    If Len(sListID.ToString) > 0 Then
                        itemNonInventoryQueryRq.ORListQuery.ListIDList.Add(sListID)
                    Else
                        If nTYPE = 3 Then
                            itemNonInventoryQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName & ":" & sListName)
                        ElseIf nTYPE = 2 Then
                            itemNonInventoryQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName)
                        Else
                            itemNonInventoryQueryRq.ORListQuery.FullNameList.Add(sListName)
                        End If
                    End If
                    bSucceeded = QB_ItemModify_InventoryNonPart(requestMsgSet, responseMsgSet, bErrorOccurred, bItemFound, sItem_ListId, _
                                  sItem_ListId_FullName, sListName, sListID, sQuantityOnHand, sReorderLevel)

                Case 3      ' ITEM ASSEMBLY
                    Dim itemInventoryAssemblyQueryRq As IItemInventoryAssemblyQuery
                    itemInventoryAssemblyQueryRq = requestMsgSet.AppendItemInventoryAssemblyQueryRq
                    If Len(sListID.ToString) > 0 Then
                        itemInventoryAssemblyQueryRq.ORListQuery.ListIDList.Add(sListID)
                    Else
                        If nTYPE = 3 Then
                            itemInventoryAssemblyQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName & ":" & sListName)
                        ElseIf nTYPE = 2 Then
                            itemInventoryAssemblyQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName)
                        Else
                            itemInventoryAssemblyQueryRq.ORListQuery.FullNameList.Add(sListName)
                        End If
                    End If
                    bSucceeded = QB_ItemModify_InventoryAssembly(requestMsgSet, responseMsgSet, bErrorOccurred, bItemFound, sItem_ListId, _
                                   sItem_ListId_FullName, sListName, sListID, sQuantityOnHand, sReorderLevel)

                Case 4  ' ITEM SERVICE

                    Dim itemServiceQueryRq As IItemServiceQuery
                    itemServiceQueryRq = requestMsgSet.AppendItemServiceQueryRq

                    If Len(sListID.ToString) > 0 Then
                        itemServiceQueryRq.ORListQuery.ListIDList.Add(sListID)
                    Else
                        If nTYPE = 3 Then
                            itemServiceQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName & ":" & sListName)
                        ElseIf nTYPE = 2 Then
                            itemServiceQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName)
                        Else
                            itemServiceQueryRq.ORListQuery.FullNameList.Add(sListName)
                        End If
                    End If
                    bSucceeded = QB_ItemModify_InventoryService(requestMsgSet, responseMsgSet, bErrorOccurred, bItemFound, sItem_ListId, _
                                       sItem_ListId_FullName, sListName, sListID, sQuantityOnHand, sReorderLevel)

                Case 5  ' ITEM OTHER CHARGE

                    Dim itemOtherChargeQueryRq As IItemOtherChargeQuery
                    itemOtherChargeQueryRq = requestMsgSet.AppendItemOtherChargeQueryRq

                    If Len(sListID.ToString) > 0 Then
                        itemOtherChargeQueryRq.ORListQuery.ListIDList.Add(sListID)
                    Else
                        If nTYPE = 3 Then
                            itemOtherChargeQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName & ":" & sListName)
                        ElseIf nTYPE = 2 Then
                            itemOtherChargeQueryRq.ORListQuery.FullNameList.Add(sItem_ListId_FullName)
                        Else
                            itemOtherChargeQueryRq.ORListQuery.FullNameList.Add(sListName)
                        End If
                    End If
                    bSucceeded = QB_ItemModify_InventoryOtherCharge(requestMsgSet, responseMsgSet, bErrorOccurred, bItemFound, sItem_ListId, _
                                     sItem_ListId_FullName, sListName, sListID, sQuantityOnHand, sReorderLevel)

            End Select
            ' The return value is fixed here. The later database write-back and error handling do
            ' not change it.
            QB_ItemExists = bSucceeded

            ' The write-back needs both a non-empty ListID and a found item. Single quotes are
            ' doubled for the SQL literal, so "AB'C" is stored from 'AB''C'.
            If Len(sItem_ListId) > 0 And bItemFound = True Then
                Select Case nTYPE
                    Case 1
                        sSQL = "UPDATE refInventoryCategory SET quickbooks_id = '" & sItem_ListId.ToString.Replace("'", "''") & "'  WHERE id = " & nInvId.ToString
                    Case 2
                        sSQL = "UPDATE refInventorySubCategory SET quickbooks_id = '" & sItem_ListId.ToString.Replace("'", "''") & "'  WHERE id = " & nInvId.ToString
                    Case 3
                        sSQL = "UPDATE tbInventory SET quickbooks_id = '" & sItem_ListId.ToString.Replace("'", "''") & "'  WHERE id = " & nInvId.ToString
                End Select

                ' The update's result overwrites bSucceeded, but the function's return value was
                ' already set above.
                bSucceeded = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

            ' bErrorOccurred comes from the modify routine. The message is shown and the ListID
            ' cleared, yet the return value set earlier still stands.
            If bErrorOccurred Then
                MessageBox.Show("Problem checking the Item Inventory information in order create Invoice.", "QuickBooks - Item Inventory Error [1]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sItem_ListId = ""
                GoTo qb_exit
            End If

qb_exit:

        Catch e As Exception
            ' Any exception, including a missing row or column, clears the ListID. The function
            ' then returns False, or the modify result if that was already assigned.
            sItem_ListId = ""
            Exit Function
        Finally
            ' Only the item dataset reference is released here. The ap_ItemType dataset db is left
            ' for garbage collection.
            If ds IsNot Nothing Then ds = Nothing
        End Try

    End Function

#End Region

#End Region

End Module
