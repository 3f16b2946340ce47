Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the HTML template for one quote, invoice or P.O. and writes a preview file (skipped
    ''' when sPreviewFile is empty) and a mail file whose pictures use cid: sources. Both files are
    ''' opened before any data is read, so a failed run leaves them empty or cut short. The function
    ''' returns True only when both writes are reached. It also reads many form controls and can set
    ''' bUSETEMPLATE, bEMBEDLOGO and sEmbedLogo.
    ''' </summary>
    Private Function CreateQuoteDocument(ByVal sPreviewFile As String, ByVal sOutputFile As String, ByVal sQuoteId As String, ByVal nDocument As Integer, ByVal iTemplateId As Integer) As Boolean
        'this function will produce the html files used for the document

        '## Return Value(s)
        '## True = file written successfully
        '## False = file writing failure (Ex: file locked, unable to create, etc.)

        Dim sCustAddress1 As String
        Dim sCustAddress2 As String
        Dim sCustCity As String
        Dim sCustCountry As String
        ' swOutput writes the mail version, whose product pictures point at cid: content ids and
        ' whose other image sources are rewritten near the end. It is opened in the first Try
        ' block and closed by whichever exit path runs.
        Dim swOutput As StreamWriter
        ' swPreview writes the local preview, whose pictures point at files under gIMAGE_PATH. It
        ' stays Nothing when sPreviewFile is empty, so every close of it is guarded.
        Dim swPreview As StreamWriter
        Dim sCustState As String
        Dim sCustZip As String
        ' dsCustCheck is created once before the tag loop and shared by the four bill-to and
        ' ship-to name lookups. The Finally block drops it.
        Dim dsCustCheck As DataSet
        ' bResult starts False and is set True only after both files are written, so every early
        ' Return and the empty main Catch hand back False.
        Dim bResult As Boolean
        ' sBeginTag and sEndTag hold the product section markers. They receive text only inside
        ' the tag loop, and only when refQuote lists the begin and end product tags.
        Dim sBeginTag As String
        Dim sEndTag As String
        Dim imgBlank As Image
        Dim imgBlankErr As Image
        ' dInvoiceNum and dPurchOrderNum are filled from txtInvoiceNumber. At most one of them is
        ' non-zero, and both go unquoted into every line and picture query.
        Dim dInvoiceNum As Double = 0
        ' bLockedTemplate is True when the loaded template row has bLocked "1", or when loading
        ' failed. It decides whether the installation path written in the template is rewritten.
        Dim bLockedTemplate As Boolean
        Dim dPurchOrderNum As Double = 0
        Dim bOK As Boolean = False
        ' bUseClientAddress chooses between the tbClientInfo address and the first shipping
        ' address row from tbClientAddresses2.
        Dim bUseClientAddress As Boolean = True
        ' sTimeStamp and sLastUpdated are filled at the start and are read only when a picture row
        ' is inserted into tbQuotesPictures.
        Dim sTimeStamp As String = ""
        ' dsQuoteItems holds the quote lines of the current product section. It is cleared and
        ' refilled on each pass of the section loop.
        Dim dsQuoteItems As New DataSet
        Dim dsTemplate As New DataSet
        Dim dsClient As New DataSet
        Dim dsExtra As New DataSet
        Dim dsInvoice As New DataSet
        ' dsTags receives the active placeholder rows from refQuote. Each row's sTag is matched
        ' against the Select Case in the tag loop.
        Dim dsTags As New DataSet
        ' dTotal adds up the stored extended prices for each section. The totals step replaces it
        ' with subtotal + tax + shipping.
        Dim dTotal As Double = 0
        Dim lCustId As Long
        ' dDiscount first holds the current line's nPriceDiscount fraction. During thumbnail
        ' sizing it holds the picture's width/height ratio instead.
        Dim dDiscount As Double = 0
        Dim iInvCount As Integer = 0
        Dim iRow As Integer
        Dim sCustCompany As String
        Dim sCustForQuote As String
        Dim sCustContact As String
        Dim sLastUpdated As String = ""
        Dim sCustEmail As String
        Dim sCustFax As String
        Dim sHtmlOutput As String = ""
        Dim sHtmlPreview As String = ""
        Dim sInvForQuote As String
        Dim sCustPhone As String
        Dim sAddress As String
        Dim sCity As String
        Dim sCompany As String
        Dim sEmail As String
        Dim sFax As String
        Dim sFooter As String
        Dim sHeader As String
        Dim sPhone As String
        Dim sSignature As String
        Dim sState As String
        Dim sTitle As String
        Dim sWebsite As String
        Dim sZip As String
        Dim sSQL As String
        Dim sTemplateSQL As String
        Dim sCustUD1 As String = ""
        Dim sCustUD2 As String = ""
        ' sQuoteLineIds starts with one slot, index 0, and grows one slot at a time while line ids
        ' are collected. It keeps the tbQuotes row ids, not inventory ids.
        Dim sQuoteLineIds(0) As String
        Dim sCustWebsite As String
        Dim dsQuoteIds As New DataSet
        ' Single quotes are doubled so the quote id can sit inside a quoted SQL literal. Every
        ' query that quotes the id uses this copy instead of sQuoteId.
        Dim sQuoteIdSql As String = Replace(sQuoteId, "'", "''")

        Dim iImg As Integer
        Dim iItem As Integer
        Dim iPic As Integer
        Dim bFlag As Boolean
        Dim bReplaceTag As Boolean
        ' iCalc is 0 for a discount-type price modifier or for no modifier, and -1 for any other
        ' modifier type.
        Dim iCalc As Integer
        Dim bTaxable As Boolean
        Dim iSrcPos As Integer
        ' dDiscountTotal is the sum of discount fractions for the current section. It is zeroed
        ' when a new section starts and turned into a percentage in the totals step.
        Dim dDiscountTotal As Double
        Dim dDiscountPct As Double
        Dim iEndPos As Integer
        Dim iDotPos As Integer
        ' dShipCost is one line's nShipCost. It is added to dShipTotal once per priced line.
        Dim dShipCost As Double
        Dim dShipTotal As Double
        Dim dMisc As Double
        Dim iCounter As Integer
        Dim iBeginPos As Integer
        ' dSubTotal, dTaxTotal and dShipTotal are the running sums behind the totals texts. They
        ' are reset between product sections.
        Dim dSubTotal As Double
        Dim dTaxTotal As Double
        ' dTaxRate holds the line's nTax percentage and becomes a fraction only for taxable lines.
        ' The totals step reuses it to carry the tax amount for formatting.
        Dim dTaxRate As Double
        Dim iTag As Integer

        Dim sInvDescription As String
        Dim sInvDetail As String
        Dim sExtPrice As String
        ' sHtmlBefore, sProductTemplate and sHtmlAfter are the three pieces of the template around
        ' one product section. The section loop rebuilds them for each further section.
        Dim sHtmlBefore As String
        Dim sHtmlAfter As String
        Dim sProductTemplate As String
        ' sRowsPreview and sRowsOutput collect the filled rows of one section. When the section is
        ' done they are joined between sHtmlBefore and sHtmlAfter.
        Dim sRowsPreview As String
        Dim sRowsOutput As String
        Dim sRowOutput As String
        Dim sRowPreview As String
        ' sPicsPreview and sPicsOutput hold the <IMG> tags of one line. The first uses local file
        ' sources and the second uses cid: sources.
        Dim sPicsOutput As String
        Dim sPicsPreview As String
        ' sScanHtml is a shrinking copy of sHtmlOutput. Its only use is to find each SRC=
        ' attribute in turn.
        Dim sScanHtml As String
        Dim sInvUD1 As String
        Dim sInvUD2 As String
        Dim sInvId As String
        Dim sBillAdd1 As String
        Dim sBillAdd2 As String
        Dim sBillCity As String
        Dim sBillCountry As String
        Dim sBillState As String
        Dim sBillZip As String
        Dim sBillCustId As String
        Dim sShipCustId As String
        Dim sDueDate As String
        Dim sMemo As String
        Dim sNote As String
        Dim sPONumber As String
        Dim sInvoiceRef As String
        Dim sShipMethod As String
        Dim sShipAdd1 As String
        Dim sShipAdd2 As String
        Dim sShipCity As String
        Dim sShipCountry As String
        Dim sShipState As String
        Dim sShipZip As String
        Dim sTerms As String
        Dim sTracking As String
        Dim sInvSpecs As String
        Dim sItemNum As String
        Dim sModel As String
        Dim sPrice1 As String
        Dim sPrice2 As String
        Dim sPrice3 As String
        Dim sPrice4 As String
        Dim sBasePrice As String
        Dim sQuantity As String
        Dim sDiscountText As String
        Dim sShipText As String
        Dim sSubTotalText As String
        Dim sTaxText As String
        Dim sValue As String
        Dim sSerialNum As String
        Dim sTag As String
        Dim sImgSrc As String
        ' sSrcAttr is the raw attribute text cut from sScanHtml, and sImgSrc is the text that
        ' replaces it in sHtmlOutput.
        Dim sSrcAttr As String
        Dim sPicFile As String
        Dim sPicName As String

        Dim dsShipAddr As DataSet
        Dim sSQLAddr As String
        ' sIdList is the parenthesised, comma-separated list of line ids used in the IN clause of
        ' the line query.
        Dim sIdList As String
        Dim iAnswer As Integer
        Dim dsInvExtra As DataSet
        Dim sSQLInv As String
        Dim dsPriceMod As DataSet
        Dim sSQLPriceMod As String
        Dim lLabelId As Long
        Dim iLabel As Integer
        Dim sFieldName As String
        Dim sPriceLabel As String
        Dim dsPriceLabels As DataSet
        Dim dsInvPrices As DataSet
        Dim sExtPriceList As String
        Dim sInvPriceList As String
        Dim sBasePriceList As String
        Dim dsInvPrices2 As DataSet
        ' bInsertPics is True when a line has no saved pictures and the first inventory picture is
        ' used instead. That picture then also gets an INSERT into tbQuotesPictures.
        Dim bInsertPics As Boolean
        Dim dsPicture As DataSet
        Dim dsQuotePics As DataSet
        ' iPicCount is the number of picture lookups run for a line: the number of saved rows, or
        ' 1 in the fallback.
        Dim iPicCount As Integer
        Dim sSQLPic As String
        Dim sSQLPicList As String
        Dim sPicTable As String
        ' iThumbHeight and iThumbWidth are the rounded thumbnail size written into the height and
        ' width attributes of each <IMG> tag.
        Dim iThumbHeight As Integer
        Dim iThumbWidth As Integer
        Dim bytImage() As Byte
        Dim msImage As MemoryStream
        ' sngWidth and sngHeight start as the loaded picture's size and are capped for the large
        ' copy. They are then set to the thumbnail target for thumbnail sizing.
        Dim sngHeight As Single
        Dim sngWidth As Single
        Dim sngLeft As Single
        Dim sngTop As Single
        Dim sngMaxHeight As Single
        Dim sngMaxWidth As Single
        Dim sngImgHeight As Single
        Dim sngImgWidth As Single
        ' iCols, iPos and iStart are used only to count "<td" cells when a line is rendered as a
        ' blank spanning row.
        Dim iCols As Integer
        Dim iPos As Integer
        Dim iStart As Integer
        Dim sTotalValue As String
        Dim dNewId As Double

        ' Every step that can end the document before the template is read runs in this first Try:
        ' parsing the document number, opening both files and collecting the line ids.
        Try
            ' These timestamps are used only for last_updated on picture rows inserted below.
            sTimeStamp = oGLOBAL_QUOTE.FormatDBTime(Now.ToShortTimeString)
            ' sLastUpdated joins the formatted date, one space and the formatted time. Both parts
            ' come from oGLOBAL_QUOTE, so its formats decide what the database receives.
            sLastUpdated = Me.oGLOBAL_QUOTE.FormatDBDate(CStr(Now)) & " " & sTimeStamp
            sCustForQuote = gCUST_FOR_QUOTE
            sInvForQuote = gINV_FOR_QUOTE

            ' The label text and its visibility decide whether this is a P.O. or an invoice. The
            ' number from txtInvoiceNumber then filters every tbQuotes and tbQuotesPictures query
            ' below. CDbl throws if the text is not numeric.
            If InStr(lblInvoiced.Text, "P.O.") > 0 And lblInvoiced.Visible Then
                ' Example: with the label reading "P.O." and txtInvoiceNumber holding "1042",
                ' dPurchOrderNum is 1042 and dInvoiceNum is 0.
                dPurchOrderNum = CDbl(txtInvoiceNumber.Text)
                dInvoiceNum = 0
            ElseIf InStr(lblInvoiced.Text, "Invoice") > 0 And lblInvoiced.Visible Then
                dPurchOrderNum = 0
                dInvoiceNum = CDbl(txtInvoiceNumber.Text)
            Else
                ' A hidden label, or label text with neither word, leaves both numbers at 0. That
                ' selects quote lines that belong to no invoice and no P.O.
                dPurchOrderNum = 0
                dInvoiceNum = 0
            End If

            ' createdocument operation
            If Len(sPreviewFile) > 0 Then
                ' New StreamWriter(path) creates the file or empties an existing one. From here
                ' on, an old preview at this path is gone even if the run fails later.
                swPreview = New StreamWriter(sPreviewFile)
            End If
            ' The mail file is opened whatever the other arguments are. An empty or unusable
            ' sOutputFile throws here, and the Catch below returns False.
            swOutput = New StreamWriter(sOutputFile)

            ' A line matches when bINVOICE equals the current invoice number (or is NULL) and
            ' bPURCHORDER equals the current P.O. number (or is NULL). With both numbers at 0,
            ' only lines with 0 or NULL in those columns match. The same filter is repeated in the
            ' line, price-modifier and picture queries, and all of them must stay in step.
            sSQL = "SELECT id, inv_id from tbQuotes WHERE quote_id = '" & sQuoteIdSql & "' AND (bINVOICE = " & dInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & dPurchOrderNum & " OR bPURCHORDER IS NULL) ORDER BY id "
            ' The result flag, not the row count, decides whether ids are collected. When it is
            ' False, slot 0 is never filled and the check after this block ends the document.
            bOK = globalClass.GetDataIntoDataSet(sSQL, "tbQuoteId", dsQuoteIds, True)
            If bOK Then
                ' iInvCount is both the count of accepted lines and the index of the next slot to
                ' fill.
                iInvCount = 0
                ' Only lines with a positive inv_id go into the id list. The array grows after
                ' each hit, so it always has one spare empty slot at the end. Example: 3 matching
                ' rows leave 4 slots.
                For iRow = 0 To dsQuoteIds.Tables(0).Rows.Count - 1
                    ' AndAlso keeps the > 0 comparison from running on a DBNull inv_id. Lines with
                    ' a NULL, zero or negative inv_id are left out of the list.
                    If Not IsDBNull(dsQuoteIds.Tables(0).Rows(iRow)("inv_id")) AndAlso dsQuoteIds.Tables(0).Rows(iRow)("inv_id") > 0 Then
                        ' The stored value is the tbQuotes row id, which later forms the IN list
                        ' of the line query.
                        sQuoteLineIds(iInvCount) = dsQuoteIds.Tables(0).Rows(iRow)("id").ToString
                        iInvCount += 1
                        ReDim Preserve sQuoteLineIds(UBound(sQuoteLineIds) + 1)
                    End If
                Next
                ' This removes the spare slot, so 3 matching rows leave UBound 2, and none leave
                ' an empty array.
                ReDim Preserve sQuoteLineIds(UBound(sQuoteLineIds) - 1)
            End If

            ' A UBound below 0 means no line matched, because the trim above leaves an empty
            ' array. The second test covers a failed lookup, where the trim is skipped and slot 0
            ' was never filled. OrElse keeps slot 0 from being read on an empty array.
            If UBound(sQuoteLineIds) < 0 OrElse sQuoteLineIds(0) = vbNullString Then
                ' Both files already exist at this point, so they stay on disk empty when this
                ' message is shown.
                MessageBox.Show("Did not retrieve inventory information for document.  Please contact your administrator.", "Quote - error writing file for document", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bResult = False
                ' The preview writer is closed only when a preview path was given, the same
                ' condition under which it was opened.
                If Len(sPreviewFile) > 0 AndAlso Not swPreview Is Nothing Then
                    swPreview.Close()
                    swPreview = Nothing
                End If
                If Not swOutput Is Nothing Then
                    swOutput.Close()
                    swOutput = Nothing
                End If
                ' Returning here skips the template and customer steps. The Finally below still
                ' runs and drops dsQuoteIds.
                Return bResult
            End If

        Catch ex As Exception
            ' A number or file that fails here ends the document, so the caller shows its message.
            If Not swPreview Is Nothing Then swPreview.Close()
            If Not swOutput Is Nothing Then swOutput.Close()
            Return False
        Finally
            ' This Finally runs on every exit from the first Try, including the early Return and
            ' the Catch, so dsQuoteIds is released before the main block starts.
            If Not dsQuoteIds Is Nothing Then
                dsQuoteIds = Nothing
            End If
        End Try

        ' The main block builds both HTML strings and writes them. Its Catch is empty, so any
        ' unexpected exception leaves bResult False and falls through to the Finally that closes
        ' both writers.
        Try
            If Not dsTemplate Is Nothing Then
                dsTemplate.Clear()
            End If

            ' It is reset before the template row is read; the template Try below sets it from
            ' bLocked.
            bLockedTemplate = False
            ' bUSETEMPLATE set, or a template id of 0, selects the first locked template by id.
            ' Any other id loads that template whether or not it is locked.
            If bUSETEMPLATE Then
                ' Once bUSETEMPLATE is set, for example after a Yes to the missing-marker
                ' question, iTemplateId is ignored until the flag is cleared again.
                sTemplateSQL = "select TOP 1 id, bLocked, sHTML, sDescription, bEMBED, sEmbedLink from refQuoteTemplate WHERE bLocked = 1 ORDER BY id"
            ElseIf iTemplateId = 0 Then
                sTemplateSQL = "select TOP 1 id, bLocked, sHTML, sDescription, bEMBED, sEmbedLink from refQuoteTemplate WHERE bLocked = 1 ORDER BY id"
            Else
                ' iTemplateId goes into the SQL as an integer, so it needs no quoting. An id with
                ' no row makes the template Try below fall back to an empty template.
                sTemplateSQL = "select id, bLocked, sHTML, sDescription, bEMBED, sEmbedLink from refQuoteTemplate WHERE id = " & iTemplateId
            End If
            ' bOK is not checked here; the template Try below handles a missing row.
            bOK = globalClass.GetDataIntoDataSet(sTemplateSQL, "refQuoteTemplate", dsTemplate, True)

            If Not dsClient Is Nothing Then
                dsClient.Clear()
            End If

            ' CInt throws on label text that is not numeric. That lands in the main Catch, which
            ' returns False without a message.
            If Len(lblCustId.Text) > 0 Then
                ' A customer id of 0 aborts with message [1]; a missing client row aborts with
                ' [2].
                lCustId = CInt(Me.lblCustId.Text.ToString)
            Else
                ' An empty label gives 0, which takes the message [1] branch below.
                lCustId = 0
            End If

            If lCustId > 0 Then
                ' billto_active and shipto_active are read along with the contact fields. Together
                ' they decide below whether the shipping address replaces the client address.
                sSQL = "SELECT contact_name, client_name, address_line_a, address_line_b,  address_city, address_state, address_postalcode,  address_country, contact_phonenumber, contact_faxnumber,  contact_email, contact_website, ud1, ud2, billto_active, shipto_active FROM tbClientInfo t1  WHERE t1.id = " & lCustId.ToString
                ' bOK is not checked; the row count test further down decides whether the customer
                ' exists.
                bOK = globalClass.GetDataIntoDataSet(sSQL, "tbClients", dsClient, True)
            Else
                MessageBox.Show("Error retrieving customer information for document.  Please contact your administrator.", "Quote - error writing file for document [1]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bResult = False
                If Len(sPreviewFile) > 0 AndAlso Not swPreview Is Nothing Then
                    swPreview.Close()
                    swPreview = Nothing
                End If
                If Not swOutput Is Nothing Then
                    swOutput.Close()
                    swOutput = Nothing
                End If
                Return bResult
            End If

            If dsClient.Tables(0).Rows.Count > 0 Then
                sCustContact = dsClient.Tables(0).Rows(0)("contact_name").ToString
                sCustCompany = dsClient.Tables(0).Rows(0)("client_name").ToString

                ' use the client address unless a separate shipping address is active
                If IsDBNull(dsClient.Tables(0).Rows(0)("billto_active")) Then
                    bUseClientAddress = True
                ElseIf dsClient.Tables(0).Rows(0)("billto_active") = 1 Then
                    bUseClientAddress = True
                ElseIf IsDBNull(dsClient.Tables(0).Rows(0)("shipto_active")) Then
                    bUseClientAddress = True
                ElseIf dsClient.Tables(0).Rows(0)("shipto_active") = 1 Then
                    bUseClientAddress = False
                Else
                    bUseClientAddress = True
                End If

                If bUseClientAddress Then
                    ' Both branches only confirm the value already chosen; the real work is the
                    ' shipping lookup in the Else.
                    bUseClientAddress = True
                Else
                    bUseClientAddress = False
                    sSQLAddr = ""
                    dsShipAddr = New DataSet
                    ' The address type is matched by uppercasing its description inside the
                    ' database and comparing it with 'SHIPPING', so rows written "Shipping" or
                    ' "shipping" both match. lCustId goes in unquoted as a number.
                    sSQLAddr = "SELECT * FROM tbClientAddresses2 t1  INNER JOIN ref_AddressType t2 on t2.id = t1.nType  WHERE (t1.client_id = " & lCustId & ")  AND UCase(t2.[description]) = 'SHIPPING'"
                    ' Only the first shipping address row is used. When the lookup does not
                    ' succeed, the client address below is used instead.
                    If globalClass.GetDataIntoDataSet(sSQLAddr, "tbClientAddresses2", dsShipAddr, True) Then
                        bUseClientAddress = False
                        ' Each shipping column has its own NULL test, so a NULL part becomes an
                        ' empty string while the other parts keep their values.
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_line_a")) Then
                            sCustAddress1 = CStr(dsShipAddr.Tables(0).Rows(0)("address_line_a"))
                        Else
                            sCustAddress1 = ""
                        End If
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_line_b")) Then
                            sCustAddress2 = CStr(dsShipAddr.Tables(0).Rows(0)("address_line_b"))
                        Else
                            sCustAddress2 = ""
                        End If
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_city")) Then
                            sCustCity = CStr(dsShipAddr.Tables(0).Rows(0)("address_city"))
                        Else
                            sCustCity = ""
                        End If
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_state")) Then
                            sCustState = CStr(dsShipAddr.Tables(0).Rows(0)("address_state"))
                        Else
                            sCustState = ""
                        End If
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_postalcode")) Then
                            sCustZip = CStr(dsShipAddr.Tables(0).Rows(0)("address_postalcode"))
                        Else
                            sCustZip = ""
                        End If
                        If Not IsDBNull(dsShipAddr.Tables(0).Rows(0)("address_country")) Then
                            sCustCountry = CStr(dsShipAddr.Tables(0).Rows(0)("address_country"))
                        Else
                            sCustCountry = ""
                        End If
                    Else
                        bUseClientAddress = True
                    End If
                    ' dsShipAddr is created fresh in this branch, so dropping the reference here
                    ' does not touch any other lookup.
                    If Not dsShipAddr Is Nothing Then
                        dsShipAddr = Nothing
                    End If
                End If

                If bUseClientAddress Then
                    ' ToString on a NULL column gives an empty string, so the client address
                    ' fields need no separate NULL tests.
                    sCustAddress1 = dsClient.Tables(0).Rows(0)("address_line_a").ToString
                    sCustAddress2 = dsClient.Tables(0).Rows(0)("address_line_b").ToString
                    sCustCity = dsClient.Tables(0).Rows(0)("address_city").ToString
                    sCustState = dsClient.Tables(0).Rows(0)("address_state").ToString
                    sCustZip = dsClient.Tables(0).Rows(0)("address_postalcode").ToString
                    sCustCountry = dsClient.Tables(0).Rows(0)("address_country").ToString
                End If

                If Len(sCustCountry) = 0 Then
                    sCustCountry = ""
                End If
                ' A trailing "-____" left in the postal code is removed. Example: "12345-____"
                ' becomes "12345". Phone and fax numbers drop a trailing "x_____" the same way.
                If Strings.Right(Trim(sCustZip), 5) = "-____" Then
                    ' Replace starts at position 1 with a count of 1, so it removes the first
                    ' "-____" found anywhere in the text, ignoring case. The test above, by
                    ' contrast, looks only at the trimmed end.
                    sCustZip = Replace(sCustZip, "-____", "", 1, 1, CompareMethod.Text)
                End If

                sCustPhone = dsClient.Tables(0).Rows(0)("contact_phonenumber").ToString
                If Strings.Right(Trim(sCustPhone), 6) = "x_____" Then
                    ' Example: "1234x_____" becomes "1234".
                    sCustPhone = Replace(sCustPhone, "x_____", "", 1, 1, CompareMethod.Text)
                End If
                sCustFax = dsClient.Tables(0).Rows(0)("contact_faxnumber").ToString
                If Strings.Right(Trim(sCustFax), 6) = "x_____" Then
                    sCustFax = Replace(sCustFax, "x_____", "", 1, 1, CompareMethod.Text)
                End If
                sCustEmail = dsClient.Tables(0).Rows(0)("contact_email").ToString
                sCustWebsite = dsClient.Tables(0).Rows(0)("contact_website").ToString
                ' Unlike the contact fields, ud1 and ud2 get explicit NULL tests, though ToString
                ' would give the same empty result.
                If Not IsDBNull(dsClient.Tables(0).Rows(0)("ud1")) Then
                    sCustUD1 = dsClient.Tables(0).Rows(0)("ud1").ToString
                Else
                    sCustUD1 = ""
                End If
                If Not IsDBNull(dsClient.Tables(0).Rows(0)("ud2")) Then
                    sCustUD2 = dsClient.Tables(0).Rows(0)("ud2").ToString
                Else
                    sCustUD2 = ""
                End If
            Else
                ' This branch runs when the customer id is positive but tbClientInfo returns no
                ' row for it.
                MessageBox.Show("Error retrieving customer information for document.  Please contact your administrator.", "Quote - error writing file for document [2]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bResult = False
                If Len(sPreviewFile) > 0 AndAlso Not swPreview Is Nothing Then
                    swPreview.Close()
                    swPreview = Nothing
                End If
                If Not swOutput Is Nothing Then
                    swOutput.Close()
                    swOutput = Nothing
                End If
                Return bResult
            End If

            ' get the template
            Try
                ' A template query with no row throws on Rows(0). The Catch then gives empty HTML,
                ' marks the template locked and sets the embed flag to 1. The empty template later
                ' reaches the missing-marker question.
                sHtmlPreview = dsTemplate.Tables(0).Rows(0)("sHTML").ToString
                sHtmlOutput = sHtmlPreview
                ' bEMBEDLOGO and sEmbedLogo are form-level fields that GetImageSource receives in
                ' the source rewrite at the end. CInt throws on text that is not numeric, which
                ' lands in this inner Catch.
                bEMBEDLOGO = CInt(dsTemplate.Tables(0).Rows(0)("bEMBED").ToString)
                sEmbedLogo = dsTemplate.Tables(0).Rows(0)("sEmbedLink").ToString
                ' bLocked is compared as text, so only a value whose string form is exactly "1"
                ' counts as locked.
                If dsTemplate.Tables(0).Rows(0)("bLocked").ToString = "1" Then
                    bLockedTemplate = True
                Else
                    bLockedTemplate = False
                End If
            Catch ex As Exception
                sHtmlPreview = ""
                sHtmlOutput = ""
                bEMBEDLOGO = 1
                sEmbedLogo = ""
                bLockedTemplate = True
            End Try

            ' These form values go into the HTML as typed, after trimming. They fill the
            ' company-level tags in the tag loop.
            sCompany = Trim(txtQuoteCompany.Text.ToString)
            sAddress = Trim(txtQuoteAddress.Text.ToString)
            sCity = Trim(txtQuoteCity.Text.ToString)
            sState = Trim(txtQuoteState.Text.ToString)
            sZip = Trim(txtQuoteZip.Text.ToString)
            sPhone = Trim(txtQuotePhone.Text.ToString)
            sFax = Trim(txtQuoteFax.Text.ToString)
            sEmail = Trim(txtQuoteEmail.Text.ToString)
            sWebsite = Trim(txtQuoteWebsite.Text.ToString)
            sHeader = Trim(txtquoteHeader.Text.ToString)
            sFooter = Trim(txtquoteFooter.Text.ToString)
            sSignature = Trim(txtquoteSignature.Text.ToString)
            sTitle = Trim(txtQuote_Title.Text.ToString)
            sValue = ""
            sTaxText = ""
            sSubTotalText = ""
            sDiscountText = ""
            sShipText = ""
            sRowPreview = ""
            sRowsPreview = ""
            sRowsOutput = ""
            ' bReplaceTag starts True and is set True again for each tag in the loop; only the
            ' Case Else branch turns it off.
            bReplaceTag = True

            ' invoice information
            If Not dsInvoice Is Nothing Then
                dsInvoice.Clear()
            End If
            ' TOP 1 with no ORDER BY takes whichever invoice row the database returns first for
            ' this quote. The LEFT JOINs keep the invoice when its terms or shipping method are
            ' missing, which gives NULL descriptions.
            sSQL = "SELECT top 1 refInvoiceShip.sDescription AS sShipMeth, refInvoiceTerms.sDescription AS sTerms,  tbInvoices.id, tbInvoices.cust_id, tbInvoices.st_cust_id, tbInvoices.bt_add1, tbInvoices.bt_add2, tbInvoices.bt_city, tbInvoices.bt_state,   tbInvoices.bt_zip, tbInvoices.bt_country, tbInvoices.st_add1, tbInvoices.st_add2, tbInvoices.st_city,  tbInvoices.st_state, tbInvoices.st_zip, tbInvoices.st_country,  tbInvoices.sTracking, tbInvoices.sNote, tbInvoices.sMemo, tbInvoices.sPONumber, tbInvoices.dt_Due  FROM tbInvoices LEFT JOIN refInvoiceTerms ON (tbInvoices.terms_id = refInvoiceTerms.id) LEFT JOIN refInvoiceShip ON (tbInvoices.shipping_id = refInvoiceShip.id) WHERE tbInvoices.quote_id = '" & sQuoteIdSql & "'"
            bOK = globalClass.GetDataIntoDataSet(sSQL, "tbInvoices", dsInvoice, True)
            ' Only the first invoice row for the quote is read. When the query does not succeed,
            ' every invoice field is blank.
            If bOK Then
                ' IIf evaluates both branches. That does no harm here, because ToString on a
                ' DBNull value gives an empty string.
                sInvoiceRef = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("id")), dsInvoice.Tables(0).Rows(0)("id").ToString, "")
                sBillCustId = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("cust_id")), dsInvoice.Tables(0).Rows(0)("cust_id").ToString, "")
                sShipCustId = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_cust_id")), dsInvoice.Tables(0).Rows(0)("st_cust_id").ToString, "")
                sBillAdd1 = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_add1")), dsInvoice.Tables(0).Rows(0)("bt_add1").ToString, "")
                sBillAdd2 = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_add2")), dsInvoice.Tables(0).Rows(0)("bt_add2").ToString, "")
                sBillCity = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_city")), dsInvoice.Tables(0).Rows(0)("bt_city").ToString, "")
                sBillState = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_state")), dsInvoice.Tables(0).Rows(0)("bt_state").ToString, "")
                sBillZip = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_zip")), dsInvoice.Tables(0).Rows(0)("bt_zip").ToString, "")
                sBillCountry = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("bt_country")), dsInvoice.Tables(0).Rows(0)("bt_country").ToString, "")
                sShipAdd1 = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_add1")), dsInvoice.Tables(0).Rows(0)("st_add1").ToString, "")
                sShipAdd2 = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_add2")), dsInvoice.Tables(0).Rows(0)("st_add2").ToString, "")
                sShipCity = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_city")), dsInvoice.Tables(0).Rows(0)("st_city").ToString, "")
                sShipState = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_state")), dsInvoice.Tables(0).Rows(0)("st_state").ToString, "")
                sShipZip = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_zip")), dsInvoice.Tables(0).Rows(0)("st_zip").ToString, "")
                sShipCountry = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("st_country")), dsInvoice.Tables(0).Rows(0)("st_country").ToString, "")
                sTerms = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("sTerms")), dsInvoice.Tables(0).Rows(0)("sTerms").ToString, "")
                sShipMethod = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("sShipMeth")), dsInvoice.Tables(0).Rows(0)("sShipMeth").ToString, "")
                sTracking = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("sTracking")), dsInvoice.Tables(0).Rows(0)("sTracking").ToString, "")
                sNote = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("sNote")), dsInvoice.Tables(0).Rows(0)("sNote").ToString, "")
                sMemo = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("sMemo")), dsInvoice.Tables(0).Rows(0)("sMemo").ToString, "")
                sPONumber = IIf(IsDBNull(dsInvoice.Tables(0).Rows(0)("sPONumber")) = False, dsInvoice.Tables(0).Rows(0)("sPONumber").ToString, "")
                ' dt_Due is shown through ToString, so its format follows the current culture's
                ' date and time settings.
                sDueDate = IIf(Not IsDBNull(dsInvoice.Tables(0).Rows(0)("dt_Due")), dsInvoice.Tables(0).Rows(0)("dt_Due").ToString, "")
            Else
                sInvoiceRef = ""
                sBillCustId = ""
                sShipCustId = ""
                sBillAdd1 = ""
                sBillAdd2 = ""
                sBillCity = ""
                sBillState = ""
                sBillZip = ""
                sBillCountry = ""
                sShipAdd1 = ""
                sShipAdd2 = ""
                sShipCity = ""
                sShipState = ""
                sShipZip = ""
                sShipCountry = ""
                sTerms = ""
                sShipMethod = ""
                sTracking = ""
                sNote = ""
                sMemo = ""
                sPONumber = ""
                sDueDate = ""
            End If

            ' Query through the available content placeholders we can sub into the file
            If Not dsTags Is Nothing Then
                dsTags.Clear()
            End If
            ' Only active tags of type Invoice, Both or Quote are read. With no ORDER BY, the
            ' replacements run in whatever order the rows arrive.
            bOK = globalClass.GetDataIntoDataSet("select id, sDescription, sTag, sType, sTable, sField from refQuote WHERE sType IN ('Invoice', 'Both', 'Quote') AND nActive = 1", "refQuote", dsTags, True)
            ' When the tag query fails, no placeholders are replaced and the product markers are
            ' never set.
            If bOK Then
                ' One DataSet serves all invoice name lookups in the loop, rather than one per
                ' tag.
                dsCustCheck = New DataSet
                For iTag = 0 To dsTags.Tables(0).Rows.Count - 1
                    bReplaceTag = True
                    sTag = dsTags.Tables(0).Rows(iTag)("sTag").ToString
                    Select Case sTag
                        Case "[COMPANY_NAME]"
                            sValue = sCompany
                        Case "[ADDRESS1]"
                            sValue = sAddress
                        Case "[ADDRESS2]"
                            ' [ADDRESS2] is always cleared; the company address comes only from
                            ' the single txtQuoteAddress field.
                            sValue = ""
                        Case "[CITY]"
                            sValue = sCity
                        Case "[STATE]"
                            sValue = sState
                        Case "[ZIP]"
                            sValue = sZip
                        Case "[PHONE]"
                            sValue = sPhone
                        Case "[FAX]"
                            sValue = sFax
                        Case "[EMAIL]"
                            sValue = sEmail
                        Case "[WEBSITE]"
                            sValue = sWebsite
                            If InStr(UCase(sValue), "HTTP://", CompareMethod.Text) = 0 Then
                                sValue = "http://" & sValue
                            End If
                        Case "[CUST_ADDRESS1]" ' customer company
                            sValue = sCustAddress1
                        Case "[CUST_ADDRESS2]" ' customer company
                            sValue = sCustAddress2
                        Case "[CUST_CITY]" ' customer company
                            sValue = sCustCity
                        Case "[CUST_STATE]" ' customer company
                            sValue = sCustState
                        Case "[CUST_ZIP]" ' customer company
                            sValue = sCustZip
                        Case "[CUST_COUNTRY]" ' customer company
                            sValue = sCustCountry
                        Case "[CUST_PHONE]" ' customer company
                            sValue = sCustPhone
                        Case "[CUST_FAX]" ' customer company
                            sValue = sCustFax
                        Case "[CUST_CONTACT]" ' customer company
                            sValue = sCustContact
                        Case "[CUST_COMPANY]" ' customer company
                            sValue = sCustCompany
                        Case "[CUST_WEBSITE]" ' customer company
                            sValue = sCustWebsite
                        Case "[CUST_EMAIL]" ' customer company
                            sValue = sCustEmail
                        Case "[QUOTE_HEADER]"
                            sValue = sHeader
                        Case "[CUST_UD1]" ' customer company
                            sValue = sCustUD1
                        Case "[CUST_UD2]" ' customer company
                            sValue = sCustUD2
                        Case "[QUOTE_FOOTER]"
                            sValue = sFooter
                        Case "[QUOTE_SIGNATURE]"
                            sValue = sSignature
                        Case "[QUOTE_TITLE]"
                            sValue = sTitle
                        Case "[QUOTE_ID]"
                            sValue = sQuoteId.ToString
                        ' [DATE] is the date of generation; [QUOTE_DATECREATED] comes from the
                        ' form label.
                        Case "[DATE]"
                            ' ShortDate follows the system's regional short date format.
                            sValue = FormatDateTime(Now, DateFormat.ShortDate)
                        Case "[QUOTE_DATECREATED]"
                            sValue = lblDateCreated.Text
                        Case "[USER_NAME]"
                            ' The user name is placed on its own line.
                            sValue = "<br>" & globalClass.sUserFirstName & " " & globalClass.sUserLastName
                        ' The marker text set here is what the product section split searches for.
                        ' sBeginTag and sEndTag are set only when refQuote lists these tags.
                        Case "[BEGIN_PRODUCTS]"
                            sValue = "<--Begin Product Description-->"
                            sBeginTag = sValue
                        Case "[END_PRODUCTS]"
                            sValue = "<--End Product Description-->"
                            sEndTag = sValue
                        Case "[INVOICE_REF]"
                            sValue = sInvoiceRef.ToString
                        Case "[INVOICE_BILLTO_ADD1]"
                            sValue = sBillAdd1.ToString
                        Case "[INVOICE_BILLTO_ADD2]"
                            sValue = sBillAdd2.ToString
                        Case "[INVOICE_BILLTO_CITY]"
                            sValue = sBillCity.ToString
                        Case "[INVOICE_BILLTO_STATE]"
                            sValue = sBillState.ToString
                        Case "[INVOICE_BILLTO_ZIP]"
                            sValue = sBillZip.ToString
                        Case "[INVOICE_BILLTO_COUNTRY]"
                            sValue = sBillCountry.ToString
                        Case "[INVOICE_SHIPTO_ADD1]"
                            sValue = sShipAdd1.ToString
                        Case "[INVOICE_SHIPTO_ADD2]"
                            sValue = sShipAdd2.ToString
                        Case "[INVOICE_SHIPTO_CITY]"
                            sValue = sShipCity.ToString
                        Case "[INVOICE_SHIPTO_STATE]"
                            sValue = sShipState.ToString
                        Case "[INVOICE_SHIPTO_ZIP]"
                            sValue = sShipZip.ToString
                        Case "[INVOICE_SHIPTO_COUNTRY]"
                            sValue = sShipCountry.ToString
                        Case "[INVOICE_TERMS]"
                            sValue = sTerms.ToString
                        Case "[INVOICE_SHIPMETHOD]"
                            sValue = sShipMethod.ToString
                        Case "[INVOICE_TRACK]"
                            sValue = sTracking.ToString
                        Case "[INVOICE_NOTE]"
                            sValue = sNote.ToString
                        Case "[INVOICE_MEMO]"
                            sValue = sMemo.ToString
                        Case "[INVOICE_PONUM]"
                            sValue = sPONumber.ToString
                        Case "[INVOICE_DUEDATE]"
                            sValue = sDueDate.ToString
                        Case "[INVOICE_BILLTO_COMPANY]"
                            ' Bill-to and ship-to company and contact names are looked up by the
                            ' customer id stored on the invoice. An empty id or a failed lookup
                            ' gives an empty value. dsCustCheck is cleared before each reuse
                            ' because it is shared.
                            sValue = sBillCustId
                            If Len(sValue) > 0 Then
                                If Not dsCustCheck Is Nothing Then
                                    dsCustCheck.Clear()
                                End If
                                ' The customer id from the invoice goes into the SQL unquoted as a
                                ' number, and TOP 1 takes the single row for that id.
                                bOK = globalClass.GetDataIntoDataSet("SELECT top 1 client_name FROM tbClientInfo where id = " & sValue, "tbInvoiceCustCheck", dsCustCheck, True)
                                If bOK Then
                                    If Not IsDBNull(dsCustCheck.Tables(0).Rows(0)("client_name")) Then
                                        sValue = CStr(dsCustCheck.Tables(0).Rows(0)("client_name"))
                                    Else
                                        sValue = ""
                                    End If
                                Else
                                    sValue = ""
                                End If
                            End If
                        Case "[INVOICE_BILLTO_CUST]"
                            ' [INVOICE_BILLTO_CUST] resolves to the contact name, while
                            ' [INVOICE_BILLTO_COMPANY] above resolves to the company name. Both
                            ' use the same bill-to customer id.
                            sValue = sBillCustId
                            If Len(sValue) > 0 Then
                                If Not dsCustCheck Is Nothing Then
                                    dsCustCheck.Clear()
                                End If
                                bOK = globalClass.GetDataIntoDataSet("SELECT top 1 contact_name FROM tbClientInfo where id = " & sValue, "tbInvoiceCustCheck", dsCustCheck, True)
                                If bOK Then
                                    If Not IsDBNull(dsCustCheck.Tables(0).Rows(0)("contact_name")) Then
                                        sValue = CStr(dsCustCheck.Tables(0).Rows(0)("contact_name"))
                                    Else
                                        sValue = ""
                                    End If
                                Else
                                    sValue = ""
                                End If
                            End If
                        Case "[INVOICE_SHIPTO_COMPANY]"
                            ' The ship-to pair uses st_cust_id from the invoice and otherwise
                            ' works like the bill-to pair.
                            sValue = sShipCustId
                            If Len(sValue) > 0 Then
                                If Not dsCustCheck Is Nothing Then
                                    dsCustCheck.Clear()
                                End If
                                bOK = globalClass.GetDataIntoDataSet("SELECT top 1 client_name FROM tbClientInfo where id = " & sValue, "tbInvoiceCustCheck", dsCustCheck, True)
                                If bOK Then
                                    If Not IsDBNull(dsCustCheck.Tables(0).Rows(0)("client_name")) Then
                                        sValue = CStr(dsCustCheck.Tables(0).Rows(0)("client_name"))
                                    Else
                                        sValue = ""
                                    End If
                                Else
                                    sValue = ""
                                End If
                            End If
                        Case "[INVOICE_SHIPTO_CUST]"
                            sValue = sShipCustId
                            If Len(sValue) > 0 Then
                                If Not dsCustCheck Is Nothing Then
                                    dsCustCheck.Clear()
                                End If
                                bOK = globalClass.GetDataIntoDataSet("SELECT top 1 contact_name FROM tbClientInfo where id = " & sValue, "tbInvoiceCustCheck", dsCustCheck, True)
                                If bOK Then
                                    If Not IsDBNull(dsCustCheck.Tables(0).Rows(0)("contact_name")) Then
                                        sValue = CStr(dsCustCheck.Tables(0).Rows(0)("contact_name"))
                                    Else
                                        sValue = ""
                                    End If
                                Else
                                    sValue = ""
                                End If
                            End If
                        ' Tags that are not listed here stay in the template untouched. Row-level
                        ' placeholders such as [QUOTE_INV_DESCRIPTION] must survive this pass,
                        ' because they are filled for each product row below.
                        Case Else
                            ' for any other tables/dynamic fields we
                            ' leave alone, just process quoteform placeholders
                            sValue = ""
                            bReplaceTag = False
                    End Select

                    ' All matches are replaced, ignoring case. Preview and output stay identical
                    ' until the picture tags are added per row.
                    If bReplaceTag Then
                        sHtmlPreview = Replace(sHtmlPreview, sTag, sValue, 1, -1, CompareMethod.Text)
                        sHtmlOutput = sHtmlPreview
                    End If
                Next iTag
            End If

            ' These per-line and per-section values are reset once before the first product
            ' section. Later sections reset the totals at the end of each loop pass.
            sInvId = ""
            sPicFile = ""
            sPicName = ""
            sInvUD1 = ""
            sInvUD2 = ""
            sExtPrice = ""
            bTaxable = False
            dTaxRate = 0
            dShipCost = 0
            iCounter = 0
            iCalc = 0
            bFlag = False

            sQuantity = ""
            sPicsPreview = ""
            sPicsOutput = ""
            dSubTotal = 0
            dDiscountTotal = 0
            dDiscountPct = 0
            dTaxTotal = 0
            dShipTotal = 0
            dMisc = 0

            ' split the template around the product description section
            iBeginPos = InStr(sHtmlPreview, sBeginTag, CompareMethod.Text)
            iEndPos = InStr(sHtmlPreview, sEndTag, CompareMethod.Text)
            ' A template without both markers in order is split as one whose tags are not listed,
            ' so it gets the question below.
            If iBeginPos = 0 Or iEndPos < iBeginPos Then
                iBeginPos = 1
                iEndPos = 1
            End If
            ' Example: with the begin marker at position 101 and the end marker at 501,
            ' sHtmlBefore is characters 1–100. sProductTemplate is the 400 characters from the
            ' begin marker up to the end marker, and sHtmlAfter starts at the end marker.
            sHtmlBefore = Mid(sHtmlPreview, 1, iBeginPos - 1)
            sProductTemplate = Mid(sHtmlPreview, iBeginPos, iEndPos - iBeginPos)
            sHtmlAfter = Mid(sHtmlPreview, iEndPos)

            ' Each pass of this loop fills one product section. Another pass runs only when
            ' sHtmlAfter still contains a begin marker.
            Do
                ' Both parts being empty means the split fell back to position 1, so the question
                ' is asked. On later passes, sHtmlBefore holds the sections already filled.
                If Len(sHtmlBefore) = 0 And Len(sProductTemplate) = 0 Then
                    iAnswer = MessageBox.Show("The system cannot find the '<--Begin Product Description-->' or the '<--End Product Description-->' tag in the Document Template.  Please update the template and make sure that the tag placeholders are correctly setup.  Would you like to use the 'Default' template now?", "Quote - Creating template", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Yes sets bUSETEMPLATE and returns False, so the next call picks the first
                    ' locked template. No carries on with this template.
                    If iAnswer = vbYes Then
                        bUSETEMPLATE = True
                        bResult = False
                        If Len(sPreviewFile) > 0 AndAlso Not swPreview Is Nothing Then
                            swPreview.Close()
                            swPreview = Nothing
                        End If
                        If Not swOutput Is Nothing Then
                            swOutput.Close()
                            swOutput = Nothing
                        End If
                        Return bResult
                    End If
                    ' Answering No clears bUSETEMPLATE and carries on with an empty product
                    ' template, so every line is rendered from empty row text.
                    bUSETEMPLATE = False
                End If

                ' build sql string for the quote lines
                sIdList = ""
                ' Example: ids 12 and 15 give the list "(12,15)".
                For iItem = 0 To UBound(sQuoteLineIds)
                    ' The first id opens the parenthesis, and each later id is added after a
                    ' comma.
                    If Len(sIdList) = 0 Then
                        sIdList = "(" & Trim(sQuoteLineIds(iItem))
                    Else
                        sIdList = sIdList & "," & Trim(sQuoteLineIds(iItem))
                    End If
                Next iItem

                If Len(sIdList) > 0 Then
                    sIdList &= ")"
                    ' The id list narrows the query to the lines collected at the start. The
                    ' invoice and P.O. filters are repeated so that the same lines match.
                    sSQL = "SELECT id, quote_id, inv_id, client_id, item_num, [description], [detail], [model], serialnum, bTax, nTax, nShipCost, nExtendPrice, nQuantity, price_as_is, price_new, price_gwc, price_recondition FROM tbQuotes WHERE id IN " & sIdList & " AND quote_id = '" & sQuoteIdSql & "' AND (bINVOICE = " & dInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & dPurchOrderNum & " OR bPURCHORDER IS NULL) ORDER BY id"
                Else
                    ' This form, without the IN list, runs only when the id list is empty.
                    sSQL = "SELECT id, quote_id, inv_id, client_id, item_num, [description], [detail], [model], serialnum, bTax, nTax, nShipCost, nExtendPrice, nQuantity, price_as_is, price_new, price_gwc, price_recondition FROM tbQuotes WHERE  quote_id = '" & sQuoteIdSql & "' AND (bINVOICE = " & dInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & dPurchOrderNum & " OR bPURCHORDER IS NULL) ORDER BY id"
                End If

                ' A failing line query sets bOK to False. The section then gets no rows, but the
                ' template around it is still written.
                Try
                    If Not dsQuoteItems Is Nothing Then
                        dsQuoteItems.Clear()
                    End If
                    bOK = globalClass.GetDataIntoDataSet(sSQL, "QuoteCustomer", dsQuoteItems, True)
                Catch ex As Exception
                    bOK = False
                End Try

                If bOK Then
                    ' Lines are handled in the id order the query returns, and each one adds one
                    ' row to both outputs.
                    For iItem = 0 To dsQuoteItems.Tables(0).Rows.Count - 1
                        sPicsPreview = ""
                        sPicsOutput = ""
                        ' Each line starts from a fresh copy of the section's product template,
                        ' including the begin marker, which is stripped after the section is done.
                        sRowPreview = sProductTemplate
                        sRowOutput = sProductTemplate

                        Try
                            ' A line without a positive inv_id gets blank fields and zero rates.
                            ' It is later rendered as one blank row spanning all columns.
                            If Not dsQuoteItems.Tables(0).Rows(iItem)("inv_id") Is Nothing And IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("inv_id")) = False Then
                                sInvId = dsQuoteItems.Tables(0).Rows(iItem)("inv_id").ToString
                                ' A zero inv_id takes the Else below. It gets the same blank
                                ' fields, except that sExtPrice is "" there rather than "0".
                                If CDbl(sInvId) <> 0 Then
                                    sItemNum = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("item_num")), dsQuoteItems.Tables(0).Rows(iItem)("item_num").ToString, "")
                                    sInvDescription = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("description")), dsQuoteItems.Tables(0).Rows(iItem)("description").ToString, "")
                                    sInvDetail = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("detail")), dsQuoteItems.Tables(0).Rows(iItem)("detail").ToString, "")
                                    sModel = IIf(IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("model")) = False, dsQuoteItems.Tables(0).Rows(iItem)("model").ToString, "")
                                    sSerialNum = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("serialnum")), dsQuoteItems.Tables(0).Rows(iItem)("serialnum").ToString, "")
                                    sPrice1 = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("price_as_is")), dsQuoteItems.Tables(0).Rows(iItem)("price_as_is").ToString, "")
                                    sPrice2 = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("price_new")), dsQuoteItems.Tables(0).Rows(iItem)("price_new").ToString, "")
                                    sPrice3 = IIf(IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("price_gwc")) = False, dsQuoteItems.Tables(0).Rows(iItem)("price_gwc").ToString, "")
                                    sPrice4 = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("price_recondition")), dsQuoteItems.Tables(0).Rows(iItem)("price_recondition").ToString, "")
                                    ' nQuantity is kept in its string form. An empty quantity
                                    ' makes the CDbl calls for tax, subtotal and extended price
                                    ' throw, and the line Catch turns that into a failed document.
                                    sQuantity = IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("nQuantity")), dsQuoteItems.Tables(0).Rows(iItem)("nQuantity"), "")
                                    Try
                                        ' An extended price that is not positive, or that cannot
                                        ' be compared, becomes "0".
                                        sExtPrice = IIf(dsQuoteItems.Tables(0).Rows(iItem)("nExtendPrice") > 0, dsQuoteItems.Tables(0).Rows(iItem)("nExtendPrice"), "0")
                                    Catch ex As Exception
                                        sExtPrice = "0"
                                    End Try

                                    dsInvExtra = New DataSet
                                    sSQLInv = ""
                                    ' Only the first spec row is used.
                                    sSQLInv = "SELECT t1.inv_spec  FROM tbInventorySpecs t1  WHERE t1.inventory_id IN (" & sInvId.ToString & ")"
                                    bOK = globalClass.GetDataIntoDataSet(sSQLInv, "tbInvSpecs", dsInvExtra, True)
                                    If bOK Then
                                        ' A NULL spec or a failed lookup leaves [QUOTE_INV_SPECS]
                                        ' empty.
                                        sInvSpecs = IIf(Not IsDBNull(dsInvExtra.Tables(0).Rows(0)("inv_spec")), dsInvExtra.Tables(0).Rows(0)("inv_spec").ToString, "")
                                    Else
                                        sInvSpecs = ""
                                    End If
                                    If Not dsInvExtra Is Nothing Then
                                        ' The DataSet is cleared so the ud1/ud2 query below can
                                        ' reuse it.
                                        dsInvExtra.Clear()
                                    End If

                                    ' ud1 and ud2 come from the inventory record itself, not from
                                    ' the quote line.
                                    sSQLInv = "SELECT t1.ud1, t1.ud2  FROM tbInventory t1  WHERE t1.id IN (" & sInvId.ToString & ")"
                                    bOK = globalClass.GetDataIntoDataSet(sSQLInv, "tbInvUD", dsInvExtra, True)
                                    If bOK Then
                                        If Not IsDBNull(dsInvExtra.Tables(0).Rows(0)("ud1")) Then
                                            sInvUD1 = IIf(Not IsDBNull(dsInvExtra.Tables(0).Rows(0)("ud1")), dsInvExtra.Tables(0).Rows(0)("ud1").ToString, "")
                                        Else
                                            sInvUD1 = ""
                                        End If
                                        If Not IsDBNull(dsInvExtra.Tables(0).Rows(0)("ud2")) Then
                                            sInvUD2 = IIf(Not IsDBNull(dsInvExtra.Tables(0).Rows(0)("ud2")), dsInvExtra.Tables(0).Rows(0)("ud2").ToString, "")
                                        Else
                                            sInvUD2 = ""
                                        End If
                                    Else
                                        sInvUD1 = ""
                                        sInvUD2 = ""
                                    End If
                                    If Not dsInvExtra Is Nothing Then
                                        dsInvExtra = Nothing
                                    End If

                                    ' A NULL nTax or nShipCost counts as 0. A value that is not
                                    ' numeric makes CDbl throw, which ends the document through
                                    ' the line Catch.
                                    dTaxRate = CDbl(IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("nTax")), dsQuoteItems.Tables(0).Rows(iItem)("nTax").ToString, "0.00"))
                                    dShipCost = CDbl(IIf(Not IsDBNull(dsQuoteItems.Tables(0).Rows(iItem)("nShipCost")), dsQuoteItems.Tables(0).Rows(iItem)("nShipCost").ToString, "0.00"))
                                Else
                                    sInvId = ""
                                    sItemNum = ""
                                    sInvDescription = ""
                                    sInvDetail = ""
                                    sModel = ""
                                    sSerialNum = ""
                                    sPrice1 = ""
                                    sPrice2 = ""
                                    sPrice3 = ""
                                    sPrice4 = ""
                                    sQuantity = ""
                                    sExtPrice = ""
                                    sInvUD1 = ""
                                    sInvUD2 = ""
                                    dTaxRate = CDbl("0.00")
                                    dShipCost = CDbl("0.00")
                                    sInvSpecs = ""
                                End If
                            Else
                                sInvId = ""
                                sItemNum = ""
                                sInvDescription = ""
                                sInvDetail = ""
                                sModel = ""
                                sSerialNum = ""
                                sPrice1 = ""
                                sPrice2 = ""
                                sPrice3 = ""
                                sPrice4 = ""
                                sQuantity = ""
                                ' Here sExtPrice is "0", while the zero-inv_id branch uses "".
                                ' Both kinds of line take the non-priced path below, which formats
                                ' every price as 0.
                                sExtPrice = "0"
                                sInvUD1 = ""
                                sInvUD2 = ""
                                dTaxRate = CDbl("0.00")
                                dShipCost = CDbl("0.00")
                                sInvSpecs = ""
                            End If

                            ' The names cross over: [QUOTE_INV_ITEM_NUM] receives the inventory id
                            ' and [QUOTE_INV_REF_NUM] receives item_num. Both replace every match,
                            ' while the fields below replace only the first.
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_ITEM_NUM]", sInvId.ToString, 1, -1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_REF_NUM]", sItemNum.ToString, 1, -1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_DESCRIPTION]", sInvDescription, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_DETAIL]", sInvDetail, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_MODEL]", sModel, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_SERIALNUMBER]", sSerialNum, 1, 1, CompareMethod.Text)
                            ' [QUOTE_QUANTITY] receives the stored quantity text as it is, not a
                            ' formatted number.
                            sRowPreview = Replace(sRowPreview, "[QUOTE_QUANTITY]", sQuantity, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[QUOTE_INV_SPECS]", sInvSpecs, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[INV_UD1]", sInvUD1, 1, 1, CompareMethod.Text)
                            sRowPreview = Replace(sRowPreview, "[INV_UD2]", sInvUD2, 1, 1, CompareMethod.Text)

                            ' An empty sInvId marks a non-priced line. It skips the modifier, tax
                            ' and subtotal steps and later becomes a blank spanning row.
                            If Len(sInvId) > 0 Then
                                ' CBool on a NULL bTax throws, which ends the document through the
                                ' line Catch.
                                bTaxable = CBool(dsQuoteItems.Tables(0).Rows(iItem)("bTax"))
                                sSQLPriceMod = ""
                                dsPriceMod = New DataSet
                                ' The line's id is concatenated unquoted, and the same invoice and
                                ' P.O. filters as in the line query are repeated so the modifier
                                ' belongs to the same line.
                                sSQLPriceMod = "SELECT t1.nPriceModifier, t2.nPriceDiscount, t2.nCalc FROM tbQuotes t1  INNER JOIN refQuotePriceMods t2  ON (t1.nPriceModifier = t2.id)  WHERE t1.id = " & dsQuoteItems.Tables(0).Rows(iItem)("id") & " AND t1.quote_id = '" & sQuoteIdSql & "' AND (bINVOICE = " & dInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & dPurchOrderNum & " OR bPURCHORDER IS NULL) "
                                bOK = globalClass.GetDataIntoDataSet(sSQLPriceMod, "tbQuotesMarkup", dsPriceMod, True)
                                ' The discount percentage is reset for each priced line, so the
                                ' discount note appears only on lines with a discount-type
                                ' modifier.
                                dDiscountPct = 0
                                iCalc = 0
                                If bOK Then
                                    ' nCalc 0 means a discount. The price becomes price × (1 −
                                    ' nPriceDiscount), and the base price shown is the
                                    ' undiscounted price. Example: 200 with 0.10 gives a base of
                                    ' 200, a price of 180 and a note of "10% discount". Any other
                                    ' nCalc divides the price by (1 − nPriceDiscount), and the
                                    ' base and the price are then equal: 200 with 0.10 gives
                                    ' 222.22 for both.
                                    dDiscount = CDbl(dsPriceMod.Tables(0).Rows(0)("nPriceDiscount"))
                                    iCalc = CInt(dsPriceMod.Tables(0).Rows(0)("nCalc"))
                                    If iCalc = 0 Then
                                        ' Only discount-type modifiers are summed, and what is
                                        ' summed is the fractions, not an average. Example: two
                                        ' lines at 0.10 and 0.05 sum to 0.15, which is shown as
                                        ' "15 %" after the ×100 in the totals step.
                                        dDiscountTotal += dDiscount
                                        Try
                                            dDiscountPct = dDiscount * 100
                                        Catch ex As Exception
                                            dDiscountPct = 0
                                        End Try
                                        ' For a discount, the base price shown is the line's
                                        ' stored price before the reduction applied below.
                                        sBasePrice = sPrice1
                                    Else
                                        ' Every non-zero nCalc is folded into -1, so only 0 and -1
                                        ' are tested afterwards.
                                        iCalc = -1
                                        ' This division runs before the price itself is changed,
                                        ' so the base price and the new price both start from the
                                        ' stored price.
                                        sBasePrice = CStr(CDbl(sPrice1) / (1 - dDiscount))
                                    End If
                                Else
                                    ' Without a modifier row, the line is priced at its stored
                                    ' value and adds nothing to the discount sum.
                                    dDiscount = 0
                                    iCalc = 0
                                    dDiscountPct = 0
                                    sBasePrice = sPrice1
                                End If

                                ' Shipping is added once per line and is not multiplied by
                                ' quantity.
                                dShipTotal += dShipCost
                                ' A modifier fraction of zero or below leaves the price unchanged.
                                If dDiscount > 0 Then
                                    If iCalc = 0 Then
                                        sPrice1 = CStr(CDbl(sPrice1) * (1 - dDiscount))
                                    Else
                                        sPrice1 = CStr(CDbl(sPrice1) / (1 - dDiscount))
                                    End If
                                End If

                                ' Tax uses the price after the modifier. nTax is a percentage, so
                                ' 8.25 becomes 0.0825. Example: 180 × 2 × 0.0825 = 29.70.
                                If bTaxable Then
                                    If dTaxRate > 0 Then
                                        ' The rate is turned into a fraction only when it is
                                        ' positive and the line is taxable; lines that are not
                                        ' taxable add no tax at all.
                                        dTaxRate = dTaxRate / 100
                                    End If
                                    dTaxTotal += CDbl(sPrice1) * CDbl(sQuantity) * dTaxRate
                                End If
                                ' The subtotal also uses the price after the modifier. Example:
                                ' 180 × 2 = 360. This has to run before sPrice1 is turned into a
                                ' currency string below.
                                dSubTotal += CDbl(sPrice1) * CDbl(sQuantity)

                                If Not dsPriceMod Is Nothing Then
                                    dsPriceMod = Nothing
                                End If

                                If Len(Trim(sBasePrice)) > 0 Then
                                    ' Every FormatCurrency call here uses gQUOTEMISC_DECIMALS
                                    ' digits, no leading zero before the decimal point,
                                    ' parentheses for negative amounts and the default digit
                                    ' grouping. Example with 2 decimals: 0.5 shows as .50 and −3
                                    ' as (3.00), each with the local currency sign.
                                    sBasePrice = FormatCurrency(sBasePrice, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sBasePrice = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                                If Len(Trim(sPrice1)) > 0 Then
                                    sPrice1 = FormatCurrency(sPrice1, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice1 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If

                                If Len(Trim(sExtPrice)) > 0 Then
                                    ' dTotal adds the stored nExtendPrice, or "0". The totals step
                                    ' later sets dTotal from subtotal, tax and shipping instead.
                                    dTotal = dTotal + CDbl(sExtPrice)
                                    ' The extended price shown is recomputed as quantity ×
                                    ' modified price by parsing the currency string back. The
                                    ' stored nExtendPrice only decides whether this branch runs.
                                    ' Example: 2 × 180.00 = 360.00.
                                    sExtPrice = CStr(CDbl(sQuantity) * CDbl(sPrice1))
                                    sExtPrice = FormatCurrency(sExtPrice, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sExtPrice = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                            Else
                                ' A non-priced line shows 0 in every price field and adds nothing
                                ' to any total.
                                bTaxable = False
                                sBasePrice = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                sPrice1 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                sPrice2 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                sPrice3 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                sPrice4 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                sExtPrice = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                            End If

                            If dDiscountPct > 0 Then
                                ' The extended price cell gets a "*", a line break and the
                                ' percentage in its default string form, in a smaller font.
                                sExtPrice = sExtPrice & "* <br> <font size='-2'>" & dDiscountPct & "% discount </font>"
                            End If

                            ' With any price checkbox checked, each price cell holds a stacked
                            ' list of the checked prices with their labels, in label id order.
                            If chkPrice1_Show.Checked Or chkPrice2_Show.Checked Or chkPrice3_Show.Checked Or chkPrice4_Show.Checked Then
                                iLabel = 0
                                lLabelId = 0
                                sFieldName = ""
                                sPriceLabel = ""
                                dsPriceLabels = New DataSet
                                If Not dsPriceLabels Is Nothing Then
                                    dsPriceLabels.Clear()
                                End If
                                sInvPriceList = ""
                                sBasePriceList = ""
                                sExtPriceList = ""
                                ' Label rows come in id order, and that order fixes the order of
                                ' entries in each stacked list.
                                sSQL = "SELECT t1.id, t1.sFieldName, sPriceDescription  FROM refQuotePriceLabels t1  ORDER BY t1.id"
                                bOK = globalClass.GetDataIntoDataSet(sSQL, "tbInventoryUD", dsPriceLabels, True)

                                dsInvPrices = New DataSet
                                ' Prices 2–4 are read again from tbInventory, so they show current
                                ' inventory prices. Price 1 stays the quote line's price after the
                                ' modifier.
                                bOK = globalClass.GetDataIntoDataSet("SELECT id, price_as_is, price_new, price_gwc, price_recondition FROM tbInventory WHERE id = " & sInvId, "tbInventory", dsInvPrices, True)
                                If bOK Then
                                    sPrice2 = IIf(Not IsDBNull(dsInvPrices.Tables(0).Rows(0)("price_new")), dsInvPrices.Tables(0).Rows(0)("price_new").ToString, "")
                                    sPrice3 = IIf(Not IsDBNull(dsInvPrices.Tables(0).Rows(0)("price_gwc")), dsInvPrices.Tables(0).Rows(0)("price_gwc").ToString, "")
                                    sPrice4 = IIf(Not IsDBNull(dsInvPrices.Tables(0).Rows(0)("price_recondition")), dsInvPrices.Tables(0).Rows(0)("price_recondition").ToString, "")
                                End If
                                If Not dsInvPrices Is Nothing Then
                                    dsInvPrices = Nothing
                                End If

                                ' Prices 2–4 are formatted here before they go into the lists.
                                ' Their extended prices below parse these currency strings back
                                ' with CDbl.
                                If Len(Trim(sPrice2)) > 0 Then
                                    sPrice2 = FormatCurrency(sPrice2, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice2 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                                If Len(Trim(sPrice3)) > 0 Then
                                    sPrice3 = FormatCurrency(sPrice3, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice3 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                                If Len(Trim(sPrice4)) > 0 Then
                                    sPrice4 = FormatCurrency(sPrice4, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice4 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If

                                ' The loop counts from 1 and reads Rows(iLabel - 1), so each label
                                ' row is visited once.
                                For iLabel = 1 To dsPriceLabels.Tables(0).Rows.Count
                                    lLabelId = CInt(dsPriceLabels.Tables(0).Rows(iLabel - 1)("id").ToString)
                                    sFieldName = dsPriceLabels.Tables(0).Rows(iLabel - 1)("sFieldName").ToString
                                    If dsPriceLabels.Tables(0).Rows(iLabel - 1)("sPriceDescription") Is Nothing Then
                                        sPriceLabel = ""
                                    ElseIf Len(dsPriceLabels.Tables(0).Rows(iLabel - 1)("sPriceDescription")) > 0 Then
                                        sPriceLabel = CStr(dsPriceLabels.Tables(0).Rows(iLabel - 1)("sPriceDescription"))
                                    Else
                                        sPriceLabel = ""
                                    End If

                                    ' A label whose sFieldName is not one of the four price
                                    ' columns adds nothing to any list.
                                    Select Case sFieldName
                                        Case "price_as_is"
                                            ' An empty label description falls back to a default
                                            ' label.
                                            If Len(sPriceLabel) = 0 Then
                                                sPriceLabel = "Base Price #1"
                                            End If
                                            sPriceLabel = "<font size='-1'><i>" & sPriceLabel & "</i></font>"
                                            If chkPrice1_Show.Checked Then
                                                If Len(sInvPriceList) = 0 Then
                                                    ' Each entry is the price in bold, a line break and
                                                    ' the label in italics. Entries after the first are
                                                    ' separated by another <br>.
                                                    sInvPriceList = "<strong>" & sPrice1 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sInvPriceList = sInvPriceList & "<br><strong>" & sPrice1 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sBasePriceList) = 0 Then
                                                    ' In the base list, price 1 shows sBasePrice, which
                                                    ' is the price before a discount or the divided
                                                    ' price. Prices 2–4 show the same value in the price
                                                    ' list and the base list.
                                                    sBasePriceList = "<strong>" & sBasePrice & "</strong><br>" & sPriceLabel
                                                Else
                                                    sBasePriceList = sBasePriceList & "<br><strong>" & sBasePrice & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sExtPriceList) = 0 Then
                                                    ' sExtPrice may already carry the "*" and the
                                                    ' discount note, which then appear inside this bold
                                                    ' entry.
                                                    sExtPriceList = "<strong>" & sExtPrice & "</strong><br>" & sPriceLabel
                                                Else
                                                    sExtPriceList = sExtPriceList & "<br><strong>" & sExtPrice & "</strong><br>" & sPriceLabel
                                                End If
                                            End If

                                        Case "price_new"
                                            If Len(sPriceLabel) = 0 Then
                                                sPriceLabel = "Base Price  #2"
                                            End If
                                            sPriceLabel = "<font size='-1'><i>" & sPriceLabel & "</i></font>"
                                            If chkPrice2_Show.Checked Then
                                                If Len(sInvPriceList) = 0 Then
                                                    sInvPriceList = "<strong>" & sPrice2 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sInvPriceList = sInvPriceList & "<br><strong>" & sPrice2 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sBasePriceList) = 0 Then
                                                    sBasePriceList = "<strong>" & sPrice2 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sBasePriceList = sBasePriceList & "<br><strong>" & sPrice2 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sExtPriceList) = 0 Then
                                                    ' Extended prices for prices 2–4 are the raw price ×
                                                    ' quantity, with no modifier. Example: 250 × 2 =
                                                    ' 500.
                                                    sExtPriceList = "<strong>" & FormatCurrency(CDbl(sPrice2) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                Else
                                                    sExtPriceList = sExtPriceList & "<br><strong>" & FormatCurrency(CDbl(sPrice2) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                End If
                                            End If

                                        Case "price_gwc"
                                            If Len(sPriceLabel) = 0 Then
                                                sPriceLabel = "Base Price  #3"
                                            End If
                                            sPriceLabel = "<font size='-1'><i>" & sPriceLabel & "</i></font>"
                                            If chkPrice3_Show.Checked Then
                                                If Len(sInvPriceList) = 0 Then
                                                    sInvPriceList = "<strong>" & sPrice3 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sInvPriceList = sInvPriceList & "<br><strong>" & sPrice3 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sBasePriceList) = 0 Then
                                                    sBasePriceList = "<strong>" & sPrice3 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sBasePriceList = sBasePriceList & "<br><strong>" & sPrice3 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sExtPriceList) = 0 Then
                                                    sExtPriceList = "<strong>" & FormatCurrency(CDbl(sPrice3) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                Else
                                                    sExtPriceList = sExtPriceList & "<br><strong>" & FormatCurrency(CDbl(sPrice3) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                End If
                                            End If

                                        Case "price_recondition"
                                            If Len(sPriceLabel) = 0 Then
                                                sPriceLabel = "Base Price  #4"
                                            End If
                                            sPriceLabel = "<font size='-1'><i>" & sPriceLabel & "</i></font>"
                                            If chkPrice4_Show.Checked Then
                                                If Len(sInvPriceList) = 0 Then
                                                    sInvPriceList = "<strong>" & sPrice4 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sInvPriceList = sInvPriceList & "<br><strong>" & sPrice4 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sBasePriceList) = 0 Then
                                                    sBasePriceList = "<strong>" & sPrice4 & "</strong><br>" & sPriceLabel
                                                Else
                                                    sBasePriceList = sBasePriceList & "<br><strong>" & sPrice4 & "</strong><br>" & sPriceLabel
                                                End If
                                                If Len(sExtPriceList) = 0 Then
                                                    sExtPriceList = "<strong>" & FormatCurrency(CDbl(sPrice4) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                Else
                                                    sExtPriceList = sExtPriceList & "<br><strong>" & FormatCurrency(CDbl(sPrice4) * CDbl(sQuantity), CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault) & "</strong><br>" & sPriceLabel
                                                End If
                                            End If
                                    End Select
                                Next iLabel

                                ' Only one of the two placeholders is filled. When the row has
                                ' [QUOTE_BASE_PRICE], [QUOTE_INV_PRICE] is left as is.
                                If InStr(sRowPreview, "[QUOTE_BASE_PRICE]", CompareMethod.Text) > 0 Then
                                    sRowPreview = Replace(sRowPreview, "[QUOTE_BASE_PRICE]", sBasePriceList, 1, -1, CompareMethod.Text)
                                ElseIf InStr(sRowPreview, "[QUOTE_INV_PRICE]", CompareMethod.Text) > 0 Then
                                    sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PRICE]", sInvPriceList, 1, -1, CompareMethod.Text)
                                End If
                                ' [QUOTE_EXT_PRICE] is filled with the stacked extended list,
                                ' whichever of the two price placeholders the row uses.
                                sRowPreview = Replace(sRowPreview, "[QUOTE_EXT_PRICE]", sExtPriceList, 1, -1, CompareMethod.Text)
                            Else
                                ' Without the checkboxes, prices 2–4 are read from inventory only
                                ' when the row template uses their placeholders.
                                If InStr(sRowPreview, "[QUOTE_INV_PRICE_2]", CompareMethod.Text) > 0 Or InStr(sRowPreview, "[QUOTE_INV_PRICE_3]", CompareMethod.Text) > 0 Or InStr(sRowPreview, "[QUOTE_INV_PRICE_4]", CompareMethod.Text) > 0 Then
                                    dsInvPrices2 = New DataSet
                                    ' This is the same lookup as in the checkbox branch; if it
                                    ' fails, prices 2–4 keep the quote line's values.
                                    bOK = globalClass.GetDataIntoDataSet("SELECT id, price_as_is, price_new, price_gwc, price_recondition FROM tbInventory WHERE id = " & sInvId, "tbInventory", dsInvPrices2, True)
                                    If bOK Then
                                        sPrice2 = IIf(Not IsDBNull(dsInvPrices2.Tables(0).Rows(0)("price_new")), dsInvPrices2.Tables(0).Rows(0)("price_new").ToString, "")
                                        sPrice3 = IIf(Not IsDBNull(dsInvPrices2.Tables(0).Rows(0)("price_gwc")), dsInvPrices2.Tables(0).Rows(0)("price_gwc").ToString, "")
                                        sPrice4 = IIf(Not IsDBNull(dsInvPrices2.Tables(0).Rows(0)("price_recondition")), dsInvPrices2.Tables(0).Rows(0)("price_recondition").ToString, "")
                                    End If
                                    If Not dsInvPrices2 Is Nothing Then
                                        dsInvPrices2 = Nothing
                                    End If
                                End If

                                ' Formatting runs whether or not the lookup ran, and an empty
                                ' price shows as 0.
                                If Len(Trim(sPrice2)) > 0 Then
                                    sPrice2 = FormatCurrency(sPrice2, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice2 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                                If Len(Trim(sPrice3)) > 0 Then
                                    sPrice3 = FormatCurrency(sPrice3, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice3 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If
                                If Len(Trim(sPrice4)) > 0 Then
                                    sPrice4 = FormatCurrency(sPrice4, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                Else
                                    sPrice4 = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                                End If

                                ' In this layout each placeholder takes a single formatted value,
                                ' and every match in the row is replaced.
                                sRowPreview = Replace(sRowPreview, "[QUOTE_BASE_PRICE]", sBasePrice, 1, -1, CompareMethod.Text)
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PRICE]", sPrice1, 1, -1, CompareMethod.Text)
                                sRowPreview = Replace(sRowPreview, "[QUOTE_EXT_PRICE]", sExtPrice, 1, -1, CompareMethod.Text)
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PRICE_2]", sPrice2, 1, -1, CompareMethod.Text)
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PRICE_3]", sPrice3, 1, -1, CompareMethod.Text)
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PRICE_4]", sPrice4, 1, -1, CompareMethod.Text)
                            End If

                            ' Prices and item fields are the same in both outputs; only the
                            ' picture tags differ.
                            sRowOutput = sRowPreview

                            ' product pictures
                            If Len(sInvId) > 0 Then
                                ' Picture state is reset for each line, so pictures from one line
                                ' do not carry into the next line's lists.
                                bInsertPics = False
                                dsPicture = New DataSet
                                dsQuotePics = New DataSet
                                iThumbWidth = 0
                                iThumbHeight = 0
                                If Not dsQuotePics Is Nothing Then
                                    dsQuotePics.Clear()
                                End If
                                sPicsPreview = ""
                                sPicsOutput = ""
                                iPicCount = 0

                                ' Saved picture rows are filtered by quote, by inventory id and by
                                ' the same invoice and P.O. rule as the lines.
                                sSQLPicList = "SELECT DISTINCT id, inventory_id, pic_id, quote_id, picture_name from tbQuotesPictures WHERE quote_id = '" & sQuoteIdSql & "' AND inventory_id = " & sInvId.ToString & " AND (bINVOICE = " & dInvoiceNum & " OR bINVOICE IS NULL) AND (bPURCHORDER = " & dPurchOrderNum & " OR bPURCHORDER IS NULL) ORDER BY inventory_id"
                                sPicTable = "tbQuotesPictures"
                                bOK = globalClass.GetDataIntoDataSet(sSQLPicList, sPicTable, dsQuotePics, True)
                                ' When tbQuotesPictures returns rows for this quote and item,
                                ' exactly those saved pictures are used. Otherwise the first
                                ' inventory picture by picture_name is taken, and bInsertPics
                                ' records it in tbQuotesPictures.
                                If bOK Then
                                    sSQLPicList = ""
                                    ' Each saved row drives one lookup of its picture in
                                    ' tbInventoryPictures.
                                    iPicCount = dsQuotePics.Tables(0).Rows.Count
                                    bInsertPics = False
                                Else
                                    sSQLPicList = "SELECT TOP 1 id, inventory_id, picture_file, [description], pic_image, picture_name from tbInventoryPictures WHERE inventory_id = " & sInvId.ToString & " ORDER BY picture_name"
                                    ' In the fallback, iPicCount = 1 makes the loop run once with
                                    ' the TOP 1 query held in sSQLPicList.
                                    bOK = True
                                    iPicCount = 1
                                    bInsertPics = True
                                End If

                                If bOK Then
                                    ' There is one pass per saved picture row, or a single pass in
                                    ' the fallback.
                                    For iPic = 0 To iPicCount - 1
                                        If Not dsPicture Is Nothing Then
                                            dsPicture.Clear()
                                        End If
                                        If Len(sSQLPicList) > 0 Then
                                            ' In the fallback, the same TOP 1 query runs for the
                                            ' single pass.
                                            sSQLPic = sSQLPicList
                                        Else
                                            ' A saved row names one picture through pic_id plus
                                            ' inventory_id; TOP 1 limits it to a single image.
                                            sSQLPic = "SELECT TOP 1 id, inventory_id, picture_file, [description], pic_image, picture_name from tbInventoryPictures WHERE id = " & dsQuotePics.Tables(0).Rows(iPic)("pic_id").ToString & " AND inventory_id = " & dsQuotePics.Tables(0).Rows(iPic)("inventory_id").ToString & " ORDER BY picture_name"
                                        End If
                                        sPicTable = "tbInventoryPictures"
                                        bOK = globalClass.GetDataIntoDataSet(sSQLPic, sPicTable, dsPicture, True)

                                        If bOK Then
                                            ' Every lookup is limited to TOP 1, so this inner loop
                                            ' runs at most once per pass.
                                            For iImg = 0 To dsPicture.Tables(0).Rows.Count - 1
                                                ' A row with stored image bytes is decoded, resized
                                                ' and saved as files; a NULL image skips all file
                                                ' work for that row.
                                                If Not IsDBNull(dsPicture.Tables(0).Rows(iImg)("pic_image")) Then
                                                    ' The file name is the picture id plus ".jpg" or
                                                    ' ".gif", chosen from picture_name. Any other type
                                                    ' gets no extension, and neither save branch writes
                                                    ' it.
                                                    sPicName = dsPicture.Tables(0).Rows(iImg)("id").ToString
                                                    ' CompareMethod.Text ignores case, so "PHOTO.JPG"
                                                    ' also gives ".jpg". Example: picture id 57 with
                                                    ' picture_name "front.jpg" gives "57.jpg".
                                                    If InStr(dsPicture.Tables(0).Rows(iImg)("picture_name").ToString, ".jpg", CompareMethod.Text) > 0 Then
                                                        sPicName &= ".jpg"
                                                    ElseIf InStr(dsPicture.Tables(0).Rows(iImg)("picture_name").ToString, ".gif", CompareMethod.Text) > 0 Then
                                                        sPicName &= ".gif"
                                                    End If

                                                    If bInsertPics Then
                                                        ' The picture is recorded for this quote so later
                                                        ' runs reuse the same picture.
                                                        sSQL = "INSERT INTO tbQuotesPictures (inventory_id, pic_id, picture_name, quote_id, last_updated) VALUES (" & dsPicture.Tables(0).Rows(iImg)("inventory_id") & " , " & dsPicture.Tables(0).Rows(iImg)("id") & " , '" & sPicName.ToString & "' , '" & sQuoteIdSql & "', '" & sLastUpdated.ToString & "')"
                                                        dNewId = 0
                                                        ' The result of the insert is not checked; the
                                                        ' picture is rendered whether or not it was
                                                        ' recorded.
                                                        bOK = globalClass.GetDataAndUpdate(sSQL, dNewId, "", "", False)
                                                    End If

                                                    ' The cast expects the column to hold a byte array.
                                                    bytImage = CType(dsPicture.Tables(0).Rows(iImg)("pic_image"), Byte())
                                                    ' The stream is not closed here, because
                                                    ' Image.FromStream needs its source stream to stay
                                                    ' open for as long as the image is used.
                                                    msImage = New MemoryStream(bytImage)
                                                    Try
                                                        ' pictureQuote serves as a working image holder, so
                                                        ' its displayed image changes as a side effect.
                                                        pictureQuote.Image = Image.FromStream(msImage)
                                                        sPicFile = sPicName
                                                        sngLeft = 0
                                                        sngTop = 0
                                                        ' Width and height start from the decoded picture
                                                        ' and are used below for the large copy.
                                                        sngWidth = pictureQuote.Image.Width
                                                        sngHeight = pictureQuote.Image.Height

                                                        ' large version of the picture
                                                        If globalClass.gQUOTEPICS_IncludeLargeImages = 1 Then
                                                            Try
                                                                sngMaxWidth = globalClass.gQUOTEPICS_IncludeLargeImages_Width
                                                                sngMaxHeight = globalClass.gQUOTEPICS_IncludeLargeImages_Height
                                                                ' Each axis is capped on its own. Example: a
                                                                ' 1200×800 picture with a 600×600 limit is resized
                                                                ' to 600×600.
                                                                If sngWidth > sngMaxWidth Then
                                                                    sngWidth = sngMaxWidth
                                                                End If
                                                                If sngHeight > sngMaxHeight Then
                                                                    sngHeight = sngMaxHeight
                                                                End If
                                                                ' ResizeImage receives the capped size with a 0,0
                                                                ' origin, and its result becomes the picture that
                                                                ' the thumbnail step starts from.
                                                                pictureQuote.Image = globalClass.ResizeImage(CType(pictureQuote.Image, Bitmap), CInt(sngLeft), CInt(sngTop), CInt(sngWidth), CInt(sngHeight))

                                                                ' The large copy gets "_LRG" before its extension,
                                                                ' so "57.jpg" is saved as "57_LRG.jpg" under
                                                                ' gIMAGE_PATH.
                                                                If InStr(sPicFile.ToString, ".jpg", CompareMethod.Text) > 0 Then
                                                                    ' An existing file of the same name is deleted
                                                                    ' first. A failed delete is ignored, and the Save
                                                                    ' that follows then decides the outcome.
                                                                    If File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".jpg", "_LRG.jpg", 1, -1, CompareMethod.Text)) Then
                                                                        Try
                                                                            Kill(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".jpg", "_LRG.jpg", 1, -1, CompareMethod.Text))
                                                                            ' DoEvents lets pending window messages run between
                                                                            ' the delete and the save.
                                                                            Application.DoEvents()
                                                                        Catch ex As Exception
                                                                        End Try
                                                                    End If
                                                                    ' The image is saved as JPEG to match the .jpg name;
                                                                    ' the .gif branch below saves GIF.
                                                                    pictureQuote.Image.Save(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".jpg", "_LRG.jpg", 1, -1, CompareMethod.Text), ImageFormat.Jpeg)
                                                                End If

                                                                If InStr(sPicFile.ToString, ".gif", CompareMethod.Text) > 0 Then
                                                                    If File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".gif", "_LRG.gif", 1, -1, CompareMethod.Text)) Then
                                                                        Try
                                                                            Kill(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".gif", "_LRG.gif", 1, -1, CompareMethod.Text))
                                                                            Application.DoEvents()
                                                                        Catch ex As Exception
                                                                        End Try
                                                                    End If
                                                                    pictureQuote.Image.Save(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & Replace(sPicFile.ToString, ".gif", "_LRG.gif", 1, -1, CompareMethod.Text), ImageFormat.Gif)
                                                                End If
                                                            Catch ex As Exception
                                                            End Try
                                                        End If

                                                        ' thumbnail version of the picture
                                                        Try
                                                            ' Thumbnail sizing starts from the picture as it
                                                            ' stands now, so when large images are on it works
                                                            ' from the capped size. For a portrait image the
                                                            ' width becomes the image width times the
                                                            ' width/height ratio, or the configured thumbnail
                                                            ' width times that ratio when the first result would
                                                            ' be wider than the thumbnail; the height stays at
                                                            ' the configured thumbnail height. Example: a
                                                            ' 300×600 image with a 100×100 thumbnail gives a
                                                            ' ratio of 0.5; 300 × 0.5 = 150 is more than 100, so
                                                            ' the thumbnail is 50×100. Landscape images work the
                                                            ' same way with the axes swapped, so 600×300 gives
                                                            ' 100×50. A square image keeps the configured size.
                                                            sngImgWidth = pictureQuote.Image.Width
                                                            sngImgHeight = pictureQuote.Image.Height
                                                            sngWidth = globalClass.gQUOTEPICS_ThumbNail_Width
                                                            sngHeight = globalClass.gQUOTEPICS_ThumbNail_Height
                                                            ' dDiscount is reused here as the width/height
                                                            ' ratio. This line's price has already been worked
                                                            ' out, and the next product line sets dDiscount
                                                            ' again before using it.
                                                            dDiscount = 0
                                                            Try
                                                                If sngImgWidth < sngImgHeight Then
                                                                    dDiscount = sngImgWidth / sngImgHeight
                                                                    If dDiscount > 0 And dDiscount <= 1 Then
                                                                        If sngImgWidth * dDiscount <= sngWidth Then
                                                                            sngWidth = sngImgWidth * dDiscount
                                                                        Else
                                                                            sngWidth = sngWidth * dDiscount
                                                                        End If
                                                                    End If
                                                                ElseIf sngImgHeight < sngImgWidth Then
                                                                    dDiscount = sngImgHeight / sngImgWidth
                                                                    If dDiscount > 0 And dDiscount <= 1 Then
                                                                        If sngImgHeight * dDiscount <= sngHeight Then
                                                                            sngHeight = sngImgHeight * dDiscount
                                                                        Else
                                                                            sngHeight = sngHeight * dDiscount
                                                                        End If
                                                                    End If
                                                                Else
                                                                    dDiscount = 0
                                                                End If
                                                            Catch ex As Exception
                                                                ' If sizing throws, the configured thumbnail size is
                                                                ' used unchanged.
                                                                sngWidth = globalClass.gQUOTEPICS_ThumbNail_Width
                                                                sngHeight = globalClass.gQUOTEPICS_ThumbNail_Height
                                                            End Try

                                                            ' These rounded sizes are used both for the saved
                                                            ' thumbnail and for the height/width attributes of
                                                            ' the tag.
                                                            iThumbWidth = CInt(sngWidth)
                                                            iThumbHeight = CInt(sngHeight)
                                                            ' The thumbnail replaces pictureQuote.Image and is
                                                            ' what gets saved under the plain picture name.
                                                            pictureQuote.Image = globalClass.ResizeImage(CType(pictureQuote.Image, Bitmap), CInt(sngLeft), CInt(sngTop), CInt(sngWidth), CInt(sngHeight))

                                                            ' An older thumbnail with the same name is deleted
                                                            ' first. A failed delete is ignored, and the save
                                                            ' that follows decides the outcome.
                                                            If File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString) Then
                                                                Try
                                                                    Kill(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString)
                                                                    Application.DoEvents()
                                                                Catch ex As Exception
                                                                End Try
                                                            End If
                                                            ' Only .jpg and .gif names are saved, each in its
                                                            ' own format.
                                                            If InStr(sPicFile.ToString, ".jpg", CompareMethod.Text) > 0 Then
                                                                Me.pictureQuote.Image.Save(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString, ImageFormat.Jpeg)
                                                            End If
                                                            If InStr(sPicFile.ToString, ".gif", CompareMethod.Text) > 0 Then
                                                                pictureQuote.Image.Save(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString, ImageFormat.Gif)
                                                            End If
                                                        Catch ex As Exception
                                                        End Try

                                                    Catch ex As Exception
                                                        ' When the bytes cannot be decoded, pictureQuote
                                                        ' shows imgBlankErr and no file is written for this
                                                        ' picture.
                                                        pictureQuote.Image = imgBlankErr
                                                        If Not imgBlankErr Is Nothing Then
                                                            imgBlankErr = Nothing
                                                        End If
                                                    End Try
                                                Else
                                                    ' A row without image bytes shows imgBlank in
                                                    ' pictureQuote.
                                                    pictureQuote.Image = imgBlank
                                                    If Not imgBlank Is Nothing Then
                                                        imgBlank = Nothing
                                                    End If
                                                End If

                                                ' An <IMG> tag is added only when globalClass.jf
                                                ' accepts the saved file path. Several pictures are
                                                ' joined with <BR>.
                                                If globalClass.FilePathExists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString, False) Then
                                                    ' A <BR> is placed before each tag after the first.
                                                    If Len(sPicsPreview) > 0 Then
                                                        sPicsPreview = sPicsPreview & "<BR>"
                                                    End If
                                                    If Len(sPicsOutput) > 0 Then
                                                        sPicsOutput &= "<BR>"
                                                    End If
                                                    ' The preview tag points at the local file under
                                                    ' gIMAGE_PATH; the quotes around the path are
                                                    ' written as doubled quote characters in the string
                                                    ' literal.
                                                    sPicsPreview = sPicsPreview & "<IMG src=""" & globalClass.FilePathCheck(globalClass.gIMAGE_PATH) & sPicFile.ToString & """"
                                                    ' The preview points at the local file. The mail
                                                    ' file refers to the content id "cid:INV-" plus the
                                                    ' file name with spaces turned into dashes, for
                                                    ' example "cid:INV-57.jpg". The content ids attached
                                                    ' to the mail must be built the same way.
                                                    sPicsOutput = sPicsOutput & "<IMG src=""cid:INV-" & Replace(sPicFile.ToString, " ", "-", 1, -1, CompareMethod.Text) & """"
                                                    ' Both tags get the same size attributes and an alt
                                                    ' text of "Item #: " plus the inventory id. Example:
                                                    ' id 57 with a 50×100 thumbnail gives height=100
                                                    ' width=50 alt="Item #: 57".
                                                    sPicsPreview = sPicsPreview & " height=" & iThumbHeight.ToString & " width=" & iThumbWidth.ToString & " alt=" & """" & "Item #: " & sInvId.ToString & """" & " border=0>"
                                                    sPicsOutput = sPicsOutput & " height=" & iThumbHeight.ToString & " width=" & iThumbWidth.ToString & " alt=" & """" & "Item #: " & sInvId.ToString & """" & " border=0>"
                                                    ' Each tag also ends with <BR>, so two pictures come
                                                    ' out as tag, <BR>, <BR>, tag, <BR>.
                                                    sPicsPreview &= "<BR>"
                                                    sPicsOutput &= "<BR>"
                                                End If
                                            Next iImg

                                            If Len(sPicsPreview) = 0 Then
                                                sPicsPreview = ""
                                            End If
                                            If Len(sPicsOutput) = 0 Then
                                                sPicsOutput = ""
                                            End If
                                        Else
                                            sPicsPreview = ""
                                            sPicsOutput = ""
                                        End If
                                    Next iPic
                                Else
                                    sPicsPreview = ""
                                    sPicsOutput = ""
                                End If
                            Else
                                sPicsPreview = ""
                                sPicsOutput = ""
                            End If

                        Catch ex As Exception
                            ' Any exception while building a line ends the whole document with
                            ' False. Both files are closed, still empty, before returning.
                            bResult = False
                            If Len(sPreviewFile) > 0 AndAlso Not swPreview Is Nothing Then
                                swPreview.Close()
                                swPreview = Nothing
                            End If
                            If Not swOutput Is Nothing Then
                                swOutput.Close()
                                swOutput = Nothing
                            End If
                            Return bResult
                        End Try

                        ' The number of "<td" matches becomes the colspan. Example: a row with
                        ' four cells gives colspan='4'. The whole row template, including its
                        ' placeholders, is dropped.
                        If Len(sInvId) = 0 Then
                            ' blank line across all the columns of the row
                            iStart = 0
                            iPos = 1
                            iCols = 0
                            Do
                                ' Each pass finds the next "<td" from iPos, ignoring case, and
                                ' steps one character past it. Example: "<td>a</td><td>b</td>"
                                ' counts 2, because "</td" does not match.
                                iPos = InStr(iPos, sRowPreview, "<td", CompareMethod.Text)
                                If iPos > 0 AndAlso InStr(iPos, sRowPreview, "<td", CompareMethod.Text) > 0 Then
                                    iPos += 1
                                    iCols += 1
                                Else
                                    Exit Do
                                End If
                            Loop
                            ' Both outputs get the same blank row, with a non-breaking space as
                            ' its content.
                            sRowPreview = "<tr><td colspan='" & iCols.ToString & "'>&nbsp;</td></tr>"
                            sRowOutput = "<tr><td colspan='" & iCols.ToString & "'>&nbsp;</td></tr>"
                            iCols = 0
                            iPos = 0
                        Else
                            ' Only the first [QUOTE_INV_PICTURES] in the row is filled.
                            If Len(sPicsPreview) > 0 Then
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PICTURES]", sPicsPreview, 1, 1, CompareMethod.Text)
                            Else
                                sRowPreview = Replace(sRowPreview, "[QUOTE_INV_PICTURES]", "", 1, 1, CompareMethod.Text)
                            End If
                            If Len(sPicsOutput) > 0 Then
                                sRowOutput = Replace(sRowOutput, "[QUOTE_INV_PICTURES]", sPicsOutput, 1, 1, CompareMethod.Text)
                            Else
                                sRowOutput = Replace(sRowOutput, "[QUOTE_INV_PICTURES]", "", 1, 1, CompareMethod.Text)
                            End If
                        End If

                        ' Rows are appended in the id order of the query.
                        sRowsPreview = sRowsPreview & sRowPreview
                        sRowsOutput = sRowsOutput & sRowOutput
                    Next iItem
                End If

                ' another product description section in the template?
                If InStr(sHtmlAfter, sBeginTag, CompareMethod.Text) = 0 Then
                    ' Leaving here skips the splice inside the loop; the same splice runs after
                    ' the loop for the last section.
                    Exit Do
                End If

                ' Every rendered row is a copy of sProductTemplate, which starts with the begin
                ' marker. The marker is stripped so the InStr below finds the next section rather
                ' than one already filled. The end marker stays at the head of sHtmlAfter.
                sRowsPreview = Replace(sRowsPreview, "<--Begin Product Description-->", "", 1, -1, CompareMethod.Text)
                ' The spliced HTML replaces the previous preview string, so the next split works
                ' on text whose earlier sections are already filled.
                sHtmlPreview = sHtmlBefore & sRowsPreview & sHtmlAfter
                sRowsOutput = Replace(sRowsOutput, "<--Begin Product Description-->", "", 1, -1, CompareMethod.Text)
                sHtmlOutput = sHtmlBefore & sRowsOutput & sHtmlAfter
                ' The next begin marker is now the first one left, and its end marker is searched
                ' for from that position on.
                iBeginPos = InStr(sHtmlPreview, sBeginTag, CompareMethod.Text)
                ' iBeginPos is positive here, because sHtmlAfter was just found to contain a begin
                ' marker. The end marker is searched from that position, which skips any end
                ' marker before it.
                iEndPos = InStr(iBeginPos, sHtmlPreview, sEndTag, CompareMethod.Text)
                sHtmlBefore = Mid(sHtmlPreview, 1, iBeginPos - 1)
                ' Example: with the next begin marker at 2001 and its end marker at 2301, the new
                ' product template is the 300 characters starting at 2001.
                sProductTemplate = Mid(sHtmlPreview, iBeginPos, iEndPos - iBeginPos)
                sHtmlAfter = Mid(sHtmlPreview, iEndPos)
                sRowsPreview = ""
                sRowsOutput = ""
                sRowPreview = ""
                sRowOutput = ""
                ' Totals are cleared for each new section, so the totals step below reflects only
                ' the last section's lines.
                dTotal = 0
                dTaxTotal = 0
                dSubTotal = 0
                dDiscountTotal = 0
                dShipTotal = 0
            Loop

            ' The last section is spliced in the same way as in the loop.
            sRowsPreview = Replace(sRowsPreview, "<--Begin Product Description-->", "", 1, -1, CompareMethod.Text)
            sHtmlPreview = sHtmlBefore & sRowsPreview & sHtmlAfter
            sRowsOutput = Replace(sRowsOutput, "<--Begin Product Description-->", "", 1, -1, CompareMethod.Text)
            sHtmlOutput = sHtmlBefore & sRowsOutput & sHtmlAfter

            ' totals
            If checkbox_Total.Checked Then
                Try
                    ' The summed discount fractions become a percentage here: 0.15 becomes 15.
                    dDiscountTotal *= 100
                Catch ex As Exception
                    dDiscountTotal = 0
                End Try
                ' The discount is already inside dSubTotal through the reduced prices, so it is
                ' not subtracted again. Example: 360 + 29.70 tax + 15 shipping = 404.70.
                dTotal = dSubTotal + dTaxTotal + dShipTotal
                If Len(dTotal) > 0 Then
                    sTotalValue = FormatCurrency(dTotal.ToString, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                Else
                    sTotalValue = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                End If
                ' sValue carries the total text into ReplaceQuoteTemplateTokens as its first value
                ' argument.
                sValue = "Total: " & sTotalValue

                ' A zero sum leaves the discount text empty; a positive sum gets " Discount
                ' applied" after the "%".
                If dDiscountTotal > 0 Then
                    sDiscountText = dDiscountTotal.ToString & " %"
                Else
                    sDiscountText = ""
                End If
                If Len(sDiscountText) > 0 Then
                    sDiscountText &= " Discount applied"
                End If

                If dTaxTotal > 0 Then
                    ' dTaxRate is reused here to hold the tax amount for formatting. Example:
                    ' 29.70 gives "Tax Amount: " followed by 29.70 in currency form.
                    dTaxRate = dTaxTotal
                    If Len(dTaxRate) > 0 Then
                        sTaxText = FormatCurrency(dTaxRate.ToString, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                    Else
                        sTaxText = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                    End If
                Else
                    ' With no tax, the text still reads "Tax Amount: " followed by zero in
                    ' currency form.
                    sTaxText = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                End If
                sTaxText = "Tax Amount: " & sTaxText

                If Len(dSubTotal) > 0 Then
                    sSubTotalText = FormatCurrency(dSubTotal.ToString, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                Else
                    sSubTotalText = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                End If
                sSubTotalText = "Sub-Total: " & sSubTotalText

                If Len(dShipTotal) > 0 Then
                    sShipText = FormatCurrency(dShipTotal.ToString, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                Else
                    sShipText = FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)
                End If
                ' A configured freight label replaces "S&H".
                If Len(globalClass.gQUOTEMISC_Freight_Label) > 0 Then
                    ' Example: a freight label of "Freight" gives "Freight: " followed by the
                    ' shipping sum in currency form.
                    sShipText = globalClass.gQUOTEMISC_Freight_Label & ": " & sShipText
                Else
                    sShipText = "S&H: " & sShipText
                End If
            Else
                ' With the box unchecked, all total texts are empty and are passed that way to the
                ' token replacement below.
                sValue = ""
                sTaxText = ""
                sSubTotalText = ""
                sDiscountText = ""
                sShipText = ""
            End If

            ' Both outputs receive the same total texts.
            sHtmlPreview = Me.ReplaceQuoteTemplateTokens(sHtmlPreview, sValue, sTaxText, sSubTotalText, sDiscountText, sShipText)
            ' The output string receives exactly the same values as the preview.
            sHtmlOutput = Me.ReplaceQuoteTemplateTokens(sHtmlOutput, sValue, sTaxText, sSubTotalText, sDiscountText, sShipText)
            ' iSrcPos gets a start value here; the scan loop recomputes it on each pass.
            iSrcPos = 1

            ' For locked templates, the fixed installation folder path written in the template is
            ' replaced with sAPP_USER_PATH.
            If bLockedTemplate Then
                ' The replacement ignores case and covers every match in both outputs; unlocked
                ' templates keep their paths as written.
                sHtmlPreview = Replace(sHtmlPreview, "C:\Program Files\ZALLENEX Associates\torderex Office\", sAPP_USER_PATH, 1, -1, CompareMethod.Text)
                sHtmlOutput = Replace(sHtmlOutput, "C:\Program Files\ZALLENEX Associates\torderex Office\", sAPP_USER_PATH, 1, -1, CompareMethod.Text)
            End If

            ' embed the images that are not already content ids
            sScanHtml = sHtmlOutput
            ' The loop ends when the remaining copy has no "SRC=" left, in any case.
            Do While InStr(UCase(sScanHtml), "SRC=", CompareMethod.Text) > 0
                iSrcPos = InStr(UCase(sScanHtml), "SRC=", CompareMethod.Text)
                ' The closing quote is searched from the first character of the attribute value.
                ' InStrRev then looks backward from just before that quote for the last dot of the
                ' source.
                iDotPos = InStrRev(sScanHtml, ".", InStr(iSrcPos + 5, sScanHtml, """") - 1, CompareMethod.Text)
                ' The src text is taken from "SRC=" up to the last "." before the closing quote
                ' plus four more characters, which covers a three-letter extension and that quote.
                ' Example: SRC="logo.gif" has its dot at offset 10, so 10 − 1 + 5 = 14 characters,
                ' which is the whole attribute. Longer extensions do not fit this rule, and a source
                ' without a dot is left as it is.
                sSrcAttr = ""
                If iDotPos > iSrcPos Then sSrcAttr = Mid(sScanHtml, iSrcPos, iDotPos - iSrcPos + 5)
                ' The scan moves forward on a separate copy, so the replacements made in
                ' sHtmlOutput do not shift the search. An attribute that appears twice is handed
                ' to globalClass.jh again on its second match.
                sScanHtml = Strings.Right(sScanHtml, Len(sScanHtml) - (iSrcPos + 5))
                ' Sources already written as "cid:" (the product thumbnails) are left alone. Only
                ' sHtmlOutput is rewritten; the preview keeps its original sources.
                If Len(sSrcAttr) > 0 AndAlso InStr(1, UCase(sSrcAttr), "CID:", CompareMethod.Text) = 0 Then
                    ' GetImageSource receives the attribute text, the template's embed flag and
                    ' link, and dtIMGSRC. Its result replaces every match of the attribute in
                    ' sHtmlOutput.
                    sImgSrc = globalClass.GetImageSource(sSrcAttr, bEMBEDLOGO, sEmbedLogo, dtIMGSRC)
                    sHtmlOutput = Replace(sHtmlOutput, sSrcAttr, sImgSrc, 1, -1, CompareMethod.Text)
                End If
            Loop

            'Write the information to the appropriate output file
            If Len(sPreviewFile) > 0 Then
                ' The files receive text only here, after all lines, pictures and totals are
                ' built. An exception before this point leaves them empty.
                swPreview.Write(sHtmlPreview)
            End If
            swOutput.Write(sHtmlOutput)
            ' bResult becomes True only after both writes. Any exception caught below leaves it
            ' False.
            bResult = True

        Catch ex As Exception

        Finally
            ' The DataSets are dropped and both writers are closed on every path out of the main
            ' block, including after an exception.
            Try
                If Not dsCustCheck Is Nothing Then
                    dsCustCheck = Nothing
                End If
                If Not dsQuoteItems Is Nothing Then
                    dsQuoteItems = Nothing
                End If
                If Not dsTemplate Is Nothing Then
                    dsTemplate = Nothing
                End If
                If Not dsClient Is Nothing Then
                    dsClient = Nothing
                End If
                If Not dsExtra Is Nothing Then
                    dsExtra = Nothing
                End If
                If Not swPreview Is Nothing Then
                    swPreview.Close()
                    swPreview = Nothing
                End If
                If Not swOutput Is Nothing Then
                    swOutput.Close()
                    swOutput = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        ' False comes back from every path that did not reach both writes.
        Return bResult

    End Function

End Class
