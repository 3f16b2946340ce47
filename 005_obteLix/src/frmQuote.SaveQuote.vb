Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Saves the quote on screen to tbQuotes, one row per grid item, and adds a row to
    ''' tbClientHistory. A new document gets a number and is inserted. An existing one has its rows
    ''' deleted and inserted again. After a successful save the print and email HTML files are
    ''' rebuilt, and a PDF is made when that box is checked. bSaveAudit applies only to existing
    ''' documents and is forced off for invoices and P.O.s. bSaveHistory is checked only on the
    ''' existing-document path; a new document always tries to insert its history row.
    ''' </summary>
    Public Sub pub_SaveQuote(Optional ByVal bSaveAudit As Boolean = True, Optional ByVal bSaveHistory As Boolean = True)

        'Save the QUOTE here to the tbQuotes table
        'Also Save to the Client History table 
        '---------------------

        Dim bInserted As Boolean = False
        ' Filled from txtInvoiceNumber only when lblInvoiced is visible and says "Invoice". It
        ' stays 0 for a plain quote. A non-zero value is written to the bInvoice column of every
        ' inserted row and narrows every lookup and delete for an existing document.
        Dim nInvoiceNum As Double = 0
        ' Decides between the new-document branch and the existing-document branch. For a plain
        ' quote it comes from the id label. For an invoice or P.O. it comes from the tbQuotes
        ' lookup further down.
        Dim bQuoteExists As Boolean = False
        ' Set the same way as nInvoiceNum but for a P.O. At most one of the two is non-zero,
        ' because the label checks are an If/ElseIf pair.
        Dim nPO_Number As Double = 0
        ' "C" means no customer and "P" means the grid has no items. An empty string means
        ' neither. The failure branch at the end of the method uses this code to choose its
        ' message.
        Dim sErrorType As String = ""
        ' The inventory id of the grid row being saved, or 0 when the cell is empty or null. On
        ' the existing-document path, pictures are saved only for rows where this is above 0.
        Dim nINV_ID As Long = 0
        Dim nRow As Integer = 0
        Dim bOK As Boolean = False
        Dim sMask As String = ""
        ' Receives the incremented last number when a new plain quote is numbered. It stays empty
        ' when no last number was stored, which makes the number fall back to "10000".
        Dim sQuoteMaxId As String = ""
        ' The status window is closed at every early Exit Sub and again in Finally, so it never
        ' outlives the call.
        Dim newfrmStatus As New frmStatus
        ' One timestamp for the whole save. Every item row's last_updated and every picture row
        ' share it.
        Dim sTimeStamp As String = ""
        ' Attachment text taken from txtAttachment_Quote, with single quotes doubled, for the
        ' sAttachments column.
        Dim sAttachments As String = ""
        ' Stored in nQuote_Template on each row and passed to CreateQuoteDocument. It is 0 when no
        ' template is selected.
        Dim nTemplateId As Integer = 0
        ' Read from C1cboSalesPerson for each row and written unquoted into nSalesPersonId, so it
        ' must be numeric.
        Dim nSalesPersonId As Integer = 0

        ' Header fields from the form's text boxes. They are read again for each grid row and
        ' repeated on every tbQuotes row of the document.
        Dim sAddress, sCity, sCompany, sEmail, sFax, sFooter, sHeader, sPhone, sSignature, sState, sSubject, sTitle, sWebsite, sZip As String
        Dim sSQL As String
        ' Written unquoted into client_id, into the history row and into the offline-status
        ' update. It is 0 when no customer is chosen, and in that case nothing is saved.
        Dim nCUST_ID As Long
        ' rsCheckQuote is used only for the invoice or P.O. existence check. rsAuditDelete and
        ' rsAuditInsert are used only in the audit step of an existing save.
        Dim rsCheckQuote, rsAuditDelete, rsAuditInsert As DataSet
        ' Passed to every GetDataAndUpdate call and reset to 0 before each one. The method never
        ' reads it afterwards.
        Dim nRecords As Double

        ' History-row fields filled from the totals query after the items are saved. When a lookup
        ' fails they fall back to empty strings and zeros.
        Dim sSalesPersonName As String = ""
        Dim sStatus As String = ""
        Dim sCloseDate As String = ""
        Dim nForecast As Double = 0
        Dim nExtendPrice As Double = 0
        Dim sEmailCC As String = ""
        Dim sEmailBCC As String = ""
        Dim sTime As String = ""

        Try

            ' Shows the wait cursor for the whole save. Finally puts the default cursor back on
            ' every exit, including exceptions.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            newfrmStatus.ShowMessage("Generating...  Please wait...", False)

            ' The document id starts as the label text. It is copied into the form field and into
            ' globalClass.bQUOTE_OPEN_ID so that other code sees which document is open.
            bQUOTE_OPEN_ID2 = lblQuoteId.Text
            globalClass.bQUOTE_OPEN_ID = bQUOTE_OPEN_ID2

            ' FormatDBTime and FormatDBDate shape the current time and date for the SQL strings.
            ' Joining them with a space gives the shared sTimeStamp.
            sTime = oGLOBAL_QUOTE.FormatDBTime(Now.ToShortTimeString())
            sTimeStamp = oGLOBAL_QUOTE.FormatDBDate(CStr(Now)) & " " & sTime

            ' CInt throws if the selected value is not numeric. The outer Catch then reports the
            ' error.
            If cboQuoteTemplate.SelectedValue IsNot Nothing Then
                nTemplateId = CInt(cboQuoteTemplate.SelectedValue)
            Else
                nTemplateId = 0
            End If

            ' Without any id text there is nothing to name the document by. The user is told, the
            ' label is reset to "0" and the method returns before touching the database.
            If Len(bQUOTE_OPEN_ID2) = 0 Then
                MessageBox.Show("There is not a valid document # in order to save.  Please try again.", "Quote - Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lblQuoteId.Text = "0"
                If newfrmStatus IsNot Nothing Then
                    newfrmStatus.Close()
                    newfrmStatus = Nothing
                End If
                Exit Sub
            End If

            ' CInt throws on non-numeric label text, which ends in the outer Catch. An empty label
            ' sets error "C" and leaves the id at 0.
            If Len(lblCustId.Text.ToString()) > 0 Then
                nCUST_ID = CInt(lblCustId.Text.ToString())
                sErrorType = ""
            Else
                nCUST_ID = 0
                sErrorType = "C"
            End If

            'check if the document belongs to a P.O. or to an Invoice
            If InStr(lblInvoiced.Text, "P.O.") > 0 And lblInvoiced.Visible Then
                ' Both branches need the label to be visible and to contain the exact word ("P.O."
                ' or "Invoice"). CDbl on the number box throws if it is not numeric.
                nPO_Number = CDbl(txtInvoiceNumber.Text)
                nInvoiceNum = 0
            ElseIf InStr(lblInvoiced.Text, "Invoice") > 0 And lblInvoiced.Visible Then
                nPO_Number = 0
                nInvoiceNum = CDbl(txtInvoiceNumber.Text)
            Else
                nPO_Number = 0
                nInvoiceNum = 0
                ' A plain quote counts as existing whenever its id is not "0". An empty id was
                ' already rejected above.
                If bQUOTE_OPEN_ID2 = "0" Or Len(bQUOTE_OPEN_ID2) = 0 Then
                    bQuoteExists = False
                Else
                    bQuoteExists = True
                End If
            End If

            ' For invoices and P.O.s, existence is found by a lookup instead. It matches rows with
            ' the same quote_id whose invoice or P.O. column equals the number or is NULL.
            If nInvoiceNum > 0 Or nPO_Number > 0 Then
                rsCheckQuote = New System.Data.DataSet
                If nInvoiceNum > 0 Then
                    sSQL = "SELECT TOP 1 id, quote_id, bINVOICE, bPURCHORDER FROM tbQuotes WHERE  quote_id = '" & lblQuoteId.Text & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) "
                Else
                    sSQL = "SELECT TOP 1 id, quote_id, bINVOICE, bPURCHORDER FROM tbQuotes WHERE  quote_id = '" & lblQuoteId.Text & "' AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                End If
                ' Only the success flag of GetDataIntoDataSet sets bQuoteExists. The returned rows
                ' are not read, and the dataset is dropped right after.
                bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuotes", rsCheckQuote, True)
                If bOK Then
                    bQuoteExists = True
                Else
                    bQuoteExists = False
                End If
                If rsCheckQuote IsNot Nothing Then
                    rsCheckQuote = Nothing
                End If
                sSQL = ""
            End If

            If sErrorType = "C" Then
                ' No customer: nothing is saved and no number is used; the message follows below.
                bSUCCESS = False
            ElseIf bQUOTE_OPEN_ID2 = "0" Or Not bQuoteExists Then
                '---------------------------------------------
                'NEW document
                '---------------------------------------------
                nRow = 0
                ' Only plain quotes get a new number. For an invoice or P.O. the branch skips
                ' numbering, and nQuoteId keeps the value the form already holds.
                If nInvoiceNum = 0 And nPO_Number = 0 Then
                    'get the next document number from the mask
                    If Len(globalClass.gQUOTE_MAX_ID) > 0 And Not (globalClass.gQUOTE_MAX_ID = "0") Then
                        ' Increments the last stored number held as text. For example, "10457"
                        ' becomes "10458" and is kept in sQuoteMaxId. CLng throws if the stored
                        ' value is not numeric.
                        globalClass.gQUOTE_MAX_ID = CStr(CLng(globalClass.gQUOTE_MAX_ID) + 1)
                        sQuoteMaxId = globalClass.gQUOTE_MAX_ID
                        If Len(globalClass.gQUOTE_MAX_ID) > 0 And (globalClass.gQUOTE_MAX_ID = "0") = False Then
                            globalClass.gQUOTE_MAX_ID = globalClass.gQUOTE_MAX_ID
                        Else
                            globalClass.gQUOTE_MAX_ID = ""
                        End If
                    Else
                        ' With no last number stored, the numbers start at 10000 (stored below).
                        globalClass.gQUOTE_MAX_ID = "10000"
                        ' Clearing the mask makes the next check pick the default mask
                        ' "NNNNN.<user id>.RR".
                        globalClass.gQUOTE_MASK = ""
                    End If

                    ' The mask is a template. NNNNN is the running number, the user id is placed
                    ' in the middle, RR is the revision, and YY or YYYY is the year where present.
                    If Len(globalClass.gQUOTE_MASK) = 0 Then
                        sMask = "NNNNN." & globalClass.sUserId & ".RR"
                    Else
                        ' The mask type tested here is whatever sMask holds at this point in the
                        ' method.
                        Dim sMaskType As String = sMask
                        If sMaskType = "NNNNN-UU-RR" Then
                            sMask = "NNNNN." & globalClass.sUserId & ".RR"
                        ElseIf sMaskType = "YY-NNNNN-UU-RR" Then
                            sMask = "YY.NNNNN." & globalClass.sUserId & ".RR"
                            ' Only the first "YY" is replaced, with the last two digits of the
                            ' current year. CompareMethod.Text makes the match case-insensitive.
                            sMask = Replace(sMask, "YY", Strings.Right(CStr(Year(Now)), 2), 1, 1, CompareMethod.Text)
                        ElseIf sMaskType = "YYYY-NNNNN-UU-RR" Then
                            sMask = "YYYY.NNNNN." & globalClass.sUserId & ".RR"
                            ' Same as the two-digit case, but the first "YYYY" gets the full
                            ' four-digit year.
                            sMask = Replace(sMask, "YYYY", CStr(Year(Now)), 1, 1, CompareMethod.Text)
                        Else
                            sMask = "NNNNN." & globalClass.sUserId & ".RR"
                        End If
                    End If

                    ' Worked example: sQuoteMaxId "10458" with user id 7 and the default mask
                    ' gives "10458.7.RR". The RR step below then turns it into "10458.7.01".
                    If Len(sQuoteMaxId) = 0 Then
                        nQuoteId = "10000"
                    Else
                        nQuoteId = sQuoteMaxId
                    End If
                    ' nQuoteId first holds the bare number. This Replace swaps it into the first
                    ' NNNNN of the mask, so nQuoteId becomes the full document number.
                    nQuoteId = Replace(sMask, "NNNNN", nQuoteId, 1, 1, CompareMethod.Text)
                    ' A new document always starts at revision "01". Only the first RR is
                    ' replaced.
                    If InStr(nQuoteId, "RR", CompareMethod.Text) > 0 Then
                        nQuoteId = Replace(nQuoteId, "RR", "01", 1, 1, CompareMethod.Text)
                    End If
                    ' The new number goes back into the label and the open-id field before any
                    ' insert. The catch handler and later code read the id from the label.
                    lblQuoteId.Text = nQuoteId
                    bQUOTE_OPEN_ID2 = nQuoteId
                    Application.DoEvents()
                End If

                ' bSUCCESS starts False, so an empty grid (error "P") or a failed first insert
                ' ends in the failure branch below.
                nRow = 0
                bSUCCESS = False
                If DataSet_tbQuoteGrid21.Tables(0).Rows.Count = 0 Then
                    sErrorType = "P"
                End If
                ' arrInvQuote gathers the inventory ids of all saved rows, separated by commas. It
                ' becomes the history details text, for example "Items are: 15,22,9".
                globalClass.arrInvQuote = ""

                Dim sPicId As String
                Dim arrPics() As String

                ' Each grid row becomes one tbQuotes row carrying the same quote id, customer and
                ' header fields. The loop does not run when the grid is empty.
                For nRow = 0 To DataSet_tbQuoteGrid21.Tables(0).Rows.Count - 1

                    ' A null or empty inv_id becomes 0 on this path, and the row is still
                    ' inserted.
                    If IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id")) Then
                        nINV_ID = 0
                    Else
                        If Len(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id")) > 0 Then
                            nINV_ID = CLng(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id").ToString())
                        Else
                            nINV_ID = 0
                        End If
                    End If
                    ' The raw inv_id text is kept separately from nINV_ID. This text is what goes
                    ' into arrInvQuote.
                    sInvQuote_ItemNum = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id").ToString()

                    ' Text columns share one pattern. Nothing or DBNull becomes "". Single quotes
                    ' are doubled so the value fits inside a quoted SQL literal; for example,
                    ' O'Brien becomes O''Brien.
                    If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num") Is Nothing Then
                        sInvQuote_ItemNum2 = ""
                    ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num")) Then
                        sInvQuote_ItemNum2 = ""
                    ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num")), "'", CompareMethod.Text) > 0 Then
                        sInvQuote_ItemNum2 = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                    Else
                        sInvQuote_ItemNum2 = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num").ToString()
                    End If

                    If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description") Is Nothing Then
                        sInvQuote_Description = ""
                    ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description")) Then
                        sInvQuote_Description = ""
                    ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description")), "'", CompareMethod.Text) > 0 Then
                        sInvQuote_Description = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                    Else
                        sInvQuote_Description = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description").ToString()
                    End If

                    ' The price is kept as raw text here. Below, blank or non-numeric text becomes
                    ' 0 before it is written unquoted into price_as_is.
                    sInvQuote_Price = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("price_as_is").ToString()

                    If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail") Is Nothing Then
                        sInvQuote_Detail = ""
                    ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail")) Then
                        sInvQuote_Detail = ""
                    ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail")), "'", CompareMethod.Text) > 0 Then
                        sInvQuote_Detail = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                    Else
                        sInvQuote_Detail = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail").ToString()
                    End If

                    If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model") IsNot Nothing Then
                        If IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model")) Then
                            sInvQuote_Model = ""
                        ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model")), "'", CompareMethod.Text) > 0 Then
                            sInvQuote_Model = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                        Else
                            sInvQuote_Model = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model").ToString()
                        End If
                    Else
                        sInvQuote_Model = ""
                    End If

                    If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum") Is Nothing Then
                        sInvQuote_SerNum = ""
                    ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum")) Then
                        sInvQuote_SerNum = ""
                    ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum")), "'", CompareMethod.Text) > 0 Then
                        sInvQuote_SerNum = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                    Else
                        sInvQuote_SerNum = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum").ToString()
                    End If

                    ' Only a positive purchase cost is kept. Zero, negative values and any value
                    ' whose comparison throws are stored as "0".
                    Try
                        If Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost")) Then
                            sInvQuote_Cost = IIf(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost") > 0, DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost"), "0")
                        Else
                            sInvQuote_Cost = "0"
                        End If
                    Catch ex As Exception
                        sInvQuote_Cost = "0"
                    End Try

                    ' Extended price follows the same rule as cost: positive values pass, anything
                    ' else becomes "0". The history totals later sum this column.
                    Try
                        If Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice")) Then
                            sInvQuote_ExtendPrice = IIf(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice") > 0, DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice"), "0")
                        Else
                            sInvQuote_ExtendPrice = "0"
                        End If
                    Catch ex As Exception
                        sInvQuote_ExtendPrice = "0"
                    End Try

                    ' A missing price modifier becomes "0" and a missing quantity becomes 1. Both
                    ' go through CDbl in the insert, so non-numeric values throw there.
                    sInvQuote_PriceMod = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPriceModifier")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPriceModifier"), "0")
                    sInvQuote_Quantity = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("quantity_quote")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("quantity_quote"), 1)

                    ' IIf evaluates both branches, so Replace runs even on a DBNull (whose
                    ' ToString is ""). VB's Replace returns Nothing for an empty input string,
                    ' which is why each of these fields is checked for Nothing afterwards.
                    sInvQuote_VendorPartNo = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendorPartNo")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendorPartNo").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sInvQuote_VendorPartNo Is Nothing Then sInvQuote_VendorPartNo = ""

                    sInvQuote_Vendor = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendor")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendor").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sInvQuote_Vendor Is Nothing Then sInvQuote_Vendor = ""

                    sInvQuote_ManufPartNo = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManufPartNo")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManufPartNo").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sInvQuote_ManufPartNo Is Nothing Then sInvQuote_ManufPartNo = ""

                    sInvQuote_Manuf = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManuf")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManuf").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sInvQuote_Manuf Is Nothing Then sInvQuote_Manuf = ""

                    ' A missing P.O. number becomes "0". It is written as a quoted string into
                    ' nPurchNo.
                    sInvQuote_PONum = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPurchNo")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPurchNo").ToString(), "0")
                    If sInvQuote_PONum Is Nothing Then sInvQuote_PONum = "0"

                    ' A missing order date defaults to today. The value is run through CDate and
                    ' reformatted as a short date, so text that cannot be parsed as a date throws
                    ' into the outer Catch.
                    sInvQuote_OrderDate = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sOrderDate")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sOrderDate").ToString(), FormatDateTime(Now, DateFormat.ShortDate))
                    If Len(sInvQuote_OrderDate) > 0 Then
                        sInvQuote_OrderDate = FormatDateTime(CDate(sInvQuote_OrderDate), DateFormat.ShortDate)
                    Else
                        sInvQuote_OrderDate = ""
                    End If

                    ' A boolean cell gives "True" or "False" from ToString. It is mapped to 1 or 0
                    ' for the unquoted bTax value.
                    sInvQuote_bTax = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bTax")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bTax").ToString(), "0")
                    If sInvQuote_bTax = "True" Then
                        sInvQuote_bTax = 1
                    Else
                        sInvQuote_bTax = 0
                    End If

                    ' Tax rate and ship edit default to "0" and pass through CDbl in the insert.
                    ' Ship cost and the weights are written as quoted strings instead.
                    sInvQuote_TaxRate = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nTax")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nTax").ToString(), "0")
                    sInvQuote_ShipCost = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nShipCost")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nShipCost").ToString(), "0")
                    sInvQuote_ShipEdit = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bShipEdit")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bShipEdit").ToString(), "0")

                    sInvQuote_UnitWeight = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sUnitWeight")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sUnitWeight").ToString(), "")
                    sInvQuote_ExtWeight = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sExtendWeight")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sExtendWeight").ToString(), "")

                    ' Status, close date and close percentage come from the form, not the grid
                    ' row. Every item row of the document gets the same values.
                    If C1cboQuoteStatus.Text IsNot Nothing Then
                        If Len(C1cboQuoteStatus.Text) > 0 Then
                            sInvQuote_Status = C1cboQuoteStatus.Text.ToString()
                        Else
                            sInvQuote_Status = ""
                        End If
                    Else
                        sInvQuote_Status = ""
                    End If

                    ' On this path an empty or missing close date falls back to the current date
                    ' and time. The block below then reduces it to a short date.
                    If dateProjClose.Text Is Nothing Then
                        sInvQuote_CloseDate = Now.ToString()
                    ElseIf Len(dateProjClose.Text) > 0 Then
                        sInvQuote_CloseDate = dateProjClose.Text.ToString()
                    Else
                        sInvQuote_CloseDate = Now.ToString()
                    End If

                    Try
                        If Len(sInvQuote_CloseDate) > 0 Then
                            sInvQuote_CloseDate = FormatDateTime(CDate(sInvQuote_CloseDate), DateFormat.ShortDate)
                        Else
                            sInvQuote_CloseDate = FormatDateTime(Now, DateFormat.ShortDate)
                        End If
                    Catch ex As Exception
                        sInvQuote_CloseDate = FormatDateTime(CDate(sInvQuote_CloseDate), DateFormat.ShortDate)
                    End Try

                    ' An empty close percentage becomes "0". It is written through CDbl into
                    ' quote_forecast_close, so other non-numeric text throws during the insert.
                    If C1cbo_ClosePercentage.Text IsNot Nothing Then
                        If Len(C1cbo_ClosePercentage.Text) > 0 Then
                            sInvQuote_ProjClosePercent = C1cbo_ClosePercentage.Text.ToString()
                        Else
                            sInvQuote_ProjClosePercent = "0"
                        End If
                    Else
                        sInvQuote_ProjClosePercent = "0"
                    End If

                    ' The user id is written unquoted into last_updated_userid, so it must be
                    ' numeric text.
                    sLastUpdatedBy = globalClass.sUserId.ToString()

                    ' sInvPics holds a comma-separated list of picture file names. It is read
                    ' inside its own Try so a missing column gives an empty list instead of
                    ' aborting the save.
                    Try
                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics") IsNot Nothing Then
                            sInvQuote_Pics = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics").ToString(), "")
                        Else
                            sInvQuote_Pics = ""
                        End If
                    Catch ex As Exception
                        sInvQuote_Pics = ""
                    End Try

                    ' An empty item number is stored as 0. It reaches both the history list and
                    ' the item_num literal.
                    If Len(sInvQuote_ItemNum) = 0 Then sInvQuote_ItemNum = 0
                    If Len(sInvQuote_ItemNum2) = 0 Then sInvQuote_ItemNum2 = 0
                    If Len(sInvQuote_Description) = 0 Then sInvQuote_Description = ""

                    ' Blank or non-numeric price text becomes 0, and anything else is converted
                    ' with CDbl. For example, "12.50" becomes 12.5. The value is then concatenated
                    ' unquoted into the SQL.
                    If Len(Trim(sInvQuote_Price)) = 0 Then
                        sInvQuote_Price = 0
                    ElseIf Not IsNumeric(sInvQuote_Price) Then
                        sInvQuote_Price = 0
                    Else
                        sInvQuote_Price = CDbl(sInvQuote_Price)
                    End If

                    If Len(Trim(sInvQuote_Cost)) = 0 Then
                        sInvQuote_Cost = 0
                    ElseIf Not IsNumeric(sInvQuote_Cost) Then
                        sInvQuote_Cost = 0
                    Else
                        sInvQuote_Cost = CDbl(sInvQuote_Cost)
                    End If

                    If Len(sInvQuote_Detail) = 0 Then sInvQuote_Detail = ""
                    If Len(sInvQuote_Model) = 0 Then sInvQuote_Model = ""
                    If Len(sInvQuote_SerNum) = 0 Then sInvQuote_SerNum = ""
                    If Len(sInvQuote_Pics) = 0 Then sInvQuote_Pics = ""

                    ' The first id starts the list and each later one is appended after a comma.
                    ' For example, "15" and then "22" give "15,22".
                    If Len(globalClass.arrInvQuote) = 0 Then
                        globalClass.arrInvQuote = sInvQuote_ItemNum
                    Else
                        globalClass.arrInvQuote = globalClass.arrInvQuote & "," & sInvQuote_ItemNum
                    End If

                    'the document header information
                    If txtQuoteSubjectLine.Text Is Nothing Then
                        sSubject = ""
                    ElseIf IsDBNull(txtQuoteSubjectLine.Text) Then
                        sSubject = ""
                    ElseIf InStr(txtQuoteSubjectLine.Text, "'", CompareMethod.Text) > 0 Then
                        sSubject = Replace(txtQuoteSubjectLine.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text)
                    Else
                        sSubject = txtQuoteSubjectLine.Text
                    End If

                    ' The remaining header fields use the IIf/Replace form. Replace's Nothing
                    ' result for empty text is turned back into "" right after each one.
                    sTitle = IIf(Not IsDBNull(txtQuote_Title.Text), Replace(txtQuote_Title.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sTitle Is Nothing Then sTitle = ""

                    If txtQuoteCompany.Text IsNot Nothing Then
                        If Not IsDBNull(txtQuoteCompany.Text) Then
                            If InStr(txtQuoteCompany.Text, "'", CompareMethod.Text) > 0 Then
                                sCompany = Replace(txtQuoteCompany.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text)
                            Else
                                sCompany = txtQuoteCompany.Text
                            End If
                        Else
                            sCompany = ""
                        End If
                    Else
                        sCompany = ""
                    End If

                    sAddress = IIf(Not IsDBNull(txtQuoteAddress.Text), Replace(txtQuoteAddress.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sAddress Is Nothing Then sAddress = ""
                    sCity = IIf(Not IsDBNull(txtQuoteCity.Text), Replace(txtQuoteCity.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sCity Is Nothing Then sCity = ""
                    sState = IIf(Not IsDBNull(txtQuoteState.Text), Replace(txtQuoteState.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sState Is Nothing Then sState = ""
                    sZip = IIf(Not IsDBNull(txtQuoteZip.Text), Replace(txtQuoteZip.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sZip Is Nothing Then sZip = ""
                    sPhone = IIf(Not IsDBNull(txtQuotePhone.Text), Replace(txtQuotePhone.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sPhone Is Nothing Then sPhone = ""
                    sFax = IIf(Not IsDBNull(txtQuoteFax.Text), Replace(txtQuoteFax.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sFax Is Nothing Then sFax = ""
                    sEmail = IIf(Not IsDBNull(txtQuoteEmail.Text), Replace(txtQuoteEmail.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sEmail Is Nothing Then sEmail = ""
                    sEmailCC = IIf(Not IsDBNull(txtEmail.Text), Replace(txtEmail.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sEmailCC Is Nothing Then sEmailCC = ""
                    sEmailBCC = IIf(Not IsDBNull(txtEmail2.Text), Replace(txtEmail2.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sEmailBCC Is Nothing Then sEmailBCC = ""
                    sWebsite = IIf(Not IsDBNull(txtQuoteWebsite.Text), Replace(txtQuoteWebsite.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sWebsite Is Nothing Then sWebsite = ""
                    sHeader = IIf(Not IsDBNull(txtquoteHeader.Text), Replace(txtquoteHeader.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sHeader Is Nothing Then sHeader = ""
                    sFooter = IIf(Not IsDBNull(txtquoteFooter.Text), Replace(txtquoteFooter.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sFooter Is Nothing Then sFooter = ""
                    sSignature = IIf(Not IsDBNull(txtquoteSignature.Text), Replace(txtquoteSignature.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sSignature Is Nothing Then sSignature = ""

                    ' CInt throws on a non-numeric selected value. No selection stores 0.
                    If C1cboSalesPerson.SelectedValue IsNot Nothing Then
                        nSalesPersonId = CInt(C1cboSalesPerson.SelectedValue)
                    Else
                        nSalesPersonId = 0
                    End If

                    ' The attachments text follows the same doubled-quote and Nothing-to-empty
                    ' handling as the header fields.
                    sAttachments = IIf(IsDBNull(txtAttachment_Quote.Text) <= 0, Replace(txtAttachment_Quote.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                    If sAttachments Is Nothing Then sAttachments = ""

                    ' Each row is written with active = 1 and sOfflineStatus 'A'. Both bPurchOrder
                    ' and bInvoice get their numbers, one of which is 0. date_created is the
                    ' current date because the document is new.
                    sSQL = "INSERT INTO tbQuotes (inv_id, quote_id, client_id, item_num, [description], [detail], [model], serialnum, price_as_is, [active],  nQuantity, nPriceModifier, bTax, nTax, nExtendPrice, " _
                        & "sVendorPartNo, sVendor, sManufPartNo, sManuf, nShipCost, bShipEdit,  nPurchNo, sOrderDate, sUnitWeight, sExtendWeight, purchase_cost,  bPurchOrder, bInvoice, quote_status, quote_proj_close, quote_forecast_close,  " _
                        & "nSalesPersonId, sAttachments, sQuoteTitle, sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteEmailCC, sQuoteEmailBCC, sQuoteWebsite, " _
                        & "sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, last_updated_userid, last_updated, date_created, nQuote_Template, sOfflineStatus) VALUES(" _
                        & CInt(nINV_ID) & " , '" & nQuoteId & "', " & nCUST_ID & " , '" _
                        & sInvQuote_ItemNum2 & "' , '" & sInvQuote_Description & "' , '" & sInvQuote_Detail & "', '" & sInvQuote_Model & "' , '" & sInvQuote_SerNum & "', " _
                        & sInvQuote_Price & ", 1, " & CDbl(sInvQuote_Quantity) & " , " & CDbl(sInvQuote_PriceMod) & " , " & sInvQuote_bTax & " , " & CDbl(sInvQuote_TaxRate) & " , " & CDbl(sInvQuote_ExtendPrice) & " , '" _
                        & sInvQuote_VendorPartNo & "' , '" & sInvQuote_Vendor & "' , '" & sInvQuote_ManufPartNo & "' , '" & sInvQuote_Manuf & "' , '" _
                        & Replace(CStr(sInvQuote_ShipCost), "'", "''") & "' , " & CDbl(sInvQuote_ShipEdit) & " , '" & Replace(CStr(sInvQuote_PONum), "'", "''") & "' , '" & oGLOBAL_QUOTE.FormatDBDate(sInvQuote_OrderDate) & "' , '" & Replace(CStr(sInvQuote_UnitWeight), "'", "''") & "' , '" _
                        & Replace(CStr(sInvQuote_ExtWeight), "'", "''") & "' , " & CDbl(sInvQuote_Cost) & ", " & nPO_Number & ", " & nInvoiceNum & ", '" & Replace(sInvQuote_Status, "'", "''") & "' , '" _
                        & oGLOBAL_QUOTE.FormatDBDate(sInvQuote_CloseDate) & "' , " & CDbl(sInvQuote_ProjClosePercent) & " , " & nSalesPersonId & " , '" & sAttachments & "' , '" _
                        & sTitle & "' , '" & sSubject & "' , '" & sCompany & "' , '" & sAddress & "' , '" & sCity & "' , '" & sState & "' , '" & sZip & "' , '" & sPhone & "' , '" & sFax & "' , '" _
                        & sEmail & "' , '" & sEmailCC.ToString() & "' , '" & sEmailBCC.ToString() & "' , '" & sWebsite & "' , '" & sHeader & "' , '" & sFooter & "' , '" _
                        & sSignature & "' , " & sLastUpdatedBy & " , '" & sTimeStamp.ToString() & "', '" & oGLOBAL_QUOTE.FormatDBDate(CStr(Now)) & "', " & nTemplateId & ", 'A')"

                    nRecords = 0
                    ' The success flag of GetDataAndUpdate is the only result used. nRecords is
                    ' not read.
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                    If bOK Then
                        bInserted = True
                    Else
                        bInserted = False
                    End If
                    Application.DoEvents()

                    ' A failed insert ends the loop at once and marks the save as failed. Rows
                    ' already inserted for this document stay in the table.
                    If Not bInserted Then
                        MessageBox.Show("Document Error - inserting Inventory into database.  Please try again.", "Saving Quoted Inventory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        bSUCCESS = False
                        Exit For
                    End If

                    bInserted = False
                    ' The revision field gets "02" only when it is empty. A value that is already
                    ' set is left alone.
                    bSUCCESS = True
                    If Len(bREV_NUMBER) = 0 Then
                        bREV_NUMBER = "02"
                    End If

                    'save the pictures of the item
                    If Len(sInvQuote_Pics) > 0 Then
                        ' sPicId is reset once per item, not once per picture. A name with neither
                        ' extension leaves the value from the previous name in place.
                        sPicId = ""
                        arrPics = Split(sInvQuote_Pics, ",")
                        For nPic As Integer = 0 To UBound(arrPics)
                            If InStr(arrPics(nPic), ".jpg", CompareMethod.Text) > 0 Then
                                sPicId = Replace(arrPics(nPic), ".jpg", "", 1, 1, CompareMethod.Text)
                            ElseIf InStr(arrPics(nPic), ".gif", CompareMethod.Text) > 0 Then
                                sPicId = Replace(arrPics(nPic), ".gif", "", 1, 1, CompareMethod.Text)
                            End If

                            If Len(sPicId) > 0 Then
                                ' CLng throws on an id that is not numeric, which ends in the
                                ' outer Catch. Only positive ids are inserted, and the result of
                                ' each picture insert is not checked.
                                If CLng(sPicId) > 0 Then
                                    sSQL = "INSERT INTO tbQuotesPictures (inventory_id, pic_id, picture_name, quote_id, last_updated) VALUES (" _
                                        & CInt(nINV_ID) & " , " & CLng(sPicId) & " , '" & Replace(arrPics(nPic).ToString(), "'", "''") & "' , '" & nQuoteId & "', '" & sTimeStamp.ToString() & "')"
                                    nRecords = 0
                                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                                End If
                            Else
                                ' Reached when sPicId is still empty, meaning no earlier name in
                                ' this item's list had a .jpg or .gif extension.
                                MessageBox.Show("The picture file name is too long.  Please check your Inventory record to make sure that there are valid file name extentsions saved for Item # " & nINV_ID.ToString() & "." & vbCrLf & vbCrLf & "For example, the picture must have a valid .JPG or .GIF file extension in the name." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Attaching picture to Quote {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Next
                    End If

                Next

                ' Runs only after every grid row was inserted. bSUCCESS is set again from the
                ' history insert alone.
                If bSUCCESS Then
                    'insert the history record for the new document
                    bSUCCESS = False
                    ' The history row records the current user, the fixed type id 4, a title with
                    ' the new document number and the comma list of item ids.
                    Dim nEmployeeId As Integer = CInt(globalClass.sUserId)
                    Dim nTypeId As Integer = 4
                    Dim sDateCreated As String = oGLOBAL_QUOTE.FormatDBDate(CStr(Now)) & " " & oGLOBAL_QUOTE.FormatDBTime(CStr(Now))
                    Dim sHistoryTitle As String = "Generated document # " & nQuoteId.ToString()
                    Dim sHistoryDetails As String = "Items are: " & globalClass.arrInvQuote
                    Dim rsTotal As DataSet = New System.Data.DataSet

                    ' Adds up the rows just inserted for this document. nExtendPrice is summed;
                    ' for example, rows of 100, 250 and 50 give 400. The other columns use Max,
                    ' since every row carries the same header values.
                    sSQL = "SELECT t1.quote_id, Sum(t1.nExtendPrice) AS nExtendPrice,  Max(t1.nSalesPersonId) AS nSalesPersonId, Max(t1.quote_status) AS quote_status,  Max(t1.quote_proj_close) AS quote_proj_close, Max(t1.quote_forecast_close) AS quote_forecast_close FROM  tbQuotes t1  WHERE t1.quote_id = '" & bQUOTE_OPEN_ID2 & "'  GROUP by t1.quote_id "
                    bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuoteTotal", rsTotal, True)
                    If bOK Then
                        ' The first row of the first table is read directly. The status text has
                        ' its single quotes doubled again before it is placed in the history
                        ' literal.
                        If Not IsDBNull(rsTotal.Tables(0).Rows(0)("quote_status")) Then
                            sStatus = Replace(CStr(rsTotal.Tables(0).Rows(0)("quote_status")), "'", "''")
                        Else
                            sStatus = ""
                        End If
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("quote_proj_close")) Then
                            sCloseDate = ""
                        Else
                            sCloseDate = oGLOBAL_QUOTE.FormatDBDate(CStr(rsTotal.Tables(0).Rows(0)("quote_proj_close")))
                        End If
                        If Not IsDBNull(rsTotal.Tables(0).Rows(0)("quote_forecast_close")) Then
                            nForecast = CDbl(rsTotal.Tables(0).Rows(0)("quote_forecast_close"))
                        Else
                            nForecast = 0
                        End If
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("nExtendPrice")) Then
                            nExtendPrice = 0
                        Else
                            nExtendPrice = CDbl(rsTotal.Tables(0).Rows(0)("nExtendPrice"))
                        End If

                        ' A null or non-positive sales person id gives an empty name. Otherwise
                        ' the name is looked up in tbSalesPersons, reusing rsTotal after clearing
                        ' it.
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("nSalesPersonId")) Then
                            sSalesPersonName = ""
                        ElseIf rsTotal.Tables(0).Rows(0)("nSalesPersonId") <= 0 Then
                            sSalesPersonName = ""
                        Else
                            sSQL = "SELECT  t2.id, RTrim(t2.sFirstName) + ' ' + RTrim(t2.sLastName) AS sName  FROM tbSalesPersons t2 WHERE t2.id=" & rsTotal.Tables(0).Rows(0)("nSalesPersonId")
                            If rsTotal IsNot Nothing Then
                                rsTotal.Clear()
                            End If
                            bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuoteTotal", rsTotal, True)
                            If bOK Then
                                If IsDBNull(rsTotal.Tables(0).Rows(0)("sName")) Then
                                    sSalesPersonName = ""
                                Else
                                    sSalesPersonName = Replace(CStr(rsTotal.Tables(0).Rows(0)("sName")), "'", "''")
                                End If
                            Else
                                sSalesPersonName = ""
                            End If
                        End If
                    Else
                        sSalesPersonName = ""
                        sStatus = ""
                        sCloseDate = ""
                        nForecast = 0
                        nExtendPrice = 0
                    End If

                    If rsTotal IsNot Nothing Then
                        rsTotal = Nothing
                    End If
                    bOK = False

                    ' An empty close date is stored as SQL NULL. A non-empty one is stored as a
                    ' quoted date.
                    If Len(sCloseDate) <> 0 Then
                        sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done,  sName, quote_status, quote_proj_close, quote_forecast_close, nExtendPrice) VALUES(" _
                            & CInt(nCUST_ID) & " , " & nEmployeeId & " , '" & nQuoteId & "' , " & nTypeId & " , '" & sHistoryTitle & "', '" & sHistoryDetails & "', '" & sDateCreated _
                            & "',1,  '" & sSalesPersonName & "',  '" & sStatus & "',  '" & sCloseDate & "', " & nForecast & ", " & nExtendPrice & " )"
                    Else
                        sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done,  sName, quote_status, quote_proj_close, quote_forecast_close, nExtendPrice) VALUES(" _
                            & CInt(nCUST_ID) & " , " & nEmployeeId & " , '" & nQuoteId & "' , " & nTypeId & " , '" & sHistoryTitle & "', '" & sHistoryDetails & "', '" & sDateCreated _
                            & "',1,  '" & sSalesPersonName & "',  '" & sStatus & "',  NULL, " & nForecast & ", " & nExtendPrice & " )"
                    End If

                    nRecords = 0
                    ' This is the one insert called with True as the last argument; the item and
                    ' picture inserts pass False.
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", True)
                    If bOK Then
                        bSUCCESS = True
                    Else
                        MessageBox.Show("Problem inserting History item for document into database.", "Quote - Inserting History item", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bSUCCESS = False
                    End If

                    ' The new last number is saved to refQuoteMax_Mask only after the history row
                    ' succeeds, so the next document continues from it. For invoices and P.O.s the
                    ' value written is the unchanged one.
                    If bSUCCESS Then
                        If Len(globalClass.gQUOTE_MAX_ID) > 0 Then
                            sSQL = "UPDATE refQuoteMax_Mask SET nMax = " & globalClass.gQUOTE_MAX_ID
                            nRecords = 0
                            bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                        End If

                        'create the print and email files
                        Dim sPrintFile As String = ""
                        Dim sEmailFile As String = ""
                        Dim bPrintOK As Boolean
                        ' File names are built from the document number. For example, "10458.7.01"
                        ' gives "q-10458.7.01_Print.HTM" and "q-10458.7.01_Email.HTM" in tmpPATH.
                        sPrintFile = "q-" & nQuoteId.ToString() & "_Print.HTM"
                        sEmailFile = "q-" & nQuoteId.ToString() & "_Email.HTM"

                        ' If the first attempt fails, a second one runs with bUSETEMPLATE set to
                        ' True, and the flag is reset right after. If both fail, the user is told
                        ' and the method returns. The database rows stay saved, but the dirty flag
                        ' is not updated.
                        bPrintOK = Me.CreateQuoteDocument(tmpPATH & sPrintFile, tmpPATH & sEmailFile, nQuoteId.ToString(), 0, nTemplateId)
                        globalClass.sQuotePath = tmpPATH & sPrintFile
                        If Not bPrintOK Then
                            bUSETEMPLATE = True
                            bPrintOK = CreateQuoteDocument(tmpPATH & sPrintFile, tmpPATH & sEmailFile, nQuoteId.ToString(), 0, nTemplateId)
                            bUSETEMPLATE = False
                            If Not bPrintOK Then
                                MessageBox.Show("Problem with the template selected for creating document #" & nQuoteId.ToString() & " in order to print.  Please select the Default Template and try again.", "Quote - Error creating print file", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                If newfrmStatus IsNot Nothing Then
                                    newfrmStatus.Close()
                                    newfrmStatus = Nothing
                                End If
                                Exit Sub
                            End If
                        End If

                        ' The PDF is built from the print HTML. On failure the checkbox is cleared
                        ' and the method returns before the reminder and success steps.
                        If checkbox_PDF.Checked Then
                            bPrintOK = gbPROC_CREATE_PDF_CHILD(tmpPATH & sPrintFile)
                            If Not bPrintOK Then
                                MessageBox.Show("Problem generating PDF attachment for #" & nQuoteId.ToString() & ".  The document will still preview and print.  Please continue., PDF file did not generate.", "Quote - Error creating PDF file", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                checkbox_PDF.Checked = False
                                If newfrmStatus IsNot Nothing Then
                                    newfrmStatus.Close()
                                    newfrmStatus = Nothing
                                End If
                                Exit Sub
                            End If
                            checkbox_PDF.Checked = True
                        End If

                        Dim sMsg As String = ""
                        Dim sReminder As String = ""
                        Dim sAppointmentId As String = ""
                        Dim notePopup As Form
                        ' When the reminder box is checked, AddAppointment returns a text. An
                        ' empty text means no reminder message. "EDIT_REMINDER" means a reminder
                        ' already exists, and any other text is shown with the success note.
                        If chkReminder.Checked Then
                            sReminder = Me.AddAppointment(sAppointmentId, nCUST_ID)
                        End If

                        If Len(sReminder) > 0 Then
                            ' For an existing reminder the user may open the calendar on it.
                            ' sAppointmentId, as it stands after AddAppointment, is what
                            ' OpenChildForm receives.
                            If sReminder = "EDIT_REMINDER" Then
                                Dim nAnswer As DialogResult
                                nAnswer = MessageBox.Show("Successfully saved document #" & bQUOTE_OPEN_ID2 & "." & vbCrLf & vbCrLf & "There is already a reminder scheduled for [" & nQuoteId.ToString() & "] .  Would you like to edit this appointment?", "Quote - Save Successful [Edit Reminder]", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If nAnswer = DialogResult.Yes Then
                                    Dim newfrmCalendar As frmCalendar1
                                    newfrmCalendar = New frmCalendar1()
                                    newfrmCalendar = globalClass.frm_Main.OpenChildForm("Calendar", "Open", sAppointmentId, "")
                                End If
                            Else
                                sMsg = "Successfully saved document #" & bQUOTE_OPEN_ID2 & "." & vbCrLf & vbCrLf & sReminder.ToString()
                                notePopup = NotificationWindow1.Notify(sMsg.ToString())
                                If notePopup IsNot Nothing Then
                                    notePopup = Nothing
                                End If
                            End If
                            ' When the app is not online, the client is marked 'M' in
                            ' tbClientInfo. The final success block below makes the same update
                            ' again.
                            If Not globalClass.gCHECK_ONLINE Then
                                sSQL = "UPDATE tbClientInfo SET sOfflineStatus = 'M' WHERE id = " & CInt(nCUST_ID)
                                nRecords = 0
                                bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                            End If
                        Else
                            sMsg = "Successfully saved document #" & nQuoteId.ToString() & "."
                            notePopup = NotificationWindow1.Notify(sMsg.ToString())
                            If notePopup IsNot Nothing Then
                                notePopup = Nothing
                            End If
                            If Not globalClass.gCHECK_ONLINE Then
                                sSQL = "UPDATE tbClientInfo SET sOfflineStatus = 'M' WHERE id = " & CInt(nCUST_ID)
                                nRecords = 0
                                bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                            End If
                        End If
                    Else
                        ' The history insert failed here. The items are saved, but the ids are
                        ' cleared before the error message is shown.
                        nQuoteId = 0
                        bQUOTE_OPEN_ID2 = 0
                        MessageBox.Show("Error creating document #" & nQuoteId.ToString() & ".", "Quote - Error saving", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ' Reloads the grid so it shows the rows as they now stand in the database.
                    Refresh_QuoteGrid(True)
                End If

            Else
                '---------------------------------------------
                'EXISTING document - save the audit, delete and reinsert the items
                '---------------------------------------------
                globalClass.arrInvQuote = ""
                ' An existing document keeps its number. Its rows are replaced rather than
                ' renumbered.
                nQuoteId = bQUOTE_OPEN_ID2

                ' Invoices and P.O.s never get an audit copy, whatever the caller passed in.
                If nInvoiceNum > 0 Or nPO_Number > 0 Then
                    bSaveAudit = False
                End If

                ' The audit step deletes the document's old audit rows and copies its current
                ' tbQuotes and tbQuotesPictures rows into the audit tables. Only after that are
                ' the live rows deleted. Reversing this order would leave nothing to copy.
                If bSaveAudit Then
                    rsAuditDelete = New System.Data.DataSet
                    If rsAuditDelete IsNot Nothing Then
                        rsAuditDelete.Clear()
                    End If

                    sSQL = "SELECT id, quote_id, inv_id FROM tbQuotes WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                    rsAuditInsert = New System.Data.DataSet
                    If rsAuditInsert IsNot Nothing Then
                        rsAuditInsert.Clear()
                    End If

                    ' Only the success flag of this select is used. If it fails, the copy into the
                    ' audit tables is skipped, but the deletes below still run.
                    bOK = globalClass.GetDataIntoDataSet(sSQL, "tmpInsertQuoteAudit", rsAuditInsert, True)
                    If bOK Then
                        sSQL = "SELECT id FROM tbQuotes_Audit WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                        bOK = globalClass.GetDataIntoDataSet(sSQL, "tmpDeleteQuoteAudit", rsAuditDelete, True)
                        If bOK Then
                            sSQL = "DELETE FROM tbQuotes_Audit WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                            nRecords = 0
                            bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                        End If

                        ' INSERT ... SELECT * copies columns by position. tbQuotes_Audit must
                        ' therefore have the same column layout as tbQuotes.
                        sSQL = "INSERT INTO tbQuotes_Audit SELECT * FROM tbQuotes WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                        nRecords = 0
                        bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)

                        ' The pictures go into their audit table before they are deleted below.
                        sSQL = "INSERT INTO tbQuotesPictures_Audit SELECT * FROM tbQuotesPictures WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                        nRecords = 0
                        bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                    End If

                    ' Pictures are deleted before the items. Both deletes use the same quote id
                    ' and invoice/P.O. filter as the audit copy.
                    sSQL = "DELETE FROM tbQuotesPictures WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                    nRecords = 0
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)

                    sSQL = "DELETE FROM tbQuotes WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                    nRecords = 0
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)

                    ' bSaveAudit is always true inside this branch, so the result rests on the
                    ' item delete. up_GetQuoteRev is called only when that delete succeeded.
                    If bOK And bSaveAudit Then
                        If bOK Then
                            bSUCCESS = True
                        Else
                            bSUCCESS = False
                        End If
                        Me.up_GetQuoteRev(bREV, nQuoteId)
                    Else
                        bSUCCESS = False
                    End If
                Else
                    ' Without an audit, the items are deleted first and the pictures only if that
                    ' succeeds. A failed item delete shows a message and sets bSUCCESS to False,
                    ' but the loop below still runs.
                    sSQL = "DELETE FROM tbQuotes WHERE quote_id = '" & nQuoteId & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                    nRecords = 0
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                    If Not bOK Then
                        MessageBox.Show("Error updating Quote# " & nQuoteId.ToString() & " in database.  Please try again.", "Updating Quoted Inventory - Audit Information {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bSUCCESS = False
                    Else
                        sSQL = "DELETE FROM tbQuotesPictures WHERE quote_id = '" & nQuoteId.ToString() & "' AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                        nRecords = 0
                        bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                        If bOK Then
                            bSUCCESS = True
                        Else
                            bSUCCESS = False
                        End If
                    End If
                End If

                ' An empty grid sets error "P". The loop then inserts nothing, and bSUCCESS keeps
                ' the value from the delete step.
                If DataSet_tbQuoteGrid21.Tables(0).Rows.Count = 0 Then
                    sErrorType = "P"
                End If
                Application.DoEvents()

                Dim sPicId As String
                Dim arrPics() As String
                Dim rsPics As DataSet

                nRow = 0
                For nRow = 0 To DataSet_tbQuoteGrid21.Tables(0).Rows.Count - 1

                    ' A row with a null inv_id is skipped here and not inserted. bInserted is set
                    ' to True so the error check below does not treat the skip as a failure.
                    If IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id")) Then
                        nINV_ID = 0
                        bInserted = True
                    Else
                        If Len(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id")) > 0 Then
                            nINV_ID = CLng(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id").ToString())
                        Else
                            nINV_ID = 0
                        End If
                        sInvQuote_ItemNum = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("inv_id").ToString()

                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num") Is Nothing Then
                            sInvQuote_ItemNum2 = ""
                        ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num")) Then
                            sInvQuote_ItemNum2 = ""
                        ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num")), "'", CompareMethod.Text) > 0 Then
                            sInvQuote_ItemNum2 = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                        Else
                            sInvQuote_ItemNum2 = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("item_num").ToString()
                        End If

                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description") Is Nothing Then
                            sInvQuote_Description = ""
                        ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description")) Then
                            sInvQuote_Description = ""
                        ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description")), "'", CompareMethod.Text) > 0 Then
                            sInvQuote_Description = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                        Else
                            sInvQuote_Description = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("description").ToString()
                        End If

                        sInvQuote_Price = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("price_as_is").ToString()

                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail") Is Nothing Then
                            sInvQuote_Detail = ""
                        ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail")) Then
                            sInvQuote_Detail = ""
                        ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail")), "'", CompareMethod.Text) > 0 Then
                            sInvQuote_Detail = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                        Else
                            sInvQuote_Detail = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("detail").ToString()
                        End If

                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model") IsNot Nothing Then
                            If IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model")) Then
                                sInvQuote_Model = ""
                            ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model")), "'", CompareMethod.Text) > 0 Then
                                sInvQuote_Model = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                            Else
                                sInvQuote_Model = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("model").ToString()
                            End If
                        Else
                            sInvQuote_Model = ""
                        End If

                        If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum") Is Nothing Then
                            sInvQuote_SerNum = ""
                        ElseIf IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum")) Then
                            sInvQuote_SerNum = ""
                        ElseIf InStr(CStr(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum")), "'", CompareMethod.Text) > 0 Then
                            sInvQuote_SerNum = Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum").ToString(), "'", "''", 1, -1, CompareMethod.Text)
                        Else
                            sInvQuote_SerNum = DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("serialnum").ToString()
                        End If

                        ' Price, cost and the other item fields are prepared with the same rules
                        ' as on the new-document path.
                        Try
                            If Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice")) Then
                                sInvQuote_ExtendPrice = IIf(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice") > 0, DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nExtendPrice"), "0")
                            Else
                                sInvQuote_ExtendPrice = "0"
                            End If
                        Catch ex As Exception
                            sInvQuote_ExtendPrice = "0"
                        End Try

                        Try
                            If Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost")) Then
                                sInvQuote_Cost = IIf(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost") > 0, DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("purchase_cost"), "0")
                            Else
                                sInvQuote_Cost = "0"
                            End If
                        Catch ex As Exception
                            sInvQuote_Cost = "0"
                        End Try

                        sInvQuote_PriceMod = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPriceModifier")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPriceModifier").ToString(), "0")
                        sInvQuote_Quantity = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("quantity_quote")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("quantity_quote"), 1)

                        sInvQuote_VendorPartNo = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendorPartNo")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendorPartNo").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sInvQuote_VendorPartNo Is Nothing Then sInvQuote_VendorPartNo = ""

                        sInvQuote_Vendor = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendor")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sVendor").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sInvQuote_Vendor Is Nothing Then sInvQuote_Vendor = ""

                        sInvQuote_ManufPartNo = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManufPartNo")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManufPartNo").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sInvQuote_ManufPartNo Is Nothing Then sInvQuote_ManufPartNo = ""

                        sInvQuote_Manuf = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManuf")), Replace(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sManuf").ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sInvQuote_Manuf Is Nothing Then sInvQuote_Manuf = ""

                        sInvQuote_PONum = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPurchNo")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nPurchNo").ToString(), "0")
                        If sInvQuote_PONum Is Nothing Then sInvQuote_PONum = "0"

                        sInvQuote_OrderDate = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sOrderDate")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sOrderDate").ToString(), FormatDateTime(Now, DateFormat.ShortDate))
                        If Len(sInvQuote_OrderDate) > 0 Then
                            sInvQuote_OrderDate = FormatDateTime(CDate(sInvQuote_OrderDate), DateFormat.ShortDate)
                        Else
                            sInvQuote_OrderDate = ""
                        End If

                        sInvQuote_bTax = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bTax")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bTax").ToString(), "0")
                        If sInvQuote_bTax = "True" Then
                            sInvQuote_bTax = 1
                        Else
                            sInvQuote_bTax = 0
                        End If

                        sInvQuote_TaxRate = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nTax")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nTax").ToString(), "0")
                        sInvQuote_ShipCost = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nShipCost")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("nShipCost").ToString(), "0")
                        sInvQuote_ShipEdit = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bShipEdit")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("bShipEdit").ToString(), "0")

                        sInvQuote_UnitWeight = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sUnitWeight")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sUnitWeight").ToString(), "")
                        sInvQuote_ExtWeight = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sExtendWeight")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sExtendWeight").ToString(), "")

                        If C1cboQuoteStatus.Text IsNot Nothing Then
                            If Len(C1cboQuoteStatus.Text) > 0 Then
                                sInvQuote_Status = C1cboQuoteStatus.Text.ToString()
                            Else
                                sInvQuote_Status = ""
                            End If
                        Else
                            sInvQuote_Status = ""
                        End If

                        ' Unlike the new path, a missing close date becomes "" here and then the
                        ' current short date below. Text that CDate cannot parse throws into the
                        ' outer Catch.
                        Try
                            If dateProjClose.Text IsNot Nothing Then
                                If Len(dateProjClose.Text) > 0 Then
                                    sInvQuote_CloseDate = dateProjClose.Text.ToString()
                                Else
                                    sInvQuote_CloseDate = ""
                                End If
                            Else
                                sInvQuote_CloseDate = ""
                            End If
                        Catch ex As Exception
                            sInvQuote_CloseDate = ""
                        End Try

                        If Len(sInvQuote_CloseDate) > 0 Then
                            sInvQuote_CloseDate = FormatDateTime(CDate(sInvQuote_CloseDate), DateFormat.ShortDate)
                        Else
                            sInvQuote_CloseDate = FormatDateTime(Now, DateFormat.ShortDate)
                        End If

                        If C1cbo_ClosePercentage.Text Is Nothing Then
                            sInvQuote_ProjClosePercent = "0"
                        ElseIf Len(C1cbo_ClosePercentage.Text) > 0 Then
                            sInvQuote_ProjClosePercent = C1cbo_ClosePercentage.Text.ToString()
                        Else
                            sInvQuote_ProjClosePercent = "0"
                        End If

                        sLastUpdatedBy = globalClass.sUserId.ToString()

                        Try
                            If DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics") IsNot Nothing Then
                                sInvQuote_Pics = IIf(Not IsDBNull(DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics")), DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)("sInvPics").ToString(), "")
                            Else
                                sInvQuote_Pics = ""
                            End If
                        Catch ex As Exception
                            sInvQuote_Pics = ""
                        End Try

                        ' The id list is rebuilt from the current grid rows for the "Updated
                        ' document" history text.
                        If Len(globalClass.arrInvQuote) = 0 Then
                            globalClass.arrInvQuote = sInvQuote_ItemNum
                        Else
                            globalClass.arrInvQuote = globalClass.arrInvQuote & "," & sInvQuote_ItemNum
                        End If

                        If Len(sInvQuote_ItemNum) = 0 Then sInvQuote_ItemNum = 0
                        If Len(sInvQuote_ItemNum2) = 0 Then sInvQuote_ItemNum2 = 0
                        If Len(sInvQuote_Description) = 0 Then sInvQuote_Description = ""

                        If Len(Trim(sInvQuote_Price)) = 0 Then
                            sInvQuote_Price = 0
                        ElseIf Not IsNumeric(sInvQuote_Price) Then
                            sInvQuote_Price = 0
                        Else
                            sInvQuote_Price = CDbl(sInvQuote_Price)
                        End If

                        If Len(Trim(sInvQuote_Cost)) = 0 Then
                            sInvQuote_Cost = 0
                        ElseIf Not IsNumeric(sInvQuote_Cost) Then
                            sInvQuote_Cost = 0
                        Else
                            sInvQuote_Cost = CDbl(sInvQuote_Cost)
                        End If

                        If Len(sInvQuote_Detail) = 0 Then sInvQuote_Detail = ""
                        If Len(sInvQuote_Model) = 0 Then sInvQuote_Model = ""
                        If Len(sInvQuote_SerNum) = 0 Then sInvQuote_SerNum = ""

                        'the document header information
                        sSubject = IIf(Not IsDBNull(txtQuoteSubjectLine.Text), Replace(txtQuoteSubjectLine.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sSubject Is Nothing Then sSubject = ""
                        sTitle = IIf(Not IsDBNull(txtQuote_Title.Text), Replace(txtQuote_Title.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sTitle Is Nothing Then sTitle = ""
                        sCompany = IIf(Not IsDBNull(txtQuoteCompany.Text), Replace(txtQuoteCompany.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sCompany Is Nothing Then sCompany = ""
                        sAddress = IIf(Not IsDBNull(txtQuoteAddress.Text), Replace(txtQuoteAddress.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sAddress Is Nothing Then sAddress = ""
                        sCity = IIf(Not IsDBNull(txtQuoteCity.Text), Replace(txtQuoteCity.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sCity Is Nothing Then sCity = ""
                        sState = IIf(Not IsDBNull(txtQuoteState.Text), Replace(txtQuoteState.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sState Is Nothing Then sState = ""
                        sZip = IIf(Not IsDBNull(txtQuoteZip.Text), Replace(txtQuoteZip.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sZip Is Nothing Then sZip = ""
                        sPhone = IIf(Not IsDBNull(txtQuotePhone.Text), Replace(txtQuotePhone.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sPhone Is Nothing Then sPhone = ""
                        sFax = IIf(Not IsDBNull(txtQuoteFax.Text), Replace(txtQuoteFax.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sFax Is Nothing Then sFax = ""
                        sEmail = IIf(Not IsDBNull(txtQuoteEmail.Text), Replace(txtQuoteEmail.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sEmail Is Nothing Then sEmail = ""
                        sEmailCC = IIf(Not IsDBNull(txtEmail.Text), Replace(txtEmail.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sEmailCC Is Nothing Then sEmailCC = ""
                        sEmailBCC = IIf(Not IsDBNull(txtEmail2.Text), Replace(txtEmail2.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sEmailBCC Is Nothing Then sEmailBCC = ""
                        sWebsite = IIf(Not IsDBNull(txtQuoteWebsite.Text), Replace(txtQuoteWebsite.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sWebsite Is Nothing Then sWebsite = ""
                        sHeader = IIf(Not IsDBNull(txtquoteHeader.Text), Replace(txtquoteHeader.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sHeader Is Nothing Then sHeader = ""
                        sFooter = IIf(Not IsDBNull(txtquoteFooter.Text), Replace(txtquoteFooter.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sFooter Is Nothing Then sFooter = ""
                        sSignature = IIf(Not IsDBNull(txtquoteSignature.Text), Replace(txtquoteSignature.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sSignature Is Nothing Then sSignature = ""

                        ' CLng is used here where the new path uses CInt. The result goes into the
                        ' same Integer field.
                        If C1cboSalesPerson.SelectedValue IsNot Nothing Then
                            nSalesPersonId = CLng(C1cboSalesPerson.SelectedValue)
                        Else
                            nSalesPersonId = 0
                        End If

                        sAttachments = IIf(Not IsDBNull(txtAttachment_Quote.Text), Replace(txtAttachment_Quote.Text.ToString(), "'", "''", 1, -1, CompareMethod.Text), "")
                        If sAttachments Is Nothing Then sAttachments = ""

                        ' Same columns as the new-document insert. The one difference is that
                        ' date_created comes from lblDateCreated, so the rewritten rows keep the
                        ' document's original creation date.
                        sSQL = "INSERT INTO tbQuotes (inv_id, quote_id, client_id, item_num, [description], [detail], [model], serialnum, price_as_is, [active],  nQuantity, nPriceModifier, bTax, nTax, nExtendPrice, " _
                            & "sVendorPartNo, sVendor, sManufPartNo, sManuf, nShipCost, bShipEdit,  nPurchNo, sOrderDate, sUnitWeight, sExtendWeight, purchase_cost,  bPurchOrder, bInvoice, quote_status, quote_proj_close, quote_forecast_close,  " _
                            & "nSalesPersonId, sAttachments, sQuoteTitle, sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteEmailCC, sQuoteEmailBCC, sQuoteWebsite, " _
                            & "sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, last_updated_userid, last_updated, date_created, nQuote_Template, sOfflineStatus) VALUES(" _
                            & CInt(nINV_ID) & " , '" & nQuoteId & "', " & nCUST_ID & " , '" _
                            & sInvQuote_ItemNum2 & "' , '" & sInvQuote_Description & "' , '" & sInvQuote_Detail & "', '" & sInvQuote_Model & "' , '" & sInvQuote_SerNum & "', " _
                            & sInvQuote_Price & ", 1, " & CDbl(sInvQuote_Quantity) & " , " & CDbl(sInvQuote_PriceMod) & " , " & sInvQuote_bTax & " , " & CDbl(sInvQuote_TaxRate) & " , " & CDbl(sInvQuote_ExtendPrice) & " , '" _
                            & sInvQuote_VendorPartNo & "' , '" & sInvQuote_Vendor & "' , '" & sInvQuote_ManufPartNo & "' , '" & sInvQuote_Manuf & "' , '" _
                            & Replace(CStr(sInvQuote_ShipCost), "'", "''") & "' , " & CDbl(sInvQuote_ShipEdit) & " , '" & Replace(CStr(sInvQuote_PONum), "'", "''") & "' , '" & oGLOBAL_QUOTE.FormatDBDate(sInvQuote_OrderDate) & "' , '" & Replace(CStr(sInvQuote_UnitWeight), "'", "''") & "' , '" _
                            & Replace(CStr(sInvQuote_ExtWeight), "'", "''") & "' , " & CDbl(sInvQuote_Cost) & " , " & nPO_Number & " , " & nInvoiceNum & " , '" & Replace(sInvQuote_Status, "'", "''") & "' , '" _
                            & oGLOBAL_QUOTE.FormatDBDate(sInvQuote_CloseDate) & "' , " & CDbl(sInvQuote_ProjClosePercent) & " , " & nSalesPersonId & " , '" & sAttachments & "' , '" _
                            & sTitle & "' , '" & sSubject & "' , '" & sCompany & "' , '" & sAddress & "' , '" & sCity & "' , '" & sState & "' , '" & sZip & "' , '" & sPhone & "' , '" & sFax & "' , '" _
                            & sEmail & "' , '" & sEmailCC.ToString() & "' , '" & sEmailBCC.ToString() & "' , '" & sWebsite & "' , '" & sHeader & "' , '" & sFooter & "' , '" _
                            & sSignature & "' , " & sLastUpdatedBy & " , '" & sTimeStamp.ToString() & "', '" & oGLOBAL_QUOTE.FormatDBDate(lblDateCreated.Text) & "', " & nTemplateId & ", 'A')"

                        nRecords = 0
                        bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                        If Not bOK Then
                            bInserted = False
                        Else
                            bInserted = True
                        End If
                    End If

                    Application.DoEvents()

                    ' The first failed insert ends the loop and marks the save as failed. Rows
                    ' inserted earlier in this loop remain.
                    If Not bInserted Then
                        MessageBox.Show("Error updating Document # " & bQUOTE_OPEN_ID2 & " in database.  Please try again.", "Updating Quoted Inventory document table", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bSUCCESS = False
                        bInserted = False
                        Exit For
                    End If

                    ' bSUCCESS is set True only after inserting a row with a positive inventory
                    ' id. Rows with an id of 0 are inserted without pictures and do not change
                    ' bSUCCESS.
                    If bInserted And nINV_ID > 0 Then
                        bInserted = False
                        bSUCCESS = True

                        'save the pictures of the item
                        If Len(sInvQuote_Pics) > 0 Then
                            sPicId = ""
                            arrPics = Split(sInvQuote_Pics, ",")
                            rsPics = New System.Data.DataSet

                            ' Before the item's pictures are added again, its existing picture
                            ' rows for this document are read. They are deleted only when there is
                            ' more than one.
                            sSQL = "SELECT id, pic_id, inventory_id FROM tbQuotesPictures WHERE quote_id = '" & nQuoteId.ToString() & "' AND inventory_id = " & CInt(nINV_ID) & " AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                            bOK = globalClass.GetDataIntoDataSet(sSQL, "checkPics", rsPics, True)
                            If bOK Then
                                If rsPics.Tables(0).Rows.Count > 1 Then
                                    sSQL = "DELETE FROM tbQuotesPictures WHERE quote_id = '" & nQuoteId.ToString() & "' AND inventory_id = " & CInt(nINV_ID) & " AND (bINVOICE = " & nInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & nPO_Number & " OR bPURCHORDER IS NULL) "
                                    nRecords = 0
                                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                                End If
                            End If

                            If rsPics IsNot Nothing Then
                                rsPics = Nothing
                            End If

                            ' The picture ids are derived and inserted the same way as for a new
                            ' document, such as "123.gif" giving 123.
                            For nPic As Integer = 0 To UBound(arrPics)
                                If InStr(arrPics(nPic), ".jpg", CompareMethod.Text) > 0 Then
                                    sPicId = Replace(arrPics(nPic), ".jpg", "", 1, 1, CompareMethod.Text)
                                ElseIf InStr(arrPics(nPic), ".gif", CompareMethod.Text) > 0 Then
                                    sPicId = Replace(arrPics(nPic), ".gif", "", 1, 1, CompareMethod.Text)
                                End If

                                If Len(sPicId) > 0 Then
                                    If CLng(sPicId) > 0 Then
                                        sSQL = "INSERT INTO tbQuotesPictures (inventory_id, pic_id, picture_name, quote_id, last_updated) VALUES (" _
                                            & CInt(nINV_ID) & " , " & CLng(sPicId) & " , '" & Replace(arrPics(nPic).ToString(), "'", "''") & "' , '" & nQuoteId.ToString() & "', '" & sTimeStamp.ToString() & "')"
                                        nRecords = 0
                                        bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                                    End If
                                Else
                                    MessageBox.Show("The picture file name is too long.  Please check your Inventory record to make sure that there are valid file name extentsions saved for Item # " & nINV_ID.ToString() & "." & vbCrLf & vbCrLf & "For example, the picture must have a valid .JPG or .GIF file extension in the name." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Attaching picture to document {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            Next
                        End If
                    End If

                Next

                ' The caller can skip the history row with bSaveHistory. Then bSUCCESS keeps the
                ' value from the item loop and the files are still rebuilt.
                If bSUCCESS And bSaveHistory Then
                    'insert the history record for the updated document
                    bSUCCESS = False
                    Dim nEmployeeId As Integer = CInt(globalClass.sUserId)
                    Dim nTypeId As Integer = 4
                    Dim sDateCreated As String = oGLOBAL_QUOTE.FormatDBDate(CStr(Now)) & " " & oGLOBAL_QUOTE.FormatDBTime(CStr(Now))
                    Dim sHistoryTitle As String = "Updated document # " & bQUOTE_OPEN_ID2.ToString()
                    Dim sHistoryDetails As String = "Items are: " & globalClass.arrInvQuote
                    Dim rsTotal As DataSet = New System.Data.DataSet

                    ' Same totals query as for a new document: extended prices are summed, and the
                    ' other columns take Max across the document's rows.
                    sSQL = "SELECT t1.quote_id, Sum(t1.nExtendPrice) AS nExtendPrice,  Max(t1.nSalesPersonId) AS nSalesPersonId, Max(t1.quote_status) AS quote_status,  Max(t1.quote_proj_close) AS quote_proj_close, Max(t1.quote_forecast_close) AS quote_forecast_close FROM  tbQuotes t1  WHERE t1.quote_id = '" & bQUOTE_OPEN_ID2 & "'  GROUP by t1.quote_id "
                    bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuoteTotal", rsTotal, True)
                    If bOK Then
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("quote_status")) Then
                            sStatus = ""
                        Else
                            sStatus = Replace(CStr(rsTotal.Tables(0).Rows(0)("quote_status")), "'", "''")
                        End If
                        If Not IsDBNull(rsTotal.Tables(0).Rows(0)("quote_proj_close")) Then
                            sCloseDate = oGLOBAL_QUOTE.FormatDBDate(CStr(rsTotal.Tables(0).Rows(0)("quote_proj_close")))
                        Else
                            sCloseDate = ""
                        End If
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("quote_forecast_close")) Then
                            nForecast = 0
                        Else
                            nForecast = CDbl(rsTotal.Tables(0).Rows(0)("quote_forecast_close"))
                        End If
                        If IsDBNull(rsTotal.Tables(0).Rows(0)("nExtendPrice")) Then
                            nExtendPrice = 0
                        Else
                            nExtendPrice = CDbl(rsTotal.Tables(0).Rows(0)("nExtendPrice"))
                        End If

                        If IsDBNull(rsTotal.Tables(0).Rows(0)("nSalesPersonId")) Then
                            sSalesPersonName = ""
                        ElseIf rsTotal.Tables(0).Rows(0)("nSalesPersonId") <= 0 Then
                            sSalesPersonName = ""
                        Else
                            sSQL = "SELECT  t2.id, RTrim(t2.sFirstName) + ' ' + RTrim(t2.sLastName) AS sName  FROM tbSalesPersons t2 WHERE t2.id=" & rsTotal.Tables(0).Rows(0)("nSalesPersonId")
                            If rsTotal IsNot Nothing Then
                                rsTotal.Clear()
                            End If
                            bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuoteTotal", rsTotal, True)
                            If Not bOK Then
                                sSalesPersonName = ""
                            ElseIf IsDBNull(rsTotal.Tables(0).Rows(0)("sName")) Then
                                sSalesPersonName = ""
                            Else
                                sSalesPersonName = Replace(CStr(rsTotal.Tables(0).Rows(0)("sName")), "'", "''")
                            End If
                        End If
                    Else
                        sSalesPersonName = ""
                        sStatus = ""
                        sCloseDate = ""
                        nForecast = 0
                        nExtendPrice = 0
                    End If

                    If rsTotal IsNot Nothing Then
                        rsTotal = Nothing
                    End If
                    bOK = False

                    If Len(sCloseDate) <> 0 Then
                        sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done,  sName, quote_status, quote_proj_close, quote_forecast_close, nExtendPrice) VALUES(" _
                            & CInt(nCUST_ID) & " , " & nEmployeeId & " , '" & bQUOTE_OPEN_ID2 & "' , " & nTypeId & " , '" & sHistoryTitle & "', '" & sHistoryDetails & "', '" & sDateCreated _
                            & "',1,  '" & sSalesPersonName & "',  '" & sStatus & "',  '" & sCloseDate & "', " & nForecast & ", " & nExtendPrice & " )"
                    Else
                        sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, admin_datecreated, remind_done,  sName, quote_status, quote_proj_close, quote_forecast_close, nExtendPrice) VALUES(" _
                            & CInt(nCUST_ID) & " , " & nEmployeeId & " , '" & bQUOTE_OPEN_ID2 & "' , " & nTypeId & " , '" & sHistoryTitle & "', '" & sHistoryDetails & "', '" & sDateCreated _
                            & "',1,  '" & sSalesPersonName & "',  '" & sStatus & "',  NULL, " & nForecast & ", " & nExtendPrice & " )"
                    End If

                    nRecords = 0
                    bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", True)
                    If bOK Then
                        bSUCCESS = True
                    Else
                        MessageBox.Show("Problem inserting History item in database.", "Quote - History item", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bSUCCESS = False
                    End If
                End If

                ' The old print and email files are deleted first, so a stale copy cannot remain
                ' if CreateQuoteDocument does not write them again.
                If bSUCCESS Then
                    'recreate the print and email files
                    Dim sPrintFile As String = ""
                    Dim sEmailFile As String = ""
                    Dim sPDFFile As String
                    Dim bPrintOK As Boolean
                    sPrintFile = "q-" & bQUOTE_OPEN_ID2 & "_Print.HTM"
                    sEmailFile = "q-" & bQUOTE_OPEN_ID2.ToString() & "_Email.HTM"

                    If File.Exists(tmpPATH & sPrintFile) Then
                        Kill(tmpPATH & sPrintFile)
                        Application.DoEvents()
                    End If
                    If File.Exists(tmpPATH & sEmailFile) Then
                        Kill(tmpPATH & sEmailFile)
                        Application.DoEvents()
                    End If

                    bPrintOK = CreateQuoteDocument(tmpPATH & sPrintFile, tmpPATH & sEmailFile, bQUOTE_OPEN_ID2.ToString(), 0, nTemplateId)
                    globalClass.sQuotePath = tmpPATH & sPrintFile

                    If bPrintOK Then
                        sPDFFile = globalClass.sQuotePath
                        ' The PDF name comes from the print path. CompareMethod.Text lets
                        ' "_Print.htm" match "_Print.HTM"; for example, "q-10458.7.01_Print.HTM"
                        ' becomes "q-10458.7.01_PDF.pdf". The old PDF is deleted before a new one
                        ' is made.
                        sPDFFile = Replace(sPDFFile, "_Print.htm", "_PDF.pdf", 1, 1, CompareMethod.Text)
                        If File.Exists(sPDFFile) Then
                            Kill(sPDFFile)
                            Application.DoEvents()
                        End If

                        If checkbox_PDF.Checked Then
                            bPrintOK = gbPROC_CREATE_PDF_CHILD(tmpPATH & sPrintFile)
                            If Not bPrintOK Then
                                MessageBox.Show("Error creating document #" & bQUOTE_OPEN_ID2.ToString() & ", PDF file did not generate.", "Quote - Error creating PDF file", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                If newfrmStatus IsNot Nothing Then
                                    newfrmStatus.Close()
                                    newfrmStatus = Nothing
                                End If
                                Exit Sub
                            End If
                        End If

                        Dim sReminder As String = ""
                        Dim sAppointmentId As String = ""
                        Dim notePopup As Form
                        ' Reminder handling matches the new-document path, except the note says
                        ' "updated" instead of "saved".
                        If chkReminder.Checked Then
                            sReminder = AddAppointment(sAppointmentId, nCUST_ID)
                        End If

                        If Len(sReminder) > 0 Then
                            If sReminder = "EDIT_REMINDER" Then
                                Dim nAnswer As DialogResult
                                nAnswer = MessageBox.Show("Successfully saved document #" & bQUOTE_OPEN_ID2.ToString() & "." & vbCrLf & vbCrLf & "There is already a reminder scheduled for [" & nQuoteId.ToString() & "] .  Would you like to edit this appointment?", "Quote - Save Successful [Edit Reminder]", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If nAnswer = DialogResult.Yes Then
                                    Dim newfrmCalendar As frmCalendar1
                                    newfrmCalendar = New frmCalendar1()
                                    newfrmCalendar = globalClass.frm_Main.OpenChildForm("Calendar", "Open", sAppointmentId, "")
                                End If
                            Else
                                notePopup = NotificationWindow1.Notify("Successfully updated document #" & bQUOTE_OPEN_ID2.ToString() & "." & vbCrLf & vbCrLf & sReminder.ToString())
                                If notePopup IsNot Nothing Then
                                    notePopup = Nothing
                                End If
                            End If
                            If Not globalClass.gCHECK_ONLINE Then
                                sSQL = "UPDATE tbClientInfo SET sOfflineStatus = 'M' WHERE id = " & CInt(nCUST_ID)
                                nRecords = 0
                                bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                            End If
                        Else
                            notePopup = NotificationWindow1.Notify("Successfully updated document #" & bQUOTE_OPEN_ID2.ToString() & ".")
                            If notePopup IsNot Nothing Then
                                notePopup = Nothing
                            End If
                            If Not globalClass.gCHECK_ONLINE Then
                                sSQL = "UPDATE tbClientInfo SET sOfflineStatus = 'M' WHERE id = " & CInt(nCUST_ID)
                                nRecords = 0
                                bOK = globalClass.GetDataAndUpdate(sSQL, nRecords, "", "", False)
                            End If
                        End If
                    Else
                        ' If the print file cannot be built, the user is told and the method
                        ' returns. The database changes stay, and the dirty flag is left as it
                        ' was.
                        MessageBox.Show("Problem creating document #" & bQUOTE_OPEN_ID2.ToString() & " for printing.", "Quote - Error creating print file", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        If newfrmStatus IsNot Nothing Then
                            newfrmStatus.Close()
                            newfrmStatus = Nothing
                        End If
                        Exit Sub
                    End If
                End If

                ' The label is set back to the open document id, since the grid refresh follows
                ' and the form keeps using that id.
                lblQuoteId.Text = bQUOTE_OPEN_ID2
                Refresh_QuoteGrid(True)
            End If

            ' On success the form is marked clean, and offline clients are flagged 'M' again. On
            ' failure the ids are reset to 0 and the form stays dirty. The message is chosen by
            ' the error code: "C" for no customer, "P" for no items, or a general one.
            If bSUCCESS Then
                bDIRTY = False
                If Not globalClass.gCHECK_ONLINE Then
                    Dim rsOffline As DataSet = New System.Data.DataSet
                    nRecords = 0
                    bOK = globalClass.GetDataAndUpdate("UPDATE tbClientInfo SET sOfflineStatus = 'M' WHERE id = " & nCUST_ID, nRecords, "", "", False)
                    If rsOffline IsNot Nothing Then
                        rsOffline = Nothing
                    End If
                End If
            Else
                nQuoteId = 0
                bQUOTE_OPEN_ID2 = 0
                lblQuoteId.Text = "0"
                If sErrorType = "C" Then
                    MessageBox.Show("You must select a customer in order to save a document.  Please try again.", "Quote - Please select a customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf sErrorType = "P" Then
                    MessageBox.Show("You must select one or more product(s) in order to save a document.  Please try again.", "Quote - Please select inventory", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("There is a problem saving the document.  Please try again.", "Quote - Save was not successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                bDIRTY = True
            End If

        Catch ex As Exception

            ' After an exception the id is restored from the label, which may already hold a new
            ' number assigned earlier in this call. With an empty label the ids go back to 0.
            If Len(lblQuoteId.Text) > 0 Then
                nQuoteId = lblQuoteId.Text
                bQUOTE_OPEN_ID2 = lblQuoteId.Text
            Else
                nQuoteId = 0
                bQUOTE_OPEN_ID2 = 0
                lblQuoteId.Text = "0"
            End If

            MessageBox.Show("Error generating Document.  Please try again or contact Support - " & vbCrLf & vbCrLf & ex.Message.ToString(), "Quote - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Runs on every exit: it restores the cursor and closes the status window if it is
            ' still open.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If newfrmStatus IsNot Nothing Then
                newfrmStatus.Close()
                newfrmStatus = Nothing
            End If
            'reset the selected for the C1Quote Search Grid.. 
            Try
                ' Resets the search grid's selected row. It runs inside its own Try so an error
                ' there cannot escape the Finally.
                C1QuoteView2.Row = 0
            Catch ex As Exception
            End Try

        End Try

    End Sub

End Class
