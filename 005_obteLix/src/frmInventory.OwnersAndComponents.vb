' Runs the owner, sold-to, price and bill-of-materials parts of the inventory form. Text-change
' handlers copy the owner boxes into the g* fields and raise dataInvHasChanges unless bLOAD is
' set. Picker buttons open a search dialog in "SINGLE" mode, read its shared result, look the id
' up in tbClientInfo and fill the name and id boxes, which in turn fire those text-change
' handlers. Component picking passes ids through SafeIdList into addInventoryComponents, which
' appends rows to _dtInvComponents, rebinds C1FlexInvBOM and sets bCOMPONENTS_CHANGES. Many
' handlers catch exceptions and do nothing with them.
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports System.Threading

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' There is no Handles clause, so this runs only if it is attached elsewhere with AddHandler;
    ''' its visible effect is to set the picture box image to Nothing, which clears it.
    ''' </summary>
    Private Sub pictureInventory_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim picOverlay As Bitmap = Nothing
        Try
            If Not (picOverlay Is Nothing) Then picOverlay.Dispose()
            pictureInventory.Image = picOverlay
        Catch ex As System.Exception

        Finally
            If Not (picOverlay Is Nothing) Then
                picOverlay = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Return inside the Try still runs the Finally block. So when bTABCOSTS_CLICK is True, gOwner
    ''' is not updated, but dataInvHasChanges is still raised whenever bLOAD is False.
    ''' </summary>
    Private Sub txtOwner2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwner2.TextChanged
        Try
            If bTABCOSTS_CLICK = True Then Return
            gOwner = txtOwner2.Text.ToString
        Catch ex As Exception

        Finally
            If bLOAD = False Then
                dataInvHasChanges = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Finally block and sets no change flag. It only copies the id box into
    ''' gOwnerId, unless bTABCOSTS_CLICK is set.
    ''' </summary>
    Private Sub txtOwnerId2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerId2.TextChanged
        Try
            If bTABCOSTS_CLICK = True Then Return
            gOwnerId = txtOwnerId2.Text.ToString
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as txtOwner2_TextChanged. Returning early on bTABCOSTS_CLICK skips only
    ''' the gOwnerSoldTo copy, because the Finally block still marks the data as changed outside of
    ''' load.
    ''' </summary>
    Private Sub txtOwnerSoldTo2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwnerSoldTo2.TextChanged
        Try
            If bTABCOSTS_CLICK = True Then Return
            gOwnerSoldTo = txtOwnerSoldTo2.Text.ToString
        Catch ex As Exception

        Finally
            If bLOAD = False Then
                dataInvHasChanges = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Like the owner-id handler, this copies the box into gOwnerSoldToId and sets no change flag.
    ''' </summary>
    Private Sub txtOwnerSoldToId2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerSoldToId2.TextChanged
        Try
            If bTABCOSTS_CLICK = True Then Return
            gOwnerSoldToId = txtOwnerSoldToId2.Text.ToString
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picks the owner through the customer search dialog. The mode is set on the shared
    ''' frmSearch_Customer member before ShowDialog, and the chosen id is read back from the shared
    ''' sCustSearch_ITEMS after the dialog closes.
    ''' </summary>
    Private Sub pictOwnerSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictOwnerSelect.Click
        Dim frmS As New frmSearch_Customer
        Dim ds As DataSet
        Dim bRes As Boolean

        ds = New DataSet

        Dim sCustSearchComplete As String
        Dim sSQL As String
        Dim strSrcTbl As String

        Try
            Cursor.Current = Cursors.WaitCursor

            ' The mode must be set before ShowDialog, because it is read through the class rather
            ' than through the frmS instance.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "SINGLE"
            frmS.ShowDialog()

            sCustSearchComplete = frmSearch_Customer.sCustSearch_ITEMS
            ' An empty result means the dialog closed without a pick, and the owner boxes are left
            ' unchanged.
            If Len(sCustSearchComplete) > 0 Then

                ' SafeIdList keeps only the numeric parts. A pick of " 42" gives "... WHERE t1.id
                ' = 42".
                sSQL = "SELECT t1.id, t1.contact_name, t1.client_name, t1.contact_website, t1.nActive FROM tbClientInfo t1 " & _
                        " WHERE t1.id = " & SafeIdList(Trim(sCustSearchComplete.ToString))

                strSrcTbl = "tbInvOwner"
                bRes = GetDataIntoDataSet(sSQL, strSrcTbl, ds, True)

                ' Both a failed load and a query that returns zero rows end in bRes = False, so
                ' both lead to the error message and the reset below.
                If bRes = True Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Setting the box text fires txtOwner2_TextChanged, which already copies
                        ' it into gOwner. The direct assignment after it gives the same value even
                        ' when bTABCOSTS_CLICK makes that handler return early.
                        txtOwner2.Text = ds.Tables(0).Rows(0).Item("client_name").ToString
                        txtOwnerId2.Text = ds.Tables(0).Rows(0).Item("id").ToString
                        gOwner = txtOwner2.Text
                        Me.gOwnerId = txtOwnerId2.Text
                    Else
                        bRes = False
                    End If
                End If

                ' On failure the name, id and both g* fields are all blanked, so the boxes never
                ' keep a name from one customer with an id from another.
                If bRes = False Then
                    System.Windows.Forms.MessageBox.Show("Error assigning customer owner for Inventory item.  Please contact your administrator.", "Inventory - error assigning customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOwner2.Text = ""
                    txtOwnerId2.Text = ""
                    gOwner = ""
                    gOwnerId = ""
                End If

                ds = Nothing
            End If

            ' The mode is cleared so that later searches opened from elsewhere do not inherit
            ' "SINGLE".
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
        Catch ex As Exception
            txtOwner2.Text = ""
            txtOwnerId2.Text = ""
            gOwner = ""
            gOwnerId = ""
        Finally
            ' Runs on every path, so the wait cursor is restored and the dialog is disposed even
            ' after an error.
            Cursor.Current = Cursors.Default
            frmS.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the owner picks it from the list of customer companies; the owner's
    ''' customer number is the first customer of that company.
    ''' </summary>
    Private Sub txtOwner2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwner2.DoubleClick
        Dim frmOwner As New frmAddInvOwner_Popup
        Dim ds As DataSet
        Try
            frmOwner.ShowDialog()
            ' The selected list text is the company name. An empty selection leaves the owner
            ' boxes unchanged.
            If Len(frmOwner.ListBox1.Text) > 0 Then
                ' The name is sent as a parameter for the ? placeholder rather than joined into
                ' the SQL text. ORDER BY id makes row 0 the lowest id with that name.
                ds = globalClass.FillParameterDataSet("SELECT id, client_name FROM tbClientInfo WHERE client_name = ? ORDER BY id", "tbInvOwner", frmOwner.ListBox1.Text)
                ' If no row matches, the owner fields keep their earlier values and no message is
                ' shown.
                If ds.Tables(0).Rows.Count > 0 Then
                    txtOwner2.Text = ds.Tables(0).Rows(0).Item("client_name").ToString
                    txtOwnerId2.Text = ds.Tables(0).Rows(0).Item("id").ToString
                    gOwner = txtOwner2.Text
                    gOwnerId = txtOwnerId2.Text
                End If
            End If
        Catch ex As Exception
        Finally
            frmOwner.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer record for the id currently typed in the owner id box. An empty or
    ''' non-numeric id is still passed on unchanged.
    ''' </summary>
    Private Sub pictOwnerFetch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictOwnerFetch.Click
        Try
            Dim s As String
            s = txtOwnerId2.Text.ToString

            Call refreshCustomerOwnerSold(s)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' IsNumeric is False for an empty box, so a blank field is also flagged. The event's Cancel
    ''' flag is never set; the error icon and the Focus call are the only responses.
    ''' </summary>
    Private Sub txtPurchase_HowMuch_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPurchase_HowMuch.Validating
        Try
            If IsNumeric(txtPurchase_HowMuch.Text) = True Then
                ErrorProvider_Form3.SetError(txtPurchase_HowMuch, "")
            Else
                ErrorProvider_Form3.SetError(txtPurchase_HowMuch, "'Purchased information' - [How much?] field is numeric only.")
                txtPurchase_HowMuch.Focus()
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' The other two amount boxes below follow the same pattern: recompute, then raise the change
    ''' flag only outside of load.
    ''' </summary>
    Private Sub txtPurchase_HowMuch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPurchase_HowMuch.TextChanged
        ' Expense_NetProfit runs on every keystroke, and also during load. Only the change flag is
        ' held back by bLOAD.
        Call Expense_NetProfit()
        If Not bLOAD = True Then
            dataInvHasChanges = True
        End If
    End Sub

    Private Sub txtExpenseTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExpenseTotal.TextChanged
        Call Expense_NetProfit()
        If Not bLOAD = True Then
            dataInvHasChanges = True
        End If
    End Sub

    Private Sub txtSoldTo_HowMuch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSoldTo_HowMuch.TextChanged
        Call Expense_NetProfit()
        If Not bLOAD = True Then
            dataInvHasChanges = True
        End If
    End Sub

    Private Sub txtSoldTo_HowMuch_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSoldTo_HowMuch.Validating
        Try
            If IsNumeric(txtSoldTo_HowMuch.Text) = True Then
                ErrorProvider_Form3.SetError(txtSoldTo_HowMuch, "")
            Else
                ErrorProvider_Form3.SetError(txtSoldTo_HowMuch, "'Sold To information' - [How much?] field is numeric only.")
                txtSoldTo_HowMuch.Focus()
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the expense total each time the current grid cell moves, including on plain
    ''' navigation without an edit.
    ''' </summary>
    Private Sub grdExpense_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdExpense.CurrentCellChanged
        Call Expense_Total()
    End Sub

    ''' <summary>
    ''' Shows the given customer id in a customer child form. It reuses the child whose key is
    ''' nActiveCustChild, or opens a new one when that value is 0 or the lookup throws.
    ''' </summary>
    Private Sub refreshCustomerOwnerSold(ByVal sCustId As String)
        Dim frmC As frmCustomer = Nothing
        Try
            If frmMain.nActiveCustChild = 0 Then
                frmC = CType(frm_Main.OpenChildForm("Customer", "Open", "", ""), frmCustomer)
            Else
                Try
                    ' The collection is looked up by the number as a string key. A missing key or
                    ' a failed cast falls into the inner Catch, which opens a new form instead.
                    frmC = CType(frmMain.CustWinCollection(frmMain.nActiveCustChild.ToString), frmCustomer)
                    ' bCLEAR is set on the frmCustomer type, not on frmC, so every customer form
                    ' that reads it sees the change.
                    frmCustomer.bCLEAR = True
                Catch exOpen As System.Exception
                    frmC = CType(frm_Main.OpenChildForm("Customer", "Open", "", ""), frmCustomer)
                End Try
            End If

            ' If both branches above threw, frmC is still Nothing here. The call then fails and
            ' the outer Catch ends the method without showing anything.
            frmC.FillCustomerInfo(0, sCustId, "Advanced", False)
            ' Blocks the UI thread for 100 milliseconds before the child form is shown.
            Thread.Sleep(100)

            Try
                ' A failure to bring the form to the front is ignored, and the window list is
                ' still refreshed below.
                frm_Main.ShowChildForm("frmCustomer", True)
            Catch exShow As System.Exception

            End Try

            frmMain.RefreshWindowList()
        Catch ex As System.Exception

        Finally
            ' This only drops the local reference; the customer form stays open.
            If Not frmC Is Nothing Then frmC = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as pictOwnerFetch_Click, but for the sold-to customer id.
    ''' </summary>
    Private Sub pictOwnerSoldToFetch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictOwnerSoldToFetch.Click
        Try
            Dim s As String
            s = txtOwnerSoldToId2.Text.ToString

            Call refreshCustomerOwnerSold(s)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors pictOwnerSelect_Click for the sold-to customer. It uses the same query and source
    ''' table name, but writes to the sold-to boxes and fields. The error text also matches the
    ''' owner picker.
    ''' </summary>
    Private Sub pictOwnerSoldToSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictOwnerSoldToSelect.Click
        Dim frmS As New frmSearch_Customer
        Dim ds As DataSet
        Dim bRes As Boolean

        ds = New DataSet


        Try
            Cursor.Current = Cursors.WaitCursor

            Dim sCustSearchComplete As String

            Dim sSQL As String
            Dim strSrcTbl As String

            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "SINGLE"
            frmS.ShowDialog()

            sCustSearchComplete = frmSearch_Customer.sCustSearch_ITEMS
            If Len(sCustSearchComplete) > 0 Then

                sSQL = "SELECT t1.id, t1.contact_name, t1.client_name, t1.contact_website, t1.nActive FROM tbClientInfo t1 " & _
                        " WHERE t1.id = " & SafeIdList(Trim(sCustSearchComplete.ToString))

                strSrcTbl = "tbInvOwner"
                bRes = GetDataIntoDataSet(sSQL, strSrcTbl, ds, True)

                If bRes = True Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Setting these boxes fires the sold-to text-change handlers. Those
                        ' handlers raise dataInvHasChanges outside of load and copy the values,
                        ' which are also assigned directly here.
                        txtOwnerSoldTo2.Text = ds.Tables(0).Rows(0).Item("client_name").ToString
                        txtOwnerSoldToId2.Text = ds.Tables(0).Rows(0).Item("id").ToString
                        Me.gOwnerSoldTo = txtOwnerSoldTo2.Text
                        Me.gOwnerSoldToId = txtOwnerSoldToId2.Text
                    Else
                        bRes = False
                    End If
                End If

                If bRes = False Then
                    System.Windows.Forms.MessageBox.Show("Error assigning customer owner for Inventory item.  Please contact your administrator.", "Inventory - error assigning customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOwnerSoldTo2.Text = ""
                    txtOwnerSoldToId2.Text = ""
                    gOwnerSoldTo = ""
                    gOwnerSoldToId = ""
                End If

                ds = Nothing
            End If

            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
        Catch ex As Exception
            txtOwnerSoldTo2.Text = ""
            txtOwnerSoldToId2.Text = ""
            gOwnerSoldTo = ""
            gOwnerSoldToId = ""
        Finally
            Cursor.Current = Cursors.Default
            frmS.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same check as the price fields. Blank or non-numeric text gets an error icon and focus is
    ''' requested back. The value's range is not checked, so for example 150 passes.
    ''' </summary>
    Private Sub C1percentowned_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles C1percentowned.Validating
        Try
            If IsNumeric(C1percentowned.Text) = True Then
                ErrorProvider_Form3.SetError(C1percentowned, "")
            Else
                ErrorProvider_Form3.SetError(C1percentowned, "Percentage Ownership field is numeric only.")
                C1percentowned.Focus()
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checking the box marks the pictures as changed and clears bINV_MODE. Unchecking only lowers
    ''' bPICTURE_CHANGES and leaves bINV_MODE as it was.
    ''' </summary>
    Private Sub chkResendPictures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResendPictures.CheckedChanged
        Try
            If chkResendPictures.Checked = True Then
                bPICTURE_CHANGES = True
                bINV_MODE = ""

            Else
                bPICTURE_CHANGES = False
            End If
        Catch ex As Exception
            bPICTURE_CHANGES = False
        End Try
    End Sub

    ''' <summary>
    ''' bInvSubCat_CHANGE is raised only by mouse or keyboard input on the combo. A selection
    ''' changed in code fires neither event, so it does not raise the flag.
    ''' </summary>
    Private Sub cboCategory_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboCategory.MouseDown
        Try
            bInvSubCat_CHANGE = True
        Catch ex As System.Exception

        End Try
    End Sub
    Private Sub cboCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCategory.KeyDown
        Try
            bInvSubCat_CHANGE = True
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any committed cell edit in the component grid marks the components as changed. It also sets
    ''' bTABBOM_CLICK, which PictureBox4_Click sets too after adding rows.
    ''' </summary>
    Private Sub C1FlexInvBOM_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexInvBOM.AfterEdit
        Try
            bCOMPONENTS_CHANGES = True
            bINV_MODE = ""


            bTABBOM_CLICK = True
        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Dim frmS As New frmSearch_InvCategory

        Try
            Cursor.Current = Cursors.WaitCursor

            ' This mode is a field reached without a class prefix, unlike the customer search,
            ' whose mode lives on frmSearch_Customer.
            gFRM_INVSEARCH_MODE = "SINGLE"
            frmS.ShowDialog()

            '_2011-09-03_1_0_0_7330 - add modal dialog that auto-checks items AND lets user build a product/item Component list - BOM
            Dim sSelectedIDresults As String
            ' The result is read from the shared class member after the dialog closes. It is a
            ' comma-separated id list, which SafeIdList splits on commas.
            sSelectedIDresults = frmSearch_InvCategory.sInvCatSearch_ITEMS2
            If Len(sSelectedIDresults) > 0 Then
                ' Mode 0 reads the chosen items from tbInventory, and True asks for BOMReorder
                ' once the rows are added. Costs are recalculated only after that.
                Call addInventoryComponents(sSelectedIDresults, 0, True)

                bTABBOM_CLICK = True
                Call InvComponentsCalculateCosts()
            End If


            gFRM_INVSEARCH_MODE = ""
        Catch ex As Exception

        Finally
            Cursor.Current = Cursors.Default
            ' Both checks are always True here, because frmS is created when it is declared.
            If Not frmS Is Nothing Then frmS.Dispose()
            If Not frmS Is Nothing Then frmS = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Appends rows to _dtInvComponents for the ids in sInvItemID. nMode 1 reads the saved
    ''' components of those inventory items; any other value reads the items themselves as new
    ''' components. Afterwards C1FlexInvBOM is rebound and given its column layout.
    ''' </summary>
    Private Sub addInventoryComponents(ByVal sInvItemID As String, ByVal nMode As Integer, Optional ByVal bReOrder As Boolean = False)
        Dim sInvItemOrig As String = ""
        Dim sItemNum As String = ""
        Dim sItemDesc As String = ""
        Dim sPrice As String = ""
        Dim sTxnDate As String = ""
        Dim sQuantity As String = ""
        Dim sSQL As String = ""
        Dim dsRef As DataSet
        Dim bRes As Boolean = False
        Dim nRow As Integer
        Dim sUniqueId As String = ""

        dsRef = New DataSet
        bRes = False
        nRow = 0

        Try
            If nMode = 1 Then
                ' Aliases make both queries return the column names the loop below reads. The one
                ' difference is that only mode 1 returns uniqueId and txn_date.
                sSQL = "SELECT t1.id AS uniqueId, t1.inv_component_id AS id," & _
                       "t1.inv_description AS [description]," & _
                       "t1.inv_quantity AS [quantity] " & _
                       " , t1.purch_cost, t1.txn_date" & _
                       " FROM tbInventoryComponents AS t1 " & _
                       " WHERE t1.inventory_id IN (" & SafeIdList(sInvItemID.ToString) & ")"
            Else
                sSQL = "SELECT t1.id, t1.purchase_cost AS purch_cost, t1.[description],t1.[quantity] FROM tbInventory AS t1 " & _
                      " WHERE t1.id IN (" & SafeIdList(sInvItemID.ToString) & ")"
            End If

            bRes = GetDataIntoDataSet(sSQL, "tbInvComponents", dsRef, True)

            If bRes = True Then
                C1FlexInvBOM.Redraw = False

                ' uniqueId becomes the table's key each time before rows are added. That makes
                ' Rows.Add throw on a second row with the same uniqueId.
                Dim keys(0) As DataColumn
                keys(0) = _dtInvComponents.Columns("uniqueId")
                _dtInvComponents.PrimaryKey = keys

                For nRow = 0 To dsRef.Tables(0).Rows.Count - 1

                    If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("id")) Then
                        sItemNum = dsRef.Tables(0).Rows(nRow).Item("id")
                    Else
                        sItemNum = ""
                    End If

                    If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("purch_cost")) Then
                        sPrice = dsRef.Tables(0).Rows(nRow).Item("purch_cost")
                    Else
                        ' A null cost is stored as "0".
                        sPrice = 0
                    End If


                    If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("description")) Then
                        sItemDesc = dsRef.Tables(0).Rows(nRow).Item("description")
                    Else
                        sItemDesc = ""
                    End If


                    If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("quantity")) Then
                        sQuantity = dsRef.Tables(0).Rows(nRow).Item("quantity")
                        ' A quantity of 0 or null becomes "1", so every added component counts at
                        ' least once.
                        If sQuantity = "0" Then sQuantity = "1"
                    Else
                        sQuantity = "1"
                    End If

                    If nMode = 1 Then
                        If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("txn_date")) Then
                            sTxnDate = FormatDateTime(dsRef.Tables(0).Rows(nRow).Item("txn_date"), DateFormat.ShortDate)
                        Else
                            sTxnDate = FormatDateTime(Now(), DateFormat.ShortDate)
                        End If

                        If Not IsDBNull(dsRef.Tables(0).Rows(nRow).Item("uniqueId")) Then
                            sUniqueId = dsRef.Tables(0).Rows(nRow).Item("uniqueId")
                        Else
                            sUniqueId = 0
                        End If
                    Else
                        ' Every new component from tbInventory gets the same uniqueId "0". Under
                        ' the key set above, a second one in the same table is rejected by
                        ' Rows.Add and reported by the inner Catch.
                        sUniqueId = "0"
                        sTxnDate = FormatDateTime(Now(), DateFormat.ShortDate)
                    End If

                    ' Throws exception if key already exists. 
                    nInventoryComponentsCounter = nInventoryComponentsCounter + 1

                    Try
                        ' The array order must match the column order of _dtInvComponents: id,
                        ' description, price, quantity, uniqueId, date, counter.
                        _dtInvComponents.Rows.Add(New Object() {sItemNum, sItemDesc, sPrice, sQuantity, sUniqueId, sTxnDate, nInventoryComponentsCounter})
                    Catch exd As System.Exception
                        ' A rejected row is reported and skipped, and the loop goes on with the
                        ' next id. nInventoryComponentsCounter was already raised, so its values
                        ' can skip numbers.
                        MessageBox.Show("Problem adding Item # " & sItemNum & " - " & exd.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Inventory - Add Components [3]", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End Try
                Next

                ' The grid is rebound after the loop, so the column settings below are applied
                ' again after every call.
                C1FlexInvBOM.DataSource = _dtInvComponents
                C1FlexInvBOM.Cols("Id").Width = 125
                C1FlexInvBOM.Cols("Description").Width = 450
                C1FlexInvBOM.Cols("Quantity").Width = 80

                ' Id, Description, UniqueId and InvCompId are locked against editing, and the two
                ' id columns are also hidden.
                C1FlexInvBOM.Cols("UniqueId").AllowEditing = False
                C1FlexInvBOM.Cols("InvCompId").AllowEditing = False
                C1FlexInvBOM.Cols("Id").AllowEditing = False
                C1FlexInvBOM.Cols("Description").AllowEditing = False

                C1FlexInvBOM.Cols("UniqueId").Visible = False
                C1FlexInvBOM.Cols("InvCompId").Visible = False

                bCOMPONENTS_CHANGES = True
                bINV_MODE = ""
                C1FlexInvBOM.Redraw = True
            End If
        Catch excDup As System.Data.ConstraintException
            C1FlexInvBOM.Redraw = True
            MessageBox.Show("One or more of these Items [" & sInvItemID.ToString & "] already exist in the Components Assembly Grid for this inventory item." & vbNewLine & vbNewLine & "Please try again.", "Inventory - Add Components [1]", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Exit Sub still runs the Finally block, so BOMReorder runs when requested even after
            ' an error.
            Exit Sub
        Catch exq As System.Exception
            C1FlexInvBOM.Redraw = True
            MessageBox.Show("Problem adding one or more Components - " & exq.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Inventory - Add Components [2]", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            If Not dsRef Is Nothing Then dsRef = Nothing

            If bReOrder = True Then
                Call BOMReorder()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of whole numbers from sIds. Parts that do not parse as Long
    ''' are dropped and the spaces around each part are trimmed. For example, " 12, x,7" gives
    ''' "12,7", and text with no valid part gives an empty string.
    ''' </summary>
    Private Function SafeIdList(ByVal sIds As String) As String
        Dim parts As New List(Of String)
        Dim nId As Long
        For Each sPart As String In Split(sIds, ",")
            If Long.TryParse(Trim(sPart), nId) Then parts.Add(nId.ToString)
        Next
        Return String.Join(",", parts.ToArray())
    End Function

End Class
