' Saves the admin settings form when Apply is clicked. Each option turns into a short code string
' that is stored in a global variable and in the INI file. Database path and server type come
' next: type "2" writes the server to the refIP table and reads it back, and data files may then
' be copied to the new folder. After that, SQL statements update the quote template, price labels
' and FTP row, and the price-modifier and employee grids are pushed through their data adapters.
' subLoadSettings then reloads the form. Any exception skips the remaining steps and shows one
' error box, while Finally restores the cursor and may disconnect.
#Region "Imports"
Option Strict Off
Option Explicit On

Imports System.IO
Imports INIFileInteropVB.INIWrapper
#End Region

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form


#Region "Events - Control"

    ''' <summary>
    ''' bSuccess is overwritten by every call, and only a few results change what happens next: the
    ''' refIP read-back, the quote template update (logo save), the FTP select (update or insert)
    ''' and the zOptions insert (warning). Every WriteINIValue result is overwritten before anything
    ''' reads it.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        Dim bLocal As Boolean
        Dim sServerType As String
        Dim bSuccess As Boolean = False
        Dim nUserID As Integer
        Dim strPath, strSQL As String
        Dim sTable As String = ""
        Dim strTable As String = ""
        Dim dsFTPDefault As New DataSet
        Dim dsFTP As New DataSet

        Try
            Dim nFile, nLogoHeight, nLogoWidth As Integer
            Dim sDisplayCustomerActive, sCustScreenPref, sCustSort, sCustSortOrder, sAutoRefresh_CUST, sAutoRefresh_INV, strDatabaseName_Local, strNetworkPath_ACTIVE As String
            Dim arrFiles() As String
            Dim sDisplayInventoryActive, sInvScreenPref, sPriceDefault, sInvSort, sInvSortOrder, sDataPath_Local, sDatabasePath_Remote_MAPPED, sDatabasePath_Remote, sOnlinePref As String
            Dim sQuoteAddress, sQuoteCity, sQuoteCompany, sQuoteEmail, sQuoteFax, sQuoteFooter, sQuoteHeader, sQuotePhone, sQuoteSignature, sQuoteState, sQuoteWebsite, sQuoteZip As String
            Dim s_connServer_DBName, s_connServer_ServerName, s_connServer_Port, strDatabaseName_ACTIVE, strDatabasePath_ACTIVE, sFreight As String
            Dim nIncludeLargeImages, nLargeImageHeight, nLargeImageWidth As Integer
            Dim sValue, sOutlook, sOutlookPOP, sOutlookSMTP, sOutlookView As String
            Dim nThumbHeight, nThumbWidth, nResult As Integer
            Dim dsIP As DataSet

            ' The wait cursor is set inside the Try, so the Finally block puts the default cursor
            ' back even when a step throws.
            Cursor.Current = Cursors.WaitCursor

            '================================================================================================
            'screen preferences
            '================================================================================================
            sCustScreenPref = "2"
            ' The three option buttons map to codes "1" to "3". If none is checked, the code falls
            ' back to "2", the same as the second option.
            If optCustomer1.Checked Then
                sCustScreenPref = "1"
            ElseIf optCustomer2.Checked Then
                sCustScreenPref = "2"
            ElseIf optCustomer3.Checked Then
                sCustScreenPref = "3"
            Else
                sCustScreenPref = "2"
            End If

            ' The global is set whatever the INI write returns, so the current session uses the
            ' new choice even if saving it failed.
            gCUSTSCREEN_PREF = sCustScreenPref
            bSuccess = WriteINIValue(gINI_FILE, "General", "CustScreenPref", sCustScreenPref)

            sInvScreenPref = "2"
            If optInventory1.Checked Then
                sInvScreenPref = "1"
            ElseIf optInventory2.Checked Then
                sInvScreenPref = "2"
            ElseIf optInventory3.Checked Then
                sInvScreenPref = "3"
            Else
                sInvScreenPref = "2"
            End If

            gINVSCREEN_PREF = sInvScreenPref
            bSuccess = WriteINIValue(gINI_FILE, "General", "InvScreenPref", sInvScreenPref)

            '================================================================================================
            'active / inactive display
            '================================================================================================
            sDisplayCustomerActive = "1"
            ' The two check boxes are encoded as a pair: active only gives "1", inactive only
            ' gives "2", both give "3" and neither gives "0". For example, both ticked gives "3".
            ' The first branch must test both boxes, or "both" would be caught by the active-only
            ' branch.
            If chkCustomerDisplayActive.Checked And chkCustomerDisplayInactive.Checked Then
                sDisplayCustomerActive = "3"
            ElseIf chkCustomerDisplayActive.Checked Then
                sDisplayCustomerActive = "1"
            ElseIf chkCustomerDisplayInactive.Checked Then
                sDisplayCustomerActive = "2"
            Else
                sDisplayCustomerActive = "0"
            End If

            gDISPLAYCUSTOMER_ACTIVE = sDisplayCustomerActive
            bSuccess = WriteINIValue(gINI_FILE, "General", "DisplayCustomerActive", sDisplayCustomerActive)

            sDisplayInventoryActive = "1"
            ' This uses the same encoding as the customer display: both boxes give "3", active
            ' only "1", inactive only "2", neither "0".
            If chkInventoryDisplayActive.Checked And chkInventoryDisplayInactive.Checked Then
                sDisplayInventoryActive = "3"
            ElseIf chkInventoryDisplayActive.Checked Then
                sDisplayInventoryActive = "1"
            ElseIf chkInventoryDisplayInactive.Checked Then
                sDisplayInventoryActive = "2"
            Else
                sDisplayInventoryActive = "0"
            End If

            globalClass.gDISPLAYINVENTORY_ACTIVE = sDisplayInventoryActive
            bSuccess = WriteINIValue(gINI_FILE, "General", "DisplayInventoryActive", sDisplayInventoryActive)

            '================================================================================================
            'sort settings
            '================================================================================================
            sCustSort = "1"
            sCustSortOrder = "ASC"
            ' The combo text is matched exactly against the three captions. Any other text,
            ' including an empty one, gives sort column "1".
            Select Case cboCustSort.Text
                Case "Customer Id#"
                    sCustSort = "1"
                Case "Company Name"
                    sCustSort = "2"
                Case "Customer Name"
                    sCustSort = "3"
                Case Else
                    sCustSort = "1"
            End Select

            If rdoCustAdmin_Ascend.Checked Then
                sCustSortOrder = "ASC"
            ElseIf rdoCustAdmin_Descend.Checked Then
                sCustSortOrder = "DESC"
            Else
                sCustSortOrder = "ASC"
            End If

            ' The sort is stored as "column,order". For example, Company Name with descending
            ' checked gives "2,DESC".
            gCUST_SORT = sCustSort & "," & sCustSortOrder
            bSuccess = WriteINIValue(gINI_FILE, "General", "CustomerSort", sCustSort & "," & sCustSortOrder)

            sInvSort = "1"
            sInvSortOrder = "ASC"
            ' Four captions map to columns "1" to "4". Unmatched or empty text falls back to "1",
            ' the same as Item#.
            Select Case cboInvSort.Text
                Case "Item#"
                    sInvSort = "1"
                Case "Manufacturer"
                    sInvSort = "2"
                Case "Model"
                    sInvSort = "3"
                Case "Description"
                    sInvSort = "4"
                Case Else
                    sInvSort = "1"
            End Select

            If rdoInvAdmin_Ascend.Checked Then
                sInvSortOrder = "ASC"
            ElseIf rdoInvAdmin_Descend.Checked Then
                sInvSortOrder = "DESC"
            Else
                sInvSortOrder = "ASC"
            End If

            ' The inventory sort uses the same "column,order" form, for example Model ascending
            ' gives "3,ASC".
            gINV_SORT = sInvSort & "," & sInvSortOrder
            bSuccess = WriteINIValue(gINI_FILE, "General", "InventorySort", sInvSort & "," & sInvSortOrder)

            '================================================================================================
            'Quote settings
            '================================================================================================
            sValue = ""
            ' Only the 1 and 4 buttons are tested, so "2" is written whenever neither of them is
            ' checked, whether or not the 2 button is.
            If rdoQuote_Decimal_1.Checked Then
                sValue = "1"
            ElseIf rdoQuote_Decimal_4.Checked Then
                sValue = "4"
            Else
                sValue = "2"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "DecimalPlaces", sValue)
            gQUOTEMISC_DECIMALS = sValue

            ' The quote check boxes below each store "1" when ticked and "0" otherwise, in the
            ' Quotes section and in the matching global.
            If chkMiscQuote_Tax.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "EmailTax", sValue)
            gQUOTEMISC_EmailTax = sValue

            If chkMiscQuote_EmailCopy.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "EmailCopy", sValue)
            gQUOTEMISC_EmailCopy = sValue

            If chkMiscQuote_CalendarReminder.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "EmailReminder", sValue)
            gQUOTEMISC_EmailReminder = sValue

            ' The reminder day count is stored exactly as typed. It gets none of the empty or
            ' numeric checks used for the image sizes further down.
            sValue = txtCalendarReminder.Text.ToString
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "EmailReminderDays", sValue)
            gQUOTEMISC_EmailReminder_Days = sValue

            If chkMiscQuote_EmailReceipt.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "EmailReceipt", sValue)
            gQUOTEMISC_EmailReceipt = sValue

            If chkMiscQuote_ShowTotal.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "ShowTotal", sValue)
            gQUOTEMISC_ShowTotal = sValue

            If chkMiscQuote_AttachPDF.Checked Then
                sValue = "1"
            Else
                sValue = "0"
            End If
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "AttachPDF", sValue)
            gQUOTEMISC_AttachPDF = sValue

            '================================================================================================
            'email settings
            '================================================================================================
            sOutlook = ""
            sOutlookPOP = ""
            sOutlookSMTP = ""
            sOutlookView = ""

            ' The email mode sets three flags together. Built-in gives 0/0/0, the first Outlook
            ' mode gives 1/1/0 and the second gives 1/1/1. With no button checked, the flags fall
            ' back to the built-in values.
            If rdoEmail_BuiltIn.Checked Then
                sOutlook = "0"
                sOutlookPOP = "0"
                sOutlookSMTP = "0"
            ElseIf rdoEmail_Outlook1.Checked Then
                sOutlook = "1"
                sOutlookPOP = "1"
                sOutlookSMTP = "0"
            ElseIf rdoEmail_Outlook2.Checked Then
                sOutlook = "1"
                sOutlookPOP = "1"
                sOutlookSMTP = "1"
            Else
                sOutlook = "0"
                sOutlookPOP = "0"
                sOutlookSMTP = "0"
            End If

            ' The default view is "1" only when the HTML button is checked. Every other state
            ' stores "0".
            If rdoEmailDefaultView_Html.Checked Then
                sOutlookView = "1"
            Else
                sOutlookView = "0"
            End If

            ' The four email keys are written to the INI file before the globals are updated. A
            ' failed write does not stop the globals from changing.
            bSuccess = WriteINIValue(gINI_FILE, "General", "Outlook", sOutlook)
            bSuccess = WriteINIValue(gINI_FILE, "General", "Outlook_POP", sOutlookPOP)
            bSuccess = WriteINIValue(gINI_FILE, "General", "Outlook_SMTP", sOutlookSMTP)
            bSuccess = WriteINIValue(gINI_FILE, "General", "Outlook_VIEW", sOutlookView)

            gOUTLOOK = sOutlook
            gOUTLOOK_POP = sOutlookPOP
            gOUTLOOK_SMTP = sOutlookSMTP
            gOUTLOOK_VIEW = sOutlookView

            '================================================================================================
            'default inventory price
            '================================================================================================
            sPriceDefault = "1"
            ' The four price buttons map to "1" to "4". With none checked, "1" is used, the same
            ' as the first price.
            If rdoPrice1.Checked Then
                sPriceDefault = "1"
            ElseIf rdoPriceNew.Checked Then
                sPriceDefault = "2"
            ElseIf rdoPriceGWC.Checked Then
                sPriceDefault = "3"
            ElseIf rdoPriceRecondition.Checked Then
                sPriceDefault = "4"
            Else
                sPriceDefault = "1"
            End If

            gINV_PRICE_DEFAULT = sPriceDefault
            bSuccess = WriteINIValue(gINI_FILE, "General", "InvPriceDefault", sPriceDefault)

            '====================================================================================================
            'PREFERENCES [ONLINE]
            '====================================================================================================
            sOnlinePref = "0"
            ' The online choice only sets gINI_ONLINE here. It reaches the INI file later, and
            ' only inside the gCHECK_ONLINE branch.
            If optOnline.Checked Then
                sOnlinePref = "1"
            ElseIf optOffline.Checked Then
                sOnlinePref = "0"
            Else
                sOnlinePref = "0"
            End If

            If sOnlinePref = "1" Then
                gINI_ONLINE = True
            Else
                gINI_ONLINE = False
            End If

            '================================================================================================
            'picture paths
            '================================================================================================
            strPath = Trim(txtPictureStartPath.Text.ToString)
            gIMAGE_DEFAULT_PATH = strPath
            bSuccess = WriteINIValue(gINI_FILE, "General", "PictureDefaultPath", strPath)

            strPath = Trim(txtPictureImageShared.Text.ToString)
            gIMAGE_SHARED_PATH = strPath
            bSuccess = WriteINIValue(gINI_FILE, "General", "PictureSharedPath", strPath)

            strPath = Trim(txtPictureImageShared_Online.Text.ToString)
            gIMAGE_SHARED_PATH_ONLINE = strPath
            bSuccess = WriteINIValue(gINI_FILE, "General", "PictureSharedPath_Online", strPath)

            ' The active image path comes from the online shared path when gCHECK_ONLINE is set,
            ' and from the plain shared path otherwise. Both pass through FilePathCheck.
            If gCHECK_ONLINE Then
                gIMAGE_PATH = FilePathCheck(gIMAGE_SHARED_PATH_ONLINE)
            Else
                gIMAGE_PATH = FilePathCheck(gIMAGE_SHARED_PATH)
            End If

            ' A backslash is appended before the existence check. The returned bSuccess is not
            ' read before the next assignment.
            bSuccess = CheckPathExists(gIMAGE_PATH & "\")

            '================================================================================================
            'picture and logo sizes
            '================================================================================================
            If Len(txtThumbNail_Height.Text.ToString) > 0 And IsNumeric(txtThumbNail_Height.Text.ToString) Then
                nThumbHeight = CInt(txtThumbNail_Height.Text)
            Else
                nThumbHeight = 125
            End If

            If Len(txtThumbNail_Width.Text.ToString) > 0 And IsNumeric(txtThumbNail_Width.Text.ToString) Then
                nThumbWidth = CInt(txtThumbNail_Width.Text)
            Else
                nThumbWidth = 75
            End If

            ' The large-image flag is 1 only when the Yes button is checked, and 0 in every other
            ' state.
            If rdo_LargeImageYes.Checked Then
                nIncludeLargeImages = 1
            Else
                nIncludeLargeImages = 0
            End If

            If Len(txtLargeImage_Height.Text.ToString) > 0 And IsNumeric(txtLargeImage_Height.Text.ToString) Then
                nLargeImageHeight = CInt(txtLargeImage_Height.Text)
            Else
                nLargeImageHeight = 400
            End If

            If Len(txtLargeImage_Width.Text.ToString) > 0 And IsNumeric(txtLargeImage_Width.Text.ToString) Then
                nLargeImageWidth = CInt(txtLargeImage_Width.Text)
            Else
                nLargeImageWidth = 300
            End If

            If Len(txtLogo_Height.Text.ToString) > 0 And IsNumeric(txtLogo_Height.Text.ToString) Then
                nLogoHeight = CInt(txtLogo_Height.Text)
            Else
                nLogoHeight = 125
            End If

            If Len(txtLogo_Width.Text.ToString) > 0 And IsNumeric(txtLogo_Width.Text.ToString) Then
                nLogoWidth = CInt(txtLogo_Width.Text)
            Else
                nLogoWidth = 300
            End If

            ' All sizes are stored as integer strings, so a default chosen above, such as 300, is
            ' written even when the box held text.
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "LogoHeight", CStr(nLogoHeight))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "LogoWidth", CStr(nLogoWidth))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "ThumbNailHeight", CStr(nThumbHeight))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "ThumbNailWidth", CStr(nThumbWidth))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "IncludeLargeImages", CStr(nIncludeLargeImages))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "IncludeLargeImagesHeight", CStr(nLargeImageHeight))
            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "IncludeLargeImagesWidth", CStr(nLargeImageWidth))

            gQUOTEPICS_Logo_Width = nLogoWidth
            gQUOTEPICS_Logo_Height = nLogoHeight
            gQUOTEPICS_ThumbNail_Height = nThumbHeight
            gQUOTEPICS_ThumbNail_Width = nThumbWidth
            gQUOTEPICS_IncludeLargeImages = nIncludeLargeImages
            gQUOTEPICS_IncludeLargeImages_Height = nLargeImageHeight
            gQUOTEPICS_IncludeLargeImages_Width = nLargeImageWidth

            '================================================================================================
            'network shared drive
            '================================================================================================
            sDatabasePath_Remote = ""
            sDatabasePath_Remote_MAPPED = ""
            s_connServer_DBName = ""
            s_connServer_ServerName = ""
            s_connServer_Port = ""
            nFile = 0

            ' These capture the paths in use before this apply. The globals are overwritten
            ' further down, and the copy step compares the new paths against these saved ones to
            ' decide whether files must move.
            strDatabasePath_ACTIVE = FilePathCheck(gDATA_PATH)
            strNetworkPath_ACTIVE = FilePathCheck(gNETWORK_PATH)
            strDatabaseName_ACTIVE = gDB_NAME
            strDatabaseName_Local = gDB_NAME

            ' Both a Nothing and an empty text give an empty local path. Any other value is
            ' trimmed.
            If Not txtLocalPath.Text Is Nothing Then
                If Len(txtLocalPath.Text) > 0 Then
                    sDataPath_Local = Trim(txtLocalPath.Text.ToString)
                Else
                    sDataPath_Local = ""
                End If
            Else
                sDataPath_Local = ""
            End If

            If txtNetworkPath.Text Is Nothing Then
                sDatabasePath_Remote = ""
            ElseIf Len(txtNetworkPath.Text) > 0 Then
                sDatabasePath_Remote = Trim(txtNetworkPath.Text.ToString)
            Else
                sDatabasePath_Remote = ""
            End If

            If txtNetworkRemoteMapping.Text Is Nothing Then
                sDatabasePath_Remote_MAPPED = ""
            ElseIf Len(txtNetworkRemoteMapping.Text) > 0 Then
                sDatabasePath_Remote_MAPPED = Trim(txtNetworkRemoteMapping.Text.ToString)
            Else
                sDatabasePath_Remote_MAPPED = ""
            End If

            ' These are the server type codes: "4" internet, "2" remote, "1" local. If none of the
            ' three buttons is checked, sServerType stays Nothing, bLocal stays False, and neither
            ' server branch below runs.
            If Me.rdoDB_Internet.Checked Then
                sServerType = "4"
                bLocal = False
            ElseIf Me.rdoDB_Remote.Checked Then
                sServerType = "2"
                bLocal = False
            ElseIf Me.rdoDB_Local.Checked Then
                sServerType = "1"
                bLocal = True
            End If

            ' Option Strict Off lets the integers 1 and 0 go into these String variables as "1"
            ' and "0".
            If Me.chkAutoRefresh_CUST.Checked Then
                sAutoRefresh_CUST = 1
            Else
                sAutoRefresh_CUST = 0
            End If

            If Me.chkAutoRefresh_INV.Checked Then
                sAutoRefresh_INV = 1
            Else
                sAutoRefresh_INV = 0
            End If

            ' This block runs for every non-local choice, including the case where no server
            ' button is checked. It fills the server name and folder from the text boxes, with
            ' Nothing turned into "".
            If Not bLocal Then
                If txtNetworkPath.Text Is Nothing Then
                    txtNetworkPath.Text = ""
                ElseIf Len(txtNetworkPath.Text) = 0 Then
                    txtNetworkPath.Text = ""
                End If

                s_connServer_ServerName = IIf(txtNetworkRemoteServer.Text Is Nothing, "", txtNetworkRemoteServer.Text)
                s_connServer_DBName = IIf(txtNetworkPath.Text Is Nothing, "", txtNetworkPath.Text)

                ' For internet type "4" nothing is looked up. sDatabasePath_Remote keeps the
                ' trimmed network box text, and the port stays empty.
                If sServerType = "4" Then
                    bSuccess = False
                ElseIf sServerType = "2" Then
                    ' Remote type "2" first stores the typed server and folder in refIP row 1,
                    ' doubling single quotes for the SQL literal. It then reads the row back, so
                    ' the port and any stored values come from the table.
                    bSuccess = GetDataAndUpdate("UPDATE refIP SET sINTERNET_IP = '" & Replace(s_connServer_ServerName, "'", "''") & "', sINTERNET_FOLDER = '" & Replace(s_connServer_DBName, "'", "''") & "' WHERE id = 1 ", 0, "", "", False)

                    dsIP = New DataSet
                    bSuccess = GetDataIntoDataSet("SELECT * FROM refIP WHERE id = 1 ", "refIP", dsIP, True)

                    If bSuccess Then
                        ' If the select reports success but row 1 is missing, Rows(0) throws and
                        ' the Catch ends the apply.
                        s_connServer_DBName = dsIP.Tables(0).Rows(0)("sINTERNET_FOLDER")
                        s_connServer_ServerName = dsIP.Tables(0).Rows(0)("sINTERNET_IP")
                        s_connServer_Port = dsIP.Tables(0).Rows(0)("sINTERNET_PORT")

                        ' The remote path has the form \\server:port\ followed by the checked
                        ' folder. For example, server "srv", port "6262" and folder "data" give
                        ' "\\srv:6262\" followed by the result of FilePathCheck("data").
                        sDatabasePath_Remote = "\\" & s_connServer_ServerName & ":" & s_connServer_Port & "\" & FilePathCheck(s_connServer_DBName)

                        ' The server, port and folder are handed to pp_setvarchar on lfhandle
                        ' under slots 10, 11 and 12, in that order. nResult is not checked.
                        nResult = PPP_Definitions.pp_setvarchar(PPP_Definitions.lfhandle, 10, s_connServer_ServerName)
                        nResult = PPP_Definitions.pp_setvarchar(PPP_Definitions.lfhandle, 11, s_connServer_Port)
                        nResult = PPP_Definitions.pp_setvarchar(PPP_Definitions.lfhandle, 12, s_connServer_DBName)
                    Else
                        ' If the read-back fails, the remote path and all three server values are
                        ' cleared, so empty values are written and stored below.
                        sDatabasePath_Remote = ""
                        s_connServer_DBName = ""
                        s_connServer_ServerName = ""
                        s_connServer_Port = ""
                    End If

                    If Not dsIP Is Nothing Then dsIP = Nothing
                End If
            End If

            ' The globals take the resolved values only here, after the server lookup, so later
            ' code reads paths built from the refIP row where one was used.
            gDATA_PATH = sDataPath_Local
            gNETWORK_PATH = sDatabasePath_Remote
            gNETWORK_MAPPED = sDatabasePath_Remote_MAPPED
            gAUTOREFRESH_CUST = sAutoRefresh_CUST
            gAUTOREFRESH_INV = sAutoRefresh_INV

            bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "Local", sDataPath_Local)

            ' gCONN_SERVER_TYPE_GLOBAL still holds the type from before this apply, since it is
            ' updated only further down. When neither condition holds, the Network key is not
            ' written.
            If bLocal And gCONN_SERVER_TYPE_GLOBAL = "1" Then
                bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "Network", sDatabasePath_Remote)
            ElseIf gCHECK_ONLINE Then
                gCHECK_ONLINE = True
                bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "Network", s_connServer_DBName)
            End If

            bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "NetworkMappedDrive", sDatabasePath_Remote_MAPPED)

            ' The server type and online preference are saved only when gCHECK_ONLINE is set.
            ' Otherwise the chosen server type is used for the paths above but is not stored.
            If gCHECK_ONLINE Then
                gCONN_SERVER_TYPE = sServerType
                gCONN_SERVER_TYPE_GLOBAL = sServerType
                bSuccess = WriteINIValue(gINI_FILE, "General", "OnlinePref", sOnlinePref)
                bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "SERVER_TYPE", sServerType)
                bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "SERVER_TYPE_GLOBAL", sServerType)
            End If

            bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "AutoRefresh_Customer", sAutoRefresh_CUST)
            bSuccess = WriteINIValue(gINI_FILE, "DatabasePath", "AutoRefresh_Inventory", sAutoRefresh_INV)

            'copy the database files to a new location
            If gCHECK_ONLINE Then
                ' The copy runs only for a local choice, when the new network path differs from
                ' the saved one (trimmed and compared without regard to case) and the database
                ' file is not already in the target. Every "*.a*" file in the old folder is then
                ' copied over.
                sDatabasePath_Remote = FilePathCheck(sDatabasePath_Remote)

                If Trim(UCase(sDatabasePath_Remote)) <> Trim(UCase(strNetworkPath_ACTIVE)) Then
                    If bLocal AndAlso Not File.Exists(sDatabasePath_Remote & strDatabaseName_Local) Then
                        arrFiles = Directory.GetFiles(strNetworkPath_ACTIVE, "*.a*")

                        ' An empty folder gives UBound of -1, so the loop does not run. File.Copy
                        ' is called without overwrite, so a file with the same name already in the
                        ' target throws, and the SQL steps below are skipped.
                        For nFile = 0 To UBound(arrFiles)
                            File.Copy(arrFiles(nFile), sDatabasePath_Remote & Path.GetFileName(arrFiles(nFile)))
                        Next nFile

                        ' DoEvents lets the form process pending messages after a copy that may
                        ' take a while.
                        Application.DoEvents()
                    End If
                End If
            Else
                ' When not online, the same copy rule is applied to the local data path against
                ' the data path that was in use before this apply.
                sDataPath_Local = FilePathCheck(sDataPath_Local)

                If Trim(UCase(sDataPath_Local)) <> Trim(UCase(strDatabasePath_ACTIVE)) AndAlso Not File.Exists(sDataPath_Local & strDatabaseName_Local) Then
                    arrFiles = Directory.GetFiles(strDatabasePath_ACTIVE, "*.a*")

                    For nFile = 0 To UBound(arrFiles)
                        File.Copy(arrFiles(nFile), sDataPath_Local & Path.GetFileName(arrFiles(nFile)))
                    Next nFile

                    Application.DoEvents()
                End If
            End If

            '================================================================================================
            'QUOTE TEMPLATES SETTINGS
            '================================================================================================
            sQuoteCompany = IIf(Len(Me.txtQuoteCompany.Text.ToString) > 0, Replace(Me.txtQuoteCompany.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteAddress = IIf(Len(Me.txtQuoteAddress.Text.ToString) > 0, Replace(Me.txtQuoteAddress.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteCity = IIf(Len(Me.txtQuoteCity.Text.ToString) > 0, Replace(Me.txtQuoteCity.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteState = IIf(Len(Me.txtQuoteState.Text.ToString) > 0, Replace(Me.txtQuoteState.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteZip = IIf(Len(Me.txtQuoteZip.Text.ToString) > 0, Replace(Me.txtQuoteZip.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuotePhone = IIf(Len(Me.txtQuotePhone.Text.ToString) > 0, Replace(Me.txtQuotePhone.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteFax = IIf(Len(Me.txtQuoteFax.Text.ToString) > 0, Replace(Me.txtQuoteFax.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteEmail = IIf(Len(Me.txtQuoteEmail.Text.ToString) > 0, Replace(Me.txtQuoteEmail.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteWebsite = IIf(Len(Me.txtQuoteWebsite.Text.ToString) > 0, Replace(Me.txtQuoteWebsite.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteHeader = IIf(Len(Me.txtquoteHeader.Text.ToString) > 0, Replace(Me.txtquoteHeader.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteFooter = IIf(Len(Me.txtquoteFooter.Text.ToString) > 0, Replace(Me.txtquoteFooter.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")
            sQuoteSignature = IIf(Len(Me.txtquoteSignature.Text.ToString) > 0, Replace(Me.txtquoteSignature.Text.ToString, "'", "''", 1, -1, CompareMethod.Text), "")

            '================================================================================================
            'LOGO
            '================================================================================================
            strSQL = "UPDATE refQuoteTemplate SET bDEFAULT=0"
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            strSQL = "UPDATE refQuoteTemplate SET sQuoteCompany='" & sQuoteCompany & "',  sQuoteAddress='" & sQuoteAddress & "',  sQuoteCity='" & sQuoteCity & "',  sQuoteState='" & sQuoteState & "',  sQuoteZip='" & sQuoteZip & "',  sQuotePhone='" & sQuotePhone & "',  sQuoteFax='" & sQuoteFax & "',  sQuoteEmail='" & sQuoteEmail & "',  sQuoteWebsite='" & sQuoteWebsite & "',  sQuoteHeaderComment='" & sQuoteHeader & "',  sQuoteFooterComment='" & sQuoteFooter & "',  sQuoteSignature='" & sQuoteSignature & "', bDEFAULT=1, bEMBED = " & bEMBEDLOGO.ToString & ", sEmbedLink = '" & Replace(Me.txtEmbedLogoImageLink.Text.ToString, "'", "''") & "'"
            ' If no template is selected, SelectedValue is Nothing, ToString throws, and the Catch
            ' ends the apply.
            strSQL = strSQL & " WHERE ID = " & Me.cboQuoteTemplate.SelectedValue.ToString

            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            ' The logo is saved only when the template update reports success, using the sizes
            ' parsed above, which may be the defaults.
            If bSuccess Then
                Me.Save_LogoImage(nLogoWidth, nLogoHeight)
            End If

            '================================================================================================
            'price labels
            '================================================================================================
            strSQL = "UPDATE refQuotePriceLabels SET sPriceDescription = '" & Replace(txtPrice1.Text.ToString, "'", "''") & "' WHERE ID = 1"
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            strSQL = "UPDATE refQuotePriceLabels SET sPriceDescription = '" & Replace(Me.txtPrice2.Text.ToString, "'", "''") & "' WHERE ID = 2"
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            strSQL = "UPDATE refQuotePriceLabels SET sPriceDescription = '" & Replace(Me.txtPrice3.Text.ToString, "'", "''") & "' WHERE ID = 3"
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            strSQL = "UPDATE refQuotePriceLabels SET sPriceDescription = '" & Replace(Me.txtPrice4.Text.ToString, "'", "''") & "' WHERE ID = 4"
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            '================================================================================================
            'ADDITIONAL FREIGHT
            '================================================================================================
            sFreight = ""
            ' Only the first non-empty freight box is kept, stored as "index,text". For example,
            ' with box 1 empty and box 3 holding "25", the value is "3,25", and box 4 is ignored
            ' even if it is filled. The text is not trimmed or checked.
            If Len(txtFreight1.Text) > 0 Then
                sFreight = "1," & txtFreight1.Text.ToString
            ElseIf Len(txtFreight2.Text) > 0 Then
                sFreight = "2," & Me.txtFreight2.Text.ToString
            ElseIf Len(txtFreight3.Text) > 0 Then
                sFreight = "3," & txtFreight3.Text.ToString
            ElseIf Len(txtFreight4.Text) > 0 Then
                sFreight = "4," & txtFreight4.Text.ToString
            Else
                sFreight = ""
            End If

            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "Freight", sFreight)
            gQUOTEMISC_Freight = sFreight

            ' The freight label is taken from the cost percent box, and a Nothing text is stored
            ' as "".
            If Not txtQuote_CostPercent.Text Is Nothing Then
                gQUOTEMISC_Freight_Label = txtQuote_CostPercent.Text
            Else
                gQUOTEMISC_Freight_Label = ""
            End If

            bSuccess = WriteINIValue(gINI_FILE, "Quotes", "Freight_Label", gQUOTEMISC_Freight_Label)

            '====================================================================================================
            'Refresh Price Labels
            '====================================================================================================
            With Me.BindingContext(Me.DataSet_refQuotePriceMods.Tables(0))
                .EndCurrentEdit()
                sTable = "refQuotePriceMods"

                ' The previous change set is cleared before the field is pointed at the new one.
                If Not dsChangesPriceMods Is Nothing Then
                    dsChangesPriceMods.Clear()
                End If

                ' GetChanges returns Nothing when the grid holds no changes, and then nothing is
                ' sent.
                dsChangesPriceMods = DataSet_refQuotePriceMods.GetChanges

                If dsChangesPriceMods Is Nothing Then

                Else
                    ' Constraints are off only while the adapter writes the change copy. nRecords
                    ' is a class field and holds the adapter's count of rows written.
                    dsChangesPriceMods.EnforceConstraints = False

                    nRecords = Me.AdsDataAdapter1.Update(dsChangesPriceMods, sTable)

                    Application.DoEvents()

                    dsChangesPriceMods.EnforceConstraints = True

                    ' This accepts the change copy only. The grid's own DataSet is settled by the
                    ' refill and AcceptChanges that follow.
                    dsChangesPriceMods.AcceptChanges()

                    ' The grid then holds the stored rows (their ids too), so the next Apply
                    ' stores none of them again. They are read in before the old rows go: Mono's
                    ' grid shows no row filled into its DataSet after a Clear.
                    Dim arrOldRows() As DataRow = DataSet_refQuotePriceMods.Tables(0).Select()
                    Me.AdsDataAdapter1.Fill(DataSet_refQuotePriceMods, sTable)
                    For Each rowOld As DataRow In arrOldRows
                        ' Delete only marks the old rows. The AcceptChanges that follows removes
                        ' them for good and marks the refilled rows Unchanged, so the next
                        ' GetChanges returns Nothing.
                        rowOld.Delete()
                    Next
                    DataSet_refQuotePriceMods.AcceptChanges()
                End If
            End With

            '====================================================================================================
            'FTP server
            '====================================================================================================
            nUserID = CInt(sUserId)

            strSQL = "SELECT t1.*  " & _
                         "FROM refFTP t1 " & _
                         "WHERE t1.nUser_id = " & nUserID.ToString
            strTable = "refFTP"

            ' The result of this select decides between updating the user's refFTP row and
            ' inserting a new one. All four text values have their single quotes doubled.
            bSuccess = GetDataIntoDataSet(strSQL, strTable, dsFTP, True)

            If bSuccess Then
                strSQL = "UPDATE refFTP SET sFTP = '" & Replace(Me.txtFTPAddress.Text.ToString, "'", "''") & "', sUSER = '" & Replace(Me.txtFTPUser.Text.ToString, "'", "''") & "', sPASS = '" & Replace(Me.txtFTPPassword.Text.ToString, "'", "''") & "', sFOLDER = '" & Replace(Me.txtFTPFolder.Text.ToString, "'", "''") & "' WHERE nUser_Id = " & nUserID.ToString
            Else
                strSQL = "INSERT INTO refFTP (sFTP, sUSER, sPASS, sFOLDER, nUser_Id) " & _
                " VALUES ('" & Replace(Me.txtFTPAddress.Text.ToString, "'", "''") & "','" & Replace(Me.txtFTPUser.Text.ToString, "'", "''") & "','" & Replace(Me.txtFTPPassword.Text.ToString, "'", "''") & "','" & Replace(Me.txtFTPFolder.Text.ToString, "'", "''") & "'," & sUserId.ToString & ")"
            End If

            ' The FTP result is not checked, so a failed update or insert still ends in the
            ' success message.
            bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

            '====================================================================================================
            'user profiles (tbEmployees)
            '====================================================================================================
            Me.subEnableUserGrid(False)

            'apply changes to row
            Me.BindingContext(Me.dsGrid.Tables(0)).EndCurrentEdit()

            sTable = "tbEmployees"

            dsChanges = Me.dsGrid.GetChanges

            If Not Me.dsChanges Is Nothing Then
                'the admin user cannot be deleted
                If Me.dsChanges.HasChanges(DataRowState.Deleted) Then
                    Dim z As Integer
                    For z = 0 To Me.dsChanges.Tables(0).Rows.Count - 1
                        With dsChanges.Tables(0).Rows(z)
                            If .RowState = DataRowState.Deleted AndAlso .Item("employee_id", DataRowVersion.Original) = 1 Then
                                Me.dsChanges.Tables(0).Rows(z).RejectChanges()

                                MessageBox.Show("The Admin user is a default account that cannot be deleted. ", "Admin Settings: Cannot delete the admin user", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' The jump to LINE12 just moves on to the next row, so several
                                ' admin deletions would each be restored and each show the
                                ' warning.
                                GoTo LINE12
                            End If
                        End With
LINE12:
                    Next z
                End If

                ' Constraints are off only while da2 writes the inserts, updates and deletes for
                ' tbEmployees, and nRecords receives the count of rows written.
                Me.dsChanges.EnforceConstraints = False

                nRecords = Me.da2.Update(Me.dsChanges, sTable)

                Application.DoEvents()

                Me.dsChanges.EnforceConstraints = True

                ' After any employee write, every employee without a zOptions row gets one, which
                ' covers users added in this apply. A failure only shows a warning, and the steps
                ' continue.
                If nRecords > 0 Then
                    strSQL = "INSERT INTO zOptions ( user_id )  " & _
                    "SELECT tbEmployees.employee_id  " & _
                    "FROM tbEmployees  " & _
                    "WHERE tbEmployees.employee_id Not In (select user_id from zOptions)"

                    bSuccess = GetDataAndUpdate(strSQL, 0, "", "", False)

                    If Not bSuccess Then
                        MessageBox.Show("Adding new users was not successful. ", "Admin Settings: Error adding new user", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

                ' AcceptChanges clears the pending states on dsGrid. populateGridTableUsers is
                ' then called with the current user id, and the grid is redrawn.
                Me.dsGrid.AcceptChanges()

                Me.populateGridTableUsers(nUserID, False)
                grdUserAdmin.Refresh()
            End If

            ' subLoadSettings and the success message are reached only when no earlier step threw.
            Me.subLoadSettings()

            'notify that the updates have been applied
            MessageBox.Show("Updates have been applied successfully. ", "Admin Settings: Update Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Nothing is rolled back on failure. INI keys, globals, copied files and database
            ' updates completed before the exception stay as they are.
            MessageBox.Show("Error - information was not updated [" & ex.Message.ToString & "]", "Admin Settings: Update Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default

            If Not dsFTPDefault Is Nothing Then dsFTPDefault = Nothing
            If Not dsFTP Is Nothing Then dsFTP = Nothing
            ' The server type tested here may already be the one just saved. The disconnect runs
            ' only when gCHECK_ONLINE is set and that type is not "4".
            If Not (gCONN_SERVER_TYPE_GLOBAL = "4") And gCHECK_ONLINE Then
                'disconnect from the server
                DisconnectFromInternet()
            End If
        End Try
    End Sub

#End Region

End Class 'end public class
