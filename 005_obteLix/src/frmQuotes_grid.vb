' Manages the quote's line-item grid. It adds inventory items, appends blank rows for direct
' entry, and deletes selected rows, all working on table 0 of DataSet_tbQuoteGrid21, which the
' grid shows through its default view. gridQUOTE_additem gets items either from a search dialog
' (no row index given) or from a lookup on an existing grid row; either way it builds a
' ListViewItem of positional values and passes it to AddItemToQuoteGrid. The form flags bBLANK,
' bEDIT, bSAVE_inv, bSUCCESS and bDIRTY are set around these steps, and the four toolbar commands
' are enabled only while both bSAVE_cust and bSAVE_inv are True.
Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calling with no arguments puts gridQUOTE_additem in search-dialog mode.
    ''' </summary>
    Private Sub pictQuoteAdd_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles pictQuoteAdd.Click

        Call gridQUOTE_additem()

    End Sub
    ''' <summary>
    ''' Yes deletes, and No leaves at once. Cancel matches neither branch and falls through to
    ''' Finally without deleting, so CalculateTotals runs on every answer.
    ''' </summary>
    Private Sub gridQUOTE_delete()


        Dim oRows As C1.Win.C1TrueDBGrid.SelectedRowCollection = Nothing
        Dim sAry() As String
        Dim iRES As Integer = 0
        Dim lngR As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim p As Integer = 0
        Dim sMsg As String = ""
        Dim bYes As Boolean = False
        Try


            iRES = MessageBox.Show("You are about to delete the selected row(s).  Please confirm.", "Delete Item in Quote View", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
            ' MessageBox returns a DialogResult whose Yes value equals MsgBoxResult.Yes, so the
            ' integer comparison holds.
            If iRES = MsgBoxResult.Yes Then

                bYes = False
                Try
                    ' If reading SelectedRows fails, the grid's current row is deleted instead.
                    oRows = Me.C1QuoteView2.SelectedRows
                Catch ex As Exception
                    oRows = Nothing
                End Try

                If oRows Is Nothing Then
                    lngR = Me.C1QuoteView2.Bookmark

                    With Me
                        sMsg = .C1QuoteView2.Columns("id").CellValue(lngR).ToString

                        bYes = True
                        ' A bookmark is a position in the table's default view, so the row is
                        ' found through DefaultView rather than Rows. A negative bookmark removes
                        ' nothing.
                        If lngR >= 0 Then
                            Me.DataSet_tbQuoteGrid21.Tables(0).Rows.Remove(Me.DataSet_tbQuoteGrid21.Tables(0).DefaultView(lngR).Row)
                            bDIRTY = True
                        End If
                    End With
                Else

                    'define the ID row first and go backwards from the index
                    lngR = Me.C1QuoteView2.Bookmark
                    ' The array grows one slot past each stored index, so it ends with one spare
                    ' element that the ReDim below trims. With no selected rows it trims to an
                    ' empty array and the loop removes nothing.
                    ReDim sAry(0)
                    For j = 0 To oRows.Count - 1
                        p = oRows(j)
                        sAry(j) = CStr(p)
                        ReDim Preserve sAry(UBound(sAry) + 1)
                    Next
                    j = 0
                    ReDim Preserve sAry(UBound(sAry) - 1)
                    ' Indices are compared as integers: selecting 2, 9 and 10 sorts as 2, 9, 10
                    ' here, where text order would give "10", "2", "9".
                    Array.Sort(sAry, Function(a As String, b As String) CInt(a).CompareTo(CInt(b)))
                    ' Removing from the highest position down keeps lower positions valid.
                    ' Deleting view row 10 first leaves rows 9 and 2 in place, while deleting 2
                    ' first would shift both up by one.
                    For j = UBound(sAry) To 0 Step -1
                        lngR = CInt(sAry(j))
                        If lngR >= 0 Then
                            ' Grid bookmarks are positions in the table's view, which the grid
                            ' shows, sorted or not.
                            With Me.DataSet_tbQuoteGrid21.Tables(0)
                                .Rows.Remove(.DefaultView(lngR).Row)
                            End With
                            bDIRTY = True
                        End If
                    Next

                End If

                ' An empty quote hides the footer, shows a zero total with gQUOTEMISC_DECIMALS
                ' decimals, disables the toolbar and marks the items unsavable. Any remaining row
                ' keeps bSAVE_inv set.
                If Me.DataSet_tbQuoteGrid21.Tables(0).Rows.Count = 0 Then
                    Me.C1QuoteView2.ColumnFooters = False
                    Me.lblQuoteTotal.Text = CStr(FormatCurrency("0.0", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault))

                    'disable toolbar
                    Me.C1ToolBar1.CommandLinks(0).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks(1).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks(2).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks(3).Command.Enabled = False

                    Me.lblNetProfit.Visible = False
                    bSAVE_inv = False
                Else
                    bSAVE_inv = True
                End If


                bSUCCESS = False
                Me.C1QuoteView2.Refresh()

            ElseIf iRES = vbNo Then
                ' Exit Sub inside Try still runs Finally, so totals are recalculated even when the
                ' user declines.
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("Problem deleting rows for the Document - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Quote - Delete row", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If Not oRows Is Nothing Then oRows = Nothing
            ' Runs on every path, including a caught error, so totals match whatever rows remain.
            CalculateTotals()
        End Try
    End Sub
    ''' <summary>
    ''' Appends a blank row with zero quantity, tax and shipping and a quote quantity of 1. With e
    ''' True (the default) it moves the cursor to the last row. With e False it calls itself once,
    ''' adding a second blank row, then goes to row 0 with editing on.
    ''' </summary>
    Private Sub gridQUOTE_addBLANKitem(Optional ByVal e As Boolean = True)
        Dim newRow As System.Data.DataRow = Nothing
        Dim bTRAPError As Boolean = False
        Try
            Me.C1QuoteView2.SuspendLayout()

            bBLANK = True
            bEDIT = False

            With Me
                newRow = .DataSet_tbQuoteGrid21.Tables(0).NewRow
                ' An id of 0 is also what gridQUOTE_additem uses when a lookup finds no inventory
                ' row.
                newRow.Item("id") = "0"
                newRow("nQuantity") = "0"
                newRow("quantity_quote") = "1"
                newRow("bTax") = 0
                newRow("nTax") = 0.0
                newRow("nShipCost") = "0.0"
            End With
            Me.DataSet_tbQuoteGrid21.Tables(0).Rows.Add(newRow)

            If e Then
                ' Split 0's count already includes the new row, so Count - 1 is its index.
                If Me.C1QuoteView2.Splits(0).Rows.Count > 0 Then
                    Me.C1QuoteView2.Row = Me.C1QuoteView2.Splits(0).Rows.Count - 1 'point to the newly-added row
                Else
                    Me.C1QuoteView2.Row = 1 'point to the newly-added row
                End If
            Else
                ' The nested call adds its own row with the default True and runs its own
                ' suspend/resume and flag resets before this call continues.
                gridQUOTE_addBLANKitem()
                Me.C1QuoteView2.Row = 0 'point to the newly-added row
                Me.C1QuoteView2.EditActive = True 'this is key command that keeps direct entry continous

            End If


            bSAVE_inv = True
            bBLANK = False

        Catch ex As Exception
            ' A failed insert clears bSAVE_inv, which gridQUOTE_additem checks before enabling the
            ' toolbar commands.
            bSAVE_inv = False
            bBLANK = False
            MessageBox.Show("Problem adding empty row into Document - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote - Add blank line", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.C1QuoteView2.ResumeLayout()
            If Not newRow Is Nothing Then newRow = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' With sID empty, opens the search dialog and adds each returned item. With sID set, sID is a
    ''' grid row index, and sText picks which cell of that row is looked up: REF_NUM uses item_num,
    ''' MODEL uses model, and anything else uses inv_id. sKey ENTER then appends a blank row. iIMG
    ''' is passed on to AddItemToQuoteGrid.
    ''' </summary>
    Public Sub gridQUOTE_additem(Optional ByVal sID As String = "", _
                                Optional ByVal sKey As String = "", _
                            Optional ByVal sText As String = "", _
                            Optional ByVal iIMG As Integer = -1)


        Dim descTMP() As String = Nothing
        Dim detailTMP() As String = Nothing
        Dim itemsTMP() As String = Nothing
        Dim modelTMP() As String = Nothing
        Dim priceTMP() As String = Nothing
        Dim sernumTMP() As String = Nothing
        Dim frmSearch As frmSearch_InvCategory = Nothing
        Dim bRES As Boolean = False
        Dim dsFIND As New DataSet
        Dim nShipPercent As Double
        Dim sShipVia, n_InvCost, sMFG, sfSOVQUOTE, DateREQ, DATE_FULFILLED, POQty, nShipCost As String
        Dim POQTY_MFG, sfBookDONE_invoice, vendor_id, PO_Num, sINV_ID, n_VendorCost, sItemNum As String
        Dim sSQL As String = ""

        sItemNum = ""
        n_VendorCost = ""
        sShipVia = ""
        nShipPercent = 0

        Try
            Dim sPriceCol, sShipRate As String
            Dim oListItem As System.Windows.Forms.ListViewItem
            Dim iJ As Integer
            Dim sDoc As String

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If Len(sID) = 0 Then
                bENTER_KEY = False
                bTAB_KEY = False
                If Me.C1QuoteView2.EditActive Then Me.C1QuoteView2.EditActive = False
            End If
            ' Binding stays suspended while items are built. Dialog mode resumes it before each
            ' add, or when nothing was chosen.
            Me.C1QuoteView2.SuspendBinding()
            Me.C1QuoteView2.SuspendLayout()

            sPriceCol = ""
            sShipRate = ""
            ' Chooses which inventory price column feeds the quote, from setting 1 to 4. Any other
            ' setting falls back to price_as_is.
            If globalClass.gINV_PRICE_DEFAULT = "1" Then
                sPriceCol = "t1.price_as_is"
            ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                sPriceCol = "t1.price_new"
            ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                sPriceCol = "t1.price_belsatec"
            ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                sPriceCol = "t1.price_recondition"
            Else
                sPriceCol = "t1.price_as_is"
            End If

            ' Fills sShipRate, sShipVia and nShipPercent; the rate and percent are spliced into
            ' the query's shipping expression.
            bRES = globalClass.GetUnitPrice(sShipRate, sShipVia, nShipPercent)

            If Len(sID) > 0 Then
                Select Case sText
                    Case "ITEM_NUM"
                        ' CInt(sID) must be a valid grid row index. A non-numeric sID throws, and
                        ' the outer handler reports it.
                        sINV_ID = Me.C1QuoteView2.Columns("inv_id").CellValue(CInt(sID)).ToString
                    Case "REF_NUM"
                        sINV_ID = Me.C1QuoteView2.Columns("item_num").CellValue(CInt(sID)).ToString
                    Case "MODEL"
                        sINV_ID = Me.C1QuoteView2.Columns("model").CellValue(CInt(sID)).ToString
                    Case Else
                        sINV_ID = Me.C1QuoteView2.Columns("inv_id").CellValue(CInt(sID)).ToString
                End Select

                'get search details for selected item
                ReDim itemsTMP(0)
                itemsTMP(0) = sINV_ID
            Else
                frmSearch = New frmSearch_InvCategory
                globalClass.gFRM_INVSEARCH_MODE = "SINGLE"
                frmSearch.ShowDialog()
                ' The dialog returns results through shared fields. ITEMS2 shows whether anything
                ' was picked and is cleared so a later call cannot reuse it.
                sINV_ID = frmSearch_InvCategory.sInvCatSearch_ITEMS2
                frmSearch_InvCategory.sInvCatSearch_ITEMS2 = ""

                If Len(sINV_ID) > 0 Then
                    ReDim Preserve itemsTMP(UBound(frmSearch_InvCategory.sInvCatSearch_ITEMS))
                    ReDim Preserve descTMP(UBound(frmSearch_InvCategory.sInvCatSearch_DESCRIPTION))
                    ReDim Preserve priceTMP(UBound(frmSearch_InvCategory.sInvCatSearch_PRICE))
                    ReDim Preserve modelTMP(UBound(frmSearch_InvCategory.sInvCatSearch_MODEL))
                    ReDim Preserve sernumTMP(UBound(frmSearch_InvCategory.sInvCatSearch_SERNUM))
                    ReDim Preserve detailTMP(UBound(frmSearch_InvCategory.sInvCatSearch_DETAIL))
                    ' These assignments replace the arrays just resized. The loop reads all six at
                    ' the same index, so they must be the same length.
                    itemsTMP = frmSearch_InvCategory.sInvCatSearch_ITEMS
                    descTMP = frmSearch_InvCategory.sInvCatSearch_DESCRIPTION
                    priceTMP = frmSearch_InvCategory.sInvCatSearch_PRICE
                    modelTMP = frmSearch_InvCategory.sInvCatSearch_MODEL
                    sernumTMP = frmSearch_InvCategory.sInvCatSearch_SERNUM
                    detailTMP = frmSearch_InvCategory.sInvCatSearch_DETAIL
                Else
                    sINV_ID = ""
                End If
            End If

            If Len(sINV_ID) > 0 Then
                ' In row mode itemsTMP holds one element, so the loop runs once.
                For iJ = 0 To UBound(itemsTMP)
                    If Len(sID) > 0 Then
                        sDoc = ""
                        Select Case sText
                            Case "ITEM_NUM"
                                ' Ids pass through sqlIdLiteral, so only an integer or NULL
                                ' reaches the SQL. Text values have single quotes doubled inside a
                                ' quoted literal.
                                sDoc = " t1.id = " & sqlIdLiteral(sINV_ID)
                            Case "REF_NUM"
                                sDoc = " t1.item_num = '" & Replace(sINV_ID.ToString, "'", "''") & "'"
                            Case "MODEL"
                                sDoc = " t1.model = '" & Replace(sINV_ID.ToString, "'", "''") & "'"
                            Case Else
                                sDoc = " t1.id = " & sqlIdLiteral(sINV_ID)
                        End Select
                        ' nShipCost is quantity × rate × percent/100: quantity 4, rate 2.5 and 10
                        ' percent give (4 * 2.5) * 0.1 = 1. Row mode also fetches the text columns
                        ' that dialog mode takes from the search arrays.
                        sSQL = "SELECT TOP 1 t1.id, t1.item_num, t1.quantity, t1.manufacturer, t1.[description], t1.[detail], t1.[model], t1.ser_num, " & sPriceCol & ", ((t1.quantity * " & sShipRate & ") * " & (nShipPercent / 100) & ") AS nShipCost, soldto_cost, purchase_cost FROM tbInventory t1 WHERE " & sDoc.ToString
                    Else
                        sSQL = "SELECT TOP 1 t1.id, t1.item_num, t1.quantity, t1.manufacturer, " & sPriceCol & ", ((t1.quantity * " & sShipRate & ") * " & (nShipPercent / 100) & ") AS nShipCost, soldto_cost, purchase_cost FROM tbInventory t1 WHERE t1.id = " & sqlIdLiteral(itemsTMP(iJ))
                    End If

                    bRES = globalClass.GetDataIntoDataSet(sSQL, "tbQuotes", dsFIND, True)

                    If Len(sID) > 0 Then
                        If bRES Then
                            oListItem = New System.Windows.Forms.ListViewItem(dsFIND.Tables(0).Rows(0)("id").ToString, 0)
                        Else
                            ' A failed row-mode lookup sets sINV_ID to 0, and that is the id
                            ' AddItemToQuoteGrid receives.
                            sINV_ID = CStr(0)
                            oListItem = New System.Windows.Forms.ListViewItem(sINV_ID.ToString, 0)
                        End If
                    Else
                        oListItem = New System.Windows.Forms.ListViewItem(Trim(itemsTMP(iJ)), 0)
                    End If

                    If bRES Then
                        If Len(sID) > 0 Then
                            ' Reads the price by column name with the first "t1." removed, so
                            ' t1.price_new becomes price_new.
                            oListItem.SubItems.Add(dsFIND.Tables(0).Rows(0)(Replace(sPriceCol, "t1.", "", 1, 1, CompareMethod.Text)).ToString)
                            oListItem.SubItems.Add(dsFIND.Tables(0).Rows(0)("description").ToString)
                            oListItem.SubItems.Add(dsFIND.Tables(0).Rows(0)("detail").ToString)
                            oListItem.SubItems.Add(dsFIND.Tables(0).Rows(0)("model").ToString)
                            oListItem.SubItems.Add(dsFIND.Tables(0).Rows(0)("ser_num").ToString)
                        Else
                            oListItem.SubItems.Add(Trim(priceTMP(iJ)))
                            oListItem.SubItems.Add(Trim(descTMP(iJ)))
                            oListItem.SubItems.Add(Trim(detailTMP(iJ)))
                            oListItem.SubItems.Add(Trim(modelTMP(iJ)))
                            oListItem.SubItems.Add(Trim(sernumTMP(iJ)))
                        End If

                        sItemNum = dsFIND.Tables(0).Rows(0)("item_num").ToString
                        n_VendorCost = dsFIND.Tables(0).Rows(0)("purchase_cost").ToString
                        POQty = dsFIND.Tables(0).Rows(0)("quantity").ToString
                        nShipCost = dsFIND.Tables(0).Rows(0)("nShipCost").ToString
                        sMFG = dsFIND.Tables(0).Rows(0)("manufacturer").ToString
                        PO_Num = ""
                        vendor_id = ""
                        sfSOVQUOTE = ""
                        DATE_FULFILLED = ""
                        ' The request date is the current time in database format.
                        ' sInvQuote_PriceMod is a form-level field cleared for each item.
                        DateREQ = oGLOBAL_QUOTE.FormatDBDate(CStr(Now))
                        POQTY_MFG = ""
                        sfBookDONE_invoice = ""
                        n_InvCost = ""
                        sInvQuote_PriceMod = ""
                    Else
                        'bypass empty item
                        oListItem.SubItems.Add("0")
                        oListItem.SubItems.Add("")
                        oListItem.SubItems.Add("")
                        oListItem.SubItems.Add("")
                        oListItem.SubItems.Add("")

                        ' Placeholders for a missing inventory row (zero price and cost, quantity
                        ' 1, empty text) let the item still be added.
                        sItemNum = ""
                        n_VendorCost = "0.0"
                        POQty = CStr(1)
                        nShipCost = "0.0"
                        PO_Num = ""
                        vendor_id = ""
                        sfSOVQUOTE = ""
                        sMFG = ""
                        DATE_FULFILLED = ""
                        DateREQ = oGLOBAL_QUOTE.FormatDBDate(CStr(Now))
                        POQTY_MFG = ""
                        sfBookDONE_invoice = ""
                        n_InvCost = ""
                        sInvQuote_PriceMod = ""

                        ' After a failed lookup the cursor returns to the source row. With TAB and
                        ' no sID, CInt of the empty value throws, the swallowed error leaves the
                        ' cursor in place, and the item is still added.
                        Dim bTRAP As Boolean = Len(sID) > 0 Or sKey = "TAB"

                        If bTRAP Then
                            Try
                                Me.C1QuoteView2.Row = CInt(sID)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    Try
                        ' Values are positional, so inserting or reordering a SubItems.Add shifts
                        ' every later value. An error here is swallowed and leaves the item
                        ' shorter.
                        oListItem.SubItems.Add(POQty)
                        oListItem.SubItems.Add(nShipCost)
                        oListItem.SubItems.Add(PO_Num)
                        oListItem.SubItems.Add(vendor_id)
                        oListItem.SubItems.Add(sfSOVQUOTE)
                        oListItem.SubItems.Add(sMFG)
                        oListItem.SubItems.Add(DATE_FULFILLED)
                        oListItem.SubItems.Add(DateREQ)
                        oListItem.SubItems.Add(POQTY_MFG)
                        oListItem.SubItems.Add(sfBookDONE_invoice)
                        oListItem.SubItems.Add(n_InvCost)
                        oListItem.SubItems.Add(sInvQuote_ExtendPrice)
                        oListItem.SubItems.Add(sInvQuote_PriceMod)
                        oListItem.SubItems.Add("")
                        oListItem.SubItems.Add(sItemNum)
                        oListItem.SubItems.Add(n_VendorCost) 'pre-default import value (no taxes)
                        ' The final value is the tax flag: "1" when gQUOTEMISC_EmailTax is "1",
                        ' else "0".
                        If globalClass.gQUOTEMISC_EmailTax = "1" Then oListItem.SubItems.Add("1") Else oListItem.SubItems.Add("0")
                    Catch ex As Exception
                    End Try

                    If Len(sID) > 0 Then
                        bBLANK = True
                        Try
                        Catch ex As Exception
                        End Try
                        bBLANK = False
                    End If

                    ' bEDIT is True only during the row-mode call. Dialog mode passes an inventory
                    ' id of 0 with bEDIT False.
                    If Len(sID) > 0 Then
                        bEDIT = True
                        bRES = Me.AddItemToQuoteGrid(oListItem, False, sINV_ID, True, iIMG, "")
                        bEDIT = False

                        ' ENTER appends a blank line and reopens the editor, so typing continues
                        ' on the next row. Failures there are ignored.
                        If sKey = "ENTER" Then
                            bBLANK = True
                            Try
                                gridQUOTE_addBLANKitem()
                                Me.C1QuoteView2.EditActive = True 'this is key command that keeps direct entry continous
                            Catch ex As Exception
                            End Try
                            bBLANK = False
                        End If
                    Else
                        bEDIT = False
                        Me.C1QuoteView2.ResumeBinding()
                        bRES = Me.AddItemToQuoteGrid(oListItem, False, CStr(0), True, iIMG, "")
                    End If
                Next

                bSUCCESS = False
                bSAVE_inv = True
                ' gINV_FOR_QUOTE receives the looked-up id with all spaces removed.
                gINV_FOR_QUOTE = Replace(sINV_ID, " ", "", 1, -1, CompareMethod.Text)
            Else
                bSUCCESS = False
                Me.C1QuoteView2.ResumeBinding()
            End If

            ' The commands are enabled, and the quote marked dirty, only when both customer and
            ' item data are savable. Otherwise they are disabled and bDIRTY is cleared.
            If bSAVE_cust And bSAVE_inv Then
                Me.C1ToolBar1.CommandLinks(0).Command.Enabled = True
                Me.C1ToolBar1.CommandLinks(1).Command.Enabled = True
                Me.C1ToolBar1.CommandLinks(2).Command.Enabled = True
                Me.C1ToolBar1.CommandLinks(3).Command.Enabled = True
                bDIRTY = True
            Else
                Me.C1ToolBar1.CommandLinks(0).Command.Enabled = False
                Me.C1ToolBar1.CommandLinks(1).Command.Enabled = False
                Me.C1ToolBar1.CommandLinks(2).Command.Enabled = False
                Me.C1ToolBar1.CommandLinks(3).Command.Enabled = False
                bDIRTY = False
            End If

        Catch ex As Exception
            MessageBox.Show("Problem adding item to quotation grid - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Adding item to quotation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Layout, the shared search mode and the cursor are restored on every path, including
            ' errors.
            Me.C1QuoteView2.ResumeLayout()
            globalClass.gFRM_INVSEARCH_MODE = ""
            If Not dsFIND Is Nothing Then dsFIND = Nothing
            If Not frmSearch Is Nothing Then frmSearch = Nothing

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Turns a text id into a SQL integer literal. The trimmed value is parsed as a 64-bit integer
    ''' with invariant rules and written back in invariant digits, so " 42 " becomes 42. Anything
    ''' unparsable, such as 12a or 1.5, yields NULL, and id = NULL matches no row.
    ''' </summary>
    Private Shared Function sqlIdLiteral(ByVal sValue As String) As String
        Dim nId As Long
        If Long.TryParse(Trim(sValue), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, nId) Then
            Return nId.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

End Class
