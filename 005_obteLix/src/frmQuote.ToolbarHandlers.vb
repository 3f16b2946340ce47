Imports System.Web.Mail

Imports System.Data.OleDb
Imports PDFCreatorPilot2
Imports HTML2PDFAddOn

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menu handler that saves the open quote by handing True to pub_SaveQuote; what that flag
    ''' selects is decided inside pub_SaveQuote.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal e As Object, _
                    ByVal ee As System.EventArgs) Handles MenuItem8.Click
        Call pub_SaveQuote(True)
    End Sub

    ''' <summary>
    ''' Turns a TAB or ENTER keystroke that leaves a grid column into a call to gridQUOTE_additem.
    ''' The key flags are read once and then both cleared, so each keypress drives at most one call,
    ''' and ENTER wins if both flags are set. Only the "Item #", "Ref Line #" and "Model" columns
    ''' map to a field name; any other column, or a column change with neither flag set, does
    ''' nothing.
    ''' </summary>
    Private Sub Tab_Enter_and_Exit(ByVal ee As C1.Win.C1TrueDBGrid.ColEventArgs)
        Dim fromTH As Boolean = False
        Dim bookmark As Integer = 0
        Dim sLAST_CHAR As String = ""
        Dim sDIRECTION As String = ""
        Dim sCOL_NAME As String = ""
        Try

            'Grab current row
            bookmark = C1QuoteView2.Bookmark

            'Reads to see which key is pressed, TAB or ENTER
            If bENTER_KEY Then
                sDIRECTION = "ENTER"
            ElseIf bTAB_KEY Then
                sDIRECTION = "TAB"
            Else
                sDIRECTION = ""
            End If
            ' Both flags are cleared before acting, so a later column change made by the mouse or
            ' by code is not taken for another key move.
            bTAB_KEY = False
            bENTER_KEY = False

            ' Example: ENTER leaving "Model" gives sDIRECTION "ENTER" and sCOL_NAME "MODEL", which
            ' are passed along with the bookmark read above and the grid's current Row.
            If Len(sDIRECTION) > 0 Then
                Select Case ee.Column.Name
                    Case "Item #"
                        sCOL_NAME = "ITEM_NUM"
                    Case "Ref Line #"
                        sCOL_NAME = "REF_NUM"
                    Case "Model"
                        sCOL_NAME = "MODEL"
                    Case Else
                        sCOL_NAME = ""
                End Select

                If Len(sCOL_NAME) > 0 Then
                    Call gridQUOTE_additem(bookmark, sDIRECTION, sCOL_NAME, C1QuoteView2.Row)
                End If
            End If

        Catch ex As Exception
            'Probably nothing to blow up on
        End Try

    End Sub

    ''' <summary>
    ''' Writes the current column layout of C1QuoteView2 to a fixed file in the user's Temp folder.
    ''' The success message tells the user this saved view is used for quotations from then on. Any
    ''' exception, such as a missing Temp folder, shows the failure box instead.
    ''' </summary>
    Private Sub pictLayout_SaveQuoteGrid_Click(ByVal e As Object, _
                        ByVal ee As System.EventArgs) Handles pictLayout_SaveQuoteGrid.Click
        Try
            'SAVE LAYOUT
            C1QuoteView2.SaveLayout(sAPP_USER_PATH & "Temp\C1QuoteView2_Layout.prf")
            MessageBox.Show("Quote Grid Layout has been saved successfully.  This view for Quotations will be automatically used from now on.", "Save Quote Grid Layout", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Layout did not save.", "Failed: Quote Grid Layout", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event elsewhere; it passes
    ''' straight through to ExportDetailedGrid.
    ''' </summary>
    Private Sub ExportGrid_Click(ByVal e As Object, _
                         ByVal ee As System.EventArgs)
        Call ExportDetailedGrid()
    End Sub

    ''' <summary>
    ''' Converts an HTML quote or quote sheet into a PDF saved beside it. The PDF engine is started,
    ''' named and given page settings, and BeginDoc opens the document. The HTML converter is then
    ''' connected to that document, loads the source file, renders it and disconnects, and only
    ''' after that does EndDoc finish the file. Any exception shows its message to the user, and in
    ''' that case no PDF is guaranteed to exist.
    ''' </summary>
    Private Sub PDF_Quote_2_or_QuoteSheet(ByVal sFILE As String)
        Dim objPDF_function As New piPDFDocument
        Try
            With objPDF_function
                ' The engine is started before any document property is set or BeginDoc is called.
                .StartEngine("registered.user@company.example", MasterIEEmailPlain)
                .AutoLaunch = False
            End With

            ' The output name comes from the input name. The first ".htm" becomes ".pdf", matched
            ' case-insensitively, and then a "_PRINT" or "_EMAIL" tag becomes "_PDF". Example:
            ' "q-12_Print.HTM" becomes "q-12_Print.pdf" and then "q-12_PDF.pdf".
            Dim sDocName As String = Replace(sFILE, ".htm", ".pdf", 1, 1, CompareMethod.Text)
            If InStr(sDocName, "_PRINT", CompareMethod.Text) > 0 Then
                sDocName = Replace(sDocName, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)
            End If
            If InStr(sDocName, "_EMAIL", CompareMethod.Text) > 0 Then
                sDocName = Replace(sDocName, "_EMAIL", "_PDF", 1, 1, CompareMethod.Text)
            End If

            With objPDF_function
                .FileName = sDocName
                .BeginDoc()

                ' Page width and fonts are set before any content is drawn. Arial and Times New
                ' Roman are registered as non-embedded and the embedding style is set to not
                ' embedded, so the PDF relies on the reader's own copies of those fonts.
                .PDFPAGE_Width = 640
                .NonEmbeddedFonts_Add("Times New Roman")
                .NonEmbeddedFonts_Add("Arial")
                .FontEmbedStyle = TxFontEmbeddingType.teNotEmbedded
                .PDFPAGE_SetActiveFont("Arial", False, False, , , 10)
                .ViewerPreferences_vpFitWindow = True
                .DocumentInfo_Title = "SING: Document"
                .DocumentInfo_Author = "www.company.example"
            End With

            ' The converter draws into the document already begun above through
            ' ConnectToPDFLibrary. LoadFromFile reads the source HTML, ConvertAll renders all of
            ' it into the PDF, and disconnecting comes before EndDoc closes the document.
            Dim objHTML2PDF As New HTML2PDFClass
            With objHTML2PDF
                .StartHTMLEngine("Registered User", "qgExl7aj92yD7vlSONPZrpWisl97g3RRGSWv")
                .ConnectToPDFLibrary(objPDF_function)
                .MarginLeft = 10
                .MarginRight = 10
                .MarginTop = 34
                .MarginBottom = 34

                'PERFORM CONVERSION + SAVE
                .LoadFromFile(sFILE)
                .ConvertAll()
                .DisconnectFromPDFLibrary()
            End With

            If Not objHTML2PDF Is Nothing Then objHTML2PDF = Nothing

            objPDF_function.EndDoc()
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "PDF did not generate", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If Not objPDF_function Is Nothing Then objPDF_function = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the tip for cells in the listed data fields, so no tip text appears for them, and
    ''' left-aligns the tip text for every other cell. A negative row index returns early, before
    ''' any row is looked up.
    ''' </summary>
    Private Sub C1QuoteView2_FetchCellTips(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellTipsEventArgs) Handles C1QuoteView2.FetchCellTips
        Dim bm As C1.Win.C1TrueDBGrid.BaseGrid.ViewRow
        Try
            If e.Row < 0 Then
                Exit Sub
            End If
            bm = Me.C1QuoteView2.Splits(0).Rows(e.Row)
            Select Case e.Column.DataColumn.DataField.ToString
                Case "id", "inv_id", "item_num", "nQuantity", "price_as_is", "nPriceModifier", "nShipCost", "bTax", "nTax", "nExtendPrice", "model", "serialnum"
                    e.CellTip = ""
            End Select
            e.TipStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Left
        Catch ex As Exception
            'Nothing to blow up over
        End Try
    End Sub

#Region "VIEW LOGIC"

    ''' <summary>
    ''' Saves the quote with both flags True behind a wait cursor. Any exception from the save is
    ''' swallowed, and Finally always puts the default cursor back.
    ''' </summary>
    Private Sub C1Command5_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command5.Click
        Dim sFILE_NAME As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor

            Call pub_SaveQuote(True, True)
            sFILE_NAME = "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows the quote PDF preview by passing mode 1 to QuotePreview_Pdf2; C1Command7 passes mode
    ''' 2. What each mode produces is decided inside QuotePreview_Pdf2.
    ''' </summary>
    Private Sub C1Command6_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command6.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            Call QuotePreview_Pdf2(1)

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub C1Command7_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command7.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            Call QuotePreview_Pdf2(2)

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sends the quote through email_quote; any exception is swallowed, and only the cursor is
    ''' restored.
    ''' </summary>
    Private Sub C1Command8_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            Call email_quote()

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Calls CustomEnvelope with an empty string; the envelope work is done in that method.
    ''' </summary>
    Private Sub C1Command9_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command9.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            Call CustomEnvelope("")

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current quote with COPY_QUOTE_Macro, but only once it has an id. An empty
    ''' lblQuoteId or "0" counts as unsaved, and the user is offered a save first. Yes saves the
    ''' quote and then copies it, while No cancels without copying.
    ''' </summary>
    Private Sub C1Command10_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command10.Click
        Dim sID As String = ""
        Dim bValid As Boolean = False
        Dim iRESPONSE As Windows.Forms.DialogResult
        Try
            Cursor.Current = Cursors.WaitCursor

            'SET CURRENT QUOTE ID
            sID = Me.lblQuoteId.Text.ToString
            If Len(sID) > 0 And sID <> "0" Then
                bValid = True
            Else
                iRESPONSE = MessageBox.Show("You need to save a Quote in order to copy." & vbCrLf & vbCrLf & "Would you like to save now?", "Copy Quote", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If iRESPONSE = Windows.Forms.DialogResult.Yes Then
                    Call pub_SaveQuote(True, True)
                    bValid = True
                Else
                    bValid = False
                End If
            End If

            If bValid Then
                Call COPY_QUOTE_Macro()
            End If

        Catch ex As Exception
            bValid = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Either deletes the current quote or reverses its invoice, chosen by whether txtInvoiceNumber
    ''' has text. Both paths need a saved quote id and a Yes answer. Offline, deleting only marks
    ''' the quote rows with status 'D'. Online, it removes the picture audit, quote audit, picture,
    ''' quote and appointment rows in that order. Reversing adds each invoiced line's quantity back
    ''' to its inventory row and flags the invoice as reversed.
    ''' </summary>
    Private Sub C1Command11_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command11.Click
        Dim ret As DataSet = Nothing
        Dim bSuccess As Boolean
        Dim sID As String = ""
        Dim sINV_ID As String = ""
        Dim idx As Integer = 0
        Dim sSQL_DELETE As String = ""
        Dim sTYPE As String = ""
        Dim iRESPONSE As Integer = 0
        Try
            Cursor.Current = Cursors.WaitCursor

            'SET CURRENT QUOTE ID && INVOICE #
            sID = Me.lblQuoteId.Text
            sINV_ID = Me.txtInvoiceNumber.Text
            If sID <> "0" And Len(sID) > 0 Then
                If Len(sINV_ID) > 0 Then
                    ' A reversed invoice has already put its lines back into the stock.
                    If Me.lblInvoiced.Text = "REVERSED" Then
                        MessageBox.Show("Invoice # " & sINV_ID.ToString & " has already been reversed.", "Reverse Invoice Transaction", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    iRESPONSE = MessageBox.Show("Would you like to Reverse Invoice # " & sINV_ID.ToString & "?", "Reverse Invoice Transaction", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    sTYPE = "Invoice"
                Else
                    iRESPONSE = MessageBox.Show("Would you like to Delete Quote # " & sID.ToString & "?", "Delete Quote", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    sTYPE = "Quote"
                End If
                If iRESPONSE <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If

                ' sTYPE is always "Quote" or "Invoice" at this point, because both branches above
                ' set it.
                If UCase(sTYPE) = "QUOTE" Then
                    'DELETE QUOTE {ABSOLUTELY}
                    Dim resp As DialogResult
                    ' When gCHECK_ONLINE is false, the quote rows are only marked with
                    ' sOfflineStatus 'D' and are not deleted. On success the form's quote id goes
                    ' back to 0, so later actions treat the form as holding no saved quote.
                    If Not gCHECK_ONLINE Then
                        ' Single quotes in the id are doubled so the value stays inside the SQL
                        ' string literal; every statement below builds the id the same way.
                        sSQL_DELETE = "UPDATE tbQuotes SET sOfflineStatus = 'D' WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                        bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)
                        If bSuccess Then
                            MessageBox.Show("Successfully deleted Quote # " & sID.ToString & ".", "Quote deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.lblQuoteId.Text = "0"
                            bQUOTE_OPEN_ID2 = 0
                        Else
                            MessageBox.Show("Error attempting to delete quote.  Please try again.", "Error deleting quote - offline {1004}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        Exit Sub
                    End If

                    'Online
                    sSQL_DELETE = "DELETE FROM tbQuotesPictures_Audit WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                    bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)
                    sSQL_DELETE = "DELETE FROM tbQuotes_Audit WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                    bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)
                    sSQL_DELETE = "DELETE FROM tbQuotesPictures WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                    bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)
                    If Not bSuccess Then
                        resp = MessageBox.Show("Error attempting to delete quote.  Please try again.", "Error deleting quote {1002}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    sSQL_DELETE = "DELETE FROM tbQuotes WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                    bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)
                    If Not bSuccess Then
                        MessageBox.Show("Error attempting to delete quote.  Please try again.", "Error deleting quote {1001}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    ' Appointment rows tied to the quote are removed last, and their result does
                    ' not change the success message.
                    sSQL_DELETE = "DELETE FROM Appointment WHERE quote_id IN ('" & Replace(sID.ToString, "'", "''") & "')"
                    bSuccess = GetDataAndUpdate(sSQL_DELETE, 0, "", "", False)

                    MessageBox.Show("Successfully deleted Quote # " & sID.ToString & ".", "Quote deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.lblQuoteId.Text = "0"
                    bQUOTE_OPEN_ID2 = 0
                    Exit Sub
                Else
                    'REVERSE INVOICE & REFRESH INVENTORY
                    Dim bOK As Boolean = False
                    Dim lINV_ID As Long = 0
                    Dim sQUANTITY_COUNT As String = ""
                    Dim sCOUNT1 As String = ""
                    Dim sCOUNT2 As String = ""
                    ' A separate connection on gCONN serves the per-line inventory lookups and is
                    ' closed at the end of this branch.
                    ret = New DataSet
                    Dim objCmd As New Advantage.Data.Provider.AdsCommand
                    Dim objConn As Advantage.Data.Provider.AdsConnection = New Advantage.Data.Provider.AdsConnection(gCONN)

                    objConn.Open()

                    objCmd.Connection = objConn
                    objCmd.CommandType = CommandType.Text

                    ' The label is set to REVERSED before any update runs. The check near the top
                    ' therefore refuses a second reversal from this form, even if the updates
                    ' below fail.
                    Me.lblInvoiced.Text = "REVERSED"

                    ' The invoice number goes into the SQL unquoted, so a non-numeric value skips
                    ' the query and every update, and no message is shown. The join on bINVOICE =
                    ' t2.id keeps only the lines billed on this invoice.
                    If IsNumeric(sINV_ID) Then
                        ' Only the invoice's own lines: the quote's lines (and other invoices of it) share its quote_id.
                        bSuccess = GetDataIntoDataSet("SELECT t1.inv_id, t1.quote_id, t1.[nquantity], t2.id AS invoice_id FROM tbQuotes t1 INNER JOIN tbInvoices t2 ON (t1.quote_id = t2.quote_id AND t1.bINVOICE = t2.id) WHERE t2.id = " & sINV_ID, "tbQuote_Invoice", ret, True)
                    Else
                        bSuccess = False
                    End If

                    If bSuccess Then
                        'REFRESH INVENTORY W/ ITEMS REVERTED
                        For idx = 0 To ret.Tables(0).Rows.Count - 1
                            bOK = False
                            If IsDBNull(ret.Tables(0).Rows(idx)("inv_id")) Then
                                lINV_ID = 0
                            Else
                                lINV_ID = ret.Tables(0).Rows(idx)("inv_id")
                            End If
                            If IsDBNull(ret.Tables(0).Rows(idx)("nQuantity")) Then
                                sCOUNT2 = 0
                            Else
                                sCOUNT2 = ret.Tables(0).Rows(idx)("nQuantity")
                            End If
                            If lINV_ID > 0 Then
                                'Get Original    'add from inv
                                objCmd.CommandText = "SELECT [quantity] FROM tbInventory WHERE id = " & CStr(lINV_ID)

                                ' A failed lookup or a null quantity skips this line only.
                                Try
                                    ' If the lookup throws, bOK stays False and that line's
                                    ' inventory row is left unchanged.
                                    sQUANTITY_COUNT = objCmd.ExecuteScalar
                                    bOK = True
                                Catch ex As Exception
                                    sQUANTITY_COUNT = -1
                                    bOK = False
                                End Try

                                If bOK Then
                                    ' Both counts pass through CInt, so fractional quantities are
                                    ' rounded to whole numbers before they are added and written
                                    ' back.
                                    sCOUNT1 = CStr(CInt(sQUANTITY_COUNT) + CInt(sCOUNT2))
                                    bSuccess = GetDataAndUpdate("UPDATE tbInventory SET [quantity] = " & CStr(CInt(sCOUNT1)) & " WHERE id = " & CStr(lINV_ID), 0, "", "", False)
                                End If
                            End If
                        Next

                        'UPDATE SETTING INVOICE STATUS TO REVERSED
                        bSuccess = GetDataAndUpdate("UPDATE tbInvoices SET bReversed = '1' WHERE id = " & sINV_ID, 0, "", "", False)
                        If bSuccess Then
                            MessageBox.Show("Successfully reversed Invoice # " & sINV_ID.ToString & " and replenished the Inventory." & vbCrLf & vbCrLf & "You may use the {Copy} feature to create a new transaction with the correct detail.", "Invoice reversed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Problem reversing Invoice # " & sINV_ID.ToString & "." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Invoice reversal {2001}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If

                    If Not objConn Is Nothing Then
                        objConn.Close()
                        objConn = Nothing
                    End If
                    If Not objCmd Is Nothing Then objCmd = Nothing

                End If
            Else
                MessageBox.Show("The current " & sTYPE & " has not been saved.  Please try again.", sTYPE & " deleted {1003}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Any exception, including a failed connection open, shows its message with the
            ' operation named by sTYPE. Finally still restores the cursor.
            MessageBox.Show("Error attempting to delete " & sTYPE & ".  Please try again." & vbCrLf & vbCrLf & ex.Message.ToString, "Error deleting " & sTYPE, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not ret Is Nothing Then ret = Nothing
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

End Class
