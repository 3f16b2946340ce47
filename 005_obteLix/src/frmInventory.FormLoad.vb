' Prepares the inventory screen when the form loads. It builds the history list columns and an
' empty component table, then binds the category and subcategory combos and keys each table by id.
' It builds the item query's active filter and sort order, runs the opening list mode chosen by
' the screen preference, and titles the user-defined, general and price labels from reference
' tables. Errors in the two combo blocks are swallowed; any other error stops the remaining steps
' and shows a message box. The Finally block still runs on every path: it records the starting
' HTML of both editors, focuses the category combo and sets bINV_MODE to "LOAD".
Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every Load of the form. Everything after the cover panel goes up sits in one outer
    ''' Try, so an exception in a later step (for example a non-numeric id below) skips all steps
    ''' after it but not the Finally block.
    ''' </summary>
    Private Sub bLOAD_Inventory(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bSuccess As Boolean
        Dim dsUD As DataSet  'Details: dsUD-data from table refInvDefined
        Dim dspb As DataSet = New DataSet
        dsUD = New DataSet
        Dim nUDNumber As Integer
        Dim sHEADER, sSQL, sTable As String
        Dim Counter As Integer
        Dim sPREF, sSQL1, sWHERE As String
        Dim nWidth As Integer
        Dim lvCol As ColumnHeader

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            '======================== IMPORTANT = Set to ZERO or will see the old screen------------
            tabInvMain2.Enabled = False
            '=====================================================================================
            Me.panel_Cover_Inv.Visible = True
            Me.panel_Cover_Inv.BringToFront()
            ' Set before any combo is bound or list loaded below, and not reset anywhere in this
            ' method.
            bLOAD = True

            '------Inventory history list columns.
            nInventoryComponentsCounter = 0
            ' Columns are added only when the list has none, so loading the form again does not
            ' add a second set. Widths work out to 50, 340, 340, 146 and 80 pixels for Type,
            ' Description, Detail, Date and Quote.
            If lstInventoryHistory.Columns.Count = 0 Then
                nWidth = 50
                lstInventoryHistory.View = View.Details
                lstInventoryHistory.Columns.Add("Type", nWidth, HorizontalAlignment.Left)
                lstInventoryHistory.Columns.Add("Description", nWidth + 290, HorizontalAlignment.Left)
                lstInventoryHistory.Columns.Add("Detail", nWidth + 290, HorizontalAlignment.Left)
                lvCol = lstInventoryHistory.Columns.Add("Date", nWidth + 96, HorizontalAlignment.Center)
                lstInventoryHistory.Columns.Add("Quote", nWidth + 30, HorizontalAlignment.Center)
            End If

            '=============================================================================================================
            '--------1st Setup the data set for Getting Column Header and adding them.
            '=============================================================================================================
            'Create a readable datatable so we can add columns if necessary--
            _dtInvComponents = New DataTable("MyDataTable")
            If _dtInvComponents Is Nothing Then
            Else
                If _dtInvComponents.Columns.Count = 0 Then
                    ' Every component field except Date is stored as a string, so callers filling
                    ' this table must convert cost and quantity themselves.
                    _dtInvComponents.Columns.Add("Id", GetType(System.String))
                    _dtInvComponents.Columns.Add("Description", GetType(System.String))
                    _dtInvComponents.Columns.Add("Cost", GetType(System.String))
                    _dtInvComponents.Columns.Add("Quantity", GetType(System.String))
                    _dtInvComponents.Columns.Add("InvCompId", GetType(System.String))
                    _dtInvComponents.Columns.Add("Date", GetType(System.DateTime))
                    _dtInvComponents.Columns.Add("UniqueId", GetType(System.String))
                End If
            End If

            '========================================================================================
            '------Get Combo Box Inventory Categories.---Then set Primary Key.
            sSQL1 = "" : sWHERE = ""

            Try
                If DataSet_Cat1 Is Nothing Then
                Else
                    DataSet_Cat1.Clear()  'In the event we remove one, we must clear the dataset out first.! Error was ---System.ObjectDisposedException: Cannot access a disposed object named .
                End If
                ' The setting picks which categories appear: "1" or any unknown value gives active
                ' ones (nActive = 1), "2" inactive ones (nActive = 0), "3" any with nActive of 1
                ' or less. sWHERE is kept after this block because the item query below reuses it.
                Select Case globalClass.gDISPLAYINVENTORY_ACTIVE
                    Case "1" : sWHERE = " WHERE nActive = 1 "
                    Case "2" : sWHERE = " WHERE (nActive = 0) "
                    Case "3" : sWHERE = " WHERE nActive <= 1 "
                    Case Else : sWHERE = " WHERE nActive = 1 "
                End Select

                sSQL1 = "SELECT id, cat_name, nRank, nTop, nActive FROM refInventoryCategory " & sWHERE & " ORDER BY cat_name"
                ' The combo is rebound only when the query reports success; on failure it keeps
                ' whatever DataSource it had before.
                bSuccess = globalClass.GetDataIntoDataSet(sSQL1, "refInventoryCategory", DataSet_Cat1, True)
                If bSuccess = True Then
                    Me.cboCategory.DataSource = DataSet_Cat1.Tables(0)
                    Me.cboCategory.DisplayMember = "cat_name"
                    Me.cboCategory.ValueMember = "id"

                    ''Add Primary Key since the selected datarowview (of our combobox) does not contain all the feilds,
                    Dim aPrimaryKeys(0) As DataColumn
                    ' Column 0 is id, so the key lets code look up the full category row by the
                    ' combo's SelectedValue with Rows.Find. If ids were duplicated, setting the
                    ' key would throw, and the empty Catch would leave the combo bound without a
                    ' key.
                    aPrimaryKeys(0) = DataSet_Cat1.Tables(0).Columns(0)
                    Me.DataSet_Cat1.Tables(0).PrimaryKey = aPrimaryKeys
                End If
            Catch ex As System.Exception
            End Try

            '-------2nd Get subcategories
            Try
                If DataSet_Cat2 Is Nothing Then
                Else
                    Me.DataSet_Cat2.Clear()  'In the event we remove one, we must clear the dataset out first.! Error was ---System.ObjectDisposedException: Cannot access a disposed object named .
                End If

                ' Unlike the categories, subcategories get no active filter and are ordered by id
                ' rather than by name; each row carries its parent category in invcat_id.
                sSQL1 = "SELECT id, invcat_id, invsubcat_name, nActive FROM refInventorySubCategory ORDER BY id"
                bSuccess = globalClass.GetDataIntoDataSet(sSQL1, "refInventorySubCategory", DataSet_Cat2, True)
                If bSuccess = True Then
                    Me.cboSubCategory.DataSource = DataSet_Cat2.Tables(0)
                    Me.cboSubCategory.DisplayMember = "invsubcat_name"
                    Me.cboSubCategory.ValueMember = "id"

                    ''Add Primary Key since the selected datarowview (of our combobox) does not contain all the feilds,
                    Dim aPK1(0) As DataColumn
                    ' Same keying as the categories: lookups by the subcategory id shown in
                    ' cboSubCategory.
                    aPK1(0) = DataSet_Cat2.Tables(0).Columns(0)
                    Me.DataSet_Cat2.Tables(0).PrimaryKey = aPK1
                End If
            Catch ex As System.Exception
            End Try

            '------The item list's query: every tbInventory column with the user-defined fields of
            'tbInventory_UD (the searches add " AND ..." to it), filtered like the categories above,
            'and its order from the Admin Settings sort ("code,direction", code 1 item #, 2 manufacturer,
            '3 model, 4 description).
            sSQLInv_ORIG = "SELECT t1.*, t2.ud3, t2.ud4, t2.ud5, t2.ud6, t2.ud7, t2.ud8, t2.ud9, t2.ud10, t2.ud11, t2.ud12, t2.ud13, t2.ud14, t2.ud15, t2.ud16 " & _
                           "FROM tbInventory t1 LEFT JOIN tbInventory_UD t2 ON (t1.id = t2.inv_id)" & Replace(sWHERE, "nActive", "t1.nActive")
            ' A comma is appended before splitting so arrSort always has a second element. For
            ' example "3,desc" gives {"3","desc",""} and " ORDER BY t1.model DESC", while "2"
            ' gives {"2",""} and " ORDER BY t1.manufacturer" ascending; an empty setting falls to
            ' " ORDER BY t1.id". The same sWHERE, renamed to t1.nActive, filters the item query,
            ' e.g. " WHERE t1.nActive = 1 ".
            Dim arrSort() As String = Split(globalClass.gINV_SORT & ",", ",")
            Select Case arrSort(0)
                Case "2" : sORDER_BY = " ORDER BY t1.manufacturer"
                Case "3" : sORDER_BY = " ORDER BY t1.model"
                Case "4" : sORDER_BY = " ORDER BY t1.[description]"
                Case Else : sORDER_BY = " ORDER BY t1.id"
            End Select
            If UCase(Trim(arrSort(1))) = "DESC" Then sORDER_BY = sORDER_BY & " DESC"

            ' Default for the preference switch below; only preference "3" changes it to True.
            bCLEAR = False

            '------------------------------------------------------------------
            'Save prefernce.  Used as default admin user 7-23-09.
            sPREF = globalClass.gINVSCREEN_PREF

            'Position set to full screen if user original selected list--Revisited 2-28-13.
            If globalClass.bINV_MODE = "LISTED" Then globalClass.gINVSCREEN_PREF = "2"

            ' The screen preference decides the opening list: "1" or unknown loads nothing, "2"
            ' loads the item list through Load_lvwItemList_Cat1(0, False), "3" runs a category
            ' search with empty text. When bINV_MODE is "LISTED" the preference was just forced to
            ' "2", so the item list always loads in that case.
            Select Case globalClass.gINVSCREEN_PREF
                Case "1" : bCLEAR = False
                Case "2" : bCLEAR = False : Call Load_lvwItemList_Cat1(0, bCLEAR)
                Case "3"
                    bCLEAR = True
                    sInvCatSearch_TEXT = ""
                    Call Search_InvCategory(sInvCatSearch_TEXT)
                Case Else
                    bCLEAR = False
            End Select

            'Restore the saved preference.
            If globalClass.bINV_MODE = "LISTED" Then
                ' Puts back the preference saved in sPREF before it was forced to "2", so the
                ' forcing lasts only for this load; the mode is cleared here but is set to "LOAD"
                ' again in the Finally block.
                globalClass.gINVSCREEN_PREF = sPREF
                globalClass.bINV_MODE = ""
            End If

            'Resets screen fields.
            Call bCLEAR_FIELDS_EDIT(False)
            ' Field resets come after the opening list is loaded and before the selection and
            ' helper lists are filled.
            Me.bCLEAR_MAIN_SCREEN(1, "First") 'First record.
            Call Load_SelectionLists()
            Call Load_HelperLists()

            '===================================================== Get Inventory User Defined headers
            sSQL = "SELECT t1.id, t1.[description] FROM refInvDefined t1  ORDER BY t1.id"
            sTable = "tbInventoryUD"
            ' Each refInvDefined row titles one user-defined field: its id (1 to 16) picks the
            ' label and the search icon whose tooltip reads "Search " plus the title. A blank
            ' description falls back to a numbered name, e.g. id 7 becomes "User Defined #7" with
            ' the tooltip "Search User Defined #7". Ids outside 1 to 16 match no Case and change
            ' nothing.
            bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, dsUD, True)

            ' Counter runs from 1, so rows are read at Counter - 1; an empty table skips the loop.
            For Counter = 1 To dsUD.Tables(0).Rows.Count
                ' The id is read as text and converted with CType; a value that is not a whole
                ' number throws and sends control to the outer Catch.
                nUDNumber = CType(dsUD.Tables(0).Rows(Counter - 1).Item("id").ToString, Integer)   '-----Get column number for UD label
                sHEADER = dsUD.Tables(0).Rows(Counter - 1).Item("description").ToString            '-----Get header containing User Define Labels
                If Len(sHEADER) = 0 Then sHEADER = "User Defined #" & nUDNumber
                Select Case nUDNumber
                    Case 16
                        Me.lblInvDefined16.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD16, "Search " & sHEADER)
                    Case 4
                        Me.lblInvDefined4.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD4, "Search " & sHEADER)
                    Case 10
                        Me.lblInvDefined10.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD10, "Search " & sHEADER)
                    Case 11
                        Me.lblInvDefined11.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD11, "Search " & sHEADER)
                    Case 9
                        Me.lblInvDefined9.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD9, "Search " & sHEADER)
                    Case 5  'Option 1.  NOTE: These labels must match what's in the helper table, used to populate the selection lists 10-16-08
                        Me.lblInvDefined5.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD5, "Search " & sHEADER)
                    Case 6  'Option 2.  NOTE: These labels must match what's in the helper table, used to populate the selection lists 10-16-08
                        Me.lblInvDefined6.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD6, "Search " & sHEADER)
                    Case 7  'Option 3.  NOTE: These labels must match what's in the helper table, used to populate the selection lists 10-16-08
                        Me.lblInvDefined7.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD7, "Search " & sHEADER)
                    Case 8
                        Me.lblInvDefined8.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD8, "Search " & sHEADER)
                    Case 12
                        Me.lblInvDefined12.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD12, "Search " & sHEADER)
                    Case 1
                        Me.lblInvDefined1.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD1, "Search " & sHEADER)
                    Case 2
                        Me.lblInvDefined2.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD2, "Search " & sHEADER)
                    Case 3
                        Me.lblInvDefined3.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD3, "Search " & sHEADER)
                    Case 13
                        Me.lblInvDefined13.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD13, "Search " & sHEADER)
                    Case 14
                        Me.lblInvDefined14.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD14, "Search " & sHEADER)
                    Case 15
                        Me.lblInvDefined15.Text = sHEADER
                        ToolTip1.SetToolTip(Me.pictUD15, "Search " & sHEADER)
                End Select
            Next Counter

            '=================================================================================================
            'Get User Defined General Labels-----------------------------------------------------
            sSQL = "SELECT t1.id, t1.[description] FROM refInvDefined_General t1  ORDER BY t1.id"
            sTable = "tbInvGeneral"
            ' The general labels are read into the same dsUD data set used for the user-defined
            ' headers above, and the loop below reads Tables(0).
            bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, dsUD, True)

            For Counter = 1 To dsUD.Tables(0).Rows.Count
                nUDNumber = CType(dsUD.Tables(0).Rows(Counter - 1).Item("id").ToString, Integer)   '-----Get column number for UD label
                sHEADER = dsUD.Tables(0).Rows(Counter - 1).Item("description").ToString            '-----Get header containing User Define Labels
                ' Ids are shifted down by one, so id 1 maps to Case 0 (Item Number) and id 14 to
                ' Case 13 (Item Type); ids below 1 or above 14 are ignored. Each field has its own
                ' default title when the description is blank.
                Select Case nUDNumber - 1
                    Case 13
                        If Len(sHEADER) = 0 Then sHEADER = "Item Type"
                        Me.label_ItemType.Text = sHEADER
                    Case 11
                        If Len(sHEADER) = 0 Then sHEADER = "Condition"
                        Me.label_Condition.Text = sHEADER
                    Case 12
                        If Len(sHEADER) = 0 Then sHEADER = "Status"
                        Me.label_Status.Text = sHEADER
                    Case 9
                        If Len(sHEADER) = 0 Then sHEADER = "Lead Time"
                        Me.label_LeadTime.Text = sHEADER
                    Case 10
                        If Len(sHEADER) = 0 Then sHEADER = "Qty On Order"
                        Me.label_OnOrder.Text = sHEADER
                    Case 4
                        If Len(sHEADER) = 0 Then sHEADER = "Model"
                        Me.label_Model.Text = sHEADER
                        ' Only the Item Number, Ref. Item #, Description, Manufacturer and Model
                        ' labels get search tooltips, set both on the label and on its find icon.
                        Me.ToolTip1.SetToolTip(Me.label_Model, "Search " & sHEADER)
                        Me.ToolTip1.SetToolTip(Me.pictModelFind, "Search " & sHEADER)
                    Case 5
                        If Len(sHEADER) = 0 Then sHEADER = "Serial Number"
                        Me.label_SerialNumber.Text = sHEADER
                    Case 2
                        If Len(sHEADER) = 0 Then sHEADER = "Description"
                        Me.label_Description.Text = sHEADER
                        Me.ToolTip1.SetToolTip(Me.label_Description, "Search " & sHEADER)
                        Me.ToolTip1.SetToolTip(Me.pictDescripFind, "Search " & sHEADER)
                    Case 3  'Manufacturer
                        If Len(sHEADER) = 0 Then sHEADER = "Manufacturer"
                        Me.label_Manufacturer.Text = sHEADER
                        Me.ToolTip1.SetToolTip(Me.label_Manufacturer, "Search " & sHEADER)
                        Me.ToolTip1.SetToolTip(Me.pictManufacturerFind, "Search " & sHEADER)
                    Case 0
                        If Len(sHEADER) = 0 Then sHEADER = "Item Number"
                        Me.label_ItemNumber.Text = sHEADER
                        Me.ToolTip1.SetToolTip(Me.label_ItemNumber, "Search " & sHEADER)
                        Me.ToolTip1.SetToolTip(Me.pictItemNumFind, "Search " & sHEADER)
                    Case 1
                        If Len(sHEADER) = 0 Then sHEADER = "Ref. Item #"
                        Me.label_RefNum.Text = sHEADER
                        Me.ToolTip1.SetToolTip(Me.label_RefNum, "Search " & sHEADER)
                        Me.ToolTip1.SetToolTip(Me.pictOldItemFind, "Search " & sHEADER)
                    Case 7
                        If Len(sHEADER) = 0 Then sHEADER = "Quantity"
                        Me.label_Quantity.Text = sHEADER
                    Case 8
                        If Len(sHEADER) = 0 Then sHEADER = "Reorder Level"
                        Me.label_Reorder.Text = sHEADER
                    Case 6
                        If Len(sHEADER) = 0 Then sHEADER = "Location"
                        Me.label_Location.Text = sHEADER
                End Select
            Next Counter

            '======================== Load Price Book Headers --------------------------------------
            sSQL = "SELECT * FROM refQuotePriceLabels "
            sTable = "refQuotePriceLabels"
            ' dspb is a separate data set, so the price labels do not depend on what dsUD holds.
            bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, dspb, True)
            If bSuccess = True Then
                For Counter = 0 To dspb.Tables(0).Rows.Count - 1
                    ' The id is taken as text and matched against the numbers 1 to 4; rows with
                    ' any other id leave the labels unchanged.
                    Select Case dspb.Tables(0).Rows(Counter).Item("id").ToString
                        Case 1 '--------------------- #1 --------------------------------
                            Me.lblPrice1.Text = dspb.Tables(0).Rows(Counter).Item("sPriceDescription").ToString
                        Case 2 '--------------------- #2 --------------------------------
                            lblPrice2.Text = dspb.Tables(0).Rows(Counter).Item("sPriceDescription").ToString
                        Case 3 '--------------------- #3 --------------------------------
                            lblPrice3.Text = dspb.Tables(0).Rows(Counter).Item("sPriceDescription").ToString
                        Case 4 '--------------------- #4 --------------------------------
                            lblPrice4.Text = dspb.Tables(0).Rows(Counter).Item("sPriceDescription").ToString
                    End Select
                Next Counter
            Else
                ' When the price label query fails, all four labels get numbered defaults instead.
                Me.lblPrice1.Text = "Price #1"
                lblPrice2.Text = "Price #2"
                lblPrice3.Text = "Price #3"
                lblPrice4.Text = "Price #4"
            End If

            ' Tooltips are set after the label text is settled, so each shows whichever title the
            ' label ended up with: the stored description, a "Price #n" default, or the text the
            ' label already had if no row matched it.
            ToolTip1.SetToolTip(CType(Me.lblPrice1, Control), Me.lblPrice1.Text)
            ToolTip1.SetToolTip(CType(Me.lblPrice2, Control), Me.lblPrice2.Text)
            ToolTip1.SetToolTip(CType(Me.lblPrice3, Control), Me.lblPrice3.Text)
            ToolTip1.SetToolTip(CType(Me.lblPrice4, Control), Me.lblPrice4.Text)

        Catch ex As System.Exception
            ' Any failure not caught by an inner block lands here. The message names only the
            ' price book even when an earlier step failed.
            MessageBox.Show("Error retrieving Inventory-Price Book data.  Please contact Support." & vbCrLf & vbCrLf & "Message - " & ex.Message.ToString, "Inventory-Price Book - data error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The test reads "InnerHtml is not Nothing". The starting specification HTML is stored
            ' in gHTML_SPECS_ORIG; if reading it throws, the stored value becomes an empty string.
            If Html_InvSpecs.InnerHtml Is Nothing = False Then
                Try
                    gHTML_SPECS_ORIG = Html_InvSpecs.InnerHtml.ToString() 'Get Initial Specification..
                Catch ex As System.Exception
                    gHTML_SPECS_ORIG = ""
                End Try
            End If
            ' Same capture for the detail editor into gHTML_DETAIL_ORIG, with an empty string if
            ' reading fails.
            If HtmlEditorControl_InvDetail Is Nothing = False Then
                Try
                    gHTML_DETAIL_ORIG = HtmlEditorControl_InvDetail.InnerHtml.ToString() 'Get Initial Details..
                Catch ex As System.Exception
                    gHTML_DETAIL_ORIG = ""
                End Try
            End If
            Try
                ' Focus goes to the category combo; a failure here is ignored so the remaining
                ' Finally steps still run.
                Me.cboCategory.Select()
            Catch ex As System.Exception
            End Try

            ' Set on every exit path, success or error, after the "LISTED" handling above has
            ' already been cleared.
            globalClass.bINV_MODE = "LOAD"
            ' Drops this method's reference to the price label data set once the labels have been
            ' read.
            If Not dspb Is Nothing Then dspb = Nothing

        End Try

    End Sub

End Class
