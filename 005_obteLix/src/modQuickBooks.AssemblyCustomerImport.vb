' Imports one page of a QBFC query response into local Advantage tables, for three kinds of
' record: inventory assembly items, other-charge items and customers. Each Fill method checks the
' single response in the message set and its response and object types. It then counts the page's
' records for a progress caption and walks the list a second time, passing each record to its
' create routine and showing a new frmStatus for each one. Results go back through the ByRef flags
' bDone and bError and through lastFullName, the full name of the last record read.
' FillCustomerData also reads lastFullName on entry, to skip a page's first record when it repeats
' that name. Along the way each method opens an Advantage reader through getADSReader to reindex
' the local table every 600 records, then releases the reader, command and connection again.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Advantage.Data.Provider
Imports System.Data.SqlClient

Imports Microsoft.Win32

Partial Module modQuickBooks
    ' Declaration at the module level (outside any Sub or Function).

#Region "Copy Inventory QuickBooks Data - 4th type - Assembly"
    ''' <summary>
    ''' Imports one page of inventory assembly items. A missing message set, an empty response list
    ''' or a nonzero status returns with bDone and bError both True. A response or object type other
    ''' than the assembly query returns with both flags as the caller passed them. The flags come
    ''' back True after the loop, whether it ran to the end or stopped on an insert error; an
    ''' exception returns bError False.
    ''' </summary>
    Public Sub FillInventoryData4(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String)

        'Add New Data For Inventory Items

        Dim adsCmd As AdsCommand

        Dim myReader As AdsExtendedReader

        Dim adsConn As AdsConnection

        Dim vReturn As String

        ' The form is created at declaration so the Finally block has one to close, even on the
        ' early Exit Sub paths before the loop.
        Dim f As New frmStatus
        Dim j As Integer
        Dim nPageCount As Long
        vReturn = ""

        Dim vQuickBooks_Name As String
        vQuickBooks_Name = "!"

        j = 1

        Dim nQuickBooks_RecCount As Integer

        Dim nLocal_QuickBooks_RecCount As Integer
        nLocal_QuickBooks_RecCount = 0

        Dim nCounter As Integer
        nCounter = 0

        Dim loadingConnection As Boolean
        loadingConnection = False
        ' The first reindex block closes and clears this connection; the Finally block closes it
        ' only if it is still set.
        adsConn = New AdsConnection

        Try
            Dim response As QBFC4Lib.IResponse
            Dim itemRet As QBFC4Lib.IItemInventoryAssemblyRet
            Dim itemList As QBFC4Lib.IItemInventoryAssemblyRetList

            ' An absent message set or an empty response list ends the import as an error; only
            ' the first response in the list is read below.
            If (msgSetResponse Is Nothing) Or (msgSetResponse.ResponseList Is Nothing) Or (msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Exit Sub
            End If


            Dim responseList As QBFC4Lib.IResponseList
            responseList = msgSetResponse.ResponseList
            response = responseList.GetAt(0) ''only have one

            'If the status code is something other than success, inform the user
            If Not (response Is Nothing) Then
                ' A nonzero StatusCode is shown to the user with its StatusMessage and ends the
                ' import as an error.
                If Not (response.StatusCode = 0) Then
                    MsgBox("Retrieving QuickBooks Item/Inventory Data unexpexcted Error - " & response.StatusMessage, MsgBoxStyle.OkOnly, Nothing)
                    bDone = True
                    bError = True
                    Exit Sub
                End If
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Or response.Detail.Type Is Nothing) Then
                bDone = True
                bError = True
                Exit Sub
            End If
            'Get what was returned for this response
            Dim responseType As QBFC4Lib.ENResponseType
            responseType = response.Type.GetValue()

            'Check the response for the correct response type
            Dim returnedType As QBFC4Lib.IQBBase
            returnedType = response.Detail
            Dim returnedObjectType As QBFC4Lib.ENObjectType
            returnedObjectType = returnedType.Type.GetValue()

            ' Only an assembly query response carrying an assembly list is processed; any other
            ' pair exits without setting bDone or bError.
            If (responseType = QBFC4Lib.ENResponseType.rtItemInventoryAssemblyQueryRs) And (returnedObjectType = QBFC4Lib.ENObjectType.otItemInventoryAssemblyRetList) Then
                itemList = response.Detail
            Else
                Exit Sub
            End If
            Dim returnedCount As Short
            Dim retCount As Short
            Dim i As Short
            returnedCount = 0
            retCount = 0
            ' All three counters start at zero. nQuickBooks_RecCount is not assigned again in this
            ' method, and nLocal_QuickBooks_RecCount at zero makes the first record trigger a
            ' reindex.
            nQuickBooks_RecCount = returnedCount
            nCounter = returnedCount
            nLocal_QuickBooks_RecCount = returnedCount

            returnedCount = itemList.Count
            ' nPageCount is set to the number of records in this batch. It caps nCounter below and
            ' appears in the pack test further down.
            nPageCount = returnedCount
            ' A page shorter than MAX_RETURNED is taken as the last one, so bDone is set before
            ' any record is read; a full page leaves bDone as it came in.
            If Not (returnedCount >= MAX_RETURNED) Then
                bDone = True
            End If
            ' nCounter is the number of records left before the next release block, capped at 4.
            ' For a 10-record page it runs 4, 4, 2: the block fires after records 4 and 8, and the
            ' count is 2 when the loop ends.
            If nPageCount < 4 Then
                nCounter = CInt(nPageCount)
            Else
                nCounter = 4
            End If

            'Count the items that will be processed
            For i = 0 To (returnedCount - 1)
                ' This first pass writes nothing; it only counts the non-null records into
                ' retCount, the total shown in every progress caption.
                itemRet = itemList.GetAt(i)
                If itemRet Is Nothing And itemRet.FullName Is Nothing And itemRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                Dim myItem As New QB_ItemClass
                myItem.itemRet4 = itemRet

                If Not itemRet Is Nothing Then
                    retCount = retCount + 1
                End If
            Next

            ' The second pass does the import, one record at a time, in the order the response
            ' lists them.
            For i = 0 To (returnedCount - 1)
                itemRet = itemList.GetAt(i)
                If itemRet Is Nothing And itemRet.FullName Is Nothing And itemRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                ' Refills the counter after the release block fired on the previous record.
                If nCounter = 0 Then
                    If nPageCount < 4 Then
                        nCounter = CInt(nPageCount)
                    Else
                        nCounter = 4
                    End If
                End If

                ' The counter is zero on the first record and then every 600 records, so the local
                ' table is reindexed before any insert and again before record 601 of a
                ' 1000-record page. The reader, command and connection are released right away, so
                ' none of them stays open across the inserts.
                If nLocal_QuickBooks_RecCount = 0 Then
                    nLocal_QuickBooks_RecCount = 600
                    ' The first argument is 2 in both inventory methods and 1 for customers.
                    ' Reindex relies on getADSReader having set myReader; if it has not, the call
                    ' throws and the Catch reports it.
                    loadingConnection = getADSReader(2, adsCmd, myReader, adsConn)
                    myReader.Reindex(2048)

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            ' Close errors are swallowed so that the connection below is still
                            ' closed.
                            myReader.Close()
                        Catch e As Exception
                        End Try
                        myReader = Nothing
                    End If

                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing
                    End If
                End If

                'Save Current Updating Stock Item Full Detail into Object'
                Dim newItem_QBook4 As New QB_ItemClass
                ' FullName and ListID are read through GetValue, so a record that lacks them
                ' throws here and ends in the Catch.
                newItem_QBook4.FullName = itemRet.FullName.GetValue()
                newItem_QBook4.ListID = itemRet.ListID.GetValue
                newItem_QBook4 = New QB_ItemClass
                newItem_QBook4.itemRet4 = itemRet

                If Not itemRet Is Nothing Then
                    ' The previous record's status form is closed before a new one opens, so only
                    ' one caption is on screen at a time.
                    If Not f Is Nothing Then
                        f.Close()
                        f = Nothing
                    End If
                    f = New frmStatus
                    With f
                        ' j counts records inserted so far plus one, so the first caption reads
                        ' "#1 of N", where N is retCount from the counting pass.
                        .ShowMessage("Processing QuickBooks Inventory [Assembly] Item: " & vbCrLf & itemRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & j.ToString & " of " & retCount.ToString, False)
                    End With

                    'go to insert into local table
                    vReturn = create_NewInventory_For_QuickBooks4(itemRet, nUserId)

                    ' The create routine reports failure with the string "Error!". The rest of the
                    ' page is then skipped through gotDeposit2, and lastFullName keeps the
                    ' previous record's name because the update below is never reached.
                    If vReturn = "Error!" Then
                        MessageBox.Show("Problem inserting Inventory [Assembly] Item data." & vbNewLine & vbNewLine & "Please try again or contact Support.", "QuickBooks - Item Inventory import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        GoTo gotDeposit2
                    End If
                    j = j + 1
                End If

                ' Set for every record processed, so after a normal finish it holds the full name
                ' of the page's last record.
                lastFullName = itemRet.FullName.GetValue()

                vReturn = ""
                nCounter = nCounter - 1
                nLocal_QuickBooks_RecCount = nLocal_QuickBooks_RecCount - 1
                ' The block releases the command, reader and connection whenever nCounter reaches
                ' zero. When nQuickBooks_RecCount equals nPageCount, it first reopens the table
                ' and packs it.
                If (nCounter = 0) Or nQuickBooks_RecCount = nPageCount Then
                    Try
                    Catch e As Exception
                    End Try

                    If nQuickBooks_RecCount = nPageCount Then
                        loadingConnection = getADSReader(2, adsCmd, myReader, adsConn)
                        myReader.PackTable()
                    End If

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            myReader.Close()
                        Catch e As Exception
                            ''no need to throw it back
                        End Try

                        myReader = Nothing
                    End If
                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing

                    End If
                End If
            Next

' The loop's normal end and an insert failure both arrive here, so both return bDone and bError
' True.
gotDeposit2:
            bDone = True
            bError = True
        Catch e As Exception
            ' Err is filled from the caught exception, so its number is shown both in decimal and
            ' in hex.
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical, "Error in QuickBooks Get Inventory Data {4}")
            ' After an exception bError comes back False, and bDone ends the import.
            bDone = True
            bError = False
        Finally
            ' Runs on every exit, including the early Exit Sub paths and the jump to gotDeposit2.
            ' It closes the last status form and releases any handle still set.
            If Not f Is Nothing Then
                f.Close()
                f = Nothing
            End If
            If Not adsCmd Is Nothing Then
                adsCmd = Nothing
            End If

            If Not myReader Is Nothing Then
                Try
                    myReader.Close()
                Catch e As Exception
                End Try
                myReader = Nothing
            End If

            If Not adsConn Is Nothing Then
                adsConn.Close()
                adsConn = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "Copy Inventory QuickBooks Data - 5th type - OthcharItem"
    ''' <summary>
    ''' Follows FillInventoryData4 step for step for other-charge items. It reads
    ''' IItemOtherChargeRet records, keeps them in itemRet5 and inserts each one through
    ''' create_NewInventory_For_QuickBooks5, with getADSReader again given 2. The flag outcomes
    ''' match: missing data or a nonzero status returns bDone and bError True, a wrong response type
    ''' returns both untouched, and an exception returns bError False.
    ''' </summary>
    Public Sub FillInventoryData5(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String)

        'Add New Data For Inventory Items

        Dim adsCmd As AdsCommand

        Dim myReader As AdsExtendedReader

        Dim adsConn As AdsConnection

        Dim vReturn As String

        ' Created up front so that the Finally block always has a form to close, even when the
        ' method leaves before the loop.
        Dim f As New frmStatus
        Dim j As Integer
        Dim nPageCount As Long
        vReturn = ""

        Dim vQuickBooks_Name As String
        vQuickBooks_Name = "!"

        j = 1

        Dim nQuickBooks_RecCount As Integer

        Dim nLocal_QuickBooks_RecCount As Integer
        nLocal_QuickBooks_RecCount = 0

        Dim nCounter As Integer
        nCounter = 0

        Dim loadingConnection As Boolean
        loadingConnection = False
        adsConn = New AdsConnection

        Try
            Dim response As QBFC4Lib.IResponse
            Dim itemRet As QBFC4Lib.IItemOtherChargeRet
            Dim itemList As QBFC4Lib.IItemOtherChargeRetList

            If (msgSetResponse Is Nothing) Or (msgSetResponse.ResponseList Is Nothing) Or (msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Exit Sub
            End If


            Dim responseList As QBFC4Lib.IResponseList
            responseList = msgSetResponse.ResponseList
            response = responseList.GetAt(0) ''only have one

            'If the status code is something other than success, inform the user
            If Not (response Is Nothing) Then
                If Not (response.StatusCode = 0) Then
                    MsgBox("Retrieving QuickBooks Item/Inventory Data unexpexcted Error - " & response.StatusMessage, MsgBoxStyle.OkOnly, Nothing)
                    bDone = True
                    bError = True
                    Exit Sub
                End If
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing Or response.Detail.Type Is Nothing) Then
                bDone = True
                bError = True
                Exit Sub
            End If
            'Get what was returned for this response
            Dim responseType As QBFC4Lib.ENResponseType
            responseType = response.Type.GetValue()

            'Check the response for the correct response type
            Dim returnedObjectType As QBFC4Lib.ENObjectType
            ' The object type is read straight from response.Detail; the guard just above has
            ' already ruled out a missing Detail or Detail.Type.
            returnedObjectType = response.Detail.Type.GetValue()

            ' Any other response and object type pair returns with bDone and bError as passed in.
            If (responseType = QBFC4Lib.ENResponseType.rtItemOtherChargeQueryRs) And (returnedObjectType = QBFC4Lib.ENObjectType.otItemOtherChargeRetList) Then
                itemList = response.Detail
            Else
                Exit Sub
            End If
            Dim returnedCount As Short
            Dim retCount As Short
            Dim i As Short
            returnedCount = 0
            retCount = 0
            nQuickBooks_RecCount = returnedCount
            nCounter = returnedCount
            nLocal_QuickBooks_RecCount = returnedCount

            returnedCount = itemList.Count
            nPageCount = returnedCount
            ' Only a short page sets bDone here; nothing in this method clears it, so a full page
            ' keeps the caller's value.
            If Not (returnedCount >= MAX_RETURNED) Then
                bDone = True
            End If
            If nPageCount < 4 Then
                nCounter = CInt(nPageCount)
            Else
                nCounter = 4
            End If

            'Count the items that will be processed
            For i = 0 To (returnedCount - 1)
                ' Counting pass only: retCount becomes the caption total, and no record is
                ' inserted yet.
                itemRet = itemList.GetAt(i)
                If itemRet Is Nothing And itemRet.FullName Is Nothing And itemRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                Dim myItem As New QB_ItemClass
                myItem.itemRet5 = itemRet

                If Not itemRet Is Nothing Then
                    retCount = retCount + 1
                End If
            Next

            For i = 0 To (returnedCount - 1)
                itemRet = itemList.GetAt(i)
                If itemRet Is Nothing And itemRet.FullName Is Nothing And itemRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                If nCounter = 0 Then
                    If nPageCount < 4 Then
                        nCounter = CInt(nPageCount)
                    Else
                        nCounter = 4
                    End If
                End If

                ' True on the first record and after every 600 more, so a 700-record page is
                ' reindexed before records 1 and 601.
                If nLocal_QuickBooks_RecCount = 0 Then
                    nLocal_QuickBooks_RecCount = 600
                    ' The reader, command and connection opened for the reindex are all released
                    ' before the first insert.
                    loadingConnection = getADSReader(2, adsCmd, myReader, adsConn)
                    myReader.Reindex(2048)

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            myReader.Close()
                        Catch e As Exception
                        End Try
                        myReader = Nothing
                    End If

                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing
                    End If
                End If

                'Save Current Updating Stock Item Full Detail into Object'
                Dim newItem_QBook5 As New QB_ItemClass
                newItem_QBook5.FullName = itemRet.FullName.GetValue()
                newItem_QBook5.ListID = itemRet.ListID.GetValue
                newItem_QBook5 = New QB_ItemClass
                newItem_QBook5.itemRet5 = itemRet

                If Not itemRet Is Nothing Then
                    If Not f Is Nothing Then
                        f.Close()
                        f = Nothing
                    End If
                    f = New frmStatus
                    With f
                        ' The caption shows the item name and its position, with j counting only
                        ' inserted items.
                        .ShowMessage("Processing QuickBooks Inventory [Other Charge] Item: " & vbCrLf & itemRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & j.ToString & " of " & retCount.ToString, False)
                    End With

                    'go to insert into local table
                    vReturn = create_NewInventory_For_QuickBooks5(itemRet, nUserId)

                    ' On "Error!" the remaining items of the page are skipped, and lastFullName
                    ' keeps the previous item's name.
                    If vReturn = "Error!" Then
                        MessageBox.Show("Problem inserting Inventory [Other Charge] Item data." & vbNewLine & vbNewLine & "Please try again or contact Support.", "QuickBooks - Item Inventory import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        GoTo gotDeposit2
                    End If
                    j = j + 1
                End If

                ' Updated after each processed item, so it names the last item read on this page.
                lastFullName = itemRet.FullName.GetValue()

                vReturn = ""
                nCounter = nCounter - 1
                nLocal_QuickBooks_RecCount = nLocal_QuickBooks_RecCount - 1
                ' With nCounter refilled to at most 4, the handles are released at least every
                ' fourth record.
                If (nCounter = 0) Or nQuickBooks_RecCount = nPageCount Then
                    Try
                    Catch e As Exception
                    End Try

                    If nQuickBooks_RecCount = nPageCount Then
                        loadingConnection = getADSReader(2, adsCmd, myReader, adsConn)
                        myReader.PackTable()
                    End If

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            myReader.Close()
                        Catch e As Exception
                            ''no need to throw it back
                        End Try

                        myReader = Nothing
                    End If
                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing

                    End If
                End If
            Next

' Reached after the last item and after an insert failure alike; both paths return bDone and
' bError True.
gotDeposit2:
            bDone = True
            bError = True
        Catch e As Exception
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical, "Error in QuickBooks Get Inventory Data {5}")
            bDone = True
            ' An exception ends the import with bError False, unlike the other exits, which return
            ' True.
            bError = False
        Finally
            ' Cleans up on every exit path, early returns included, closing the last form and any
            ' open handle.
            If Not f Is Nothing Then
                f.Close()
                f = Nothing
            End If
            If Not adsCmd Is Nothing Then
                adsCmd = Nothing
            End If

            If Not myReader Is Nothing Then
                Try
                    myReader.Close()
                Catch e As Exception
                End Try
                myReader = Nothing
            End If

            If Not adsConn Is Nothing Then
                adsConn.Close()
                adsConn = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "Copy Customer QuickBooks Data"
    ''' <summary>
    ''' Imports one page of customers. It differs from the inventory methods in three ways. A
    ''' response or object type other than the customer query ends the import with both flags True.
    ''' The page's first record is skipped when its full name equals lastFullName on entry.
    ''' Sub-customers, the records with a ParentRef, are read but not inserted. Each inserted
    ''' customer goes to create_NewCustomer_For_QuickBooks together with msgSetRequest, and
    ''' getADSReader is called with 1 here instead of 2.
    ''' </summary>
    Public Sub FillCustomerData(ByRef msgSetResponse As QBFC4Lib.IMsgSetResponse, ByRef bDone As Boolean, ByRef lastFullName As String, ByRef bError As Boolean, ByVal nUserId As String, ByVal msgSetRequest As QBFC4Lib.IMsgSetRequest)

        'Add New Data For Customers

        Dim adsCmd As AdsCommand

        Dim myReader As AdsExtendedReader

        Dim adsConn As AdsConnection

        Dim vReturn As String

        ' Created at declaration so that the Finally block has a form to close on every exit.
        Dim f As New frmStatus
        Dim j As Integer
        j = 1
        Dim nPageCount As Long
        vReturn = ""

        Dim nQuickBooks_RecCount As Integer

        Dim nLocal_QuickBooks_RecCount As Integer
        nLocal_QuickBooks_RecCount = 0

        Dim nCounter As Integer
        nCounter = 0

        Dim loadingConnection As Boolean
        loadingConnection = False
        adsConn = New AdsConnection

        Try
            Dim response As QBFC4Lib.IResponse
            Dim customerRet As QBFC4Lib.ICustomerRet
            Dim customerList As QBFC4Lib.ICustomerRetList

            'Check the Response for an "error-type status code" before initializing our list
            If (msgSetResponse Is Nothing) Or (msgSetResponse.ResponseList Is Nothing) Or (msgSetResponse.ResponseList.Count <= 0) Then
                bDone = True
                bError = True
                Exit Sub
            End If

            Dim responseList As QBFC4Lib.IResponseList
            responseList = msgSetResponse.ResponseList
            response = responseList.GetAt(0) ''only have one

            'If the status code is something other than success, inform the user
            If Not (response Is Nothing) Then
                If Not (response.StatusCode = 0) Then
                    MessageBox.Show("Retrieving QuickBooks Customer Data unexpexcted Error - " & response.StatusMessage, "Import Customers from QuickBooks", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bDone = True
                    bError = True
                    Exit Sub
                End If
            End If
            If (response Is Nothing Or response.Type Is Nothing Or response.Detail Is Nothing) Then
                bDone = True
                bError = True
                Exit Sub
            End If
            'Get what was returned for this response
            Dim responseType As QBFC4Lib.ENResponseType
            responseType = response.Type.GetValue()

            'Check the response for the correct response type
            Dim returnedObjectType As QBFC4Lib.ENObjectType
            returnedObjectType = response.Detail.Type.GetValue()

            If (responseType = QBFC4Lib.ENResponseType.rtCustomerQueryRs) And (returnedObjectType = QBFC4Lib.ENObjectType.otCustomerRetList) Then
                customerList = response.Detail
            Else
                ' Here a wrong type counts as an error: both flags are set True, where the
                ' inventory methods return with them untouched.
                bDone = True
                bError = True
                Exit Sub
            End If
            Dim returnedCount As Short
            Dim retCount As Short
            Dim i As Short
            Dim myCustomer As QB_CustomerClass
            returnedCount = 0
            retCount = 0
            nQuickBooks_RecCount = returnedCount
            nCounter = returnedCount
            nLocal_QuickBooks_RecCount = returnedCount

            returnedCount = customerList.Count
            nPageCount = returnedCount
            ' Fewer records than MAX_RETURNED marks this as the last page of customers.
            If returnedCount < MAX_RETURNED Then
                bDone = True
            End If
            If nPageCount < 4 Then
                nCounter = CInt(nPageCount)
            Else
                nCounter = 4
            End If

            'Count the top level customers that will be processed (the first one was already processed)
            For i = 0 To (returnedCount - 1)
                customerRet = customerList.GetAt(i)
                ' Because this pass runs over the whole page first, a record without FullName or
                ' ListID stops the page before any customer on it is inserted.
                If customerRet Is Nothing Or customerRet.FullName Is Nothing Or customerRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                ' A page's first record is left out of the count as well as the import when it is
                ' the customer the page starts from (lastFullName), already imported with the page
                ' before, so "#j of retCount" covers only the new top-level customers.
                If i <> 0 Or customerRet.FullName.GetValue() <> lastFullName Then
                    myCustomer = New QB_CustomerClass
                    myCustomer.customerRet = customerRet
                    ' Only top-level customers are counted, matching what the import pass inserts.
                    ' A 50-record page with 5 jobs and a repeated top-level first customer ends at
                    ' "#44 of 44".
                    If customerRet.ParentRef Is Nothing Then
                        retCount = retCount + 1
                    End If
                End If
            Next

            For i = 0 To (returnedCount - 1)
                customerRet = customerList.GetAt(i)
                If customerRet Is Nothing Or customerRet.FullName Is Nothing Or customerRet.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If

                If nCounter = 0 Then
                    If nPageCount < 4 Then
                        nCounter = CInt(nPageCount)
                    Else
                        nCounter = 4
                    End If
                End If

                If nLocal_QuickBooks_RecCount = 0 Then
                    nLocal_QuickBooks_RecCount = 600
                    ' The customer table is reindexed on the first record and every 600 records
                    ' after, with all handles released before inserting.
                    loadingConnection = getADSReader(1, adsCmd, myReader, adsConn)
                    myReader.Reindex(2048)

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            myReader.Close()
                        Catch e As Exception
                        End Try
                        myReader = Nothing
                    End If

                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing
                    End If
                End If

                ' That first record still goes through gotDeposit, so lastFullName and both
                ' counters advance for it.
                If i = 0 And customerRet.FullName.GetValue() = lastFullName Then GoTo gotDeposit

                myCustomer = New QB_CustomerClass
                myCustomer.customerRet = customerRet

                'Sub customers (jobs) are not imported
                If Not (customerRet.ParentRef Is Nothing) Then GoTo gotDeposit

                If Not f Is Nothing Then
                    f.Close()
                    f = Nothing
                End If
                f = New frmStatus
                With f
                    ' j moves only for inserted customers, so skipped jobs and the repeated first
                    ' record do not advance the caption.
                    .ShowMessage("Processing QuickBooks Customer: " & vbCrLf & customerRet.Name.GetValue.ToString & vbCrLf & vbCrLf & "#" & j.ToString & " of " & retCount.ToString, False)
                End With

                'go to insert into local table
                vReturn = create_NewCustomer_For_QuickBooks(customerRet, nUserId, msgSetRequest)

                ' An insert failure skips the rest of the page; lastFullName is not updated for
                ' this customer, because the jump passes over gotDeposit.
                If vReturn = "Error!" Then
                    MessageBox.Show("Problem inserting Customer data." & vbNewLine & vbNewLine & "Please try again or contact Support.", "QuickBooks - Customer import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GoTo gotDeposit2
                End If
                j = j + 1

' Skipped records (the page's starting customer and jobs) land here too, so lastFullName always names the last record
' read, imported or not.
gotDeposit:
                lastFullName = customerRet.FullName.GetValue()
                vReturn = ""

                ' Counted per record read, jobs and skipped records included, so the release block
                ' still fires every fourth record.
                nCounter = nCounter - 1
                nLocal_QuickBooks_RecCount = nLocal_QuickBooks_RecCount - 1
                ' Releases the command, reader and connection when nCounter runs out. When
                ' nQuickBooks_RecCount equals nPageCount, it first packs the customer table
                ' through getADSReader with 1.
                If (nCounter = 0) Or nQuickBooks_RecCount = nPageCount Then
                    Try
                    Catch e As Exception
                    End Try

                    If nQuickBooks_RecCount = nPageCount Then
                        loadingConnection = getADSReader(1, adsCmd, myReader, adsConn)
                        myReader.PackTable()
                    End If

                    If Not adsCmd Is Nothing Then
                        adsCmd = Nothing
                    End If

                    If Not myReader Is Nothing Then
                        Try
                            myReader.Close()
                        Catch e As Exception
                            ''no need to throw it back
                        End Try

                        myReader = Nothing
                    End If
                    If Not adsConn Is Nothing Then
                        adsConn.Close()
                        adsConn = Nothing

                    End If
                End If
            Next

' Both the loop's normal end and an insert failure end here, returning bDone and bError True.
gotDeposit2:
            bDone = True
            bError = True
        Catch e As Exception
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical, "Error in QuickBooks Get Customer Data")
            bDone = True
            ' After an exception the import stops with bDone True and bError False.
            bError = False
        Finally
            ' Runs however the method ends, closing the last status form and releasing any handle
            ' that is still set.
            If Not f Is Nothing Then
                f.Close()
                f = Nothing
            End If
            If Not adsCmd Is Nothing Then
                adsCmd = Nothing
            End If

            If Not myReader Is Nothing Then
                Try
                    myReader.Close()
                Catch e As Exception
                End Try
                myReader = Nothing
            End If

            If Not adsConn Is Nothing Then
                adsConn.Close()
                adsConn = Nothing
            End If
        End Try
    End Sub
#End Region

End Module
