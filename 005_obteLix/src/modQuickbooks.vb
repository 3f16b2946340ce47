' Pulls customer and item lists from QuickBooks into the local Advantage database through the QBFC
' session manager. Each Import_ entry point asks the user to confirm, then opens one QuickBooks
' session with OpenConnectionBeginSession, which also builds the message-set request. It hands
' that request to a Get routine and closes the session with EndSessionCloseConnection. Each Get
' routine puts one list query into the shared request and reissues it, starting from the name "!",
' passing every response to a matching Fill routine until that routine reports the end. The
' module-level qbSessionManager and booSessionBegun carry the open session between these calls.
' getADSReader opens a separate non-shared database connection with a table-direct reader.
Imports QBFC4Lib
Imports Advantage.Data.Provider

Partial Module modQuickBooks
    Private oForm_QB As New globalClass()

    Private MAX_RETURNED As Integer = 5
    Private country As String = "US"

    ''' <summary>
    ''' True only between a successful BeginSession and the end of the session; both the error
    ''' handler and EndSessionCloseConnection check it before calling EndSession.
    ''' </summary>
    Private booSessionBegun As Boolean

    ''' <summary>
    ''' Shared by every method here: OpenConnectionBeginSession creates it, the Get routines send
    ''' their requests through it, and EndSessionCloseConnection closes it.
    ''' </summary>
    Private qbSessionManager As QBSessionManager
    Private timeLastCustomerSync As Date

    ''' <summary>
    ''' Returns True only when a session is open and msgSetRequest has been built for a supported
    ''' qbXML version. On False the connection has already been closed, so callers must not call
    ''' EndSessionCloseConnection.
    ''' </summary>
    Public Function OpenConnectionBeginSession(ByRef msgSetRequest As IMsgSetRequest) As Boolean
        OpenConnectionBeginSession = False

        Dim bVersionFound As Boolean
        Dim sVersionList() As String
        Dim lLoop As Long


        ' Reset first so that a failure in OpenConnection or BeginSession below leaves the handler
        ' believing no session exists.
        booSessionBegun = False

        On Error GoTo ErrorHandler

        ' Created before any call that can fail, so the error handler can always call
        ' CloseConnection on it.
        qbSessionManager = New QBSessionManager

        qbSessionManager.OpenConnection("", "SING")

        ' omDontCare accepts whichever open mode the running company file is already in.
        qbSessionManager.BeginSession("", ENOpenMode.omDontCare)

        ' Set immediately after BeginSession succeeds, so any later error causes the handler to
        ' end the session as well as close the connection.
        booSessionBegun = True

        sVersionList = qbSessionManager.QBXMLVersionsForSession


        bVersionFound = False

        ' Every element is checked and msgSetRequest is rebuilt on each match, so the request uses
        ' the last matching version in list order. For example, the list "2.1","3.0","4.0" ends
        ' with a 4.0 request. Versions other than 4.0, 3.0 and 2.1 are ignored.
        For lLoop = LBound(sVersionList) To UBound(sVersionList)
            If sVersionList(lLoop) = "4.0" Then
                bVersionFound = True
                msgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 4, 0)
            ElseIf sVersionList(lLoop) = "3.0" Then
                bVersionFound = True
                msgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 3, 0)
            ElseIf sVersionList(lLoop) = "2.1" Then
                bVersionFound = True
                msgSetRequest = qbSessionManager.CreateMsgSetRequest("US", 2, 1)
            End If
        Next

        ' Reached only when no listed version matched. The function then returns False while the
        ' session opened above is still begun.
        If Not bVersionFound Then
            MsgBox("This program only runs against QuickBooks installations " & _
            "which support the 3.0 qbXML specification and above.  Your " & _
            "version of QuickBooks does not support qbXML 3.0 and above")
            OpenConnectionBeginSession = False
            Exit Function
        End If

        OpenConnectionBeginSession = True
        Exit Function

ErrorHandler:
        Dim booResponse As DialogResult

        ' Two specific HRESULTs get their own messages and exit straight away after
        ' CloseConnection. They skip the EndSession step at the bottom even when booSessionBegun
        ' is True.
        If Err.Number = -2147220458 Then
            MessageBox.Show("You must have QuickBooks running with the company" & _
            vbCrLf & "file open to use this program.", "QuickBooks Begin Connection {101}", MessageBoxButtons.OK, MessageBoxIcon.Error)
            qbSessionManager.CloseConnection()
            OpenConnectionBeginSession = False
            Exit Function
        ElseIf Err.Number = -2147220446 Then
            MessageBox.Show("This QuickBooks company file is open in single user mode and" & vbCrLf & _
            "another application is already accessing it.  Please exit the" & _
            vbCrLf & "other application and run this application again.", "QuickBooks Begin Connection {102}", MessageBoxButtons.OK, MessageBoxIcon.Error)
            qbSessionManager.CloseConnection()

            OpenConnectionBeginSession = False
            Exit Function
        Else
            ' Every other error shows the HRESULT in decimal and hex with its description, then
            ' falls through to the shared cleanup below.
            booResponse = MessageBox.Show("There is a problem communicating with QuickBooks.  Please call Support to download a patch file." & vbCrLf & vbCrLf & _
            "HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) & ") " _
            & vbCrLf & vbCrLf & Err.Description, "QuickBooks Begin Connection {103}", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' EndSession is called only if BeginSession had succeeded, so a failure in OpenConnection
        ' goes straight to CloseConnection.
        If booSessionBegun Then
            qbSessionManager.EndSession()
        End If

        qbSessionManager.CloseConnection()

        OpenConnectionBeginSession = False

    End Function

    ''' <summary>
    ''' Ends the session and closes the connection only when booSessionBegun is True. Any failure is
    ''' reported with its HRESULT in decimal and hex instead of being raised to the caller.
    ''' </summary>
    Public Sub EndSessionCloseConnection()
        On Error GoTo ErrorHandler

        If booSessionBegun Then
            qbSessionManager.EndSession()
            qbSessionManager.CloseConnection()
        End If

        Exit Sub

ErrorHandler:
        MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) & ") " _
        & vbCrLf & vbCrLf & Err.Description, vbExclamation + vbOKOnly, "Error in EndSessionCloseConnection")
    End Sub

    ''' <summary>
    ''' Asks the user to confirm, opens a session, runs GetCustomers, and records the sync time only
    ''' when GetCustomers reports success. No, Cancel and any exception do nothing beyond restoring
    ''' the cursor.
    ''' </summary>
    Public Sub Import_CustomersFromQuickBooks()
        Dim response As Integer
        Dim strMessageText As String
        response = 0
        strMessageText = ""
        Dim oMSR As IMsgSetRequest = Nothing


        Try

            strMessageText = "Are you sure that you want to" & " synchronize all Customer records from QuickBooks?" & vbCrLf & "(Only imports from QuickBooks into SING)" & vbCrLf & vbCrLf & "Note:  Please make sure that QuickBooks is open with a company file selected."
            response = MessageBox.Show(strMessageText.ToString, "QuickBooks - Synch Customers", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If response = vbYes Then
                Dim SyncSuccessful As Boolean
                SyncSuccessful = False
                Cursor.Current = Cursors.WaitCursor
                ' When this returns False the connection is already closed, so
                ' EndSessionCloseConnection is called only inside this branch.
                If OpenConnectionBeginSession(oMSR) Then

                    '--- capture current Date/Time
                    Dim d As DateTime = DateTime.Now
                    ' The timestamp is taken before the download starts, so the recorded sync time
                    ' is no later than the moment the query began. SyncSuccessful is passed ByRef
                    ' and comes back True only if the whole paging loop finished without an
                    ' exception.
                    GetCustomers(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                    If SyncSuccessful Then
                        SetLastTimeSync(d)
                        Dim aDateFormats() As String = d.GetDateTimeFormats("G"c)
                    End If
                    EndSessionCloseConnection()
                End If
            ElseIf response = vbNo Then
            End If
        Catch excep As System.Exception
        Finally
            ' Runs on every path, including exceptions caught and discarded above, so the wait
            ' cursor never stays on.
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' nTYPE selects the item list. 1 is parts, 2 services, 3 non-part, 4 assembly and 5 other
    ''' charge, each handled by the GetInventory routine with the same number. Any other value
    ''' leaves the prompt text blank and fetches nothing. If the user confirms, it still opens a
    ''' session and runs the description updates.
    ''' </summary>
    Public Sub Import_InventoryFromQuickBooks(ByVal nTYPE As Integer)
        Dim response As Integer
        Dim sQuery As String
        Dim tQuery As String
        Dim bErr As Boolean
        Dim strMessageText As String
        response = 0
        bErr = False
        strMessageText = ""
        Dim sInvType As String
        sInvType = ""

        Dim oMSR As IMsgSetRequest = Nothing

        Try
            Select Case nTYPE
                Case 1
                    sInvType = "Inventory [Parts] Item List"
                Case 2
                    sInvType = "Inventory [Services] Item List"
                Case 3
                    sInvType = "Inventory [Non-Part] Item List"
                Case 4
                    sInvType = "Inventory [Assembly] Item List"
                Case 5
                    sInvType = "Inventory [Other Charge] Item List"
            End Select

            strMessageText = "Are you sure that you want to" & " synchronize all " & sInvType.ToString & " from QuickBooks?" & vbCrLf & "(Only imports from QuickBooks into SING)" & vbCrLf & vbCrLf & "Note:  Please make sure that QuickBooks is open with a company file selected."
            response = MessageBox.Show(strMessageText.ToString, "QuickBooks - Synch Inventory", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If response = vbYes Then
                Dim SyncSuccessful As Boolean

                Cursor.Current = Cursors.WaitCursor
                If OpenConnectionBeginSession(oMSR) Then

                    Dim d As DateTime = DateTime.Now
                    SyncSuccessful = False
                    ' Uses the same nTYPE mapping as the prompt above. SyncSuccessful stays False
                    ' for an unmatched nTYPE, so no sync time is recorded.
                    Select Case nTYPE
                        Case 1
                            GetInventory1(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                        Case 2
                            GetInventory2(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                        Case 3
                            GetInventory3(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                        Case 4
                            GetInventory4(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                        Case 5
                            GetInventory5(SyncSuccessful, oMSR, globalClass.sUserId.ToString)
                    End Select

                    ' These five updates copy descriptive text from the reference tables onto
                    ' every joined tbInventory row. They run after any fetch and whether or not it
                    ' succeeded. Each result overwrites bErr.
                    sQuery = "UPDATE tbInventory SET cat_name = t2.[cat_name] from tbInventory t1 Inner Join refInventoryCategory t2 ON t1.cat_id = t2.id "
                    bErr = globalClass.GetDataAndUpdate(sQuery, Nothing, "", "", False)

                    sQuery = "UPDATE tbInventory SET desc_status = t2.[desc_status] from tbInventory t1 Inner Join refInventoryStatus t2 ON t1.status = t2.id "
                    bErr = globalClass.GetDataAndUpdate(sQuery, Nothing, "", "", False)

                    sQuery = "UPDATE tbInventory SET desc_location = t2.[desc_location] from tbInventory t1 Inner Join refInventoryLocation t2 ON t1.sLocWarehouse = t2.id "
                    bErr = globalClass.GetDataAndUpdate(sQuery, Nothing, "", "", False)

                    sQuery = "UPDATE tbInventory SET desc_condition = t2.[desc_condition] from tbInventory t1 Inner Join refInventoryCondition t2 ON t1.condition = t2.id "
                    bErr = globalClass.GetDataAndUpdate(sQuery, Nothing, "", "", False)

                    sQuery = "UPDATE tbInventory SET ap_Description = t2.[ap_Description] from tbInventory t1 Inner Join ap_ItemType t2 ON t1.ap_ChartOfAccountId = t2.id "
                    bErr = globalClass.GetDataAndUpdate(sQuery, Nothing, "", "", False)

                    ' The sync time is stored only after a complete fetch. Each GetInventory
                    ' routine sets its flag to True only after its loop ends without an exception.
                    If SyncSuccessful Then
                        SetLastTimeSync(d)
                        Dim aDateFormats() As String = d.GetDateTimeFormats("G"c)
                    End If

                    EndSessionCloseConnection()
                End If
            ElseIf response = vbNo Then
            End If
        Catch excep As System.Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Fetches active inventory-part items in name order. The same request object is reused on each
    ''' pass, and only the FromName start point changes. The ByRef bError comes back True when the
    ''' loop finishes and False when an exception occurs. The callers read that value as success.
    ''' </summary>
    Public Sub GetInventory1(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String
        Dim oItem As IItemInventoryRet
        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oInvReq As IItemInventoryQuery = Nothing

        Try
            ' The request object comes from OpenConnectionBeginSession and may still hold an
            ' earlier query, so it is cleared before this query is appended.
            msgSetRequest.ClearRequests()
            ' roeContinue tells QuickBooks to keep processing the message set after a
            ' request-level error instead of stopping.
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            oInvReq = msgSetRequest.AppendItemInventoryQueryRq()

            oInvReq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)          '  2.0 or higher

            eofFound = False
            ' The first request starts the name range at "!". Each later request starts wherever
            ' FillInventoryData1 leaves sStartLike.
            sStartLike = "!"

            ' Only FillInventoryData1 can end this loop, by setting eofFound. Its updates to
            ' eofFound and sStartLike must reach this routine, or the same range is requested
            ' again and again.
            While Not eofFound
                oInvReq.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)
                FillInventoryData1(msgSetResponse, eofFound, sStartLike, bError, nUserId)
            End While
            ' The flag means success here. It is True when the loop ends normally and reset to
            ' False by the Catch below.
            bError = True
        Catch excep As System.Exception
            ' In a VB Catch block the Err object reflects the caught exception, which is why the
            ' message can show its HRESULT.
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
            & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Item/Inventory Data {1}")
        Finally
            ' Only the local reference to the query is released. The request object itself belongs
            ' to the caller.
            If oInvReq IsNot Nothing Then
                oInvReq = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same paging pattern as GetInventory1, applied to active service items, with each response
    ''' passed to FillInventoryData2.
    ''' </summary>
    Public Sub GetInventory2(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String
        Dim oItem As IItemServiceRet
        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oInvReq As IItemServiceQuery = Nothing
        Try
            msgSetRequest.ClearRequests()
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            oInvReq = msgSetRequest.AppendItemServiceQueryRq()

            oInvReq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)          '  2.0 or higher

            eofFound = False
            sStartLike = "!"

            While Not eofFound
                oInvReq.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)
                FillInventoryData2(msgSetResponse, eofFound, sStartLike, bError, nUserId)
            End While
            bError = True
        Catch excep As System.Exception
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Item/Inventory Data {2}")
        Finally
            If oInvReq IsNot Nothing Then
                oInvReq = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same paging pattern as GetInventory1, applied to active non-inventory items, with each
    ''' response passed to FillInventoryData3.
    ''' </summary>
    Public Sub GetInventory3(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String
        Dim oItem As IItemNonInventoryRet
        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oInvReq As IItemNonInventoryQuery = Nothing
        Try

            msgSetRequest.ClearRequests()
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            oInvReq = msgSetRequest.AppendItemNonInventoryQueryRq()

            oInvReq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)          '  2.0 or higher
            eofFound = False
            sStartLike = "!"

            While Not eofFound
                oInvReq.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)

                FillInventoryData3(msgSetResponse, eofFound, sStartLike, bError, nUserId)
            End While
            bError = True
        Catch excep As System.Exception
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Item/Inventory Data {3}")
        Finally
            If oInvReq IsNot Nothing Then
                oInvReq = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same paging pattern as GetInventory1, applied to active inventory assembly items, with each
    ''' response passed to FillInventoryData4.
    ''' </summary>
    Public Sub GetInventory4(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String
        Dim oItem As IItemInventoryAssemblyRet
        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oInvReq As IItemInventoryAssemblyQuery = Nothing
        Try

            msgSetRequest.ClearRequests()
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            oInvReq = msgSetRequest.AppendItemInventoryAssemblyQueryRq()

            oInvReq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)          '  2.0 or higher

            eofFound = False
            sStartLike = "!"

            While Not eofFound
                oInvReq.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)

                FillInventoryData4(msgSetResponse, eofFound, sStartLike, bError, nUserId)
            End While
            bError = True
        Catch excep As System.Exception
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Item/Inventory Data {4}")
        Finally
            If oInvReq IsNot Nothing Then
                oInvReq = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same paging pattern as GetInventory1, applied to active other-charge items, with each
    ''' response passed to FillInventoryData5.
    ''' </summary>
    Public Sub GetInventory5(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String
        Dim oItem As IItemOtherChargeRet
        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oInvReq As IItemOtherChargeQuery = Nothing

        Try
            ' The With block changes nothing in the flow. Only the OnError line uses its
            ' shorthand, and the other lines name msgSetRequest directly.
            With msgSetRequest
                msgSetRequest.ClearRequests()
                .Attributes.OnError = ENRqOnError.roeContinue
                oInvReq = msgSetRequest.AppendItemOtherChargeQueryRq()

                oInvReq.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)          '  2.0 or higher

                eofFound = False
                sStartLike = "!"

                While Not eofFound
                    oInvReq.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                    msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)
                    FillInventoryData5(msgSetResponse, eofFound, sStartLike, bError, nUserId)
                End While
                bError = True
            End With
        Catch excep As System.Exception
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Item/Inventory Data {5}")
        Finally
            If oInvReq IsNot Nothing Then
                oInvReq = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Pages through active customers in the same way as the inventory routines, starting at the
    ''' name "!". FillCustomerData also receives the request object itself. bError comes back True
    ''' after a normal finish and False after an exception.
    ''' </summary>
    Public Sub GetCustomers(ByRef bError As Boolean, ByVal msgSetRequest As IMsgSetRequest, Optional ByVal nUserId As String = "")
        Dim sStartLike As String

        Dim msgSetResponse As IMsgSetResponse
        Dim eofFound As Boolean

        Dim oCustReq As ICustomerQuery
        Try

            msgSetRequest.ClearRequests()
            msgSetRequest.Attributes.OnError = ENRqOnError.roeContinue
            oCustReq = msgSetRequest.AppendCustomerQueryRq()

            ' Customer queries take their filter through ORCustomerListQuery.CustomerListFilter
            ' rather than the ListFilter used by the item queries.
            oCustReq.ORCustomerListQuery.CustomerListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)

            eofFound = False
            sStartLike = "!"

            While Not eofFound
                oCustReq.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameRangeFilter.FromName.SetValue(sStartLike)
                msgSetResponse = qbSessionManager.DoRequests(msgSetRequest)
                ' As with the inventory loops, only this call can set eofFound and move sStartLike
                ' forward to end the paging.
                FillCustomerData(msgSetResponse, eofFound, sStartLike, bError, nUserId, msgSetRequest)

            End While

            bError = True

        Catch excep As System.Exception
            bError = False
            MsgBox("HRESULT = " & CStr(Err.Number) & " (" & Hex(Err.Number) _
           & ") " & vbCrLf & vbCrLf & Err.Description, vbCritical + vbOKOnly, "Error in QuickBooks Get Customers")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new database connection and a table-direct reader on tbClientInfo when bTYPE is 1,
    ''' or on tbInventory for any other value. The connection, command and reader are returned
    ''' through the ByRef arguments, and the connection is left open for the caller. It returns True
    ''' on success and False on any failure.
    ''' </summary>
    Private Function getADSReader(ByVal bTYPE As Integer, ByRef adsCommand As AdsCommand, ByRef adsReader As AdsExtendedReader, ByRef db_CONN As AdsConnection) As Boolean
        Dim db_ConnStr As String = ""
        ' Nothing converts to False for a Boolean, so every early exit below returns False unless
        ' the function later sets True.
        getADSReader = Nothing

        Try
            db_CONN = New AdsConnection


            ' Only the first "Shared = TRUE" is replaced, matched case-insensitively, to request
            ' an exclusive connection. If the global connection string lacks that exact text, it
            ' is used unchanged.
            db_ConnStr = Replace(globalClass.gCONN, "Shared = TRUE", "Shared = FALSE", 1, 1, CompareMethod.Text)
            db_CONN.ConnectionString = db_ConnStr

            If Not db_CONN Is Nothing Then
                Try
                    db_CONN.Open()
                Catch ex1 As System.Exception
                    MessageBox.Show("Cannot connect exclusively to database in order to import - " + ex1.Message.ToString + vbCrLf + vbCrLf + _
                                    "Please make sure that all users are disconnected and try again or contact Support.", "Import Connect: Fill Inventory Data [1]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' An exclusive open fails while other users hold the database. The function
                    ' then returns False after the message, leaving adsReader and adsCommand
                    ' unassigned.
                    Exit Function
                End Try
            End If
            adsCommand = db_CONN.CreateCommand()
            ' TableDirect makes CommandText a table name rather than SQL, so the reader returns
            ' the whole table.
            adsCommand.CommandType = CommandType.TableDirect
            If bTYPE = 1 Then
                adsCommand.CommandText = "tbClientInfo"
            Else
                adsCommand.CommandText = "tbInventory"
            End If
            adsReader = adsCommand.ExecuteExtendedReader
            ' The record count is computed with filters ignored, but an empty table takes no
            ' special path.
            If adsReader.GetRecordCount(AdsExtendedReader.FilterOption.IgnoreFilters) = 0 Then
            End If
            getADSReader = True
        Catch ex2 As System.Exception
            ' Any failure after the connection opened clears the reader and returns False, but the
            ' connection itself is left as it is.
            adsReader = Nothing
            getADSReader = False
        Finally
            '--- keep open while we process all Customers from QBs ---
        End Try

    End Function
End Module
