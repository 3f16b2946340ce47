' These functions link local database rows to QuickBooks list records through QBFC request sets,
' then save the QuickBooks list IDs back into the local tables. QB_EmployeeExists handles
' employees from tbEmployees. QB_AccountExists handles accounts from ap_ChartOfAccounts. Each
' reads its local row, clears the caller's requestMsgSet, and sends one query at a time through
' the module-level qbSessionManager. If the query does not return status "0", it adds the record
' instead, and then writes the resulting ListID back with an UPDATE. The caller must supply a
' request set, and qbSessionManager must already have an open QuickBooks session, because
' DoRequests is called on it directly. QB_DefaultAccountExists only reads the local rows that
' QB_AccountExists tags with an account-type setting.
Imports obteLix.modExtensions
Imports System.Threading.Thread
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports Advantage.Data.Provider
Imports QBFC4Lib


Partial Module modQuickBooks
    'THE MAIN SESSION MANAGER OBJECT - Declared at MODULE SCOPE

    Public Function QB_EmployeeExists(ByRef sEmp_ListId As String, ByVal requestMsgSet As IMsgSetRequest, ByVal nEmpId As Long, Optional ByVal nCOUNT As Integer = 1) As Boolean
        ' Finds or creates the QuickBooks employee for local employee nEmpId and returns its
        ' ListID through sEmp_ListId. nCOUNT is the counter that recursive retries raise.
        ' Assigning Nothing to the Boolean result starts it at False, so any exit that does not
        ' set it reports False.
        QB_EmployeeExists = Nothing
        Dim ok As Boolean = False
        ' Set only when the ListID did not come from tbEmployees (found by name, or added), so
        ' that the final UPDATE stores it.
        Dim bNeedsUpdate As Boolean = False

        Dim sSQL As String = "", sNewID As String = "", sName As String = ""
        Dim Ds As New DataSet
        Dim getEmp As IEmployeeQuery
        Dim IEmpRL As IEmployeeRetList
        Dim Emp_EditSequence As String, RequestID As String
        Dim EmpMod As IEmployeeMod
        Dim EmpAdd As IEmployeeAdd
        Dim resp As IResponse, resp1 As IResponse
        Dim msgSetResponse As IMsgSetResponse, msgSetResponse1 As IMsgSetResponse

        Dim ErrFlag As Boolean = False, bFlag As Boolean = False

        Try
            sName = ""

            If requestMsgSet Is Nothing Then Exit Function

            ' Only the first returned row is read anywhere below.
            sSQL = "SELECT employee_id, quickbooks_id, employee_listid, employee_email, employee_firstname, employee_lastname, " & " quickbooks_name, quickbooks_shortname, quickbooks_type " & " FROM tbEmployees WHERE employee_id = " & nEmpId.ToString()
            ok = globalClass.GetDataIntoDataSet(sSQL, "tb_Emp", Ds, True)
            ' A stored employee_listid is used only when it is neither Nothing, DBNull nor empty.
            ' In that case bFlag is True and sNewID holds the ID.
            If ok Then
                If Not Ds.Tables(0).Rows(0)("employee_listid") Is Nothing Then
                    If Not IsDBNull(Ds.Tables(0).Rows(0)("employee_listid")) Then
                        If Len(Ds.Tables(0).Rows(0)("employee_listid")) > 0 Then
                            sNewID = Ds.Tables(0).Rows(0)("employee_listid").ToString()
                            bFlag = True
                            If Not Ds.Tables(0).Rows(0)("quickbooks_name") Is Nothing Then
                                sName = Ds.Tables(0).Rows(0)("quickbooks_name").ToString()
                            Else
                                sName = ""
                            End If
                        Else
                            sNewID = ""
                            bFlag = False
                        End If
                    Else
                        sNewID = ""
                        bFlag = False
                    End If
                Else
                    sNewID = ""
                    bFlag = False
                End If
            Else
                bFlag = False
            End If

            ' QuickBooks is queried by the stored list ID when there is one, otherwise by name.
            ' Status "0" counts as found; any other status falls through to the add branch.
            If (Not bFlag) Or (Len(sNewID) > 0) Then
                ' bFlag is True only when sNewID is non-empty, so this block runs in every case.
                ' Whether an ID is stored decides how the query is built.
                requestMsgSet.ClearRequests()
                ' roeContinue makes QuickBooks report failure as a status code on the response,
                ' which the Select below reads.
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                getEmp = requestMsgSet.AppendEmployeeQueryRq()

                ' Without a stored ID, the lookup uses the same name the add would give. For
                ' example, it uses "Jane Doe" when nCOUNT is 1 and "Jane Doe 2" when nCOUNT is 2.
                If Len(sNewID.ToString()) > 0 Then
                    getEmp.ORListQuery.ListIDList.Add(sNewID.ToString())
                Else
                    ''EMPLOYEE REF.
                    sName = Ds.Tables(0).Rows(0)("employee_firstname").ToString() & " " & Ds.Tables(0).Rows(0)("employee_lastname").ToString() & If(nCOUNT > 1, " " & nCOUNT.ToString(), "")
                    getEmp.ORListQuery.FullNameList.Add(sName.ToString())
                End If
                msgSetResponse = qbSessionManager.DoRequests(requestMsgSet)

                ' The set holds only the single query appended above, so only the first response
                ' is read.
                resp1 = msgSetResponse.ResponseList.GetAt(0)
                If (resp1 Is Nothing) Or (resp1.Type Is Nothing) Or (resp1.Detail Is Nothing) Then
                    ErrFlag = True
                End If

                ' Status "0" means the query matched. Any other status sends control to the add
                ' branch below.
                Select Case resp1.StatusCode
                    Case Is = "0"
                        bFlag = True
                    Case Else
                        bFlag = False
                End Select
            End If

            If bFlag Then
                QB_EmployeeExists = True
                Emp_EditSequence = ""
                IEmpRL = resp1.Detail
                ' The first returned employee is used. When it was found by name, its ListID is
                ' taken from the response and marked for saving.
                If Not (IEmpRL.GetAt(0).EditSequence Is Nothing) Then
                    If Len(sNewID) = 0 Then
                        sNewID = IEmpRL.GetAt(0).ListID.GetValue().ToString()
                        bNeedsUpdate = True
                    Else
                        bNeedsUpdate = False
                    End If
                    sEmp_ListId = sNewID
                    Emp_EditSequence = IEmpRL.GetAt(0).EditSequence.GetValue().ToString()

                    ' The query is replaced in requestMsgSet by a mod request carrying the current
                    ' EditSequence. Its fields mirror the add: only the first letter of
                    ' employee_firstname, the last name, the counter as MiddleName, and the email.
                    requestMsgSet.ClearRequests()
                    requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                    EmpMod = requestMsgSet.AppendEmployeeModRq()
                    EmpMod.ListID.SetValue(sNewID.ToString())
                    EmpMod.EditSequence.SetValue(Emp_EditSequence.ToString())
                    EmpMod.FirstName.SetValue(Left(Ds.Tables(0).Rows(0)("employee_firstname").ToString(), 1))
                    EmpMod.LastName.SetValue(Ds.Tables(0).Rows(0)("employee_lastname").ToString())
                    EmpMod.MiddleName.SetValue(nCOUNT.ToString())
                    EmpMod.Email.SetValue(Ds.Tables(0).Rows(0)("employee_email").ToString())
                Else
                    ' A found employee without an EditSequence leaves the ListID blank while the
                    ' function still returns True.
                    sEmp_ListId = ""
                End If
                If Not (IEmpRL Is Nothing) Then IEmpRL = Nothing
            Else
                ' This is reached when the query returned a non-zero status, for example when the
                ' stored ID or the built name matched nothing.
                RequestID = ""
                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                EmpAdd = requestMsgSet.AppendEmployeeAddRq()
                ' Only the initial is sent as FirstName, so "Jane" becomes "J". The full first
                ' name appears only in the display name.
                EmpAdd.FirstName.SetValue(Left(Ds.Tables(0).Rows(0)("employee_firstname").ToString(), 1))
                EmpAdd.LastName.SetValue(Ds.Tables(0).Rows(0)("employee_lastname").ToString())
                EmpAdd.MiddleName.SetValue(nCOUNT.ToString())
                ' The display name is the full first and last name, for example "Jane Doe", with the
                ' retry counter appended on retries ("Jane Doe 2"). The add request sends it, but the
                ' mod request never does.
                EmpAdd.Name.SetValue(Ds.Tables(0).Rows(0)("employee_firstname").ToString() & " " & Ds.Tables(0).Rows(0)("employee_lastname").ToString() & If(nCOUNT > 1, " " & nCOUNT.ToString(), ""))
                EmpAdd.Email.SetValue(Ds.Tables(0).Rows(0)("employee_email").ToString())
                bNeedsUpdate = True

                If Not (resp1 Is Nothing) Then resp1 = Nothing
                If Not (msgSetResponse Is Nothing) Then msgSetResponse = Nothing

                ' The add is sent through the same session, and its response replaces the query's.
                msgSetResponse1 = qbSessionManager.DoRequests(requestMsgSet)
                Try
                    ' A failing GetAt becomes a null response, so the checks below set ErrFlag
                    ' instead of jumping to the outer Catch.
                    resp = msgSetResponse1.ResponseList.GetAt(0)
                Catch exResp As Exception
                    resp = Nothing
                End Try

                If (resp Is Nothing) OrElse (resp.Type Is Nothing) OrElse (resp.Detail Is Nothing) Then
                    ErrFlag = True
                End If

                ' With no response the selector is -1, which matches neither status case and falls
                ' to Case Else.
                Select Case If(resp Is Nothing, -1, resp.StatusCode)
                    Case Is = "3100"
                        ' Status 3100 retries the add through this same function with nCOUNT + 1,
                        ' so MiddleName and the display name suffix change ("1", then "2", ...).
                        ' Retries continue for as long as 3100 keeps coming back.
                        If QB_EmployeeExists(sEmp_ListId, requestMsgSet, nEmpId, (nCOUNT + 1)) Then
                            ' The nested call reads the row again, runs its own UPDATE and shows
                            ' its own message. This level only copies its outcome and clears
                            ' ErrFlag when the nested call succeeded.
                            If Not (sEmp_ListId Is Nothing) Then
                                QB_EmployeeExists = True
                            Else
                                sEmp_ListId = ""
                                QB_EmployeeExists = False
                            End If
                            ErrFlag = False
                        Else
                            ErrFlag = True
                        End If
                    Case Is = "0"
                        ' A successful add returns one IEmployeeRet, whose ListID becomes the
                        ' result.
                        Dim EmpRet As IEmployeeRet = resp.Detail

                        With EmpRet
                            If Not (.ListID Is Nothing) Then
                                sEmp_ListId = .ListID.GetValue().ToString()
                                QB_EmployeeExists = True
                            Else
                                sEmp_ListId = ""
                                QB_EmployeeExists = False
                            End If
                            ErrFlag = False
                        End With
                    Case Else
                        ' Any other add status reports False with a blank ListID, and ErrFlag
                        ' keeps its earlier value.
                        sEmp_ListId = ""
                        QB_EmployeeExists = False
                End Select
            End If

            ' quickbooks_id receives sNewID and employee_listid receives sEmp_ListId. After a name
            ' match, both hold the ListID QuickBooks returned. After an add, sNewID still holds
            ' what was read from employee_listid, so quickbooks_id may be written as an empty
            ' string.
            If (Len(sEmp_ListId) > 0) And (bNeedsUpdate = True) Then
                sSQL = "UPDATE tbEmployees SET quickbooks_id = '" & Replace(sNewID.ToString(), "'", "''") & "', " & " employee_listid = '" & Replace(sEmp_ListId.ToString(), "'", "''") & "' " & " WHERE employee_id = " & nEmpId.ToString()
                ok = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

            ' ErrFlag can also come from the query step when its response lacked Type or Detail.
            ' In that case resp is Nothing and the message has no status text. The ListID is
            ' cleared, but the return value keeps what it was set to above.
            If ErrFlag = True Then
                Dim eMsg As String = "Problem checking the Employee information in order to create Sales Rep record" & " - " & vbCrLf & If(resp Is Nothing, "", resp.StatusMessage)
                MessageBox.Show(eMsg, "QuickBooks - Employee Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                sEmp_ListId = ""
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception ends with a blank ListID and no message, and the return value is left
            ' as already set.
            sEmp_ListId = ""
        Finally
            If Not (Ds Is Nothing) Then Ds = Nothing
        End Try
    End Function

    Public Function QB_AccountExists(ByRef sAccount_ListId As String, ByRef sAccount_Name As String, ByVal nAccountId As Long, ByVal ap_Acct_Name As String, ByVal ap_Acct_Type As String, ByVal requestMsgSet As IMsgSetRequest, Optional ByVal sTYPE As Integer = 0) As Boolean
        ' Finds or creates the QuickBooks account matching a row of ap_ChartOfAccounts and returns
        ' its ListID and name through the ByRef arguments. The result starts at False.
        QB_AccountExists = Nothing
        Dim ok As Boolean = False, bFlag As Boolean = False
        Dim sSQL As String = "", sNewID As String, sNms As String, sTypeName As String
        Dim Ds As New DataSet
        Dim getAcct As IAccountQuery
        Dim IAcctRL As IAccountRetList
        Dim Acct_EditSequence As String
        Dim AcctAdd As IAccountAdd
        Dim resp As IResponse, resp1 As IResponse
        Dim msgSetResponse As IMsgSetResponse, msgSetResponse1 As IMsgSetResponse
        ' Holds the local row id, which the closing UPDATE uses to target the row.
        Dim qbId As Long = 0

        Dim ErrFlag As Boolean = False
        Try
            If requestMsgSet Is Nothing Then Exit Function

            ' The first rule that applies picks the lookup. For example, nAccountId 12 selects row
            ' 12. With nAccountId 0 and sTYPE 3, the row is chosen by ap_AccountType_Setting. With
            ' both at zero, both name and type must match, ignoring case.
            If nAccountId > 0 Then
                sSQL = "SELECT quickbooks_id, id, ap_AccountName, ap_TypeName " & " FROM ap_ChartOfAccounts WHERE id = " & nAccountId.ToString()
            Else
                If sTYPE > 0 Then
                    sSQL = "SELECT quickbooks_id, id, ap_AccountName, ap_TypeName " & " FROM ap_ChartOfAccounts WHERE ap_AccountType_Setting = " & sTYPE
                Else
                    sSQL = "SELECT quickbooks_id, id, ap_AccountName, ap_TypeName " & " FROM ap_ChartOfAccounts WHERE UCase(ap_AccountName) = '" & UCase(Replace(ap_Acct_Name, "'", "''")) & "' " & " AND UCase(ap_TypeName) = '" & UCase(Replace(ap_Acct_Type, "'", "''")) & "'"
                End If
            End If

            ok = globalClass.GetDataIntoDataSet(sSQL, "tb_Account", Ds, True)
            ' When the lookup reports failure, the row with the lowest id matching the name alone
            ' is tried, and after that the one matching the type name alone.
            If Not ok Then
                sSQL = "SELECT TOP 1 quickbooks_id, id, ap_AccountName, ap_TypeName " & " FROM ap_ChartOfAccounts WHERE UCase(ap_AccountName) = '" & UCase(Replace(ap_Acct_Name, "'", "''")) & "' " & " ORDER BY id "
                ok = globalClass.GetDataIntoDataSet(sSQL, "tb_Account", Ds, True)
                If Not ok Then
                    sSQL = "SELECT TOP 1 quickbooks_id, id, ap_AccountName, ap_TypeName " & " FROM ap_ChartOfAccounts WHERE UCase(ap_TypeName) = '" & UCase(Replace(ap_Acct_Type, "'", "''")) & "' " & " ORDER BY id "
                    ok = globalClass.GetDataIntoDataSet(sSQL, "tb_Account", Ds, True)
                End If
            End If

            If ok Then
                ' Only the first row is used, even if the name-and-type lookup matched several.
                qbId = Ds.Tables(0).Rows(0)("id")

                If Not Ds.Tables(0).Rows(0)("ap_AccountName") Is Nothing Then
                    sNms = Ds.Tables(0).Rows(0)("ap_AccountName").ToString()
                Else
                    sNms = ""
                End If

                If Not Ds.Tables(0).Rows(0)("ap_TypeName") Is Nothing Then
                    sTypeName = Ds.Tables(0).Rows(0)("ap_TypeName").ToString()
                Else
                    sTypeName = ""
                End If

                ' A stored quickbooks_id makes the QuickBooks query go by ListID. Without one it
                ' goes by the stored account name, which can differ from ap_Acct_Name when the row
                ' was picked by id, setting or a fallback.
                If Not Ds.Tables(0).Rows(0)("quickbooks_id") Is Nothing Then
                    sNewID = Ds.Tables(0).Rows(0)("quickbooks_id").ToString()
                Else
                    sNewID = ""
                End If

                requestMsgSet.ClearRequests()
                requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                getAcct = requestMsgSet.AppendAccountQueryRq()

                ' The name is added to AccountListFilter through late binding on CObj, so the call
                ' is resolved at run time.
                If Len(sNewID.ToString()) > 0 Then
                    getAcct.ORAccountListQuery.ListIDList.Add(sNewID.ToString())
                Else
                    ''ACCOUNT REF.
                    CObj(getAcct.ORAccountListQuery.AccountListFilter).Add(sNms.ToString())
                End If

                msgSetResponse = qbSessionManager.DoRequests(requestMsgSet)

                resp = msgSetResponse.ResponseList.GetAt(0)
                If (resp Is Nothing) Or (resp.Type Is Nothing) Or (resp.Detail Is Nothing) Then
                    ErrFlag = True
                End If

                ' On status "0", the ListID and FullName come from the first account returned.
                Select Case resp.StatusCode
                    Case Is = "0"
                        Acct_EditSequence = ""
                        IAcctRL = resp.Detail
                        If Not (IAcctRL.GetAt(0).ListID Is Nothing) Then
                            sAccount_ListId = IAcctRL.GetAt(0).ListID.GetValue().ToString()
                            QB_AccountExists = True
                        Else
                            sAccount_ListId = ""
                        End If

                        If Not (IAcctRL.GetAt(0).FullName Is Nothing) Then
                            sAccount_Name = IAcctRL.GetAt(0).FullName.GetValue().ToString()
                        Else
                            sAccount_Name = ""
                        End If
                        If Not (IAcctRL Is Nothing) Then IAcctRL = Nothing
                    ' Any other status creates the account from the caller's ap_Acct_Name, not
                    ' from the stored name, using the same name for Desc.
                    Case Else
                        requestMsgSet.ClearRequests()
                        requestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                        AcctAdd = requestMsgSet.AppendAccountAddRq()
                        AcctAdd.IsActive.SetValue(True)
                        AcctAdd.Name.SetValue(ap_Acct_Name)
                        AcctAdd.Desc.SetValue(ap_Acct_Name)

                        ' Only three type names are mapped, ignoring case. For example, "Inventory
                        ' Asset" becomes atOtherCurrentAsset. Any other type leaves AccountType
                        ' unset on the request.
                        Select Case UCase(ap_Acct_Type)
                            Case "INVENTORY ASSET"
                                AcctAdd.AccountType.SetValue(ENAccountType.atOtherCurrentAsset)
                            Case "COST OF GOODS SOLD"
                                AcctAdd.AccountType.SetValue(ENAccountType.atCostOfGoodsSold)
                            Case "INCOME"
                                AcctAdd.AccountType.SetValue(ENAccountType.atIncome)
                        End Select

                        bFlag = True
                        If Not (resp Is Nothing) Then resp = Nothing
                        If Not (msgSetResponse Is Nothing) Then msgSetResponse = Nothing

                        msgSetResponse1 = qbSessionManager.DoRequests(requestMsgSet)
                        Try
                            ' GetAt failures become a null response, so ErrFlag is set instead of
                            ' reaching the outer Catch.
                            resp1 = msgSetResponse1.ResponseList.GetAt(0)
                        Catch exResp As Exception
                            resp1 = Nothing
                        End Try

                        If (resp1 Is Nothing) OrElse (resp1.Type Is Nothing) OrElse (resp1.Detail Is Nothing) Then
                            ErrFlag = True
                        End If

                        ' Only status "0" is handled here. Other add statuses leave both outputs
                        ' unchanged.
                        Select Case If(resp1 Is Nothing, -1, resp1.StatusCode)
                            Case Is = "0"
                                Dim AcctRet As IAccountRet = resp1.Detail

                                With AcctRet
                                    If Not (.ListID Is Nothing) Then
                                        sAccount_ListId = .ListID.GetValue().ToString()
                                        QB_AccountExists = True
                                    Else
                                        sAccount_ListId = ""
                                    End If

                                    ' After an add, the short Name is returned, whereas a found
                                    ' account reports FullName.
                                    If Not (.Name Is Nothing) Then
                                        sAccount_Name = .Name.GetValue().ToString()
                                    Else
                                        sAccount_Name = ""
                                    End If
                                    ErrFlag = False
                                End With
                        End Select
                End Select

                If Not (resp Is Nothing) Then resp = Nothing
                If Not (msgSetResponse Is Nothing) Then msgSetResponse = Nothing

                ' Both values must be non-empty. The account name is stored in ap_TypeName. When
                ' sTYPE is positive, the row is also tagged with that setting, which
                ' QB_DefaultAccountExists later searches by.
                If (Len(sAccount_ListId) > 0) And (Len(sAccount_Name) > 0) Then
                    If sTYPE <= 0 Then
                        sSQL = "UPDATE ap_ChartOfAccounts SET quickbooks_id = '" & Replace(sAccount_ListId.ToString(), "'", "''") & "', " & " ap_TypeName = '" & Replace(sAccount_Name.ToString(), "'", "''") & "' WHERE id = " & qbId.ToString()
                    Else
                        sSQL = "UPDATE ap_ChartOfAccounts SET quickbooks_id = '" & Replace(sAccount_ListId.ToString(), "'", "''") & "', " & " ap_TypeName = '" & Replace(sAccount_Name.ToString(), "'", "''") & "', ap_AccountType_Setting = " & sTYPE & " WHERE id = " & qbId.ToString()
                    End If
                    ok = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                End If

                ' An error flagged by either request overrides any success above: both outputs are
                ' cleared and the result is False.
                If ErrFlag = True Then
                    Dim eMsg As String = "Problem checking the Chart of Accounts information in order to Add Invoice record."
                    MessageBox.Show(eMsg, "QuickBooks - Account Exists Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sAccount_ListId = ""
                    sAccount_Name = ""
                    QB_AccountExists = False
                End If
            Else
                ' When no local row was found by any lookup, QuickBooks is not contacted and the
                ' result stays False.
                sAccount_ListId = ""
                sAccount_Name = ""
            End If

        Catch ex As Exception
            ' Exceptions, such as reading a missing row, show the exception text and clear both
            ' outputs.
            MessageBox.Show("Problem checking the Chart of Accounts information in order to Add Invoice record." & " - " & vbCrLf & ex.Message, "QuickBooks - Account Exists Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            sAccount_ListId = ""
            sAccount_Name = ""
            QB_AccountExists = False
        Finally
            If Not (Ds Is Nothing) Then Ds = Nothing
        End Try
    End Function

    Private Function QB_DefaultAccountExists(ByRef sID As String, ByRef sNAME As String, ByVal sTYPE As Integer) As Boolean
        ' Reads the first ap_ChartOfAccounts row tagged with setting sTYPE, which QB_AccountExists
        ' writes, without contacting QuickBooks. It returns True only when both quickbooks_id and
        ' ap_TypeName are non-empty.
        Dim ok As Boolean = False, ErrFlag As Boolean = False
        Dim sSQL As String = ""

        Dim Ds As New DataSet
        Try

            sSQL = "SELECT id, quickbooks_id, ap_TypeName, ap_AccountType_Setting FROM ap_ChartOfAccounts " & " WHERE ap_AccountType_Setting = " & sTYPE

            ok = globalClass.GetDataIntoDataSet(sSQL, "ap_AccountType_Setting", Ds, True)
            If ok Then
                ErrFlag = False
                ' sID is assigned before ap_TypeName is checked, so a False result can still leave
                ' sID changed.
                If Not Ds.Tables(0).Rows(0)("quickbooks_id") Is Nothing Then
                    If Len(Ds.Tables(0).Rows(0)("quickbooks_id")) > 0 Then
                        sID = Ds.Tables(0).Rows(0)("quickbooks_id")
                        ErrFlag = False
                    Else
                        ErrFlag = True
                    End If
                Else
                    ErrFlag = True
                End If

                If ErrFlag = False Then
                    If Not Ds.Tables(0).Rows(0)("ap_TypeName") Is Nothing Then
                        If Len(Ds.Tables(0).Rows(0)("ap_TypeName")) > 0 Then
                            sNAME = Ds.Tables(0).Rows(0)("ap_TypeName")
                            ErrFlag = False
                        Else
                            ErrFlag = True
                        End If
                    Else
                        ErrFlag = True
                    End If

                    If ErrFlag = False Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Only an exception clears both outputs. The other False paths leave them as they
            ' were.
            sID = ""
            sNAME = ""
            Return False
        Finally
            If Not (Ds Is Nothing) Then Ds = Nothing
        End Try
    End Function

End Module
