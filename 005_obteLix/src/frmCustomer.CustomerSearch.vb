Imports obteLix.globalClass
Imports Advantage.Data.Provider
Imports System.Data.OleDb
Imports csUtilities.clsUtility
Imports obteLix.gActivityLogger
Imports System.Drawing.Imaging

Imports cSkinVB

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region "Autocalc Variables"

#End Region

#Region "DataGrid"
    Private Sub InitDataGrid()
    End Sub
#End Region

    ''' <summary>
    ''' sCustSearch_TEXT gets the typed client name before the dialog opens. After the dialog
    ''' closes, the chosen ids are read from the shared sCustSearch_ITEMS, and an empty value leaves
    ''' the loaded records unchanged.
    ''' </summary>
    Public Sub btn_CustSEARCH_Click()
        sCustSearch_TEXT = txtClientName.Text

        Dim Frm As New frmSearch_Customer()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' The mode is a shared member, so it is set before ShowDialog. It is cleared in both
            ' the try and the finally, so an exception never leaves "FORM2" set for the next
            ' caller.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "FORM2"
            Frm.ShowDialog()
            Dim sValue As String = frmSearch_Customer.sCustSearch_ITEMS
            If Len(sValue) > 0 Then
                ' "Advanced" matches neither "SIMPLE" nor "ADVANCED_CUSTTYPE", so the text is
                ' handled as an id list. For example, "12, 7" becomes " AND id IN (12,7) ".
                FillCustomerInfo(0, sValue, "Advanced")
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            sCustSearch_TEXT = ""
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Customer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            If Not Frm Is Nothing Then
                Frm.Dispose()
                Frm = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' This follows the same dialog pattern as the customer search, but sets no mode, and its catch
    ''' shows nothing. The cursor is reset only when no exception occurs.
    ''' </summary>
    Public Sub btn_CustTypeSEARCH_Click()
        sCustSearch_TEXT = txtClientName.Text

        Dim Frm As New frmSearch_CustomerType()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Frm.ShowDialog()

            Dim sValue As String = frmSearch_CustomerType.sCustSearch_ITEMS
            If Len(sValue) > 0 Then
                ' The mode is compared upper-cased, so this reaches the ADVANCED_CUSTTYPE branch.
                FillCustomerInfo(0, sValue, "Advanced_CustType")
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default
            sCustSearch_TEXT = ""
        Catch ex As Exception

        Finally
            If Not Frm Is Nothing Then
                Frm.Dispose()
                Frm = Nothing
            End If
        End Try
    End Sub

    '******************************************************
    'Purpose: Load customer records (tbClientInfo)
    '******************************************************

    Public Sub FillCustomerInfo(ByVal iMode As Integer, ByVal sSearchText As String, Optional ByVal sSearchMode As String = "", Optional ByVal bUseOrig As Boolean = False)
        ' Every search path ends in the same place: the query is chosen, DataSet_Cust461 is filled
        ' from AdsDataAdapter1, and the first record is shown. A failed fill is retried once with
        ' sSQLCust_ORIG plus sORDER_BY, which has no search filter. Any error outside those inner
        ' retries, including a failed retry, reaches the outer catch. The finally block always
        ' resets the form state.
        Dim sCust_TitleBar As String
        Dim sCustFilter As String
        Dim sClientIDs As String
        Dim iRow As Integer
        Dim objFrmStatus As frmStatus
        Dim sCustSQL As String
        Dim objError1, objError_IN As System.Exception
        Dim objError_IS, objException As System.Exception
        Try
            Cursor.Current = Cursors.WaitCursor
            dataSetHasChangesCust = False
            sCust_TitleBar = "Customer - Search"
            sCustSQL = sSQLCust_ORIG
            ' When sSQLCust_ORIG is empty, bSQLCust_ORIG is used as the base query.
            If Len(sCustSQL) = 0 Then
                sCustSQL = bSQLCust_ORIG
            End If
            ' bUseOrig only decides whether the status window is shown. objFrmStatus stays Nothing
            ' otherwise, and the finally block checks for that.
            If Not bUseOrig Then
                objFrmStatus = New frmStatus
                objFrmStatus.ShowMessage("Loading Customer Data." & vbNewLine & "Please wait...", False)
                objFrmStatus.BringToFront()
            End If
            ' Mode 0 with no search mode must keep the current rows, because it reads their ids
            ' before clearing the set itself. Every other call clears the set here.
            If Not DataSet_Cust461 Is Nothing AndAlso Not (iMode = 0 AndAlso Len(sSearchMode) = 0) Then
                DataSet_Cust461.Clear()
            End If

            Select Case iMode
                Case 0 'SEARCH
                    If Len(sSearchMode) = 0 Then
                        ' GET THE STRING OF COMMA SEPARATED IDs
                        For iRow = 0 To DataSet_Cust461.Tables(0).Rows.Count - 1
                            If iRow = 0 Then
                                sClientIDs = DataSet_Cust461.Tables(0).Rows(iRow)("id").ToString
                            Else
                                sClientIDs = sClientIDs & "," & DataSet_Cust461.Tables(0).Rows(iRow)("id").ToString
                            End If
                        Next iRow
                        DataSet_Cust461.Clear()
                        If Len(sClientIDs) > 0 Then
                            If InStr(sClientIDs, ",", CompareMethod.Text) > 0 Then
                                sCustFilter = " AND id IN (" & sClientIDs & ") " & sORDER_BY
                            Else
                                sCustFilter = " id = " & sClientIDs & sORDER_BY
                            End If
                        End If
                    ElseIf UCase(sSearchMode) = "ADVANCED_CUSTTYPE" Then
                        Dim sCatIds As String = Trim(sSearchText)
                        ' With sub-categories ticked the dialog hands back
                        ' "(cats) AND subcat_id IN (subs)".
                        Dim arrSubIds() As String = New String() {}
                        ' The marker is 18 characters long, so Mid starts just after its "(". For
                        ' "(3,4) AND subcat_id IN (10, 11)", the sub ids become {"10","11"} and
                        ' sCatIds becomes "3,4" once the parentheses are stripped.
                        Dim nSub As Integer = InStr(sCatIds, "AND subcat_id IN (", CompareMethod.Text)
                        If nSub > 0 Then
                            arrSubIds = Split(ToIdList(Trim(Mid(sCatIds, nSub + 18)).TrimEnd(")"c)), ",")
                            sCatIds = Trim(sCatIds.Substring(0, nSub - 1))
                        End If
                        If sCatIds.StartsWith("(") AndAlso sCatIds.EndsWith(")") Then
                            sCatIds = sCatIds.Substring(1, sCatIds.Length - 2)
                        End If
                        ' The query is rebuilt from bSQLCust_ORIG, not from sCustSQL. The category
                        ' ids are inlined only after ToIdList has reduced them to integers.
                        sCustSQL = bSQLCust_ORIG & " WHERE tbClientInfo.id IN (SELECT client_id FROM  tbClientCategory WHERE cat_id IN (" & ToIdList(sCatIds) & "))"
                        ' The command object is reused between calls, so old positional parameters
                        ' are removed before new ones are added.
                        Me.AdsDataAdapter1.SelectCommand.Parameters.Clear()
                        If arrSubIds.Length > 0 Then
                            ' One "?" is written per sub-category id. The parameters are added in
                            ' the same order and named p1, p2 and so on from the running count.
                            sCustSQL = sCustSQL & " AND tbClientInfo.id IN (SELECT client_id FROM tbClientCategory WHERE subcat_id IN (" & String.Join(",", Enumerable.Repeat("?", arrSubIds.Length)) & "))"
                            For Each sSubId As String In arrSubIds
                                Me.AdsDataAdapter1.SelectCommand.Parameters.Add(New AdsParameter("p" & (Me.AdsDataAdapter1.SelectCommand.Parameters.Count + 1), CLng(sSubId)))
                            Next
                        End If
                        ' The leading space keeps sORDER_BY apart from the closing parenthesis.
                        sCustFilter = " " & sORDER_BY
                    Else
                        Select Case UCase(sSearchMode)
                            Case "SIMPLE"
                                ' Single quotes are doubled so that the text stays inside the LIKE
                                ' literal. The match is a substring of contact_name.
                                sCustFilter = " AND contact_name LIKE '%" & Replace(sSearchText.ToString, "'", "''") & "%' " & sORDER_BY
                            Case Else
                                If InStr(sSearchText, ",", CompareMethod.Text) > 0 Then
                                    sCustFilter = " AND id IN (" & ToIdList(sSearchText) & ") " & sORDER_BY
                                Else
                                    sCustFilter = " AND id = " & ToIdList(sSearchText) & sORDER_BY
                                End If
                        End Select
                    End If

                    If Not sCustFilter Is Nothing AndAlso sCustFilter.Length > 0 Then
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sCustSQL.ToString & sCustFilter.ToString
                    Else
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sCustSQL.ToString
                    End If
                    Try
                        ' On failure, a warning names the search text and the unfiltered query is
                        ' loaded instead. If that second fill also fails, the outer catch reports
                        ' it.
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                    Catch objError1
                        MessageBox.Show("The search for '" & sSearchText & "' did not return any results.", sCust_TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLCust_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                    End Try
                Case 1
                    Try
                        ' This mode matches client_name and not contact_name. It uses the base
                        ' query as chosen above, with no parameter reset.
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sCustSQL _
                                                                       & " AND client_name LIKE '%" & Replace(sSearchText, "'", "''") & "%' " _
                                                                       & sORDER_BY
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                        For iRow = 0 To DataSet_Cust461.Tables(0).Rows.Count - 1
                            If iRow = 0 Then
                                sClientIDs = DataSet_Cust461.Tables(0).Rows(iRow)("id").ToString
                            Else
                                sClientIDs = sClientIDs & "," & DataSet_Cust461.Tables(0).Rows(iRow)("id").ToString
                            End If
                        Next iRow
                    Catch objError_IN
                        MessageBox.Show("The search for '" & sSearchText & "' did not return any results.", sCust_TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLCust_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                    End Try
                Case Else
                    ' only load the prescribed captured records
                    Try
                        ' Any other mode appends sSearchText as a ready-made condition after AND.
                        ' Empty text loads the base query unfiltered.
                        If Len(sSearchText) > 0 Then
                            sCustSQL = sCustSQL & " AND " & sSearchText.ToString
                        End If
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sCustSQL.ToString
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                    Catch objError_IS
                        MessageBox.Show("The search did not return any results.", sCust_TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLCust_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
                    End Try
            End Select

            ' DS_tmpCUST is always emptied here. It is refilled with a copy only when the search
            ' found rows, so a search with no rows leaves it empty.
            If Not DS_tmpCUST Is Nothing Then
                DS_tmpCUST.Clear()
            End If
            If DataSet_Cust461.Tables(0).Rows.Count > 0 Then
                DS_tmpCUST = DataSet_Cust461.Copy
                show_client_record()
                ' The activity entry uses the id shown in txtClientId, so that box must hold a
                ' numeric id once show_client_record has run. Otherwise CLng throws and the outer
                ' catch reports it.
                AddToActivityGrid(CLng(txtClientId.Text))
            Else
                ClearCustomerFields()
                BlankBoundFields()
            End If
            Results_Numbering(1, "First")
            If Not txtCompany1.Text Is Nothing Then
                cboCompany.Text = txtCompany1.Text
            Else
                cboCompany.Text = ""
            End If
            If Not txtGrouping1.Text Is Nothing Then
                C1cboCustGrouping.Text = txtGrouping1.Text
            Else
                C1cboCustGrouping.Text = ""
            End If
        Catch objException
            MessageBox.Show(objException.Message, sCust_TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs even after an error. A blank last-contact date, or the zero date that
            ' shows for an unset value, is replaced with today's short date.
            If (Len(txtLastContactDate.Text) = 0 Or txtLastContactDate.Text = "12/30/1899") Then
                txtLastContactDate.Text = FormatDateTime(Now, DateFormat.ShortDate)
            End If
            ' The pending company and grouping selections are discarded, so later combo handling
            ' does not treat them as user edits.
            _sSEL_Value_CustCompany = ""
            _sSEL_Value_CustGrouping = ""
            bCHANGE_Value_CustGrouping = False
            bCHANGE_Value_CustCompany = False

            If Not objFrmStatus Is Nothing Then
                objFrmStatus.Close()
                objFrmStatus = Nothing
            End If
            cboCompany_SET_CUST()
            Me.tabCustMain2.Enabled = True
            panel_Cover.Visible = False
            panel_Cover.SendToBack()

            ' DataBindings.Add throws if a property is already bound, so BindCustomerFields runs
            ' only on the first load. txtClientId serves as the marker because it is the first
            ' control that method binds.
            If Me.txtClientId.DataBindings.Count = 0 Then
                BindCustomerFields()
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each piece is trimmed, parsed as a Long using invariant rules, and written back. For
    ''' example, " 012, -3" becomes "12,-3". An empty piece, such as in "" or "1,,2", throws
    ''' FormatException. A value past the Long range throws OverflowException, and
    ''' FillCustomerInfo's outer catch reports either one.
    ''' </summary>
    Private Shared Function ToIdList(ByVal sIds As String) As String
        Dim sParts() As String = Split(sIds, ",")
        Dim i As Integer
        For i = 0 To sParts.Length - 1
            sParts(i) = Long.Parse(Trim(sParts(i)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return Join(sParts, ",")
    End Function

#Region "Autocalc Functions...& Preperations"
    Private Sub InitAutocalc()
    End Sub
#End Region

End Class
