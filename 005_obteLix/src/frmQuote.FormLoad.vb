Option Strict Off
Option Explicit On

Imports HTMLEditorControl
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Image
Imports System.IO
Imports C1.Win.C1TrueDBGrid
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic.CallType
Imports C1.Win.C1List
Imports outl = Microsoft.Office.Interop.Outlook
Partial Public Class frmQuote
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds the quote window in two guarded stages. The first stage chooses the per-user or
	''' application folders, connects the grid adapters and gives the grid an empty table with the
	''' quote-line columns. The second stage fills the lookup lists, then branches on the global
	''' quote mode: OPEN and COPY read a stored quote, NEW starts blank, and any other non-empty
	''' mode starts from customer and inventory ids held in globals. After that come the customer,
	''' the item lines, the invoice status, the heading text and a default salesperson. The Finally
	''' block finishes the grid and clears bLOAD even after an early Return.
	''' </summary>
	Private Sub frmQuote_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Becomes True only on the OPEN/COPY path when the quote's print file is not in the quote
		' folder yet. It then triggers the automatic save after the heading text loads.
		Dim bSaveNewFile As Boolean = False
		Dim dsTemplates As DataSet = Nothing
		Dim conn As Advantage.Data.Provider.AdsConnection = Nothing
		Dim adpClient As Advantage.Data.Provider.AdsDataAdapter = Nothing
		Dim adpTemplate As Advantage.Data.Provider.AdsDataAdapter = Nothing
		Dim sClientSQL As String = Nothing
		Dim lvItem As System.Windows.Forms.ListViewItem = Nothing
		Dim sInvId As String = Nothing
		Dim bUseAudit As Boolean = False
		' Starts True, so the customer's own address is shown unless the billing and shipping
		' flags below select a shipping address and that lookup succeeds.
		Dim bUseClientAddress As Boolean = True
		Dim bOk As Boolean
		Dim dsQuote As DataSet = New DataSet
		Dim dsOpenQuote As DataSet = New DataSet
		Dim dsClients As DataSet = Nothing
		' These two values and sPriceAdditional are passed to globalClass.GetUnitPrice on the path
		' that is neither OPEN, COPY nor NEW.
		Dim nCurRevQuoteId As Double = 0
		Dim sQuoteParentId As String = ""
		Dim sQuoteMode As String = ""
		' The OPEN/COPY path resets this to an empty string before it builds the comma list of
		' inventory ids.
		Dim sInvIdList As String = "0"
		' "0" means no customer. It stays "0" when the quote lookup gives no rows, so the customer
		' lookup further down is skipped.
		Dim sClientId As String = "0"
		Dim sToolTip As String = ""
		Dim sSQLCombo As String = ""
		Dim sDataPath As String
		Dim sSQLStr As String
		Dim sSQLTemplate As String
		Dim sPrintFile As String
		Dim sSQL As String
		Dim sTableName As String
		Dim iRow As Integer = 0
		Dim sDocFilter As String
		Dim sPriceField As String
		Dim sPriceAdditional As String
		Dim sDetail As String
		Dim dsShipAddress As DataSet
		Dim sSQLShip As String
		Dim iPic As Integer
		Dim iStatusId As Integer
		Dim dsInvoice As DataSet
		Dim sInitials As String
		Dim dsEmployee As DataSet
		Dim dsInvCat As DataSet
		Dim dsItemType As DataSet
		Dim dsQuoteStatus As DataSet
		Dim dsSalesPersons As DataSet

		Try
			' With server type "4", quote files go into a per-user folder named after the Windows
			' user. Otherwise they go under the application folder.
			If globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
				' Further down, this folder is joined directly with "Temp\" to find the per-user
				' grid layout.
				sAPP_USER_PATH = globalClass.FilePathCheck("D:\SINGFiles\" & SystemInformation.UserName)
				' gPATH ends in a backslash, so file names such as "q-<id>_Print.HTM" are appended
				' to it directly.
				gPATH = "D:\SINGFiles\" & SystemInformation.UserName & "\Quotes\"
			Else
				sAPP_USER_PATH = globalClass.FilePathCheck(Application.StartupPath)
				gPATH = Application.StartupPath.ToString & "\Quotes\"
			End If
			InitQuoteSettings()
			' One connection string feeds the designer connection below and the local connection
			' opened in the second stage.
			oCONN = globalClass.gCONN

			oGLOBAL_QUOTE = frmMain.oGLOBAL_CLASS
			' A new DataSet is made on every load. The grid table is created by the schema fill
			' further down.
			DataSet_tbQuoteGrid21 = New DataSet("tbQuotes")

			If Not DataSet_tbQuoteGrid21 Is Nothing Then
				DataSet_tbQuoteGrid21.Clear()
			End If
			' Both grid adapters share this connection. Quote1's command is created here, while
			' Quote2 keeps its own command text and only gets the connection.
			AdsConnection1.ConnectionString = oCONN

			' This command is replaced by the column-specific query a few lines down. Only its
			' connection assignment carries over.
			OleDbDataAdapter_Quote1.SelectCommand = New Advantage.Data.Provider.AdsCommand("SELECT * FROM tbQuotes ")
			With OleDbDataAdapter_Quote1.SelectCommand
				.Connection = AdsConnection1
			End With
			OleDbDataAdapter_Quote2.SelectCommand.Connection = AdsConnection1

			' The select list defines the grid table's columns. The quote_id of '-1' filter is
			' what keeps quote rows out of this fill; rows are added later.
			With OleDbDataAdapter_Quote1.SelectCommand
				.CommandText = "SELECT TOP 1 item_num, nQuantity, 1.00 AS quantity_quote, price_as_is, nPriceModifier, bTax, nTax, nExtendPrice, [model], serialnum AS serialnum, [description], [detail], sVendorPartNo, sVendor, sManufPartNo, sManuf, nShipCost, nPurchNo, sOrderDate, sUnitWeight, sExtendWeight, nSalesPersonId, quote_status, quote_proj_close, quote_forecast_close, soldto_cost, purchase_cost, inv_id, [id], sInvPics, bShipEdit, last_updated, date_created, nQuote_Template FROM  tbQuotes WHERE quote_id = '-1'"
			End With
			' Fill creates the "tbQuotes" table with the quote-line columns. That table is what
			' the grid binds to and what the item-loading step adds rows to.
			OleDbDataAdapter_Quote1.Fill(DataSet_tbQuoteGrid21, "tbQuotes")

			' The saved grid layout is applied only the first time the grid gets its data source.
			If C1QuoteView2.DataSource Is Nothing Then
				'Set grid data source
				C1QuoteView2.DataSource = DataSet_tbQuoteGrid21.Tables(0)
				' The layout file sits in the application folder for every user. It is loaded only
				' when it exists, so a missing file leaves the grid's default columns.
				If File.Exists(Application.StartupPath.ToString & "\QuoteGrid.xml") Then
					C1QuoteView2.LoadLayout(Application.StartupPath.ToString & "\QuoteGrid.xml")
				End If
			End If
			' Stays True for the whole load. The Finally block at the end clears it, including
			' after an early Return or an error.
			bLOAD = True

			' Resets form-wide flags for the new document. Values from an earlier use of the same
			' form do not carry over.
			bDIRTY = False
			bREV = False

			' Logo state is reset for each load.
			bEMBEDLOGO = 1
			sEmbedLogo = ""

			nCurRevQuoteId = 0
			sQuoteParentId = ""

			' In-memory table of image sources paired with content ids, both stored as strings.
			dtIMGSRC = New System.Data.DataTable("Images")
			' Columns are typed as strings explicitly, so values stored later keep their text
			' form.
			Dim ImgSrcCol As DataColumn = New DataColumn("sImgSrc")
			ImgSrcCol.DataType = System.Type.GetType("System.String")
			dtIMGSRC.Columns.Add(ImgSrcCol)

			Dim ContentIdCol As DataColumn = New DataColumn("sContentId")
			ContentIdCol.DataType = System.Type.GetType("System.String")
			dtIMGSRC.Columns.Add(ContentIdCol)
		Catch ex As Exception
			' An error in this first stage is reported, but the load goes on into the second
			' stage.
			MessageBox.Show("Error opening document window - " & ex.Message.ToString & ".  Please try again.", "Quote - Loading window", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		Try
			' Used only by the template and customer adapters. DbDataAdapter.Fill opens a closed
			' connection itself and closes it again afterwards.
			conn = New Advantage.Data.Provider.AdsConnection(oCONN)
			' tmpPATH is the folder viewQUOTE puts in front of "q-<id>_Print.HTM". It stays empty
			' if the quote-folder check below fails.
			tmpPATH = ""
			sSQL = ""

			If globalClass.gCHECK_ONLINE = True Then
				' Online installs resolve the network data path; others resolve the local data
				' path.
				sDataPath = globalClass.FilePathCheck(globalClass.gNETWORK_PATH)
			Else
				sDataPath = globalClass.FilePathCheck(globalClass.gDATA_PATH)
			End If

			' Stops the load if the quote folder is missing. The Finally block below still runs.
			bOk = globalClass.CheckPathExists(gPATH)
			If bOk = False Then
				MessageBox.Show("Error - Cannot find specified path for documents - " & gPATH & " .  Please verify that your path information is setup correctly in Options/Settings. ", "Quote: Cannot find path", MessageBoxButtons.OK, MessageBoxIcon.Error)
				' Returning here skips all of the loading below. The outer Finally block still
				' hides footers on the empty grid and clears bLOAD.
				Return
			End If
			' From here on, viewQUOTE builds preview paths from this folder.
			tmpPATH = gPATH

			sDocFilter = ""
			' Limits every quote query to the opened invoice, the opened purchase order, or to
			' rows tied to neither; NULL counts as none. Each query this is appended to must alias
			' its table as t1.
			If bQUOTE_OPEN_INVOICE > 0 Then
				' With invoice 57 the filter becomes " AND (t1.bINVOICE=57 OR t1.bINVOICE IS NULL)
				' AND (t1.bPURCHORDER=0 OR t1.bPURCHORDER IS NULL)", so rows of other invoices and
				' of every purchase order are left out.
				sDocFilter = " AND (t1.bINVOICE=" & bQUOTE_OPEN_INVOICE & " OR t1.bINVOICE IS NULL) AND (t1.bPURCHORDER=0 OR t1.bPURCHORDER IS NULL)"
			ElseIf bQUOTE_OPEN_PURCHORDER > 0 Then
				' A purchase order is checked only when no invoice id is set, because the invoice
				' branch is tested first.
				sDocFilter = " AND (t1.bINVOICE=0 OR t1.bINVOICE IS NULL) AND (t1.bPURCHORDER=" & bQUOTE_OPEN_PURCHORDER & " OR t1.bPURCHORDER IS NULL) "
			Else
				' With neither document open, only quote rows that belong to no invoice and no
				' purchase order are kept.
				sDocFilter = " AND (t1.bINVOICE=0 OR t1.bINVOICE IS NULL) AND (t1.bPURCHORDER=0 OR t1.bPURCHORDER IS NULL) "
			End If

			' Toolbar commands start disabled. They are turned on only after both a customer and
			' the item lines load.
			C1ToolBar1.CommandLinks(0).Command.Enabled = False
			C1ToolBar1.CommandLinks(1).Command.Enabled = False
			C1ToolBar1.CommandLinks(2).Command.Enabled = False
			C1ToolBar1.CommandLinks(3).Command.Enabled = False
			' bSAVE_cust and bSAVE_inv record whether the customer and the item lines loaded. Both
			' must be True to enable the toolbar and to run the automatic save.
			bSAVE_cust = False
			bSAVE_inv = False

			' A per-user grid layout, when present, overrides the one loaded above.
			If File.Exists(sAPP_USER_PATH & "Temp\C1QuoteView2_Layout.prf") Then
				' Loaded after the shared layout, so its column settings replace the shared ones.
				C1QuoteView2.LoadLayout(sAPP_USER_PATH & "Temp\C1QuoteView2_Layout.prf")
			End If

			' Each option box is checked only when its global setting is exactly "1". Any other
			' value, including empty, leaves it unchecked.
			If globalClass.gQUOTEMISC_EmailCopy = "1" Then
				chkEmailCopy.Checked = True
			Else
				chkEmailCopy.Checked = False
			End If
			If globalClass.gQUOTEMISC_EmailReminder = "1" Then
				chkReminder.Checked = True
			Else
				chkReminder.Checked = False
			End If
			If globalClass.gQUOTEMISC_EmailReceipt = "1" Then
				chkReceipt.Checked = True
			Else
				chkReceipt.Checked = False
			End If
			If globalClass.gQUOTEMISC_ShowTotal = "1" Then
				checkbox_Total.Checked = True
			Else
				checkbox_Total.Checked = False
			End If
			If globalClass.gQUOTEMISC_AttachPDF = "1" Then
				checkbox_PDF.Checked = True
			Else
				checkbox_PDF.Checked = False
			End If

			' Default templates sort first, so the first entry is the default template.
			sSQLTemplate = "SELECT nactive, bdefault, id, [sDescription] from refQuoteTemplate ORDER BY bDEFAULT DESC, sDescription ASC"
			' Fill uses the local connection, which it opens and closes for this one query.
			adpTemplate = New Advantage.Data.Provider.AdsDataAdapter(sSQLTemplate, conn)
			dsTemplates = New DataSet
			adpTemplate.Fill(dsTemplates, "refQuoteTemplate")
			' Binding the list makes its first row, the default template, the selected value.
			' Modes other than OPEN read that value later to load heading text.
			cboQuoteTemplate.DataSource = dsTemplates.Tables("refQuoteTemplate")
			Me.cboQuoteTemplate.DisplayMember = "sDescription"
			Me.cboQuoteTemplate.ValueMember = "id"

			' The price-modifier column stores the id and shows the description through value
			' translation.
			Me.OleDbDataAdapter_Quote2.Fill(DataSet_QuotePriceMods1)
			' Attaches the dropdown to the grid column, so a cell edit picks a modifier from the
			' list.
			C1QuoteView2.Columns("nPriceModifier").DropDown = C1TrueDBDropdown_Discount
			C1TrueDBDropdown_Discount.DataMember = "id"
			C1TrueDBDropdown_Discount.DataField = "id"
			C1TrueDBDropdown_Discount.ListField = "sPriceDescription"
			C1QuoteView2.Columns("nPriceModifier").ValueItems.Translate = True
			With C1TrueDBDropdown_Discount
				.DisplayColumns(0).Width = 125
				.DisplayColumns(0).AutoSize()
				.DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
				.DisplayColumns(2).AutoSize()
				.DisplayColumns(2).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
				.DisplayColumns(3).AutoSize()
			End With
			' With translation on in both the dropdown and the column, the cell stores the id but
			' shows the description.
			C1TrueDBDropdown_Discount.ValueTranslate = True
			' First column of the price modifier table becomes its primary key.
			Dim pkPriceMods(0) As DataColumn
			' A primary key on the first column lets DataRowCollection.Find look up a modifier row
			' by its key.
			pkPriceMods(0) = DataSet_QuotePriceMods1.Tables(0).Columns(0)
			DataSet_QuotePriceMods1.Tables(0).PrimaryKey = pkPriceMods

			' These tips take the e-mail boxes' text at this point, which is before the quote's CC
			' and BCC addresses are loaded below.
			ToolTip1.SetToolTip(txtEmail, txtEmail.Text.ToString)
			ToolTip1.SetToolTip(txtEmail2, Me.txtEmail2.Text.ToString)

			dsInvCat = New DataSet
			' Each lookup list has its own Try, so a failing query leaves only that list empty and
			' the load goes on without a message.
			Try
				sSQLCombo = "SELECT cat_name AS sDescription, id FROM refInventoryCategory ORDER BY id"
				bOk = globalClass.GetDataIntoDataSet(sSQLCombo, "refInventoryCategory", dsInvCat, True)
				If bOk Then
					C1cboQuickAdd_InvCat.DataSource = dsInvCat.Tables(0)
					' The members carry the table-name prefix given to GetDataIntoDataSet, so that
					' name and these strings must stay the same.
					C1cboQuickAdd_InvCat.DisplayMember = "refInventoryCategory.sDescription"
					C1cboQuickAdd_InvCat.ValueMember = "refInventoryCategory.id"
					C1cboQuickAdd_InvCat.Columns(0).Caption = "Description"
					C1cboQuickAdd_InvCat.Columns(1).Caption = "Id"
					With C1cboQuickAdd_InvCat
						.Splits(0).DisplayColumns(0).Width = 200
						.Splits(0).DisplayColumns(1).Width = 100
						.Splits(0).DisplayColumns(0).AutoSize()
						.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).AutoSize()
						.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						' The id column stays as the value member but is hidden from the dropdown.
						.Splits(0).DisplayColumns(1).Visible = False
					End With
				End If
			Catch ex As Exception
			Finally
				' Clears only the local reference; the combo keeps its bound table.
				If Not dsInvCat Is Nothing Then
					dsInvCat = Nothing
				End If
			End Try

			dsItemType = New DataSet
			Try
				' Item types are sorted by description, while inventory categories are sorted by
				' id.
				sSQLCombo = "SELECT ap_Description AS sDescription, id FROM ap_ItemType ORDER BY ap_Description"
				bOk = globalClass.GetDataIntoDataSet(sSQLCombo, "refap_ItemType", dsItemType, True)
				If bOk Then
					C1cboQuickAdd_InvType.DataSource = dsItemType.Tables(0)
					C1cboQuickAdd_InvType.DisplayMember = "refap_ItemType.sDescription"
					C1cboQuickAdd_InvType.ValueMember = "refap_ItemType.id"
					C1cboQuickAdd_InvType.Columns(0).Caption = "Description"
					C1cboQuickAdd_InvType.Columns(1).Caption = "Id"
					With C1cboQuickAdd_InvType
						.Splits(0).DisplayColumns(0).Width = 200
						.Splits(0).DisplayColumns(1).Width = 100
						.Splits(0).DisplayColumns(0).AutoSize()
						.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).AutoSize()
						.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).Visible = False
					End With
				End If
			Catch ex As Exception
			Finally
				If Not dsItemType Is Nothing Then
					dsItemType = Nothing
				End If
			End Try

			dsSalesPersons = New DataSet
			Try
				' Salespeople are listed by initials. Later steps look them up by id in column 3
				' and show column 0.
				sSQLCombo = "SELECT sInitials, sFirstname, sLastname, id FROM tbSalesPersons ORDER BY sInitials"
				bOk = globalClass.GetDataIntoDataSet(sSQLCombo, "tbSalesPersons", dsSalesPersons, True)
				If bOk Then
					C1cboSalesPerson.DataSource = dsSalesPersons.Tables(0)
					' The text of this combo is set by id lookup from the quote lines or from the
					' user's initials further down.
					C1cboSalesPerson.DisplayMember = "tbSalesPersons.sInitials"
					C1cboSalesPerson.ValueMember = "tbSalesPersons.id"
					C1cboSalesPerson.Columns(0).Caption = "Initials"
					C1cboSalesPerson.Columns(1).Caption = "First name"
					C1cboSalesPerson.Columns(2).Caption = "Last name"
					C1cboSalesPerson.Columns(3).Caption = "Id"
					With C1cboSalesPerson
						.Splits(0).DisplayColumns(0).Width = 200
						.Splits(0).DisplayColumns(1).Width = 200
						.Splits(0).DisplayColumns(2).Width = 200
						.Splits(0).DisplayColumns(3).Width = 100
						.Splits(0).DisplayColumns(0).AutoSize()
						.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).AutoSize()
						.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(2).AutoSize()
						.Splits(0).DisplayColumns(2).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(3).AutoSize()
						.Splits(0).DisplayColumns(3).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						' Only the id column is hidden. Initials, first name and last name stay
						' visible.
						.Splits(0).DisplayColumns(3).Visible = False
					End With
				End If
			Catch ex As Exception
			Finally
				' The primary key is set even when the fill reported failure, as long as a table
				' exists.
				If Not dsSalesPersons Is Nothing AndAlso dsSalesPersons.Tables.Count > 0 Then
					Dim pkSalesPersons(0) As DataColumn
					pkSalesPersons(0) = dsSalesPersons.Tables(0).Columns("id")
					' With id as the primary key, salesperson rows can be found by id.
					dsSalesPersons.Tables(0).PrimaryKey = pkSalesPersons
				End If
				If Not dsSalesPersons Is Nothing Then
					dsSalesPersons = Nothing
				End If
			End Try

			dsQuoteStatus = New DataSet
			Try
				' DISTINCT over description and id removes rows that repeat both values.
				sSQLCombo = "SELECT DISTINCT desc_status AS sDescription, id FROM refQuoteStatus ORDER BY desc_status"
				bOk = globalClass.GetDataIntoDataSet(sSQLCombo, "refQuoteStatus", dsQuoteStatus, True)
				If bOk Then
					C1cboQuoteStatus.DataSource = dsQuoteStatus.Tables(0)
					C1cboQuoteStatus.DisplayMember = "refQuoteStatus.sDescription"
					C1cboQuoteStatus.ValueMember = "refQuoteStatus.id"
					C1cboQuoteStatus.Columns(0).Caption = "Description"
					C1cboQuoteStatus.Columns(1).Caption = "Id"
					With C1cboQuoteStatus
						.Splits(0).DisplayColumns(0).Width = 200
						.Splits(0).DisplayColumns(1).Width = 100
						.Splits(0).DisplayColumns(0).AutoSize()
						.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).AutoSize()
						.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).Visible = False
					End With
				End If
			Catch ex As Exception
			Finally
				If Not dsQuoteStatus Is Nothing Then
					dsQuoteStatus = Nothing
				End If
			End Try

			' The same local variable is reused for the forecast-percentage list.
			dsQuoteStatus = New DataSet
			Try
				' Percentages are listed by id, highest first.
				sSQLCombo = "SELECT DISTINCT desc_percent AS sDescription, id FROM refQuoteForecastPercent ORDER BY id DESC "
				' This table name is also the prefix in the display and value members below, so
				' the strings must match.
				bOk = globalClass.GetDataIntoDataSet(sSQLCombo, "refQuoteForcastPercent", dsQuoteStatus, True)
				If bOk Then
					C1cbo_ClosePercentage.DataSource = dsQuoteStatus.Tables(0)
					C1cbo_ClosePercentage.DisplayMember = "refQuoteForcastPercent.sDescription"
					C1cbo_ClosePercentage.ValueMember = "refQuoteForcastPercent.id"
					C1cbo_ClosePercentage.Columns(0).Caption = "Close %"
					C1cbo_ClosePercentage.Columns(1).Caption = "Id"
					With C1cbo_ClosePercentage
						.Splits(0).DisplayColumns(0).Width = 200
						' Unlike the lists above, the hidden id column is not auto-sized here.
						.Splits(0).DisplayColumns(1).Width = 150
						.Splits(0).DisplayColumns(0).AutoSize()
						.Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
						.Splits(0).DisplayColumns(1).Visible = False
					End With
				End If
			Catch ex As Exception
			Finally
				If Not dsQuoteStatus Is Nothing Then
					dsQuoteStatus = Nothing
				End If
			End Try

			' The mode is cleared after the load, so each opening uses it once.
			sQuoteMode = globalClass.bQUOTE_MODE
			If Len(sQuoteMode) > 0 Then
				' OPEN and COPY share the whole loading path. They differ only in the quantity
				' shown, the grid call and the quote id shown afterwards.
				If UCase(sQuoteMode) = "OPEN" Or UCase(sQuoteMode) = "COPY" Then
					' Revision number falls back to "01" when the lookup returns zero or throws.
					bREV_NUMBER = "01"
					Try
						' GetNextQuoteRevision gets the default "01" and the quote id. A result of
						' zero is replaced with "01" on the next lines.
						bREV_NUMBER = GetNextQuoteRevision(bREV_NUMBER, bQUOTE_OPEN_ID2)
						' CDbl throws on non-numeric text. The Catch below then falls back to "01"
						' as well.
						If CDbl(bREV_NUMBER) = 0 Then
							bREV_NUMBER = "01"
						End If
					Catch ex As Exception
						bREV_NUMBER = "01"
					End Try

					bUseAudit = False
					' With a revision date the quote is read from the audit table at that exact
					' last_updated timestamp; otherwise from the live table. bUseAudit set here is
					' always overwritten by the fill result below.
					If Len(globalClass.bQUOTE_REVDATE) > 0 Then
						' Date and time are formatted separately and joined with one space. The
						' match is on one exact timestamp, so only rows saved at that moment are
						' read.
						sSQLStr = "SELECT t1.client_id, t1.inv_id, t1.sQuoteEmailCC, t1.sQuoteEmailBCC FROM tbQuotes_Audit t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' AND t1.last_updated = '" & oGLOBAL_QUOTE.FormatDbDate(globalClass.bQUOTE_REVDATE) & " " & oGLOBAL_QUOTE.FormatDbTime(globalClass.bQUOTE_REVDATE) & "' " & sDocFilter
					Else
						' Single quotes in the id are doubled, so the value stays inside the
						' quoted SQL literal.
						sSQLStr = "SELECT t1.client_id, t1.inv_id, t1.sQuoteEmailCC, t1.sQuoteEmailBCC FROM tbQuotes t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2, "'", "''") & "' " & sDocFilter
						bUseAudit = True
					End If

					' A known customer id narrows the lookup to that customer's rows.
					If nQuote_ClientId > 0 Then
						' Appended after the document filter, so it is just one more AND
						' condition.
						sSQLStr = sSQLStr & " AND t1.client_id = " & nQuote_ClientId.ToString
					End If
					sTableName = "tbOpenQuote"
					' Ordering by id makes row 0 the earliest row. That row supplies the CC and
					' BCC addresses.
					bOk = globalClass.GetDataIntoDataSet(sSQLStr & " ORDER BY id ", sTableName, dsOpenQuote, True)
					' If the first lookup fails, the audit table is tried with no revision date
					' and no client filter. bUseAudit ends True only when this fallback succeeds,
					' and later queries then read lines and heading text from the audit table.
					If Not bOk Then
						' The fallback drops both the timestamp and the customer filter, so it
						' returns audit rows from every saved revision of the quote.
						sSQLStr = "SELECT t1.client_id, t1.inv_id, t1.sQuoteEmailCC, t1.sQuoteEmailBCC FROM tbQuotes_Audit t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' " & sDocFilter & " ORDER BY t1.id "
						bOk = globalClass.GetDataIntoDataSet(sSQLStr, sTableName, dsOpenQuote, True)
						If bOk Then
							bUseAudit = True
						Else
							bUseAudit = False
						End If
					Else
						bUseAudit = False
					End If

					' Collects every inv_id of the quote as a comma list. Rows with 12 and 15 give
					' "12, 15". The customer id is the client_id of the last row. The CC and BCC
					' addresses come from the first row.
					sInvIdList = ""
					' With no rows, sInvIdList stays empty and sClientId keeps its starting "0".
					If dsOpenQuote.Tables(0).Rows.Count > 0 Then
						txtEmail.Text = dsOpenQuote.Tables(0).Rows(0)("sQuoteEmailCC").ToString
						txtEmail2.Text = dsOpenQuote.Tables(0).Rows(0)("sQuoteEmailBCC").ToString
						For iRow = 0 To dsOpenQuote.Tables(0).Rows.Count - 1
							' Set on every pass, so the last row's customer wins.
							sClientId = dsOpenQuote.Tables(0).Rows(iRow)("client_id").ToString
							If Len(sInvIdList) = 0 Then
								sInvIdList = dsOpenQuote.Tables(0).Rows(iRow)("inv_id").ToString
							Else
								sInvIdList = sInvIdList & ", " & dsOpenQuote.Tables(0).Rows(iRow)("inv_id").ToString
							End If
						Next
					Else
						txtEmail.Text = ""
						txtEmail2.Text = ""
					End If

					' When the quote lookup gave no rows, sClientId is still "0". The customer
					' query is then skipped by the id check further down.
					sClientSQL = "SELECT id, contact_name, client_name, contact_email, nTaxRate,  address_line_a, address_line_b, address_city, address_state, address_postalcode,  billto_active, shipto_active FROM tbClientInfo t1  WHERE t1.id = " & sClientId.ToString
					' gCUST_FOR_QUOTE holds the customer id for the customer lookup and the zero
					' check further down.
					gCUST_FOR_QUOTE = sClientId.ToString

					If Len(globalClass.bQUOTE_REVDATE) > 0 Then
						' Choosing the line source: a revision date reads audit rows at that
						' timestamp; otherwise bUseAudit (True only after the audit fallback
						' succeeds) reads all audit rows; otherwise the live table. The audit and
						' live queries return the same columns.
						sSQL = "SELECT t1.item_num, t1.nQuantity, 1.00 AS quantity_quote, t1.price_as_is, t1.nPriceModifier, t1.bTax, t1.nTax, t1.nExtendPrice, t1.[model], t1.serialnum AS serialnum, t1.[description], t1.[detail], t1.sVendorPartNo, t1.sVendor, t1.sManufPartNo, t1.sManuf, t1.nShipCost, t1.nPurchNo, t1.sOrderDate, t1.sUnitWeight, t1.sExtendWeight, t1.nSalesPersonId, t1.quote_status, t1.quote_proj_close, t1.quote_forecast_close, t1.soldto_cost, t1.purchase_cost, t1.inv_id, t1.[id], t1.sInvPics, t1.bShipEdit, t1.last_updated, t1.date_created, t1.nQuote_Template FROM tbQuotes_Audit t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' AND t1.last_updated = '" & oGLOBAL_QUOTE.FormatDbDate(globalClass.bQUOTE_REVDATE) & " " & oGLOBAL_QUOTE.FormatDbTime(globalClass.bQUOTE_REVDATE) & "' " & sDocFilter & " ORDER BY t1.id "
					ElseIf bUseAudit Then
						sSQL = "SELECT t1.item_num, t1.nQuantity, 1.00 AS quantity_quote, t1.price_as_is, t1.nPriceModifier, t1.bTax, t1.nTax, t1.nExtendPrice, t1.[model], t1.serialnum AS serialnum, t1.[description], t1.[detail], t1.sVendorPartNo, t1.sVendor, t1.sManufPartNo, t1.sManuf, t1.nShipCost, t1.nPurchNo, t1.sOrderDate, t1.sUnitWeight, t1.sExtendWeight, t1.nSalesPersonId, t1.quote_status, t1.quote_proj_close, t1.quote_forecast_close, t1.soldto_cost, t1.purchase_cost, t1.inv_id, t1.[id], t1.sInvPics, t1.bShipEdit, t1.last_updated, t1.date_created, t1.nQuote_Template FROM tbQuotes_Audit t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' " & sDocFilter & " ORDER BY t1.id "
					Else
						sSQL = "SELECT t1.item_num, t1.nQuantity, 1.00 AS quantity_quote, t1.price_as_is, t1.nPriceModifier, t1.bTax, t1.nTax, t1.nExtendPrice, t1.[model], t1.serialnum AS serialnum, t1.[description], t1.[detail], t1.sVendorPartNo, t1.sVendor, t1.sManufPartNo, t1.sManuf, t1.nShipCost, t1.nPurchNo, t1.sOrderDate, t1.sUnitWeight, t1.sExtendWeight, t1.nSalesPersonId, t1.quote_status, t1.quote_proj_close, t1.quote_forecast_close, t1.soldto_cost, t1.purchase_cost, t1.inv_id, t1.[id], t1.sInvPics, t1.bShipEdit, t1.last_updated, t1.date_created, t1.nQuote_Template FROM tbQuotes t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' " & sDocFilter & " ORDER BY t1.id "
					End If

					' The print file is named after the quote id, so quote 1005 uses
					' "q-1005_Print.HTM". If it does not exist yet, a save is run once the heading
					' text is loaded.
					nQuoteId = bQUOTE_OPEN_ID2
					' The print-file name here is built like the path viewQUOTE builds for its
					' preview.
					sPrintFile = "q-" & nQuoteId.ToString & "_Print.HTM"
					' The second argument is passed as False. A missing file leads to a save after
					' loading, so the preview has a file to show.
					If Not globalClass.FilePathExists(gPATH & sPrintFile, False) Then
						bSaveNewFile = True
					Else
						bSaveNewFile = False
					End If
					' Points the shared quote path at the print file. viewQUOTE replaces this when
					' it opens a preview.
					globalClass.sQuotePath = tmpPATH & sPrintFile
					globalClass.arrCustQuote = sClientId
					globalClass.arrInvQuote = sInvIdList
					' viewQUOTE reads bSUCCESS. When it is True it shows the preview directly;
					' when False it first asks the user to save.
					bSUCCESS = True

				ElseIf UCase(sQuoteMode) = "NEW" Then
					' NEW clears the grid and the customer labels. The customer and line steps
					' below are skipped for this mode.
					If Not DataSet_tbQuoteGrid21 Is Nothing Then
						DataSet_tbQuoteGrid21.Clear()
					End If
					lblCustomer.Text = ""
					lblCompany.Text = ""
					txtEmail.Text = ""
					lblAddress1.Text = ""
					lblAddress2.Text = ""
					lblCity.Text = ""
					lblState.Text = ""
					lblZip.Text = ""
				Else
					' Any other non-empty mode starts from globals: a customer id in arrCustQuote
					' and a comma list of inventory ids in arrInvQuote.
					If Not globalClass.arrCustQuote Is Nothing And Len(globalClass.arrCustQuote) > 0 Then
						sClientSQL = "SELECT id, contact_name, client_name, contact_email, nTaxRate,  address_line_a, address_line_b, address_city, address_state, address_postalcode,  billto_active, shipto_active FROM tbClientInfo t1  WHERE t1.id = " & globalClass.arrCustQuote.ToString
						gCUST_FOR_QUOTE = globalClass.arrCustQuote.ToString
					Else
						' An empty customer global clears the SQL. gCUST_FOR_QUOTE then becomes
						' "0" further down, so no customer loads.
						sClientSQL = ""
						globalClass.arrCustQuote = ""
						gCUST_FOR_QUOTE = ""
					End If

					sPriceField = ""
					sPriceAdditional = ""
					' Settings "1" to "4" each choose one price column. Any other value falls back
					' to the as-is price.
					If globalClass.gINV_PRICE_DEFAULT = "1" Then
						sPriceField = "t1.price_as_is"
					ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
						sPriceField = "t1.price_new"
					ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
						sPriceField = "t1.price_gwc"
					ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
						sPriceField = "t1.price_recondition"
					Else
						sPriceField = "t1.price_as_is"
					End If

					' Called for this mode with the three local values. Its result is stored in
					' bOk, which the line fill replaces later.
					bOk = globalClass.GetUnitPrice(sPriceAdditional, sQuoteParentId, nCurRevQuoteId)
					If UCase(sQuoteMode) = "COPY" Then
						If gINV_FOR_QUOTE.Length > 0 Then
							' Uses the inventory id list from the earlier quote creation rather
							' than the arrInvQuote global.
							sSQL = "SELECT t1.id AS inv_id, t1.item_num, t1.[description], t1.[model], t1.[detail],  t1.ser_num AS serialnum,  t1.price_as_is,  ((t1.[quantity] * t1.price_as_is) * 0.18) AS nShipCost,  0 AS bTax, 0 AS nSalesPersonId, 1.00 AS quantity_quote ,     t1.[quantity] AS nQuantity,   soldto_cost, purchase_cost  FROM tbInventory t1   WHERE t1.id IN (" & gINV_FOR_QUOTE.ToString & ") "
						Else
							sSQL = ""
							globalClass.arrInvQuote = ""
							gINV_FOR_QUOTE = ""
						End If
					Else
						' Len of Nothing is 0, so this non-short-circuit And does not throw on a
						' missing list.
						If Not globalClass.arrInvQuote Is Nothing And Len(globalClass.arrInvQuote) > 0 Then
							' Shipping cost is estimated as 18% of quantity times the as-is price.
							' For example, quantity 2 at 500.00 gives 180.00.
							sSQL = "SELECT t1.id AS inv_id, t1.item_num, t1.[description], t1.[model], t1.[detail],  t1.ser_num AS serialnum,  t1.price_as_is,  ((t1.[quantity] * t1.price_as_is) * 0.18) AS nShipCost,  0 AS bTax, 0 AS nSalesPersonId, 1.00 AS quantity_quote ,     t1.[quantity] AS nQuantity,   soldto_cost, purchase_cost  FROM tbInventory t1   WHERE t1.id IN (" & globalClass.arrInvQuote.ToString & ") "
							' Keeps the id list for later use by gINV_FOR_QUOTE.
							gINV_FOR_QUOTE = globalClass.arrInvQuote.ToString
						Else
							' With no inventory ids the line SQL is empty. The line fill below
							' then counts as failed.
							sSQL = ""
							globalClass.arrInvQuote = ""
							gINV_FOR_QUOTE = ""
						End If
					End If
				End If

				If UCase(sQuoteMode) = "NEW" Then
					' NEW leaves the toolbar disabled and both load flags False, so no automatic
					' save runs.
					C1ToolBar1.CommandLinks(0).Command.Enabled = False
					C1ToolBar1.CommandLinks(1).Command.Enabled = False
					C1ToolBar1.CommandLinks(2).Command.Enabled = False
					C1ToolBar1.CommandLinks(3).Command.Enabled = False
					bSAVE_cust = False
					bSAVE_inv = False
				Else
					' An empty customer id becomes "0" so the CDbl below does not fail. A zero id
					' skips the customer lookup and leaves bSAVE_cust False.
					If Len(gCUST_FOR_QUOTE) = 0 Then
						' Only an empty value is replaced. Non-numeric text makes CDbl below
						' throw, and the outer Catch then shows the load error and disables the
						' toolbar.
						gCUST_FOR_QUOTE = CStr(0)
					End If

					' Plain And evaluates both sides, so CDbl runs even when sClientSQL is empty.
					If CDbl(gCUST_FOR_QUOTE) > 0 And Len(sClientSQL) > 0 Then
						Try
							' The adapter is built on the local connection, which Fill opens
							' itself.
							adpClient = New Advantage.Data.Provider.AdsDataAdapter(sClientSQL, conn)
							dsClients = New DataSet
							Try
								' A failed fill is ignored here. If it leaves no table, Tables(0)
								' on the next check throws, and the Catch around this block
								' swallows it with bSAVE_cust still False.
								adpClient.Fill(dsClients, "tbClients")
							Catch ex As Exception
							End Try

							' A customer query that returns no rows stops the load with a message.
							' This block's Finally and the method's Finally still run.
							If dsClients.Tables(0).Rows.Count > 0 Then
								' A new binding manager sits on the first row, so these reads take
								' the first customer row.
								If Me.BindingContext(dsClients, "tbClients.id").Current Is System.DBNull.Value Then
									' A NULL id shows "0". The shipping lookup later puts this
									' label text into its query.
									lblCustId.Text = "0"
								Else
									lblCustId.Text = Me.BindingContext(dsClients, "tbClients.id").Current
								End If
								If Me.BindingContext(dsClients, "tbClients.contact_name").Current Is System.DBNull.Value Then
									lblCustomer.Text = ""
								Else
									lblCustomer.Text = Me.BindingContext(dsClients, "tbClients.contact_name").Current
								End If
								If Me.BindingContext(dsClients, "tbClients.client_name").Current Is System.DBNull.Value Then
									lblCompany.Text = ""
								Else
									lblCompany.Text = Me.BindingContext(dsClients, "tbClients.client_name").Current
								End If
								' The customer's e-mail is used only when the quote gave no CC
								' address.
								If Len(txtEmail.Text.ToString) = 0 Then
									If Me.BindingContext(dsClients, "tbClients.contact_email").Current Is System.DBNull.Value Then
										txtEmail.Text = ""
									Else
										txtEmail.Text = Me.BindingContext(dsClients, "tbClients.contact_email").Current
									End If
								End If

								' Tax rate is zero when NULL or not convertible.
								If Me.BindingContext(dsClients, "tbClients.nTaxRate").Current Is System.DBNull.Value Then
									' Each field is checked for DBNull before use, because a
									' DBNull value cannot be converted to the label or number
									' type.
									nCustTax = 0
								Else
									Try
										' With Option Strict Off the bound value is converted at
										' run time. A value that cannot be converted is caught and
										' gives zero.
										nCustTax = Me.BindingContext(dsClients, "tbClients.nTaxRate").Current
									Catch ex As Exception
										nCustTax = 0
									End Try
								End If

								' Address rule: a NULL or 1 billing flag keeps the customer's own
								' address. Otherwise a shipping flag of 1 switches to the shipping
								' address. Any other value keeps the customer's own address.
								If Me.BindingContext(dsClients, "tbClients.billto_active").Current Is System.DBNull.Value Then
									bUseClientAddress = True
								ElseIf Me.BindingContext(dsClients, "tbClients.billto_active").Current = 1 Then
									bUseClientAddress = True
								ElseIf Me.BindingContext(dsClients, "tbClients.shipto_active").Current Is System.DBNull.Value Then
									bUseClientAddress = True
								ElseIf Me.BindingContext(dsClients, "tbClients.shipto_active").Current = 1 Then
									bUseClientAddress = False
								Else
									bUseClientAddress = True
								End If

								' The True branch only keeps the flag; the shipping address is
								' loaded in the Else branch.
								If bUseClientAddress Then
									bUseClientAddress = True
								Else
									sSQLShip = ""
									dsShipAddress = New DataSet
									' The customer id comes from the label set above. The type
									' name is compared in upper case, so any casing of "shipping"
									' matches.
									sSQLShip = "SELECT * FROM tbClientAddresses2 t1  INNER JOIN ref_AddressType t2 on t2.id = t1.nType  WHERE (t1.client_id = " & lblCustId.Text & ")  AND UCase(t2.[description]) = 'SHIPPING'"
									' The first SHIPPING-type address is used. If the lookup
									' fails, the customer's own address below is used instead.
									If globalClass.GetDataIntoDataSet(sSQLShip, "tbClientAddresses2", dsShipAddress, True) Then
										' Having a successful lookup keeps the flag False, so the
										' customer's own address below is not loaded over the
										' shipping one.
										bUseClientAddress = False
										If IsDBNull(dsShipAddress.Tables(0).Rows(0)("address_line_a")) Then
											lblAddress1.Text = ""
										Else
											' Row 0 is the first shipping address the query
											' returns. Any further shipping addresses are not
											' shown.
											Me.lblAddress1.Text = dsShipAddress.Tables(0).Rows(0)("address_line_a")
										End If
										If IsDBNull(dsShipAddress.Tables(0).Rows(0)("address_line_b")) Then
											lblAddress2.Text = ""
										Else
											lblAddress2.Text = dsShipAddress.Tables(0).Rows(0)("address_line_b")
										End If
										If Not IsDBNull(dsShipAddress.Tables(0).Rows(0)("address_city")) Then
											lblCity.Text = dsShipAddress.Tables(0).Rows(0)("address_city")
										Else
											lblCity.Text = ""
										End If
										If Not IsDBNull(dsShipAddress.Tables(0).Rows(0)("address_state")) Then
											lblState.Text = dsShipAddress.Tables(0).Rows(0)("address_state")
										Else
											lblState.Text = ""
										End If
										If IsDBNull(dsShipAddress.Tables(0).Rows(0)("address_postalcode")) Then
											lblZip.Text = ""
										Else
											lblZip.Text = dsShipAddress.Tables(0).Rows(0)("address_postalcode")
										End If
									Else
										' If the lookup fails, the flag goes back to True and the
										' customer's own address is shown.
										bUseClientAddress = True
									End If
									If Not dsShipAddress Is Nothing Then
										dsShipAddress = Nothing
									End If
								End If

								' Runs when no shipping address applies or its lookup failed. Each
								' NULL address field becomes an empty label.
								If bUseClientAddress Then
									If Me.BindingContext(dsClients, "tbClients.address_line_a").Current Is System.DBNull.Value Then
										lblAddress1.Text = ""
									Else
										lblAddress1.Text = Me.BindingContext(dsClients, "tbClients.address_line_a").Current
									End If
									If Me.BindingContext(dsClients, "tbClients.address_line_b").Current Is System.DBNull.Value Then
										lblAddress2.Text = ""
									Else
										lblAddress2.Text = Me.BindingContext(dsClients, "tbClients.address_line_b").Current
									End If
									If Me.BindingContext(dsClients, "tbClients.address_city").Current Is System.DBNull.Value Then
										lblCity.Text = ""
									Else
										lblCity.Text = Me.BindingContext(dsClients, "tbClients.address_city").Current
									End If
									If Me.BindingContext(dsClients, "tbClients.address_state").Current Is System.DBNull.Value Then
										lblState.Text = ""
									Else
										lblState.Text = Me.BindingContext(dsClients, "tbClients.address_state").Current
									End If
									If Me.BindingContext(dsClients, "tbClients.address_postalcode").Current Is System.DBNull.Value Then
										Me.lblZip.Text = ""
									Else
										lblZip.Text = Me.BindingContext(dsClients, "tbClients.address_postalcode").Current
									End If
								End If
								' Marks the customer as loaded. Together with bSAVE_inv this
								' enables the toolbar and the automatic save.
								bSAVE_cust = True
							Else
								MessageBox.Show("System was unable to retrieve selected Customer for Document." & vbCrLf & vbCrLf & "The document will need to be recreated." & vbCrLf & vbCrLf & "Please feel free to email Support if there are any questions.", "Select Customer for document", MessageBoxButtons.OK, MessageBoxIcon.Information)
								Return
							End If
						Catch ex As Exception
						Finally
							If Not adpClient Is Nothing Then
								adpClient = Nothing
							End If
						End Try
					Else
						' No customer id or no customer SQL leaves the flag False. The item lines
						' are still loaded below.
						bSAVE_cust = False
					End If

					iRow = 0
					sTableName = "tbQuotes"

					' Clear removes rows but keeps table definitions, so the line fill starts with
					' no old rows.
					If Not dsQuote Is Nothing Then
						dsQuote.Clear()
					End If
					If Not DataSet_tbQuoteGrid21 Is Nothing Then
						DataSet_tbQuoteGrid21.Clear()
					End If
					' An empty line query counts as a failed fill. The grid is then cleared and
					' bSAVE_inv stays False.
					If Len(sSQL) > 0 Then
						' An OPEN/COPY query returns every stored column. The inventory query for
						' other modes returns only part of them, so lookups of the missing columns
						' further down throw and are caught by their Try blocks.
						bOk = globalClass.GetDataIntoDataSet(sSQL, sTableName, dsQuote, True)
					Else
						bOk = False
					End If

					If bOk Then
						' Rebinding to the grid table before the loop; AddItemToQuoteGrid adds
						' each line to that table.
						C1QuoteView2.DataSource = DataSet_tbQuoteGrid21.Tables(0)
						' Each result row becomes one list item, which goes through the same
						' steps: sub-items, pictures, lookups, then AddItemToQuoteGrid.
						For iRow = 0 To dsQuote.Tables(0).Rows.Count - 1
							If Len(sQuoteMode) > 0 Then
								' The inventory id is the item's first column. Image index 0 is
								' passed as the second argument.
								lvItem = New System.Windows.Forms.ListViewItem(dsQuote.Tables(0).Rows(iRow)("inv_id").ToString, 0)
								sInvId = dsQuote.Tables(0).Rows(iRow)("inv_id").ToString
							End If

							' Line breaks in the detail become spaces, so the sub-item holds one
							' line.
							sDetail = Trim(dsQuote.Tables(0).Rows(iRow)("detail").ToString)
							' A detail text with "A" + CrLf + "B" becomes "A B".
							If InStr(sDetail, vbCrLf, CompareMethod.Text) > 0 Then
								sDetail = Replace(sDetail, vbCrLf, " ", 1, -1, CompareMethod.Text)
							End If

							' Sub-items are added by position. OPEN and COPY insert the extra
							' columns from sVendorPartNo through nPriceModifier; other modes skip
							' them. The picture list, item_num, purchase_cost and bTax therefore
							' land at different positions depending on the mode.
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("price_as_is").ToString)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("description").ToString)
							lvItem.SubItems.Add(sDetail)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("model").ToString)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("serialnum").ToString)
							' OPEN/COPY rows carry the stored quantity. The inventory query for
							' other modes gives the quantity as nQuantity too, but here it shows
							' the constant 1.00.
							If UCase(sQuoteMode) = "OPEN" Or UCase(sQuoteMode) = "COPY" Then
								' OPEN and COPY show the stored quantity. Other modes show the
								' fixed quote quantity 1.00.
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nQuantity"))
							Else
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("quantity_quote"))
							End If
							' The estimate from the inventory query or the stored shipping cost,
							' turned into text.
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nShipCost").ToString)

							' These eleven columns exist only in the quote-table queries, which is
							' why only OPEN and COPY add them.
							If UCase(sQuoteMode) = "OPEN" Or UCase(sQuoteMode) = "COPY" Then
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sVendorPartNo").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sVendor").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sManufPartNo").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sManuf").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nPurchNo").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sOrderDate").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nTax").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sUnitWeight").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("sExtendWeight").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nExtendPrice").ToString)
								lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("nPriceModifier").ToString)

								Try
									' The dates come from the first row that gives one. An empty
									' value falls back to today. A conversion error leaves the
									' label blank.
									If Len(lblLastUpdated.Text.ToString) = 0 Then
										If Len(dsQuote.Tables(0).Rows(iRow)("last_updated").ToString) > 0 Then
											lblLastUpdated.Text = FormatDateTime(CDate(dsQuote.Tables(0).Rows(iRow)("last_updated")), DateFormat.ShortDate).ToString
										Else
											lblLastUpdated.Text = FormatDateTime(Now, DateFormat.ShortDate).ToString
										End If
									End If
								Catch ex As Exception
									lblLastUpdated.Text = ""
								End Try

								Try
									If Len(lblDateCreated.Text.ToString) = 0 Then
										' A NULL creation date gives today's date. A value that is
										' not a date throws and blanks the label.
										If IsDBNull(dsQuote.Tables(0).Rows(iRow)("date_created")) Then
											lblDateCreated.Text = FormatDateTime(Now, DateFormat.ShortDate).ToString
										ElseIf Len(dsQuote.Tables(0).Rows(iRow)("date_created")) > 0 Then
											lblDateCreated.Text = FormatDateTime(CDate(dsQuote.Tables(0).Rows(iRow)("date_created")), DateFormat.ShortDate).ToString
										Else
											lblDateCreated.Text = FormatDateTime(Now, DateFormat.ShortDate).ToString
										End If
									End If
								Catch ex As Exception
									lblDateCreated.Text = ""
								End Try
							End If

							' Load prior quote pics
							If Len(globalClass.bQUOTE_REVDATE) > 0 Then
								' The pictures query is run once per line, keyed by that line's
								' inventory id and the quote id, and at the revision timestamp
								' when one is set.
								sSQLStr = "SELECT DISTINCT t1.id, t1.inventory_id, t1.pic_id, t1.quote_id, t1.picture_name FROM tbQuotesPictures_Audit t1 WHERE t1.inventory_id = " & sInvId.ToString & " AND t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' AND t1.last_updated = '" & oGLOBAL_QUOTE.FormatDbDate(globalClass.bQUOTE_REVDATE) & " " & oGLOBAL_QUOTE.FormatDbTime(globalClass.bQUOTE_REVDATE) & "' " & sDocFilter
							Else
								sSQLStr = "SELECT DISTINCT t1.id, t1.inventory_id, t1.pic_id, t1.quote_id, t1.picture_name FROM tbQuotesPictures t1 WHERE t1.inventory_id = " & sInvId.ToString & " AND t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2, "'", "''") & "' " & sDocFilter
							End If
							sTableName = "tbOpenQuotePictures"
							' The pictures are read into the same DataSet that held the quote
							' header rows.
							bOk = globalClass.GetDataIntoDataSet(sSQLStr, sTableName, dsOpenQuote, True)

							' Reset for each line, so one line's pictures do not carry into the
							' next.
							sInvQuote_Pics = ""
							' Builds names from pic_id plus extension, such as "7.jpg,9.gif".
							' Pictures named without .jpg or .gif are left out.
							For iPic = 0 To dsOpenQuote.Tables(0).Rows.Count - 1
								If Len(sInvQuote_Pics) = 0 Then
									If InStr(dsOpenQuote.Tables(0).Rows(iPic)("picture_name").ToString, ".jpg", CompareMethod.Text) > 0 Then
										sInvQuote_Pics = dsOpenQuote.Tables(0).Rows(iPic)("pic_id").ToString & ".jpg"
									ElseIf InStr(dsOpenQuote.Tables(0).Rows(iPic)("picture_name").ToString, ".gif", CompareMethod.Text) > 0 Then
										sInvQuote_Pics = dsOpenQuote.Tables(0).Rows(iPic)("pic_id").ToString & ".gif"
									End If
								Else
									If InStr(dsOpenQuote.Tables(0).Rows(iPic)("picture_name").ToString, ".jpg", CompareMethod.Text) > 0 Then
										sInvQuote_Pics = sInvQuote_Pics & "," & dsOpenQuote.Tables(0).Rows(iPic)("pic_id").ToString & ".jpg"
									ElseIf InStr(dsOpenQuote.Tables(0).Rows(iPic)("picture_name").ToString, ".gif", CompareMethod.Text) > 0 Then
										sInvQuote_Pics = sInvQuote_Pics & "," & dsOpenQuote.Tables(0).Rows(iPic)("pic_id").ToString & ".gif"
									End If
								End If
							Next

							' The picture list follows the extra OPEN/COPY columns, or directly
							' the shipping cost in other modes.
							lvItem.SubItems.Add(sInvQuote_Pics)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("item_num").ToString)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("purchase_cost").ToString)
							lvItem.SubItems.Add(dsQuote.Tables(0).Rows(iRow)("bTax").ToString)

							Try
								' A DataRow field is never Nothing, so the inner length check is
								' what tells an empty value apart. A DBNull gives an empty string
								' and blanks the box.
								If Not dsQuote.Tables(0).Rows(iRow)("nSalesPersonId") Is Nothing Then
									If Len(dsQuote.Tables(0).Rows(iRow)("nSalesPersonId").ToString) > 0 Then
										Try
											' Looks up the salesperson by id and shows the
											' initials from column 0. Any lookup error blanks the
											' box.
											C1cboSalesPerson.Text = C1cboSalesPerson.Columns(0).CellValue(C1cboSalesPerson.FindStringExact(dsQuote.Tables(0).Rows(iRow)("nSalesPersonId").ToString, 0, 3)).ToString
										Catch ex As Exception
											C1cboSalesPerson.Text = ""
										End Try
									Else
										C1cboSalesPerson.Text = ""
									End If
								End If
							Catch ex As Exception
								C1cboSalesPerson.Text = ""
							End Try

							Try
								If Not dsQuote.Tables(0).Rows(iRow)("quote_status") Is Nothing Then
									If Len(dsQuote.Tables(0).Rows(iRow)("quote_status").ToString) > 0 Then
										' Set once per line, so the combo ends up showing the
										' status of the last line.
										C1cboQuoteStatus.Text = dsQuote.Tables(0).Rows(iRow)("quote_status").ToString
									Else
										C1cboQuoteStatus.Text = ""
									End If
								End If
							Catch ex As Exception
								C1cboQuoteStatus.Text = ""
							End Try

							Try
								If Not dsQuote.Tables(0).Rows(iRow)("quote_forecast_close") Is Nothing Then
									If Len(dsQuote.Tables(0).Rows(iRow)("quote_forecast_close").ToString) > 0 Then
										' Like the status, the last line's forecast percentage is
										' what stays.
										C1cbo_ClosePercentage.Text = dsQuote.Tables(0).Rows(iRow)("quote_forecast_close").ToString
									Else
										C1cbo_ClosePercentage.Text = ""
									End If
								End If
							Catch ex As Exception
								C1cbo_ClosePercentage.Text = ""
							End Try

							Try
								If Not dsQuote.Tables(0).Rows(iRow)("quote_proj_close") Is Nothing Then
									If Len(dsQuote.Tables(0).Rows(iRow)("quote_proj_close").ToString) > 0 Then
										' The date is set from the value's text form, and the last
										' line's value stays.
										dateProjClose.Text = dsQuote.Tables(0).Rows(iRow)("quote_proj_close").ToString
									Else
										dateProjClose.Text = ""
									End If
								End If
							Catch ex As Exception
								dateProjClose.Text = ""
							End Try

							' OPEN and COPY pass the mode to the grid line. Other modes use fixed
							' arguments.
							bEDIT = False
							If UCase(sQuoteMode) = "OPEN" Or UCase(sQuoteMode) = "COPY" Then
								' OPEN/COPY pass the mode and an empty fixed value. Other modes
								' pass True, 0, True and no mode. The -1 is passed the same way in
								' both calls.
								bOk = Me.AddItemToQuoteGrid(lvItem, False, "", False, -1, sQuoteMode)
							Else
								bOk = Me.AddItemToQuoteGrid(lvItem, True, 0, True, -1, "")
							End If
						Next

						' Cleared after the loop, so no line's inventory id stays in use.
						sInvId = ""
						' Set when the fill succeeded, even if it returned no rows.
						bSAVE_inv = True
						' The toolbar commands are enabled only when both the customer and the
						' item lines loaded. Every other path leaves them disabled.
						If bSAVE_cust And bSAVE_inv Then
							C1ToolBar1.CommandLinks(0).Command.Enabled = True
							C1ToolBar1.CommandLinks(1).Command.Enabled = True
							C1ToolBar1.CommandLinks(2).Command.Enabled = True
							C1ToolBar1.CommandLinks(3).Command.Enabled = True
						End If
					Else
						' A failed or skipped line fill leaves an empty grid and bSAVE_inv False.
						If Not DataSet_tbQuoteGrid21 Is Nothing Then
							DataSet_tbQuoteGrid21.Clear()
						End If
					End If
				End If

				' A copy shows quote id 0 instead of the source quote's id.
				If UCase(sQuoteMode) = "COPY" Then
					' Both the form's id and the global id are set to "0", so the copy is shown
					' with quote id 0.
					bQUOTE_OPEN_ID2 = CStr(0)
					globalClass.bQUOTE_OPEN_ID = bQUOTE_OPEN_ID2.ToString
				End If
				' The quote id label is set in every non-empty mode. NEW shows the id value held
				' at this point.
				lblQuoteId.Text = bQUOTE_OPEN_ID2

				' Invoice or purchase-order status is shown only for an opened quote tied to an
				' invoice or purchase order.
				If Len(Me.lblQuoteId.Text) > 0 And UCase(sQuoteMode) = "OPEN" Then
					' Only an open invoice or purchase-order id leads to the status query.
					If bQUOTE_OPEN_INVOICE > 0 Or bQUOTE_OPEN_PURCHORDER > 0 Then
						dsInvoice = New DataSet
						iStatusId = 0
						If bQUOTE_OPEN_INVOICE > 0 Then
							' The status columns come from tbInvoices in both branches, looked up
							' by the invoice id or the purchase-order id.
							bOk = globalClass.GetDataIntoDataSet("SELECT id, nPaid, bReversed, nRefQuoteStatus_Id from tbInvoices WHERE id = " & bQUOTE_OPEN_INVOICE, "tbInvoices", dsInvoice, True)
						ElseIf bQUOTE_OPEN_PURCHORDER <> 0 Then
							bOk = globalClass.GetDataIntoDataSet("SELECT id, nPaid, bReversed, nRefQuoteStatus_Id from tbInvoices WHERE id = " & bQUOTE_OPEN_PURCHORDER, "tbInvoices", dsInvoice, True)
						Else
							bOk = globalClass.GetDataIntoDataSet("SELECT id, nPaid, bReversed, nRefQuoteStatus_Id from tbInvoices WHERE quote_id = '" & Replace(lblQuoteId.Text.ToString, "'", "''") & "'", "tbInvoices", dsInvoice, True)
						End If

						If bOk Then
							txtInvoiceNumber.Visible = True
							lblInvoiceNumber.Visible = True
							lblInvoiced.Visible = True
							' Row 0 is the matched document. Its id fills the number box.
							txtInvoiceNumber.Text = dsInvoice.Tables(0).Rows(0)("id").ToString

							' A NULL or non-positive status id counts as 4. Status 4 gets the
							' invoice labels; any other value gets the purchase-order labels.
							If IsDBNull(dsInvoice.Tables(0).Rows(0)("nRefQuoteStatus_Id")) Then
								' A NULL status id is treated like status 4.
								iStatusId = 4
							ElseIf dsInvoice.Tables(0).Rows(0)("nRefQuoteStatus_Id") > 0 Then
								iStatusId = CInt(dsInvoice.Tables(0).Rows(0)("nRefQuoteStatus_Id"))
							Else
								iStatusId = 4
							End If

							' For example, status 4 shows "Invoice #" and status 2 shows "P.O. #".
							If iStatusId = 4 Then
								lblInvoiceNumber.Text = "Invoice #"
							Else
								lblInvoiceNumber.Text = "P.O. #"
							End If

							' A bReversed of "1" overrides everything with REVERSED. Otherwise an
							' nPaid of 1 gives Paid or Closed, and anything else, including NULL,
							' gives the plain label.
							If IsDBNull(dsInvoice.Tables(0).Rows(0)("bReversed")) Then
								' With bReversed NULL, only nPaid decides: 1 gives "Invoiced-Paid"
								' or "P.O.-Closed"; NULL or any other value gives the plain label.
								If IsDBNull(dsInvoice.Tables(0).Rows(0)("nPaid")) Then
									If iStatusId = 4 Then
										lblInvoiced.Text = "Invoiced"
									Else
										lblInvoiced.Text = "P.O."
									End If
								ElseIf dsInvoice.Tables(0).Rows(0)("nPaid") = 1 Then
									If iStatusId = 4 Then
										lblInvoiced.Text = "Invoiced-Paid"
									Else
										lblInvoiced.Text = "P.O.-Closed"
									End If
								Else
									If iStatusId = 4 Then
										lblInvoiced.Text = "Invoiced"
									Else
										lblInvoiced.Text = "P.O."
									End If
								End If
							ElseIf dsInvoice.Tables(0).Rows(0)("bReversed") = "1" Then
								' The comparison is with the string "1". Any other non-NULL
								' bReversed goes to the paid check in the Else branch.
								lblInvoiced.Text = "REVERSED"
							Else
								If Not IsDBNull(dsInvoice.Tables(0).Rows(0)("nPaid")) Then
									If dsInvoice.Tables(0).Rows(0)("nPaid") = 1 Then
										If iStatusId = 4 Then
											lblInvoiced.Text = "Invoiced-Paid"
										Else
											lblInvoiced.Text = "P.O.-Closed"
										End If
									Else
										If iStatusId = 4 Then
											lblInvoiced.Text = "Invoiced"
										Else
											lblInvoiced.Text = "P.O."
										End If
									End If
								Else
									If iStatusId = 4 Then
										lblInvoiced.Text = "Invoiced"
									Else
										lblInvoiced.Text = "P.O."
									End If
								End If
							End If
						Else
							' A failed status lookup hides all three invoice controls.
							txtInvoiceNumber.Visible = False
							lblInvoiceNumber.Visible = False
							lblInvoiced.Visible = False
						End If

						If Not dsInvoice Is Nothing Then
							dsInvoice = Nothing
						End If
					End If
				End If
			Else
				' An empty mode shows quote id "0". None of the customer, line or invoice steps
				' run.
				lblQuoteId.Text = "0"
			End If

			' Both globals are cleared so the next opening of the window does not reuse this mode
			' or id.
			globalClass.bQUOTE_MODE = ""
			globalClass.bQUOTE_OPEN_ID = ""

			If UCase(sQuoteMode) = "OPEN" Then
				' Heading text is read from the audit table when a revision date is set or the
				' audit fallback was used, so it matches where the lines came from.
				If Len(globalClass.bQUOTE_REVDATE) > 0 Or bUseAudit Then
					sSQL = "SELECT TOP 1 t1.sQuoteTitle, t1.sQuoteSubject, t1.sQuoteCompany, t1.sQuoteAddress, t1.sQuoteCity, t1.sQuoteState,  t1.sQuoteZip, t1.sQuotePhone, t1.sQuoteFax, t1.sQuoteEmail, t1.sQuoteWebsite,  t1.sQuoteHeaderComment, t1.sQuoteFooterComment, t1.sQuoteSignature, t1.sAttachments, t1.nQuote_Template  FROM tbQuotes_Audit t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' " & sDocFilter & " ORDER BY t1.id "
				Else
					' TOP 1 with ORDER BY id reads the heading text from the quote's first row.
					sSQL = "SELECT TOP 1 t1.sQuoteTitle, t1.sQuoteSubject, t1.sQuoteCompany, t1.sQuoteAddress, t1.sQuoteCity, t1.sQuoteState,  t1.sQuoteZip, t1.sQuotePhone, t1.sQuoteFax, t1.sQuoteEmail, t1.sQuoteWebsite,  t1.sQuoteHeaderComment, t1.sQuoteFooterComment, t1.sQuoteSignature, t1.sAttachments, t1.nQuote_Template  FROM tbQuotes t1 WHERE t1.quote_id = '" & Replace(bQUOTE_OPEN_ID2.ToString, "'", "''") & "' " & sDocFilter & " ORDER BY t1.id "
				End If
			Else
				' Modes other than OPEN take heading text from the selected template, or the
				' highest nActive template. Title and subject start blank.
				If Not cboQuoteTemplate.SelectedValue Is Nothing Then
					If Len(cboQuoteTemplate.SelectedValue) > 0 Then
						' The template id is put into the SQL directly. After binding, the
						' selected value is the default template's id, since default templates
						' sort first.
						sSQL = "SELECT TOP 1 '' AS sQuoteTitle, '' AS sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature  FROM refQuoteTemplate WHERE id=" & cboQuoteTemplate.SelectedValue
					Else
						' Without a selected template, the one with the highest nActive is used.
						sSQL = "SELECT TOP 1 '' AS sQuoteTitle, '' AS sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature  FROM refQuoteTemplate ORDER BY nActive DESC"
					End If
				Else
					sSQL = "SELECT TOP 1 '' AS sQuoteTitle, '' AS sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature  FROM refQuoteTemplate ORDER BY nActive DESC"
				End If
			End If

			sTableName = "tbrefQuoteTemplate"
			' The heading text goes into the same DataSet that held the item lines, under its own
			' table name.
			bOk = globalClass.GetDataIntoDataSet(sSQL, sTableName, dsQuote, True)

			sSQL = ""
			If bOk Then
				If dsQuote.Tables(0).Rows.Count > 0 Then
					' IIf evaluates both arms, but reading a DBNull field does not throw, so a
					' NULL gives an empty string.
					txtQuoteSubjectLine.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteSubject")), dsQuote.Tables(0).Rows(0)("sQuoteSubject"), "")
					txtQuote_Title.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteTitle")), dsQuote.Tables(0).Rows(0)("sQuoteTitle"), "")
					txtQuoteCompany.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteCompany")), dsQuote.Tables(0).Rows(0)("sQuoteCompany"), "")
					Me.txtQuoteAddress.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteAddress")), dsQuote.Tables(0).Rows(0)("sQuoteAddress"), "")
					txtQuoteCity.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteCity")), dsQuote.Tables(0).Rows(0)("sQuoteCity"), "")
					txtQuoteState.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteState")), dsQuote.Tables(0).Rows(0)("sQuoteState"), "")
					txtQuoteZip.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteZip")), dsQuote.Tables(0).Rows(0)("sQuoteZip"), "")
					txtQuotePhone.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuotePhone")), dsQuote.Tables(0).Rows(0)("sQuotePhone"), "")
					txtQuoteFax.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteFax")), dsQuote.Tables(0).Rows(0)("sQuoteFax"), "")
					txtQuoteEmail.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteEmail")), dsQuote.Tables(0).Rows(0)("sQuoteEmail"), "")
					txtQuoteWebsite.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteWebsite")), dsQuote.Tables(0).Rows(0)("sQuoteWebsite"), "")
					txtquoteHeader.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteHeaderComment")), dsQuote.Tables(0).Rows(0)("sQuoteHeaderComment"), "")
					txtquoteFooter.Text = IIf(IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteFooterComment")) = False, dsQuote.Tables(0).Rows(0)("sQuoteFooterComment"), "")
					txtquoteSignature.Text = IIf(Not IsDBNull(dsQuote.Tables(0).Rows(0)("sQuoteSignature")), dsQuote.Tables(0).Rows(0)("sQuoteSignature"), "")

					If UCase(sQuoteMode) = "OPEN" Then
						' The attachment list and saved template apply only to an opened quote.
						' Other modes start with no attachments.
						txtAttachment_Quote.Text = IIf(IsDBNull(dsQuote.Tables(0).Rows(0)("sAttachments")) = False, dsQuote.Tables(0).Rows(0)("sAttachments"), "")
						If Not IsDBNull(dsQuote.Tables(0).Rows(0)("nQuote_Template")) Then
							' Selecting the saved template by id. A NULL leaves the default
							' template selected.
							cboQuoteTemplate.SelectedValue = dsQuote.Tables(0).Rows(0)("nQuote_Template")
						End If
					Else
						txtAttachment_Quote.Text = ""
					End If

					' The automatic save needs a missing print file plus both the customer and the
					' item lines loaded. Otherwise nothing is written during load.
					If bSaveNewFile And bSAVE_cust And bSAVE_inv Then
						' pub_SaveQuote runs here only in OPEN or COPY mode, since only that path
						' sets bSaveNewFile. It writes the quote so its print file exists
						' afterwards.
						Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
						pub_SaveQuote(False, False)
						Me.Cursor = System.Windows.Forms.Cursors.Default
					End If
				Else
					' When the query gives no row, the heading fields are cleared and standard
					' header, footer and signature text fill in.
					txtQuoteSubjectLine.Text = ""
					txtQuote_Title.Text = ""
					txtQuoteCompany.Text = ""
					txtQuoteAddress.Text = ""
					Me.txtQuoteCity.Text = ""
					txtQuoteState.Text = ""
					txtQuoteZip.Text = ""
					txtQuotePhone.Text = ""
					txtQuoteFax.Text = ""
					txtQuoteEmail.Text = ""
					txtQuoteWebsite.Text = ""
					txtquoteHeader.Text = "In reference to our phone conversation, we are pleased to supply the following description and price quotation on the equipment we discussed."
					txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon."
					txtquoteSignature.Text = "Sincerely,"
					txtAttachment_Quote.Text = ""
				End If
			Else
				' A failed heading query gets the same defaults as an empty result.
				txtQuoteSubjectLine.Text = ""
				txtQuote_Title.Text = ""
				txtQuoteCompany.Text = ""
				txtQuoteAddress.Text = ""
				txtQuoteCity.Text = ""
				txtQuoteState.Text = ""
				txtQuoteZip.Text = ""
				txtQuotePhone.Text = ""
				txtQuoteFax.Text = ""
				txtQuoteEmail.Text = ""
				txtQuoteWebsite.Text = ""
				txtquoteHeader.Text = "In reference to our phone conversation, we are pleased to supply the following description and price quotation on the equipment we discussed."
				Me.txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon."
				txtquoteSignature.Text = "Sincerely,"
				txtAttachment_Quote.Text = ""
			End If

			' With no salesperson set, the current user's initials are used. These are the first
			' letters of first and last name. The box is blank if the user's name is missing or
			' the lookup fails.
			Try
				' The default is applied only when no line gave a salesperson.
				If Not C1cboSalesPerson.Text Is Nothing Then
					If Len(C1cboSalesPerson.Text) = 0 Then
						sInitials = ""
						dsEmployee = New DataSet
						' The current user's id is put into the query as a number.
						sSQL = "SELECT employee_id, employee_firstname, employee_lastname FROM tbEmployees WHERE employee_id = " & globalClass.sUserId
						bOk = globalClass.GetDataIntoDataSet(sSQL, "tbTmpEmpInitials", dsEmployee, True)
						If bOk Then
							If Not IsDBNull(dsEmployee.Tables(0).Rows(0)("employee_firstname")) And Not IsDBNull(dsEmployee.Tables(0).Rows(0)("employee_lastname")) Then
								' For example, first name "A…" and last name "B…" give "AB". Only
								' the first letter of each name is used.
								sInitials = VB.Left(CStr(dsEmployee.Tables(0).Rows(0)("employee_firstname")), 1) & VB.Left(CStr(dsEmployee.Tables(0).Rows(0)("employee_lastname")), 1)
								' Searches the sInitials column for the initials and shows column
								' 0 of that row. Any error, such as no match, is caught and blanks
								' the box.
								C1cboSalesPerson.Text = C1cboSalesPerson.Columns(0).CellValue(C1cboSalesPerson.FindString(sInitials, 0, "sInitials")).ToString
							Else
								C1cboSalesPerson.Text = ""
							End If
						Else
							C1cboSalesPerson.Text = ""
						End If
						If Not dsEmployee Is Nothing Then
							dsEmployee = Nothing
						End If
					End If
				End If
			Catch ex As Exception
				C1cboSalesPerson.Text = ""
			End Try

		Catch ex As Exception
			MessageBox.Show("Error opening document window - " & ex.Message.ToString & ".  Please try again.", "Quote - Loading window", MessageBoxButtons.OK, MessageBoxIcon.Error)
			' Any error in the second stage resets the id to "0" and disables the toolbar,
			' whatever had loaded before it.
			lblQuoteId.Text = "0"
			C1ToolBar1.CommandLinks(0).Command.Enabled = False
			C1ToolBar1.CommandLinks(1).Command.Enabled = False
			C1ToolBar1.CommandLinks(2).Command.Enabled = False
			C1ToolBar1.CommandLinks(3).Command.Enabled = False
		Finally
			' The tooltips are set on every exit path, including an early Return or an error.
			sToolTip = "Allow multiple price points" & vbCrLf & "to be displayed per item."
			ToolTip1.SetToolTip(pictPriceOverrideHelp, sToolTip)
			ToolTip1.SetToolTip(lblPriceOverride, sToolTip)
			' Any path that left the creation date blank shows today's date.
			If Len(lblDateCreated.Text) = 0 Then
				lblDateCreated.Text = FormatDateTime(Now, DateFormat.ShortDate).ToString
			End If

			' Only the local references are released. Controls that were bound to these tables
			' keep them.
			If Not conn Is Nothing Then
				conn = Nothing
			End If
			If Not dsQuote Is Nothing Then
				dsQuote = Nothing
			End If
			If Not dsOpenQuote Is Nothing Then
				dsOpenQuote = Nothing
			End If
			If Not dsTemplates Is Nothing Then
				dsTemplates = Nothing
			End If
			If Not adpTemplate Is Nothing Then
				adpTemplate = Nothing
			End If

			' Totals are calculated only when the grid has lines. Otherwise column footers are
			' hidden.
			If Me.DataSet_tbQuoteGrid21.Tables(0).Rows.Count > 0 Then
				' CalculateTotals runs only when the grid has at least one line.
				CalculateTotals()
			Else
				C1QuoteView2.ColumnFooters = False
			End If
			Try
				' The picture column is made read-only. An error, such as the column not being
				' present, is ignored.
				C1QuoteView2.Splits(0).DisplayColumns("sInvPics").Locked = True
			Catch ex As Exception
			End Try
			' New quotes get default settings and editing turned on. Opened and copied quotes keep
			' their loaded values.
			If Not (UCase(sQuoteMode) = "OPEN" Or UCase(sQuoteMode) = "COPY") Then
				' Modes other than OPEN and COPY, including NEW and an empty mode, load default
				' quote data and turn editing on.
				LoadQuoteData(True)
				EnableQuoteEditing(True)
			End If
			' Puts the grid on its first row and starts an edit there once loading ends.
			C1QuoteView2.Row = 0
			C1QuoteView2.EditActive = True
			' UpdateQuoteState runs after every load step, with bLOAD still True.
			UpdateQuoteState()
			' bLOAD is cleared last, so any code that runs during the steps above still sees the
			' load in progress.
			bLOAD = False
		End Try
	End Sub
End Class
