' Runs the inventory form's cost tab, the quote history list, record-position display, picture
' sizing and category selection. Cost rows live in dsExpenseGrid. Expense_Commit_Data writes them
' back through daExpenseGrid. Expense_Total sums them into txtExpenseTotal, and Expense_NetProfit
' reads that box back to compute profit. The resize handlers share imgWidth and imgHeight, which
' btnResize records, so the scaled options depend on btnResize having been checked first.
' CATEGORY_LOAD reconciles the category combo with the current tbInventory row, then filters the
' subcategory list to match.
Option Explicit On

Imports Advantage.Data.Provider

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    'TRACK OVERALL RECORDS

    'IMAGE variables



    'COSTS TAB PAGE

    Private Sub OpenQuoteHistory_Inventory(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInventoryHistory.DoubleClick
        'ATTEMPT TO RETRIEVE ANY QUOTE RECORD ASSOCIATED WITH THIS INVENTORY ITEM


        Dim style1 As New globalClass
        ' On double-click, opens the quote whose number sits in the selected history row. Success
        ' ends the handler early, so the selection error message at the bottom only appears when
        ' no row is selected.
        Dim form1 As New frmReportPreview

        Try

            Cursor.Current = Cursors.WaitCursor

            Dim myItems As ListView.SelectedListViewItemCollection = lstInventoryHistory.SelectedItems

            If myItems.Count > 0 Then

                ' The quote number comes from the fifth column (SubItems index 4) of the first
                ' selected row.
                Dim cQuoteText As String = myItems(0).SubItems(4).Text

                ' Non-numeric text makes CInt throw; the outer empty Catch absorbs it, so no
                ' message is shown and only the cursor is reset.
                Dim nByValue As Long = CInt(Trim(cQuoteText))
                Dim cQuoteNum As String
                cQuoteNum = "q-" & nByValue & "_Print.HTM"

                ' A quote number of 0 is treated as unreadable and reported before any form is
                ' opened.
                If nByValue = 0 Then
                    MessageBox.Show("Error retrieving quote information from database [Inventory].", "Inventory History - View Quote", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    Try


                        Cursor.Current = Cursors.WaitCursor
                        Dim vQuote As New frmQuote
                        Try


                            ' Opens the quote through the main form's child-form machinery,
                            ' passing the number as text (e.g. 1532 becomes "1532"), and then
                            ' refreshes the main module grid.
                            vQuote = CType(globalClass.frm_Main.OpenChildForm("Quotes", "OPEN...", nByValue.ToString, ""), frmQuote)
                            globalClass.frm_Main.ShowChildForm("frmQuote", True)

                            frmMain.RefreshModuleGrid()

                        Catch ex As Exception
                            ' Rethrowing sends the failure to the enclosing Catch, which shows the
                            ' preview error box; the Finally still restores the cursor first.
                            Throw
                        Finally

                            Cursor.Current = Cursors.Default

                            If Not vQuote Is Nothing Then
                                vQuote = Nothing
                            End If

                        End Try


                    Catch ex As Exception
                        MessageBox.Show("Error displaying quote preview window [Inventory].", "Inventory - View Quote history", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    Exit Sub
                End If
            End If
            MessageBox.Show("Error selecting quote item from history [Inventory].", "Inventory - View Quote", MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch excError As Exception
        Finally

            Cursor.Current = Cursors.Default

        End Try
    End Sub

    Private Sub PurchaseHowMuch_Valuation(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#Region "Expense Grid"

    Private Sub SetExpenseGridStyle()

        With grdExpense
            ' Clearing first lets this run more than once without adding a second style under the
            ' same mapping name.
            .TableStyles.Clear()


            Dim ts1 As New DataGridTableStyle
            ' The style only takes effect when the grid is bound to a table named exactly
            ' tbInventoryCosts.
            ts1.MappingName = "tbInventoryCosts"

            Dim cs5 As New DataGridTextBoxColumn
            With cs5
                .MappingName = "id"
                .HeaderText = "Id"
                .Width = 200
            End With
            ts1.GridColumnStyles.Add(cs5)


            Dim cs6 As New DataGridTextBoxColumn
            With cs6
                .MappingName = "inventory_id"
                .HeaderText = "Inv Id"
                .Width = 200
            End With
            ts1.GridColumnStyles.Add(cs6)

            Dim cs7 As New DataGridTextBoxColumn
            With cs7
                .MappingName = "expense_type"
                .HeaderText = "Expense Type"
                .Width = 300
            End With
            ts1.GridColumnStyles.Add(cs7)

            Dim cs8 As New DataGridTextBoxColumn
            With cs8
                .MappingName = "expense_total"
                .HeaderText = "Expense Total"
                .Width = 300
            End With
            ts1.GridColumnStyles.Add(cs8)

            .TableStyles.Add(ts1)

        End With

    End Sub


    Private Sub Expense_Commit_Data()

        ' Saves the cost grid: it finishes the pending edit, fills in a missing inventory_id,
        ' reverts rows with a non-numeric total, sends the changes through daExpenseGrid and
        ' accepts them locally.
        Try
            ' Nothing to commit while the costs have not been loaded.
            If dsExpenseGrid.Tables.Count = 0 Then Exit Sub

            ' Ends any cell edit still open, so the value being typed is included in GetChanges.
            BindingContext.Item(dsExpenseGrid.Tables(0)).EndCurrentEdit()


            ' This is the id of the inventory row currently positioned in the form; new cost rows
            ' inherit it.
            Dim nINVID As Long = CLng(BindingContext.Item(Data_tbInventory11, "tbInventory.id").Current)
            Dim tableName As String = "tbInventoryCosts"


            'Check if Update Is required
            dsExpenseChanges = dsExpenseGrid.GetChanges()

            Dim yRows As Integer


            Dim bNumericOk As Boolean = False


            If Not dsExpenseChanges Is Nothing Then

                If dsExpenseChanges.HasChanges(DataRowState.Added Or DataRowState.Modified) Then

                    Dim y As Integer

                    'CONFIRM EXPENSE TOTAL CONTAINS NUMERIC VALUES.  REJECT ROWS WITH NON-NUMERIC VALUES
                    bNumericOk = True
                    ' The loop runs backwards because RejectChanges on an Added row removes it
                    ' from the table, which would shift the indexes still to be visited.
                    For y = dsExpenseChanges.Tables(0).Rows.Count - 1 To 0 Step -1
                        ' Reading fields of a Deleted row throws, so deletions are left for
                        ' Update.
                        If dsExpenseChanges.Tables(0).Rows(y).RowState = DataRowState.Deleted Then Continue For

                        Dim nLen As Integer
                        nLen = Len(dsExpenseChanges.Tables(0).Rows(y).Item("inventory_id").ToString)

                        ' An empty inventory_id (DBNull gives "") means the row was added in the
                        ' grid without a parent id.
                        If nLen = 0 Then
                            Dim drh As DataRow = Nothing

                            drh = dsExpenseChanges.Tables(0).Rows(y)
                            drh("inventory_id") = nINVID
                        End If

                        If IsNumeric(dsExpenseChanges.Tables(0).Rows(y).Item("expense_total")) = False Then

                            ' A Modified row reverts to its original values and an Added row is
                            ' dropped, so neither is sent to the database.
                            dsExpenseChanges.Tables(0).Rows(y).RejectChanges()
                            bNumericOk = False

                        End If

                    Next

                    If bNumericOk = False Then
                        MessageBox.Show("The expense total column must be a numeric value.  There were some updates that were not applied to the database.  Please review the Cost of Goods Sold expense grid for accuracy.", "Inventory: Expense Grid numeric validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If

                ' Update runs whenever the change set is not Nothing, including when it holds only
                ' deletions.
                dsExpenseChanges.EnforceConstraints = False
                yRows = daExpenseGrid.Update(dsExpenseChanges, tableName)
                Application.DoEvents()


                dsExpenseChanges.EnforceConstraints = True

                ' Marks the grid's own rows as unchanged, so the next GetChanges starts empty.
                dsExpenseGrid.AcceptChanges()

            End If

            ' Clears the flag so the cost tab is treated as saved.
            bTABCOSTS_CLICK = False


        Catch excError As Exception
            MessageBox.Show("Error saving the Cost of Goods Sold expense grid to the database [Inventory]." & vbCrLf & excError.Message, "Inventory: Expense Grid", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try
    End Sub
#End Region 'Expense Grid


    Private Sub Expense_Total()
        Dim ctr As Integer
        Dim dTotalExpense As Double = 0.0

        Try

            ' Totals every numeric expense_total in the grid; with no grid loaded the box shows
            ' 0.00. Any exception is swallowed and leaves the box unchanged.
            If Not dsExpenseGrid Is Nothing Then

                Dim y As Integer = 0

                For ctr = y To dsExpenseGrid.Tables(0).Rows.Count - 1

                    ' A DBNull or non-numeric expense_total is skipped and adds nothing to the
                    ' total.
                    If IsNumeric(dsExpenseGrid.Tables(0).Rows(ctr).Item("expense_total")) Then
                        dTotalExpense += CDbl(dsExpenseGrid.Tables(0).Rows(ctr).Item("expense_total"))
                    End If

                Next

                Dim cExpTotal As String
                ' For example, rows of 1200 and 34.5 give 1234.5, shown as "1,234.50".
                cExpTotal = Format(dTotalExpense, "##,##0.00").ToString
                txtExpenseTotal.Text = cExpTotal.ToString
            Else
                txtExpenseTotal.Text = "0.00"
            End If

        Catch
        End Try

    End Sub


    Private Sub Expense_NetProfit()

        Dim dSoldValue As Double = 0.0
        Dim dPurchaseValue As Double = 0.0
        Dim dExpense As Double = 0.0

        Dim dNetProfit As Double = 0.0
        Dim cNetProfit As String

        Try
            Try
                ' Each of the three inputs falls back to 0 when its text cannot be converted, so
                ' one bad box does not stop the calculation.
                dPurchaseValue = CDbl(Me.txtPurchase_HowMuch.Text)
            Catch ex As Exception
                dPurchaseValue = 0.0
            End Try

            Try
                dExpense = CDbl(txtExpenseTotal.Text)
            Catch ex As Exception
                dExpense = 0.0
            End Try


            Try
                dSoldValue = CDbl(txtSoldTo_HowMuch.Text)
            Catch ex As Exception
                dSoldValue = 0.0
            End Try

            ' For example, sold 1500, expenses 200 and purchase 1000 give 300, shown as "300.00";
            ' a loss such as -250 shows as "-250.00".
            dNetProfit = dSoldValue - dExpense - dPurchaseValue


            ' A Double used as a condition is true for any non-zero value, negative included;
            ' exactly zero takes the Else branch.
            If dNetProfit Then
                cNetProfit = Format(dNetProfit, "##,##0.00").ToString
                txtExpenseNetProfit.Text = cNetProfit.ToString
            Else
                txtExpenseNetProfit.Text = "0.00"
            End If

        Catch
        End Try

    End Sub

    Protected Sub dsExpenseGrid_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ' Has no Handles clause, so it only sets dataInvHasChanges if attached with AddHandler.
        dataInvHasChanges = True 'flag to indicate a change has been made to the grid
    End Sub
    Private Sub NAVIGATION_SHOW_RECORD_NO(ByVal nByValue As Integer, Optional ByVal cFirstLast As String = "")

        Try

            With Data_tbInventory11.Tables(0).Rows
                ' Updates the shared counters nINVRecords_Total and nINVRecords_Current and shows
                ' them in two forms.
                nINVRecords_Total = .Count

                ' With no rows and the screen preference equal to "1", the total is shown as 1
                ' rather than 0.
                If nINVRecords_Total = 0 And globalClass.gINVSCREEN_PREF = "1" Then
                    nINVRecords_Total = nINVRecords_Total + 1
                End If
                'SHOW CURRENT POSITION
                If Len(cFirstLast) = 0 Then
                    ' With no keyword, nByValue is a relative step, e.g. current 3 and nByValue -1
                    ' give 2.
                    nINVRecords_Current = nINVRecords_Current + nByValue
                Else
                    ' "LAST" in any letter case jumps to the total; any other non-empty keyword
                    ' jumps to 1.
                    Select Case UCase(cFirstLast)
                        Case "LAST"
                            nINVRecords_Current = nINVRecords_Total
                        Case Else
                            nINVRecords_Current = 1
                    End Select
                End If

                ' With 10 rows at position 2, the text reads "Results: 2 of 10", and txtResults1
                ' gets "2,10".
                txtResults.Text = "Results: " & CStr(nINVRecords_Current) & " of " & CStr(nINVRecords_Total)

                txtResults1.Text = nINVRecords_Current.ToString & "," & nINVRecords_Total.ToString

            End With

        Catch excError As Exception
        Finally
        End Try

    End Sub


    Private Sub lstInventoryHistory_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstInventoryHistory.ColumnClick
        'DESCRIPTION: ORDER LISTING BY ASC/DESC ORDER

        Try
            ' Determine whether the column is the same column. Then reverse the last sort order.


            If e.Column = lvwColumnSorter.SortColumn Then
                If lvwColumnSorter.Order = SortOrder.Ascending Then
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else 'Set the column number that is to be sorted; default to Ascending. 
                ' Clicking a different column always starts it ascending; clicking the same column
                ' again flips the order.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            lstInventoryHistory.Sort()


        Catch excError As Exception
        Finally
        End Try
    End Sub

#Region "IMAGE"
    Private Sub btnResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResize.CheckedChanged
        'IMAGE - one image on screen

        Try

            ' Reloads the picture at its natural size and records its width and height. The 75%,
            ' 50% and 25% options scale from these recorded values, not from whatever image is on
            ' screen.
            If btnResize.Checked = True Then
                pictureInventory.SizeMode = PictureBoxSizeMode.Normal
                sbGetInvPicture(False, 0)
                imgWidth = pictureInventory.Image.Width
                imgHeight = pictureInventory.Image.Height
            End If

        Catch excError As Exception
        Finally
        End Try
    End Sub

    Private Sub btnResize1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResize1.CheckedChanged
        Try
            If btnResize1.Checked = True Then
                Dim nInvId As Long
                Dim newWidth As Single
                Dim newHeight As Single
                With Me.pictureInventory
                    .SizeMode = PictureBoxSizeMode.Normal

                    Dim xPos As Single
                    Dim yPos As Single

                    xPos = 0
                    yPos = 0

                    ' For an 800x600 recorded image this asks for 600x450; CInt rounds the Single
                    ' results to whole pixels.
                    newWidth = imgWidth * 0.75
                    newHeight = imgHeight * 0.75

                    nInvId = CInt(txtInvId.Text.ToString)

                    ' Both dimensions are still 0 when btnResize has never been checked, so no
                    ' resize is attempted.
                    If newWidth <> 0 And newHeight <> 0 Then
                        pictureInventory.Image = globalClass.ResizeImage(CType(pictureInventory.Image, Bitmap), CInt(xPos), CInt(yPos), CInt(newWidth), CInt(newHeight))
                    End If

                End With
            End If
        Catch excError As Exception
        End Try
    End Sub


    Private Sub btnResize2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResize2.CheckedChanged
        'IMAGE
        Try
            If btnResize2.Checked = True Then


                Dim newWidth As Single
                Dim newHeight As Single

                pictureInventory.SizeMode = PictureBoxSizeMode.Normal
                With Me.pictureInventory

                    Dim xPos As Single
                    Dim yPos As Single

                    xPos = 0
                    yPos = 0

                    ' Half size: 800x600 becomes 400x300.
                    newWidth = imgWidth * 0.5
                    newHeight = imgHeight * 0.5

                    Dim nInvId As Long = CInt(txtInvId.Text.ToString)

                    If newWidth <> 0 And newHeight <> 0 Then
                        pictureInventory.Image = globalClass.ResizeImage(CType(pictureInventory.Image, Bitmap), CInt(xPos), CInt(yPos), CInt(newWidth), CInt(newHeight))
                    End If

                End With
            End If
        Catch excError As Exception
        End Try
    End Sub

    Private Sub btnResize3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResize3.CheckedChanged
        'IMAGE
        Try

            If btnResize3.Checked = True Then


                Dim newWidth As Single
                Dim newHeight As Single

                pictureInventory.SizeMode = PictureBoxSizeMode.Normal
                With Me.pictureInventory

                    Dim xPos As Single
                    Dim yPos As Single

                    xPos = 0
                    yPos = 0

                    'basevalue/ratio

                    newWidth = imgWidth * 0.25
                    ' Quarter size: 800x600 becomes 200x150.
                    newHeight = imgHeight * 0.25

                    Dim nInvId As Long = CInt(txtInvId.Text.ToString)

                    If newWidth <> 0 And newHeight <> 0 Then
                        pictureInventory.Image = globalClass.ResizeImage(CType(pictureInventory.Image, Bitmap), CInt(xPos), CInt(yPos), CInt(newWidth), CInt(newHeight))
                    End If
                End With
            End If

        Catch excError As Exception
        End Try
    End Sub

    Private Sub btnResize4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResize4.CheckedChanged
        'IMAGE
        Try

            If btnResize4.Checked = True Then
                ' Stretches the current image to fill the picture box, without changing the image
                ' itself.
                pictureInventory.SizeMode = PictureBoxSizeMode.StretchImage
            End If

        Catch excError As Exception
        End Try

    End Sub

#End Region 'IMAGE


    Private Sub CATEGORY_LOAD(Optional ByVal bNew As Boolean = False)
        Dim drEdit As DataRow = Nothing
        Dim drEdit1 As DataRow = Nothing

        Try

            ' Nothing is reconciled while bINV_MODE is "BUTTON_CLICK".
            If globalClass.bINV_MODE <> "BUTTON_CLICK" Then

                Dim oInvcatDataRow As DataRowView
                Dim nINVCATID As Long
                Dim cINVCATID As String
                Dim nINVSUBCATID As Long

                Try

                    ' Column 0 of the selected row is the category id; with no selection the cast
                    ' yields Nothing and .Item throws, which leads to the fallback below.
                    oInvcatDataRow = CType(Me.cboCategory.SelectedItem, DataRowView)
                    cINVCATID = oInvcatDataRow.Item(0).ToString

                Catch excCategory As Exception  'OBJECT REFERENCE NOT SET ERROR

                    ' An empty list clears the combo and uses "-46", the same id the outer Catch
                    ' filters on. Otherwise the first category is selected and used.
                    If Me.cboCategory.Items.Count = 0 Then
                        Me.cboCategory.Text = ""
                        cboCategory.SelectedValue = -1
                        cINVCATID = "-46"
                    Else
                        Me.cboCategory.SelectedIndex = 0
                        oInvcatDataRow = CType(Me.cboCategory.SelectedItem, DataRowView)
                        cINVCATID = oInvcatDataRow.Item(0).ToString
                    End If

                End Try

                If bNew = False Then


                    Try

                        nINVCATID = CLng(Me.BindingContext.Item(Data_tbInventory11, "tbInventory.cat_id").Current)
                        ' Rows.Find searches by DataSet_Cat1's primary key and returns Nothing
                        ' when the record's cat_id is not there.
                        drEdit = Me.DataSet_Cat1.Tables(0).Rows.Find(nINVCATID)

                    Catch excError As Exception
                        drEdit = Nothing
                    End Try

                    ' Not finding the record's category clears the combo. The subcategory filter
                    ' follows the combo selection, and the record's cat_id only decides whether
                    ' that selection is kept.
                    If cINVCATID Is Nothing Or drEdit Is Nothing Then
                        Me.cboCategory.Text = ""
                        cboCategory.SelectedValue = -1
                        cINVCATID = "-46"
                    End If
                End If


                ' In add mode the category always starts cleared.
                If bADD = True Then
                    Me.cboCategory.Text = ""
                    cboCategory.SelectedValue = -1
                    cINVCATID = "-46"
                End If

                ' Limits the subcategory list to those whose invcat_id matches the chosen
                ' category.
                Me.DataSet_Cat2.Tables(0).DefaultView.RowFilter = "invcat_id = " & cINVCATID

                With Me.cboSubCategory
                    Try
                        nINVSUBCATID = CLng(Me.BindingContext.Item(Data_tbInventory11, "tbInventory.subcat_id").Current)
                    Catch excError As Exception
                        nINVSUBCATID = 0
                    End Try
                    ' Rows.Find searches the whole table by primary key and ignores the RowFilter
                    ' just applied; a missing subcat_id becomes 0.
                    drEdit1 = Me.DataSet_Cat2.Tables(0).Rows.Find(nINVSUBCATID)


                    ' A match shows the stored subcategory name and selects its id.
                    If Not drEdit1 Is Nothing Then
                        cboSubCategory.Text = CStr(drEdit1.Item("invsubcat_name"))
                        .SelectedValue = drEdit1.Item("id")

                    Else
                        If Me.cboSubCategory.Items.Count = 0 Then
                            Me.cboSubCategory.Text = ""
                            .SelectedValue = -1
                        Else
                            ' With no match, SelectedValue -1 leaves no subcategory chosen.
                            .SelectedValue = -1
                        End If
                    End If
                End With

            End If

        Catch excError As Exception

            ' On any failure the subcategory box is emptied and its list filtered to category id
            ' -46.
            Me.cboSubCategory.Text = ""
            Me.DataSet_Cat2.Tables(0).DefaultView.RowFilter = "invcat_id=-46"

        Finally
            If Not drEdit Is Nothing Then
                drEdit = Nothing
            End If
            If Not drEdit1 Is Nothing Then
                drEdit1 = Nothing
            End If
        End Try
    End Sub

End Class
