Imports System.IO

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the quote's HTML file name from bQUOTE_OPEN_ID2 and sets bACTION to PRINT when e is 1
    ''' and to VIEW for any other value. A missing file or unsaved changes first force a save
    ''' prompt. Any exception in these steps is shown in a message box and is not passed on.
    ''' </summary>
    Private Sub QuotePreview_Pdf2(ByVal e As Integer)
        Dim sPDF_2 As String = ""

        Try
            sPDF_2 = "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"
            globalClass.bQUOTE_OPEN_ID = bQUOTE_OPEN_ID2.ToString

            If e = 1 Then
                bACTION = "PRINT"
            Else
                bACTION = "VIEW"
            End If

            ' Or evaluates both sides, so the prompt appears when the HTML file is missing in
            ' tmpPATH or when bDIRTY is set. No and Cancel both leave the method without
            ' previewing.
            If Not File.Exists(tmpPATH & sPDF_2) Or bDIRTY Then
                Select Case MessageBox.Show("You must save quote prior to previewing.  Would you like to Save Quote now?", "Save? Preview Quote", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                    Case DialogResult.Yes
                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        Call pub_SaveQuote(True, True)
                        ' Re-applies the wait cursor after the save, so the preview steps below
                        ' run under it.
                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                        ' Rebuilds the file name from bQUOTE_OPEN_ID2 after the save, so the value
                        ' the save left in it is the one used.
                        sPDF_2 = "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"
                        If bACTION = "VIEW" Then
                            Call viewQUOTE(False)
                        End If
                    Case DialogResult.No
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        Exit Sub
                    Case Else
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        Exit Sub
                End Select
            Else
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                If bACTION = "VIEW" Then
                    Call viewQUOTE(False)
                End If
            End If

            If bACTION = "EMAIL" Then
                Call send_quote_email()
            End If

            ' The PDF path comes from the HTML path. For example, tmpPATH & "q-42_Print.HTM" has
            ' ".HTM" replaced case-insensitively to give "q-42_Print.pdf", and then "_Print"
            ' becomes "_PDF", giving "q-42_PDF.pdf". An "_EMAIL" name would map to the same "_PDF"
            ' form.
            If (bACTION = "PRINT") Then
                Dim strTmpPDF As String = ""
                strTmpPDF = Replace(tmpPATH & sPDF_2, ".htm", ".pdf", 1, 1, CompareMethod.Text)
                If InStr(strTmpPDF, "_PRINT", CompareMethod.Text) > 0 Then
                    strTmpPDF = Replace(strTmpPDF, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)
                End If
                If InStr(strTmpPDF, "_EMAIL", CompareMethod.Text) > 0 Then
                    strTmpPDF = Replace(strTmpPDF, "_EMAIL", "_PDF", 1, 1, CompareMethod.Text)
                End If

                ' An existing PDF is reused as it is. Only when it is absent is it generated from
                ' the HTML file before ViewPdf opens it.
                If File.Exists(strTmpPDF) Then
                Else
                    Call PDF_Quote_2_or_QuoteSheet(tmpPATH & sPDF_2)
                End If

                Call ViewPdf(strTmpPDF)
            End If

        Catch ex As Exception
            MessageBox.Show("Problem launching PDF viewer - " & vbCrLf & ex.Message.ToString, "SING Quote: PDF Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the subject line and, unless calledFrom is True, the company header, footer and
    ''' signature boxes from the template chosen in cboQuoteTemplate. If anything throws, the Catch
    ''' block still writes a simpler subject line.
    ''' </summary>
    Private Sub LoadQuoteData(Optional ByVal calledFrom As Boolean = False)
        Dim bBoth, bTemp As Boolean
        Dim iInvoiceNum As Long
        Dim iQuoteId As String
        Dim sSqlString As String = ""
        bBoth = False
        bTemp = False
        Dim sSubjectLine As String
        Dim dv As DataSet = New DataSet
        sSubjectLine = ""
        iQuoteId = ""
        iInvoiceNum = 0

        Try
            ' A non-empty freight label renames the nShipCost grid column and both freight menu
            ' items. Otherwise they fall back to "S&H Cost".
            If Len(globalClass.gQUOTEMISC_Freight_Label) > 0 Then
                Me.C1QuoteView2.Splits(0).DisplayColumns("nShipCost").DataColumn.Caption = globalClass.gQUOTEMISC_Freight_Label
                Me.MenuItem6.Text = "Manual Edit Mode for [" & globalClass.gQUOTEMISC_Freight_Label & "]"
                Me.MenuItem9.Text = "Auto-Calc Mode for [" & globalClass.gQUOTEMISC_Freight_Label & "]"
            Else
                Me.C1QuoteView2.Splits(0).DisplayColumns("nShipCost").DataColumn.Caption = "S&H Cost"
                Me.MenuItem6.Text = "Manual Edit Mode for [S&H Cost]"
                Me.MenuItem9.Text = "Auto-Calc Mode for [S&H Cost]"
            End If

            Try
                iQuoteId = lblQuoteId.Text
            Catch ex As Exception
                iQuoteId = CStr(0)
            End Try

            ' Assigning the text to a Long converts it implicitly. Empty or non-numeric text such
            ' as "12a" throws, and the value becomes 0.
            Try
                iInvoiceNum = txtInvoiceNumber.Text
            Catch ex As Exception
                iInvoiceNum = 0
            End Try

            ' A numeric SelectedValue is treated as a refQuoteTemplate id, and bBoth takes the
            ' result of the lookup into dv. A non-numeric value sets bTemp instead, without any
            ' query.
            If Me.cboQuoteTemplate.SelectedValue Is Nothing Then
                'nothing selected, defaults equal false
                bBoth = False
                bTemp = False
            Else
                If IsNumeric(cboQuoteTemplate.SelectedValue) = True Then
                    bTemp = False
                    sSqlString = "SELECT TOP 1 t1.*  " & _
                        "FROM refQuoteTemplate t1 " & _
                        "WHERE t1.id=" & Me.cboQuoteTemplate.SelectedValue.ToString

                    bBoth = globalClass.GetDataIntoDataSet(sSqlString, "tbrefQuoteTemplate", dv, True)
                Else
                    bBoth = False
                    bTemp = True
                End If

            End If
            sSqlString = ""

            If bBoth Or bTemp Then
                Dim sTemplateType As String

                ' The template row's sType picks the subject prefix. INVOICE also replaces
                ' iQuoteId with the invoice number, or "0" when that box is empty.
                sTemplateType = Trim(dv.Tables(0).Rows(0)("sType").ToString)

                Select Case UCase(sTemplateType)
                    Case "INVOICE"
                        sSubjectLine = "Invoice"
                        If Len(txtInvoiceNumber.Text) > 0 Then
                            Try
                                iQuoteId = txtInvoiceNumber.Text
                            Catch ex As Exception
                                iQuoteId = CStr(0)
                            End Try
                        Else
                            iQuoteId = CStr(0)
                        End If

                    Case "QUOTE"
                        sSubjectLine = "Quote"
                    Case "ITEMSPEC"
                        sSubjectLine = "Item Specification"
                    Case Else
                        sSubjectLine = "Email"
                End Select

                ' With calledFrom False, the template row overwrites the company contact, header,
                ' footer and signature boxes. When the lookup returned no rows, the contact boxes
                ' are cleared, stock header, footer and signature text is written, and the subject
                ' prefix is blanked.
                If Not calledFrom Then
                    If (dv.Tables(0).Rows.Count > 0) Then
                        Me.txtQuoteCompany.Text = dv.Tables(0).Rows(0)("sQuoteCompany").ToString
                        Me.txtQuoteAddress.Text = dv.Tables(0).Rows(0)("sQuoteAddress").ToString
                        Me.txtQuoteCity.Text = dv.Tables(0).Rows(0)("sQuoteCity").ToString
                        Me.txtQuoteState.Text = dv.Tables(0).Rows(0)("sQuoteState").ToString
                        Me.txtQuoteZip.Text = dv.Tables(0).Rows(0)("sQuoteZip").ToString
                        Me.txtQuotePhone.Text = dv.Tables(0).Rows(0)("sQuotePhone").ToString
                        Me.txtQuoteFax.Text = dv.Tables(0).Rows(0)("sQuoteFax").ToString
                        Me.txtQuoteEmail.Text = dv.Tables(0).Rows(0)("sQuoteEmail").ToString
                        Me.txtQuoteWebsite.Text = dv.Tables(0).Rows(0)("sQuoteWebsite").ToString
                        Me.txtquoteHeader.Text = dv.Tables(0).Rows(0)("sQuoteHeaderComment").ToString
                        Me.txtquoteFooter.Text = dv.Tables(0).Rows(0)("sQuoteFooterComment").ToString
                        Me.txtquoteSignature.Text = dv.Tables(0).Rows(0)("sQuoteSignature").ToString
                    Else
                        Me.txtQuoteCompany.Text = ""
                        Me.txtQuoteAddress.Text = ""
                        Me.txtQuoteCity.Text = ""
                        Me.txtQuoteState.Text = ""
                        Me.txtQuoteZip.Text = ""
                        Me.txtQuotePhone.Text = ""
                        Me.txtQuoteFax.Text = ""
                        Me.txtQuoteEmail.Text = ""
                        Me.txtQuoteWebsite.Text = ""

                        Me.txtquoteHeader.Text = "In reference to our phone conversation, we are pleased to " & _
                        "supply the following description and price quotation on the equipment we " & _
                        "discussed."

                        Me.txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment " & _
                         "is subject to prior sale.  If there is any additional information you " & _
                         "require, please do not hesitate to contact us.  We will be glad to send " & _
                         "more information for your review or set up an inspection at your " & _
                         "convenience.  Thank you for your consideration.  We look forward to " & _
                         "hearing from you soon."

                        Me.txtquoteSignature.Text = "Sincerely,"
                        sSubjectLine = ""
                    End If
                End If
            End If

            ' An id other than empty or "0" is placed in the subject. For example, prefix "Quote",
            ' id "57" and company box "ABC" give "Quote #57 - from ABC". The test is on
            ' globalClass.sCompanyName, but the text comes from txtQuoteCompany. With no id, the
            ' result is prefix & " - from " & company.
            If Len(iQuoteId) > 0 And Not (iQuoteId = "0") Then
                If Len(globalClass.sCompanyName) > 0 Then
                    sSubjectLine = sSubjectLine.ToString & " #" & iQuoteId.ToString & " - from " & Me.txtQuoteCompany.Text
                Else
                    sSubjectLine = sSubjectLine.ToString & " #" & iQuoteId.ToString & " - from vendor.example"
                End If
            Else
                sSubjectLine = sSubjectLine.ToString & " - from " & Me.txtQuoteCompany.Text
            End If

            Me.txtQuoteSubjectLine.Text = sSubjectLine.ToString

        Catch ex As Exception
            ' The fallback subject has no type prefix: "<id> from <company>" when an id is
            ' present, or "Email from <company>" when it is not.
            If Len(iQuoteId) > 0 And Not (iQuoteId = "0") Then
                If Len(globalClass.sCompanyName) > 0 Then
                    Me.txtQuoteSubjectLine.Text = iQuoteId.ToString & " from " & Me.txtQuoteCompany.Text
                Else
                    Me.txtQuoteSubjectLine.Text = iQuoteId.ToString & " from C-vendor.example"
                End If
            Else
                If Len(globalClass.sCompanyName) > 0 Then
                    Me.txtQuoteSubjectLine.Text = "Email from " & Me.txtQuoteCompany.Text
                Else
                    Me.txtQuoteSubjectLine.Text = "Email from vendor.example"
                End If
            End If
        Finally
            ' Drops the local DataSet reference on every exit path, including after an exception.
            If Not dv Is Nothing Then
                dv = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' While bLOAD is set, selection changes are ignored, so programmatic loading of the combo does
    ''' not reload the quote data.
    ''' </summary>
    Private Sub cboQuoteTemplate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuoteTemplate.SelectedValueChanged
        If bLOAD Then
            Exit Sub
        End If

        LoadQuoteData()
    End Sub

    Private Sub cboQuoteTemplate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuoteTemplate.Leave
        If bLOAD Then
            Exit Sub
        End If

        ' The quote is saved on leaving the combo only after a mouse click has flagged a template
        ' change and both bSAVE_cust and bSAVE_inv are true. The flag is cleared only once that
        ' save has run, so a blocked save is tried again on the next Leave.
        If bTEMPLATE_CHANGE = True Then
            If bSAVE_cust And bSAVE_inv Then
                'if we have saved both cust and inventory ok..
                pub_SaveQuote(False, False)
                bTEMPLATE_CHANGE = False
            End If
        End If
    End Sub

    Private Sub cboQuoteTemplate_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboQuoteTemplate.MouseClick
        ' Only a mouse click on the combo raises this flag in the code here. Keyboard selection
        ' alone does not set it, so it does not lead to a save on Leave.
        bTEMPLATE_CHANGE = True
    End Sub

    ''' <summary>
    ''' Inserts a new tbInventory row from the Quick Add boxes, saves its picture, and appends it to
    ''' the quote grid. It then recalculates that row and sets bSAVE_inv and the toolbar state from
    ''' the outcome.
    ''' </summary>
    Private Sub cmdQuickAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuickAdd.Click
        Dim bInsertOk As Boolean
        Dim _baseprice, rtnCurrItemId As Double
        Dim iInvCat As Long = 0
        Dim _manufacturer, _model, _serNum, _desc As String
        Dim iType As Long = 0

        _manufacturer = ""
        _model = ""
        _serNum = ""
        _desc = ""
        _baseprice = 0.0
        Dim strInsert As String = ""
        bInsertOk = False
        rtnCurrItemId = 0

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' A category is required. Exit Sub inside Try still runs the Finally block, so the
            ' toolbar and bDIRTY are re-evaluated with bSAVE_inv unchanged.
            If Me.C1cboQuickAdd_InvCat.SelectedValue Is Nothing Then
                iInvCat = 0
                MessageBox.Show("Please select a Category to add a 'Quick Add' item to the Price/Book." & vbCrLf & vbCrLf & "Please try again.", "Quote - Quick Add", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.C1cboQuickAdd_InvCat.Select()

                Exit Sub
            Else
                iInvCat = Me.C1cboQuickAdd_InvCat.SelectedValue
            End If

            ' A missing item type is stored as 0.
            If Me.C1cboQuickAdd_InvType.SelectedValue Is Nothing Then
                iType = 0
            Else
                iType = Me.C1cboQuickAdd_InvType.SelectedValue
            End If


            '--------------------------------------------------
            If Me.txt_QuickAdd_Manufacturer.Text Is Nothing Then
                _manufacturer = ""
            Else
                If Len(Me.txt_QuickAdd_Manufacturer.Text) > 0 Then
                    _manufacturer = Replace(Me.txt_QuickAdd_Manufacturer.Text.ToString, "'", "''", 1, -1, CompareMethod.Text)
                Else
                    _manufacturer = ""
                End If
            End If

            If Me.txt_QuickAdd_Model.Text Is Nothing Then
                _model = ""
            Else
                If Len(Me.txt_QuickAdd_Model.Text) > 0 Then
                    _model = Replace(Me.txt_QuickAdd_Model.Text.ToString, "'", "''", 1, -1, CompareMethod.Text)
                Else
                    _model = ""
                End If
            End If

            If Me.txt_QuickAdd_SerNum.Text Is Nothing Then
                _serNum = ""
            Else
                If Len(Me.txt_QuickAdd_SerNum.Text) > 0 Then
                    _serNum = Replace(Me.txt_QuickAdd_SerNum.Text.ToString, "'", "''", 1, -1, CompareMethod.Text)
                Else
                    _serNum = ""
                End If
            End If
            '--------------------------------------------------

            If Me.txt_QuickAdd_Desc.Text Is Nothing Then
                _desc = ""
            Else
                If Len(Me.txt_QuickAdd_Desc.Text) > 0 Then
                    _desc = Replace(Me.txt_QuickAdd_Desc.Text.ToString, "'", "''", 1, -1, CompareMethod.Text)
                Else
                    _desc = ""
                End If
            End If
            '--------------------------------------------------
            If Me.txt_QuickAdd_BasePrice.Text Is Nothing Then
                _baseprice = 0.0
            Else
                If Len(Me.txt_QuickAdd_BasePrice.Text) > 0 Then
                    ' The text is converted implicitly to Double. Non-numeric text throws, and the
                    ' outer Catch reports it and clears bSAVE_inv.
                    _baseprice = Me.txt_QuickAdd_BasePrice.Text.ToString
                Else
                    _baseprice = 0.0
                End If
            End If
            '--------------------------------------------------

            strInsert = "INSERT into tbInventory (" & _
                "subcat_id, nActive, quantity, onOrder, leadTime, reorderLevel" & _
                ", condition, status, cust_owner_id,  cust_soldto_id, price_GWC, price_New" & _
                ", price_Recondition, purchase_cost, soldto_cost" & _
                ", website_active, website_special,  cat_id, item_type" & _
                ", manufacturer, model, ser_num, [description], price_as_is" & _
                ", lastUpdated) " & _
                "VALUES " & _
                "(0, 1, 0, 0, 0, 0" & _
                ", 0, 4, 0, 0, 0, 0" & _
                ", 0, 0, 0, 0, 0" & _
                 ", " & iInvCat & ", " & iType & _
                 ", '" & _manufacturer & "'" & _
                 ", '" & _model & "'" & _
                 ", '" & _serNum & "'" & _
                 ", '" & _desc & "'" & _
                 ", " & _baseprice.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
                 ", '" & oGLOBAL_QUOTE.FormatDBDate(Now()) & "')"

            ' rtnCurrItemId is passed into the insert call and is then used as the new item's id
            ' for the picture save and the grid row.
            bInsertOk = globalClass.GetDataAndUpdate(strInsert, rtnCurrItemId, "INSERT", "tbInventory", False)

            ' A failed insert clears bSAVE_inv and leaves before anything is added to the grid.
            ' Finally then disables the toolbar commands.
            If bInsertOk = False Then
                bSAVE_inv = False
                MessageBox.Show("Problem inserting a 'Quick Add' item {1}." & vbCrLf & vbCrLf & _
                    "Please try again or contact support.", "Quote - Quick Add", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If

            Call uSub_Quote_QuickAdd_Picture_Save(rtnCurrItemId)

            Dim za As Integer = 0
            ' Subitem positions are what AddItemToQuoteGrid reads: id, base price, description,
            ' blank, model, serial number, five blanks, then manufacturer. Quotes that were
            ' doubled for SQL are restored to single quotes for display.
            Dim tmpList3 As New ListViewItem(CStr(rtnCurrItemId), 0)
            tmpList3.SubItems.Add(CStr(_baseprice))
            tmpList3.SubItems.Add(Replace(_desc, "''", "'", 1, -1, CompareMethod.Text))
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add(Replace(_model, "''", "'", 1, -1, CompareMethod.Text))
            tmpList3.SubItems.Add(Replace(_serNum, "''", "'", 1, -1, CompareMethod.Text))
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add("")
            tmpList3.SubItems.Add(Replace(_manufacturer, "''", "'", 1, -1, CompareMethod.Text))

            ' bEDIT is cleared before the add. The result of AddItemToQuoteGrid is stored in
            ' bInsertOk but is not checked afterwards.
            bEDIT = False
            bInsertOk = AddItemToQuoteGrid(tmpList3, False, "", False, -1, "")
            bSUCCESS = False

            ' The last grid row is treated as the item just added and is recalculated on its own
            ' before the grid is redrawn.
            za = DataSet_tbQuoteGrid21.Tables(0).Rows.Count - 1
            Me.Calculate_grid(za, False, "")
            Me.C1QuoteView2.Refresh()

            bSAVE_inv = True
        Catch ex As Exception
            bSAVE_inv = False
            MessageBox.Show("Problem inserting a 'Quick Add' item - " & ex.Message.ToString & vbCrLf & vbCrLf & _
                "Please try again or contact support.", "Quote - Quick Add", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default

            ' The four toolbar commands are enabled, and bDIRTY is set, only when both customer
            ' and inventory saves are flagged OK. Any other combination disables the commands and
            ' clears bDIRTY.
            If (bSAVE_cust And bSAVE_inv) = True Then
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
        End Try
    End Sub

End Class
