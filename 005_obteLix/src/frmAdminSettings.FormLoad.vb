' Fills the admin settings form when it loads. It copies application-wide preferences held in
' globalClass into radio buttons, check boxes and text boxes, then reads template, price label,
' price modifier, email profile and FTP rows from the database. The template list and the
' price-modifier grid are read through adapters bound to AdsConnection2. The other reads go
' through globalClass.GetDataIntoDataSet, which reports success as a Boolean. The bLOAD flag is
' raised for the whole load and lowered in the outer Finally, and any exception not handled
' locally skips the remaining sections and shows one message box.
Imports Advantage.Data.Provider
Imports C1.Win.C1TrueDBGrid

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the form's Load event. Each section maps a stored code, usually a "1"/"2"/"3"
    ''' string, onto controls and supplies a fallback for unrecognized values, so an unset
    ''' preference still leaves a valid selection. Order matters in two places: AdsConnection2 gets
    ''' its connection string before any adapter on it fills, and the template combo is bound before
    ''' its SelectedValue picks which template row to read.
    ''' </summary>
    Private Sub Form1_Load( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        ' nRowCounter and nCount index the email-profile and price-label loops. MyDataSet is
        ' reused for the template, email-profile and FTP queries.
        Dim nRowCounter As Integer = 0
        Dim nUserId As Integer
        Dim sSQL, sTable As String
        Dim nCount As Integer = 0
        Dim Continue1 As Boolean = False
        Dim bDbRemote As Boolean = False
        Dim bDbInternet As Boolean = False
        Dim MyDataSet As New DataSet
        Dim MyDataSet2 As New DataSet
        Dim MyDataSet3 As New DataSet
        Dim MyDataSet4 As New DataSet

        Try
            Dim dsTemplate As DataSet
            Dim daTemplate As AdsDataAdapter
            Dim sCustSort(), sInvSort() As String
            Dim sSQLTemplate As String
            Dim sFreightArray() As String
            Dim sFreightNum, sFreightValue, sFreight As String
            Dim nLeavePOP, nSecure As Integer
            Dim grid As C1TrueDBGrid

            ' bLOAD stays True until the outer Finally resets it, so it marks the whole span in
            ' which this method is setting controls.
            bLOAD = True
            ' AdsConnection2 takes the global connection string before anything uses it. Both the
            ' template adapter and the price-modifier commands below run on this connection.
            With AdsConnection2
                .ConnectionString = globalClass.gCONN
            End With

            ' A fresh DataSet is created for the price-modifier grid on every load, so the Clear
            ' further down runs on this new, empty instance.
            DataSet_refQuotePriceMods = New System.Data.DataSet

            ' ********************************************
            ' *** SCREEN PREFERENCES *********************
            ' ********************************************
            If globalClass.gCUSTSCREEN_PREF = "1" Then
                ' Customer screen preference: codes "1" to "3" pick the matching option, and any
                ' other value, including empty, selects option 2.
                optCustomer1.Checked = True
            ElseIf globalClass.gCUSTSCREEN_PREF = "2" Then
                optCustomer2.Checked = True
            ElseIf globalClass.gCUSTSCREEN_PREF = "3" Then
                optCustomer3.Checked = True
            Else
                optCustomer2.Checked = True
            End If

            ' Same mapping for the inventory screen. Unknown codes fall back to option 2, not
            ' option 1.
            If globalClass.gINVSCREEN_PREF = "1" Then
                optInventory1.Checked = True
            ElseIf globalClass.gINVSCREEN_PREF = "2" Then
                optInventory2.Checked = True
            ElseIf globalClass.gINVSCREEN_PREF = "3" Then
                optInventory3.Checked = True
            Else
                optInventory2.Checked = True
            End If

            ' One code drives two check boxes: "1" means active only, "2" inactive only and "3"
            ' both. Anything else shows active only, so at least one box is checked after this
            ' block.
            If globalClass.gDISPLAYCUSTOMER_ACTIVE = "1" Then
                chkCustomerDisplayActive.Checked = True
                chkCustomerDisplayInactive.Checked = False
            ElseIf globalClass.gDISPLAYCUSTOMER_ACTIVE = "2" Then
                chkCustomerDisplayActive.Checked = False
                chkCustomerDisplayInactive.Checked = True
            ElseIf globalClass.gDISPLAYCUSTOMER_ACTIVE = "3" Then
                chkCustomerDisplayActive.Checked = True
                chkCustomerDisplayInactive.Checked = True
            Else
                chkCustomerDisplayActive.Checked = True
                chkCustomerDisplayInactive.Checked = False
            End If

            ' Same three-code scheme for inventory; an unknown code again shows active items only.
            If globalClass.gDISPLAYINVENTORY_ACTIVE = "1" Then
                chkInventoryDisplayActive.Checked = True
                chkInventoryDisplayInactive.Checked = False
            ElseIf globalClass.gDISPLAYINVENTORY_ACTIVE = "2" Then
                chkInventoryDisplayActive.Checked = False
                chkInventoryDisplayInactive.Checked = True
            ElseIf globalClass.gDISPLAYINVENTORY_ACTIVE = "3" Then
                chkInventoryDisplayActive.Checked = True
                chkInventoryDisplayInactive.Checked = True
            Else
                chkInventoryDisplayActive.Checked = True
                chkInventoryDisplayInactive.Checked = False
            End If

            ' Only the exact string "1" turns auto-refresh on; "0", empty or any other value
            ' leaves it off.
            If globalClass.gAUTOREFRESH_CUST = "1" Then
                chkAutoRefresh_CUST.Checked = True
            Else
                chkAutoRefresh_CUST.Checked = False
            End If

            If globalClass.gAUTOREFRESH_INV = "1" Then
                chkAutoRefresh_INV.Checked = True
            Else
                chkAutoRefresh_INV.Checked = False
            End If

            ' ********************************************
            ' *** EMAIL OPTIONS **************************
            ' ********************************************
            If globalClass.gOUTLOOK = "0" Then
                ' gOUTLOOK "0" selects the built-in client whatever the POP and SMTP flags say.
                ' Otherwise POP "1" with SMTP "0" picks the first Outlook option and POP "1" with
                ' SMTP "1" the second. Every other combination, for example POP "0", falls back to
                ' the first Outlook option. Each branch sets all three buttons, so exactly one
                ' ends up checked.
                rdoEmail_BuiltIn.Checked = True
                rdoEmail_Outlook1.Checked = False
                rdoEmail_Outlook2.Checked = False
            ElseIf globalClass.gOUTLOOK_POP = "1" And globalClass.gOUTLOOK_SMTP = "0" Then
                rdoEmail_BuiltIn.Checked = False
                rdoEmail_Outlook1.Checked = True
                rdoEmail_Outlook2.Checked = False
            ElseIf globalClass.gOUTLOOK_POP = "1" And globalClass.gOUTLOOK_SMTP = "1" Then
                rdoEmail_BuiltIn.Checked = False
                rdoEmail_Outlook1.Checked = False
                rdoEmail_Outlook2.Checked = True
            Else
                rdoEmail_BuiltIn.Checked = False
                rdoEmail_Outlook1.Checked = True
                rdoEmail_Outlook2.Checked = False
            End If

            ' "1" selects HTML as the default email view; every other value selects plain text.
            If globalClass.gOUTLOOK_VIEW = "1" Then
                rdoEmailDefaultView_Text.Checked = False
                rdoEmailDefaultView_Html.Checked = True
            Else
                rdoEmailDefaultView_Text.Checked = True
                rdoEmailDefaultView_Html.Checked = False
            End If

            ' ********************************************
            ' *** SORT ORDER *****************************
            ' ********************************************
            Try
                ' The sort preference is a comma-separated pair such as "2,DESC": the first part
                ' picks the column label and the second the direction, so "2,DESC" gives Company
                ' Name descending. With no comma, for example "3", reading sCustSort(1) throws and
                ' the Catch resets both controls, so the result is Customer Id# ascending rather
                ' than Customer Name. Any second part other than exactly "DESC" means ascending.
                sCustSort = Split(globalClass.gCUST_SORT, ",")
                Select Case sCustSort(0)
                    Case "1"
                        cboCustSort.Text = "Customer Id#"
                    Case "2"
                        cboCustSort.Text = "Company Name"
                    Case "3"
                        cboCustSort.Text = "Customer Name"
                    Case Else
                        cboCustSort.Text = "Customer Id#"
                End Select
                If sCustSort(1) = "DESC" Then
                    rdoCustAdmin_Descend.Checked = True
                Else
                    rdoCustAdmin_Ascend.Checked = True
                End If
            Catch ex As Exception
                cboCustSort.Text = "Customer Id#"
                rdoCustAdmin_Ascend.Checked = True
            End Try

            Try
                ' Same pair format for inventory, with four column codes. A missing direction part
                ' again lands in the Catch and yields Item# ascending.
                sInvSort = Split(globalClass.gINV_SORT, ",")
                Select Case sInvSort(0)
                    Case "1"
                        cboInvSort.Text = "Item#"
                    Case "2"
                        cboInvSort.Text = "Manufacturer"
                    Case "3"
                        cboInvSort.Text = "Model"
                    Case "4"
                        cboInvSort.Text = "Description"
                    Case Else
                        cboInvSort.Text = "Item#"
                End Select
                If sInvSort(1) = "DESC" Then
                    rdoInvAdmin_Descend.Checked = True
                Else
                    rdoInvAdmin_Ascend.Checked = True
                End If
            Catch ex As Exception
                cboInvSort.Text = "Item#"
                rdoInvAdmin_Ascend.Checked = True
            End Try

            ' ********************************************
            ' *** DECIMAL NUMBER *************************
            ' ********************************************
            If globalClass.gQUOTEMISC_DECIMALS = "1" Then
                ' Only "1" and "4" are recognized as alternatives; every other value, including
                ' "2" and empty, selects two decimal places.
                rdoQuote_Decimal_1.Checked = True
            ElseIf globalClass.gQUOTEMISC_DECIMALS = "4" Then
                rdoQuote_Decimal_4.Checked = True
            Else
                rdoQuote_Decimal_2.Checked = True
            End If

            ' ********************************************
            ' *** QUOTE MISC TAB *************************
            ' ********************************************
            If globalClass.gQUOTEMISC_EmailTax = "1" Then
                ' Each quote-email flag is on only for the exact string "1"; any other value
                ' unchecks its box.
                chkMiscQuote_Tax.Checked = True
            Else
                chkMiscQuote_Tax.Checked = False
            End If

            If globalClass.gQUOTEMISC_EmailCopy = "1" Then
                chkMiscQuote_EmailCopy.Checked = True
            Else
                chkMiscQuote_EmailCopy.Checked = False
            End If

            txtCalendarReminder.Text = globalClass.gQUOTEMISC_EmailReminder_Days.ToString

            If globalClass.gQUOTEMISC_EmailReminder = "1" Then
                chkMiscQuote_CalendarReminder.Checked = True
            Else
                chkMiscQuote_CalendarReminder.Checked = False
            End If

            If globalClass.gQUOTEMISC_EmailReceipt = "1" Then
                chkMiscQuote_EmailReceipt.Checked = True
            Else
                chkMiscQuote_EmailReceipt.Checked = False
            End If

            If globalClass.gQUOTEMISC_ShowTotal = "1" Then
                chkMiscQuote_ShowTotal.Checked = True
            Else
                chkMiscQuote_ShowTotal.Checked = False
            End If

            If globalClass.gQUOTEMISC_AttachPDF = "1" Then
                chkMiscQuote_AttachPDF.Checked = True
            Else
                chkMiscQuote_AttachPDF.Checked = False
            End If

            ' Default price column: "1" to "4" map to the four price buttons, and any other value
            ' falls back to the first.
            If globalClass.gINV_PRICE_DEFAULT = "1" Then
                rdoPrice1.Checked = True
            ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                rdoPriceNew.Checked = True
            ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                rdoPriceGWC.Checked = True
            ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                rdoPriceRecondition.Checked = True
            Else
                rdoPrice1.Checked = True
            End If

            ' gINI_ONLINE is tested as a Boolean, unlike the string codes above.
            If globalClass.gINI_ONLINE Then
                optOnline.Checked = True
            Else
                optOffline.Checked = True
            End If

            ' ********************************************
            ' *** PIC PATHS ******************************
            ' ********************************************
            txtPictureStartPath.Text = globalClass.gIMAGE_DEFAULT_PATH
            ' Image paths and picture sizes are copied as text; CStr turns a numeric width of 120
            ' into "120".
            txtPictureImageShared.Text = globalClass.gIMAGE_SHARED_PATH
            txtPictureImageShared_Online.Text = globalClass.gIMAGE_SHARED_PATH_ONLINE
            txtThumbNail_Height.Text = CStr(globalClass.gQUOTEPICS_ThumbNail_Height)
            txtThumbNail_Width.Text = CStr(globalClass.gQUOTEPICS_ThumbNail_Width)
            txtLogo_Width.Text = CStr(globalClass.gQUOTEPICS_Logo_Width)
            txtLogo_Height.Text = CStr(globalClass.gQUOTEPICS_Logo_Height)

            ' The large-image flag is compared with the number 1, not the string "1", and any
            ' other value selects No. Both buttons are set in each branch, so the pair never shows
            ' two selections.
            If globalClass.gQUOTEPICS_IncludeLargeImages = 1 Then
                rdo_LargeImageYes.Checked = True
                rdo_LargeImageNo.Checked = False
            Else
                rdo_LargeImageYes.Checked = False
                rdo_LargeImageNo.Checked = True
            End If

            txtLargeImage_Height.Text = CStr(globalClass.gQUOTEPICS_IncludeLargeImages_Height)
            txtLargeImage_Width.Text = CStr(globalClass.gQUOTEPICS_IncludeLargeImages_Width)

            ' ********************************************
            ' *** QUOTE TEMPLATES ************************
            ' ********************************************
            sSQLTemplate = "SELECT id, [sDescription] from refQuoteTemplate WHERE sType IN ('Invoice', 'Quote') ORDER BY bDEFAULT DESC, [sDescription] ASC"
            ' Loads only Invoice and Quote templates, with rows flagged bDEFAULT first and the
            ' rest by description. Binding the table makes the combo's first row the selected
            ' item, and that row's id becomes SelectedValue for the template query further down.
            daTemplate = New AdsDataAdapter(sSQLTemplate, AdsConnection2)
            dsTemplate = New DataSet
            daTemplate.Fill(dsTemplate, "refQuoteTemplate")
            cboQuoteTemplate.DataSource = dsTemplate.Tables("refQuoteTemplate")
            cboQuoteTemplate.DisplayMember = "sDescription"
            cboQuoteTemplate.ValueMember = "id"

            ' ********************************************
            ' *** DATABASE CONNECTION ********************
            ' ********************************************
            txtNetworkPath.Text = ""
            ' The network path box was just emptied and is refilled in the outer Finally only for
            ' a local connection type. The local path and the mapped drive come straight from
            ' globalClass.
            txtLocalPath.Text = globalClass.gDATA_PATH
            txtNetworkRemoteMapping.Text = globalClass.gNETWORK_MAPPED

            ' The remote option starts disabled and is enabled only when the permissions
            ' dictionary holds can_db_remote equal to 1. A missing key and a DBNull value both
            ' leave bDbRemote False.
            rdoDB_Remote.Enabled = False
            If globalClass._PERMISSIONS.ContainsKey("can_db_remote") Then
                If IsDBNull(globalClass._PERMISSIONS("can_db_remote")) Then
                    bDbRemote = False
                Else
                    If globalClass._PERMISSIONS("can_db_remote") = 1 Then
                        bDbRemote = True
                        rdoDB_Remote.Enabled = True
                    Else
                        bDbRemote = False
                    End If
                End If
            Else
                bDbRemote = False
            End If

            ' Same gate for internet access, using can_db_internet. The DBNull test is written the
            ' other way round, but missing, null, 0 and 1 give the same outcomes as the remote
            ' block.
            rdoDB_Internet.Enabled = False
            If globalClass._PERMISSIONS.ContainsKey("can_db_internet") Then
                If Not IsDBNull(globalClass._PERMISSIONS("can_db_internet")) Then
                    If globalClass._PERMISSIONS("can_db_internet") = 1 Then
                        bDbInternet = True
                        rdoDB_Internet.Enabled = True
                    Else
                        bDbInternet = False
                    End If
                Else
                    bDbInternet = False
                End If
            Else
                bDbInternet = False
            End If

            ' Connection type "1" is local, "2" remote and "4" internet; other codes match no
            ' branch here. Remote and internet are checked only when the matching permission is
            ' set; otherwise the option is explicitly unchecked and left for the fallback below.
            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "1" Then
                rdoDB_Local.Checked = True
            ElseIf globalClass.gCONN_SERVER_TYPE_GLOBAL = "2" Then
                If bDbRemote Then
                    rdoDB_Remote.Checked = True
                    rdoDB_Remote.Enabled = True
                Else
                    rdoDB_Remote.Checked = False
                    rdoDB_Remote.Enabled = False
                End If
            ElseIf globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                ' For internet connections Button1 through Button5 are disabled.
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Button4.Enabled = False
                Button5.Enabled = False
                If bDbInternet Then
                    rdoDB_Internet.Checked = True
                    rdoDB_Internet.Enabled = True
                Else
                    rdoDB_Internet.Checked = False
                    rdoDB_Internet.Enabled = False
                End If
            End If

            ' Covers every case where no option was checked above, such as type "3", an unknown
            ' code, or a remote or internet type the user lacks permission for, and falls back to
            ' local.
            If Not rdoDB_Local.Checked And Not rdoDB_Remote.Checked And Not rdoDB_Internet.Checked Then
                rdoDB_Local.Checked = True
            End If

            ' ********************************************
            ' *** REGISTRATION ***************************
            ' ********************************************
            txtAdminRegisterName.Text = globalClass.gREGISTER_NAME
            ' An empty key, length 0, shows the trial text, and any non-empty key shows the
            ' registered text; the key's content is not checked here.
            txtAdminRegister1.Text = globalClass.gREGISTER_KEY
            lblAdminRegister.Visible = True
            If Len(globalClass.gREGISTER_KEY) = 0 Then
                lblAdminRegister.Text = "Trial Version"
            Else
                lblAdminRegister.Text = "Registered Version"
            End If

            ' ********************************************
            ' *** refQuoteTemplate TABLE *****************
            ' ********************************************
            If IsNumeric(cboQuoteTemplate.SelectedValue) Then
                ' When SelectedValue is numeric, that template's id is read directly. Otherwise,
                ' for example when no templates were loaded, the query takes the first row of
                ' refQuoteTemplate with bDEFAULT rows first, and without the Invoice/Quote filter
                ' used for the combo.
                If Len(cboQuoteTemplate.SelectedValue) > 0 Then
                    sSQL = "SELECT TOP 1 sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, bEMBED, sEmbedLink  FROM refQuoteTemplate WHERE id=" & cboQuoteTemplate.SelectedValue.ToString
                Else
                    sSQL = "SELECT TOP 1 sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, bEMBED, sEmbedLink  FROM refQuoteTemplate ORDER BY bDEFAULT DESC "
                End If
            Else
                sSQL = "SELECT TOP 1 sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState,  sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite,  sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, bEMBED, sEmbedLink  FROM refQuoteTemplate ORDER BY bDEFAULT DESC "
            End If

            ' MyDataSet is cleared before reuse so earlier rows do not mix with the template row.
            If Not MyDataSet Is Nothing Then
                MyDataSet.Clear()
            End If
            ' A False result from GetDataIntoDataSet and a successful read with zero rows are
            ' handled identically below.
            Continue1 = globalClass.GetDataIntoDataSet(sSQL, "tbrefQuoteTemplate", MyDataSet, True)

            ' With no template row, the address fields are emptied and the header, footer and
            ' signature get built-in boilerplate wording. Embedding defaults to Yes: the browse
            ' button is enabled and the link box is disabled and empty.
            If Continue1 = False Then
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
                txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon."
                txtquoteSignature.Text = "Sincerely,"
                rdo_EmbedLogoImageYes.Checked = True
                rdo_EmbedLogoImageNo.Checked = False
                txtEmbedLogoImageLink.Enabled = False
                cmdQuoteBrowse.Enabled = True
                txtEmbedLogoImageLink.Text = ""
            ElseIf MyDataSet.Tables(0).Rows.Count <= 0 Then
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
                txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon."
                txtquoteSignature.Text = "Sincerely,"
                rdo_EmbedLogoImageYes.Checked = True
                rdo_EmbedLogoImageNo.Checked = False
                txtEmbedLogoImageLink.Enabled = False
                cmdQuoteBrowse.Enabled = True
                txtEmbedLogoImageLink.Text = ""
            Else
                ' Each column goes through IsDBNull so that a NULL shows as empty text. IIf
                ' evaluates both arguments before choosing, so the ToString call runs even for
                ' NULL columns.
                txtQuoteCompany.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteCompany")), "", MyDataSet.Tables(0).Rows(0)("sQuoteCompany").ToString)
                txtQuoteAddress.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteAddress")), "", MyDataSet.Tables(0).Rows(0)("sQuoteAddress").ToString)
                txtQuoteCity.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteCity")), "", MyDataSet.Tables(0).Rows(0)("sQuoteCity").ToString)
                txtQuoteState.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteState")), "", MyDataSet.Tables(0).Rows(0)("sQuoteState").ToString)
                txtQuoteZip.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteZip")), "", MyDataSet.Tables(0).Rows(0)("sQuoteZip").ToString)
                txtQuotePhone.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuotePhone")), "", MyDataSet.Tables(0).Rows(0)("sQuotePhone").ToString)
                txtQuoteFax.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteFax")), "", MyDataSet.Tables(0).Rows(0)("sQuoteFax").ToString)
                txtQuoteEmail.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteEmail")), "", MyDataSet.Tables(0).Rows(0)("sQuoteEmail").ToString)
                txtQuoteWebsite.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteWebsite")), "", MyDataSet.Tables(0).Rows(0)("sQuoteWebsite").ToString)
                txtquoteHeader.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteHeaderComment")), "", MyDataSet.Tables(0).Rows(0)("sQuoteHeaderComment").ToString)
                txtquoteFooter.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteFooterComment")), "", MyDataSet.Tables(0).Rows(0)("sQuoteFooterComment").ToString)
                txtquoteSignature.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0)("sQuoteSignature")), "", MyDataSet.Tables(0).Rows(0)("sQuoteSignature").ToString)

                ' LoadLogo is called with an empty first argument and "DISPLAY" before the embed
                ' radios are set from the row.
                Me.LoadLogo("", "DISPLAY")

                ' bEMBED equal to 1 selects embedding, enabling the browse button and locking the
                ' link box. Any other value selects the link option and swaps which of the two is
                ' enabled. The link text is filled in both cases.
                If MyDataSet.Tables(0).Rows(0)("bEMBED") = 1 Then
                    rdo_EmbedLogoImageYes.Checked = True
                    rdo_EmbedLogoImageNo.Checked = False
                    txtEmbedLogoImageLink.Enabled = False
                    cmdQuoteBrowse.Enabled = True
                Else
                    rdo_EmbedLogoImageYes.Checked = False
                    rdo_EmbedLogoImageNo.Checked = True
                    txtEmbedLogoImageLink.Enabled = True
                    cmdQuoteBrowse.Enabled = False
                End If
                txtEmbedLogoImageLink.Text = MyDataSet.Tables(0).Rows(0)("sEmbedLink").ToString
            End If

            ' ********************************************
            ' *** refQuotePriceLabels TABLE **************
            ' ********************************************
            sSQL = "SELECT t1.* " & _
             " FROM refQuotePriceLabels t1 "
            ' Every price-label row is read, and rows are matched to boxes by id rather than by
            ' position.
            sTable = "tbrefQuotePriceLabels"
            Continue1 = globalClass.GetDataIntoDataSet(sSQL, sTable, MyDataSet2, True)

            ' A failed read blanks all four price label boxes.
            If Continue1 = False Then
                txtPrice1.Text = ""
                txtPrice2.Text = ""
                txtPrice3.Text = ""
                txtPrice4.Text = ""
            Else
                ' Ids "1" to "4" fill the matching price label box and rows with other ids are
                ' ignored. A box whose id has no row keeps its current text.
                For nCount = 0 To MyDataSet2.Tables(0).Rows.Count - 1
                    Select Case MyDataSet2.Tables(0).Rows(nCount)("id").ToString
                        Case "1"
                            txtPrice1.Text = MyDataSet2.Tables(0).Rows(nCount)("sPriceDescription").ToString
                        Case "2"
                            txtPrice2.Text = MyDataSet2.Tables(0).Rows(nCount)("sPriceDescription").ToString
                        Case "3"
                            txtPrice3.Text = MyDataSet2.Tables(0).Rows(nCount)("sPriceDescription").ToString
                        Case "4"
                            txtPrice4.Text = MyDataSet2.Tables(0).Rows(nCount)("sPriceDescription").ToString
                    End Select
                Next
            End If

            ' ********************************************
            ' *** FREIGHT SECTION ************************
            ' ********************************************
            txtQuote_CostPercent.Text = globalClass.gQUOTEMISC_Freight_Label
            ' The freight setting holds a single pair "box number,value". For example, "3,25"
            ' writes "25" into txtFreight3, and the other three stay empty because all four are
            ' cleared just below. A box number outside 1 to 4 leaves all four empty.
            sFreight = ""
            sFreightNum = ""
            sFreightValue = ""
            sFreight = globalClass.gQUOTEMISC_Freight
            txtFreight1.Text = ""
            txtFreight2.Text = ""
            txtFreight3.Text = ""
            txtFreight4.Text = ""

            ' An empty freight setting skips the split entirely and leaves every freight box
            ' blank.
            If Len(sFreight) > 0 Then
                sFreightArray = Split(sFreight, ",")
                sFreightNum = sFreightArray(0).ToString
                sFreightValue = sFreightArray(1).ToString
                Select Case sFreightNum
                    Case "1"
                        txtFreight1.Text = sFreightValue.ToString
                    Case "2"
                        txtFreight2.Text = sFreightValue.ToString
                    Case "3"
                        txtFreight3.Text = sFreightValue.ToString
                    Case "4"
                        txtFreight4.Text = sFreightValue.ToString
                    Case Else
                        txtFreight1.Text = ""
                        txtFreight2.Text = ""
                        txtFreight3.Text = ""
                        txtFreight4.Text = ""
                End Select
            End If

            ' ********************************************
            ' *** PRICE MODS GRID ************************
            ' ********************************************
            If Not DataSet_refQuotePriceMods Is Nothing Then
                ' The grid's DataSet is emptied before filling so that rows are not appended twice
                ' to the same table.
                DataSet_refQuotePriceMods.Clear()
            End If

            ' The select, delete, insert and update commands are all pointed at AdsConnection2,
            ' which now carries gCONN, before the adapter fills.
            Me.adsSelectCommand1.Connection = Me.AdsConnection2
            Me.adsDeleteCommand1.Connection = Me.AdsConnection2
            Me.adsInsertCommand1.Connection = Me.AdsConnection2
            Me.adsUpdateCommand1.Connection = Me.AdsConnection2

            ' DataSource is assigned only when the grid has none yet.
            AdsDataAdapter1.Fill(DataSet_refQuotePriceMods, "refQuotePriceMods")
            If C1TrueDBGrid_PriceMods.DataSource Is Nothing Then
                C1TrueDBGrid_PriceMods.DataSource = DataSet_refQuotePriceMods
            End If

            ' The captions expect the fill to return at least four columns in this order. An index
            ' beyond the actual column count throws and ends the load through the outer Catch.
            C1TrueDBGrid_PriceMods.Columns(0).Caption = "Id"
            C1TrueDBGrid_PriceMods.Columns(1).Caption = "Markup or Discount"
            C1TrueDBGrid_PriceMods.Columns(2).Caption = "Discount"
            C1TrueDBGrid_PriceMods.Columns(3).Caption = "Description"

            'CHANGE GRID COLUMN
            '***************************************************************
            grid = C1TrueDBGrid_PriceMods
            ' Widths apply to the grid's first split. Column 0 is hidden below, so the visible
            ' columns total 168 + 132 + 196 = 496.
            grid.Splits(0).DisplayColumns(0).Width = 50
            grid.Splits(0).DisplayColumns(1).Width = 168
            grid.Splits(0).DisplayColumns(2).Width = 132
            grid.Splits(0).DisplayColumns(3).Width = 196

            ' Headings and cells of columns 1 and 2 are centered, and column 3 is aligned Near.
            grid.Splits(0).DisplayColumns(1).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
            grid.Splits(0).DisplayColumns(2).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
            grid.Splits(0).DisplayColumns(3).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Near

            grid.Splits(0).DisplayColumns(1).Style.HorizontalAlignment = AlignHorzEnum.Center
            grid.Splits(0).DisplayColumns(2).Style.HorizontalAlignment = AlignHorzEnum.Center
            grid.Splits(0).DisplayColumns(3).Style.HorizontalAlignment = AlignHorzEnum.Near

            grid.Splits(0).DisplayColumns(0).Visible = False

            ' Only the local reference is released; the grid keeps the settings applied above.
            grid = Nothing

            ' sUserId is a string, and CInt throws on a non-numeric value, which ends the load in
            ' the outer Catch. The resulting id drives the users grid and both per-user queries
            ' below.
            nUserId = CInt(globalClass.sUserId)
            Me.populateGridTableUsers(nUserId, True)

            ' ********************************************
            ' *** ZOPTIONS TABLE - POP/SMTP **************
            ' ********************************************
            sSQL = "SELECT t1.*  FROM zOptions t1 WHERE t1.user_id = " & nUserId.ToString & " ORDER BY nActive ASC, profile_desc ASC "

            ' Email profiles are read for the current user only, ordered by nActive ascending and
            ' then profile_desc, and MyDataSet is cleared before refilling.
            If Not MyDataSet Is Nothing Then
                MyDataSet.Clear()
            End If
            sTable = "tbzOptions"
            Continue1 = globalClass.GetDataIntoDataSet(sSQL, sTable, MyDataSet, True)

            ' A failed read or an empty result clears every server, login, sender and profile
            ' field and unchecks secure and leave-on-server.
            If Continue1 = False Then
                txtPOP.Text = ""
                txtSMTP.Text = ""
                txtEmailUser.Text = ""
                txtEmailPassword.Text = ""
                txtEmailUser_Pop3.Text = ""
                txtEmailPassword_POP3.Text = ""
                txtEmail_From.Text = ""
                chkSecure.Checked = False
                chkLeavePOP.Checked = False
                cboEmailProfiles.Text = ""
            ElseIf MyDataSet.Tables(0).Rows.Count <= 0 Then
                txtPOP.Text = ""
                txtSMTP.Text = ""
                txtEmailUser.Text = ""
                txtEmailPassword.Text = ""
                txtEmailUser_Pop3.Text = ""
                txtEmailPassword_POP3.Text = ""
                txtEmail_From.Text = ""
                chkSecure.Checked = False
                chkLeavePOP.Checked = False
                cboEmailProfiles.Text = ""
            Else
                ' Every row whose nActive is not NULL overwrites the same controls, so the last
                ' qualifying row in sort order wins: the highest nActive, with ties going to the
                ' alphabetically last description. With rows (0, "Home") and (1, "Work"), the
                ' fields end showing Work and both names are added to the profile list. Rows with
                ' NULL nActive are skipped entirely.
                For nRowCounter = 0 To MyDataSet.Tables(0).Rows.Count - 1
                    If IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("nActive")) = False Then
                        txtPOP.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_POP")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_POP").ToString)
                        txtSMTP.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_SMTP")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_SMTP").ToString)
                        txtEmailUser.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_Username")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_Username").ToString)
                        txtEmailPassword.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_Password")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_Password").ToString)
                        txtEmailUser_Pop3.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_POP_User")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_POP_User").ToString)
                        txtEmailPassword_POP3.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_POP_Pass")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_POP_Pass").ToString)
                        txtEmail_From.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_From")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_From").ToString)
                        ' globalClass.sUserEmail is updated on each qualifying row, so after the
                        ' loop it holds the sender address of the winning row.
                        globalClass.sUserEmail = txtEmail_From.Text.ToString
                        txtOfflineRows.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("offlineTableNumber")), "", MyDataSet.Tables(0).Rows(nRowCounter)("offlineTableNumber").ToString)
                        HtmlEditor_Signature.InnerHtml = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_Signature")), "", MyDataSet.Tables(0).Rows(nRowCounter)("email_Signature").ToString)

                        ' A NULL email_Secure counts as 1, so secure sending is checked unless the
                        ' row stores some other value.
                        If IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_Secure")) Then
                            nSecure = 1
                        Else
                            nSecure = CInt(MyDataSet.Tables(0).Rows(nRowCounter)("email_Secure"))
                        End If
                        If nSecure = 1 Then
                            chkSecure.Checked = True
                        Else
                            chkSecure.Checked = False
                        End If

                        ' email_LeavePOP follows the same rule: NULL means checked.
                        If IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("email_LeavePOP")) Then
                            nLeavePOP = 1
                        Else
                            nLeavePOP = CInt(MyDataSet.Tables(0).Rows(nRowCounter)("email_LeavePOP"))
                        End If
                        If nLeavePOP = 1 Then
                            chkLeavePOP.Checked = True
                        Else
                            chkLeavePOP.Checked = False
                        End If

                        ' The combo text, the added list item and the Tag all follow the current
                        ' row, so Tag ends as the id of the winning profile. A NULL id is stored
                        ' as 0.
                        cboEmailProfiles.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("profile_desc")), "", MyDataSet.Tables(0).Rows(nRowCounter)("profile_desc").ToString)
                        cboEmailProfiles.Items.Add(cboEmailProfiles.Text)
                        cboEmailProfiles.Tag = IIf(IsDBNull(MyDataSet.Tables(0).Rows(nRowCounter)("id")), 0, MyDataSet.Tables(0).Rows(nRowCounter)("id"))
                    End If
                Next
            End If

            ' ********************************************
            ' *** REFFTP TABLE ***************************
            ' ********************************************
            sSQL = "SELECT t1.*  FROM refFTP t1 WHERE t1.nUser_id = " & nUserId.ToString
            ' FTP settings for the current user are read into MyDataSet. On success, the first
            ' row's address, user, password and folder are shown.
            sTable = "refFTP"
            Continue1 = globalClass.GetDataIntoDataSet(sSQL, sTable, MyDataSet, True)

            If Continue1 = True Then
                txtFTPAddress.Text = MyDataSet.Tables(0).Rows(0).Item("sFTP").ToString
                txtFTPUser.Text = MyDataSet.Tables(0).Rows(0).Item("sUSER").ToString
                txtFTPPassword.Text = MyDataSet.Tables(0).Rows(0).Item("sPASS").ToString
                txtFTPFolder.Text = MyDataSet.Tables(0).Rows(0).Item("sFOLDER").ToString
            Else
                ' A failed read clears all four FTP boxes.
                txtFTPAddress.Text = ""
                txtFTPPassword.Text = ""
                txtFTPUser.Text = ""
                txtFTPFolder.Text = ""
            End If

            ' ********************************************
            ' *** LOOKUP LIST ****************************
            ' ********************************************
            cboLookup.Items.Insert(0, "Customer Category")
            ' Explicit Insert positions build 22 entries at indexes 0 to 21, in this fixed order.
            cboLookup.Items.Insert(1, "Customer Sub-Category")
            cboLookup.Items.Insert(2, "Customer Name Prefix")
            cboLookup.Items.Insert(3, "Customer - Preference")
            cboLookup.Items.Insert(4, "Customer - Type")
            cboLookup.Items.Insert(5, "Inventory Category")
            cboLookup.Items.Insert(6, "Inventory Sub-Category")
            cboLookup.Items.Insert(7, "Inventory Condition")
            cboLookup.Items.Insert(8, "Inventory Status")
            cboLookup.Items.Insert(9, "Address Type Description")
            cboLookup.Items.Insert(10, "History Type Description")
            cboLookup.Items.Insert(11, "States")
            cboLookup.Items.Insert(12, "User Defined Fields - Customer")
            cboLookup.Items.Insert(13, "User Defined Fields - Inventory")
            cboLookup.Items.Insert(14, "Warehouses - Location Codes")
            cboLookup.Items.Insert(15, "Quote Status Codes")
            cboLookup.Items.Insert(16, "Sales Persons")
            cboLookup.Items.Insert(17, "Lead Source")
            cboLookup.Items.Insert(18, "Customer - Stage field")
            cboLookup.Items.Insert(19, "Customer - Status field")
            cboLookup.Items.Insert(20, "Customer Screen - General Label Tags")
            cboLookup.Items.Insert(21, "Inventory Screen - General Label Tags")

            ' Both helper combos get their change handlers, a name, an editable drop-down style, a
            ' hidden state and an empty item list before PopulateCombo runs.
            AddHandler MyCombo.SelectedValueChanged, AddressOf MyCombo_SelectedValueChanged
            AddHandler MyCombo2.SelectedValueChanged, AddressOf MyCombo2_SelectedValueChanged

            MyCombo.Name = "MyCombo"
            MyCombo.DropDownStyle = ComboBoxStyle.DropDown
            MyCombo.Visible = False
            MyCombo.Items.Clear()

            MyCombo2.Name = "MyCombo2"
            MyCombo2.DropDownStyle = ComboBoxStyle.DropDown
            MyCombo2.Visible = False
            MyCombo2.Items.Clear()

            ' Errors from PopulateCombo are swallowed, so they neither show the message below nor
            ' stop the load. The Finally drops the local DataSet references.
            Try
                PopulateCombo()
            Catch ex As Exception
            Finally
                If Not MyDataSet Is Nothing Then
                    MyDataSet = Nothing
                End If
                If Not MyDataSet2 Is Nothing Then
                    MyDataSet2 = Nothing
                End If
                If Not MyDataSet3 Is Nothing Then
                    MyDataSet3 = Nothing
                End If
                If Not MyDataSet4 Is Nothing Then
                    MyDataSet4 = Nothing
                End If
            End Try

        Catch ex As Exception
            ' Any exception not caught by an inner Try ends the load here. The remaining sections
            ' are skipped, and the message includes the exception text.
            MessageBox.Show("Problem loading all the information for the Admin Settings area - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Finally runs after success or failure, so bLOAD is reset to False either way.
            bLOAD = False
            ' The text was emptied earlier in the load, so for connection type "1" it receives
            ' gNETWORK_PATH here while other types keep it empty. If the load failed before that
            ' point, a non-empty existing value is left alone. A Text of Nothing is given the path
            ' whatever the connection type.
            If Not txtNetworkPath.Text Is Nothing Then
                If Len(txtNetworkPath.Text) = 0 And globalClass.gCONN_SERVER_TYPE_GLOBAL = "1" Then
                    txtNetworkPath.Text = globalClass.gNETWORK_PATH
                End If
            Else
                txtNetworkPath.Text = globalClass.gNETWORK_PATH
            End If
        End Try

    End Sub
End Class
