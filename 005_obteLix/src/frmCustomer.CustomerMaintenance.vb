' Maintains a customer's classification data and record on this form. It builds a two-level
' category tree from reference tables and binds the company and grouping combos. It turns typed
' combo text into new or renamed company and grouping rows, rewrites the client's category rows
' from the tree's check marks, and adds, deletes or saves the bound customer record. Save_Customer
' drives saving: it calls Save_Categories only while bUPDATE_TREE is set, then
' Add_Or_Update_Customer_Grouping_And_Company, then, if dataSetHasChangesCust is set, pushes the
' bound edits and calls Save_Form_Data. State shared across these calls includes
' globalClass.sClientId, the tmpDS_ combo datasets and the change flags, which are cleared in
' Finally blocks. When offline (gCHECK_ONLINE false), deletes and edits are recorded as status
' letters in txtOfflineStatus instead of being written at once.
Option Compare Text

#Region " Imports "

Imports System.IO

#End Region

Partial Public Class frmCustomer

	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Each active category becomes a root node tagged with its integer id, and each active
	''' sub-category becomes a child tagged with its id as a string; Save_Categories later reads
	''' these tags and check marks to write tbClientCategory rows.
	''' </summary>
	Sub Set_Tree()
		'############################################################################
		'##  set tree for customer categories and sub-categories for client
		'############################################################################

		Dim oTreeCustomersCategories As DataSet = New DataSet
		Dim oTreeCustomersSubCategories As DataSet = New DataSet

		Dim bOK As Boolean
		Dim stmt, sFld As String
		Dim nCnt, nSelCatId, nLen, nRowCnt As Integer
		Dim nSelClientId As Long
		Dim nodetree As TreeNode

		Try

			' An empty client id is stored back as "0" so the CLng conversion below does not throw
			' on an empty string.
			nLen = Len(globalClass.sClientId)
			If (nLen = 0) Then
				globalClass.sClientId = "0"
			End If
			nSelClientId = CLng(globalClass.sClientId)

			' create stmt and execute query
			stmt = "SELECT t1.id, t1.custcat_name, t1.[active] FROM refCustomerCategory t1 " & _
					" WHERE t1.[active] = 1 " & _
					"ORDER BY t1.custcat_name"

			sFld = "tbCustomerCategories"
			bOK = globalClass.GetDataIntoDataSet(stmt, sFld, oTreeCustomersCategories, True)

			' BeginUpdate stops the tree repainting while every node is cleared and rebuilt;
			' EndUpdate below lets it redraw once.
			treeCustomer.BeginUpdate()
			treeCustomer.Nodes.Clear()

			' load tree from TREEDS dataset
			For nCnt = 0 To oTreeCustomersCategories.Tables(0).Rows.Count - 1
				nSelCatId = CInt(oTreeCustomersCategories.Tables(0).Rows.Item(nCnt)("id").ToString)
				nodetree = New TreeNode(oTreeCustomersCategories.Tables(0).Rows.Item(nCnt)("custcat_name").ToString)

				stmt = "SELECT t2.id, t2.custsubcat_name, t2.[active] as subActive FROM refCustomerSubCategory t2 " & _
					" WHERE t2.[active] = 1 And t2.custcat_id = " & CStr(nSelCatId)

				sFld = "tbCustomerSubCategories"
				' One sub-category query runs per category, filtered by that category's id.
				bOK = globalClass.GetDataIntoDataSet(stmt, sFld, oTreeCustomersSubCategories, True)

				For nRowCnt = 0 To oTreeCustomersSubCategories.Tables(0).Rows.Count - 1
					nodetree.Nodes.Add(oTreeCustomersSubCategories.Tables(0).Rows.Item(nRowCnt)("custsubcat_name").ToString)
				Next nRowCnt

				' Nodes were cleared and root nodes are appended in row order, so Nodes.Item(nCnt)
				' is the node just added; for example the third category row lands at index 2.
				treeCustomer.Nodes.Add(nodetree)
				treeCustomer.Nodes.Item(nCnt).Tag = nSelCatId

				' load sub-categories, if any, for the category node
				For nRowCnt = 0 To oTreeCustomersSubCategories.Tables(0).Rows.Count - 1
					' Children were added in row order, so child index nRowCnt matches
					' sub-category row nRowCnt. This tag is a string while the root tag is an
					' Integer; Save_Categories converts both with CStr.
					treeCustomer.Nodes(nCnt).Nodes(nRowCnt).Tag = oTreeCustomersSubCategories.Tables(0).Rows.Item(nRowCnt)("id").ToString
				Next nRowCnt

			Next nCnt

			' The tree is shown collapsed after every reload.
			treeCustomer.CollapseAll()
			treeCustomer.EndUpdate()

		Catch ex As Exception
			' Any failure is reported in a message box, and the tree keeps whatever nodes were
			' added before the failure.
			MessageBox.Show(ex.Message.ToString, "Error, failed to load customer information into Tree control", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub
	''' <summary>
	''' Reloads refCustomerCompany into tmpDS_cboCustCompany and binds it to cboCompany so the list
	''' shows sDescription while SelectedValue returns id.
	''' </summary>
	Sub Set_Combo_CustCompany()
		'############################################################################
		'##  set up customer company combo
		'############################################################################
		Dim bOK As Boolean
		Dim stmt As String = ""

		' create stmt and execute query
		bOK = False

		Try

			If tmpDS_cboCustCompany IsNot Nothing Then
				tmpDS_cboCustCompany = Nothing
			End If
			stmt = "SELECT sDescription, id FROM refCustomerCompany ORDER BY sDescription"

			bOK = globalClass.GetDataIntoDataSet(stmt, "refCustCompany", tmpDS_cboCustCompany, True)
			If bOK = True Then
			End If

		Catch exSQL As Exception
			' A failed load leaves the dataset Nothing, which makes the binding block below skip.
			tmpDS_cboCustCompany = Nothing
		End Try

		Try

			If tmpDS_cboCustCompany IsNot Nothing Then
				With cboCompany
					' Column 0 is sDescription and column 1 is id, following the SELECT order; the
					' id column is hidden below, so the dropdown shows descriptions only while
					' ValueMember still yields ids.
					.DataSource = tmpDS_cboCustCompany.Tables(0)
					.DisplayMember = "sDescription"
					.ValueMember = "id"
					.Columns(0).Caption = "Description"
					.Columns(1).Caption = "Id"

					.Splits(0).DisplayColumns(0).Width = 100
					.Splits(0).DisplayColumns(1).Width = 200
					.Splits(0).DisplayColumns(0).AutoSize()
					.Splits(0).DisplayColumns(0).Visible = True
					.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
					.Splits(0).DisplayColumns(1).AutoSize()
					.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
					With .Splits(0).DisplayColumns
						.Item(1).Visible = False
					End With
				End With
			End If

		Catch exSQL As Exception
			' do nothing
		End Try

	End Sub
	''' <summary>
	''' Same load and bind as Set_Combo_CustCompany, but for refCustomerGroupings into
	''' C1cboCustGrouping. A failed load is not reset to Nothing here, and the binding is not
	''' wrapped in Try, so binding errors reach the caller.
	''' </summary>
	Sub Set_Combo_CustGrouping()
		'############################################################################
		'##  set up customer grouping combo
		'############################################################################
		Dim bOK As Boolean
		Dim stmt As String = ""

		' create stmt and execute query
		bOK = False

		Try

			If tmpDS_cboCustGrouping IsNot Nothing Then
				tmpDS_cboCustGrouping = Nothing
			End If
			stmt = "SELECT sDescription, id FROM refCustomerGroupings ORDER BY sDescription"

			bOK = globalClass.GetDataIntoDataSet(stmt, "refCustGrouping", tmpDS_cboCustGrouping, True)
			If bOK = True Then
			End If

		Catch exSQL As Exception
		End Try

		Dim oDS As DataSet = tmpDS_cboCustGrouping
		If Not oDS Is Nothing Then

			With Me.C1cboCustGrouping
				.DataSource = tmpDS_cboCustGrouping.Tables(0)
				.DisplayMember = "sDescription"
				.ValueMember = "id"
				.Columns(0).Caption = "Description"
				.Columns(1).Caption = "Id"

				.Splits(0).DisplayColumns(0).Width = 100
				.Splits(0).DisplayColumns(1).Width = 200
				.Splits(0).DisplayColumns(0).AutoSize()
				.Splits(0).DisplayColumns(0).Visible = True
				.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
				.Splits(0).DisplayColumns(1).AutoSize()
				.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
				With .Splits(0).DisplayColumns
					.Item(1).Visible = False
				End With

			End With

		End If

	End Sub
	''' <summary>
	''' Runs only when bLOAD is set, for grouping first, then company. The id is taken from the
	''' stored _sSEL_Value_ string, else from an exact match in the combo list, else by looking up
	''' the typed description. A found id whose change flag is set gets its description updated and
	''' its row reactivated; with no id and a non-empty description, a new active row is inserted.
	''' Each write reloads the matching combo.
	''' </summary>
	Sub Add_Or_Update_Customer_Grouping_And_Company()
		'############################################################################
		'##  add or update customer grouping and customer company
		'############################################################################
		Dim bOK As Boolean
		Dim sDescription, sExistingDescription As String
		Dim nSelId As Long = 0

		sExistingDescription = ""
		Dim stmt As String
		Dim oDS As DataSet = New DataSet

		Try

			If bLOAD Then

				' ** CUSTOMER GROUPING **
				If Len(_sSEL_Value_CustGrouping) > 0 Then
					nSelId = CLng(_sSEL_Value_CustGrouping)
				Else
					' A FindStringExact result above zero takes the combo's SelectedValue as the
					' id and stores it in _sSEL_Value_CustGrouping.
					If Me.C1cboCustGrouping.FindStringExact(Me.C1cboCustGrouping.Text, 1, 0) > 0 Then
						_sSEL_Value_CustGrouping = CStr(Me.C1cboCustGrouping.SelectedValue)
						nSelId = CLng(_sSEL_Value_CustGrouping)
					Else
						stmt = "SELECT id, sDescription FROM refCustomerGroupings " & _
						" WHERE sDescription = '" & Replace(Me.C1cboCustGrouping.Text, "'", "''") & "'"
						bOK = globalClass.GetDataIntoDataSet(stmt, "tbClientInfo_Grouping_Dup", oDS, True)
						If bOK Then
							' Takes the first matching row's id. If the lookup returns no rows,
							' Rows(0) throws, and the outer Catch ends the method without reaching
							' the company step.
							nSelId = CLng(oDS.Tables(0).Rows(0).Item("id").ToString)
						Else
							nSelId = 0
						End If
					End If
				End If

				sDescription = ""
				sDescription = Trim(Me.C1cboCustGrouping.Text.ToString)
				' The description is trimmed and its quotes are doubled before it is used in the
				' UPDATE or INSERT below.
				sDescription = Trim(Replace(sDescription, "'", "''"))

				If nSelId > 0 Then
					stmt = "SELECT id, sDescription FROM refCustomerGroupings " & _
						" WHERE id = " & CStr(nSelId)
					bOK = globalClass.GetDataIntoDataSet(stmt, "tbClientInfo_Grouping", oDS, True)
					If bOK Then
						sExistingDescription = oDS.Tables(0).Rows(0).Item("sDescription").ToString
					Else
						sExistingDescription = ""
					End If
					' The rename happens only when the row exists with a non-empty description and
					' the user changed the grouping text.
					If Len(sExistingDescription) > 0 And bCHANGE_Value_CustGrouping = True Then
						stmt = "UPDATE refCustomerGroupings SET sDescription = '" & sDescription & "'  , " & _
							"nActive = 1  " & _
							" WHERE id = " & nSelId
						bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", False)
						' The combo is reloaded so its list shows the new description before the
						' id is reselected below.
						Set_Combo_CustGrouping()
					End If
					' The selection is reset to the id whether or not an update happened.
					Me.C1cboCustGrouping.SelectedValue = nSelId ' reset active combobox to selected id
				Else
					' A new row is inserted only when the text changed and is non-empty after
					' trimming; otherwise nothing is written.
					If bCHANGE_Value_CustGrouping = True Then
						If Len(sDescription) > 0 Then
							stmt = "INSERT INTO refCustomerGroupings ( sDescription, nActive ) " & _
								" VALUES ('" & sDescription & "',1)"
							bOK = globalClass.GetDataAndUpdate(stmt, 0, "Insert new section grouping failed.  Section grouping was not added.", "", False)
							If bOK Then
								Set_Combo_CustGrouping()
							End If
						End If
					End If
				End If

				' ** CUSTOMER COMPANY **
				If Len(_sSEL_Value_CustCompany) > 0 Then
					' Company resolution follows the same three steps as grouping, using
					' cboCompany and refCustomerCompany.
					nSelId = CLng(Me._sSEL_Value_CustCompany)
				Else
					If Me.cboCompany.FindStringExact(Me.cboCompany.Text, 1, 0) > 0 Then
						_sSEL_Value_CustCompany = CStr(cboCompany.SelectedValue)
						nSelId = CLng(_sSEL_Value_CustCompany)
					Else
						stmt = "SELECT id, sDescription FROM refCustomerCompany " & _
						" WHERE sDescription = '" & Replace(cboCompany.Text, "'", "''") & "'"
						' The single oDS is reused for every query in this method.
						bOK = globalClass.GetDataIntoDataSet(stmt, "tbClientInfo_Company", oDS, True)
						If bOK Then
							nSelId = CLng(oDS.Tables(0).Rows(0).Item("id").ToString)
						Else
							nSelId = 0
						End If
					End If
				End If

				sDescription = ""
				sDescription = Trim(Me.cboCompany.Text.ToString)
				sDescription = Trim(Replace(sDescription, "'", "''"))

				If nSelId > 0 Then
					stmt = "SELECT id, sDescription FROM refCustomerCompany " & _
						" WHERE id = " & CStr(nSelId)
					bOK = globalClass.GetDataIntoDataSet(stmt, "tbClientInfo_Company", oDS, True)
					If bOK Then
						sExistingDescription = oDS.Tables(0).Rows(0).Item("sDescription").ToString
					Else
						sExistingDescription = ""
					End If
					If Len(sExistingDescription) > 0 And bCHANGE_Value_CustCompany = True Then
						stmt = "UPDATE refCustomerCompany SET sDescription = '" & sDescription & "', " & _
							" nActive = 1 " & _
							" WHERE id = " & nSelId
						bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", False)
						Set_Combo_CustCompany()
					End If
					' The company combo is reselected by id, as for grouping.
					Me.cboCompany.SelectedValue = nSelId
				Else
					If bCHANGE_Value_CustCompany = True Then
						If Len(sDescription) > 0 Then
							stmt = "INSERT INTO refCustomerCompany ( sDescription, nActive ) " & _
								" VALUES ('" & sDescription & "',1)"
							bOK = globalClass.GetDataAndUpdate(stmt, 0, "Insert new customer company failed.  Customer company was not added.", "", False)
							If bOK Then
								Set_Combo_CustCompany()
							End If
						End If
					End If
				End If

			End If
			' Both Return statements still run the Finally block.
			Return
		Catch
			Return
		Finally
			' Both change flags are cleared whether the writes succeeded, failed or were skipped,
			' so the next save does not repeat them.
			bCHANGE_Value_CustGrouping = False
			bCHANGE_Value_CustCompany = False
			If oDS IsNot Nothing Then
				oDS = Nothing
			End If
		End Try
	End Sub
	''' <summary>
	''' Replaces the client's category rows with the tree's current checks. All tbClientCategory
	''' rows for the client are deleted, then each checked root adds (category, 0, client) and each
	''' checked child under it adds (category, sub-category, client). For example, category tag 4
	''' checked with children tagged 9 and 12, only 12 checked, gives rows (4,0) and (4,12). Checked
	''' children under an unchecked root are not saved.
	''' </summary>
	Sub Save_Categories()
		'############################################################################
		'## Save the category and sub-category information to the database
		'############################################################################
		Dim bOK As Boolean
		Dim nSelClientId As Long
		Dim nNodeCount As Integer
		Dim stmt As String = ""

		Try
			Dim sCatId, sSubCatId As String
			Dim nCnt, nChildCnt As Integer

			If Len(globalClass.sClientId) = 0 Then
				globalClass.sClientId = "0"
			End If
			nSelClientId = CLng(globalClass.sClientId)

			' GetNodeCount(False) counts only root nodes, so the loop walks categories, and
			' children are handled in the inner loop.
			nNodeCount = treeCustomer.GetNodeCount(False)

			' do a total delete of all categories associated with this client and update with all that are checked
			stmt = "DELETE FROM tbClientCategory where client_id =" & nSelClientId.ToString
			' The delete runs before any insert, so an insert failure below leaves only the rows
			' inserted up to that point.
			bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", True)
			If Not bOK Then
				MessageBox.Show("Error deleting customer categories in database.  Please try again.", "Deleting Customer Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End If

			For nCnt = 0 To nNodeCount - 1

				If treeCustomer.Nodes(nCnt).Checked = True Then

					sCatId = CStr(treeCustomer.Nodes(nCnt).Tag)
					sSubCatId = CStr(0)
					stmt = "INSERT INTO tbClientCategory (cat_id, subcat_id, client_id) VALUES (" & sCatId & ", " & sSubCatId & ", " & nSelClientId & ")"
					bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", True)
					If Not bOK Then
						MessageBox.Show("Error updating customer category in database.  Please try again.", "Updating Customer Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
						Exit Sub
					End If

					' save checked sub-categories, if any, for the category node
					For nChildCnt = 0 To treeCustomer.Nodes(nCnt).Nodes.Count - 1
						If treeCustomer.Nodes(nCnt).Nodes(nChildCnt).Checked = True Then
							sSubCatId = CStr(treeCustomer.Nodes(nCnt).Nodes(nChildCnt).Tag)
							stmt = "INSERT INTO tbClientCategory (cat_id, subcat_id, client_id) VALUES (" & sCatId & ", " & sSubCatId & ", " & nSelClientId & ")"
							bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", True)
							If Not bOK Then
								MessageBox.Show("Error updating customer sub-category in database.  Please try again.", "Updating Customer Sub-Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
								Exit Sub
							End If
						End If
					Next nChildCnt

				End If

			Next nCnt

		Catch ex As Exception
			Exit Sub
		Finally
			' bUPDATE_TREE is cleared even when saving failed or exited early.
			bUPDATE_TREE = False
		End Try
	End Sub
	''' <summary>
	''' Online, sMSG stays empty and subAddInit runs. Offline, CheckOfflineRecordSpace must return
	''' an empty message for tbClientInfo; any other message is shown and adding stops.
	''' </summary>
	Sub Add_Customer()
		'###########################################################
		'## ADD CUSTOMER INFORMATION TO DATABASE
		'###########################################################
		Dim sMSG As String = ""
		If Not globalClass.gCHECK_ONLINE Then sMSG = globalClass.CheckOfflineRecordSpace("tbClientInfo")
		If Len(sMSG) = 0 Then
			Call subAddInit()
		Else
			MessageBox.Show(sMSG, "Customer: Adding data offline mode", MessageBoxButtons.OK, MessageBoxIcon.Error)
			' Restores the cursor saved in currentCursor before leaving.
			Cursor.Current = currentCursor
			Exit Sub
		End If
	End Sub
	''' <summary>
	''' Requires at least one row in DataSet_Cust461 and a Yes answer. Offline, the record is only
	''' marked "D" and flagged as changed for a later save. Online, the row is deleted at once, the
	''' form is refreshed and the record counters are adjusted.
	''' </summary>
	Sub Delete_Customer()
		'###########################################################
		'## DELETE CUSTOMER INFORMATION FROM DATABASE
		'###########################################################
		Dim bOK As Boolean
		Dim nClientId As Long
		Dim stmt As String = ""
		Dim sMSG As String
		bOK = False
		Dim nResult As Integer

		Try
			Dim nLenRecs As Integer = DataSet_Cust461.Tables(0).Rows.Count
			If Not nLenRecs > 0 Then
				sMSG = "There is not a valid customer number selected in order to delete.  Please try again."
				MessageBox.Show(sMSG, "Error deleting customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Else
				' Non-numeric client id text makes CLng throw, which is reported by the Catch
				' below.
				nClientId = CLng(Me.txtClientId.Text)
				nResult = MessageBox.Show("Would you like to Delete Customer selected?", "Delete Customer Data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
				' Cancel falls through to the final Else.
				If nResult = DialogResult.Yes Then
					stmt = "DELETE FROM tbClientInfo WHERE id =" & nClientId
					If Not globalClass.gCHECK_ONLINE Then
						txtOfflineStatus.Text = "D"
						Me.dataSetHasChangesCust = True
					Else
						bOK = globalClass.GetDataAndUpdate(stmt, 0, "", "", False)
						If bOK Then
							Form_Refresh()
							Me.dataSetHasChangesCust = True
							' When the last record was shown, the current position moves back one:
							' viewing 5 of 5 becomes 4 of 4, while 2 of 5 becomes 2 of 4.
							If nCustRecords_Current = nCustRecords_Total Then
								nCustRecords_Current = nCustRecords_Current - 1.0
							End If
							nCustRecords_Total = nCustRecords_Total - 1.0
							Me.txtResults.Text = "Results: " & nCustRecords_Current & " of " & Me.nCustRecords_Total
							' txtResults1 holds the same counters as "current,total", for example
							' "4,4".
							Me.txtResults1.Text = nCustRecords_Current.ToString & "," & nCustRecords_Total.ToString
						End If
					End If
					' The record display is updated after the offline mark and after the online
					' attempt, whether or not the delete succeeded.
					Update_Record_Display()
					Exit Sub
				ElseIf nResult = DialogResult.No Then
					Exit Sub
				Else
					Exit Sub
				End If
			End If
		Catch ex As Exception
			nClientId = 0
			sMSG = "There is not a valid customer number selected in order to delete.  Error description - " & ex.ToString
			MessageBox.Show(sMSG, "Error deleting customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub
	''' <summary>
	''' Save order matters: categories are saved first, then grouping and company rows are resolved,
	''' possibly inserting rows and reloading combos, and only then is the customer record written
	''' when dataSetHasChangesCust is set. Row errors after Save_Form_Data are listed by
	''' client_name; otherwise changes are accepted and a notification is shown.
	''' </summary>
	Public Sub Save_Customer()
		''#########################################################################################
		''## SAVE CUSTOMER INFORMATION TO DATABASE - USE CLIENT_ID AS KEY INPUT FIELD
		''#########################################################################################
		Dim dRow As DataRow = Nothing
		Dim writer As StringWriter = Nothing

		Try
			If bUPDATE_TREE = True Then
				' save any changes to the category/subcategory for current customer
				Call Save_Categories()
			End If

			Call Add_Or_Update_Customer_Grouping_And_Company()

			If Me.dataSetHasChangesCust Then

				If Not globalClass.gCHECK_ONLINE Then
					' An offline-added record keeps "A" so it is not turned into a modify, and a
					' deleted one keeps "D". The binary comparison stops Option Compare Text from
					' matching a lowercase "a".
					If StrComp(txtOfflineStatus.Text, "A", CompareMethod.Binary) <> 0 AndAlso StrComp(txtOfflineStatus.Text, "D", CompareMethod.Binary) <> 0 Then
						' Any other status, including empty, becomes "M" for a modified offline
						' record.
						txtOfflineStatus.Text = "M"
					End If
				End If
				' The last contact date is set to today's short date on every save that has
				' changes.
				Me.txtLastContactDate.Text = FormatDateTime(Now, DateFormat.ShortDate)

				' update the fields from the combos to the fields
				If Me.cboCompany.Text IsNot Nothing Then Me.txtCompany1.Text = Me.cboCompany.Text Else Me.txtCompany1.Text = ""

				' Combo text is copied into the text boxes bound to tbClientInfo, so
				' EndCurrentEdit writes the chosen values into the data row.
				If Not Me.C1cboCustGrouping.Text Is Nothing Then Me.txtGrouping1.Text = Me.C1cboCustGrouping.Text Else Me.txtGrouping1.Text = ""

				If Not Me.cboContactType.Text Is Nothing Then Me.txtContactType2.Text = Me.cboContactType.Text.ToString
				If Not Me.cboContactStage.Text Is Nothing Then Me.txtContactStage2.Text = Me.cboContactStage.Text.ToString
				If Not Me.cboContactStatus.Text Is Nothing Then Me.txtContactStatus2.Text = Me.cboContactStatus.Text.ToString

				If cboContact_SalesPerson.Text IsNot Nothing Then Me.txtContact_SalesPerson2.Text = Me.cboContact_SalesPerson.Text.ToString
				If cboContact_LeadSource.Text IsNot Nothing Then Me.txtContact_LeadSource2.Text = Me.cboContact_LeadSource.Text.ToString

				' EndCurrentEdit pushes pending edits from the bound controls into the current row
				' before Save_Form_Data runs; without it, the latest edits stay in the binding and
				' are not saved.
				Me.BindingContext(DataSet_Cust461, "tbClientInfo").EndCurrentEdit()
				Call Save_Form_Data()

				' HasErrors reports rows given a RowError; GetErrors returns only table 0's rows
				' with errors for the message.
				If (DataSet_Cust461.HasErrors) Then

					writer = New StringWriter
					Dim dRowError As DataRow() = DataSet_Cust461.Tables(0).GetErrors()

					' Loop through the rows and add the row data to our writer.
					writer.WriteLine("Your changes were not saved. Examine the individual records for detailed information. " & _
					 "Errors occurred in the following records:" + Microsoft.VisualBasic.ChrW(13) + Microsoft.VisualBasic.ChrW(10))
					For Each dRow In dRowError
						' There has been an error add the error to the writer.
						writer.Write(dRow("client_name"))
						writer.Write(" - ")
						writer.WriteLine(dRow.RowError)
					Next

					MessageBox.Show((writer.ToString), "Customer Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)

				Else

					Dim Results As DataTable = DataSet_Cust461.Tables(0)
					' AcceptChanges marks the rows unchanged, so they no longer count as pending
					' edits.
					Results.AcceptChanges()
					Me.dataSetHasChangesCust = False
					Dim x As Form = Me.NotificationWindow1.Notify("Customer Updates" + ChrW(13) + ChrW(10) + "have been applied successfully.")
					If x IsNot Nothing Then
						x = Nothing
					End If

				End If

			End If

		Catch ex As Exception
			' Any exception during the save path is shown with its full text, and
			' dataSetHasChangesCust stays set.
			MessageBox.Show("Save Failed [201]:" & Microsoft.VisualBasic.ChrW(13) + Microsoft.VisualBasic.ChrW(10) + Microsoft.VisualBasic.ChrW(13) + Microsoft.VisualBasic.ChrW(10) + ex.ToString, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Finally
			If dRow IsNot Nothing Then
				dRow = Nothing
			End If
			If writer IsNot Nothing Then
				writer = Nothing
			End If
		End Try
	End Sub
End Class
