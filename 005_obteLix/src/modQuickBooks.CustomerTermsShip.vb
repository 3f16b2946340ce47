' Finds or creates the QuickBooks customer, standard payment terms and ship method that an invoice
' will reference, and keeps each QuickBooks ListID in the local table row it came from. Each
' function reads one row by numeric id through globalClass, queries QuickBooks through
' qbSessionManager using the caller's request set, and adds the record when nothing is found. The
' resulting ListID goes back through a ByRef string, which is emptied when anything fails. The
' request set is shared with the caller and reused for every round trip, and each answer is read
' from response index 0. Exceptions are caught inside each function rather than passed up.
#Region "Imports"
Imports QBFC4Lib
#End Region

Partial Module modQuickBooks

#Region "QuickBooks Header"


#End Region

#Region "QuickBooks Customer"

    ''' <summary>
    ''' Returns its result through sCust_ListId, not the Boolean. An empty string means no usable
    ''' customer. The flow is: query the customer, then if it is missing check Other Names, then
    ''' modify the existing customer or add a new one, and finally cache the ListID in tbClientInfo.
    ''' </summary>
    Public Function QB_CustomerExists(ByRef sCust_ListId As String, _
                                ByVal nCustId As Long, _
                                ByVal requestMsgSet As IMsgSetRequest) As Boolean

        QB_CustomerExists = False
        Dim sTaxCodeListID As String
        Dim sTaxCodeName As String
        Dim sTaxItemListID As String
        Dim sTaxItemName As String

        Dim bResult As Boolean = False
        Dim bNeedsEditSequence As Boolean = False
        Dim bProceed As Boolean = False
        Dim bTaxResult As Boolean = False
        Dim bSaveListId As Boolean = False

        Dim sSQL As String = ""
        Dim sListId As String = ""
        Dim dsCust As New DataSet
        Dim bFailed As Boolean = False
        Dim bUseTax As Boolean = False
        Dim sTaxRate As String = ""
        Dim sContactName As String = ""
        Dim sErrMsg As String = ""
        Dim sCity As String
        Dim sState As String

        Dim responseMsgSet As IMsgSetResponse
        Dim response As IResponse
        Dim customerQuery As ICustomerQuery
        Dim customerResponseMsgSet As IMsgSetResponse
        Dim customerResponse As IResponse
        Dim otherName As IOtherNameQuery
        Dim otherResponseMsgSet As IMsgSetResponse
        Dim otherResponse As IResponse
        Dim responseDetail As IOtherNameRetList
        Dim sEditSequence As String
        Dim customerList As ICustomerRetList
        Dim sCustEditSequence As String
        Dim customerMod As ICustomerMod
        Dim customerAdd As ICustomerAdd
        Dim customerRet As ICustomerRet

        Try

            ' Without a request set there is nothing to send, so the function leaves sCust_ListId
            ' as the caller passed it.
            If requestMsgSet Is Nothing Then Exit Function

            ' nCustId is a Long, so concatenating it into the WHERE clause can only produce a
            ' numeric literal.
            sSQL = "SELECT id, quickbooks_id, contact_name, client_name, " & _
                " address_line_a, address_line_b, " & _
                " address_city, address_state, address_postalcode, " & _
                " contact_phoneNumber, contact_email, nTaxRate " & _
                "FROM tbClientInfo " & _
                "WHERE id = " & nCustId.ToString

            ' Every later step reads Rows(0) of this table, so the method depends on this select
            ' having returned the client row.
            bResult = globalClass.GetDataIntoDataSet(sSQL, "tb_Customer", dsCust, True)
            If bResult = False Then Exit Function

            ' A null contact_name becomes "", which also becomes the FullName searched when there
            ' is no stored ListID.
            If Not IsDBNull(dsCust.Tables(0).Rows(0)("contact_name")) Then
                sContactName = CStr(dsCust.Tables(0).Rows(0)("contact_name"))
            Else
                sContactName = ""
            End If

            requestMsgSet.ClearRequests()
            ' roeContinue lets QuickBooks keep processing after a failed request, so errors show
            ' up as status codes on each response instead of stopping the batch.
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Apply applicable Tax ID based on Client Info
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If Not (dsCust.Tables(0).Rows(0)("nTaxRate") Is Nothing) Then
                If Not IsDBNull(dsCust.Tables(0).Rows(0)("nTaxRate")) Then
                    ' A positive rate selects the taxable code and a city-specific tax item. For
                    ' example, 8.25 gives sTaxRate "8.25". Zero, a negative value or null all give
                    ' "0" and the non-taxable path.
                    If dsCust.Tables(0).Rows(0)("nTaxRate") > 0 Then
                        bUseTax = True
                        sTaxRate = CStr(dsCust.Tables(0).Rows(0)("nTaxRate"))
                    Else
                        bUseTax = False
                        sTaxRate = "0"
                    End If
                Else
                    bUseTax = False
                    sTaxRate = "0"
                End If
            Else
                bUseTax = False
                sTaxRate = "0"
            End If

            If Not (dsCust.Tables(0).Rows(0)("address_city") Is Nothing) Then
                If Not IsDBNull(dsCust.Tables(0).Rows(0)("address_city")) Then
                    ' A null or empty city becomes "", so the address fields and the tax item name
                    ' never receive DBNull.
                    If Len(dsCust.Tables(0).Rows(0)("address_city")) > 0 Then
                        sCity = CStr(dsCust.Tables(0).Rows(0)("address_city"))
                    Else
                        sCity = ""
                    End If
                Else
                    sCity = ""
                End If
            Else
                sCity = ""
            End If

            If Not (dsCust.Tables(0).Rows(0)("address_state") Is Nothing) Then
                If Not IsDBNull(dsCust.Tables(0).Rows(0)("address_state")) Then
                    If Len(dsCust.Tables(0).Rows(0)("address_state")) > 0 Then
                        sState = CStr(dsCust.Tables(0).Rows(0)("address_state"))
                    Else
                        sState = ""
                    End If
                Else
                    sState = ""
                End If
            Else
                sState = ""
            End If

            If bUseTax Then
                ' With city Springfield and state IL, the item is named "Tax - Springfield, IL".
                ' Only the ListIDs left in sTaxCodeListID and sTaxItemListID are used later, on a
                ' newly added customer. bTaxResult is overwritten and not checked.
                bTaxResult = QB_SalesTaxCode_Exists(sTaxCodeListID, sTaxCodeName, 0, "Tax", "Taxable Sales", True, requestMsgSet)
                bTaxResult = QB_SalesTaxItem_Exists(sTaxItemListID, sTaxItemName, sTaxRate, "Tax - " & sCity & ", " & sState, "Sales Tax - " & sCity & ", " & sState, requestMsgSet)
            Else
                ' Non-taxable clients all share one "Non" code and one "Out of State" item at rate
                ' "0", whatever their address.
                bTaxResult = QB_SalesTaxCode_Exists(sTaxCodeListID, sTaxCodeName, 0, "Non", "Non-Taxable Sales", False, requestMsgSet)
                bTaxResult = QB_SalesTaxItem_Exists(sTaxItemListID, sTaxItemName, "0", "Out of State", "Out-of-state sale, exempt from sales tax", requestMsgSet)
            End If

            If Not (dsCust.Tables(0).Rows(0)("quickbooks_id") Is Nothing) Then
                ' A DBNull quickbooks_id turns into "" through ToString, which sends the lookup
                ' below by contact name instead of by ListID.
                sListId = dsCust.Tables(0).Rows(0)("quickbooks_id").ToString
            Else
                sListId = ""
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Look for the customer by its ListID when we have one,
            '   otherwise by the contact name.
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            requestMsgSet.ClearRequests()
            requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            ' The tax calls above used the same request set, so it was cleared first. That keeps
            ' this customer query as the only request and makes its reply response 0.
            customerQuery = requestMsgSet.AppendCustomerQueryRq()

            ' A cached ListID takes priority. Without one, the customer is matched by its full
            ' name, which the add path sets from contact_name.
            If Len(sListId.ToString) > 0 Then
                customerQuery.ORCustomerListQuery.ListIDList.Add(sListId.ToString)
            Else
                customerQuery.ORCustomerListQuery.FullNameList.Add(sContactName)
            End If

            customerResponseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
            customerResponse = customerResponseMsgSet.ResponseList.GetAt(0)

            ' An incomplete response marks the run as failed and keeps QuickBooks' status message
            ' for the warning shown at the end.
            If (customerResponse Is Nothing) Or (customerResponse.Type Is Nothing) Or (customerResponse.Detail Is Nothing) Then
                bFailed = True
                sErrMsg = customerResponse.StatusMessage
            End If

            bNeedsEditSequence = False
            bProceed = True

            ' Status 0 means the customer was found, so the later step modifies it using its
            ' EditSequence. Any other status leads to the Other Names check before a customer is
            ' added.
            If customerResponse.StatusCode = 0 Then
                bNeedsEditSequence = True
                bProceed = True
            Else
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '   Not a customer yet, so check whether the name
                '   already exists in the company's 'Other Names' list.
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                ' QuickBooks keeps a single name space across its lists, so a name already used in
                ' Other Names would block adding a customer of that name.
                otherName = requestMsgSet.AppendOtherNameQueryRq()

                If Len(sListId.ToString) > 0 Then
                    otherName.ORListQuery.ListIDList.Add(sListId.ToString)
                Else
                    otherName.ORListQuery.FullNameList.Add(sContactName)
                End If

                otherResponseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
                otherResponse = otherResponseMsgSet.ResponseList.GetAt(0)

                If (otherResponse Is Nothing) Or (otherResponse.Type Is Nothing) Or (otherResponse.Detail Is Nothing) Then
                    bFailed = True
                    sErrMsg = otherResponse.StatusMessage
                End If

                ' A hit in Other Names stops the add (bProceed False). If it has an EditSequence,
                ' the ListID is captured and the user is told to delete that name by hand.
                If otherResponse.StatusCode = 0 Then
                    bNeedsEditSequence = True
                    bProceed = False

                    sEditSequence = ""
                    responseDetail = otherResponse.Detail

                    If Not (responseDetail.GetAt(0).EditSequence Is Nothing) Then
                        ' The ListID found by name is only marked for saving when none was cached.
                        ' Here the failure exit below returns before any save happens.
                        If Len(sListId) = 0 Then
                            sListId = responseDetail.GetAt(0).ListID.GetValue().ToString
                            bSaveListId = True
                        Else
                            bSaveListId = False
                        End If
                        sCust_ListId = sListId

                        sEditSequence = responseDetail.GetAt(0).EditSequence.GetValue().ToString

                        requestMsgSet.ClearRequests()
                        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                        ' This text becomes the body of the warning box, because bFailed is set
                        ' just after it.
                        sErrMsg = vbCrLf & "The name [" & sContactName & "] already exists in the 'Other Names' List in QuickBooks." & vbCrLf & vbCrLf & _
                            "In order to add a valid Customer for the Invoice, you must delete the name in the 'Other Names' List." & vbCrLf & vbCrLf & _
                            "Then please try re-sending the Invoice over to QuickBooks." & vbCrLf & vbCrLf & _
                            "Thank you."
                        bFailed = True
                        bProceed = False
                    End If
                Else
                    ' Not found as a customer or as an other name, so a new customer will be
                    ' added.
                    bNeedsEditSequence = False
                    bProceed = True
                End If
            End If

            ' The steps below build exactly one request, either a modify or an add, in the cleared
            ' request set and send it once.
            If bProceed Then
                If bNeedsEditSequence Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    '   The customer exists, so modify it using its
                    '   EditSequence value.
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    sCustEditSequence = ""
                    customerList = customerResponse.Detail

                    ' customerList comes from the first query's Detail. Only its first entry is
                    ' modified, even if the name matched more than one customer.
                    If Not (customerList.GetAt(0).EditSequence Is Nothing) Then
                        ' Saving is only needed when the customer was found by name. A customer
                        ' found by its cached ListID already has that ListID stored.
                        If Len(sListId) = 0 Then
                            sListId = customerList.GetAt(0).ListID.GetValue().ToString
                            bSaveListId = True
                        Else
                            bSaveListId = False
                        End If

                        sCustEditSequence = customerList.GetAt(0).EditSequence.GetValue().ToString

                        requestMsgSet.ClearRequests()
                        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                        ' QuickBooks rejects a modify whose EditSequence differs from the current
                        ' one, so the value read just above must be sent unchanged.
                        customerMod = requestMsgSet.AppendCustomerModRq()
                        customerMod.ListID.SetValue(sListId)
                        customerMod.EditSequence.SetValue(sCustEditSequence)
                        customerMod.CompanyName.SetValue(dsCust.Tables(0).Rows(0)("client_name").ToString)
                        customerMod.Name.SetValue(dsCust.Tables(0).Rows(0)("contact_name").ToString)
                        ' On a modify, contact_name fills both the customer Name and the Contact
                        ' field. The tax references are not sent, so QuickBooks keeps the
                        ' customer's existing tax settings.
                        customerMod.Contact.SetValue(dsCust.Tables(0).Rows(0)("contact_name").ToString)
                        customerMod.BillAddress.Addr1.SetValue(dsCust.Tables(0).Rows(0)("address_line_a").ToString)
                        customerMod.BillAddress.Addr2.SetValue(dsCust.Tables(0).Rows(0)("address_line_b").ToString)
                        customerMod.BillAddress.City.SetValue(sCity)
                        customerMod.BillAddress.State.SetValue(sState)
                        customerMod.BillAddress.PostalCode.SetValue(dsCust.Tables(0).Rows(0)("address_postalcode").ToString)
                        customerMod.Phone.SetValue(dsCust.Tables(0).Rows(0)("contact_phoneNumber").ToString)
                        customerMod.Email.SetValue(dsCust.Tables(0).Rows(0)("contact_email").ToString)
                    End If

                    If Not (customerList Is Nothing) Then customerList = Nothing
                Else
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                    customerAdd = requestMsgSet.AppendCustomerAddRq()

                    ' New customers are created active and carry the tax code and item chosen
                    ' above, unlike the modify path.
                    customerAdd.IsActive.SetValue(True)

                    customerAdd.CompanyName.SetValue(dsCust.Tables(0).Rows(0)("client_name").ToString)

                    '   We want the Contact Name to be a Contact of the QuickBooks Company,
                    '   not the name of the account name - per Client (in most cases).
                    customerAdd.Name.SetValue(dsCust.Tables(0).Rows(0)("contact_name").ToString)

                    customerAdd.BillAddress.Addr1.SetValue(dsCust.Tables(0).Rows(0)("address_line_a").ToString)
                    customerAdd.BillAddress.Addr2.SetValue(dsCust.Tables(0).Rows(0)("address_line_b").ToString)
                    customerAdd.BillAddress.City.SetValue(sCity)
                    customerAdd.BillAddress.State.SetValue(sState)
                    customerAdd.BillAddress.PostalCode.SetValue(dsCust.Tables(0).Rows(0)("address_postalcode").ToString)
                    customerAdd.Phone.SetValue(dsCust.Tables(0).Rows(0)("contact_phoneNumber").ToString)
                    customerAdd.Email.SetValue(dsCust.Tables(0).Rows(0)("contact_email").ToString)

                    customerAdd.ItemSalesTaxRef.ListID.SetValue(sTaxItemListID)
                    customerAdd.SalesTaxCodeRef.ListID.SetValue(sTaxCodeListID)
                    ' A new customer always gets a fresh ListID, so it must be written back to
                    ' tbClientInfo.
                    bSaveListId = True
                End If

                ' Clearing these references keeps the final status checks from reading the earlier
                ' query response by mistake.
                If Not (customerResponse Is Nothing) Then customerResponse = Nothing
                If Not (customerResponseMsgSet Is Nothing) Then customerResponseMsgSet = Nothing

                ' Sends the single modify or add request built above.
                responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)

                ' If the response list cannot be read, response becomes Nothing, which the next
                ' check treats as a failure.
                Try
                    response = responseMsgSet.ResponseList.GetAt(0)
                Catch ex As Exception
                    response = Nothing
                End Try

                If (response Is Nothing) Or (response.Type Is Nothing) Or (response.Detail Is Nothing) Then
                    bFailed = True
                    sErrMsg = response.StatusMessage
                End If

                ' Both modify and add replies carry the customer record in Detail, so the ListID
                ' is read the same way in either case.
                If response.StatusCode = 0 Then
                    customerRet = response.Detail
                    If Not (customerRet.ListID Is Nothing) Then
                        sCust_ListId = customerRet.ListID.GetValue().ToString
                    Else
                        sCust_ListId = ""
                    End If
                    bFailed = False
                Else
                    ' Both branches set bFailed, so status 3100 and every other nonzero status end
                    ' in the same warning.
                    If response.StatusCode = 3100 Then
                        bFailed = True
                    Else
                        bFailed = True
                    End If
                End If
            End If

            ' bFailed is True after any failed response or an Other Names clash. The user is warned
            ' and sCust_ListId is cleared.
            If bFailed Then
                ' The user sees the reason from sErrMsg, and the caller gets an empty sCust_ListId
                ' so it does not attach an invalid customer.
                MessageBox.Show("Problem checking the Customer record in order to Add Invoice record - " & vbCrLf & sErrMsg, _
                    "QuickBooks - Customer Exists Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Warning)
                sCust_ListId = ""
                Exit Function
            End If

            ' Writes the ListID back only for a new customer or one found by name, so later runs
            ' can look it up directly by ListID.
            If (Len(sCust_ListId) > 0) And bSaveListId Then
                ' Apostrophes in the ListID are doubled so the value stays inside its SQL string
                ' literal.
                sSQL = "UPDATE tbClientInfo SET quickbooks_id = '" & _
                    Replace(sCust_ListId.ToString, "'", "''") & "' " & _
                    "WHERE id = " & nCustId.ToString

                bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

        Catch ex As Exception
            ' Any exception, including one while reading the client row, clears the output with no
            ' message to the user.
            sCust_ListId = ""
        Finally
            If Not (dsCust Is Nothing) Then dsCust = Nothing
        End Try

    End Function

#End Region

#Region "Terms"

    ''' <summary>
    ''' Gets the ListID of the standard terms for refInvoiceTerms row nTermId. It adds the terms
    ''' under the row's sDescription when QuickBooks has none, and passes the ListID back through
    ''' sTerm_ListId.
    ''' </summary>
    Public Function QB_TermsExists(ByRef sTerm_ListId As String, _
                            ByVal nTermId As Long, ByVal requestMsgSet As IMsgSetRequest) As Boolean

        QB_TermsExists = False
        Dim bResult As Boolean = False
        Dim bNeedsList As Boolean = False

        Dim responseMsgSet As IMsgSetResponse
        Dim sSQL As String = ""
        Dim sListId As String = ""
        Dim dsTerm As New DataSet
        Dim bError As Boolean = False

        Dim tStandardTerms As IStandardTermsQuery
        Dim response As IResponse
        Dim responseDetail As IStandardTermsRetList

        Try

            ' Nothing can be queried without a request set, so sTerm_ListId is left unchanged.
            If requestMsgSet Is Nothing Then Exit Function

            sSQL = "SELECT id, quickbooks_id, sDescription " & _
                "FROM refInvoiceTerms " & _
                "WHERE id = " & nTermId.ToString
            bResult = globalClass.GetDataIntoDataSet(sSQL, "tb_Terms", dsTerm, True)
            If bResult = False Then Exit Function

            ' A DBNull quickbooks_id gives "" here, which switches the query to the description
            ' name.
            If Not (dsTerm.Tables(0).Rows(0)("quickbooks_id") Is Nothing) Then
                sListId = dsTerm.Tables(0).Rows(0)("quickbooks_id").ToString
            Else
                sListId = ""
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''
            '       Checks by ListID first before
            '       moving to do a Name based querying.
            ''''''''''''''''''''''''''''''''''''''''''''''
            tStandardTerms = requestMsgSet.AppendStandardTermsQueryRq()

            ' bNeedsList records that the ListID was not cached, so whatever ListID is found by
            ' name will be saved back.
            If Len(sListId.ToString) > 0 Then
                tStandardTerms.ORListQuery.ListIDList.Add(sListId.ToString)
                bNeedsList = False
            Else
                tStandardTerms.ORListQuery.FullNameList.Add(dsTerm.Tables(0).Rows(0)("sDescription").ToString)
                bNeedsList = True
            End If

            ' The query was appended without clearing the set first, so index 0 holds its answer
            ' only when the caller passes in an empty request set.
            responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)

            Try
                response = responseMsgSet.ResponseList.GetAt(0)
            Catch ex As Exception
                response = Nothing
            End Try

            ' bError alone triggers the warning below. A successful add clears it.
            If (response Is Nothing) Or (response.Type Is Nothing) Or (response.Detail Is Nothing) Then
                bError = True
            End If

            ' Any nonzero status, including a name with no match, leaves sTerm_ListId empty. That
            ' empty value is what starts the add below.
            If response.StatusCode = 0 Then
                responseDetail = response.Detail
                If Not (responseDetail.GetAt(0).ListID Is Nothing) Then
                    Dim stdTermsDetail As IStandardTermsRet = responseDetail.GetAt(0)
                    sTerm_ListId = stdTermsDetail.ListID.GetValue().ToString
                Else
                    sTerm_ListId = ""
                End If
            Else
                sTerm_ListId = ""
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Setup to add the Terms to the record set 
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If Len(sTerm_ListId) = 0 Then
                ' The query is removed so that the add is the only request and its reply is
                ' response 0.
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                Dim tStandardTermsAdd As IStandardTermsAdd
                tStandardTermsAdd = requestMsgSet.AppendStandardTermsAddRq()
                ' The terms are created with only a name. Other terms settings are left to
                ' QuickBooks defaults.
                tStandardTermsAdd.Name.SetValue(dsTerm.Tables(0).Rows(0)("sDescription").ToString)

                responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
                Dim tStandardTermsRet As IStandardTermsRet = responseMsgSet.ResponseList.GetAt(0).Detail

                If Not (tStandardTermsRet.ListID Is Nothing) Then
                    sTerm_ListId = tStandardTermsRet.ListID.GetValue().ToString
                Else
                    sTerm_ListId = ""
                End If
                ' The added term's ListID replaces the stored one.
                bNeedsList = True
                ' A new ListID from QuickBooks outranks the incomplete query response that may
                ' have set bError.
                bError = False
            End If

            ' A ListID found by description, or of a term just added, is written back.
            If Len(sTerm_ListId) > 0 And bNeedsList Then

                ' The doubled apostrophes keep the ListID inside the quoted SQL value.
                sSQL = "UPDATE refInvoiceTerms SET quickbooks_id = '" & _
                    Replace(sTerm_ListId.ToString, "'", "''") & "' " & _
                    "WHERE id = " & nTermId.ToString

                bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

            ' The warning is shown after the database update, so a ListID that was already saved
            ' stays stored even though the caller gets "".
            If bError = True Then
                MessageBox.Show("Problem checking the Payment Terms information in order to Add Invoice record.", _
                    "QuickBooks - Payment Terms Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Warning)
                sTerm_ListId = ""
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception, such as an empty terms table, clears the output silently.
            sTerm_ListId = ""
        Finally
            If Not (dsTerm Is Nothing) Then dsTerm = Nothing
        End Try
    End Function
#End Region

#Region "Ship"

    ''' <summary>
    ''' Gets the ship method ListID for refInvoiceShip row nShipId. It adds the method when the
    ''' lookup reports status 500 or gives no ListID, and returns the ListID through sShip_ListId.
    ''' </summary>
    Public Function QB_ShipExists(ByRef sShip_ListId As String, _
                        ByVal nShipId As Long, ByVal requestMsgSet As IMsgSetRequest) As Boolean

        QB_ShipExists = False
        Dim bResult As Boolean = False
        Dim bNeedsList As Boolean = False

        Dim responseMsgSet As IMsgSetResponse
        Dim sSQL As String = ""
        Dim sListId As String = ""
        Dim dsShip As New DataSet
        Dim bError As Boolean = False

        Dim bNeedsAdd As Boolean
        Dim response As IResponse
        Dim sDescription As String
        Dim shipQuery As IShipMethodQuery
        Dim responseDetail As IShipMethodRetList
        Dim shipAdd As IShipMethodAdd

        Try

            ' Without a request set nothing is sent, and sShip_ListId is left as the caller passed
            ' it.
            If requestMsgSet Is Nothing Then Exit Function

            sSQL = "SELECT id, quickbooks_id, sDescription " & _
                "FROM refInvoiceShip " & _
                "WHERE id = " & nShipId.ToString
            bResult = globalClass.GetDataIntoDataSet(sSQL, "tb_Ship", dsShip, True)
            If bResult = False Then Exit Function

            sDescription = ""

            If Not (dsShip.Tables(0).Rows(0)("quickbooks_id") Is Nothing) Then
                sListId = dsShip.Tables(0).Rows(0)("quickbooks_id").ToString
            Else
                sListId = ""
            End If

            If Not (dsShip.Tables(0).Rows(0)("sDescription") Is Nothing) Then
                ' Only the first 15 characters are used, both for the name lookup and for the add.
                ' For example, "Overnight Express Air" becomes "Overnight Expre", so both calls
                ' use the same name.
                sDescription = Left(dsShip.Tables(0).Rows(0)("sDescription").ToString, 15)
            Else
                sDescription = ""
            End If

            ' As in the terms lookup, the set is not cleared first, so the caller must pass it
            ' empty for response 0 to be this query.
            shipQuery = requestMsgSet.AppendShipMethodQueryRq()

            ' A cached ListID is queried directly. Otherwise the truncated name is used, and
            ' bNeedsList marks the result for saving.
            If Len(sListId.ToString) > 0 Then
                shipQuery.ORListQuery.ListIDList.Add(sListId.ToString)
                bNeedsList = False
            Else
                shipQuery.ORListQuery.FullNameList.Add(sDescription.ToString)
                bNeedsList = True
            End If

            responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)

            Try
                response = responseMsgSet.ResponseList.GetAt(0)
            Catch ex As Exception
                response = Nothing
            End Try

            ' This flag is reset before it is read, so an incomplete response only matters through
            ' the status checks that follow.
            If (response Is Nothing) Or (response.Type Is Nothing) Or (response.Detail Is Nothing) Then
                bError = True
            End If

            ' The ship method is added only when the response says to. Any other nonzero status
            ' leaves sShip_ListId as the caller passed it.
            bNeedsAdd = False

            ' Status 0 with a ListID reuses the existing method. Status 0 without a ListID falls
            ' through to an add.
            If response.StatusCode = 0 Then
                responseDetail = response.Detail
                If Not (responseDetail.GetAt(0).ListID Is Nothing) Then
                    sShip_ListId = responseDetail.GetAt(0).ListID.GetValue().ToString
                    bNeedsAdd = False
                Else
                    sShip_ListId = ""
                    bNeedsAdd = True
                End If
            Else
                ' Only status 500 causes an add. Other failure codes skip it.
                If response.StatusCode = 500 Then
                    bNeedsAdd = True
                Else
                    bNeedsAdd = False
                End If
            End If

            ' The query is cleared so that the add request is the only one sent and its reply is
            ' at index 0.
            If bNeedsAdd Then
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

                shipAdd = requestMsgSet.AppendShipMethodAddRq()
                ' The truncated description becomes the QuickBooks name, matching what a later
                ' name lookup will search for.
                shipAdd.Name.SetValue(sDescription.ToString)

                responseMsgSet = qbSessionManager.DoRequests(requestMsgSet)
                ' The new record is read straight from the reply's Detail and cast to
                ' IShipMethodRet to get its ListID.
                Dim shipRet As IShipMethodRet = responseMsgSet.ResponseList.GetAt(0).Detail

                If Not (shipRet.ListID Is Nothing) Then
                    sShip_ListId = shipRet.ListID.GetValue().ToString
                Else
                    sShip_ListId = ""
                End If
                ' The added method's ListID replaces the stored one.
                bNeedsList = True
            End If

            ' Reset here, so the Ship Via warning below only appears if an earlier step changed
            ' this flag.
            bError = False

            ' Saves the ListID when it was found by name or just added, so the next invoice can
            ' look it up by ListID.
            If Len(sShip_ListId) > 0 And bNeedsList Then

                sSQL = "UPDATE refInvoiceShip SET quickbooks_id = '" & _
                    Replace(sShip_ListId.ToString, "'", "''") & "' " & _
                    "WHERE id = " & nShipId.ToString

                bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

            If bError = True Then
                MessageBox.Show("Problem checking the Shipping information in order to Add Invoice record.", _
                    "QuickBooks - Ship Via Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                sShip_ListId = ""
                Exit Function
            End If

        Catch ex As Exception
            ' An exception anywhere, such as a missing refInvoiceShip row, leaves sShip_ListId
            ' empty and shows no warning.
            sShip_ListId = ""
        Finally
            If Not (dsShip Is Nothing) Then dsShip = Nothing
        End Try

    End Function
#End Region
End Module
