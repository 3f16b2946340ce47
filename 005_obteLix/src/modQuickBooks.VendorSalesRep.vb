' Finds or creates a vendor and a sales rep in QuickBooks through QBFC request message sets that
' the module's qbSessionManager sends, and hands back each one's ListID and name through ByRef
' arguments. Both functions reuse the caller's request message set and clear it before each
' request. Each response is therefore read at index 0. The sales rep lookup reads its key from the
' tbEmployees row and writes a newly linked ListID back to that row through globalClass. Failures
' show a message box and blank the returned ListID. Option Strict Off lets the untyped response
' Detail be assigned straight to typed QBFC interfaces.
Option Strict Off
Option Explicit On

Partial Module modQuickBooks

#Region "Private Structure Declarations"

#End Region

#Region "Public Function(s) - General QuickBooks Functions"
    ''' <summary>
    ''' Looks up the vendor whose full name is ap_Vendor_Name. On a zero status it returns the first
    ''' match's ListID and CompanyName. On any nonzero status it adds an active vendor with that
    ''' name and returns the new ListID and Name. The Finally block decides whether a problem is
    ''' reported.
    ''' </summary>
    Public Function QB_SalesVendorExists(ByRef sVendor_ListId As String, ByRef sVendor_Name As String, ByVal ap_Vendor_Name As String, ByVal ap_Vendor_Type As String, ByVal requestMsgSet As QBFC4Lib.IMsgSetRequest) As Boolean
        Dim bExists As Boolean = False
        ' Problem flag. Finally shows a message and blanks both outputs when it is set. The query
        ' or add sets it when a response has missing parts, the Catch sets it, and a successful
        ' add clears it.
        Dim bMb As Boolean = False
        Dim bAdded As Boolean = False
        Dim sErrMsg As String = ""
        Dim lErrCode As Long = 0&
        Dim responseMsgSet As QBFC4Lib.IMsgSetResponse
        '***********************************************************************************
        'Check for the Sales Vendor and whether it's already exists in QB or not
        '***********************************************************************************	
        Try
            ' Returns without a message, because bMb is still False when Finally runs.
            If (requestMsgSet Is Nothing) Then Return False
            ' DoRequests sends every request still in the set, so leftovers from an earlier call
            ' must be removed first.
            requestMsgSet.ClearRequests()
            ' Asks QuickBooks to keep processing after an error, so problems come back as a status
            ' code in the response.
            requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
            '************************************************
            Dim vendorQueryRq As QBFC4Lib.IVendorQuery = requestMsgSet.AppendVendorQueryRq
            '***********************************************************************************
            'Using "Full Name" argument for querying vendors in QuickBook data file.
            '***********************************************************************************
            vendorQueryRq.ORVendorListQuery.FullNameList.Add(ap_Vendor_Name.ToString())
            '***********************************************************************************
            'Executing all QuickBooks requests added into the request message set.
            '***********************************************************************************
            Dim vendorQueryRs As QBFC4Lib.IMsgSetResponse = qbSessionManager.DoRequests(requestMsgSet)
            ' The set holds a single query, so its response is the first item in the list.
            Dim vendorQueryRqResponse As QBFC4Lib.IResponse = vendorQueryRs.ResponseList.GetAt(0)
            ' A query that finds no vendor can come back without Detail, which raises bMb here. A
            ' successful add later clears it at the reset below.
            If (vendorQueryRqResponse Is Nothing) Or (vendorQueryRqResponse.Type Is Nothing) Or (vendorQueryRqResponse.Detail Is Nothing) Then bMb = True
            ' Status 0 means the query matched. Any other status, whether no match or an error,
            ' falls through to adding the vendor.
            If vendorQueryRqResponse.StatusCode = 0 Then
                Dim sFind_ListId As String = ""
                Dim vendorRetList As QBFC4Lib.IVendorRetList = vendorQueryRqResponse.Detail
                ' Only the first returned vendor is used; the query carries one name, so extra
                ' matches are ignored.
                If (vendorRetList.GetAt(0).ListID IsNot Nothing) Then
                    sVendor_ListId = vendorRetList.GetAt(0).ListID.GetValue().ToString()
                Else
                    sVendor_ListId = ""
                End If

                ' The returned name comes from CompanyName here, but from Name in the add branch.
                ' Both hold ap_Vendor_Name when the vendor is created here.
                If (vendorRetList.GetAt(0).CompanyName IsNot Nothing) Then
                    sVendor_Name = vendorRetList.GetAt(0).CompanyName.GetValue().ToString()
                Else
                    sVendor_Name = ""
                End If

                If (vendorRetList IsNot Nothing) Then
                    vendorRetList = Nothing
                End If
            Else
                '***********************************************************************************
                'Clear the message set request.
                '***********************************************************************************
                requestMsgSet.ClearRequests()
                ' Emptying the set drops the query, so the add is the only request sent and
                ' GetAt(0) returns its response.
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                '************************************************
                'Adding a Sales Vendor into QuickBooks data file.
                '************************************************
                Dim vendorAddRq As QBFC4Lib.IVendorAdd = requestMsgSet.AppendVendorAddRq
                '***********************************************************************************
                'Setting the attributes and value for vendor name elements.
                '***********************************************************************************
                vendorAddRq.CompanyName.SetValue(ap_Vendor_Name.ToString())
                ' Contact is set twice. The later value, ap_Vendor_Type, is the one sent.
                vendorAddRq.Contact.SetValue(ap_Vendor_Name.ToString())
                vendorAddRq.Name.SetValue(ap_Vendor_Name.ToString())
                vendorAddRq.Contact.SetValue(ap_Vendor_Type.ToString())
                vendorAddRq.IsActive.SetValue(True)
                bAdded = True

                If (vendorQueryRqResponse IsNot Nothing) Then
                    vendorQueryRqResponse = Nothing
                End If
                If (vendorQueryRs IsNot Nothing) Then
                    vendorQueryRs = Nothing
                End If

                ' The add is sent in its own round trip, after the query's response objects are
                ' released.
                responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
                Dim vendorAddRsResponse As QBFC4Lib.IResponse
                ' A missing response becomes Nothing here instead of jumping straight to the outer
                ' Catch.
                Try
                    vendorAddRsResponse = responseMsgSet.ResponseList.GetAt(0)
                Catch excpt As Exception
                    vendorAddRsResponse = Nothing
                End Try

                If (vendorAddRsResponse Is Nothing) Or (vendorAddRsResponse.Type Is Nothing) Or (vendorAddRsResponse.Detail Is Nothing) Then bMb = True
                ' Only a status-0 add fills the outputs. Otherwise they keep their earlier values,
                ' or Finally blanks them when bMb is set.
                If vendorAddRsResponse.StatusCode = 0 Then
                    Dim vendorRet As QBFC4Lib.IVendorRet = vendorAddRsResponse.Detail
                    If (vendorRet.ListID IsNot Nothing) Then
                        sVendor_ListId = vendorRet.ListID.GetValue().ToString()
                    Else
                        sVendor_ListId = ""
                    End If

                    If (vendorRet.Name IsNot Nothing) Then
                        sVendor_Name = vendorRet.Name.GetValue().ToString()
                    Else
                        sVendor_Name = ""
                    End If
                    ' Resets the flag the query may have raised at the not-found check, so a
                    ' vendor that was missing but is now created is not reported as a problem.
                    bMb = False
                End If
            End If

            If (vendorQueryRqResponse IsNot Nothing) Then
                vendorQueryRqResponse = Nothing
            End If
            If (vendorQueryRs IsNot Nothing) Then
                vendorQueryRs = Nothing
            End If
        Catch excpt As Exception
            ' Marking a problem makes Finally show the message as well.
            bMb = True
            sVendor_ListId = ""
            sVendor_Name = ""
        Finally
            ' Finally also runs after the early Return False, but bMb is False there, so no
            ' message appears.
            If bMb Then
                MessageBox.Show("Problem checking the Vendor information in order to Add Invoice record.", "QuickBooks - Vendor Exists Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sVendor_ListId = ""
                sVendor_Name = ""
            End If
        End Try

    End Function
    ''' <summary>
    ''' Resolves the QuickBooks sales rep for employee nSalesRepId. It first queries by the ListID
    ''' stored in tbEmployees. If that fails, it queries by the employee's initials. If no rep is
    ''' found at all, it adds a new rep linked to the employee's QuickBooks employee record. A
    ''' ListID that was newly found or created is saved back to tbEmployees. The caller receives the
    ''' ListID and, in sSalesRep_Name, the rep's Initial value.
    ''' </summary>
    Public Function QB_SalesRepExists(ByRef sSalesRep_ListId As String, ByRef sSalesRep_Name As String, ByVal nSalesRepId As Long, ByVal requestMsgSet As QBFC4Lib.IMsgSetRequest) As Boolean
        Dim bSaveListId As Boolean = False
        ' Problem flag. It is set by responses with missing parts, cleared by a successful add,
        ' and shown as a message near the end.
        Dim bProbl As Boolean = False
        Dim sSql As String = ""
        Dim sEmployeeName As String = ""
        Dim sFind_ListId As String = ""
        Dim ds As New DataSet
        Dim sAlias As String = ""
        Dim sShort As String = ""
        Dim sTypeCode As String = ""
        Dim bContinue As Boolean = False
        Dim bResult As Boolean = False
        Dim responseMsgSet As QBFC4Lib.IMsgSetResponse
        '***********************************************************************************
        'Check for the Sales Rep and whether it's already exists in QB or not
        '***********************************************************************************	
        Try
            If (requestMsgSet Is Nothing) Then Return False

            ' nSalesRepId is a Long, so it is put into the SQL as a plain number.
            sSql = "SELECT employee_id, quickbooks_id, employee_listid, employee_firstname, employee_lastname, " & _
                   " quickbooks_name, quickbooks_shortname, quickbooks_type " & _
                   " FROM tbEmployees " & _
                   "WHERE employee_id = " & nSalesRepId.ToString

            bResult = globalClass.GetDataIntoDataSet(sSql, "tb_SalesRep", ds, True)
            If bResult Then
                ' The display name is first and last name joined by a space and cut to 30
                ' characters. A 20-character first name and a 15-character last name make 36
                ' characters, which are cut to 30.
                sEmployeeName = Left(ds.Tables(0).Rows(0)("employee_firstname").ToString() & " " & ds.Tables(0).Rows(0)("employee_lastname").ToString(), 30)
                ' The alias is the two initials, so first name J plus last name D gives JD. It is
                ' both the fallback query key and the Initial of a new rep.
                sAlias = Left(ds.Tables(0).Rows(0)("employee_firstname").ToString(), 1) & Left(ds.Tables(0).Rows(0)("employee_lastname").ToString(), 1)
                ' The stored ListID is used only when the column holds a non-null, non-empty
                ' value. Otherwise the rep is looked up by alias.
                If Not (ds.Tables(0).Rows(0)("quickbooks_id") Is Nothing) Then
                    If Not IsDBNull(ds.Tables(0).Rows(0)("quickbooks_id")) Then
                        If Len(ds.Tables(0).Rows(0)("quickbooks_id")) > 0 Then
                            sFind_ListId = ds.Tables(0).Rows(0)("quickbooks_id").ToString()
                            bContinue = True
                        Else
                            sFind_ListId = ""
                            bContinue = False
                        End If
                    Else
                        sFind_ListId = ""
                        bContinue = False
                    End If
                Else
                    sFind_ListId = ""
                    bContinue = False
                End If
            Else
                ' The bContinue values set from the database row are replaced by the query status
                ' before they are read.
                bContinue = False
            End If

            '************************************************
            'Clear the message set request
            '************************************************
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
            Dim salesRepQueryRq As QBFC4Lib.ISalesRepQuery = requestMsgSet.AppendSalesRepQueryRq
            ' A stored ListID takes priority. Without one, the rep is searched by the alias as its
            ' full name.
            If Len(sFind_ListId.ToString()) > 0 Then
                salesRepQueryRq.ORListQuery.ListIDList.Add(sFind_ListId.ToString())
            Else
                salesRepQueryRq.ORListQuery.FullNameList.Add(sAlias.ToString())
            End If
            '************************************************
            'Executing all QuickBooks requests added into the request message set
            '************************************************
            Dim salesRepQueryRs As QBFC4Lib.IMsgSetResponse = qbSessionManager.DoRequests(requestMsgSet)
            Dim salesRepQueryRsp As QBFC4Lib.IResponse = salesRepQueryRs.ResponseList.GetAt(0)
            ' Missing response parts only raise bProbl. The StatusCode tests below still decide
            ' which branch runs.
            If (salesRepQueryRsp Is Nothing) Or (salesRepQueryRsp.Type Is Nothing) Or (salesRepQueryRsp.Detail Is Nothing) Then
                bProbl = True
            Else
                bProbl = False
            End If

            ' The stored ListID did not match, so the query is repeated with the initials, and a rep
            ' found by them is linked anew.
            If (salesRepQueryRsp.StatusCode <> 0) And (Len(sFind_ListId.ToString()) > 0) Then
                sFind_ListId = ""
                '************************************************
                'Clear the message set request
                '************************************************
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                salesRepQueryRq = requestMsgSet.AppendSalesRepQueryRq
                salesRepQueryRq.ORListQuery.FullNameList.Add(sAlias.ToString())
                salesRepQueryRs = qbSessionManager.DoRequests(requestMsgSet)
                salesRepQueryRsp = salesRepQueryRs.ResponseList.GetAt(0)
                If (salesRepQueryRsp Is Nothing) Or (salesRepQueryRsp.Type Is Nothing) Or (salesRepQueryRsp.Detail Is Nothing) Then
                    bProbl = True
                Else
                    bProbl = False
                End If
                ' After a retry, bContinue reflects only the alias query. A match there leaves
                ' sFind_ListId empty, which triggers the save.
                If salesRepQueryRsp.StatusCode = 0 Then
                    bContinue = True
                Else
                    bContinue = False
                End If
            Else
                ' Without a retry, this single query decides the branch. A failed alias query, or
                ' a failed ListID query when no ID is stored, leads to creating the rep.
                If salesRepQueryRsp.StatusCode = 0 Then
                    bContinue = True
                Else
                    bContinue = False
                End If
            End If

            If bContinue Then
                '************************************************
                'Handle the SalesRepQuery response
                '************************************************
                Dim sEditSequence As String = ""
                ' The query Detail is taken as a list, and only its first rep is used below.
                Dim salesRepRetList As QBFC4Lib.ISalesRepRetList = salesRepQueryRsp.Detail
                ' The rep is read only when EditSequence is present. Otherwise the outputs keep
                ' whatever values the caller passed in.
                If (salesRepRetList.GetAt(0).EditSequence IsNot Nothing) Then
                    ' An empty sFind_ListId means the rep was found by initials and its ID is not
                    ' stored yet. bSaveListId triggers the write-back. A rep found by its stored ID
                    ' is not written again.
                    If Len(sFind_ListId) = 0 Then
                        sFind_ListId = salesRepRetList.GetAt(0).ListID.GetValue().ToString()
                        bSaveListId = True
                    Else
                        bSaveListId = False
                    End If
                    sEditSequence = salesRepRetList.GetAt(0).EditSequence.GetValue().ToString()
                    '************************************************
                    'Clear the message set request
                    '************************************************
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    ' The ListID returned is the stored ID, or the one just read from a rep found
                    ' by alias.
                    sSalesRep_ListId = sFind_ListId

                    If (salesRepRetList.GetAt(0).Type IsNot Nothing) Then
                        sTypeCode = salesRepRetList.GetAt(0).Type.GetValue().ToString()
                    Else
                        sTypeCode = ""
                    End If

                    ' The full name read here goes to the database update. The caller's output is
                    ' replaced with the initials before return.
                    If (salesRepRetList.GetAt(0).SalesRepEntityRef.FullName IsNot Nothing) Then
                        sSalesRep_Name = salesRepRetList.GetAt(0).SalesRepEntityRef.FullName.GetValue().ToString()
                    Else
                        sSalesRep_Name = ""
                    End If

                    If (salesRepRetList.GetAt(0).Initial IsNot Nothing) Then
                        sShort = salesRepRetList.GetAt(0).Initial.GetValue().ToString()
                    Else
                        sShort = ""
                    End If
                End If

                If (salesRepRetList IsNot Nothing) Then
                    salesRepRetList = Nothing
                End If
            Else
                ' No rep was found, so one is created. QB_EmployeeExists must report the employee
                ' and supply its ListID first.
                Dim sEmp_ListId As String = ""
                '************************************************
                'Clear the message set request
                '************************************************
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                ' sEmp_ListId comes back through this call and becomes the new rep's entity
                ' reference.
                If QB_EmployeeExists(sEmp_ListId, requestMsgSet, nSalesRepId, 1) Then
                    '************************************************
                    'Clear the message set request
                    '************************************************
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = QBFC4Lib.ENRqOnError.roeContinue
                    '***********************************************************************************
                    'Adding a SalesRep into QuickBooks data file
                    '***********************************************************************************
                    Dim salesRepAddRq As QBFC4Lib.ISalesRepAdd = requestMsgSet.AppendSalesRepAddRq
                    ' The new rep is tied to the employee by ListID and full name, with the alias
                    ' as its Initial.
                    salesRepAddRq.SalesRepEntityRef.ListID.SetValue(sEmp_ListId.ToString())
                    salesRepAddRq.SalesRepEntityRef.FullName.SetValue(sEmployeeName.ToString())
                    salesRepAddRq.Initial.SetValue(sAlias.ToString())
                    ' This is set before the add is sent. The save below also requires a non-empty
                    ' sSalesRep_ListId.
                    bSaveListId = True

                    If (salesRepQueryRsp IsNot Nothing) Then
                        salesRepQueryRsp = Nothing
                    End If
                    If (salesRepQueryRs IsNot Nothing) Then
                        salesRepQueryRs = Nothing
                    End If

                    responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
                    Dim salesRepAddRsp As QBFC4Lib.IResponse
                    Try
                        ' A missing response becomes Nothing here instead of jumping to the outer
                        ' Catch.
                        salesRepAddRsp = responseMsgSet.ResponseList.GetAt(0)
                    Catch excpt As Exception
                        salesRepAddRsp = Nothing
                    End Try
                    If (salesRepAddRsp Is Nothing) Or (salesRepAddRsp.Type Is Nothing) Or (salesRepAddRsp.Detail Is Nothing) Then bProbl = True
                    ' Only a status-0 add fills the rep's ListID, type, name and initial.
                    If salesRepAddRsp.StatusCode = 0 Then
                        Dim salesRepRet As QBFC4Lib.ISalesRepRet = salesRepAddRsp.Detail

                        If (salesRepRet.ListID IsNot Nothing) Then
                            sSalesRep_ListId = salesRepRet.ListID.GetValue().ToString()
                        Else
                            sSalesRep_ListId = ""
                        End If

                        If (salesRepRet.Type IsNot Nothing) Then
                            sTypeCode = salesRepRet.Type.GetValue().ToString()
                        Else
                            sTypeCode = ""
                        End If

                        If (salesRepRet.SalesRepEntityRef.FullName IsNot Nothing) Then
                            sSalesRep_Name = salesRepRet.SalesRepEntityRef.FullName.GetValue().ToString()
                        Else
                            sSalesRep_Name = ""
                        End If

                        If (salesRepRet.Initial IsNot Nothing) Then
                            sShort = salesRepRet.Initial.GetValue().ToString()
                        Else
                            sShort = ""
                        End If
                        ' A successful add clears any problem flag raised by the earlier query.
                        bProbl = False
                    End If
                Else
                    bSaveListId = False
                End If
            End If

            ' The row is written only when a ListID is in hand and it was newly linked or created.
            ' A rep found by its stored ID is not written again.
            If (Len(sSalesRep_ListId) > 0) And bSaveListId Then
                ' Single quotes in the values are doubled, so a name containing one apostrophe is
                ' stored with that apostrophe intact instead of ending the SQL string.
                sSql = "UPDATE tbEmployees SET quickbooks_id = '" & sSalesRep_ListId.ToString().Replace("'", "''") & "',  quickbooks_name = '" & sSalesRep_Name.ToString().Replace("'", "''") & "',  quickbooks_shortname = '" & sShort.ToString().Replace("'", "''") & "',  quickbooks_type = '" & sTypeCode.ToString().Replace("'", "''") & "' WHERE employee_id = " & nSalesRepId.ToString
                bResult = globalClass.GetDataAndUpdate(sSql, 0, "", "", False)
            End If

            ' The caller gets the rep's Initial rather than its full name. This happens after the
            ' update, so quickbooks_name still stores the full name.
            sSalesRep_Name = sShort

            ' On a flagged problem the ListID is blanked, but the initials set just above stay in
            ' place.
            If bProbl Then
                MessageBox.Show("Problem checking the Sales Rep information in order to Add Invoice record.", "QuickBooks - Sales Rep Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sSalesRep_ListId = ""
            End If
        Catch excpt As Exception
            ' An exception clears only the ListID and shows no message.
            sSalesRep_ListId = ""
        Finally
            ' Runs on every path, including the early Return False.
            If (ds IsNot Nothing) Then
                ds = Nothing
            End If
        End Try
    End Function

#End Region

End Module
