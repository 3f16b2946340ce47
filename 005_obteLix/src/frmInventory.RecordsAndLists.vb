Imports Advantage.Data.Provider

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The record of the item list that the screen shows (set by subDataLoadControls); pregSave
    ''' puts the screen back into it. Nothing while no record is shown.
    ''' </summary>
    Private drInvShown As DataRow

    ''' <summary>
    ''' The screen's text fields and the tbInventory columns they show, pair by pair, and the same
    ''' for the selection lists (pDataOnForm).
    ''' </summary>
    Private arrInvFieldControls() As Control
    Private arrInvFieldColumns() As String
    Private arrInvComboControls() As ListControl
    Private arrInvComboColumns() As String

#Region " Record: show, save, add, copy, remove "

    ''' <summary>
    ''' Makes the item list ready for the screen: the columns of the list query when nothing has
    ''' been loaded yet (read with a query that finds no row), and the fields with the columns
    ''' they show. The screen's fields are filled and read by subDataLoadControls and pregSave
    ''' (no data binding: a bound field would mark the record changed at every move).
    ''' </summary>
    Private Sub pDataOnForm()
        Try
            If Data_tbInventory11.Tables("tbInventory").Columns.Count = 0 Then
                Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & " AND t1.id IS NULL"
                Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
            End If

            arrInvFieldControls = New Control() {txtId_Old, txtDescription, txtManufacturer, txtModel, txtSerial, txtInvNotes, txtDetail, _
                txtInv_CatName2, txtInv_Condition2, txtInv_Status2, txtInv_Location2, txtInv_APType2, ap_txtGLMapping, ap_AccountNote, _
                txtQuantity, txtOnOrder, txtReorder, txtLeadTime, txtPrice_AsIs, txtPrice_New, txtPrice_GWC, txtPrice_Recondition, _
                txtPurchase_HowMuch, txtPurchase_Date, txtSoldTo_HowMuch, txtSoldTo_Date, txtInvoiceNumber, _
                txtOwner2, txtOwnerId2, txtOwnerSoldTo2, txtOwnerSoldToId2, C1percentowned, _
                txtInvLastUpdated, txtInvDefined1, txtInvDefined2, txtOfflineStatus}
            arrInvFieldColumns = New String() {"item_num", "description", "manufacturer", "model", "ser_num", "notes", "detail", _
                "cat_name", "desc_condition", "desc_status", "desc_location", "ap_Description", "ap_ChartOfAccountGLMap", "ap_ChartOfAccountNote", _
                "quantity", "onOrder", "reorderLevel", "leadTime", "price_as_is", "price_new", "price_gwc", "price_recondition", _
                "purchase_cost", "purchase_date", "soldto_cost", "soldto_date", "invoice_num", _
                "cust_owner", "cust_owner_id", "cust_soldto", "cust_soldto_id", "cust_owner_percent", _
                "lastUpdated", "ud1", "ud2", "sOfflineStatus"}
            arrInvComboControls = New ListControl() {cboCategory, cboSubCategory, cboCondition, cboStatus, cboLocation, cboItemType, C1ap_cboChartOfAccounts}
            arrInvComboColumns = New String() {"cat_id", "subcat_id", "condition", "status", "sLocWarehouse", "item_type", "ap_ChartOfAccountId"}

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current record of the item list (a blank screen when there is none): its text
    ''' fields, selections and check boxes, the item numbers, the detail HTML and the owners. The
    ''' record shown counts as unchanged; the record already on screen with unsaved changes stays
    ''' as it is.
    ''' </summary>
    Private Sub subDataLoadControls()
        Dim dr As DataRow = Nothing
        Dim bWasLoading As Boolean = bLOAD
        Dim nField As Integer

        If arrInvFieldControls Is Nothing Then Call pDataOnForm()
        Try
            dr = CType(Me.BindingContext(Data_tbInventory11, "tbInventory").Current, DataRowView).Row
        Catch exNoRow As Exception
            dr = Nothing
        End Try
        ' The record already on screen keeps its unsaved changes (the window regaining the focus
        ' shows it again).
        If Not dr Is Nothing AndAlso dr Is drInvShown AndAlso dataInvHasChanges Then Exit Sub

        Try
            drInvShown = dr
            ' With no record, a blank one (never added to the list) empties the fields.
            If dr Is Nothing Then dr = Data_tbInventory11.Tables("tbInventory").NewRow()
            bLOAD = True

            ' The selections come first: choosing an account fills the account's GL mapping and
            ' note, which the item's own values below then replace.
            For nField = 0 To arrInvComboControls.Length - 1
                Try
                    If IsDBNull(dr(arrInvComboColumns(nField))) Then
                        ' A list bound to a table takes no selection at the second -1 only.
                        arrInvComboControls(nField).SelectedIndex = -1
                        arrInvComboControls(nField).SelectedIndex = -1
                    Else
                        arrInvComboControls(nField).SelectedValue = dr(arrInvComboColumns(nField))
                    End If
                Catch exCombo As Exception
                End Try
            Next
            Call CATEGORY_LOAD()

            For nField = 0 To arrInvFieldControls.Length - 1
                arrInvFieldControls(nField).Text = dr(arrInvFieldColumns(nField)).ToString
            Next
            chkInvActive.Checked = (Val(dr("nActive").ToString) <> 0)
            chkWebsite.Checked = (Val(dr("website_active").ToString) <> 0)
            chkWSpecials.Checked = (Val(dr("website_special").ToString) <> 0)

            txtInvId.Text = dr("id").ToString
            txtItemNum.Text = txtInvId.Text
            txtOldItemNum.Text = txtId_Old.Text
            gHTML_DETAIL_ORIG = HtmlEditorControl_InvDetail.InnerHtml
            Call subDataLoadOwnerInfo()
        Catch ex As Exception
        Finally
            bLOAD = bWasLoading
            dataInvHasChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Before a save: puts the screen back into the record shown and writes it to tbInventory; a
    ''' new (added or copied) record becomes a new row, whose id it takes. A value that does not
    ''' fit its column, or a failed write, becomes the record's error, which SaveInventory lists.
    ''' </summary>
    Private Sub pregSave()
        Dim dr As DataRow = drInvShown
        Dim arrColumns As New List(Of String)
        Dim arrValues As New List(Of Object)
        Dim nField As Integer
        Dim sText, sSQL, sMarks As String
        Dim ds As DataSet

        If dr Is Nothing Then Exit Sub
        Try
            If arrInvFieldControls Is Nothing Then Call pDataOnForm()
            dr.ClearErrors()

            For nField = 0 To arrInvFieldControls.Length - 1
                sText = arrInvFieldControls(nField).Text
                Try
                    If dr.Table.Columns(arrInvFieldColumns(nField)).DataType Is GetType(String) Then
                        dr(arrInvFieldColumns(nField)) = sText
                    ElseIf Len(Trim(sText)) = 0 Then
                        dr(arrInvFieldColumns(nField)) = DBNull.Value
                    Else
                        dr(arrInvFieldColumns(nField)) = Trim(sText)
                    End If
                Catch exValue As Exception
                    dr.RowError = dr.RowError & arrInvFieldColumns(nField) & ": " & exValue.Message & "  "
                End Try
            Next
            ' SaveInventory doubles the detail's single quotes for a SQL literal; the value goes in
            ' as a parameter, so it is stored as the literal would have stored it.
            dr("detail") = Replace(txtDetail.Text, "''", "'")

            For nField = 0 To arrInvComboControls.Length - 1
                If arrInvComboControls(nField).SelectedIndex < 0 OrElse arrInvComboControls(nField).SelectedValue Is Nothing Then
                    dr(arrInvComboColumns(nField)) = DBNull.Value
                Else
                    dr(arrInvComboColumns(nField)) = arrInvComboControls(nField).SelectedValue
                End If
            Next
            dr("nActive") = IIf(chkInvActive.Checked, 1, 0)
            dr("website_active") = IIf(chkWebsite.Checked, 1, 0)
            dr("website_special") = IIf(chkWSpecials.Checked, 1, 0)
            If dr.HasErrors Then Exit Sub

            arrColumns.AddRange(arrInvFieldColumns)
            arrColumns.AddRange(arrInvComboColumns)
            arrColumns.AddRange(New String() {"nActive", "website_active", "website_special"})
            sMarks = ""
            For nField = 0 To arrColumns.Count - 1
                arrValues.Add(dr(arrColumns(nField)))
                arrColumns(nField) = "[" & arrColumns(nField) & "]"
                sMarks = sMarks & IIf(nField > 0, ", ?", "?").ToString
            Next

            If bADD Or bCOPY Then
                sSQL = "INSERT INTO tbInventory (" & String.Join(", ", arrColumns.ToArray()) & ") VALUES (" & sMarks & ")"
                globalClass.ExecuteParameterSQL(sSQL, arrValues.ToArray())
                ds = globalClass.FillParameterDataSet("SELECT Max(id) AS id FROM tbInventory", "tbInventory")
                dr("id") = ds.Tables(0).Rows(0)("id")
                txtInvId.Text = dr("id").ToString
                txtItemNum.Text = txtInvId.Text
                globalClass.sInvId = txtInvId.Text
                bADD = False
                bCOPY = False
                Call CmdStop_inv(False)
            Else
                sSQL = "UPDATE tbInventory SET " & String.Join(" = ?, ", arrColumns.ToArray()) & " = ? WHERE id = ?"
                arrValues.Add(dr("id"))
                globalClass.ExecuteParameterSQL(sSQL, arrValues.ToArray())
            End If
        Catch ex As Exception
            dr.RowError = dr.RowError & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes the record shown back to tbInventory when the screen has unsaved changes, as a move
    ''' to another record or the window's closing leaves it. A new record that was never saved is
    ''' not written here: it needs Save, which asks for its category. What does not fit its column
    ''' stays unsaved.
    ''' </summary>
    Private Sub SaveInvTableChange()
        Try
            If dataInvHasChanges AndAlso Not drInvShown Is Nothing AndAlso Not (bADD Or bCOPY) Then
                Call pregSave()
                If drInvShown.HasErrors Then drInvShown.ClearErrors()
                dataInvHasChanges = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the record shown when it has unsaved changes, and what its tabs hold: user-defined
    ''' fields and specification when their tabs were filled, components, pictures and expenses
    ''' when changed, all under the item globalClass.sInvId. bLeaveRecord: the record is leaving
    ''' the screen, so its tabs count as not filled any more and an unsaved new record is given up.
    ''' </summary>
    Private Sub subDataSave(ByVal bLeaveRecord As Boolean)
        Dim sSpecs As String

        Call SaveInvTableChange()
        If IsNumeric(globalClass.sInvId) Then
            If bTABUSERDEFINED_CLICK Then Call resetUserDefinedTab()
            Call SaveInvComponents()
            Call resetPicturesTab()
            Call Expense_Commit_Data()
            If bTABSPECS_CLICK Then
                Try
                    ' The source view holds the latest edits while it is the one shown.
                    If Tab_Specs.SelectedIndex <> 0 Then Html_InvSpecs.InnerHtml = Trim(RichEditHTML.Text)
                    ' Stored as LoadHtmlSpecification reads it: each double quote as two single quotes.
                    sSpecs = Replace(Trim(Html_InvSpecs.InnerHtml), Chr(34), "''")
                    If globalClass.ExecuteParameterSQL("UPDATE tbInventorySpecs SET inv_spec = ? WHERE inventory_id = ?", sSpecs, CLng(globalClass.sInvId)) = 0 Then
                        globalClass.ExecuteParameterSQL("INSERT INTO tbInventorySpecs (inventory_id, inv_spec) VALUES (?, ?)", CLng(globalClass.sInvId), sSpecs)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Problem saving the Specification - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Inventory - Save Specification", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
        End If

        If bLeaveRecord Then
            bTABPICTURES_CLICK = False
            bTABUSERDEFINED_CLICK = False
            bTABBOM_CLICK = False
            bTABCOSTS_CLICK = False
            bTABSPECS_CLICK = False
            bADD = False
            bCOPY = False
            globalClass.bPICTURE_CHANGES = "False"
        End If
    End Sub

    ''' <summary>
    ''' Saves inventory changes back to the database. bMoved (after a move to another record): the
    ''' record left, still on screen and in globalClass.sInvId, is saved with its tabs (an unsaved
    ''' new one is dropped from the list), and the record now current is shown. Otherwise (Save,
    ''' after pregSave wrote the record): what the tabs of the record shown hold is saved.
    ''' </summary>
    Private Sub rInventoryModule(ByVal bMoved As Boolean)
        Try
            If bMoved Then
                If (bADD Or bCOPY) AndAlso Not drInvShown Is Nothing AndAlso drInvShown.RowState = DataRowState.Added Then
                    Data_tbInventory11.Tables("tbInventory").Rows.Remove(drInvShown)
                    drInvShown = Nothing
                    CType(Me.BindingContext(Data_tbInventory11, "tbInventory"), CurrencyManager).Refresh()
                End If
                Call subDataSave(True)
                Call bCLEAR_FIELDS_EDIT(True)
                Call subDataLoadControls()
                globalClass.sInvId = txtInvId.Text
                Call LoadInventoryPictures()
                Call subDataLoadPictureInfo()
            Else
                Call subDataSave(False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new item: the record shown keeps its changes, and a blank record, active and dated
    ''' today, is added at the end of the list and shown. Save writes it.
    ''' </summary>
    Private Sub NewInventoryRecord()
        Dim drNew As DataRow
        Try
            Call subDataSave(True)
            If arrInvFieldControls Is Nothing Then Call pDataOnForm()
            drNew = Data_tbInventory11.Tables("tbInventory").NewRow()
            drNew("nActive") = 1
            drNew("lastUpdated") = FormatDateTime(Now, DateFormat.ShortDate)
            If Not globalClass.gCHECK_ONLINE Then drNew("sOfflineStatus") = "A"
            Data_tbInventory11.Tables("tbInventory").Rows.Add(drNew)
            bADD = True
            Call bCLEAR_FIELDS_EDIT(True)
            Call btnDetailLast()
            Call subDataLoadControls()
            Call UpdateRecordPosition()
            Call CmdStop_inv(True)
            dataInvHasChanges = True
            txtDescription.Select()
        Catch ex As Exception
            MessageBox.Show("Problem adding an Inventory-Price Book item - " & ex.Message.ToString, "Inventory - Add item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the item shown into a new record at the end of the list (everything on the General,
    ''' Detail, Costs and Notes tabs, but its id); Save writes it as a new item.
    ''' </summary>
    Private Sub CopyInventoryRecord()
        Dim drFrom, drNew As DataRow
        Try
            Call subDataSave(True)
            drFrom = drInvShown
            If drFrom Is Nothing Then Exit Sub
            drNew = Data_tbInventory11.Tables("tbInventory").NewRow()
            drNew.ItemArray = drFrom.ItemArray
            drNew("id") = DBNull.Value
            drNew("lastUpdated") = FormatDateTime(Now, DateFormat.ShortDate)
            If Not globalClass.gCHECK_ONLINE Then drNew("sOfflineStatus") = "A"
            Data_tbInventory11.Tables("tbInventory").Rows.Add(drNew)
            bCOPY = True
            Call bCLEAR_FIELDS_EDIT(True)
            Call btnDetailLast()
            Call subDataLoadControls()
            Call UpdateRecordPosition()
            Call CmdStop_inv(True)
            dataInvHasChanges = True
        Catch ex As Exception
            MessageBox.Show("Problem copying the Inventory-Price Book item - " & ex.Message.ToString, "Inventory - Copy item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The item deleted from the database leaves the list too; what its tabs held is not saved.
    ''' </summary>
    Private Sub RemoveInvRecord()
        Dim drGone As DataRow = drInvShown
        drInvShown = Nothing
        bTABPICTURES_CLICK = False
        bTABUSERDEFINED_CLICK = False
        bTABBOM_CLICK = False
        bTABCOSTS_CLICK = False
        bTABSPECS_CLICK = False
        globalClass.bPICTURE_CHANGES = "False"
        If Not drGone Is Nothing Then
            Data_tbInventory11.Tables("tbInventory").Rows.Remove(drGone)
            ' The list's position now stands on another record; readers of its fields follow.
            CType(Me.BindingContext(Data_tbInventory11, "tbInventory"), CurrencyManager).Refresh()
        End If
    End Sub

    ''' <summary>
    ''' After a delete: the record now current is shown (offline, the record marked "D" is saved
    ''' and shown again).
    ''' </summary>
    Private Sub DisplayInvRecord()
        Call rInventoryModule(True)
        Call loadDetailsByTab()
        Call UpdateRecordPosition()
    End Sub

    ''' <summary>
    ''' bClear empties what the tabs showed of the record before (pictures, specification,
    ''' components, user-defined fields 3 to 16, history). The record on screen starts unchanged.
    ''' </summary>
    Private Sub bCLEAR_FIELDS_EDIT(ByVal bClear As Boolean)
        Dim nUD As Integer
        Try
            If bClear Then
                pictureInvList.Items.Clear()
                pictureInvDescription.Items.Clear()
                pictureInvDescription.Text = ""
                pictureInventory.Image = Nothing
                Html_InvSpecs.InnerHtml = ""
                RichEditHTML.Text = ""
                gHTML_SPECS_ORIG = Html_InvSpecs.InnerHtml
                If Not _dtInvComponents Is Nothing Then _dtInvComponents.Rows.Clear()
                lstInventoryHistory.Items.Clear()
                For nUD = 3 To 16
                    Me.Controls.Find("txtInvDefined" & nUD.ToString, True)(0).Text = ""
                Next
            End If
        Catch ex As Exception
        End Try
        dataInvHasChanges = False
    End Sub

    ''' <summary>
    ''' The screen has changes to save (bChanged) or none.
    ''' </summary>
    Private Sub subFormControlChanged(ByVal bChanged As Boolean)
        dataInvHasChanges = bChanged
    End Sub

    ''' <summary>
    ''' Checks the detail and specification HTML against what they were when the record was shown
    ''' or last checked (gHTML_DETAIL_ORIG, gHTML_SPECS_ORIG): a changed detail marks the record as
    ''' changed, a changed specification is to be saved. The HTML now shown is the new starting
    ''' point.
    ''' </summary>
    Private Sub CheckHtmlChanges()
        Dim sDetail As String = HtmlEditorControl_InvDetail.InnerHtml
        Dim sSpecs As String = Html_InvSpecs.InnerHtml
        If sDetail <> gHTML_DETAIL_ORIG Then dataInvHasChanges = True
        If sSpecs <> gHTML_SPECS_ORIG Then bTABSPECS_CLICK = True
        gHTML_DETAIL_ORIG = sDetail
        gHTML_SPECS_ORIG = sSpecs
    End Sub

#End Region

#Region " List: search, position "

    ''' <summary>
    ''' Lists the items of category nCatId (0: of every category); the first one is shown.
    ''' </summary>
    Private Sub Load_lvwItemList_Cat1(ByVal nCatId As Integer, ByVal bClear As Boolean)
        Dim sCategory As String = ""
        If nCatId > 0 Then sCategory = " AND t1.cat_id = " & nCatId.ToString
        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sCategory & sORDER_BY
        Call Inventory_Search_Procedure(99, "")
    End Sub

    ''' <summary>
    ''' Opens the inventory find window on sSearchText and lists the items picked there; with none
    ''' picked, the list stays as it was.
    ''' </summary>
    Private Sub Search_InvCategory(ByVal sSearchText As String)
        Dim frmS As New frmSearch_InvCategory
        Dim sIds As String
        Try
            globalClass.gFRM_INVSEARCH_MODE = ""
            frmS.txtSearch.Text = sSearchText
            frmS.ShowDialog()
            sIds = SafeIdList(frmSearch_InvCategory.sInvCatSearch_ITEMS2)
            If Len(sIds) > 0 Then
                Call Inventory_Search_Procedure(0, sIds)
            End If
        Catch ex As Exception
        Finally
            frmS.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the items of the category named sCatName.
    ''' </summary>
    Private Sub showCatInList(ByVal sCatName As String)
        Dim ds As DataSet
        Try
            ds = globalClass.FillParameterDataSet("SELECT id FROM refInventoryCategory WHERE cat_name = ?", "refInventoryCategory", sCatName)
            If ds.Tables(0).Rows.Count > 0 Then
                Call Inventory_Search_Procedure(99, "t1.cat_id = " & CLng(ds.Tables(0).Rows(0)("id")).ToString)
            Else
                MessageBox.Show("Please select a Category to list its items.", "Inventory - Search", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Problem listing the items of the Category - " & ex.Message.ToString, "Inventory - Search", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Closes an inventory find window that is still open, before a search replaces the list.
    ''' </summary>
    Private Sub Unload_StringFind_Form()
        Dim nForm As Integer
        For nForm = Application.OpenForms.Count - 1 To 0 Step -1
            If TypeOf Application.OpenForms(nForm) Is frmSearch_InvCategory Then
                Application.OpenForms(nForm).Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' After a search filled the list: the screen starts on its first record, with what the tabs
    ''' showed of the record before emptied, and that record is the item the program works on.
    ''' </summary>
    Private Sub subDataBindings()
        If arrInvFieldControls Is Nothing Then Call pDataOnForm()
        Call bCLEAR_FIELDS_EDIT(True)
        Me.BindingContext(Data_tbInventory11, "tbInventory").Position = 0
        globalClass.sInvId = CStr(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current)
    End Sub

    ''' <summary>
    ''' A search found nothing: what the tabs showed is emptied, and no item is shown.
    ''' </summary>
    Private Sub subBindingClear()
        Call bCLEAR_FIELDS_EDIT(True)
        drInvShown = Nothing
        globalClass.sInvId = ""
    End Sub

    ''' <summary>
    ''' Moves to the record cFirstLast ("First" or "Last") or nByValue records on, and shows the
    ''' position ("Results: n of m").
    ''' </summary>
    Private Sub subRecordNavigate(ByVal nByValue As Integer, ByVal cFirstLast As String)
        With Me.BindingContext(Data_tbInventory11, "tbInventory")
            Select Case UCase(cFirstLast)
                Case "FIRST" : .Position = 0
                Case "LAST" : .Position = .Count - 1
                Case Else : .Position = .Position + nByValue
            End Select
        End With
        Call NAVIGATION_SHOW_RECORD_NO(nByValue, cFirstLast)
    End Sub

    ''' <summary>
    ''' Readies the screen once the window's list is loaded: the record at cFirstLast shown and
    ''' counted, the cover taken away and the tabs usable. The load is over.
    ''' </summary>
    Private Sub bCLEAR_MAIN_SCREEN(ByVal nByValue As Integer, ByVal cFirstLast As String)
        Try
            If arrInvFieldControls Is Nothing Then Call pDataOnForm()
            Call subRecordNavigate(nByValue, cFirstLast)
            Call subDataLoadControls()
            globalClass.sInvId = txtInvId.Text
        Catch ex As Exception
        Finally
            Me.panel_Cover_Inv.Visible = False
            Me.panel_Cover_Inv.SendToBack()
            Me.tabInvMain2.Enabled = True
            bLOAD = False
        End Try
    End Sub

    ''' <summary>
    ''' After a move: the record shown is the item the rest of the program works on
    ''' (globalClass.sInvId), and its number titles the window's tab.
    ''' </summary>
    Private Sub UpdateRecordPosition()
        globalClass.sInvId = txtInvId.Text
        Call sbSetInventoryTabTitle()
    End Sub

    ''' <summary>
    ''' While bStop (a new or copied item not saved yet) the commands that need a saved item are
    ''' off: copy, delete, purchase order, eBay listing and add to quote.
    ''' </summary>
    Private Sub CmdStop_inv(ByVal bStop As Boolean)
        C1Command3.Enabled = Not bStop
        C1Command4.Enabled = Not bStop
        C1Command5.Enabled = Not bStop
        C1Command7.Enabled = Not bStop
        C1Command8.Enabled = Not bStop
    End Sub

#End Region

#Region " Lists and tabs "

    ''' <summary>
    ''' Fills the condition, status, location and item type lists.
    ''' </summary>
    Private Sub Load_SelectionLists()
        Dim arrCombos() As ComboBox = {cboCondition, cboStatus, cboLocation, cboItemType}
        Dim arrSets() As DataSet = {tmpDS_cboCondition, tmpDS_cboStatus, tmpDS_cboLocation, tmpDS_cboItemType}
        Dim arrTables() As String = {"refInventoryCondition", "refInventoryStatus", "refInventoryLocation", "ap_ItemType"}
        Dim arrNames() As String = {"desc_condition", "desc_status", "desc_location", "ap_Description"}
        Dim nList As Integer

        For nList = 0 To arrCombos.Length - 1
            Try
                globalClass.GetDataIntoDataSet("SELECT id, " & arrNames(nList) & " FROM " & arrTables(nList) & " ORDER BY " & arrNames(nList), arrTables(nList), arrSets(nList), False)
                arrCombos(nList).DisplayMember = arrNames(nList)
                arrCombos(nList).ValueMember = "id"
                arrCombos(nList).DataSource = arrSets(nList).Tables(0)
            Catch ex As Exception
            End Try
        Next
        tmpDS_cboCondition = arrSets(0)
        tmpDS_cboStatus = arrSets(1)
        tmpDS_cboLocation = arrSets(2)
        tmpDS_cboItemType = arrSets(3)
    End Sub

    ''' <summary>
    ''' Fills the specification templates and the chart of accounts; the record shown then selects
    ''' from the lists now filled.
    ''' </summary>
    Private Sub Load_HelperLists()
        Call PopulatecboInv_Templates()
        ' Filling the template list selects its first template, which is no choice of the user.
        Html_InvSpecs.InnerHtml = ""
        RichEditHTML.Text = ""
        bTABSPECS_CLICK = False
        Call loaddata_Inventory_Chart_Of_Accounts()
        dataInvHasChanges = False
        Call subDataLoadControls()
    End Sub

    ''' <summary>
    ''' The category the user chose: the subcategory list shows that category's subcategories
    ''' (bClearSub: none of them chosen yet). "-46" is the filter of no category, as in
    ''' CATEGORY_LOAD.
    ''' </summary>
    Private Sub populate_cboCatSubForSelectedCategory(ByVal bClearSub As Boolean)
        Dim sCatId As String = "-46"
        Try
            If cboCategory.SelectedIndex >= 0 AndAlso Not cboCategory.SelectedValue Is Nothing Then
                sCatId = CLng(cboCategory.SelectedValue).ToString
            End If
            Me.DataSet_Cat2.Tables(0).DefaultView.RowFilter = "invcat_id = " & sCatId
            If bClearSub Then
                cboSubCategory.SelectedIndex = -1
                cboSubCategory.SelectedIndex = -1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the pictures tab for the record shown, which is the item the pictures are then looked
    ''' up under.
    ''' </summary>
    Private Sub loadPicturesTab()
        globalClass.sInvId = txtInvId.Text
        Call LoadInventoryPictures()
        Call subDataLoadPictureInfo()
    End Sub

    ''' <summary>
    ''' The number of pictures, and the folder the next ones are added from.
    ''' </summary>
    Private Sub subDataLoadPictureInfo()
        txtPictureCount.Text = pictureInvList.Items.Count.ToString
        If Len(pictureInvFilePath.Text) = 0 Then pictureInvFilePath.Text = globalClass.gIMAGE_DEFAULT_PATH
    End Sub

    ''' <summary>
    ''' The owner and the customer it was sold to, of the record shown (the costs tab shows them).
    ''' </summary>
    Private Sub subDataLoadOwnerInfo()
        Dim dr As DataRow
        gOwner = ""
        gOwnerId = ""
        gOwnerSoldTo = ""
        gOwnerSoldToId = ""
        Try
            dr = CType(Me.BindingContext(Data_tbInventory11, "tbInventory").Current, DataRowView).Row
            gOwner = dr("cust_owner").ToString
            gOwnerId = dr("cust_owner_id").ToString
            gOwnerSoldTo = dr("cust_soldto").ToString
            gOwnerSoldToId = dr("cust_soldto_id").ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the pictures of the item when they changed (leaving the pictures tab, or Save).
    ''' </summary>
    Private Sub resetPicturesTab()
        If globalClass.bPICTURE_CHANGES = CStr(True) Then Call SaveInvPictures()
    End Sub

    ''' <summary>
    ''' Saves user-defined fields 3 to 16 of the item (globalClass.sInvId) to tbInventory_UD, in a
    ''' new row when the item has none yet. Their tab was filled for this item.
    ''' </summary>
    Private Sub resetUserDefinedTab()
        Dim arrValues(14) As Object
        Dim sSet As String = ""
        Dim sColumns As String = ""
        Dim sMarks As String = ""
        Dim nUD As Integer
        Try
            For nUD = 3 To 16
                arrValues(nUD - 3) = Me.Controls.Find("txtInvDefined" & nUD.ToString, True)(0).Text
                sSet = sSet & "ud" & nUD.ToString & " = ?, "
                sColumns = sColumns & "ud" & nUD.ToString & ", "
                sMarks = sMarks & "?, "
            Next
            arrValues(14) = CLng(globalClass.sInvId)
            If globalClass.ExecuteParameterSQL("UPDATE tbInventory_UD SET " & Strings.Left(sSet, Len(sSet) - 2) & " WHERE inv_id = ?", arrValues) = 0 Then
                globalClass.ExecuteParameterSQL("INSERT INTO tbInventory_UD (" & sColumns & "inv_id) VALUES (" & sMarks & "?)", arrValues)
            End If
        Catch ex As Exception
            MessageBox.Show("Problem saving the User Defined fields - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Inventory - Save User Defined fields", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the expense grid with the item's rows of tbInventoryCosts. The adapter gets the
    ''' commands that write the grid's changes back (Expense_Commit_Data), and a new row takes the
    ''' item's id.
    ''' </summary>
    Private Sub loadCostsDetails()
        Dim nInvId As Long
        Dim cmdSelect As AdsCommand
        Dim prmInvId As New AdsParameter
        Dim cbExpense As AdsCommandBuilder
        Try
            nInvId = CLng(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current)
            cmdSelect = New AdsCommand("SELECT id, inventory_id, expense_type, expense_total FROM tbInventoryCosts WHERE inventory_id = ?", New AdsConnection(globalClass.gCONN))
            prmInvId.ParameterName = "p1"
            prmInvId.Value = nInvId
            cmdSelect.Parameters.Add(prmInvId)
            daExpenseGrid.SelectCommand = cmdSelect
            cbExpense = New AdsCommandBuilder(daExpenseGrid)
            daExpenseGrid.InsertCommand = cbExpense.GetInsertCommand()
            daExpenseGrid.UpdateCommand = cbExpense.GetUpdateCommand()
            daExpenseGrid.DeleteCommand = cbExpense.GetDeleteCommand()

            If dsExpenseGrid.Tables.Contains("tbInventoryCosts") Then dsExpenseGrid.Tables("tbInventoryCosts").Clear()
            daExpenseGrid.Fill(dsExpenseGrid, "tbInventoryCosts")
            With dsExpenseGrid.Tables("tbInventoryCosts")
                .Columns("inventory_id").DefaultValue = nInvId
                RemoveHandler .ColumnChanging, AddressOf dsExpenseGrid_ColumnChanging
                AddHandler .ColumnChanging, AddressOf dsExpenseGrid_ColumnChanging
            End With
            grdExpense.SetDataBinding(dsExpenseGrid, "tbInventoryCosts")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the quote history of item sItemId: type, title, details, date and quote number of
    ''' each history entry of a quote that holds the item.
    ''' </summary>
    Private Sub LoadHistoryLog(ByVal sItemId As String, ByVal nMode As Integer, ByVal bShowMessages As Boolean)
        Dim ds As DataSet
        Dim lvwItem As ListViewItem
        Dim nRow As Integer
        Try
            lstInventoryHistory.Items.Clear()
            ds = globalClass.FillParameterDataSet("SELECT refHistory.sType, tbQuotes.quote_id, tbClientHistory.history_title, tbClientHistory.history_details, tbClientHistory.admin_datecreated " & _
                                                  " FROM tbClientHistory INNER JOIN tbQuotes ON (tbClientHistory.quote_id = tbQuotes.quote_id) " & _
                                                  " LEFT JOIN refHistory ON (tbClientHistory.type_id = refHistory.id) WHERE tbQuotes.inv_id = ?", "tbInvHistory", CLng(sItemId))
            For nRow = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(nRow)
                    lvwItem = New ListViewItem(.Item("sType").ToString, 0)
                    lvwItem.SubItems.Add(.Item("history_title").ToString)
                    lvwItem.SubItems.Add(.Item("history_details").ToString)
                    lvwItem.SubItems.Add(.Item("admin_datecreated").ToString)
                    lvwItem.SubItems.Add(.Item("quote_id").ToString)
                End With
                lstInventoryHistory.Items.Add(lvwItem)
            Next
        Catch ex As Exception
            If bShowMessages Then
                MessageBox.Show("Problem loading the item's history - " & ex.Message.ToString, "Inventory - History", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the component grid with the stored components of item nItemId.
    ''' </summary>
    Private Sub LoadComponents(ByVal nItemId As Long)
        If Not _dtInvComponents Is Nothing Then _dtInvComponents.Rows.Clear()
        Call addInventoryComponents(CStr(nItemId), 1)
    End Sub

    ''' <summary>
    ''' Keeps the component grid in item number order after components were added.
    ''' </summary>
    Private Sub BOMReorder()
        If Not _dtInvComponents Is Nothing Then _dtInvComponents.DefaultView.Sort = "Id"
    End Sub

    ''' <summary>
    ''' The history list shows one entry a row, with its columns; a click selects the whole row
    ''' (a double click opens the row's quote).
    ''' </summary>
    Private Sub ApplyGroupingListView()
        lstInventoryHistory.View = View.Details
        lstInventoryHistory.FullRowSelect = True
        lstInventoryHistory.MultiSelect = False
    End Sub

#End Region

#Region " Pictures "

    ''' <summary>
    ''' True when the picture's bytes are the stored ones.
    ''' </summary>
    Private Function ComparePictures(ByVal arrImage() As Byte, ByVal arrStored As Array) As Boolean
        Dim nByte As Integer
        If arrImage Is Nothing OrElse arrStored Is Nothing OrElse arrImage.Length <> arrStored.Length Then Return False
        For nByte = 0 To arrImage.Length - 1
            If arrImage(nByte) <> CByte(arrStored.GetValue(nByte)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Turns the picture shown into shades of grey; Undo brings back the picture before.
    ''' </summary>
    Private Sub pictGreyScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictGreyScale.Click
        Dim bmGrey As Bitmap
        Dim cPixel As Color
        Dim x, y, nGrey As Integer
        Try
            If pictureInventory.Image Is Nothing Then Exit Sub
            If Not (undoImage Is Nothing) Then
                undoImage.Dispose()
            End If
            undoImage = New Bitmap(pictureInventory.Image)
            pictUndo.Enabled = True

            bmGrey = New Bitmap(pictureInventory.Image)
            For y = 0 To bmGrey.Height - 1
                For x = 0 To bmGrey.Width - 1
                    cPixel = bmGrey.GetPixel(x, y)
                    nGrey = CInt(0.299 * cPixel.R + 0.587 * cPixel.G + 0.114 * cPixel.B)
                    bmGrey.SetPixel(x, y, Color.FromArgb(cPixel.A, nGrey, nGrey, nGrey))
                Next x
            Next y
            pictureInventory.Image = bmGrey
            pictureInventory.Refresh()

            globalClass.bPICTURE_CHANGES = CStr(True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The picture fits the box with its proportions kept (Stretch fills the box).
    ''' </summary>
    Private Sub pictMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictMaintain.Click
        pictureInventory.SizeMode = PictureBoxSizeMode.Zoom
    End Sub

#End Region

#Region " Buttons and commands "

    ''' <summary>
    ''' The Detail tab's record buttons: first, previous, next and last item.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call btnDetailFirst()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call btnDetailPageUp()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call btnDetailPageDn()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call btnDetailLast()
    End Sub

    ''' <summary>
    ''' Close: the window's tab in the main window closes.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Call Close_Current_TabPage()
    End Sub

    ''' <summary>
    ''' Apply: saves the item, as the toolbar's Save does.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        dataInvHasChanges = True
        Call SaveInventory()
    End Sub

    ''' <summary>
    ''' Purchase Order: create one from the open quote document, or edit one (frmInvPOSelect).
    ''' </summary>
    Private Sub C1Command5_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command5.Click
        Dim frmPO As New frmInvPOSelect
        Try
            frmPO.bINVOICE = False
            frmPO.ShowDialog()
        Catch ex As Exception
        Finally
            frmPO.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' eBay Listing: a new eBay listing window, whose inventory button takes an item in.
    ''' </summary>
    Private Sub C1Command7_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command7.Click
        Try
            globalClass.frm_Main.OpenChildForm("eBay", "NEW", txtInvId.Text, "")
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
