' Imports the QuickBooks chart of accounts into the ap_ChartOfAccounts table through the QBFC SDK.
' FillChartofAccounts takes one account query response and checks its status and type. For each
' returned account it calls getAccountType and getAccountTaxLineId to map the account type and tax
' line to rows in local lookup tables, adding a lookup row when none matches. It then updates or
' inserts the account, keyed by its QuickBooks ListID. All SQL is built by concatenation, with
' text values escaped by QuoteSqlText, and results go back to the caller through the ByRef flags
' bDone and bError and through lastFullName.
Option Compare Text
Option Strict Off
Option Explicit On

Imports QBFC4Lib
Partial Module modQuickBooks
#Region "Quickbooks - Minezo"
#End Region


#Region "Quickbooks - Chart of Accounts"
    ''' <summary>
    ''' Processes one QBFC response set. bDone tells the caller whether to stop, and bError whether
    ''' anything failed. lastFullName ends up holding the full name of the last account handled.
    ''' Every failure path sets bError to True before leaving.
    ''' </summary>
    Sub FillChartofAccounts(ByRef msgSetResponse As IMsgSetResponse, ByRef bDone As Boolean, ByRef lastFullName As String, ByRef bError As Boolean)
        Dim q_id, sTaxLineId As String
        Dim sAcctType, sAcctTypeId, sqlQuery As String
        Dim sAcctName, sAcctFullName, sAcctDescs, sAcctBal As String
        Dim ds As DataSet
        Dim lRetCode As Boolean
        Dim cnt As Short

        Dim accountRetList As IAccountRetList
        Dim responseList As IResponseList
        Dim response As IResponse
        Dim responseType As ENResponseType
        Dim responseDetailType As ENObjectType

        Dim iCtr As Short
        Dim iRow As Short
        Dim counter As Integer

        Dim status_form As New frmStatus
        Dim status_Message As String = ""
        counter = 1

        Try
            bError = False
            ' An empty or missing response set is treated as finished with an error, so the caller
            ' does not keep asking for data.
            If msgSetResponse Is Nothing OrElse msgSetResponse.ResponseList Is Nothing OrElse msgSetResponse.ResponseList.Count <= 0 Then
                bDone = True
                bError = True
                Exit Sub
            End If

            'get msgSetResponse from QuickBooks
            responseList = msgSetResponse.ResponseList
            'get individual responses
            response = responseList.GetAt(0)
            'check the status code
            If Not response Is Nothing AndAlso response.StatusCode <> "0" Then
                ' A nonzero QuickBooks status code means the request itself failed. The message is
                ' shown and processing ends without touching the database.
                Dim errMsg As String = "Retrieving QuickBooks Chart of Accounts Data unexpexcted Error - " & response.StatusMessage
                MessageBox.Show(errMsg, "Import Chart of Accounts", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bDone = True
                bError = True
                Exit Sub
            End If

            If response Is Nothing OrElse response.Type Is Nothing OrElse response.Detail Is Nothing Then
                bDone = True
                bError = True
                Exit Sub
            End If

            responseType = response.Type.GetValue
            responseDetailType = response.Detail.Type.GetValue
            ' Only an account query response carrying an account list is accepted. Any other
            ' response type or detail type ends the import as an error.
            If responseType = ENResponseType.rtAccountQueryRs And responseDetailType = ENObjectType.otAccountRetList Then
                'response.Detail stores the actual returned data.
                accountRetList = response.Detail
            Else
                bDone = True
                bError = True
                Exit Sub
            End If

            cnt = 0
            iRow = 0
            sqlQuery = ""
            lRetCode = False
            ds = New DataSet
            q_id = ""
            cnt = accountRetList.Count

            ' A page with fewer than MAX_RETURNED accounts is taken as the final page.
            If cnt < MAX_RETURNED Then
                bDone = True
            End If

            For iCtr = 0 To cnt - 1
                Dim acct As IAccountRet = accountRetList.GetAt(iCtr)

                ' One account without a FullName or ListID aborts the whole page. Accounts earlier
                ' in the page have already been written by then.
                If acct Is Nothing OrElse acct.FullName Is Nothing OrElse acct.ListID Is Nothing Then
                    bDone = True
                    bError = True
                    Exit Sub
                End If
                Dim iTaxLineId As Integer
                Dim strAcctTaxName As String
                Dim strAcctTaxId As String

                If Not acct.ListID Is Nothing Then
                    q_id = acct.ListID.GetValue.ToString
                    sAcctName = acct.Name.GetValue.ToString
                    sAcctFullName = acct.FullName.GetValue.ToString
                    If Not acct.Desc Is Nothing Then
                        sAcctDescs = acct.Desc.GetValue.ToString
                    Else
                        sAcctDescs = ""
                    End If
                    sAcctBal = acct.Balance.GetValue.ToString
                    If Not acct.AccountType Is Nothing Then
                        sAcctType = acct.AccountType.GetValue.ToString
                    Else
                        sAcctType = ""
                    End If
                    ' Option Strict Off lets the numeric 0 become the string "0". getAccountType
                    ' overwrites this value when it finds or creates a type row.
                    sAcctTypeId = 0
                    If Not acct.TaxLineInfoRet Is Nothing Then
                        strAcctTaxName = acct.TaxLineInfoRet.TaxLineName.GetValue.ToString
                        iTaxLineId = acct.TaxLineInfoRet.TaxLineID.GetValue
                        strAcctTaxId = iTaxLineId.ToString
                    Else
                        strAcctTaxName = ""
                        ' An account with no tax line info is looked up as tax id "0" with an
                        ' empty name. All such accounts therefore share one tax line row.
                        strAcctTaxId = 0
                    End If
                    ' This default is used unless getAccountTaxLineId supplies the local tax line
                    ' row id.
                    sTaxLineId = "0"

                    ' The progress window is replaced for each account, so only one is ever open.
                    ' The window that is current at the end is closed in Finally.
                    If Not status_form Is Nothing Then
                        status_form.Close()
                        status_form = Nothing
                    End If
                    status_form = New frmStatus
                    status_form.ShowMessage("Processing Chart of Accounts: " & vbNewLine & acct.Name.GetValue.ToString & vbNewLine & vbNewLine & "#" & counter.ToString & " of " & cnt.ToString, False)

                    ' Both helpers work through ByRef. sAcctType changes from the QuickBooks enum
                    ' name to the local ap_AccountType text, and sAcctTypeId and sTaxLineId
                    ' receive the local row ids that are written below.
                    lRetCode = getAccountType(sAcctType, sAcctTypeId)
                    lRetCode = getAccountTaxLineId(strAcctTaxId, strAcctTaxName, sTaxLineId)
                    'check for existing
                    sqlQuery = "SELECT ID FROM ap_ChartOfAccounts WHERE quickbooks_id = '" & QuoteSqlText(q_id.ToString) & "'"
                    ' A True result is treated as "row already exists", and the SQL changes from
                    ' an insert to an update.
                    lRetCode = globalClass.GetDataIntoDataSet(sqlQuery, "apChartOfAccounts", ds, True)
                    If lRetCode = True Then
                        ' Text columns are quoted and escaped. ap_TypeId and ap_TaxLineId are
                        ' placed unquoted, so they must hold numeric text such as "0" or a row id.
                        sqlQuery = "UPDATE ap_ChartOfAccounts  SET  " & _
                                    "ap_AccountName = '" & QuoteSqlText(sAcctName.ToString) & "',  " & _
                                    "ap_AccountFullName = '" & QuoteSqlText(sAcctFullName.ToString) & "',  " & _
                                    "ap_Description = '" & QuoteSqlText(sAcctDescs.ToString) & "',  " & _
                                    "ap_Balance = '" & QuoteSqlText(sAcctBal.ToString) & _
                                    "',  " & _
                                    "ap_TypeName = '" & QuoteSqlText(sAcctType.ToString) & "',  " & _
                                    "ap_TypeId = " & sAcctTypeId.ToString & ",  " & _
                                     "ap_TaxLineName = '" & QuoteSqlText(strAcctTaxName.ToString) & "',  " & _
                                     "ap_TaxLineId = " & sTaxLineId.ToString & _
                                    " WHERE quickbooks_id = '" & QuoteSqlText(q_id.ToString) & "'"
                    Else
                        ' New accounts are always created active (ap_Active = 1). The update above
                        ' leaves ap_Active unchanged.
                        sqlQuery = "INSERT INTO ap_ChartOfAccounts " & _
                                    "(quickbooks_id, ap_Active, ap_AccountName, ap_AccountFullName, ap_Description, ap_Balance, ap_TypeName, ap_TypeId, ap_TaxLineName, ap_TaxLineId) " & _
                                    " VALUES (  '" & QuoteSqlText(q_id.ToString) & "', 1 ,  '" & QuoteSqlText(sAcctName.ToString) & "',  '" & QuoteSqlText(sAcctFullName.ToString) & "',  '" & QuoteSqlText(sAcctDescs.ToString) & "',  '" & QuoteSqlText(sAcctBal.ToString) & "',  '" & QuoteSqlText(sAcctType.ToString) & "',  " & sAcctTypeId.ToString & ",  '" & QuoteSqlText(strAcctTaxName.ToString) & "',  " & sTaxLineId.ToString & " ) "
                    End If

                    ' bError is reassigned for every account. After the loop it reflects the
                    ' outcome of the last write only, although a message is shown for each failed
                    ' write.
                    lRetCode = globalClass.GetDataAndUpdate(sqlQuery, 0, "", "", False)
                    If lRetCode = False Then
                        bError = True
                        MessageBox.Show("Problem updating Chart of Accounts for [" & sAcctName.ToString & "]." & vbNewLine & vbNewLine & "Please try again or contact Support.", "Import Chart of Accounts", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        bError = False
                    End If
                    counter = counter + 1
                End If

                ' Taken from every account in the page. After the loop it names the last account
                ' of the page.
                lastFullName = acct.FullName.GetValue
                status_Message = ""
            Next

            ' Every path that finishes the loop without an exception sets bDone to True here,
            ' whatever the page size check decided.
            bDone = True
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        Catch eX As Exception
            ' The exception path is the only one that leaves bDone False. The Err object reports
            ' the caught exception's number and description.
            MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical, "Error in QuickBooks Get Chart of Accounts Data")
            bDone = False
            bError = True
            Exit Sub
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the last progress window
            ' is not left open.
            If Not status_form Is Nothing Then
                status_form.Close()
                status_form = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the local id of an account by its QuickBooks ListID. It returns True with sAcctId
    ''' set when a row is found, and False when no row is found or an exception occurs.
    ''' </summary>
    Private Function getChartOfAccountId(ByRef sAcctId As String, _
                                          ByVal nListId As String _
                                          ) As Boolean
        Dim sSQL As String = ""
        Dim bln As Boolean = False
        Dim ds As New DataSet
        Dim dTaxRate As Double = 0.0

        Try
            ' Only the first matching row is read. With several rows for one ListID, the first one
            ' returned wins.
            sSQL = "SELECT * FROM ap_ChartOfAccounts WHERE quickbooks_id = '" & QuoteSqlText(nListId.ToString) & "'"
            bln = globalClass.GetDataIntoDataSet(sSQL, "ap_ChartOfAccountsId", ds, True)
            If bln = True Then
                If Not ds.Tables(0).Rows(0)("id") Is Nothing Then
                    sAcctId = ds.Tables(0).Rows(0)("id").ToString
                Else
                    sAcctId = ""
                End If
                Return True
            Else
                'setup new
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Converts a QuickBooks account type name into the local type name and type row id, passed
    ''' back through the two ByRef arguments. An unknown type name gets a new row in
    ''' ap_ChartOfAccounts_Type.
    ''' </summary>
    Private Function getAccountType(ByRef sAcctTypeName As String, _
                                          ByRef nAcctTypeId As String _
                                          ) As Boolean
        Dim sSQL As String = ""
        Dim bln As Boolean = False
        Dim ds As New DataSet
        Dim dNewId As Double = 0.0

        Try
            ' Matching is on ap_QBMapName, which stores the raw QuickBooks enum name, not the
            ' display name.
            sSQL = "SELECT * FROM ap_ChartOfAccounts_Type WHERE ap_QBMapName = '" & QuoteSqlText(sAcctTypeName.ToString) & "'"
            bln = globalClass.GetDataIntoDataSet(sSQL, "ap_ChartOfAccounts_Type", ds, True)
            ' On a match, the display name and id replace the caller's values. Otherwise a row is
            ' inserted whose ap_AccountType is the enum name with its first "at" removed. For
            ' example, atBank is stored as Bank, with ap_QBMapName set to atBank.
            If bln = True Then
                If Not ds.Tables(0).Rows(0)("ap_AccountType") Is Nothing Then
                    sAcctTypeName = ds.Tables(0).Rows(0)("ap_AccountType").ToString
                Else
                    sAcctTypeName = ""
                End If
                If Not ds.Tables(0).Rows(0)("id") Is Nothing Then
                    nAcctTypeId = ds.Tables(0).Rows(0)("id").ToString
                Else
                    nAcctTypeId = "0"
                End If
            Else
                'setup new
                sSQL = "INSERT INTO ap_ChartOfAccounts_Type (ap_AccountType, ap_QBMapName, ap_Active) " & _
                " VALUES ('" & QuoteSqlText(Replace(sAcctTypeName.ToString, "at", "", 1, 1)) & "', '" & QuoteSqlText(sAcctTypeName.ToString) & "', 1)"
                ' dNewId is read after Save as the new type id. It stays 0.0 unless Save changes
                ' it.
                bln = globalClass.GetDataAndUpdate(sSQL, dNewId, "INSERT", "ap_ChartOfAccounts_Type", False)
                If Not IsNothing(dNewId) Then
                    nAcctTypeId = dNewId.ToString
                Else
                    nAcctTypeId = 0
                End If
            End If
        Catch ex As Exception
        Finally
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Finds the local tax line row for a QuickBooks tax id and name pair, creating it if absent.
    ''' The row id is passed back through nAcctTaxPrimaryId. sAcctTaxName is replaced with the
    ''' stored name.
    ''' </summary>
    Private Function getAccountTaxLineId(ByVal nAcctTaxId As String, ByRef sAcctTaxName As String, ByRef nAcctTaxPrimaryId As String) As Boolean
        Dim sSQL As String = ""
        Dim bln As Boolean = False
        Dim ds As New DataSet
        Dim dNewId As Double = 0.0

        Try
            ' Both the name and the id must match. The same tax id under a different name
            ' therefore gets its own row.
            sSQL = "SELECT * FROM ap_ChartOfAccounts_TaxLine WHERE ap_TaxName = '" & QuoteSqlText(sAcctTaxName.ToString) & "' AND ap_TaxId = '" & QuoteSqlText(nAcctTaxId.ToString) & "'"
            bln = globalClass.GetDataIntoDataSet(sSQL, "ap_ChartOfAccounts_TaxLine", ds, True)
            If bln = True Then
                If Not ds.Tables(0).Rows(0)("ap_TaxName") Is Nothing Then
                    sAcctTaxName = ds.Tables(0).Rows(0)("ap_TaxName").ToString
                Else
                    sAcctTaxName = ""
                End If
                If Not ds.Tables(0).Rows(0)("id") Is Nothing Then
                    nAcctTaxPrimaryId = ds.Tables(0).Rows(0)("id").ToString
                Else
                    nAcctTaxPrimaryId = "0"
                End If
            Else
                'setup new
                sSQL = "INSERT INTO ap_ChartOfAccounts_TaxLine (ap_TaxId, ap_TaxName, ap_Active) " & _
                " VALUES ('" & QuoteSqlText(nAcctTaxId.ToString) & "', '" & QuoteSqlText(sAcctTaxName.ToString) & "', 1)"
                ' The new row's id is expected back in dNewId. That value becomes
                ' nAcctTaxPrimaryId, which the caller writes unquoted as ap_TaxLineId.
                bln = globalClass.GetDataAndUpdate(sSQL, dNewId, "INSERT", "ap_ChartOfAccounts_TaxLine", False)
                If Not IsNothing(dNewId) Then
                    nAcctTaxPrimaryId = dNewId.ToString
                Else
                    nAcctTaxPrimaryId = 0
                End If
            End If
        Catch ex As Exception
        Finally
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a SQL string literal, turning O'Neil into
    ''' O''Neil. It does nothing to values placed outside quotes.
    ''' </summary>
    Private Function QuoteSqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
#End Region


End Module
