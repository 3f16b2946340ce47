' Imports one page of QuickBooks item query results into the local Advantage database, with one
' method for each item kind: inventory parts, services and non-inventory items. Each method checks
' the first response in the message set and casts its detail to the matching item list. It counts
' the items for a progress display, then passes each item with the user id to the matching
' create_NewInventory_For_QuickBooks routine. While looping, a table opened through
' getADSReader(2, ...) is reindexed on the first item and every 600 items after, and the command,
' reader and connection are released after each batch of up to four items. Results go back through
' the ByRef bDone, bError and lastFullName, and a Finally block closes the status form, reader and
' connection on every exit.
Imports System.Data.Common
Imports Advantage.Data.Provider

Partial Module modQuickBooks

    ''' <summary>
    ''' Imports inventory-part items. The response must be an ItemInventoryQuery result, and each
    ''' item is passed to create_NewInventory_For_QuickBooks1. bDone and bError are outputs: the
    ''' early checks set both True, a normal finish also sets both True, and only the Catch block
    ''' leaves bError False. A response of any other type returns without touching either flag.
    ''' </summary>
    Public Sub FillInventoryData1(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, _
                                  ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String)


        ' ADSCmd, dt and con are filled by getADSReader and released after each reindex or batch;
        ' the Finally block closes whatever is still held when the method exits.
        Dim ADSCmd As AdsCommand
        Dim dt As AdsExtendedReader
        Dim bOpen As Boolean
        Dim con As AdsConnection


        ' showSummary is passed to every frmStatus.ShowMessage call and stays False.
        Const showSummary = False
        Dim frm As New frmStatus
        ' count is the 1-based position shown in the progress message; it advances only after an
        ' item is inserted without an error result.
        Dim count = 1
        ' lowRange counts down the items left in the current batch, and refreshNow counts down the
        ' items left until the next reindex.
        Dim lowRange As Integer = 0
        Dim refreshNow As Integer = 0
        Dim ID As Long
        Dim ErrMsg As String = ""
        Dim oldErrMsg As String = "!"
        bOpen = False
        ' con starts as a new AdsConnection object and is passed to the first getADSReader call.
        con = New AdsConnection

        Try
            ' A missing or empty response list ends the import with both flags set True.
            If (msgSetResponse Is Nothing Or msgSetResponse.ResponseList Is Nothing Or msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Return
            End If

            Dim responseList As QBFC4Lib.IResponseList = msgSetResponse.ResponseList
            ' Only the first response in the set is examined; any further responses are ignored.
            Dim response As QBFC4Lib.IResponse = responseList.GetAt(0)
            ' A non-zero status code is treated as a failed query: its status message is shown and
            ' the import stops with both flags set True.
            If (response Is Nothing = False AndAlso response.StatusCode <> "0") Then
                MsgBox("Retrieving QuickBooks Item/Inventory Data unexpexcted Error - " & response.StatusMessage)
                bDone = True
                bError = True
                Return
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Or response.Detail.Type Is Nothing) Then
                bDone = True
                bError = True
                Return
            End If

            ' The response type and the detail's object type must both match an item-inventory
            ' query before the detail is cast to IItemInventoryRetList; any other pairing returns
            ' with the flags as the caller left them.
            Dim responseType As QBFC4Lib.ENResponseType = CType(response.Type.GetValue, QBFC4Lib.ENResponseType)
            Dim returnType As QBFC4Lib.ENObjectType = CType(response.Detail.Type.GetValue, QBFC4Lib.ENObjectType)
            Dim itemInventoryRetList As QBFC4Lib.IItemInventoryRetList
            If responseType = QBFC4Lib.ENResponseType.rtItemInventoryQueryRs And _
                returnType = QBFC4Lib.ENObjectType.otItemInventoryRet Then
                itemInventoryRetList = CType(response.Detail, QBFC4Lib.IItemInventoryRetList)
            Else
                Return
            End If

            Dim count2 As Short = 0
            Dim lastRow As Short = 0
            Dim lastID As Integer = 0
            lowRange = 0
            refreshNow = 0

            count2 = itemInventoryRetList.Count
            ' ID holds the page size as a Long; it sets the batch size below and is compared with
            ' lastID at each batch end.
            ID = CType(count2, Long)

            '//Don't miss any of the records. If count is less than the MAX_RETURNED, mark it as the end of this request.
            If (count2 < MAX_RETURNED) Then
                bDone = True
            End If
            ' The batch size is the smaller of the page size and four: a page of 10 starts with
            ' lowRange 4, and a page of 2 starts with 2.
            If ID < 4 Then
                lowRange = ID
            Else
                lowRange = 4
            End If

            Dim itemInventoryRet As QBFC4Lib.IItemInventoryRet
            Dim itemClass As QB_ItemClass

            ' The first pass counts the non-null entries into lastRow, which is the total shown as
            ' "of N" in each progress message, so the second pass can report its position from the
            ' first item on.
            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                    And itemInventoryRet.FullName Is Nothing = True _
                    And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                itemClass = New QB_ItemClass
                itemClass.itemRet = itemInventoryRet

                If (itemInventoryRet Is Nothing = False) Then
                    lastRow += 1
                End If
            Next

            ' The second pass processes the items in list order, inserting each one and managing
            ' the table counters.
            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                    And itemInventoryRet.FullName Is Nothing = True _
                    And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                ' lowRange reaches 0 at the end of each batch and is refilled here by the same
                ' rule. For a page of 10 the batches are 4, 4 and 2 items, and the last batch ends
                ' with the loop, so its handles are left to the Finally block.
                If (lowRange = 0) Then
                    If (ID < 4) Then
                        lowRange = CType(ID, Integer)
                    Else
                        lowRange = 4
                    End If
                End If
                ' refreshNow starts at 0, so the first item processed opens the table through
                ' getADSReader(2, ...) and reindexes it. The counter is then set to 600 and drops
                ' by one per item, so a page of 1,300 items would reindex before items 1, 601 and
                ' 1,201.
                If (refreshNow = 0) Then
                    refreshNow = 600
                    ' The reader is used only for the reindex; the command, reader and connection
                    ' are dropped right after it, so no handle stays open while items are
                    ' inserted.
                    bOpen = getADSReader(2, ADSCmd, dt, con)
                    dt.Reindex(&H800)
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        ' A failure while closing the reader is ignored so that the import goes
                        ' on.
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If

                itemClass = New QB_ItemClass
                itemClass.FullName = itemInventoryRet.FullName.GetValue()
                itemClass.ListID = itemInventoryRet.ListID.GetValue()

                itemClass = New QB_ItemClass
                itemClass.itemRet = itemInventoryRet

                ' Each item closes the previous status form and opens a new one. With lastRow 3,
                ' the second item shows "#2 of 3".
                If (itemInventoryRet Is Nothing = False) Then
                    If (frm Is Nothing = False) Then
                        frm.Close()
                        frm = Nothing
                    End If
                    frm = New frmStatus
                    frm.ShowMessage("Processing QuickBooks Inventory Item: " & vbCrLf & itemInventoryRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & count.ToString & " of " & lastRow.ToString, showSummary)
                    ' create_NewInventory_For_QuickBooks1 reports failure through its returned
                    ' text. Any text containing "Error!", matched without regard to case, is shown
                    ' to the user and stops the loop. Because Exit For skips the assignment below,
                    ' lastFullName then still holds the previous item's name.
                    ErrMsg = create_NewInventory_For_QuickBooks1(itemInventoryRet, nUserId)
                    If (InStr(ErrMsg, "Error!", CompareMethod.Text) > 0) Then
                        MessageBox.Show("Problem inserting Inventory [Parts] Item data - " + vbCrLf + ErrMsg + vbCrLf + vbCrLf + "Please try again or contact Support.", "QuickBooks - Item Inventory import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit For
                    End If
                    count += 1
                End If
                ' lastFullName is overwritten for each item, so after the loop it carries the full
                ' name of the last item reached back through the ByRef parameter.
                lastFullName = itemInventoryRet.FullName.GetValue()
                ErrMsg = ""

                ' Both counters drop by one per item: lowRange reaching 0 closes the current
                ' batch, and refreshNow reaching 0 makes the next item reindex the table.
                lowRange -= 1
                refreshNow -= 1

                ' When a batch ends, or when lastID matches ID, the command, reader and connection
                ' are released. On a lastID match, the table is first reopened through
                ' getADSReader(2, ...) and packed.
                If (lowRange = 0 Or lastID = ID) Then
                    Try

                    Catch ex As Exception

                    End Try
                    If (lastID = ID) Then
                        bOpen = getADSReader(2, ADSCmd, dt, con)
                        dt.PackTable()
                    End If
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If
            Next

            ' Finishing the loop, whether normally or through Exit For, sets both flags True.
            bDone = True
            bError = True
        Catch ex As Exception
            ' Inside a Catch, Err holds the number and description of the caught exception, so its
            ' HRESULT can be reported. This is the only path that returns bError as False; bDone
            ' ends the import, so the failing page is not requested again.
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " + vbCrLf + vbCrLf + Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error in QuickBooks Get Inventory Data {1}")
            bDone = True
            bError = False
        Finally
            ' Finally also runs after the early Returns, so the status form, reader and connection
            ' are closed even when validation fails.
            If (frm Is Nothing = False) Then
                frm.Close()
                frm = Nothing
            End If
            If (ADSCmd Is Nothing = False) Then
                ADSCmd = Nothing
            End If
            If (dt Is Nothing = False) Then
                Try
                    dt.Close()
                Catch ex As Exception

                End Try
                dt = Nothing
            End If
            If (con Is Nothing = False) Then
                con.Close()
                con = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Imports service items with the same flow as FillInventoryData1. It accepts only an
    ''' ItemServiceQuery response and passes each item to create_NewInventory_For_QuickBooks2.
    ''' Failure is detected only when the returned text equals "Error!" exactly, and the message
    ''' shown to the user omits that text.
    ''' </summary>
    Public Sub FillInventoryData2(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, _
                              ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String)


        Dim ADSCmd As AdsCommand
        Dim dt As AdsExtendedReader
        Dim bOpen As Boolean
        Dim con As AdsConnection


        Const showSummary = False
        ' The status form, counters and handles play the same roles as in the inventory-part
        ' import.
        Dim frm As New frmStatus
        Dim count = 1
        Dim lowRange As Integer = 0
        Dim refreshNow As Integer = 0
        Dim ID As Long
        Dim ErrMsg As String = ""
        Dim oldErrMsg As String = "!"
        bOpen = False
        con = New AdsConnection

        Try
            ' A missing or empty response list ends the import with both flags set True.
            If (msgSetResponse Is Nothing Or msgSetResponse.ResponseList Is Nothing Or msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Return
            End If

            Dim responseList As QBFC4Lib.IResponseList = msgSetResponse.ResponseList
            Dim response As QBFC4Lib.IResponse = responseList.GetAt(0)
            ' A non-zero status code shows the QuickBooks status message and stops the import with
            ' both flags set True.
            If (response Is Nothing = False AndAlso response.StatusCode <> "0") Then
                MsgBox("Retrieving QuickBooks Item/Inventory Data unexpexcted Error - " & response.StatusMessage)
                bDone = True
                bError = True
                Return
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Or response.Detail.Type Is Nothing) Then
                bDone = True
                bError = True
                Return
            End If

            Dim responseType As QBFC4Lib.ENResponseType = CType(response.Type.GetValue, QBFC4Lib.ENResponseType)
            Dim returnType As QBFC4Lib.ENObjectType = CType(response.Detail.Type.GetValue, QBFC4Lib.ENObjectType)
            ' The local names keep the inventory wording but hold service items, typed as
            ' IItemServiceRetList and IItemServiceRet.
            Dim itemInventoryRetList As QBFC4Lib.IItemServiceRetList
            If responseType = QBFC4Lib.ENResponseType.rtItemServiceQueryRs And _
                returnType = QBFC4Lib.ENObjectType.otItemServiceRet Then
                itemInventoryRetList = CType(response.Detail, QBFC4Lib.IItemServiceRetList)
            Else
                Return
            End If

            Dim count2 As Short = 0
            Dim lastRow As Short = 0
            Dim lastID As Integer = 0
            lowRange = 0
            refreshNow = 0

            count2 = itemInventoryRetList.Count
            ID = CType(count2, Long)

            '//Don't miss any of the records. If count is less than the MAX_RETURNED, mark it as the end of this request.
            If (count2 < MAX_RETURNED) Then
                bDone = True
            End If
            ' Batch size is the smaller of the page size and four.
            If ID < 4 Then
                lowRange = ID
            Else
                lowRange = 4
            End If

            Dim itemInventoryRet As QBFC4Lib.IItemServiceRet
            Dim itemClass As QB_ItemClass

            ' The first pass counts the non-null entries into lastRow, the total for the progress
            ' message.
            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                   And itemInventoryRet.FullName Is Nothing = True _
                   And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                itemClass = New QB_ItemClass
                itemClass.itemRet2 = itemInventoryRet

                If (itemInventoryRet Is Nothing = False) Then
                    lastRow += 1
                End If
            Next

            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                   And itemInventoryRet.FullName Is Nothing = True _
                   And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                If (lowRange = 0) Then
                    If (ID < 4) Then
                        lowRange = CType(ID, Integer)
                    Else
                        lowRange = 4
                    End If
                End If
                ' The first item processed, and every 600th item after it, reopens the table
                ' through getADSReader(2, ...) to reindex it, then drops the handles again.
                If (refreshNow = 0) Then
                    refreshNow = 600
                    bOpen = getADSReader(2, ADSCmd, dt, con)
                    dt.Reindex(&H800)
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        ' A failure while closing the reader is ignored so that the import goes
                        ' on.
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If

                itemClass = New QB_ItemClass
                itemClass.FullName = itemInventoryRet.FullName.GetValue()
                itemClass.ListID = itemInventoryRet.ListID.GetValue()

                itemClass = New QB_ItemClass
                itemClass.itemRet2 = itemInventoryRet

                ' Each item replaces the status form with a new one showing the service item's
                ' name and its position, such as "#1 of 5".
                If (itemInventoryRet Is Nothing = False) Then
                    If (frm Is Nothing = False) Then
                        frm.Close()
                        frm = Nothing
                    End If
                    frm = New frmStatus
                    frm.ShowMessage("Processing QuickBooks Inventory [Service] Item: " & vbCrLf & itemInventoryRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & count.ToString & " of " & lastRow.ToString, showSummary)
                    ErrMsg = create_NewInventory_For_QuickBooks2(itemInventoryRet, nUserId)
                    ' Only an exact "Error!" result stops the loop. Any other returned text counts
                    ' as success, and count advances.
                    If (ErrMsg = "Error!") Then
                        MessageBox.Show("Problem inserting Inventory [Service] Item data." + vbCrLf + vbCrLf + "Please try again or contact Support.", "QuickBooks - Item Inventory import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit For
                    End If
                    count += 1
                End If
                ' After a stop on error, lastFullName keeps the name of the last item that got
                ' past the error check.
                lastFullName = itemInventoryRet.FullName.GetValue()
                ErrMsg = ""

                ' Both counters drop by one per item, which ends batches and schedules reindexes
                ' as in the part import.
                lowRange -= 1
                refreshNow -= 1

                ' At a batch end the handles are released. A lastID match first reopens the table
                ' and packs it.
                If (lowRange = 0 Or lastID = ID) Then
                    Try

                    Catch ex As Exception

                    End Try
                    If (lastID = ID) Then
                        bOpen = getADSReader(2, ADSCmd, dt, con)
                        dt.PackTable()
                    End If
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If
            Next

            ' Reaching the end of the loop, normally or through Exit For, sets both flags True.
            bDone = True
            bError = True
        Catch ex As Exception
            ' This is the only path that returns bError as False; bDone ends the import.
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " + vbCrLf + vbCrLf + Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error in QuickBooks Get Inventory Data {2}")
            bDone = True
            bError = False
        Finally
            ' Cleanup runs on every exit, including the early Returns and the Catch path.
            If (frm Is Nothing = False) Then
                frm.Close()
                frm = Nothing
            End If
            If (ADSCmd Is Nothing = False) Then
                ADSCmd = Nothing
            End If
            If (dt Is Nothing = False) Then
                Try
                    dt.Close()
                Catch ex As Exception

                End Try
                dt = Nothing
            End If
            If (con Is Nothing = False) Then
                con.Close()
                con = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Imports non-inventory items with the same flow as FillInventoryData1. It accepts only an
    ''' ItemNonInventoryQuery response and passes each item to create_NewInventory_For_QuickBooks3.
    ''' As in the service import, only a returned text of exactly "Error!" stops the loop.
    ''' </summary>
    Public Sub FillInventoryData3(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, _
                                  ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String)


        Dim ADSCmd As AdsCommand
        Dim dt As AdsExtendedReader
        Dim bOpen As Boolean
        Dim con As AdsConnection


        Const showSummary = False
        ' The status form, counters and handles play the same roles as in the inventory-part
        ' import.
        Dim frm As New frmStatus
        Dim count = 1
        Dim lowRange As Integer = 0
        Dim refreshNow As Integer = 0
        Dim ID As Long
        Dim ErrMsg As String = ""
        Dim oldErrMsg As String = "!"
        bOpen = False
        con = New AdsConnection

        Try
            ' A missing or empty response list ends the import with both flags set True.
            If (msgSetResponse Is Nothing Or msgSetResponse.ResponseList Is Nothing Or msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Return
            End If

            Dim responseList As QBFC4Lib.IResponseList = msgSetResponse.ResponseList
            Dim response As QBFC4Lib.IResponse = responseList.GetAt(0)
            ' A non-zero status code shows the QuickBooks status message and stops the import with
            ' both flags set True.
            If (response Is Nothing = False AndAlso response.StatusCode <> "0") Then
                MsgBox("Retrieving QuickBooks Item/Inventory Data unexpexcted Error - " & response.StatusMessage)
                bDone = True
                bError = True
                Return
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Or response.Detail.Type Is Nothing) Then
                bDone = True
                bError = True
                Return
            End If

            Dim responseType As QBFC4Lib.ENResponseType = CType(response.Type.GetValue, QBFC4Lib.ENResponseType)
            Dim returnType As QBFC4Lib.ENObjectType = CType(response.Detail.Type.GetValue, QBFC4Lib.ENObjectType)
            ' The local names keep the inventory wording but hold non-inventory items, typed as
            ' IItemNonInventoryRetList and IItemNonInventoryRet.
            Dim itemInventoryRetList As QBFC4Lib.IItemNonInventoryRetList
            If responseType = QBFC4Lib.ENResponseType.rtItemNonInventoryQueryRs And _
                returnType = QBFC4Lib.ENObjectType.otItemNonInventoryRet Then
                itemInventoryRetList = CType(response.Detail, QBFC4Lib.IItemNonInventoryRetList)
            Else
                Return
            End If

            Dim count2 As Short = 0
            Dim lastRow As Short = 0
            Dim lastID As Integer = 0
            lowRange = 0
            refreshNow = 0

            count2 = itemInventoryRetList.Count
            ID = CType(count2, Long)

            '//Don't miss any of the records. If count is less than the MAX_RETURNED, mark it as the end of this request.
            If (count2 < MAX_RETURNED) Then
                bDone = True
            End If
            ' For a page of 3 the single batch is 3 items; for larger pages each batch is 4.
            If ID < 4 Then
                lowRange = ID
            Else
                lowRange = 4
            End If

            Dim itemInventoryRet As QBFC4Lib.IItemNonInventoryRet
            Dim itemClass As QB_ItemClass

            ' The first pass counts the non-null entries into lastRow, the total for the progress
            ' message.
            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                    And itemInventoryRet.FullName Is Nothing = True _
                    And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                itemClass = New QB_ItemClass
                itemClass.itemRet3 = itemInventoryRet

                If (itemInventoryRet Is Nothing = False) Then
                    lastRow += 1
                End If
            Next

            For i As Short = 0 To (count2 - 1) Step 1
                itemInventoryRet = itemInventoryRetList.GetAt(i)

                If (itemInventoryRet Is Nothing = True _
                    And itemInventoryRet.FullName Is Nothing = True _
                    And itemInventoryRet.ListID Is Nothing = True) Then
                    bDone = True
                    bError = True
                    Return
                End If

                If (lowRange = 0) Then
                    If (ID < 4) Then
                        lowRange = CType(ID, Integer)
                    Else
                        lowRange = 4
                    End If
                End If
                ' The first item processed, and every 600th item after it, reopens the table
                ' through getADSReader(2, ...) to reindex it, then releases the handles.
                If (refreshNow = 0) Then
                    refreshNow = 600
                    bOpen = getADSReader(2, ADSCmd, dt, con)
                    dt.Reindex(&H800)
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        ' A failure while closing the reader is ignored so that the import goes
                        ' on.
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If

                itemClass = New QB_ItemClass
                itemClass.FullName = itemInventoryRet.FullName.GetValue()
                itemClass.ListID = itemInventoryRet.ListID.GetValue()

                itemClass = New QB_ItemClass
                itemClass.itemRet3 = itemInventoryRet

                ' Each item replaces the status form with a new one labelled as a non-part item,
                ' showing its name and position.
                If (itemInventoryRet Is Nothing = False) Then
                    If (frm Is Nothing = False) Then
                        frm.Close()
                        frm = Nothing
                    End If
                    frm = New frmStatus
                    frm.ShowMessage("Processing QuickBooks Inventory [Non-part] Item: " & vbCrLf & itemInventoryRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & count.ToString & " of " & lastRow.ToString, showSummary)
                    ErrMsg = create_NewInventory_For_QuickBooks3(itemInventoryRet, nUserId)
                    ' An exact "Error!" result shows a fixed message without the returned text and
                    ' stops the loop.
                    If (ErrMsg = "Error!") Then
                        MessageBox.Show("Problem inserting Inventory [Non-part] Item data." & vbCrLf & vbCrLf & "Please try again or contact Support.", "QuickBooks - Item Inventory import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit For
                    End If
                    count += 1
                End If
                ' After a stop on error, lastFullName keeps the name of the last item that got
                ' past the error check.
                lastFullName = itemInventoryRet.FullName.GetValue()
                ErrMsg = ""

                ' Both counters drop by one per item, which ends batches and schedules reindexes.
                lowRange -= 1
                refreshNow -= 1

                ' At a batch end the handles are released. A lastID match first reopens the table
                ' and packs it.
                If (lowRange = 0 Or lastID = ID) Then
                    Try

                    Catch ex As Exception

                    End Try
                    If (lastID = ID) Then
                        bOpen = getADSReader(2, ADSCmd, dt, con)
                        dt.PackTable()
                    End If
                    If (ADSCmd Is Nothing = False) Then
                        ADSCmd = Nothing
                    End If
                    If (dt Is Nothing = False) Then
                        Try
                            dt.Close()
                        Catch ex As Exception

                        End Try
                        dt = Nothing
                    End If
                    If (con Is Nothing = False) Then
                        con.Close()
                        con = Nothing
                    End If
                End If
            Next

            ' Reaching the end of the loop, normally or through Exit For, sets both flags True.
            bDone = True
            bError = True
        Catch ex As Exception
            ' This is the only path that returns bError as False; bDone ends the import.
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Error in QuickBooks Get Inventory Data {3}")
            bDone = True
            bError = False
        Finally
            ' Cleanup runs on every exit, including the early Returns and the Catch path.
            If (frm Is Nothing = False) Then
                frm.Close()
                frm = Nothing
            End If
            If (ADSCmd Is Nothing = False) Then
                ADSCmd = Nothing
            End If
            If (dt Is Nothing = False) Then
                Try
                    dt.Close()
                Catch ex As Exception

                End Try
                dt = Nothing
            End If
            If (con Is Nothing = False) Then
                con.Close()
                con = Nothing
            End If
        End Try
    End Sub
End Module
