''' <summary>
''' The Admin Settings window's controls and the price modifiers' adapter: one tab page per area
''' (screen, e-mail, quotes, prices, quote template, pictures, database, users, lookup lists, FTP,
''' registration); the quote header, footer and signature sit in a second tab control.
''' </summary>
Partial Class frmAdminSettings

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAdminSettings))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optCustomer1 = New System.Windows.Forms.RadioButton
        Me.optCustomer2 = New System.Windows.Forms.RadioButton
        Me.optCustomer3 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkCustomerDisplayActive = New System.Windows.Forms.CheckBox
        Me.chkCustomerDisplayInactive = New System.Windows.Forms.CheckBox
        Me.chkAutoRefresh_CUST = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.optInventory1 = New System.Windows.Forms.RadioButton
        Me.optInventory2 = New System.Windows.Forms.RadioButton
        Me.optInventory3 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkInventoryDisplayActive = New System.Windows.Forms.CheckBox
        Me.chkInventoryDisplayInactive = New System.Windows.Forms.CheckBox
        Me.chkAutoRefresh_INV = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.cboCustSort = New System.Windows.Forms.ComboBox
        Me.rdoCustAdmin_Ascend = New System.Windows.Forms.RadioButton
        Me.rdoCustAdmin_Descend = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboInvSort = New System.Windows.Forms.ComboBox
        Me.rdoInvAdmin_Ascend = New System.Windows.Forms.RadioButton
        Me.rdoInvAdmin_Descend = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.rdoEmail_BuiltIn = New System.Windows.Forms.RadioButton
        Me.rdoEmail_Outlook1 = New System.Windows.Forms.RadioButton
        Me.rdoEmail_Outlook2 = New System.Windows.Forms.RadioButton
        Me.Label54 = New System.Windows.Forms.Label
        Me.rdoEmailDefaultView_Html = New System.Windows.Forms.CheckBox
        Me.rdoEmailDefaultView_Text = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboEmailProfiles = New System.Windows.Forms.ComboBox
        Me.pictEmailProfileAdd = New System.Windows.Forms.PictureBox
        Me.pictEmailProfileEdit = New System.Windows.Forms.PictureBox
        Me.pictEmailProfileDelete = New System.Windows.Forms.PictureBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.grpEmailServerSettings = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSMTP = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtEmailUser = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtEmailPassword = New System.Windows.Forms.TextBox
        Me.chkSecure = New System.Windows.Forms.CheckBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.txtPOP = New System.Windows.Forms.TextBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.txtEmailUser_Pop3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEmailPassword_POP3 = New System.Windows.Forms.TextBox
        Me.chkLeavePOP = New System.Windows.Forms.CheckBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.txtEmail_From = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.txtOfflineRows = New System.Windows.Forms.TextBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.HtmlEditor_Signature = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.cmdEmailProfileSave = New System.Windows.Forms.Button
        Me.cmdEmailTest = New System.Windows.Forms.Button
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.rdoQuote_Decimal_1 = New System.Windows.Forms.RadioButton
        Me.rdoQuote_Decimal_2 = New System.Windows.Forms.RadioButton
        Me.rdoQuote_Decimal_4 = New System.Windows.Forms.RadioButton
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.chkMiscQuote_Tax = New System.Windows.Forms.CheckBox
        Me.chkMiscQuote_EmailCopy = New System.Windows.Forms.CheckBox
        Me.chkMiscQuote_EmailReceipt = New System.Windows.Forms.CheckBox
        Me.chkMiscQuote_ShowTotal = New System.Windows.Forms.CheckBox
        Me.chkMiscQuote_AttachPDF = New System.Windows.Forms.CheckBox
        Me.chkMiscQuote_CalendarReminder = New System.Windows.Forms.CheckBox
        Me.lblReminderText1 = New System.Windows.Forms.Label
        Me.txtCalendarReminder = New System.Windows.Forms.TextBox
        Me.lblReminderText2 = New System.Windows.Forms.Label
        Me.grpPrice = New System.Windows.Forms.GroupBox
        Me.rdoPrice1 = New System.Windows.Forms.RadioButton
        Me.rdoPriceNew = New System.Windows.Forms.RadioButton
        Me.rdoPriceGWC = New System.Windows.Forms.RadioButton
        Me.rdoPriceRecondition = New System.Windows.Forms.RadioButton
        Me.rdoPriceBELSATEC = New System.Windows.Forms.RadioButton
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.txtPrice1 = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.txtPrice2 = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.txtPrice3 = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.txtPrice4 = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtFreight1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtFreight2 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtFreight3 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtFreight4 = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtQuote_CostPercent = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.C1TrueDBGrid_PriceMods = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.Label36 = New System.Windows.Forms.Label
        Me.cboQuoteTemplate = New System.Windows.Forms.ComboBox
        Me.pictCopyTemplateInfo = New System.Windows.Forms.PictureBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtQuoteCompany = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtQuoteAddress = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtQuoteCity = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtQuoteState = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtQuoteZip = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtQuotePhone = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtQuoteFax = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtQuoteEmail = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtQuoteWebsite = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.pictQuoteLogo = New System.Windows.Forms.PictureBox
        Me.cmdQuoteBrowse = New System.Windows.Forms.Button
        Me.Label58 = New System.Windows.Forms.Label
        Me.txtLogo_Width = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtLogo_Height = New System.Windows.Forms.TextBox
        Me.rdo_EmbedLogoImageYes = New System.Windows.Forms.RadioButton
        Me.rdo_EmbedLogoImageNo = New System.Windows.Forms.RadioButton
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtEmbedLogoImageLink = New System.Windows.Forms.TextBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.txtquoteHeader = New System.Windows.Forms.TextBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.txtquoteFooter = New System.Windows.Forms.TextBox
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.txtquoteSignature = New System.Windows.Forms.TextBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.txtPictureStartPath = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtPictureImageShared = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtPictureImageShared_Online = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtThumbNail_Height = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtThumbNail_Width = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.rdo_LargeImageYes = New System.Windows.Forms.RadioButton
        Me.rdo_LargeImageNo = New System.Windows.Forms.RadioButton
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtLargeImage_Height = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtLargeImage_Width = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.rdoDB_Local = New System.Windows.Forms.RadioButton
        Me.rdoDB_Remote = New System.Windows.Forms.RadioButton
        Me.rdoDB_Internet = New System.Windows.Forms.RadioButton
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtLocalPath = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label40 = New System.Windows.Forms.Label
        Me.txtNetworkPath = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.label_DBOnline = New System.Windows.Forms.Label
        Me.lblRemoteServer = New System.Windows.Forms.Label
        Me.txtNetworkRemoteServer = New System.Windows.Forms.TextBox
        Me.lblRemoteAliasMapping = New System.Windows.Forms.Label
        Me.txtNetworkRemoteMapping = New System.Windows.Forms.TextBox
        Me.lblRemoteAliasMapping2 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.optOnline = New System.Windows.Forms.RadioButton
        Me.optOffline = New System.Windows.Forms.RadioButton
        Me.Label41 = New System.Windows.Forms.Label
        Me.grdUserAdmin = New System.Windows.Forms.DataGrid
        Me.Label24 = New System.Windows.Forms.Label
        Me.cboLookup = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.grdLookup = New System.Windows.Forms.DataGrid
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.txtFTPAddress = New System.Windows.Forms.TextBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.txtFTPUser = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.txtFTPPassword = New System.Windows.Forms.TextBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.txtFTPFolder = New System.Windows.Forms.TextBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.txtAdminRegisterName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtAdminRegister1 = New System.Windows.Forms.TextBox
        Me.txtAdminRegister2 = New System.Windows.Forms.TextBox
        Me.txtAdminRegister3 = New System.Windows.Forms.TextBox
        Me.txtAdminRegister4 = New System.Windows.Forms.TextBox
        Me.lblAdminRegister = New System.Windows.Forms.Label
        Me.AdsConnection2 = New Advantage.Data.Provider.AdsConnection
        Me.AdsDataAdapter1 = New Advantage.Data.Provider.AdsDataAdapter
        Me.adsSelectCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsInsertCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsDeleteCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsUpdateCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpEmailServerSettings.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.grpPrice.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.pictEmailProfileAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictEmailProfileEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictEmailProfileDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBGrid_PriceMods, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictCopyTemplateInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictQuoteLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdUserAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(704, 508)
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(556, 524)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 23)
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.TabIndex = 1
        Me.cmdApply.Text = "&Apply"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(637, 524)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(696, 482)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Screen"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdEmailTest)
        Me.TabPage2.Controls.Add(Me.cmdEmailProfileSave)
        Me.TabPage2.Controls.Add(Me.GroupBox15)
        Me.TabPage2.Controls.Add(Me.txtOfflineRows)
        Me.TabPage2.Controls.Add(Me.Label56)
        Me.TabPage2.Controls.Add(Me.txtEmail_From)
        Me.TabPage2.Controls.Add(Me.Label51)
        Me.TabPage2.Controls.Add(Me.chkLeavePOP)
        Me.TabPage2.Controls.Add(Me.txtEmailPassword_POP3)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtEmailUser_Pop3)
        Me.TabPage2.Controls.Add(Me.Label53)
        Me.TabPage2.Controls.Add(Me.txtPOP)
        Me.TabPage2.Controls.Add(Me.Label52)
        Me.TabPage2.Controls.Add(Me.grpEmailServerSettings)
        Me.TabPage2.Controls.Add(Me.Label55)
        Me.TabPage2.Controls.Add(Me.pictEmailProfileDelete)
        Me.TabPage2.Controls.Add(Me.pictEmailProfileEdit)
        Me.TabPage2.Controls.Add(Me.pictEmailProfileAdd)
        Me.TabPage2.Controls.Add(Me.cboEmailProfiles)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.rdoEmailDefaultView_Text)
        Me.TabPage2.Controls.Add(Me.rdoEmailDefaultView_Html)
        Me.TabPage2.Controls.Add(Me.Label54)
        Me.TabPage2.Controls.Add(Me.rdoEmail_Outlook2)
        Me.TabPage2.Controls.Add(Me.rdoEmail_Outlook1)
        Me.TabPage2.Controls.Add(Me.rdoEmail_BuiltIn)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(696, 482)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "E-mail"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox13)
        Me.TabPage3.Controls.Add(Me.GroupBox16)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(696, 482)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Quotes"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.C1TrueDBGrid_PriceMods)
        Me.TabPage4.Controls.Add(Me.Label49)
        Me.TabPage4.Controls.Add(Me.txtQuote_CostPercent)
        Me.TabPage4.Controls.Add(Me.Label57)
        Me.TabPage4.Controls.Add(Me.txtFreight4)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.txtFreight3)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.txtFreight2)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.txtFreight1)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.Label50)
        Me.TabPage4.Controls.Add(Me.GroupBox12)
        Me.TabPage4.Controls.Add(Me.grpPrice)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(696, 482)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Prices"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.TabControl2)
        Me.TabPage5.Controls.Add(Me.txtEmbedLogoImageLink)
        Me.TabPage5.Controls.Add(Me.Label29)
        Me.TabPage5.Controls.Add(Me.rdo_EmbedLogoImageNo)
        Me.TabPage5.Controls.Add(Me.rdo_EmbedLogoImageYes)
        Me.TabPage5.Controls.Add(Me.txtLogo_Height)
        Me.TabPage5.Controls.Add(Me.Label28)
        Me.TabPage5.Controls.Add(Me.txtLogo_Width)
        Me.TabPage5.Controls.Add(Me.Label58)
        Me.TabPage5.Controls.Add(Me.cmdQuoteBrowse)
        Me.TabPage5.Controls.Add(Me.pictQuoteLogo)
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.Label30)
        Me.TabPage5.Controls.Add(Me.GroupBox7)
        Me.TabPage5.Controls.Add(Me.pictCopyTemplateInfo)
        Me.TabPage5.Controls.Add(Me.cboQuoteTemplate)
        Me.TabPage5.Controls.Add(Me.Label36)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(696, 482)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Quote Template"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.GroupBox10)
        Me.TabPage13.Controls.Add(Me.GroupBox14)
        Me.TabPage13.Controls.Add(Me.GroupBox9)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(696, 482)
        Me.TabPage13.TabIndex = 5
        Me.TabPage13.Text = "Pictures"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.GroupBox5)
        Me.TabPage11.Controls.Add(Me.GroupBox6)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(696, 482)
        Me.TabPage11.TabIndex = 6
        Me.TabPage11.Text = "Database"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grdUserAdmin)
        Me.TabPage7.Controls.Add(Me.Label41)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(696, 482)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "Users"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grdLookup)
        Me.TabPage6.Controls.Add(Me.Label42)
        Me.TabPage6.Controls.Add(Me.cboLookup)
        Me.TabPage6.Controls.Add(Me.Label24)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(696, 482)
        Me.TabPage6.TabIndex = 8
        Me.TabPage6.Text = "Lookup Lists"
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.GroupBox11)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(696, 482)
        Me.TabPage14.TabIndex = 9
        Me.TabPage14.Text = "FTP"
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.GroupBox8)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(696, 482)
        Me.TabPage12.TabIndex = 10
        Me.TabPage12.Text = "Registration"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAutoRefresh_CUST)
        Me.GroupBox1.Controls.Add(Me.chkCustomerDisplayInactive)
        Me.GroupBox1.Controls.Add(Me.chkCustomerDisplayActive)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.optCustomer3)
        Me.GroupBox1.Controls.Add(Me.optCustomer2)
        Me.GroupBox1.Controls.Add(Me.optCustomer1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 130)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Customer screen"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Layout:"
        '
        'optCustomer1
        '
        Me.optCustomer1.Location = New System.Drawing.Point(76, 20)
        Me.optCustomer1.Name = "optCustomer1"
        Me.optCustomer1.Size = New System.Drawing.Size(90, 20)
        Me.optCustomer1.TabIndex = 1
        Me.optCustomer1.Text = "Layout 1"
        '
        'optCustomer2
        '
        Me.optCustomer2.Location = New System.Drawing.Point(76, 44)
        Me.optCustomer2.Name = "optCustomer2"
        Me.optCustomer2.Size = New System.Drawing.Size(90, 20)
        Me.optCustomer2.TabIndex = 2
        Me.optCustomer2.Text = "Layout 2"
        '
        'optCustomer3
        '
        Me.optCustomer3.Location = New System.Drawing.Point(76, 68)
        Me.optCustomer3.Name = "optCustomer3"
        Me.optCustomer3.Size = New System.Drawing.Size(90, 20)
        Me.optCustomer3.TabIndex = 3
        Me.optCustomer3.Text = "Layout 3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(176, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Show:"
        '
        'chkCustomerDisplayActive
        '
        Me.chkCustomerDisplayActive.Location = New System.Drawing.Point(220, 20)
        Me.chkCustomerDisplayActive.Name = "chkCustomerDisplayActive"
        Me.chkCustomerDisplayActive.Size = New System.Drawing.Size(100, 20)
        Me.chkCustomerDisplayActive.TabIndex = 5
        Me.chkCustomerDisplayActive.Text = "Active"
        '
        'chkCustomerDisplayInactive
        '
        Me.chkCustomerDisplayInactive.Location = New System.Drawing.Point(220, 44)
        Me.chkCustomerDisplayInactive.Name = "chkCustomerDisplayInactive"
        Me.chkCustomerDisplayInactive.Size = New System.Drawing.Size(100, 20)
        Me.chkCustomerDisplayInactive.TabIndex = 6
        Me.chkCustomerDisplayInactive.Text = "Inactive"
        '
        'chkAutoRefresh_CUST
        '
        Me.chkAutoRefresh_CUST.Location = New System.Drawing.Point(12, 100)
        Me.chkAutoRefresh_CUST.Name = "chkAutoRefresh_CUST"
        Me.chkAutoRefresh_CUST.Size = New System.Drawing.Size(300, 20)
        Me.chkAutoRefresh_CUST.TabIndex = 7
        Me.chkAutoRefresh_CUST.Text = "Refresh the customer list automatically"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAutoRefresh_INV)
        Me.GroupBox2.Controls.Add(Me.chkInventoryDisplayInactive)
        Me.GroupBox2.Controls.Add(Me.chkInventoryDisplayActive)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.optInventory3)
        Me.GroupBox2.Controls.Add(Me.optInventory2)
        Me.GroupBox2.Controls.Add(Me.optInventory1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(350, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(330, 130)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Inventory screen"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Layout:"
        '
        'optInventory1
        '
        Me.optInventory1.Location = New System.Drawing.Point(76, 20)
        Me.optInventory1.Name = "optInventory1"
        Me.optInventory1.Size = New System.Drawing.Size(90, 20)
        Me.optInventory1.TabIndex = 1
        Me.optInventory1.Text = "Layout 1"
        '
        'optInventory2
        '
        Me.optInventory2.Location = New System.Drawing.Point(76, 44)
        Me.optInventory2.Name = "optInventory2"
        Me.optInventory2.Size = New System.Drawing.Size(90, 20)
        Me.optInventory2.TabIndex = 2
        Me.optInventory2.Text = "Layout 2"
        '
        'optInventory3
        '
        Me.optInventory3.Location = New System.Drawing.Point(76, 68)
        Me.optInventory3.Name = "optInventory3"
        Me.optInventory3.Size = New System.Drawing.Size(90, 20)
        Me.optInventory3.TabIndex = 3
        Me.optInventory3.Text = "Layout 3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(176, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Show:"
        '
        'chkInventoryDisplayActive
        '
        Me.chkInventoryDisplayActive.Location = New System.Drawing.Point(220, 20)
        Me.chkInventoryDisplayActive.Name = "chkInventoryDisplayActive"
        Me.chkInventoryDisplayActive.Size = New System.Drawing.Size(100, 20)
        Me.chkInventoryDisplayActive.TabIndex = 5
        Me.chkInventoryDisplayActive.Text = "Active"
        '
        'chkInventoryDisplayInactive
        '
        Me.chkInventoryDisplayInactive.Location = New System.Drawing.Point(220, 44)
        Me.chkInventoryDisplayInactive.Name = "chkInventoryDisplayInactive"
        Me.chkInventoryDisplayInactive.Size = New System.Drawing.Size(100, 20)
        Me.chkInventoryDisplayInactive.TabIndex = 6
        Me.chkInventoryDisplayInactive.Text = "Inactive"
        '
        'chkAutoRefresh_INV
        '
        Me.chkAutoRefresh_INV.Location = New System.Drawing.Point(12, 100)
        Me.chkAutoRefresh_INV.Name = "chkAutoRefresh_INV"
        Me.chkAutoRefresh_INV.Size = New System.Drawing.Size(300, 20)
        Me.chkAutoRefresh_INV.TabIndex = 7
        Me.chkAutoRefresh_INV.Text = "Refresh the inventory list automatically"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdoCustAdmin_Descend)
        Me.GroupBox3.Controls.Add(Me.rdoCustAdmin_Ascend)
        Me.GroupBox3.Controls.Add(Me.cboCustSort)
        Me.GroupBox3.Controls.Add(Me.Label43)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 146)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(330, 84)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Customer sort"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(12, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 16)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Sort by:"
        '
        'cboCustSort
        '
        Me.cboCustSort.Location = New System.Drawing.Point(76, 20)
        Me.cboCustSort.Name = "cboCustSort"
        Me.cboCustSort.Size = New System.Drawing.Size(200, 21)
        Me.cboCustSort.Items.AddRange(New Object() {"Customer Id#", "Company Name", "Customer Name"})
        Me.cboCustSort.TabIndex = 1
        '
        'rdoCustAdmin_Ascend
        '
        Me.rdoCustAdmin_Ascend.Location = New System.Drawing.Point(76, 50)
        Me.rdoCustAdmin_Ascend.Name = "rdoCustAdmin_Ascend"
        Me.rdoCustAdmin_Ascend.Size = New System.Drawing.Size(100, 20)
        Me.rdoCustAdmin_Ascend.TabIndex = 2
        Me.rdoCustAdmin_Ascend.Text = "Ascending"
        '
        'rdoCustAdmin_Descend
        '
        Me.rdoCustAdmin_Descend.Location = New System.Drawing.Point(180, 50)
        Me.rdoCustAdmin_Descend.Name = "rdoCustAdmin_Descend"
        Me.rdoCustAdmin_Descend.Size = New System.Drawing.Size(100, 20)
        Me.rdoCustAdmin_Descend.TabIndex = 3
        Me.rdoCustAdmin_Descend.Text = "Descending"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdoInvAdmin_Descend)
        Me.GroupBox4.Controls.Add(Me.rdoInvAdmin_Ascend)
        Me.GroupBox4.Controls.Add(Me.cboInvSort)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(350, 146)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(330, 84)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.Text = "Inventory sort"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Sort by:"
        '
        'cboInvSort
        '
        Me.cboInvSort.Location = New System.Drawing.Point(76, 20)
        Me.cboInvSort.Name = "cboInvSort"
        Me.cboInvSort.Size = New System.Drawing.Size(200, 21)
        Me.cboInvSort.Items.AddRange(New Object() {"Item#", "Manufacturer", "Model", "Description"})
        Me.cboInvSort.TabIndex = 1
        '
        'rdoInvAdmin_Ascend
        '
        Me.rdoInvAdmin_Ascend.Location = New System.Drawing.Point(76, 50)
        Me.rdoInvAdmin_Ascend.Name = "rdoInvAdmin_Ascend"
        Me.rdoInvAdmin_Ascend.Size = New System.Drawing.Size(100, 20)
        Me.rdoInvAdmin_Ascend.TabIndex = 2
        Me.rdoInvAdmin_Ascend.Text = "Ascending"
        '
        'rdoInvAdmin_Descend
        '
        Me.rdoInvAdmin_Descend.Location = New System.Drawing.Point(180, 50)
        Me.rdoInvAdmin_Descend.Name = "rdoInvAdmin_Descend"
        Me.rdoInvAdmin_Descend.Size = New System.Drawing.Size(100, 20)
        Me.rdoInvAdmin_Descend.TabIndex = 3
        Me.rdoInvAdmin_Descend.Text = "Descending"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Inbox:"
        '
        'rdoEmail_BuiltIn
        '
        Me.rdoEmail_BuiltIn.Location = New System.Drawing.Point(96, 10)
        Me.rdoEmail_BuiltIn.Name = "rdoEmail_BuiltIn"
        Me.rdoEmail_BuiltIn.Size = New System.Drawing.Size(120, 20)
        Me.rdoEmail_BuiltIn.TabIndex = 1
        Me.rdoEmail_BuiltIn.Text = "Built-in"
        '
        'rdoEmail_Outlook1
        '
        Me.rdoEmail_Outlook1.Location = New System.Drawing.Point(220, 10)
        Me.rdoEmail_Outlook1.Name = "rdoEmail_Outlook1"
        Me.rdoEmail_Outlook1.Size = New System.Drawing.Size(170, 20)
        Me.rdoEmail_Outlook1.TabIndex = 2
        Me.rdoEmail_Outlook1.Text = "Outlook (POP)"
        '
        'rdoEmail_Outlook2
        '
        Me.rdoEmail_Outlook2.Location = New System.Drawing.Point(394, 10)
        Me.rdoEmail_Outlook2.Name = "rdoEmail_Outlook2"
        Me.rdoEmail_Outlook2.Size = New System.Drawing.Size(200, 20)
        Me.rdoEmail_Outlook2.TabIndex = 3
        Me.rdoEmail_Outlook2.Text = "Outlook (POP and SMTP)"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(8, 38)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(80, 16)
        Me.Label54.TabIndex = 4
        Me.Label54.Text = "Default view:"
        '
        'rdoEmailDefaultView_Html
        '
        Me.rdoEmailDefaultView_Html.Location = New System.Drawing.Point(96, 36)
        Me.rdoEmailDefaultView_Html.Name = "rdoEmailDefaultView_Html"
        Me.rdoEmailDefaultView_Html.Size = New System.Drawing.Size(80, 20)
        Me.rdoEmailDefaultView_Html.TabIndex = 5
        Me.rdoEmailDefaultView_Html.Text = "HTML"
        '
        'rdoEmailDefaultView_Text
        '
        Me.rdoEmailDefaultView_Text.Location = New System.Drawing.Point(180, 36)
        Me.rdoEmailDefaultView_Text.Name = "rdoEmailDefaultView_Text"
        Me.rdoEmailDefaultView_Text.Size = New System.Drawing.Size(80, 20)
        Me.rdoEmailDefaultView_Text.TabIndex = 6
        Me.rdoEmailDefaultView_Text.Text = "Text"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Profile:"
        '
        'cboEmailProfiles
        '
        Me.cboEmailProfiles.Location = New System.Drawing.Point(96, 62)
        Me.cboEmailProfiles.Name = "cboEmailProfiles"
        Me.cboEmailProfiles.Size = New System.Drawing.Size(220, 21)
        Me.cboEmailProfiles.TabIndex = 8
        '
        'pictEmailProfileAdd
        '
        Me.pictEmailProfileAdd.Location = New System.Drawing.Point(322, 62)
        Me.pictEmailProfileAdd.Name = "pictEmailProfileAdd"
        Me.pictEmailProfileAdd.Size = New System.Drawing.Size(21, 21)
        Me.pictEmailProfileAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailProfileAdd.Image = CType(resources.GetObject("pictEmailProfileAdd.Image"), System.Drawing.Image)
        Me.pictEmailProfileAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailProfileAdd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictEmailProfileAdd.TabIndex = 9
        '
        'pictEmailProfileEdit
        '
        Me.pictEmailProfileEdit.Location = New System.Drawing.Point(347, 62)
        Me.pictEmailProfileEdit.Name = "pictEmailProfileEdit"
        Me.pictEmailProfileEdit.Size = New System.Drawing.Size(21, 21)
        Me.pictEmailProfileEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailProfileEdit.Image = CType(resources.GetObject("pictEmailProfileEdit.Image"), System.Drawing.Image)
        Me.pictEmailProfileEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailProfileEdit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictEmailProfileEdit.TabIndex = 10
        '
        'pictEmailProfileDelete
        '
        Me.pictEmailProfileDelete.Location = New System.Drawing.Point(372, 62)
        Me.pictEmailProfileDelete.Name = "pictEmailProfileDelete"
        Me.pictEmailProfileDelete.Size = New System.Drawing.Size(21, 21)
        Me.pictEmailProfileDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailProfileDelete.Image = CType(resources.GetObject("pictEmailProfileDelete.Image"), System.Drawing.Image)
        Me.pictEmailProfileDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailProfileDelete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictEmailProfileDelete.TabIndex = 11
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(400, 66)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(280, 16)
        Me.Label55.TabIndex = 12
        Me.Label55.Text = "Add, edit or delete a profile"
        '
        'grpEmailServerSettings
        '
        Me.grpEmailServerSettings.Controls.Add(Me.chkSecure)
        Me.grpEmailServerSettings.Controls.Add(Me.txtEmailPassword)
        Me.grpEmailServerSettings.Controls.Add(Me.Label10)
        Me.grpEmailServerSettings.Controls.Add(Me.txtEmailUser)
        Me.grpEmailServerSettings.Controls.Add(Me.Label9)
        Me.grpEmailServerSettings.Controls.Add(Me.txtSMTP)
        Me.grpEmailServerSettings.Controls.Add(Me.Label8)
        Me.grpEmailServerSettings.Location = New System.Drawing.Point(8, 92)
        Me.grpEmailServerSettings.Name = "grpEmailServerSettings"
        Me.grpEmailServerSettings.Size = New System.Drawing.Size(336, 120)
        Me.grpEmailServerSettings.TabIndex = 13
        Me.grpEmailServerSettings.Text = "Outgoing mail (SMTP)"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "SMTP server:"
        '
        'txtSMTP
        '
        Me.txtSMTP.Location = New System.Drawing.Point(104, 20)
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Size = New System.Drawing.Size(220, 20)
        Me.txtSMTP.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "User:"
        '
        'txtEmailUser
        '
        Me.txtEmailUser.Location = New System.Drawing.Point(104, 44)
        Me.txtEmailUser.Name = "txtEmailUser"
        Me.txtEmailUser.Size = New System.Drawing.Size(220, 20)
        Me.txtEmailUser.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Password:"
        '
        'txtEmailPassword
        '
        Me.txtEmailPassword.Location = New System.Drawing.Point(104, 68)
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.Size = New System.Drawing.Size(220, 20)
        Me.txtEmailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailPassword.TabIndex = 5
        '
        'chkSecure
        '
        Me.chkSecure.Location = New System.Drawing.Point(104, 94)
        Me.chkSecure.Name = "chkSecure"
        Me.chkSecure.Size = New System.Drawing.Size(220, 20)
        Me.chkSecure.TabIndex = 6
        Me.chkSecure.Text = "Secure connection (SSL)"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(352, 116)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(90, 16)
        Me.Label52.TabIndex = 14
        Me.Label52.Text = "POP3 server:"
        '
        'txtPOP
        '
        Me.txtPOP.Location = New System.Drawing.Point(446, 112)
        Me.txtPOP.Name = "txtPOP"
        Me.txtPOP.Size = New System.Drawing.Size(234, 20)
        Me.txtPOP.TabIndex = 15
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(352, 140)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(90, 16)
        Me.Label53.TabIndex = 16
        Me.Label53.Text = "POP3 user:"
        '
        'txtEmailUser_Pop3
        '
        Me.txtEmailUser_Pop3.Location = New System.Drawing.Point(446, 136)
        Me.txtEmailUser_Pop3.Name = "txtEmailUser_Pop3"
        Me.txtEmailUser_Pop3.Size = New System.Drawing.Size(234, 20)
        Me.txtEmailUser_Pop3.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(352, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 16)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "POP3 password:"
        '
        'txtEmailPassword_POP3
        '
        Me.txtEmailPassword_POP3.Location = New System.Drawing.Point(446, 160)
        Me.txtEmailPassword_POP3.Name = "txtEmailPassword_POP3"
        Me.txtEmailPassword_POP3.Size = New System.Drawing.Size(234, 20)
        Me.txtEmailPassword_POP3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailPassword_POP3.TabIndex = 19
        '
        'chkLeavePOP
        '
        Me.chkLeavePOP.Location = New System.Drawing.Point(446, 186)
        Me.chkLeavePOP.Name = "chkLeavePOP"
        Me.chkLeavePOP.Size = New System.Drawing.Size(234, 20)
        Me.chkLeavePOP.TabIndex = 20
        Me.chkLeavePOP.Text = "Leave messages on the server"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(8, 224)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(88, 16)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "From address:"
        '
        'txtEmail_From
        '
        Me.txtEmail_From.Location = New System.Drawing.Point(96, 220)
        Me.txtEmail_From.Name = "txtEmail_From"
        Me.txtEmail_From.Size = New System.Drawing.Size(248, 20)
        Me.txtEmail_From.TabIndex = 22
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(352, 224)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(90, 16)
        Me.Label56.TabIndex = 23
        Me.Label56.Text = "Offline rows:"
        '
        'txtOfflineRows
        '
        Me.txtOfflineRows.Location = New System.Drawing.Point(446, 220)
        Me.txtOfflineRows.Name = "txtOfflineRows"
        Me.txtOfflineRows.Size = New System.Drawing.Size(60, 20)
        Me.txtOfflineRows.TabIndex = 24
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.HtmlEditor_Signature)
        Me.GroupBox15.Location = New System.Drawing.Point(8, 248)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(672, 190)
        Me.GroupBox15.TabIndex = 25
        Me.GroupBox15.Text = "Signature"
        '
        'HtmlEditor_Signature
        '
        Me.HtmlEditor_Signature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlEditor_Signature.Name = "HtmlEditor_Signature"
        Me.HtmlEditor_Signature.TabIndex = 0
        '
        'cmdEmailProfileSave
        '
        Me.cmdEmailProfileSave.Location = New System.Drawing.Point(8, 446)
        Me.cmdEmailProfileSave.Name = "cmdEmailProfileSave"
        Me.cmdEmailProfileSave.Size = New System.Drawing.Size(110, 23)
        Me.cmdEmailProfileSave.Enabled = False
        Me.cmdEmailProfileSave.ForeColor = System.Drawing.Color.Maroon
        Me.cmdEmailProfileSave.TabIndex = 26
        Me.cmdEmailProfileSave.Text = "&Save Profile"
        '
        'cmdEmailTest
        '
        Me.cmdEmailTest.Location = New System.Drawing.Point(124, 446)
        Me.cmdEmailTest.Name = "cmdEmailTest"
        Me.cmdEmailTest.Size = New System.Drawing.Size(110, 23)
        Me.cmdEmailTest.TabIndex = 27
        Me.cmdEmailTest.Text = "&Test Settings"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.rdoQuote_Decimal_4)
        Me.GroupBox16.Controls.Add(Me.rdoQuote_Decimal_2)
        Me.GroupBox16.Controls.Add(Me.rdoQuote_Decimal_1)
        Me.GroupBox16.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.Text = "Decimal places"
        '
        'rdoQuote_Decimal_1
        '
        Me.rdoQuote_Decimal_1.Location = New System.Drawing.Point(12, 20)
        Me.rdoQuote_Decimal_1.Name = "rdoQuote_Decimal_1"
        Me.rdoQuote_Decimal_1.Size = New System.Drawing.Size(150, 20)
        Me.rdoQuote_Decimal_1.TabIndex = 0
        Me.rdoQuote_Decimal_1.Text = "1"
        '
        'rdoQuote_Decimal_2
        '
        Me.rdoQuote_Decimal_2.Location = New System.Drawing.Point(12, 44)
        Me.rdoQuote_Decimal_2.Name = "rdoQuote_Decimal_2"
        Me.rdoQuote_Decimal_2.Size = New System.Drawing.Size(150, 20)
        Me.rdoQuote_Decimal_2.TabIndex = 1
        Me.rdoQuote_Decimal_2.Text = "2"
        '
        'rdoQuote_Decimal_4
        '
        Me.rdoQuote_Decimal_4.Location = New System.Drawing.Point(12, 68)
        Me.rdoQuote_Decimal_4.Name = "rdoQuote_Decimal_4"
        Me.rdoQuote_Decimal_4.Size = New System.Drawing.Size(150, 20)
        Me.rdoQuote_Decimal_4.TabIndex = 2
        Me.rdoQuote_Decimal_4.Text = "4"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.lblReminderText2)
        Me.GroupBox13.Controls.Add(Me.txtCalendarReminder)
        Me.GroupBox13.Controls.Add(Me.lblReminderText1)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_CalendarReminder)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_AttachPDF)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_ShowTotal)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_EmailReceipt)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_EmailCopy)
        Me.GroupBox13.Controls.Add(Me.chkMiscQuote_Tax)
        Me.GroupBox13.Location = New System.Drawing.Point(220, 8)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(460, 196)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.Text = "Sending quotes"
        '
        'chkMiscQuote_Tax
        '
        Me.chkMiscQuote_Tax.Location = New System.Drawing.Point(12, 20)
        Me.chkMiscQuote_Tax.Name = "chkMiscQuote_Tax"
        Me.chkMiscQuote_Tax.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_Tax.TabIndex = 0
        Me.chkMiscQuote_Tax.Text = "Include tax"
        '
        'chkMiscQuote_EmailCopy
        '
        Me.chkMiscQuote_EmailCopy.Location = New System.Drawing.Point(12, 44)
        Me.chkMiscQuote_EmailCopy.Name = "chkMiscQuote_EmailCopy"
        Me.chkMiscQuote_EmailCopy.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_EmailCopy.TabIndex = 1
        Me.chkMiscQuote_EmailCopy.Text = "Send me a copy of each e-mail"
        '
        'chkMiscQuote_EmailReceipt
        '
        Me.chkMiscQuote_EmailReceipt.Location = New System.Drawing.Point(12, 68)
        Me.chkMiscQuote_EmailReceipt.Name = "chkMiscQuote_EmailReceipt"
        Me.chkMiscQuote_EmailReceipt.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_EmailReceipt.TabIndex = 2
        Me.chkMiscQuote_EmailReceipt.Text = "Ask for a read receipt"
        '
        'chkMiscQuote_ShowTotal
        '
        Me.chkMiscQuote_ShowTotal.Location = New System.Drawing.Point(12, 92)
        Me.chkMiscQuote_ShowTotal.Name = "chkMiscQuote_ShowTotal"
        Me.chkMiscQuote_ShowTotal.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_ShowTotal.TabIndex = 3
        Me.chkMiscQuote_ShowTotal.Text = "Show the total"
        '
        'chkMiscQuote_AttachPDF
        '
        Me.chkMiscQuote_AttachPDF.Location = New System.Drawing.Point(12, 116)
        Me.chkMiscQuote_AttachPDF.Name = "chkMiscQuote_AttachPDF"
        Me.chkMiscQuote_AttachPDF.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_AttachPDF.TabIndex = 4
        Me.chkMiscQuote_AttachPDF.Text = "Attach a PDF copy"
        '
        'chkMiscQuote_CalendarReminder
        '
        Me.chkMiscQuote_CalendarReminder.Location = New System.Drawing.Point(12, 140)
        Me.chkMiscQuote_CalendarReminder.Name = "chkMiscQuote_CalendarReminder"
        Me.chkMiscQuote_CalendarReminder.Size = New System.Drawing.Size(300, 20)
        Me.chkMiscQuote_CalendarReminder.TabIndex = 5
        Me.chkMiscQuote_CalendarReminder.Text = "Calendar reminder"
        '
        'lblReminderText1
        '
        Me.lblReminderText1.Location = New System.Drawing.Point(30, 168)
        Me.lblReminderText1.Name = "lblReminderText1"
        Me.lblReminderText1.Size = New System.Drawing.Size(70, 16)
        Me.lblReminderText1.TabIndex = 6
        Me.lblReminderText1.Text = "Remind me"
        '
        'txtCalendarReminder
        '
        Me.txtCalendarReminder.Location = New System.Drawing.Point(104, 164)
        Me.txtCalendarReminder.Name = "txtCalendarReminder"
        Me.txtCalendarReminder.Size = New System.Drawing.Size(40, 20)
        Me.txtCalendarReminder.TabIndex = 7
        '
        'lblReminderText2
        '
        Me.lblReminderText2.Location = New System.Drawing.Point(150, 168)
        Me.lblReminderText2.Name = "lblReminderText2"
        Me.lblReminderText2.Size = New System.Drawing.Size(200, 16)
        Me.lblReminderText2.TabIndex = 8
        Me.lblReminderText2.Text = "days after sending"
        '
        'grpPrice
        '
        Me.grpPrice.Controls.Add(Me.rdoPriceBELSATEC)
        Me.grpPrice.Controls.Add(Me.rdoPriceRecondition)
        Me.grpPrice.Controls.Add(Me.rdoPriceGWC)
        Me.grpPrice.Controls.Add(Me.rdoPriceNew)
        Me.grpPrice.Controls.Add(Me.rdoPrice1)
        Me.grpPrice.Location = New System.Drawing.Point(8, 8)
        Me.grpPrice.Name = "grpPrice"
        Me.grpPrice.Size = New System.Drawing.Size(200, 148)
        Me.grpPrice.TabIndex = 0
        Me.grpPrice.Text = "Default inventory price"
        '
        'rdoPrice1
        '
        Me.rdoPrice1.Location = New System.Drawing.Point(12, 20)
        Me.rdoPrice1.Name = "rdoPrice1"
        Me.rdoPrice1.Size = New System.Drawing.Size(170, 20)
        Me.rdoPrice1.TabIndex = 0
        Me.rdoPrice1.Text = "Price 1"
        '
        'rdoPriceNew
        '
        Me.rdoPriceNew.Location = New System.Drawing.Point(12, 44)
        Me.rdoPriceNew.Name = "rdoPriceNew"
        Me.rdoPriceNew.Size = New System.Drawing.Size(170, 20)
        Me.rdoPriceNew.TabIndex = 1
        Me.rdoPriceNew.Text = "New"
        '
        'rdoPriceGWC
        '
        Me.rdoPriceGWC.Location = New System.Drawing.Point(12, 68)
        Me.rdoPriceGWC.Name = "rdoPriceGWC"
        Me.rdoPriceGWC.Size = New System.Drawing.Size(170, 20)
        Me.rdoPriceGWC.TabIndex = 2
        Me.rdoPriceGWC.Text = "GWC"
        '
        'rdoPriceRecondition
        '
        Me.rdoPriceRecondition.Location = New System.Drawing.Point(12, 92)
        Me.rdoPriceRecondition.Name = "rdoPriceRecondition"
        Me.rdoPriceRecondition.Size = New System.Drawing.Size(170, 20)
        Me.rdoPriceRecondition.TabIndex = 3
        Me.rdoPriceRecondition.Text = "Reconditioned"
        '
        'rdoPriceBELSATEC
        '
        Me.rdoPriceBELSATEC.Location = New System.Drawing.Point(12, 116)
        Me.rdoPriceBELSATEC.Name = "rdoPriceBELSATEC"
        Me.rdoPriceBELSATEC.Size = New System.Drawing.Size(170, 20)
        Me.rdoPriceBELSATEC.Visible = False
        Me.rdoPriceBELSATEC.TabIndex = 4
        Me.rdoPriceBELSATEC.Text = "BELSATEC"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.txtPrice4)
        Me.GroupBox12.Controls.Add(Me.Label48)
        Me.GroupBox12.Controls.Add(Me.txtPrice3)
        Me.GroupBox12.Controls.Add(Me.Label47)
        Me.GroupBox12.Controls.Add(Me.txtPrice2)
        Me.GroupBox12.Controls.Add(Me.Label46)
        Me.GroupBox12.Controls.Add(Me.txtPrice1)
        Me.GroupBox12.Controls.Add(Me.Label45)
        Me.GroupBox12.Location = New System.Drawing.Point(220, 8)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(460, 148)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.Text = "Price labels"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(12, 24)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(70, 16)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Price 1:"
        '
        'txtPrice1
        '
        Me.txtPrice1.Location = New System.Drawing.Point(86, 20)
        Me.txtPrice1.Name = "txtPrice1"
        Me.txtPrice1.Size = New System.Drawing.Size(200, 20)
        Me.txtPrice1.TabIndex = 1
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(12, 52)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(70, 16)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = "Price 2:"
        '
        'txtPrice2
        '
        Me.txtPrice2.Location = New System.Drawing.Point(86, 48)
        Me.txtPrice2.Name = "txtPrice2"
        Me.txtPrice2.Size = New System.Drawing.Size(200, 20)
        Me.txtPrice2.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(12, 80)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(70, 16)
        Me.Label47.TabIndex = 4
        Me.Label47.Text = "Price 3:"
        '
        'txtPrice3
        '
        Me.txtPrice3.Location = New System.Drawing.Point(86, 76)
        Me.txtPrice3.Name = "txtPrice3"
        Me.txtPrice3.Size = New System.Drawing.Size(200, 20)
        Me.txtPrice3.TabIndex = 5
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(12, 108)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(70, 16)
        Me.Label48.TabIndex = 6
        Me.Label48.Text = "Price 4:"
        '
        'txtPrice4
        '
        Me.txtPrice4.Location = New System.Drawing.Point(86, 104)
        Me.txtPrice4.Name = "txtPrice4"
        Me.txtPrice4.Size = New System.Drawing.Size(200, 20)
        Me.txtPrice4.TabIndex = 7
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 168)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(300, 16)
        Me.Label50.TabIndex = 2
        Me.Label50.Text = "Additional freight (one box only):"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 192)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "1:"
        '
        'txtFreight1
        '
        Me.txtFreight1.Location = New System.Drawing.Point(30, 188)
        Me.txtFreight1.Name = "txtFreight1"
        Me.txtFreight1.Size = New System.Drawing.Size(80, 20)
        Me.txtFreight1.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(120, 192)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 16)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "2:"
        '
        'txtFreight2
        '
        Me.txtFreight2.Location = New System.Drawing.Point(142, 188)
        Me.txtFreight2.Name = "txtFreight2"
        Me.txtFreight2.Size = New System.Drawing.Size(80, 20)
        Me.txtFreight2.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(232, 192)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 16)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "3:"
        '
        'txtFreight3
        '
        Me.txtFreight3.Location = New System.Drawing.Point(254, 188)
        Me.txtFreight3.Name = "txtFreight3"
        Me.txtFreight3.Size = New System.Drawing.Size(80, 20)
        Me.txtFreight3.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(344, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 16)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "4:"
        '
        'txtFreight4
        '
        Me.txtFreight4.Location = New System.Drawing.Point(366, 188)
        Me.txtFreight4.Name = "txtFreight4"
        Me.txtFreight4.Size = New System.Drawing.Size(80, 20)
        Me.txtFreight4.TabIndex = 10
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(460, 192)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(80, 16)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "Freight label:"
        '
        'txtQuote_CostPercent
        '
        Me.txtQuote_CostPercent.Location = New System.Drawing.Point(544, 188)
        Me.txtQuote_CostPercent.Name = "txtQuote_CostPercent"
        Me.txtQuote_CostPercent.Size = New System.Drawing.Size(136, 20)
        Me.txtQuote_CostPercent.TabIndex = 12
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, 222)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(300, 16)
        Me.Label49.TabIndex = 13
        Me.Label49.Text = "Price modifiers:"
        '
        'C1TrueDBGrid_PriceMods
        '
        Me.C1TrueDBGrid_PriceMods.Location = New System.Drawing.Point(8, 240)
        Me.C1TrueDBGrid_PriceMods.Name = "C1TrueDBGrid_PriceMods"
        Me.C1TrueDBGrid_PriceMods.Size = New System.Drawing.Size(672, 230)
        Me.C1TrueDBGrid_PriceMods.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1TrueDBGrid_PriceMods.TabIndex = 14
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 12)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(70, 16)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Template:"
        '
        'cboQuoteTemplate
        '
        Me.cboQuoteTemplate.Location = New System.Drawing.Point(82, 8)
        Me.cboQuoteTemplate.Name = "cboQuoteTemplate"
        Me.cboQuoteTemplate.Size = New System.Drawing.Size(240, 21)
        Me.cboQuoteTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuoteTemplate.TabIndex = 1
        '
        'pictCopyTemplateInfo
        '
        Me.pictCopyTemplateInfo.Location = New System.Drawing.Point(328, 8)
        Me.pictCopyTemplateInfo.Name = "pictCopyTemplateInfo"
        Me.pictCopyTemplateInfo.Size = New System.Drawing.Size(21, 21)
        Me.pictCopyTemplateInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictCopyTemplateInfo.Image = CType(resources.GetObject("pictCopyTemplateInfo.Image"), System.Drawing.Image)
        Me.pictCopyTemplateInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictCopyTemplateInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictCopyTemplateInfo.TabIndex = 2
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtQuoteWebsite)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.txtQuoteEmail)
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Controls.Add(Me.txtQuoteFax)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.txtQuotePhone)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.txtQuoteZip)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.txtQuoteState)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.txtQuoteCity)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.txtQuoteAddress)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.txtQuoteCompany)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 36)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(340, 256)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.Text = "Company"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 16)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Company:"
        '
        'txtQuoteCompany
        '
        Me.txtQuoteCompany.Location = New System.Drawing.Point(84, 22)
        Me.txtQuoteCompany.Name = "txtQuoteCompany"
        Me.txtQuoteCompany.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteCompany.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 51)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 16)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Address:"
        '
        'txtQuoteAddress
        '
        Me.txtQuoteAddress.Location = New System.Drawing.Point(84, 47)
        Me.txtQuoteAddress.Name = "txtQuoteAddress"
        Me.txtQuoteAddress.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteAddress.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 16)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "City:"
        '
        'txtQuoteCity
        '
        Me.txtQuoteCity.Location = New System.Drawing.Point(84, 72)
        Me.txtQuoteCity.Name = "txtQuoteCity"
        Me.txtQuoteCity.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteCity.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 101)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "State:"
        '
        'txtQuoteState
        '
        Me.txtQuoteState.Location = New System.Drawing.Point(84, 97)
        Me.txtQuoteState.Name = "txtQuoteState"
        Me.txtQuoteState.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteState.TabIndex = 7
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(10, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 16)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "Zip:"
        '
        'txtQuoteZip
        '
        Me.txtQuoteZip.Location = New System.Drawing.Point(84, 122)
        Me.txtQuoteZip.Name = "txtQuoteZip"
        Me.txtQuoteZip.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteZip.TabIndex = 9
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 151)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(70, 16)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Phone:"
        '
        'txtQuotePhone
        '
        Me.txtQuotePhone.Location = New System.Drawing.Point(84, 147)
        Me.txtQuotePhone.Name = "txtQuotePhone"
        Me.txtQuotePhone.Size = New System.Drawing.Size(244, 20)
        Me.txtQuotePhone.TabIndex = 11
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(10, 176)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(70, 16)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Fax:"
        '
        'txtQuoteFax
        '
        Me.txtQuoteFax.Location = New System.Drawing.Point(84, 172)
        Me.txtQuoteFax.Name = "txtQuoteFax"
        Me.txtQuoteFax.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteFax.TabIndex = 13
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(10, 201)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 16)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "E-mail:"
        '
        'txtQuoteEmail
        '
        Me.txtQuoteEmail.Location = New System.Drawing.Point(84, 197)
        Me.txtQuoteEmail.Name = "txtQuoteEmail"
        Me.txtQuoteEmail.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteEmail.TabIndex = 15
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(10, 226)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 16)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Website:"
        '
        'txtQuoteWebsite
        '
        Me.txtQuoteWebsite.Location = New System.Drawing.Point(84, 222)
        Me.txtQuoteWebsite.Name = "txtQuoteWebsite"
        Me.txtQuoteWebsite.Size = New System.Drawing.Size(244, 20)
        Me.txtQuoteWebsite.TabIndex = 17
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(354, 12)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(140, 16)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "Copy the template"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(360, 40)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 16)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Logo:"
        '
        'pictQuoteLogo
        '
        Me.pictQuoteLogo.Location = New System.Drawing.Point(360, 58)
        Me.pictQuoteLogo.Name = "pictQuoteLogo"
        Me.pictQuoteLogo.Size = New System.Drawing.Size(320, 102)
        Me.pictQuoteLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuoteLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictQuoteLogo.TabIndex = 6
        '
        'cmdQuoteBrowse
        '
        Me.cmdQuoteBrowse.Location = New System.Drawing.Point(360, 166)
        Me.cmdQuoteBrowse.Name = "cmdQuoteBrowse"
        Me.cmdQuoteBrowse.Size = New System.Drawing.Size(80, 23)
        Me.cmdQuoteBrowse.TabIndex = 7
        Me.cmdQuoteBrowse.Text = "&Browse..."
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(450, 170)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(44, 16)
        Me.Label58.TabIndex = 8
        Me.Label58.Text = "Width:"
        '
        'txtLogo_Width
        '
        Me.txtLogo_Width.Location = New System.Drawing.Point(496, 166)
        Me.txtLogo_Width.Name = "txtLogo_Width"
        Me.txtLogo_Width.Size = New System.Drawing.Size(50, 20)
        Me.txtLogo_Width.TabIndex = 9
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(556, 170)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(48, 16)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "Height:"
        '
        'txtLogo_Height
        '
        Me.txtLogo_Height.Location = New System.Drawing.Point(606, 166)
        Me.txtLogo_Height.Name = "txtLogo_Height"
        Me.txtLogo_Height.Size = New System.Drawing.Size(50, 20)
        Me.txtLogo_Height.TabIndex = 11
        '
        'rdo_EmbedLogoImageYes
        '
        Me.rdo_EmbedLogoImageYes.Location = New System.Drawing.Point(360, 198)
        Me.rdo_EmbedLogoImageYes.Name = "rdo_EmbedLogoImageYes"
        Me.rdo_EmbedLogoImageYes.Size = New System.Drawing.Size(150, 20)
        Me.rdo_EmbedLogoImageYes.TabIndex = 12
        Me.rdo_EmbedLogoImageYes.Text = "Embed the logo"
        '
        'rdo_EmbedLogoImageNo
        '
        Me.rdo_EmbedLogoImageNo.Location = New System.Drawing.Point(514, 198)
        Me.rdo_EmbedLogoImageNo.Name = "rdo_EmbedLogoImageNo"
        Me.rdo_EmbedLogoImageNo.Size = New System.Drawing.Size(160, 20)
        Me.rdo_EmbedLogoImageNo.TabIndex = 13
        Me.rdo_EmbedLogoImageNo.Text = "Link to the logo"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(360, 228)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 16)
        Me.Label29.TabIndex = 14
        Me.Label29.Text = "Logo link:"
        '
        'txtEmbedLogoImageLink
        '
        Me.txtEmbedLogoImageLink.Location = New System.Drawing.Point(444, 224)
        Me.txtEmbedLogoImageLink.Name = "txtEmbedLogoImageLink"
        Me.txtEmbedLogoImageLink.Size = New System.Drawing.Size(236, 20)
        Me.txtEmbedLogoImageLink.TabIndex = 15
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Location = New System.Drawing.Point(8, 300)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.Size = New System.Drawing.Size(672, 172)
        Me.TabControl2.TabIndex = 16
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.txtquoteHeader)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(664, 146)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Header"
        '
        'txtquoteHeader
        '
        Me.txtquoteHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtquoteHeader.Name = "txtquoteHeader"
        Me.txtquoteHeader.Multiline = True
        Me.txtquoteHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteHeader.TabIndex = 0
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.txtquoteFooter)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(664, 146)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Footer"
        '
        'txtquoteFooter
        '
        Me.txtquoteFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtquoteFooter.Name = "txtquoteFooter"
        Me.txtquoteFooter.Multiline = True
        Me.txtquoteFooter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteFooter.TabIndex = 0
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.txtquoteSignature)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(664, 146)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "Signature"
        '
        'txtquoteSignature
        '
        Me.txtquoteSignature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtquoteSignature.Name = "txtquoteSignature"
        Me.txtquoteSignature.Multiline = True
        Me.txtquoteSignature.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteSignature.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Button3)
        Me.GroupBox9.Controls.Add(Me.txtPictureStartPath)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(672, 56)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.Text = "Default picture folder"
        '
        'txtPictureStartPath
        '
        Me.txtPictureStartPath.Location = New System.Drawing.Point(12, 22)
        Me.txtPictureStartPath.Name = "txtPictureStartPath"
        Me.txtPictureStartPath.Size = New System.Drawing.Size(560, 20)
        Me.txtPictureStartPath.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(580, 20)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 23)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Browse..."
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Button5)
        Me.GroupBox14.Controls.Add(Me.txtPictureImageShared_Online)
        Me.GroupBox14.Controls.Add(Me.Label32)
        Me.GroupBox14.Controls.Add(Me.Button4)
        Me.GroupBox14.Controls.Add(Me.txtPictureImageShared)
        Me.GroupBox14.Controls.Add(Me.Label31)
        Me.GroupBox14.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(672, 84)
        Me.GroupBox14.TabIndex = 1
        Me.GroupBox14.Text = "Shared picture folders"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(12, 26)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(60, 16)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Local:"
        '
        'txtPictureImageShared
        '
        Me.txtPictureImageShared.Location = New System.Drawing.Point(76, 22)
        Me.txtPictureImageShared.Name = "txtPictureImageShared"
        Me.txtPictureImageShared.Size = New System.Drawing.Size(496, 20)
        Me.txtPictureImageShared.TabIndex = 1
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(580, 20)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 23)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Browse..."
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(12, 54)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(60, 16)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Online:"
        '
        'txtPictureImageShared_Online
        '
        Me.txtPictureImageShared_Online.Location = New System.Drawing.Point(76, 50)
        Me.txtPictureImageShared_Online.Name = "txtPictureImageShared_Online"
        Me.txtPictureImageShared_Online.Size = New System.Drawing.Size(496, 20)
        Me.txtPictureImageShared_Online.TabIndex = 4
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(580, 48)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(80, 23)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "Browse..."
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtLargeImage_Width)
        Me.GroupBox10.Controls.Add(Me.Label38)
        Me.GroupBox10.Controls.Add(Me.txtLargeImage_Height)
        Me.GroupBox10.Controls.Add(Me.Label37)
        Me.GroupBox10.Controls.Add(Me.rdo_LargeImageNo)
        Me.GroupBox10.Controls.Add(Me.rdo_LargeImageYes)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.txtThumbNail_Width)
        Me.GroupBox10.Controls.Add(Me.Label34)
        Me.GroupBox10.Controls.Add(Me.txtThumbNail_Height)
        Me.GroupBox10.Controls.Add(Me.Label33)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 164)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(672, 110)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.Text = "Quote pictures"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(12, 26)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 16)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Thumbnail height:"
        '
        'txtThumbNail_Height
        '
        Me.txtThumbNail_Height.Location = New System.Drawing.Point(136, 22)
        Me.txtThumbNail_Height.Name = "txtThumbNail_Height"
        Me.txtThumbNail_Height.Size = New System.Drawing.Size(50, 20)
        Me.txtThumbNail_Height.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(200, 26)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(50, 16)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "width:"
        '
        'txtThumbNail_Width
        '
        Me.txtThumbNail_Width.Location = New System.Drawing.Point(254, 22)
        Me.txtThumbNail_Width.Name = "txtThumbNail_Width"
        Me.txtThumbNail_Width.Size = New System.Drawing.Size(50, 20)
        Me.txtThumbNail_Width.TabIndex = 3
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(12, 54)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 16)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Large images:"
        '
        'rdo_LargeImageYes
        '
        Me.rdo_LargeImageYes.Location = New System.Drawing.Point(136, 52)
        Me.rdo_LargeImageYes.Name = "rdo_LargeImageYes"
        Me.rdo_LargeImageYes.Size = New System.Drawing.Size(60, 20)
        Me.rdo_LargeImageYes.TabIndex = 5
        Me.rdo_LargeImageYes.Text = "Yes"
        '
        'rdo_LargeImageNo
        '
        Me.rdo_LargeImageNo.Location = New System.Drawing.Point(200, 52)
        Me.rdo_LargeImageNo.Name = "rdo_LargeImageNo"
        Me.rdo_LargeImageNo.Size = New System.Drawing.Size(60, 20)
        Me.rdo_LargeImageNo.TabIndex = 6
        Me.rdo_LargeImageNo.Text = "No"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(12, 82)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(120, 16)
        Me.Label37.TabIndex = 7
        Me.Label37.Text = "Large image height:"
        '
        'txtLargeImage_Height
        '
        Me.txtLargeImage_Height.Location = New System.Drawing.Point(136, 78)
        Me.txtLargeImage_Height.Name = "txtLargeImage_Height"
        Me.txtLargeImage_Height.Size = New System.Drawing.Size(50, 20)
        Me.txtLargeImage_Height.TabIndex = 8
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(200, 82)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(50, 16)
        Me.Label38.TabIndex = 9
        Me.Label38.Text = "width:"
        '
        'txtLargeImage_Width
        '
        Me.txtLargeImage_Width.Location = New System.Drawing.Point(254, 78)
        Me.txtLargeImage_Width.Name = "txtLargeImage_Width"
        Me.txtLargeImage_Width.Size = New System.Drawing.Size(50, 20)
        Me.txtLargeImage_Width.TabIndex = 10
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lblRemoteAliasMapping2)
        Me.GroupBox6.Controls.Add(Me.txtNetworkRemoteMapping)
        Me.GroupBox6.Controls.Add(Me.lblRemoteAliasMapping)
        Me.GroupBox6.Controls.Add(Me.txtNetworkRemoteServer)
        Me.GroupBox6.Controls.Add(Me.lblRemoteServer)
        Me.GroupBox6.Controls.Add(Me.label_DBOnline)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Controls.Add(Me.txtNetworkPath)
        Me.GroupBox6.Controls.Add(Me.Label40)
        Me.GroupBox6.Controls.Add(Me.Button1)
        Me.GroupBox6.Controls.Add(Me.txtLocalPath)
        Me.GroupBox6.Controls.Add(Me.Label39)
        Me.GroupBox6.Controls.Add(Me.rdoDB_Internet)
        Me.GroupBox6.Controls.Add(Me.rdoDB_Remote)
        Me.GroupBox6.Controls.Add(Me.rdoDB_Local)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(672, 196)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.Text = "Database location"
        '
        'rdoDB_Local
        '
        Me.rdoDB_Local.Location = New System.Drawing.Point(12, 20)
        Me.rdoDB_Local.Name = "rdoDB_Local"
        Me.rdoDB_Local.Size = New System.Drawing.Size(100, 20)
        Me.rdoDB_Local.TabIndex = 0
        Me.rdoDB_Local.Text = "Local"
        '
        'rdoDB_Remote
        '
        Me.rdoDB_Remote.Location = New System.Drawing.Point(116, 20)
        Me.rdoDB_Remote.Name = "rdoDB_Remote"
        Me.rdoDB_Remote.Size = New System.Drawing.Size(130, 20)
        Me.rdoDB_Remote.TabIndex = 1
        Me.rdoDB_Remote.Text = "Remote server"
        '
        'rdoDB_Internet
        '
        Me.rdoDB_Internet.Location = New System.Drawing.Point(250, 20)
        Me.rdoDB_Internet.Name = "rdoDB_Internet"
        Me.rdoDB_Internet.Size = New System.Drawing.Size(100, 20)
        Me.rdoDB_Internet.TabIndex = 2
        Me.rdoDB_Internet.Text = "Internet"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(12, 54)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(124, 16)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "Local data folder:"
        '
        'txtLocalPath
        '
        Me.txtLocalPath.Location = New System.Drawing.Point(140, 50)
        Me.txtLocalPath.Name = "txtLocalPath"
        Me.txtLocalPath.Size = New System.Drawing.Size(432, 20)
        Me.txtLocalPath.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(580, 48)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Browse..."
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(12, 82)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(124, 16)
        Me.Label40.TabIndex = 6
        Me.Label40.Text = "Network data folder:"
        '
        'txtNetworkPath
        '
        Me.txtNetworkPath.Location = New System.Drawing.Point(140, 78)
        Me.txtNetworkPath.Name = "txtNetworkPath"
        Me.txtNetworkPath.Size = New System.Drawing.Size(432, 20)
        Me.txtNetworkPath.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(580, 76)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Browse..."
        '
        'label_DBOnline
        '
        Me.label_DBOnline.Location = New System.Drawing.Point(140, 102)
        Me.label_DBOnline.Name = "label_DBOnline"
        Me.label_DBOnline.Size = New System.Drawing.Size(432, 16)
        Me.label_DBOnline.Visible = False
        Me.label_DBOnline.TabIndex = 9
        Me.label_DBOnline.Text = ""
        '
        'lblRemoteServer
        '
        Me.lblRemoteServer.Location = New System.Drawing.Point(12, 128)
        Me.lblRemoteServer.Name = "lblRemoteServer"
        Me.lblRemoteServer.Size = New System.Drawing.Size(124, 16)
        Me.lblRemoteServer.Visible = False
        Me.lblRemoteServer.TabIndex = 10
        Me.lblRemoteServer.Text = "Server name:"
        '
        'txtNetworkRemoteServer
        '
        Me.txtNetworkRemoteServer.Location = New System.Drawing.Point(140, 124)
        Me.txtNetworkRemoteServer.Name = "txtNetworkRemoteServer"
        Me.txtNetworkRemoteServer.Size = New System.Drawing.Size(200, 20)
        Me.txtNetworkRemoteServer.Visible = False
        Me.txtNetworkRemoteServer.TabIndex = 11
        '
        'lblRemoteAliasMapping
        '
        Me.lblRemoteAliasMapping.Location = New System.Drawing.Point(12, 158)
        Me.lblRemoteAliasMapping.Name = "lblRemoteAliasMapping"
        Me.lblRemoteAliasMapping.Size = New System.Drawing.Size(124, 16)
        Me.lblRemoteAliasMapping.Visible = False
        Me.lblRemoteAliasMapping.TabIndex = 12
        Me.lblRemoteAliasMapping.Text = "Mapped drive:"
        '
        'txtNetworkRemoteMapping
        '
        Me.txtNetworkRemoteMapping.Location = New System.Drawing.Point(140, 154)
        Me.txtNetworkRemoteMapping.Name = "txtNetworkRemoteMapping"
        Me.txtNetworkRemoteMapping.Size = New System.Drawing.Size(50, 20)
        Me.txtNetworkRemoteMapping.Visible = False
        Me.txtNetworkRemoteMapping.TabIndex = 13
        '
        'lblRemoteAliasMapping2
        '
        Me.lblRemoteAliasMapping2.Location = New System.Drawing.Point(196, 158)
        Me.lblRemoteAliasMapping2.Name = "lblRemoteAliasMapping2"
        Me.lblRemoteAliasMapping2.Size = New System.Drawing.Size(400, 16)
        Me.lblRemoteAliasMapping2.Visible = False
        Me.lblRemoteAliasMapping2.TabIndex = 14
        Me.lblRemoteAliasMapping2.Text = "(the drive the server's data folder is mapped to)"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.optOffline)
        Me.GroupBox5.Controls.Add(Me.optOnline)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 212)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(672, 56)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.Text = "Work online or offline"
        '
        'optOnline
        '
        Me.optOnline.Location = New System.Drawing.Point(12, 22)
        Me.optOnline.Name = "optOnline"
        Me.optOnline.Size = New System.Drawing.Size(100, 20)
        Me.optOnline.TabIndex = 0
        Me.optOnline.Text = "Online"
        '
        'optOffline
        '
        Me.optOffline.Location = New System.Drawing.Point(116, 22)
        Me.optOffline.Name = "optOffline"
        Me.optOffline.Size = New System.Drawing.Size(100, 20)
        Me.optOffline.TabIndex = 1
        Me.optOffline.Text = "Offline"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 8)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(672, 16)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Users and their passwords (the Administrator column gives full rights):"
        '
        'grdUserAdmin
        '
        Me.grdUserAdmin.Location = New System.Drawing.Point(8, 28)
        Me.grdUserAdmin.Name = "grdUserAdmin"
        Me.grdUserAdmin.Size = New System.Drawing.Size(672, 444)
        Me.grdUserAdmin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdUserAdmin.DataMember = ""
        Me.grdUserAdmin.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdUserAdmin.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 16)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "List:"
        '
        'cboLookup
        '
        Me.cboLookup.Location = New System.Drawing.Point(52, 8)
        Me.cboLookup.Name = "cboLookup"
        Me.cboLookup.Size = New System.Drawing.Size(300, 21)
        Me.cboLookup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLookup.TabIndex = 1
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(360, 12)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(320, 16)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "Changes are saved when another list is picked."
        '
        'grdLookup
        '
        Me.grdLookup.Location = New System.Drawing.Point(8, 36)
        Me.grdLookup.Name = "grdLookup"
        Me.grdLookup.Size = New System.Drawing.Size(672, 436)
        Me.grdLookup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdLookup.DataMember = ""
        Me.grdLookup.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdLookup.TabIndex = 3
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtFTPFolder)
        Me.GroupBox11.Controls.Add(Me.Label61)
        Me.GroupBox11.Controls.Add(Me.txtFTPPassword)
        Me.GroupBox11.Controls.Add(Me.Label60)
        Me.GroupBox11.Controls.Add(Me.txtFTPUser)
        Me.GroupBox11.Controls.Add(Me.Label59)
        Me.GroupBox11.Controls.Add(Me.txtFTPAddress)
        Me.GroupBox11.Controls.Add(Me.Label44)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(420, 140)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.Text = "FTP upload"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(12, 26)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(70, 16)
        Me.Label44.TabIndex = 0
        Me.Label44.Text = "Address:"
        '
        'txtFTPAddress
        '
        Me.txtFTPAddress.Location = New System.Drawing.Point(86, 22)
        Me.txtFTPAddress.Name = "txtFTPAddress"
        Me.txtFTPAddress.Size = New System.Drawing.Size(320, 20)
        Me.txtFTPAddress.TabIndex = 1
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(12, 54)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(70, 16)
        Me.Label59.TabIndex = 2
        Me.Label59.Text = "User:"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(86, 50)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPUser.TabIndex = 3
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(12, 82)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(70, 16)
        Me.Label60.TabIndex = 4
        Me.Label60.Text = "Password:"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(86, 78)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.TabIndex = 5
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(12, 110)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(70, 16)
        Me.Label61.TabIndex = 6
        Me.Label61.Text = "Folder:"
        '
        'txtFTPFolder
        '
        Me.txtFTPFolder.Location = New System.Drawing.Point(86, 106)
        Me.txtFTPFolder.Name = "txtFTPFolder"
        Me.txtFTPFolder.Size = New System.Drawing.Size(320, 20)
        Me.txtFTPFolder.TabIndex = 7
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.lblAdminRegister)
        Me.GroupBox8.Controls.Add(Me.txtAdminRegister4)
        Me.GroupBox8.Controls.Add(Me.txtAdminRegister3)
        Me.GroupBox8.Controls.Add(Me.txtAdminRegister2)
        Me.GroupBox8.Controls.Add(Me.txtAdminRegister1)
        Me.GroupBox8.Controls.Add(Me.Label12)
        Me.GroupBox8.Controls.Add(Me.txtAdminRegisterName)
        Me.GroupBox8.Controls.Add(Me.Label62)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(520, 132)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.Text = "Registration"
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(12, 26)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(60, 16)
        Me.Label62.TabIndex = 0
        Me.Label62.Text = "Name:"
        '
        'txtAdminRegisterName
        '
        Me.txtAdminRegisterName.Location = New System.Drawing.Point(76, 22)
        Me.txtAdminRegisterName.Name = "txtAdminRegisterName"
        Me.txtAdminRegisterName.Size = New System.Drawing.Size(430, 20)
        Me.txtAdminRegisterName.ReadOnly = True
        Me.txtAdminRegisterName.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 54)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Key:"
        '
        'txtAdminRegister1
        '
        Me.txtAdminRegister1.Location = New System.Drawing.Point(76, 50)
        Me.txtAdminRegister1.Name = "txtAdminRegister1"
        Me.txtAdminRegister1.Size = New System.Drawing.Size(130, 20)
        Me.txtAdminRegister1.ReadOnly = True
        Me.txtAdminRegister1.TabIndex = 3
        '
        'txtAdminRegister2
        '
        Me.txtAdminRegister2.Location = New System.Drawing.Point(212, 50)
        Me.txtAdminRegister2.Name = "txtAdminRegister2"
        Me.txtAdminRegister2.Size = New System.Drawing.Size(96, 20)
        Me.txtAdminRegister2.ReadOnly = True
        Me.txtAdminRegister2.TabIndex = 4
        '
        'txtAdminRegister3
        '
        Me.txtAdminRegister3.Location = New System.Drawing.Point(314, 50)
        Me.txtAdminRegister3.Name = "txtAdminRegister3"
        Me.txtAdminRegister3.Size = New System.Drawing.Size(96, 20)
        Me.txtAdminRegister3.ReadOnly = True
        Me.txtAdminRegister3.TabIndex = 5
        '
        'txtAdminRegister4
        '
        Me.txtAdminRegister4.Location = New System.Drawing.Point(416, 50)
        Me.txtAdminRegister4.Name = "txtAdminRegister4"
        Me.txtAdminRegister4.Size = New System.Drawing.Size(90, 20)
        Me.txtAdminRegister4.ReadOnly = True
        Me.txtAdminRegister4.TabIndex = 6
        '
        'lblAdminRegister
        '
        Me.lblAdminRegister.Location = New System.Drawing.Point(76, 80)
        Me.lblAdminRegister.Name = "lblAdminRegister"
        Me.lblAdminRegister.Size = New System.Drawing.Size(430, 16)
        Me.lblAdminRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdminRegister.TabIndex = 7
        Me.lblAdminRegister.Text = "Trial Version"
        Me.ToolTip1.SetToolTip(Me.pictEmailProfileAdd, "Add an e-mail profile")
        Me.ToolTip1.SetToolTip(Me.pictEmailProfileEdit, "Edit the e-mail profile")
        Me.ToolTip1.SetToolTip(Me.pictEmailProfileDelete, "Delete the e-mail profile")
        Me.ToolTip1.SetToolTip(Me.pictCopyTemplateInfo, "Copy a template")
        '
        'AdsDataAdapter1
        '
        Me.AdsDataAdapter1.DeleteCommand = Me.adsDeleteCommand1
        Me.AdsDataAdapter1.InsertCommand = Me.adsInsertCommand1
        Me.AdsDataAdapter1.SelectCommand = Me.adsSelectCommand1
        Me.AdsDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "refQuotePriceMods", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("id", "id"), New System.Data.Common.DataColumnMapping("nCalc", "nCalc"), New System.Data.Common.DataColumnMapping("nPriceDiscount", "nPriceDiscount"), New System.Data.Common.DataColumnMapping("sPriceDescription", "sPriceDescription")})})
        Me.AdsDataAdapter1.UpdateCommand = Me.adsUpdateCommand1
        '
        'adsDeleteCommand1
        '
        Me.adsDeleteCommand1.CommandText = "DELETE FROM [refQuotePriceMods] WHERE ([id] = :p1 )"
        Me.adsDeleteCommand1.Connection = Me.AdsConnection2
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "id", System.Data.DataRowVersion.Original, Nothing))
        '
        'adsInsertCommand1
        '
        Me.adsInsertCommand1.CommandText = "INSERT INTO [refQuotePriceMods] ([nCalc], [nPriceDiscount], [sPriceDescription]) VALUES (:p1, :p2, :p3)"
        Me.adsInsertCommand1.Connection = Me.AdsConnection2
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nCalc", System.Data.DataRowVersion.Current, Nothing))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.Double, 8, System.Data.ParameterDirection.Input, True, CType(15, Byte), CType(0, Byte), "nPriceDiscount", System.Data.DataRowVersion.Current, Nothing))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 100, "sPriceDescription"))
        '
        'adsSelectCommand1
        '
        Me.adsSelectCommand1.CommandText = "SELECT id, nCalc, nPriceDiscount, sPriceDescription FROM refQuotePriceMods ORDER BY id"
        Me.adsSelectCommand1.Connection = Me.AdsConnection2
        '
        'adsUpdateCommand1
        '
        Me.adsUpdateCommand1.CommandText = "UPDATE [refQuotePriceMods] SET [nCalc] = :p1, [nPriceDiscount] = :p2, [sPriceDescription] = :p3 WHERE ([id] = :p4 )"
        Me.adsUpdateCommand1.Connection = Me.AdsConnection2
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nCalc", System.Data.DataRowVersion.Current, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.Double, 8, System.Data.ParameterDirection.Input, True, CType(15, Byte), CType(0, Byte), "nPriceDiscount", System.Data.DataRowVersion.Current, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 100, "sPriceDescription"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "id", System.Data.DataRowVersion.Original, Nothing))
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Logo"
        '
        'frmAdminSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(720, 556)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(736, 594)
        Me.Name = "frmAdminSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Admin Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.grpEmailServerSettings.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.grpPrice.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.pictEmailProfileAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictEmailProfileEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictEmailProfileDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBGrid_PriceMods, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictCopyTemplateInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictQuoteLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdUserAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
