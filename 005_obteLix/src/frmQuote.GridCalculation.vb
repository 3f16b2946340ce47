' Prices the quote grid's lines, totals them, and handles the grid's keys, its menu commands and
' the save-and-PDF prompts around previewing. A committed cell edit calls Calculate_grid for the
' current row. It builds that line's extended price from quantity, unit price, price modifier, tax
' and shipping, writes nShipCost and nExtendPrice back to the grid, and always finishes with
' CalculateTotals. CalculateTotals re-reads every row's stored values, backs the tax out of each
' line total, and fills the footers, the total label and the margin label. The key handler sets
' the shared bOTHER_KEY, bCHANGE_TAX, bENTER_KEY and bTAB_KEY flags, which decide whether
' Calculate_grid puts the grid back into edit mode.
Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    Private Sub checkbox_Total_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles checkbox_Total.CheckedChanged
        Try

            Dim sOPEN As String

            ' Name of the HTML print file for the open quote; its presence in tmpPATH shows
            ' whether a preview was generated since the last save.
            sOPEN = "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"

            If bSAVE_cust = True And bSAVE_inv = True Then
                ' Prompts only when the quote id is "0" or the print file is absent. Yes saves and
                ' regenerates the PDF, No keeps the change unsaved, and Cancel resets the cursor
                ' and leaves.
                If bQUOTE_OPEN_ID2 = "0" Or System.IO.File.Exists(tmpPATH & sOPEN) = False Then
                    Dim SaveChanges As Integer = MessageBox.Show("You must update document for this change to take effect since last previewing.  Would you like to Save now?", "Save? Preview", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                    If SaveChanges = DialogResult.Yes Then
                        Cursor.Current = Cursors.WaitCursor
                        pub_SaveQuote(True, True)
                        Cursor.Current = Cursors.WaitCursor
                        createPDF(False)
                    ElseIf SaveChanges = DialogResult.No Then

                    Else
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureBox2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox2.Click
        SelectCustomer("EMAIL1")
    End Sub

    Private Sub PictureBox3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox3.Click
        SelectCustomer("EMAIL2")
    End Sub

    Private Sub OpenQuotePDF()
        Try
            Dim sOPEN As String

            Cursor.Current = Cursors.WaitCursor
            Try
                ' Sends the active form behind other windows before the viewer opens; a failure
                ' here must not stop the PDF from opening, so it is caught on its own.
                Form.ActiveForm.SendToBack()
            Catch ex As Exception
            End Try

            ' Derives the PDF path from the print file name. The first ".htm" (any case) becomes
            ' ".pdf" and the first "_PRINT" becomes "_PDF", so "q-42_Print.HTM" becomes
            ' "q-42_PDF.pdf".
            sOPEN = tmpPATH & "q-" & lblQuoteId.Text.ToString & "_Print.HTM"
            If Not InStr(sOPEN, ".htm", CompareMethod.Text) <= 0 Then
                sOPEN = Replace(sOPEN, ".htm", ".pdf", 1, 1, CompareMethod.Text)
            End If
            If Not InStr(sOPEN, "_PRINT", CompareMethod.Text) <= 0 Then sOPEN = Replace(sOPEN, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)

            If System.IO.File.Exists(sOPEN) = True Then
                ViewPdf(sOPEN)
            Else
                ' Yes saves and then opens the PDF only if the save produced it. No exits, and
                ' Cancel falls through with nothing opened; the Finally still resets the cursor in
                ' both cases.
                Dim SaveChanges As DialogResult = MessageBox.Show("The PDF file has not been created for this quotation.  Would you like to Save now?", "Save? Create PDF", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                If SaveChanges = DialogResult.Yes Then
                    Cursor.Current = Cursors.WaitCursor
                    pub_SaveQuote(False, False)
                    Cursor.Current = Cursors.WaitCursor

                    ' Rebuilds the same path after saving, because the first value may have
                    ' pointed to a file that did not exist yet.
                    sOPEN = tmpPATH & "q-" & lblQuoteId.Text.ToString & "_Print.HTM"
                    If Not InStr(sOPEN, ".htm", CompareMethod.Text) <= 0 Then
                        sOPEN = Replace(sOPEN, ".htm", ".pdf", 1, 1, CompareMethod.Text)
                    End If
                    If Not InStr(sOPEN, "_PRINT", CompareMethod.Text) <= 0 Then sOPEN = Replace(sOPEN, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)

                    If System.IO.File.Exists(sOPEN) = True Then
                        ViewPdf(sOPEN)
                    End If
                ElseIf SaveChanges = DialogResult.No Then
                    Exit Sub
                End If

            End If

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub Label23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label23.Click
        Try

            ' Setting the PDF checkbox here can raise that checkbox's own CheckedChanged handler
            ' before the preview runs.
            If checkbox_PDF.Checked = False Then checkbox_PDF.Checked = True

            QuotePreview_Pdf2(1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' nLine is the grid row to price. bLookupShip lets the loading branch read a base price from
    ''' tbInventory. sMODE "OPEN" keeps the stored ship cost, and "COPY" recomputes it like a live
    ''' edit. Every exception is swallowed, and CalculateTotals runs in the Finally whatever
    ''' happens.
    ''' </summary>
    Private Sub Calculate_grid(Optional ByVal nLine As Integer = 0, Optional ByVal bLookupShip As Boolean = False, Optional ByVal sMODE As String = "")
        Dim row As DataRow = Nothing
        Dim nTax As Double = 0
        Dim nTaxRate, nShipCost, nTotal, nQty, nPrice_AsIs, nPrice_I, nPurchaseCost, nDiscountRate As Double
        Dim nCalc As Integer
        nTaxRate = 0 : nShipCost = 0 : nCalc = 0 : nTotal = 0 : nQty = 0 : nPrice_AsIs = 0 : nPrice_I = 0 : nPurchaseCost = 0 : nDiscountRate = 0
        Dim sPriceModText As String = ""
        Dim bDiscount As Boolean = False
        Dim bFound As Boolean = False
        Dim sSql As String = ""
        Dim ds As New DataSet
        Dim m_sMarginRate As String = ""
        Dim m_nMarginRate As Double = 0

        Try
            ' The grid is put back into edit mode only when it is not editing and neither key flag
            ' is set. Otherwise only the row is positioned and bCHANGE_TAX is cleared, while
            ' bOTHER_KEY stays set until Enter or Tab clears it.
            If C1QuoteView2.EditActive = False And bCHANGE_TAX = False And bOTHER_KEY = False Then
                C1QuoteView2.ResumeBinding()
                C1QuoteView2.EditActive = True
                C1QuoteView2.Row = nLine
                gCUR_ROW = nLine
            Else
                C1QuoteView2.Row = nLine
                gCUR_ROW = nLine
                bCHANGE_TAX = False
            End If

            Try
                ' The price-modifier table is searched by its key. If the search throws, sPriceModText
                ' stays empty and no modifier applies. If it finds nothing but the cell has text,
                ' reading row throws below and the line is treated as undiscounted.
                row = DataSet_QuotePriceMods1.Tables(0).Rows.Find(C1QuoteView2.Columns("nPriceModifier").Value)
                sPriceModText = C1QuoteView2.Columns("nPriceModifier").Text
            Catch ex As Exception
                sPriceModText = ""
            End Try

            ' A modifier applies only when the cell has text and the found row supplies both
            ' nPriceDiscount and nCalc. If reading either throws, the line is priced without a
            ' modifier.
            If Len(sPriceModText) > 0 Then
                Try
                    nDiscountRate = CDbl(row("nPriceDiscount"))
                    bDiscount = True
                    nCalc = CInt(row("nCalc"))
                Catch ex As Exception
                    nCalc = 0
                    bDiscount = False
                End Try
            Else
                nCalc = 0
                bDiscount = False
            End If

            Try
                nQty = CDbl(C1QuoteView2.Columns("quantity_quote").Value)
            Catch ex As Exception
                nQty = 0
            End Try

            Try
                nPrice_AsIs = CDbl(C1QuoteView2.Columns("price_as_is").Value)
            Catch ex As Exception
                nPrice_AsIs = 0
            End Try

            Try
                nPurchaseCost = CDbl(C1QuoteView2.Columns("purchase_cost").Value)
            Catch ex As Exception
                nPurchaseCost = 0
            End Try

            ' Example: quantity 2 at 50 gives 100. A 0.2 rate with nCalc 0 makes it 80, and with
            ' any other nCalc makes it 100 / 0.8 = 125.
            nPrice_I = nPrice_AsIs * nQty
            nPurchaseCost *= nQty

            If bDiscount = True Then
                If nCalc = 0 Then
                    'Discount item
                    nPrice_I *= (1 - nDiscountRate)
                Else
                    'Increase
                    nPrice_I /= (1 - nDiscountRate)
                End If
            End If

            nTotal = nPrice_I

            Try
                'IF TAXABLE ITEM
                If CBool(C1QuoteView2.Columns("bTax").Value) Then
                    nTaxRate = CDbl(C1QuoteView2.Columns("nTax").Value)
                    If nTaxRate > 0 Then nTaxRate /= 100
                    nTax = nTotal * nTaxRate
                    nTotal = nTotal + nTax
                End If

            Catch ex As Exception
                nTaxRate = 0
            End Try

            Try
                nShipCost = CDbl(C1QuoteView2.Columns("nShipCost").Value)
            Catch ex As Exception
                nShipCost = 0
            End Try

            ' In OPEN mode the ship cost read from the row is kept as is. COPY mode or any call
            ' made outside loading recomputes it from the margin rate.
            If UCase(sMODE) = "OPEN" Then
            ElseIf UCase(sMODE) = "COPY" Or bLOAD = False Then
                ' A null bShipEdit is written back as 1, so new or copied lines get a computed
                ' ship cost by default.
                If IsDBNull(C1QuoteView2.Columns("bShipEdit").Value) Then
                    With C1QuoteView2.Columns("bShipEdit")
                        .Value = 1
                    End With
                End If

                If C1QuoteView2.Columns("bShipEdit").Value = 1 Then
                    bSHIP_CALCULATE = False
                    Dim m_Price_Column As String = ""
                    Dim m_price_column_result As String = ""
                    If globalClass.gINV_PRICE_DEFAULT = "1" Then
                        m_Price_Column = "t1.price_as_is"
                    ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                        m_Price_Column = "t1.price_new"
                    ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                        m_Price_Column = "t1.price_gwc"
                    ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                        m_Price_Column = "t1.price_recondition"
                    Else
                        m_Price_Column = "t1.price_as_is"
                    End If

                    ' Only the margin rate returned here is used: the ship cost becomes that
                    ' percentage of the pre-tax line price, for example 80 at 10 gives 8. Negative
                    ' results are clipped to 0.
                    bFound = globalClass.GetUnitPrice(m_price_column_result, m_sMarginRate, m_nMarginRate)
                    nShipCost = nPrice_I * (m_nMarginRate / 100)
                    If nShipCost <= 0 Then nShipCost = 0
                End If
            Else
                Try
                    ' While loading (not OPEN or COPY), the ship cost is re-priced only when asked
                    ' and the line has an inventory id. It becomes quantity × inventory base price
                    ' × margin %. If the query finds nothing, a positive stored value is kept.
                    If bLookupShip = True And IsDBNull(C1QuoteView2.Columns("inv_id").Value) = False Then
                        Dim m_Price_Column As String = ""
                        Dim m_price_column_result As String = ""
                        If globalClass.gINV_PRICE_DEFAULT = "1" Then
                            m_Price_Column = "t1.price_as_is"
                        ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                            m_Price_Column = "t1.price_new"
                        ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                            m_Price_Column = "t1.price_gwc"
                        ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                            m_Price_Column = "t1.price_recondition"
                        Else
                            m_Price_Column = "t1.price_as_is"
                        End If

                        'LOOK UP PRICE BASED ON ID
                        bFound = globalClass.GetUnitPrice(m_price_column_result, m_sMarginRate, m_nMarginRate)
                        sSql = "SELECT TOP 1 t1.quantity, t1.manufacturer, (" & m_price_column_result & ") AS nBasePrice  FROM tbInventory t1 WHERE t1.id = " & C1QuoteView2.Columns("inv_id").Value
                        bFound = globalClass.GetDataIntoDataSet(sSql, "tbShipCost", ds, True)
                        If bFound = True Then
                            nShipCost = nQty * CDbl(ds.Tables(0).Rows(0)("nBasePrice")) * (m_nMarginRate / 100)
                        ElseIf nShipCost <= 0 Then
                            nShipCost = 0
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Shipping is added after tax, so it is never taxed. Example: 86.4 plus 8 ship gives
            ' an extended price of 94.4.
            If nShipCost <> 0 Then
                nTotal += nShipCost
            End If

            C1QuoteView2.Columns("nShipCost").Value = nShipCost

            ' nExtendPrice is stored as a formatted currency string, and CalculateTotals converts
            ' it back with CDbl in the current culture.
            C1QuoteView2.Columns("nExtendPrice").Value = FormatCurrency(nTotal, globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True)
            C1QuoteView2.Refresh()

        Catch ex As Exception
        Finally
            CalculateTotals()
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sums every row shown in the grid's first split. It recovers each row's tax from its stored
    ''' extended price, so its results depend on Calculate_grid having written nExtendPrice and
    ''' nShipCost consistently.
    ''' </summary>
    Private Sub CalculateTotals()
        Dim TOTALq As Double = 0
        Dim TOTALp As Double = 0
        Dim TOTALst As Double = 0
        Dim nLineTotal As Double = 0
        Dim nCost As Double = 0
        Dim nShip As Double = 0
        Dim nTaxAmt As Double = 0
        Dim TOTALs As Double = 0
        Dim TOTALpt As Double = 0
        Dim nTax As Double = 0
        Dim k As Integer
        Try
            With C1QuoteView2.Splits(0)
                Dim nCount As Integer = .Rows.Count
                TOTALs = 0 : TOTALpt = 0

                ' With an empty quote table the footers are hidden, and the labels keep whatever
                ' they showed before.
                If DataSet_tbQuoteGrid21.Tables(0).Rows.Count > 0 Then
                    C1QuoteView2.ColumnFooters = True
                    For k = 0 To nCount - 1

                        Try
                            Try
                                If IsDBNull(C1QuoteView2(k, "nExtendPrice")) = False Then
                                    nLineTotal = CDbl(C1QuoteView2(k, "nExtendPrice"))
                                Else
                                    nLineTotal = 0
                                End If
                            Catch ex As Exception
                                nLineTotal = 0
                            End Try

                            Try
                                ' Line cost uses the "quantity" column, not "quantity_quote" as
                                ' Calculate_grid does; a null in either column makes the cost 0.
                                If IsDBNull(C1QuoteView2(k, "purchase_cost")) = False And IsDBNull(C1QuoteView2(k, "quantity")) = False Then
                                    nCost = CDbl(C1QuoteView2(k, "purchase_cost")) * CDbl(C1QuoteView2(k, "quantity"))
                                Else
                                    nCost = 0
                                End If
                            Catch ex As Exception
                                nCost = 0
                            End Try

                            Try
                                Try
                                    nShip = CDbl(C1QuoteView2(k, "nShipCost"))
                                Catch ex As Exception
                                    nShip = 0
                                End Try
                            Catch ex As Exception
                                nShip = 0
                            End Try

                            'TAX
                            Try
                                If CBool(C1QuoteView2(k, "bTax")) Then
                                    nTax = CDbl(C1QuoteView2(k, "nTax"))
                                    If nTax > 0 Then nTax = nTax / 100
                                    Try
                                        ' Backs the tax out of a tax-inclusive amount after
                                        ' removing shipping. Example: (94.4 − 8) × 0.08 / 1.08 =
                                        ' 6.4.
                                        nTaxAmt = (nLineTotal - nShip) * nTax / (1 + nTax)
                                    Catch ex As Exception
                                        nTaxAmt = 0
                                    End Try
                                Else
                                    nTaxAmt = 0
                                End If

                            Catch ex As Exception
                                nTaxAmt = 0
                            End Try
                        Catch ex As Exception
                        End Try

                        TOTALq += nLineTotal
                        TOTALp += nCost
                        TOTALs += nShip
                        TOTALpt += nTaxAmt
                    Next 'k

                    lblQuoteTotal.Text = "Total: " & FormatCurrency(TOTALq, globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True)
                    C1QuoteView2.Columns("nExtendPrice").FooterText = FormatCurrency(TOTALq, globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True)
                    C1QuoteView2.Columns("purchase_cost").FooterText = FormatCurrency(TOTALp, globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True)
                    If TOTALp > 0 Then
                        lblNetProfit.Visible = True
                        ' The margin is cost minus net sales, where net sales are the total less
                        ' shipping and tax. Example: 60 − (94.4 − 14.4) = −20, so the label shows
                        ' "Margin: $20.00" in green. A zero or positive result means no profit and
                        ' is shown in red inside parentheses.
                        TOTALst = TOTALp - (TOTALq - (TOTALs + TOTALpt))
                        If TOTALst >= 0 Then
                            With lblNetProfit
                                .ForeColor = Color.Red
                                .Text = "Margin: (" & FormatCurrency(Math.Abs(TOTALst), globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True) & ")"
                            End With
                        Else
                            With lblNetProfit
                                .ForeColor = Color.Green
                                .Text = "Margin: " & FormatCurrency(Math.Abs(TOTALst), globalClass.gQUOTEMISC_DECIMALS, TriState.False, TriState.True)
                            End With
                        End If
                    Else
                        ' No margin is shown unless the summed purchase cost is positive.
                        lblNetProfit.Visible = False
                    End If
                Else
                    C1QuoteView2.ColumnFooters = False
                End If

            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColUpdate(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1QuoteView2.AfterColUpdate
        ' Edits made while the form is loading are not priced. Any later edit is priced with sMODE
        ' empty and bLOAD false, so the ship-cost branch recomputes shipping from the margin when
        ' bShipEdit is 1.
        If bLOAD = True Then Exit Sub
        'CALCULATES TOTAL
        Calculate_grid(C1QuoteView2.Row, False)
    End Sub

    Private Sub MenuItem4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem4.Click
        gridQUOTE_delete()
    End Sub

    Private Sub MenuItem2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem2.Click
        gridQUOTE_addBLANKitem()
    End Sub

    Private Sub MenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem1.Click
        ' Adds a line with empty values and -1 through gridQUOTE_additem.
        gridQUOTE_additem("", "", "", -1)
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles C1QuoteView2.KeyDown
        Try
            Dim b As Boolean
            b = (eventArgs.KeyCode = Keys.Space)

            ' Space, arrow keys and Escape set both flags, so the next Calculate_grid will not
            ' force the grid back into edit mode. If a cell is being edited, leaving edit mode
            ' ends the handler here.
            If b Or eventArgs.KeyCode = Keys.Right Or eventArgs.KeyCode = Keys.Left Or eventArgs.KeyCode = Keys.Up Or eventArgs.KeyCode = Keys.Down Or eventArgs.KeyCode = Keys.Escape Then 'ARROWS KEYS, SPACE AND ESC
                bOTHER_KEY = True
                bCHANGE_TAX = True
                If C1QuoteView2.EditActive = True Then
                    C1QuoteView2.EditActive = False
                    Exit Sub
                End If
            ElseIf eventArgs.KeyCode = Keys.Delete Then
                ' Delete removes the current line and clears the Enter and Tab flags; bOTHER_KEY
                ' is left as it was.
                gridQUOTE_delete()
                bTAB_KEY = False
                bENTER_KEY = False
            ElseIf eventArgs.KeyCode = Keys.Enter Then
                ' Enter clears bOTHER_KEY so a later recalculation may re-enter edit mode, and it
                ' leaves edit mode to commit the current cell.
                bENTER_KEY = True
                bTAB_KEY = False
                bOTHER_KEY = False
                If C1QuoteView2.EditActive = True Then
                    C1QuoteView2.EditActive = False
                End If
            ElseIf eventArgs.KeyCode = Keys.Tab Then
                ' Tab only records the key and clears the other flags; it does not change the
                ' grid's edit state.
                bTAB_KEY = True
                bENTER_KEY = False
                bOTHER_KEY = False
            End If
        Catch ex As Exception
        Finally
        End Try

    End Sub

End Class
