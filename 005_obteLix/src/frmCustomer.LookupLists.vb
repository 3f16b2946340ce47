' Sets up the customer window's data: it builds the customer list query from the active-status
' setting and the sort setting, and loads each reference table into its own dataset. It then binds
' those datasets to the window's combo boxes and to the activity grid's type dropdown. The work
' runs in a fixed order. First the query text and adapter connections are set, then every
' reference query runs in its own Try, and only then are the controls bound. A query that fails is
' skipped locally. The binding step does no such check, so a dataset left as Nothing there throws
' into the outer Try, which skips every later binding. The three Shared fields hold the last query
' pieces built here, and every instance of the form shares them.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlTypes
Imports System.Data
Imports system.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.Common
Imports C1.C1Excel
Imports System.IO.Path
Imports Advantage.Data.Provider
Imports csSalesTax
Imports INIFileInteropVB
Imports System.Runtime.Serialization.Formatters.Soap


Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so the last ORDER BY clause built by any frmCustomer instance is the one every
    ''' instance sees.
    ''' </summary>
    Private Shared sORDER_BY As String
    ''' <summary>
    ''' Active-status filter picked from gDISPLAYCUSTOMER_ACTIVE. It is kept even when a caller's
    ''' clause replaces it in the query.
    ''' </summary>
    Private Shared sWHERE As String
    ''' <summary>
    ''' Base customer query plus its WHERE part, without ORDER BY. The sort clause is appended
    ''' separately when the adapter's command text is set.
    ''' </summary>
    Private Shared sSQLCust_ORIG As String

    ''' <summary>
    ''' Builds the customer list query and fills every lookup list, once per window. While
    ''' bCUST_MODE is "LOAD" (frmCustomer_Load clears it as each window loads) it does nothing. A
    ''' non-empty sWhereClause replaces the active or inactive filter. Any exception is swallowed
    ''' by the outer Try, and nothing is reported to the caller.
    ''' </summary>
    Public Sub LoadCustomerLists(Optional ByVal sWhereClause As String = "")
        ' Holds the result of each reference query in turn. Only the states query uses it: it
        ' decides whether the ship-state copy is made.
        Dim bResult As Boolean = False
        Try
            Select Case globalClass.bCUST_MODE

                ' The load has already completed for this window, so nothing is rebuilt or
                ' rebound.
                Case "LOAD"

                Case Else

                    Dim arrSort() As String
                    Dim sSortField As String
                    Dim sSortOrder As String
                    Dim sSQL As String

                    ' Maps the display setting to a filter on nActive. "1" gives active only, "2"
                    ' inactive only, and "3" gives nActive <= 1, which covers both 0 and 1. Any
                    ' other value, including an empty one, falls back to active only.
                    Select Case globalClass.gDISPLAYCUSTOMER_ACTIVE
                        Case "1"
                            sWHERE = " WHERE nActive = 1 "
                        Case "2"
                            sWHERE = " WHERE (nActive = 0) "
                        Case "3"
                            sWHERE = " WHERE nActive <= 1 "
                        Case Else
                            sWHERE = " WHERE nActive = 1 "
                    End Select

                    ' The caller's clause is appended directly to the base query, so it must carry
                    ' its own WHERE keyword and leading space. The active-status filter is then
                    ' not applied at all.
                    If Len(sWhereClause) > 0 Then
                        sSQLCust_ORIG = globalClass.bSQLCust_ORIG & sWhereClause
                    Else
                        sSQLCust_ORIG = globalClass.bSQLCust_ORIG & sWHERE
                    End If

                    ' Defaults in case the sort setting cannot be read. The Select below always
                    ' replaces the field with a table-qualified name whenever the split succeeds.
                    sSortField = "id"
                    sSortOrder = " ASC"
                    Try
                        ' gCUST_SORT is read as "field code,order". For example, "2,desc" gives
                        ' tbClientInfo.client_name DESC. A value with no comma, such as "3", makes
                        ' arrSort(1) throw. The Catch then resets to tbClientInfo.id ASC, so the
                        ' field code is lost as well.
                        arrSort = Split(globalClass.gCUST_SORT, ",")
                        Select Case arrSort(0)
                            Case "1"
                                sSortField = "tbClientInfo.id"
                            Case "2"
                                sSortField = "tbClientInfo.client_name"
                            Case "3"
                                sSortField = "tbClientInfo.contact_name"
                            Case Else
                                sSortField = "tbClientInfo.id"
                        End Select
                        ' Only ASC or DESC in any letter case is accepted. Any other text leaves
                        ' the default " ASC", so a value like "2,up" sorts by client name
                        ' ascending.
                        If Len(arrSort(1)) > 0 Then
                            Select Case UCase(Trim(arrSort(1)))
                                Case "ASC", "DESC"
                                    sSortOrder = " " & UCase(Trim(arrSort(1)))
                            End Select
                        End If
                    Catch ex As Exception
                        sSortField = "tbClientInfo.id"
                        sSortOrder = " ASC"
                    End Try

                    ' With "3,DESC" this yields " ORDER BY tbClientInfo.contact_name DESC".
                    sORDER_BY = " ORDER BY " & sSortField & sSortOrder
                    ' The adapter's select text is the base query, then the filter or caller
                    ' clause, then the sort, in that order.
                    AdsDataAdapter1.SelectCommand.CommandText = sSQLCust_ORIG & sORDER_BY
                    ' Every command of the customer adapter, plus the activity and history-type
                    ' selects, is pointed at AdsConnection2. This way loading and saving go
                    ' through one connection.
                    AdsDataAdapter1.SelectCommand.Connection = AdsConnection2
                    AdsDataAdapter1.InsertCommand.Connection = AdsConnection2

                    With Me

                        .AdsDataAdapter1.UpdateCommand.Connection = .AdsConnection2

                        .AdsDataAdapter1.DeleteCommand.Connection = .AdsConnection2

                        .OleDbDataAdapter_CustActivity.SelectCommand.Connection = .AdsConnection2


                        ' A fresh command object replaces the history-type select on each full
                        ' load. The line after it then attaches the connection, which the new
                        ' command does not yet have.
                        .OleDbDataAdapter_HistoryType.SelectCommand = New AdsCommand("SELECT * FROM refHistory ")
                        .OleDbDataAdapter_HistoryType.SelectCommand.Connection = .AdsConnection2
                    End With

                    Try
                        ' Drops the previous dataset reference before the query so that this
                        ' call's result is the one bound below.
                        If (tmpDS_cboPrefix IsNot Nothing) Then : tmpDS_cboPrefix = Nothing : End If
                        sSQL = "SELECT id, [description] FROM refNamePrefix ORDER BY [description]"
                        ' The bResult check is empty here. The local Catch only keeps a failed
                        ' prefix query from stopping the queries that follow.
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refNamePrefix", tmpDS_cboPrefix, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try


                    Try
                        If (tmpDS_cboStates IsNot Nothing) Then : tmpDS_cboStates = Nothing : End If
                        ' Column order is abbreviation, description, id. The captions and the
                        ' hidden third column set further down depend on this order.
                        sSQL = "SELECT DISTINCT address_state, long_description AS sDescription, id FROM refStates ORDER BY address_state"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refStates", tmpDS_cboStates, True)
                        ' The copy is cleared before the check, so it stays Nothing when the
                        ' states query fails.
                        If (tmpDS_cboStates2 IsNot Nothing) Then : tmpDS_cboStates2 = Nothing : End If
                        If (bResult = True) Then
                            ' Copy gives the shipping-state combo its own dataset and table, so
                            ' the two state combos are not bound to one shared table.
                            tmpDS_cboStates2 = tmpDS_cboStates.Copy()

                        End If
                    Catch exd As Exception


                    End Try

                    Try
                        If (tmpDS_cboContactMethod IsNot Nothing) Then : tmpDS_cboContactMethod = Nothing : End If
                        ' Description comes first and id second. The combo below uses description
                        ' as both display and value, so the id column is never the selected value.
                        sSQL = "SELECT [description], id FROM refContactMethod ORDER BY id"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactMethod", tmpDS_cboContactMethod, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try
                    Try
                        If (tmpDS_cboContactType IsNot Nothing) Then : tmpDS_cboContactType = Nothing : End If
                        ' Id comes first and description second, matching the captions and the
                        ' hidden first column set when this list is bound.
                        sSQL = "SELECT id, [description]FROM refContactType ORDER BY id"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactType", tmpDS_cboContactType, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try

                    Try
                        If (tmpDS_cboContactStage IsNot Nothing) Then : tmpDS_cboContactStage = Nothing : End If
                        ' Stage, status and lead source all return id then sDescription. Each is
                        ' bound below with id as the value and column 0 hidden.
                        sSQL = "SELECT id, [sDescription] FROM refContactStage ORDER BY id"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactStage", tmpDS_cboContactStage, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try


                    Try
                        If (tmpDS_cboContactStatus IsNot Nothing) Then : tmpDS_cboContactStatus = Nothing : End If
                        sSQL = "SELECT id, [sDescription] FROM refContactStatus ORDER BY id"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactStatus", tmpDS_cboContactStatus, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try

                    Try
                        If (tmpDS_cboContactSalesPerson IsNot Nothing) Then : tmpDS_cboContactSalesPerson = Nothing : End If
                        ' Sorted by initials, which is the text shown in the closed combo. The
                        ' four columns line up with the four captions set when it is bound.
                        sSQL = "SELECT id, sInitials, sFirstname, sLastname FROM tbSalesPersons ORDER BY sInitials"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactSalesPerson", tmpDS_cboContactSalesPerson, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try

                    Try
                        If (tmpDS_cboContactLeadSource IsNot Nothing) Then : tmpDS_cboContactLeadSource = Nothing : End If
                        sSQL = "SELECT id, [sDescription] FROM tbSalesLeadSource ORDER BY id"
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "refContactLeadSource", tmpDS_cboContactLeadSource, True)
                        If (bResult = True) Then

                        End If
                    Catch exd As Exception


                    End Try


                    ' The binding phase starts here. Each Tables(0) call throws if its dataset is
                    ' still Nothing, which sends control to the outer Catch. Every binding after
                    ' that point is skipped, and the mode is left unset. The prefix value member
                    ' is the description, so the selected value is the prefix text rather than an
                    ' id.
                    cboPrefix.DataSource = tmpDS_cboPrefix.Tables(0)
                    cboPrefix.DisplayMember = "description"
                    cboPrefix.ValueMember = "description"

                    C1cboState.DataSource = tmpDS_cboStates.Tables(0)
                    C1cboState.DisplayMember = "refStates.address_state"
                    C1cboState.ValueMember = "refStates.id"

                    ' Captions are set by position, so they follow the SELECT's column order:
                    ' abbreviation, description, id.
                    C1cboState.Columns(0).Caption = "Abbreviation"
                    C1cboState.Columns(1).Caption = "Description"
                    C1cboState.Columns(2).Caption = "Id"

                    With C1cboState
                        .Splits(0).DisplayColumns(0).Width = 100
                        .Splits(0).DisplayColumns(1).Width = 200
                        .Splits(0).DisplayColumns(2).Width = 100

                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        ' The id column is hidden but is still the value member, so the combo
                        ' returns the refStates id while showing the abbreviation.
                        .Splits(0).DisplayColumns(2).Visible = False
                    End With

                    ' Bound to the copied dataset and laid out exactly like the billing-state
                    ' combo. A change to one layout usually needs the same change here.
                    C1cboShipState.DataSource = tmpDS_cboStates2.Tables(0)
                    C1cboShipState.DisplayMember = "refStates.address_state"

                    C1cboShipState.ValueMember = "refStates.id"

                    C1cboShipState.Columns(0).Caption = "Abbreviation"
                    C1cboShipState.Columns(1).Caption = "Description"
                    C1cboShipState.Columns(2).Caption = "Id"

                    With C1cboShipState
                        .Splits(0).DisplayColumns(0).Width = 100
                        .Splits(0).DisplayColumns(1).Width = 200
                        .Splits(0).DisplayColumns(2).Width = 100

                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(2).Visible = False
                    End With

                    ' Like the prefix combo, the method combo stores the description text itself
                    ' as its value.
                    cboMethod.DataSource = tmpDS_cboContactMethod.Tables(0)
                    cboMethod.DisplayMember = "description"
                    cboMethod.ValueMember = "description"


                    cboContactType.DataSource = tmpDS_cboContactType.Tables(0)
                    cboContactType.DisplayMember = "refContactType.description"
                    cboContactType.ValueMember = "refContactType.id"

                    cboContactType.Columns(0).Caption = "Id"
                    cboContactType.Columns(1).Caption = "Type"

                    With cboContactType
                        .Splits(0).DisplayColumns(1).Width = 150
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                        .Splits(0).DisplayColumns(0).Width = 46
                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        ' Column 0 holds the id. It is hidden after sizing, so the dropdown shows
                        ' only the type text while the value stays the id.
                        .Splits(0).DisplayColumns(0).Visible = False
                    End With

                    cboContactStage.DataSource = tmpDS_cboContactStage.Tables(0)
                    cboContactStage.DisplayMember = "sDescription"
                    cboContactStage.ValueMember = "id"

                    cboContactStage.Columns(0).Caption = "Id"
                    cboContactStage.Columns(1).Caption = "Description"

                    With cboContactStage
                        .Splits(0).DisplayColumns(1).Width = 150
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                        .Splits(0).DisplayColumns(0).Width = 46
                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(0).Visible = False
                    End With

                    ' Same layout as the stage combo: the id is hidden in column 0 and is the
                    ' value, and the description is shown.
                    cboContactStatus.DataSource = tmpDS_cboContactStatus.Tables(0)
                    cboContactStatus.DisplayMember = "sDescription"
                    cboContactStatus.ValueMember = "id"

                    cboContactStatus.Columns(0).Caption = "Id"
                    cboContactStatus.Columns(1).Caption = "Description"

                    With cboContactStatus
                        .Splits(0).DisplayColumns(1).Width = 150
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                        .Splits(0).DisplayColumns(0).Width = 46
                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(0).Visible = False
                    End With

                    cboContact_SalesPerson.DataSource = tmpDS_cboContactSalesPerson.Tables(0)
                    ' The closed combo shows initials. The dropdown lists initials with first and
                    ' last names, and the hidden id column supplies the value.
                    cboContact_SalesPerson.DisplayMember = "sInitials"
                    cboContact_SalesPerson.ValueMember = "id"

                    cboContact_SalesPerson.Columns(0).Caption = "Id"
                    cboContact_SalesPerson.Columns(1).Caption = "Initials"
                    cboContact_SalesPerson.Columns(2).Caption = "First name"
                    cboContact_SalesPerson.Columns(3).Caption = "Last name"

                    With cboContact_SalesPerson
                        .Splits(0).DisplayColumns(1).Width = 200
                        .Splits(0).DisplayColumns(2).Width = 200
                        .Splits(0).DisplayColumns(3).Width = 200
                        .Splits(0).DisplayColumns(0).Width = 46

                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(2).AutoSize()
                        .Splits(0).DisplayColumns(2).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(3).AutoSize()
                        .Splits(0).DisplayColumns(3).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(0).Visible = False
                    End With

                    ' Same pattern as stage and status: the lead source id is the value and only
                    ' its description is visible.
                    cboContact_LeadSource.DataSource = tmpDS_cboContactLeadSource.Tables(0)
                    cboContact_LeadSource.DisplayMember = "sDescription"
                    cboContact_LeadSource.ValueMember = "id"
                    cboContact_LeadSource.Columns(0).Caption = "Id"
                    cboContact_LeadSource.Columns(1).Caption = "Description"

                    With cboContact_LeadSource
                        .Splits(0).DisplayColumns(1).Width = 150
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                        .Splits(0).DisplayColumns(0).Width = 46
                        .Splits(0).DisplayColumns(0).AutoSize()
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(0).Visible = False
                    End With

                    ' The history-type rows are loaded with SELECT *, so the positional captions
                    ' and hidden columns set below depend on the table's own column order.
                    OleDbDataAdapter_HistoryType.Fill(Ref_QuoteHistoryType1)
                    C1TrueDBDropdown_CustHistory.DataSource = Ref_QuoteHistoryType1

                    ' The activity grid's type_id column gets this dropdown. Translate together
                    ' with ValueTranslate lets the grid show the description for each stored type
                    ' id.
                    C1True_FlexActivity.Columns.Item("type_id").DropDown = C1TrueDBDropdown_CustHistory

                    C1TrueDBDropdown_CustHistory.DataMember = "id"
                    C1TrueDBDropdown_CustHistory.DataField = "id"
                    C1TrueDBDropdown_CustHistory.ListField = "sDescription"

                    C1True_FlexActivity.Columns.Item("type_id").ValueItems.Translate = True

                    With C1TrueDBDropdown_CustHistory
                        .DisplayColumns(0).Width = 125
                        .DisplayColumns(1).Width = 200
                        .DisplayColumns(0).AutoSize()
                        .DisplayColumns(1).AutoSize()
                        ' Only the first dropdown column is centred. The second keeps its default
                        ' alignment.
                        .DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                    End With

                    C1TrueDBDropdown_CustHistory.ValueTranslate = True

                    ' The add-activity combo reuses the same history-type dataset that the grid
                    ' dropdown uses, rather than running a second query.
                    C1cboAddActivity_Type.DataSource = Ref_QuoteHistoryType1.Tables(0)

                    C1cboAddActivity_Type.DisplayMember = "sDescription"
                    C1cboAddActivity_Type.ValueMember = "id"

                    ' Positional captions assume SELECT * returns active, id, then description. A
                    ' change to refHistory's column order would mislabel them.
                    C1cboAddActivity_Type.Columns(0).Caption = "active"
                    C1cboAddActivity_Type.Columns(1).Caption = "Id"
                    C1cboAddActivity_Type.Columns(2).Caption = "Description"

                    With C1cboAddActivity_Type
                        .Splits(0).DisplayColumns(0).Width = 100
                        .Splits(0).DisplayColumns(1).Width = 200
                        .Splits(0).DisplayColumns(2).Width = 100

                        .Splits(0).DisplayColumns(0).AutoSize()
                        ' The active flag column is hidden, which leaves id and description
                        ' visible. The value member is still id.
                        .Splits(0).DisplayColumns(0).Visible = False
                        .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(1).AutoSize()
                        .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        .Splits(0).DisplayColumns(2).Visible = True
                        .Splits(0).DisplayColumns(3).Visible = False
                    End With

                    ' Setting the mode last means it is reached only when every list above was
                    ' bound without error. After that, further calls do nothing until the next
                    ' window's frmCustomer_Load clears the mode. A call that failed part way leaves
                    ' the mode unchanged, so the next call runs the whole load again.
                    globalClass.bCUST_MODE = "LOAD"

            End Select


        Catch ex As Exception
        Finally
        End Try

    End Sub


End Class
