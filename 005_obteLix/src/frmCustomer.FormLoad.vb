' Prepares the customer window when it loads and adds one client's history rows to the activity
' grid on request. The load handler disables the tab control behind a cover panel, replaces the
' form's datasets, stores the adapters' designed queries as base texts, builds the list view
' columns and the history table, renames the entry labels from the configured label rows, then
' runs the tree, list and clearing steps. Its Finally resets the selection state, dates and load
' flags whether or not loading succeeded. AddToActivityGrid later uses the stored activity base
' query and the dataset created here, filtering by one client id and binding the grid on first
' use.
Partial Public Class frmCustomer

    ' ** Type --VISIBLE Labels of Search Grid box
    Private Sub frmCustomer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            With tabCustMain2

                ' The tab control is disabled and the cover panel is brought in front of it, so
                ' the partly built controls cannot be used while the load runs.
                .Enabled = False

                panel_Cover.Visible = True
                panel_Cover.BringToFront()

                Dim iCnt As Integer
                Dim lFldNum As Long
                Dim sFieldName As String

                ' ***************************************
                ' *** Reset the datasets
                ' ***************************************
                If Not DS_tmpCUST Is Nothing Then
                    DS_tmpCUST = Nothing
                End If

                If Not DataSet_Cust461 Is Nothing Then
                    Me.DataSet_Cust461 = Nothing
                End If

                If Not DataSet_CustActivity1 Is Nothing Then
                    DataSet_CustActivity1 = Nothing
                End If

                If Not Ref_QuoteHistoryType1 Is Nothing Then
                    Ref_QuoteHistoryType1 = Nothing
                End If

                ' Fresh instances replace all four datasets, so nothing from an earlier load of
                ' this form survives in them.
                DS_tmpCUST = New DataSet
                DataSet_Cust461 = New DataSet
                ' The handler is attached to the new dataset's table collection, so it hears only
                ' tables added to or removed from this instance.
                AddHandler DataSet_Cust461.Tables.CollectionChanged, AddressOf wmClientDataset_Tables_CollectionChanged
                DataSet_CustActivity1 = New DataSet
                Ref_QuoteHistoryType1 = New DataSet
                ' Each window binds its own lists: the "LOAD" mode an earlier window's
                ' LoadCustomerLists left is cleared, so this window's call fills them.
                globalClass.bCUST_MODE = ""

                ' One sorter instance serves both list views, so whatever column and order state
                ' it holds applies to both lists.
                lvwColumnSorter = New ListViewColumnSorter
                ListView1.ListViewItemSorter = lvwColumnSorter
                lstHistory.ListViewItemSorter = lvwColumnSorter

                AdsConnection2.ConnectionString = globalClass.gCONN

                ' The adapters' designed queries are the bases that the customer searches and the
                ' activity list add their conditions to.
                globalClass.bSQLCust_ORIG = AdsDataAdapter1.SelectCommand.CommandText
                tmpActivity_SQL_ORIG = OleDbDataAdapter_CustActivity.SelectCommand.CommandText

                Dim iStartCol As Integer

                ' ***************************************
                ' *** LISTVIEW ListView1 -old way
                ' ***************************************
                If ListView1.Columns.Count = 0 Then

                    ' Widths derive from 225: Category 225, Sub-category 275, Date 139, Other
                    ' Description 235 and Id 121 pixels. The Count check keeps a second load from
                    ' adding the columns twice.
                    iStartCol = 225

                    ListView1.View = View.Details

                    ListView1.Columns.Add("Category", iStartCol, HorizontalAlignment.Left)
                    ListView1.Columns.Add("Sub-category", iStartCol + 50, HorizontalAlignment.Left)
                    ListView1.Columns.Add("Date", iStartCol - 86, HorizontalAlignment.Center)
                    ListView1.Columns.Add("Other Description", iStartCol + 10, HorizontalAlignment.Left)
                    ListView1.Columns.Add("Id", iStartCol - 104, HorizontalAlignment.Center)

                End If

                ' ********************************
                ' ** Custom Header for ListView
                ' *******************************
                If lstHistory.Columns.Count = 0 Then

                    ' Widths derive from 50: Type 50, Description 340, Detail 140, Client Id 80
                    ' and Quote 90 pixels.
                    iStartCol = 50
                    lstHistory.View = View.Details

                    lstHistory.Columns.Add("Type", iStartCol, HorizontalAlignment.Left)
                    lstHistory.Columns.Add("Description", iStartCol + 290, HorizontalAlignment.Left)
                    lstHistory.Columns.Add("Detail", iStartCol + 90, HorizontalAlignment.Left)
                    lstHistory.Columns.Add("Client Id", iStartCol + 30, HorizontalAlignment.Center)
                    lstHistory.Columns.Add("Quote", iStartCol + 40, HorizontalAlignment.Center)

                End If

                ' ***************************************
                ' *** DataTable - This datatable is for the LOAD of historical into tbActivity / Flex GRID
                ' ***************************************
                _dtCustHistory = New System.Data.DataTable("MyDataTable")

                If Not _dtCustHistory Is Nothing AndAlso _dtCustHistory.Columns.Count = 0 Then

                    _dtCustHistory.Columns.Add("Type", GetType(System.String))
                    _dtCustHistory.Columns.Add("Description", GetType(System.String))
                    _dtCustHistory.Columns.Add("Details", GetType(System.String))
                    _dtCustHistory.Columns.Add("Reminder Date", GetType(System.String))
                    _dtCustHistory.Columns.Add("Reminder Time", GetType(System.String))
                    _dtCustHistory.Columns.Add("QuoteId", GetType(System.Int32))
                    _dtCustHistory.Columns.Add("CustId", GetType(System.Int32))
                    _dtCustHistory.Columns.Add("Date Created", GetType(System.String))
                    _dtCustHistory.Columns.Add("BulkId", GetType(System.Int32))
                    _dtCustHistory.Columns.Add("Unique Id", GetType(System.Int32))

                End If

                SetStatusMessage("")

                ' ***************************************
                ' *** Form Entry - CUSTOMER TAB
                ' ***************************************
                For iCnt = 0 To (globalClass._CUST_LABELS.Rows.Count - 1)

                    ' A null id makes CInt throw, which jumps to the Catch and skips the remaining
                    ' labels and the three loads below. A null description reads as empty.
                    lFldNum = CInt(globalClass._CUST_LABELS.Rows(iCnt)("id"))

                    sFieldName = globalClass._CUST_LABELS.Rows(iCnt)("description").ToString

                    ' For example, a row with id 3 and an empty description sets label_Company to
                    ' Company and both of its tooltips to Search Company. Only ids 1, 3, 21 and 22
                    ' also set tooltips, on the label and on its find picture.
                    Select Case lFldNum

                        Case 1

                            If Len(sFieldName) = 0 Then sFieldName = "Contact Name"
                            label_ClientName.Text = sFieldName
                            ToolTip1.SetToolTip(label_ClientName, "Search " & sFieldName)
                            ToolTip1.SetToolTip(pictClientFind, "Search " & sFieldName)

                        Case 2

                            If Len(sFieldName) = 0 Then sFieldName = "Title"
                            Me.label_Title.Text = sFieldName

                        Case 3

                            If Len(sFieldName) = 0 Then sFieldName = "Company"
                            label_Company.Text = sFieldName
                            ToolTip1.SetToolTip(label_Company, "Search " & sFieldName)
                            ToolTip1.SetToolTip(pictCompanyFind, "Search " & sFieldName)

                        Case 20

                            If Len(sFieldName) = 0 Then sFieldName = "Contact By"
                            label_ContactBy.Text = sFieldName

                        Case 29

                            If Len(sFieldName) = 0 Then sFieldName = "Stage"
                            label_Stage.Text = sFieldName

                        Case 30

                            If Len(sFieldName) = 0 Then sFieldName = "Customer Status"
                            label_Status.Text = sFieldName

                        Case 31

                            If Len(sFieldName) = 0 Then sFieldName = "Sales person"
                            label_SalesPerson.Text = sFieldName

                        Case 32

                            If Len(sFieldName) = 0 Then sFieldName = "Lead source"
                            Me.label_LeadSource.Text = sFieldName

                        Case 26

                            If Len(sFieldName) = 0 Then sFieldName = "Ship State"
                            label_ShipState.Text = sFieldName

                        Case 27

                            If Len(sFieldName) = 0 Then sFieldName = "Ship Postal Code"
                            label_ShipPostalCode.Text = sFieldName

                        Case 28

                            If Len(sFieldName) = 0 Then sFieldName = "Ship Country"
                            label_ShipCountry.Text = sFieldName

                        Case 23

                            If Len(sFieldName) = 0 Then sFieldName = "Ship Address 1"
                            label_ShipLine1.Text = sFieldName

                        Case 24

                            If Len(sFieldName) = 0 Then sFieldName = "Ship Address 2"
                            Me.label_ShipLine2.Text = sFieldName

                        Case 21

                            If Len(sFieldName) = 0 Then sFieldName = "Grouping"
                            label_Grouping.Text = sFieldName
                            ToolTip1.SetToolTip(label_Grouping, "Search " & sFieldName)
                            ToolTip1.SetToolTip(pictGroupingFind, "Search " & sFieldName)

                        Case 22

                            If Len(sFieldName) = 0 Then sFieldName = "Ref#"
                            label_RefNum.Text = sFieldName
                            ToolTip1.SetToolTip(label_RefNum, "Search " & sFieldName)
                            ToolTip1.SetToolTip(pictRefNum, "Search " & sFieldName)

                        Case 25

                            If Len(sFieldName) = 0 Then sFieldName = "Ship City"
                            label_ShipCity.Text = sFieldName

                        Case 11

                            If Len(sFieldName) = 0 Then sFieldName = "State"
                            label_State.Text = sFieldName

                        Case 15

                            If Len(sFieldName) = 0 Then sFieldName = "Email Address"
                            label_Email.Text = sFieldName

                        Case 16

                            If Len(sFieldName) = 0 Then sFieldName = "Website Address"
                            label_Website.Text = sFieldName

                        Case 17

                            If Len(sFieldName) = 0 Then sFieldName = "Next Contact"
                            Me.label_NextContact.Text = sFieldName

                        Case 12

                            If Len(sFieldName) = 0 Then sFieldName = "Postal Code"
                            label_Zip.Text = sFieldName

                        Case 13

                            If Len(sFieldName) = 0 Then sFieldName = "Country"
                            label_Country.Text = sFieldName

                        Case 14

                            If Len(sFieldName) = 0 Then sFieldName = "Tax"
                            label_Tax.Text = sFieldName

                        Case 18

                            If Len(sFieldName) = 0 Then sFieldName = "Last Contact"
                            label_LastContact.Text = sFieldName

                        Case 7

                            If Len(sFieldName) = 0 Then sFieldName = "Pager #"
                            label_Pager.Text = sFieldName

                        Case 8

                            If Len(sFieldName) = 0 Then sFieldName = "Address Line 1"
                            label_Address1.Text = sFieldName

                        Case 9

                            If Len(sFieldName) = 0 Then sFieldName = "Address Line 2"
                            label_Address2.Text = sFieldName

                        Case 4

                            If Len(sFieldName) = 0 Then sFieldName = "Phone #"
                            label_Phone.Text = sFieldName

                        Case 5

                            If Len(sFieldName) = 0 Then sFieldName = "Fax #"
                            label_Fax.Text = sFieldName

                        Case 6

                            If Len(sFieldName) = 0 Then sFieldName = "Mobile #"
                            Me.label_PhoneMobile.Text = sFieldName

                        Case 10

                            If Len(sFieldName) = 0 Then sFieldName = "City"
                            label_City.Text = sFieldName

                        Case 19

                            If Len(sFieldName) = 0 Then sFieldName = "Customer Type"
                            label_ContactType.Text = sFieldName

                    End Select

                Next

                ' These three steps run in the order shown, and only when every label row was read
                ' without error.
                Me.Set_Tree()
                LoadCustomerLists()
                bCLEAR_S()

            End With

        Catch ex As Exception
            ' The message uses the Information icon, and the window still opens; the Finally below
            ' runs either way and completes the setup it holds.
            MessageBox.Show("Problem loading the Customer window - " & ex.Message.ToString, "Customer - Loading", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally

            ' The remembered grouping and company selections are emptied and their change flags
            ' cleared, so no selection from before the load counts as pending.
            _sSEL_Value_CustGrouping = ""
            _sSEL_Value_CustCompany = ""

            bCHANGE_Value_CustGrouping = False
            bCHANGE_Value_CustCompany = False

            ' Set in the Finally, so the activity grid gets its 21-pixel rows even if an error
            ' stopped the load.
            C1True_FlexActivity.RowHeight = 21

            ' The activity base query is captured again here, so AddToActivityGrid has its base
            ' even when an error ended the Try before the first capture.
            tmpActivity_SQL_ORIG = OleDbDataAdapter_CustActivity.SelectCommand.CommandText

            ' Both date fields start at today's date in the current culture's short date format,
            ' and the reminder time starts at 8:00 AM in its short time format.
            DateTimePicker2.Text = FormatDateTime(Now, DateFormat.ShortDate)
            Date_QuickAdd_Remind.Text = FormatDateTime(Now, DateFormat.ShortDate)
            Time_QuickAdd_Reminder.Text = FormatDateTime(#8:00:00 AM#, DateFormat.ShortTime)

            If Not ds Is Nothing Then
                ds = Nothing
            End If

            ' The load flags are set last, in the Finally, so they read True after the handler
            ' ends even when loading failed.
            bLOAD = True

            bLOAD_Value_CustCompany = True
            bLOAD_Value_CustGrouping = True


        End Try


    End Sub


    ''' <summary>
    ''' Loads the history rows of one client into the activity grid, but only while the dashboard
    ''' tab is selected. It appends a client filter to the base activity query, swaps that text into
    ''' the adapter for the fill, then puts the base text back; on any other tab the grid is left
    ''' untouched.
    ''' </summary>
    Public Sub AddToActivityGrid(ByVal lUniqueId As Long)

        Dim SQL_ORIG As String
        Dim SQL_SELECT_NORMAL2 As String
        Dim sSelect1 As String

        SQL_ORIG = ""
        SQL_SELECT_NORMAL2 = ""
        sSelect1 = ""

        Try

            ' For lUniqueId 42 this gives " WHERE t1.client_id = 42", which is appended to the
            ' base text, so that text must be a query that accepts a WHERE clause at its end and
            ' names its table t1.
            sSelect1 = " WHERE t1.client_id = " & lUniqueId.ToString

            With Me

                ' Layout stays suspended for the whole update and is resumed in the Finally, so an
                ' early error cannot leave the grid suspended.
                .C1True_FlexActivity.SuspendLayout()

                ' **************************************
                ' *** CUSTMain2 YES
                ' ***************************************

                If tabCustMain2.SelectedTab.Name = "tabCustDash2" Then

                    If Not DataSet_CustActivity1 Is Nothing Then

                        ' All rows are cleared first, so after the fill the dataset holds only
                        ' this client's history rather than adding it to the previous client's
                        ' rows.
                        DataSet_CustActivity1.Clear()

                    End If

                    ' The base comes from the field captured at load, not from the adapter,
                    ' because this method replaces the adapter's text for the fill.
                    SQL_ORIG = Me.tmpActivity_SQL_ORIG
                    SQL_SELECT_NORMAL2 = SQL_ORIG & sSelect1.ToString

                    'Link the data adapter's SelectCommand.CommandText property
                    OleDbDataAdapter_CustActivity.SelectCommand.CommandText = SQL_SELECT_NORMAL2

                    Try

                        ' A failed fill is shown by the Catch below and keeps the dataset, so
                        ' the next call fills it again.
                        OleDbDataAdapter_CustActivity.Fill(DataSet_CustActivity1, "tbClientHistory")

                    Catch ex As Exception

                        Throw

                    End Try

                    If Not DataSet_CustActivity1 Is Nothing Then

                        ' The grid is bound and given its saved layout from CustActivity.xml in
                        ' the startup folder only on the first call; later calls keep that binding
                        ' and refill the table behind it.
                        If Not C1True_FlexActivity.DataSource Is Nothing Then

                        Else

                            C1True_FlexActivity.DataSource = DataSet_CustActivity1.Tables(0)

                            ' Load XML Layout
                            C1True_FlexActivity.LoadLayout(Application.StartupPath.ToString & "\CustActivity.xml")

                        End If

                        ' The default view is sorted newest first, so the latest entries appear at
                        ' the top; if the result has no admin_datecreated column, setting Sort
                        ' throws and the outer Catch reports it.
                        DataSet_CustActivity1.Tables(0).DefaultView.Sort = ("admin_datecreated DESC")

                        .C1True_FlexActivity.Refresh()

                    End If

                    ' Restoring the base text keeps this client's filter off the adapter's command
                    ' between calls.
                    Me.OleDbDataAdapter_CustActivity.SelectCommand.CommandText = SQL_ORIG

                End If

            End With

        Catch ex As Exception
            ' Errors rethrown from the inner fill arrive here; the Finally still applies the
            ' offline status rule and resumes layout.
            MessageBox.Show("Problem adding to Activity Grid - " & vbCrLf & vbCrLf & ex.Message.ToString, "Customer - Quick Add", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally

            ' *** ONLY worry about Locally connected db
            ' **********************************
            If globalClass.gCHECK_ONLINE = False Then
                ' Only for the local database: an A or D status is left alone and anything else
                ' becomes M, even when no rows were loaded.
                If txtOfflineStatus.Text = "A" Or txtOfflineStatus.Text = "D" Then
                Else
                    txtOfflineStatus.Text = "M"
                End If
            End If

            C1True_FlexActivity.ResumeLayout()

        End Try


    End Sub

End Class
