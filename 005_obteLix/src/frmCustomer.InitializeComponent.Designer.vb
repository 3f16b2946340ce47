Partial Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the controls of the customer window: the toolbar, the customer's fields, the tabs
    ''' (dashboard with the activity grid, address, listed and wanted inventory, documents,
    ''' categories, user-defined fields) and the data adapters of the customers and their activity.
    ''' The text boxes that hold a combo's text for the customer row lie behind their combo.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.AdsConnection2 = New Advantage.Data.Provider.AdsConnection
        Me.AdsDataAdapter1 = New Advantage.Data.Provider.AdsDataAdapter
        Me.adsSelectCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsInsertCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsUpdateCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsDeleteCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.OleDbDataAdapter_CustActivity = New Advantage.Data.Provider.AdsDataAdapter
        Me.OleDbSelectCommand3 = New Advantage.Data.Provider.AdsCommand
        Me.OleDbDataAdapter_HistoryType = New Advantage.Data.Provider.AdsDataAdapter
        Me.C1Command1 = New C1.Win.C1Command.C1Command
        Me.C1Command2 = New C1.Win.C1Command.C1Command
        Me.C1Command3 = New C1.Win.C1Command.C1Command
        Me.C1Command4 = New C1.Win.C1Command.C1Command
        Me.C1Command5 = New C1.Win.C1Command.C1Command
        Me.C1Command6 = New C1.Win.C1Command.C1Command
        Me.C1Command7 = New C1.Win.C1Command.C1Command
        Me.C1Command8 = New C1.Win.C1Command.C1Command
        Me.C1Command9 = New C1.Win.C1Command.C1Command
        Me.C1cmd_FilterCustomer = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_FilterSearch = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.C1Sizer_Cust = New C1.Win.C1Sizer.C1Sizer
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtClientId = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtResults = New System.Windows.Forms.TextBox
        Me.txtOfflineStatus = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.txtResults1 = New System.Windows.Forms.TextBox
        Me.chkCustActive = New System.Windows.Forms.CheckBox
        Me.label_ClientName = New System.Windows.Forms.Label
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.cboPrefix = New System.Windows.Forms.ComboBox
        Me.txtClientName = New System.Windows.Forms.TextBox
        Me.pictClientFind = New System.Windows.Forms.PictureBox
        Me.label_Title = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.label_Company = New System.Windows.Forms.Label
        Me.cboCompany = New C1.Win.C1List.C1Combo
        Me.txtCompany1 = New System.Windows.Forms.TextBox
        Me.pictCompanyFind = New System.Windows.Forms.PictureBox
        Me.pictCompanyDelete = New System.Windows.Forms.PictureBox
        Me.label_Grouping = New System.Windows.Forms.Label
        Me.C1cboCustGrouping = New C1.Win.C1List.C1Combo
        Me.txtGrouping1 = New System.Windows.Forms.TextBox
        Me.pictGroupingFind = New System.Windows.Forms.PictureBox
        Me.pictGroupingDelete = New System.Windows.Forms.PictureBox
        Me.label_RefNum = New System.Windows.Forms.Label
        Me.txtRefNum = New System.Windows.Forms.TextBox
        Me.pictRefNum = New System.Windows.Forms.PictureBox
        Me.label_Email = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.pictEmailSelect = New System.Windows.Forms.PictureBox
        Me.pictEmailAdd = New System.Windows.Forms.PictureBox
        Me.pictEmailDelete = New System.Windows.Forms.PictureBox
        Me.pictEmailMaintain = New System.Windows.Forms.PictureBox
        Me.label_Website = New System.Windows.Forms.Label
        Me.txtWebsite = New System.Windows.Forms.TextBox
        Me.lblWebsite = New System.Windows.Forms.Label
        Me.pictWebsiteSelect = New System.Windows.Forms.PictureBox
        Me.pictWebsiteAdd = New System.Windows.Forms.PictureBox
        Me.pictWebsiteDelete = New System.Windows.Forms.PictureBox
        Me.pictWebsiteMaintain = New System.Windows.Forms.PictureBox
        Me.label_ContactBy = New System.Windows.Forms.Label
        Me.cboMethod = New System.Windows.Forms.ComboBox
        Me.lblUserDefined1 = New System.Windows.Forms.Label
        Me.txtUserDefined1 = New System.Windows.Forms.TextBox
        Me.pictUD1 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined2 = New System.Windows.Forms.Label
        Me.txtUserDefined2 = New System.Windows.Forms.TextBox
        Me.pictUD2 = New System.Windows.Forms.PictureBox
        Me.label_Phone = New System.Windows.Forms.Label
        Me.txtPhone = New C1.Win.C1Input.C1TextBox
        Me.label_Fax = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.label_PhoneMobile = New System.Windows.Forms.Label
        Me.txtPhoneMobile = New System.Windows.Forms.TextBox
        Me.label_Pager = New System.Windows.Forms.Label
        Me.txtPager = New System.Windows.Forms.TextBox
        Me.label_PhoneOther = New System.Windows.Forms.Label
        Me.txtPhoneOther = New System.Windows.Forms.TextBox
        Me.label_ContactType = New System.Windows.Forms.Label
        Me.cboContactType = New C1.Win.C1List.C1Combo
        Me.txtContactType2 = New System.Windows.Forms.TextBox
        Me.label_Stage = New System.Windows.Forms.Label
        Me.cboContactStage = New C1.Win.C1List.C1Combo
        Me.txtContactStage2 = New System.Windows.Forms.TextBox
        Me.label_Status = New System.Windows.Forms.Label
        Me.cboContactStatus = New C1.Win.C1List.C1Combo
        Me.txtContactStatus2 = New System.Windows.Forms.TextBox
        Me.label_SalesPerson = New System.Windows.Forms.Label
        Me.cboContact_SalesPerson = New C1.Win.C1List.C1Combo
        Me.txtContact_SalesPerson2 = New System.Windows.Forms.TextBox
        Me.label_LeadSource = New System.Windows.Forms.Label
        Me.cboContact_LeadSource = New C1.Win.C1List.C1Combo
        Me.txtContact_LeadSource2 = New System.Windows.Forms.TextBox
        Me.label_LastContact = New System.Windows.Forms.Label
        Me.txtLastContactDate = New System.Windows.Forms.TextBox
        Me.txtLastContactDate2 = New System.Windows.Forms.TextBox
        Me.label_NextContact = New System.Windows.Forms.Label
        Me.DateTimePicker2 = New LenientDateTimePicker
        Me.txtNextContactDate = New System.Windows.Forms.TextBox
        Me.DateTimePicker3 = New LenientDateTimePicker
        Me.txtDateTimePicker3 = New System.Windows.Forms.TextBox
        Me.pictNextContact_Calendar = New System.Windows.Forms.PictureBox
        Me.label_Tax = New System.Windows.Forms.Label
        Me.txtTax = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdNotes_DateStamp = New System.Windows.Forms.Button
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.tabCustMain2 = New Crownwood.DotNetMagic.Controls.TabControl
        Me.tabCustDash2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabInfo2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabListed2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabDocuments2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabCustCat2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabUD2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.panel_Cover = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.chk_HideActivityArea = New System.Windows.Forms.CheckBox
        Me.pictHistoryAdd = New System.Windows.Forms.PictureBox
        Me.pictHistoryView = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pictHistoryUndo = New System.Windows.Forms.PictureBox
        Me.C1True_FlexActivity = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.C1TrueDBDropdown_CustHistory = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.lstHistory = New System.Windows.Forms.ListView
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.Label14 = New System.Windows.Forms.Label
        Me.C1cboAddActivity_Type = New C1.Win.C1List.C1Combo
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_Subject = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Date_QuickAdd_Remind = New LenientDateTimePicker
        Me.Time_QuickAdd_Reminder = New LenientDateTimePicker
        Me.chk_ActivityAddCalendar = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_Details = New System.Windows.Forms.TextBox
        Me.cmdQuickAdd = New System.Windows.Forms.Button
        Me.label_Address1 = New System.Windows.Forms.Label
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.label_Address2 = New System.Windows.Forms.Label
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.label_City = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.label_State = New System.Windows.Forms.Label
        Me.C1cboState = New C1.Win.C1List.C1Combo
        Me.label_Zip = New System.Windows.Forms.Label
        Me.mskZip = New System.Windows.Forms.TextBox
        Me.label_Country = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.pictAddressMaintain = New System.Windows.Forms.PictureBox
        Me.chkBilling = New System.Windows.Forms.CheckBox
        Me.label_ShipLine1 = New System.Windows.Forms.Label
        Me.txtShipAddress1 = New System.Windows.Forms.TextBox
        Me.label_ShipLine2 = New System.Windows.Forms.Label
        Me.txtShipAddress2 = New System.Windows.Forms.TextBox
        Me.label_ShipCity = New System.Windows.Forms.Label
        Me.txtShipCity = New System.Windows.Forms.TextBox
        Me.label_ShipState = New System.Windows.Forms.Label
        Me.C1cboShipState = New C1.Win.C1List.C1Combo
        Me.label_ShipPostalCode = New System.Windows.Forms.Label
        Me.mskShipZip = New System.Windows.Forms.TextBox
        Me.label_ShipCountry = New System.Windows.Forms.Label
        Me.txtShipCountry = New System.Windows.Forms.TextBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.chkShipping = New System.Windows.Forms.CheckBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.lstOwnedInventory = New System.Windows.Forms.ListBox
        Me.pictListInventory = New System.Windows.Forms.PictureBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Label29 = New System.Windows.Forms.Label
        Me.pict_Add_Documents = New System.Windows.Forms.PictureBox
        Me.pict_Delete_Documents = New System.Windows.Forms.PictureBox
        Me.lstCustFiles = New System.Windows.Forms.ListView
        Me.treeCustomer = New System.Windows.Forms.TreeView
        Me.lblUserDefined3 = New System.Windows.Forms.Label
        Me.txtUserDefined3 = New System.Windows.Forms.TextBox
        Me.pictUD3 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined4 = New System.Windows.Forms.Label
        Me.txtUserDefined4 = New System.Windows.Forms.TextBox
        Me.pictUD4 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined5 = New System.Windows.Forms.Label
        Me.txtUserDefined5 = New System.Windows.Forms.TextBox
        Me.pictUD5 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined6 = New System.Windows.Forms.Label
        Me.txtUserDefined6 = New System.Windows.Forms.TextBox
        Me.pictUD6 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined7 = New System.Windows.Forms.Label
        Me.txtUserDefined7 = New System.Windows.Forms.TextBox
        Me.pictUD7 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined8 = New System.Windows.Forms.Label
        Me.txtUserDefined8 = New System.Windows.Forms.TextBox
        Me.pictUD8 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined9 = New System.Windows.Forms.Label
        Me.txtUserDefined9 = New System.Windows.Forms.TextBox
        Me.pictUD9 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined10 = New System.Windows.Forms.Label
        Me.txtUserDefined10 = New System.Windows.Forms.TextBox
        Me.pictUD10 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined11 = New System.Windows.Forms.Label
        Me.txtUserDefined11 = New System.Windows.Forms.TextBox
        Me.pictUD11 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined12 = New System.Windows.Forms.Label
        Me.txtUserDefined12 = New System.Windows.Forms.TextBox
        Me.pictUD12 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined13 = New System.Windows.Forms.Label
        Me.txtUserDefined13 = New System.Windows.Forms.TextBox
        Me.pictUD13 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined14 = New System.Windows.Forms.Label
        Me.txtUserDefined14 = New System.Windows.Forms.TextBox
        Me.pictUD14 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined15 = New System.Windows.Forms.Label
        Me.txtUserDefined15 = New System.Windows.Forms.TextBox
        Me.pictUD15 = New System.Windows.Forms.PictureBox
        Me.lblUserDefined16 = New System.Windows.Forms.Label
        Me.txtUserDefined16 = New System.Windows.Forms.TextBox
        Me.pictUD16 = New System.Windows.Forms.PictureBox
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1True_FlexActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBDropdown_CustHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer_Cust.SuspendLayout()
        Me.tabCustMain2.SuspendLayout()
        Me.panel_Cover.SuspendLayout()
        Me.tabCustDash2.SuspendLayout()
        Me.tabInfo2.SuspendLayout()
        Me.tabListed2.SuspendLayout()
        Me.tabDocuments2.SuspendLayout()
        Me.tabCustCat2.SuspendLayout()
        Me.tabUD2.SuspendLayout()
        Me.C1DockingTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        '
        'NotificationWindow1
        '
        Me.NotificationWindow1.DefaultTimeout = 4000
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command4)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command5)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command6)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command7)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command8)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command9)
        Me.C1CommandHolder1.Commands.Add(Me.C1cmd_FilterCustomer)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "New"
        '
        'C1Command2
        '
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Save"
        '
        'C1Command3
        '
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Copy"
        '
        'C1Command4
        '
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Delete"
        '
        'C1Command5
        '
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "C1Command5"
        '
        'C1Command6
        '
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "C1Command6"
        '
        'C1Command7
        '
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "Close"
        '
        'C1Command8
        '
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "Quote"
        '
        'C1Command9
        '
        Me.C1Command9.Name = "C1Command9"
        Me.C1Command9.Text = "E-mail"
        '
        'C1cmd_FilterCustomer
        '
        Me.C1cmd_FilterCustomer.Name = "C1cmd_FilterCustomer"
        Me.C1cmd_FilterCustomer.Text = "Find #"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.C1Command1
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.C1Command2
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.C1Command3
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.C1Command4
        '
        'C1Command_FilterSearch
        '
        Me.C1Command_FilterSearch.Command = Me.C1cmd_FilterCustomer
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1Command8
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1Command9
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.C1Command5
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.C1Command7
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem5, Me.MenuItem4, Me.MenuItem6})
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "Clear activity filters"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "Add activity..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "Remove company from list"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "Remove grouping from list"
        '
        'AdsConnection2
        '
        Me.AdsConnection2.ConnectionString = ""
        '
        'AdsDataAdapter1
        '
        Me.AdsDataAdapter1.DeleteCommand = Me.adsDeleteCommand1
        Me.AdsDataAdapter1.InsertCommand = Me.adsInsertCommand1
        Me.AdsDataAdapter1.SelectCommand = Me.adsSelectCommand1
        Me.AdsDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "tbClientInfo")})
        Me.AdsDataAdapter1.UpdateCommand = Me.adsUpdateCommand1
        '
        'adsSelectCommand1
        '
        Me.adsSelectCommand1.CommandText = "SELECT tbClientInfo.*, tbClientInfo_UD.ud3, tbClientInfo_UD.ud4, tbClientInfo_UD" & _
            ".ud5, tbClientInfo_UD.ud6, tbClientInfo_UD.ud7, tbClientInfo_UD.ud8, tbClientInf" & _
            "o_UD.ud9, tbClientInfo_UD.ud10, tbClientInfo_UD.ud11, tbClientInfo_UD.ud12, tbCl" & _
            "ientInfo_UD.ud13, tbClientInfo_UD.ud14, tbClientInfo_UD.ud15, tbClientInfo_UD.ud" & _
            "16 FROM tbClientInfo LEFT OUTER JOIN tbClientInfo_UD ON (tbClientInfo.id = tbCli" & _
            "entInfo_UD.client_id)"
        Me.adsSelectCommand1.Connection = Me.AdsConnection2
        '
        'adsInsertCommand1
        '
        Me.adsInsertCommand1.CommandText = "INSERT INTO [tbClientInfo] ([nActive], [client_isactive], [orig_client_id], [par" & _
            "ent_ref], [client_name], [contact_name], [contact_prefix], [contact_title], [con" & _
            "tact_email], [contact_website], [contact_prefermethod], [address_line_a], [addre" & _
            "ss_line_b], [address_city], [address_state], [address_postalcode], [address_coun" & _
            "try], [contact_phoneNumber], [contact_faxNumber], [contact_phoneMobile], [contac" & _
            "t_phonePager], [contact_othernumber], [contact_type], [contact_type_desc], [cont" & _
            "act_stage_id], [contact_stage_desc], [contact_status_id], [contact_status_desc]," & _
            " [contact_salesperson_id], [contact_salesperson_desc], [contact_leadsource_id], " & _
            "[contact_leadsource_desc], [contact_notes], [lastUpdated], [lastContactDate], [n" & _
            "extContactDate], [nextContactTime], [ud1], [ud2], [billto_active], [shipto_activ" & _
            "e], [ship_line_a], [ship_line_b], [ship_city], [ship_state], [ship_postalcode], " & _
            "[ship_country], [nTaxRate], [employee_id], [quickbooks_id], [outlook_id], [nQuic" & _
            "kReminder], [sOfflineStatus], [client_id]) VALUES (:p1, :p2, :p3, :p4, :p5, :p6," & _
            " :p7, :p8, :p9, :p10, :p11, :p12, :p13, :p14, :p15, :p16, :p17, :p18, :p19, :p20" & _
            ", :p21, :p22, :p23, :p24, :p25, :p26, :p27, :p28, :p29, :p30, :p31, :p32, :p33, " & _
            ":p34, :p35, :p36, :p37, :p38, :p39, :p40, :p41, :p42, :p43, :p44, :p45, :p46, :p" & _
            "47, :p48, :p49, :p50, :p51, :p52, :p53, :p54)"
        Me.adsInsertCommand1.Connection = Me.AdsConnection2
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, "nActive"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.Int32, 4, "client_isactive"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 255, "orig_client_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.String, 255, "parent_ref"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p5", System.Data.DbType.String, 255, "client_name"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p6", System.Data.DbType.String, 255, "contact_name"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p7", System.Data.DbType.Int32, 4, "contact_prefix"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p8", System.Data.DbType.String, 255, "contact_title"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p9", System.Data.DbType.String, 255, "contact_email"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p10", System.Data.DbType.String, 255, "contact_website"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p11", System.Data.DbType.Int32, 4, "contact_prefermethod"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p12", System.Data.DbType.String, 255, "address_line_a"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p13", System.Data.DbType.String, 255, "address_line_b"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p14", System.Data.DbType.String, 255, "address_city"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p15", System.Data.DbType.String, 255, "address_state"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p16", System.Data.DbType.String, 255, "address_postalcode"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p17", System.Data.DbType.String, 255, "address_country"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p18", System.Data.DbType.String, 255, "contact_phoneNumber"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p19", System.Data.DbType.String, 255, "contact_faxNumber"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p20", System.Data.DbType.String, 255, "contact_phoneMobile"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p21", System.Data.DbType.String, 255, "contact_phonePager"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p22", System.Data.DbType.String, 255, "contact_othernumber"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p23", System.Data.DbType.Int32, 4, "contact_type"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p24", System.Data.DbType.String, 255, "contact_type_desc"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p25", System.Data.DbType.Int32, 4, "contact_stage_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p26", System.Data.DbType.String, 255, "contact_stage_desc"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p27", System.Data.DbType.Int32, 4, "contact_status_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p28", System.Data.DbType.String, 255, "contact_status_desc"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p29", System.Data.DbType.Int32, 4, "contact_salesperson_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p30", System.Data.DbType.String, 255, "contact_salesperson_desc"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p31", System.Data.DbType.Int32, 4, "contact_leadsource_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p32", System.Data.DbType.String, 255, "contact_leadsource_desc"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p33", System.Data.DbType.String, 255, "contact_notes"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p34", System.Data.DbType.String, 255, "lastUpdated"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p35", System.Data.DbType.String, 255, "lastContactDate"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p36", System.Data.DbType.String, 255, "nextContactDate"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p37", System.Data.DbType.String, 255, "nextContactTime"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p38", System.Data.DbType.String, 255, "ud1"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p39", System.Data.DbType.String, 255, "ud2"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p40", System.Data.DbType.Int32, 4, "billto_active"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p41", System.Data.DbType.Int32, 4, "shipto_active"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p42", System.Data.DbType.String, 255, "ship_line_a"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p43", System.Data.DbType.String, 255, "ship_line_b"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p44", System.Data.DbType.String, 255, "ship_city"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p45", System.Data.DbType.String, 255, "ship_state"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p46", System.Data.DbType.String, 255, "ship_postalcode"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p47", System.Data.DbType.String, 255, "ship_country"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p48", System.Data.DbType.Double, 8, "nTaxRate"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p49", System.Data.DbType.Int32, 4, "employee_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p50", System.Data.DbType.String, 255, "quickbooks_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p51", System.Data.DbType.String, 255, "outlook_id"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p52", System.Data.DbType.Int32, 4, "nQuickReminder"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p53", System.Data.DbType.String, 255, "sOfflineStatus"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p54", System.Data.DbType.Int32, 4, "client_id"))
        '
        'adsUpdateCommand1
        '
        Me.adsUpdateCommand1.CommandText = "UPDATE [tbClientInfo] SET [nActive] = :p1, [client_isactive] = :p2, [orig_client" & _
            "_id] = :p3, [parent_ref] = :p4, [client_name] = :p5, [contact_name] = :p6, [cont" & _
            "act_prefix] = :p7, [contact_title] = :p8, [contact_email] = :p9, [contact_websit" & _
            "e] = :p10, [contact_prefermethod] = :p11, [address_line_a] = :p12, [address_line" & _
            "_b] = :p13, [address_city] = :p14, [address_state] = :p15, [address_postalcode] " & _
            "= :p16, [address_country] = :p17, [contact_phoneNumber] = :p18, [contact_faxNumb" & _
            "er] = :p19, [contact_phoneMobile] = :p20, [contact_phonePager] = :p21, [contact_" & _
            "othernumber] = :p22, [contact_type] = :p23, [contact_type_desc] = :p24, [contact" & _
            "_stage_id] = :p25, [contact_stage_desc] = :p26, [contact_status_id] = :p27, [con" & _
            "tact_status_desc] = :p28, [contact_salesperson_id] = :p29, [contact_salesperson_" & _
            "desc] = :p30, [contact_leadsource_id] = :p31, [contact_leadsource_desc] = :p32, " & _
            "[contact_notes] = :p33, [lastUpdated] = :p34, [lastContactDate] = :p35, [nextCon" & _
            "tactDate] = :p36, [nextContactTime] = :p37, [ud1] = :p38, [ud2] = :p39, [billto_" & _
            "active] = :p40, [shipto_active] = :p41, [ship_line_a] = :p42, [ship_line_b] = :p" & _
            "43, [ship_city] = :p44, [ship_state] = :p45, [ship_postalcode] = :p46, [ship_cou" & _
            "ntry] = :p47, [nTaxRate] = :p48, [employee_id] = :p49, [quickbooks_id] = :p50, [" & _
            "outlook_id] = :p51, [nQuickReminder] = :p52, [sOfflineStatus] = :p53, [client_id" & _
            "] = :p54 WHERE ([id] = :p55 )"
        Me.adsUpdateCommand1.Connection = Me.AdsConnection2
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, "nActive"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.Int32, 4, "client_isactive"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 255, "orig_client_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.String, 255, "parent_ref"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p5", System.Data.DbType.String, 255, "client_name"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p6", System.Data.DbType.String, 255, "contact_name"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p7", System.Data.DbType.Int32, 4, "contact_prefix"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p8", System.Data.DbType.String, 255, "contact_title"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p9", System.Data.DbType.String, 255, "contact_email"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p10", System.Data.DbType.String, 255, "contact_website"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p11", System.Data.DbType.Int32, 4, "contact_prefermethod"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p12", System.Data.DbType.String, 255, "address_line_a"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p13", System.Data.DbType.String, 255, "address_line_b"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p14", System.Data.DbType.String, 255, "address_city"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p15", System.Data.DbType.String, 255, "address_state"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p16", System.Data.DbType.String, 255, "address_postalcode"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p17", System.Data.DbType.String, 255, "address_country"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p18", System.Data.DbType.String, 255, "contact_phoneNumber"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p19", System.Data.DbType.String, 255, "contact_faxNumber"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p20", System.Data.DbType.String, 255, "contact_phoneMobile"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p21", System.Data.DbType.String, 255, "contact_phonePager"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p22", System.Data.DbType.String, 255, "contact_othernumber"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p23", System.Data.DbType.Int32, 4, "contact_type"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p24", System.Data.DbType.String, 255, "contact_type_desc"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p25", System.Data.DbType.Int32, 4, "contact_stage_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p26", System.Data.DbType.String, 255, "contact_stage_desc"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p27", System.Data.DbType.Int32, 4, "contact_status_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p28", System.Data.DbType.String, 255, "contact_status_desc"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p29", System.Data.DbType.Int32, 4, "contact_salesperson_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p30", System.Data.DbType.String, 255, "contact_salesperson_desc"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p31", System.Data.DbType.Int32, 4, "contact_leadsource_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p32", System.Data.DbType.String, 255, "contact_leadsource_desc"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p33", System.Data.DbType.String, 255, "contact_notes"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p34", System.Data.DbType.String, 255, "lastUpdated"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p35", System.Data.DbType.String, 255, "lastContactDate"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p36", System.Data.DbType.String, 255, "nextContactDate"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p37", System.Data.DbType.String, 255, "nextContactTime"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p38", System.Data.DbType.String, 255, "ud1"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p39", System.Data.DbType.String, 255, "ud2"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p40", System.Data.DbType.Int32, 4, "billto_active"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p41", System.Data.DbType.Int32, 4, "shipto_active"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p42", System.Data.DbType.String, 255, "ship_line_a"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p43", System.Data.DbType.String, 255, "ship_line_b"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p44", System.Data.DbType.String, 255, "ship_city"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p45", System.Data.DbType.String, 255, "ship_state"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p46", System.Data.DbType.String, 255, "ship_postalcode"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p47", System.Data.DbType.String, 255, "ship_country"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p48", System.Data.DbType.Double, 8, "nTaxRate"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p49", System.Data.DbType.Int32, 4, "employee_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p50", System.Data.DbType.String, 255, "quickbooks_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p51", System.Data.DbType.String, 255, "outlook_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p52", System.Data.DbType.Int32, 4, "nQuickReminder"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p53", System.Data.DbType.String, 255, "sOfflineStatus"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p54", System.Data.DbType.Int32, 4, "client_id"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p55", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "id", System.Data.DataRowVersion.Original, Nothing))
        '
        'adsDeleteCommand1
        '
        Me.adsDeleteCommand1.CommandText = "DELETE FROM [tbClientInfo] WHERE ([id] = :p1 )"
        Me.adsDeleteCommand1.Connection = Me.AdsConnection2
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "id", System.Data.DataRowVersion.Original, Nothing))
        '
        'OleDbDataAdapter_CustActivity
        '
        Me.OleDbDataAdapter_CustActivity.SelectCommand = Me.OleDbSelectCommand3
        Me.OleDbDataAdapter_CustActivity.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "tbClientHistory")})
        '
        'OleDbSelectCommand3
        '
        Me.OleDbSelectCommand3.CommandText = "SELECT t1.type_id, t1.history_title, t1.history_details, t1.remind_date, t1.remi" & _
            "nd_time, t1.admin_datecreated, t1.quote_id, t1.bulk_id, t1.history_id, t1.client" & _
            "_id FROM tbClientHistory t1"
        Me.OleDbSelectCommand3.Connection = Me.AdsConnection2
        '
        'OleDbDataAdapter_HistoryType
        '
        Me.OleDbDataAdapter_HistoryType.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "refHistory")})
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1Command_FilterSearch, Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink7})
        Me.C1ToolBar1.ButtonLookHorz = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(1000, 25)
        '
        'C1Sizer_Cust
        '
        Me.C1Sizer_Cust.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1Sizer_Cust.Location = New System.Drawing.Point(0, 25)
        Me.C1Sizer_Cust.Name = "C1Sizer_Cust"
        Me.C1Sizer_Cust.Size = New System.Drawing.Size(1000, 300)
        Me.C1Sizer_Cust.Controls.Add(Me.Label2)
        Me.C1Sizer_Cust.Controls.Add(Me.txtClientId)
        Me.C1Sizer_Cust.Controls.Add(Me.Button1)
        Me.C1Sizer_Cust.Controls.Add(Me.Button2)
        Me.C1Sizer_Cust.Controls.Add(Me.txtResults)
        Me.C1Sizer_Cust.Controls.Add(Me.txtOfflineStatus)
        Me.C1Sizer_Cust.Controls.Add(Me.Button3)
        Me.C1Sizer_Cust.Controls.Add(Me.Button4)
        Me.C1Sizer_Cust.Controls.Add(Me.txtResults1)
        Me.C1Sizer_Cust.Controls.Add(Me.chkCustActive)
        Me.C1Sizer_Cust.Controls.Add(Me.label_ClientName)
        Me.C1Sizer_Cust.Controls.Add(Me.lblPrefix)
        Me.C1Sizer_Cust.Controls.Add(Me.cboPrefix)
        Me.C1Sizer_Cust.Controls.Add(Me.txtClientName)
        Me.C1Sizer_Cust.Controls.Add(Me.pictClientFind)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Title)
        Me.C1Sizer_Cust.Controls.Add(Me.txtTitle)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Company)
        Me.C1Sizer_Cust.Controls.Add(Me.cboCompany)
        Me.C1Sizer_Cust.Controls.Add(Me.txtCompany1)
        Me.C1Sizer_Cust.Controls.Add(Me.pictCompanyFind)
        Me.C1Sizer_Cust.Controls.Add(Me.pictCompanyDelete)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Grouping)
        Me.C1Sizer_Cust.Controls.Add(Me.C1cboCustGrouping)
        Me.C1Sizer_Cust.Controls.Add(Me.txtGrouping1)
        Me.C1Sizer_Cust.Controls.Add(Me.pictGroupingFind)
        Me.C1Sizer_Cust.Controls.Add(Me.pictGroupingDelete)
        Me.C1Sizer_Cust.Controls.Add(Me.label_RefNum)
        Me.C1Sizer_Cust.Controls.Add(Me.txtRefNum)
        Me.C1Sizer_Cust.Controls.Add(Me.pictRefNum)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Email)
        Me.C1Sizer_Cust.Controls.Add(Me.txtEmail)
        Me.C1Sizer_Cust.Controls.Add(Me.lblEmail)
        Me.C1Sizer_Cust.Controls.Add(Me.pictEmailSelect)
        Me.C1Sizer_Cust.Controls.Add(Me.pictEmailAdd)
        Me.C1Sizer_Cust.Controls.Add(Me.pictEmailDelete)
        Me.C1Sizer_Cust.Controls.Add(Me.pictEmailMaintain)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Website)
        Me.C1Sizer_Cust.Controls.Add(Me.txtWebsite)
        Me.C1Sizer_Cust.Controls.Add(Me.lblWebsite)
        Me.C1Sizer_Cust.Controls.Add(Me.pictWebsiteSelect)
        Me.C1Sizer_Cust.Controls.Add(Me.pictWebsiteAdd)
        Me.C1Sizer_Cust.Controls.Add(Me.pictWebsiteDelete)
        Me.C1Sizer_Cust.Controls.Add(Me.pictWebsiteMaintain)
        Me.C1Sizer_Cust.Controls.Add(Me.label_ContactBy)
        Me.C1Sizer_Cust.Controls.Add(Me.cboMethod)
        Me.C1Sizer_Cust.Controls.Add(Me.lblUserDefined1)
        Me.C1Sizer_Cust.Controls.Add(Me.txtUserDefined1)
        Me.C1Sizer_Cust.Controls.Add(Me.pictUD1)
        Me.C1Sizer_Cust.Controls.Add(Me.lblUserDefined2)
        Me.C1Sizer_Cust.Controls.Add(Me.txtUserDefined2)
        Me.C1Sizer_Cust.Controls.Add(Me.pictUD2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Phone)
        Me.C1Sizer_Cust.Controls.Add(Me.txtPhone)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Fax)
        Me.C1Sizer_Cust.Controls.Add(Me.txtFax)
        Me.C1Sizer_Cust.Controls.Add(Me.label_PhoneMobile)
        Me.C1Sizer_Cust.Controls.Add(Me.txtPhoneMobile)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Pager)
        Me.C1Sizer_Cust.Controls.Add(Me.txtPager)
        Me.C1Sizer_Cust.Controls.Add(Me.label_PhoneOther)
        Me.C1Sizer_Cust.Controls.Add(Me.txtPhoneOther)
        Me.C1Sizer_Cust.Controls.Add(Me.label_ContactType)
        Me.C1Sizer_Cust.Controls.Add(Me.cboContactType)
        Me.C1Sizer_Cust.Controls.Add(Me.txtContactType2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Stage)
        Me.C1Sizer_Cust.Controls.Add(Me.cboContactStage)
        Me.C1Sizer_Cust.Controls.Add(Me.txtContactStage2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Status)
        Me.C1Sizer_Cust.Controls.Add(Me.cboContactStatus)
        Me.C1Sizer_Cust.Controls.Add(Me.txtContactStatus2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_SalesPerson)
        Me.C1Sizer_Cust.Controls.Add(Me.cboContact_SalesPerson)
        Me.C1Sizer_Cust.Controls.Add(Me.txtContact_SalesPerson2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_LeadSource)
        Me.C1Sizer_Cust.Controls.Add(Me.cboContact_LeadSource)
        Me.C1Sizer_Cust.Controls.Add(Me.txtContact_LeadSource2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_LastContact)
        Me.C1Sizer_Cust.Controls.Add(Me.txtLastContactDate)
        Me.C1Sizer_Cust.Controls.Add(Me.txtLastContactDate2)
        Me.C1Sizer_Cust.Controls.Add(Me.label_NextContact)
        Me.C1Sizer_Cust.Controls.Add(Me.DateTimePicker2)
        Me.C1Sizer_Cust.Controls.Add(Me.txtNextContactDate)
        Me.C1Sizer_Cust.Controls.Add(Me.DateTimePicker3)
        Me.C1Sizer_Cust.Controls.Add(Me.txtDateTimePicker3)
        Me.C1Sizer_Cust.Controls.Add(Me.pictNextContact_Calendar)
        Me.C1Sizer_Cust.Controls.Add(Me.label_Tax)
        Me.C1Sizer_Cust.Controls.Add(Me.txtTax)
        Me.C1Sizer_Cust.Controls.Add(Me.Label13)
        Me.C1Sizer_Cust.Controls.Add(Me.cmdNotes_DateStamp)
        Me.C1Sizer_Cust.Controls.Add(Me.txtNotes)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Customer #"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtClientId
        '
        Me.txtClientId.Location = New System.Drawing.Point(80, 5)
        Me.txtClientId.Name = "txtClientId"
        Me.txtClientId.Size = New System.Drawing.Size(70, 20)
        Me.txtClientId.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(158, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 22)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "<<"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(188, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(30, 22)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "<"
        '
        'txtResults
        '
        Me.txtResults.Location = New System.Drawing.Point(220, 5)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.Size = New System.Drawing.Size(150, 20)
        Me.txtResults.TabStop = False
        Me.txtResults.Text = "Results: 0 of 0"
        Me.txtResults.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOfflineStatus
        '
        Me.txtOfflineStatus.Location = New System.Drawing.Point(220, 5)
        Me.txtOfflineStatus.Name = "txtOfflineStatus"
        Me.txtOfflineStatus.Size = New System.Drawing.Size(150, 20)
        Me.txtOfflineStatus.TabStop = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(372, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(30, 22)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = ">"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(402, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(30, 22)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = ">>"
        '
        'txtResults1
        '
        Me.txtResults1.Location = New System.Drawing.Point(440, 5)
        Me.txtResults1.Name = "txtResults1"
        Me.txtResults1.Size = New System.Drawing.Size(60, 20)
        Me.txtResults1.Visible = False
        '
        'chkCustActive
        '
        Me.chkCustActive.Location = New System.Drawing.Point(450, 5)
        Me.chkCustActive.Name = "chkCustActive"
        Me.chkCustActive.Size = New System.Drawing.Size(70, 20)
        Me.chkCustActive.TabIndex = 5
        Me.chkCustActive.Text = "Active"
        '
        'label_ClientName
        '
        Me.label_ClientName.Location = New System.Drawing.Point(8, 34)
        Me.label_ClientName.Name = "label_ClientName"
        Me.label_ClientName.Size = New System.Drawing.Size(100, 20)
        Me.label_ClientName.Text = "Contact Name"
        Me.label_ClientName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(110, 22)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(55, 12)
        Me.lblPrefix.Text = "Prefix"
        Me.lblPrefix.Visible = False
        '
        'cboPrefix
        '
        Me.cboPrefix.Location = New System.Drawing.Point(110, 34)
        Me.cboPrefix.Name = "cboPrefix"
        Me.cboPrefix.Size = New System.Drawing.Size(55, 21)
        Me.cboPrefix.TabIndex = 6
        '
        'txtClientName
        '
        Me.txtClientName.Location = New System.Drawing.Point(168, 34)
        Me.txtClientName.Name = "txtClientName"
        Me.txtClientName.Size = New System.Drawing.Size(142, 20)
        Me.txtClientName.TabIndex = 7
        '
        'pictClientFind
        '
        Me.pictClientFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictClientFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictClientFind.Location = New System.Drawing.Point(314, 34)
        Me.pictClientFind.Name = "pictClientFind"
        Me.pictClientFind.Size = New System.Drawing.Size(18, 18)
        Me.pictClientFind.TabStop = False
        '
        'label_Title
        '
        Me.label_Title.Location = New System.Drawing.Point(8, 60)
        Me.label_Title.Name = "label_Title"
        Me.label_Title.Size = New System.Drawing.Size(100, 20)
        Me.label_Title.Text = "Title"
        Me.label_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(110, 60)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(200, 20)
        Me.txtTitle.TabIndex = 8
        '
        'label_Company
        '
        Me.label_Company.Location = New System.Drawing.Point(8, 86)
        Me.label_Company.Name = "label_Company"
        Me.label_Company.Size = New System.Drawing.Size(100, 20)
        Me.label_Company.Text = "Company"
        Me.label_Company.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCompany
        '
        Me.cboCompany.ContextMenu = Me.ContextMenu1
        Me.cboCompany.Location = New System.Drawing.Point(110, 86)
        Me.cboCompany.Name = "cboCompany"
        Me.cboCompany.Size = New System.Drawing.Size(200, 21)
        Me.cboCompany.TabIndex = 9
        '
        'txtCompany1
        '
        Me.txtCompany1.Location = New System.Drawing.Point(110, 86)
        Me.txtCompany1.Name = "txtCompany1"
        Me.txtCompany1.Size = New System.Drawing.Size(200, 20)
        Me.txtCompany1.TabStop = False
        '
        'pictCompanyFind
        '
        Me.pictCompanyFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictCompanyFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictCompanyFind.Location = New System.Drawing.Point(314, 86)
        Me.pictCompanyFind.Name = "pictCompanyFind"
        Me.pictCompanyFind.Size = New System.Drawing.Size(18, 18)
        Me.pictCompanyFind.TabStop = False
        '
        'pictCompanyDelete
        '
        Me.pictCompanyDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictCompanyDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictCompanyDelete.Location = New System.Drawing.Point(334, 86)
        Me.pictCompanyDelete.Name = "pictCompanyDelete"
        Me.pictCompanyDelete.Size = New System.Drawing.Size(18, 18)
        Me.pictCompanyDelete.TabStop = False
        '
        'label_Grouping
        '
        Me.label_Grouping.Location = New System.Drawing.Point(8, 112)
        Me.label_Grouping.Name = "label_Grouping"
        Me.label_Grouping.Size = New System.Drawing.Size(100, 20)
        Me.label_Grouping.Text = "Grouping"
        Me.label_Grouping.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1cboCustGrouping
        '
        Me.C1cboCustGrouping.ContextMenu = Me.ContextMenu1
        Me.C1cboCustGrouping.Location = New System.Drawing.Point(110, 112)
        Me.C1cboCustGrouping.Name = "C1cboCustGrouping"
        Me.C1cboCustGrouping.Size = New System.Drawing.Size(200, 21)
        Me.C1cboCustGrouping.TabIndex = 10
        '
        'txtGrouping1
        '
        Me.txtGrouping1.Location = New System.Drawing.Point(110, 112)
        Me.txtGrouping1.Name = "txtGrouping1"
        Me.txtGrouping1.Size = New System.Drawing.Size(200, 20)
        Me.txtGrouping1.TabStop = False
        '
        'pictGroupingFind
        '
        Me.pictGroupingFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictGroupingFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictGroupingFind.Location = New System.Drawing.Point(314, 112)
        Me.pictGroupingFind.Name = "pictGroupingFind"
        Me.pictGroupingFind.Size = New System.Drawing.Size(18, 18)
        Me.pictGroupingFind.TabStop = False
        '
        'pictGroupingDelete
        '
        Me.pictGroupingDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictGroupingDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictGroupingDelete.Location = New System.Drawing.Point(334, 112)
        Me.pictGroupingDelete.Name = "pictGroupingDelete"
        Me.pictGroupingDelete.Size = New System.Drawing.Size(18, 18)
        Me.pictGroupingDelete.TabStop = False
        '
        'label_RefNum
        '
        Me.label_RefNum.Location = New System.Drawing.Point(8, 138)
        Me.label_RefNum.Name = "label_RefNum"
        Me.label_RefNum.Size = New System.Drawing.Size(100, 20)
        Me.label_RefNum.Text = "Ref#"
        Me.label_RefNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRefNum
        '
        Me.txtRefNum.Location = New System.Drawing.Point(110, 138)
        Me.txtRefNum.Name = "txtRefNum"
        Me.txtRefNum.Size = New System.Drawing.Size(200, 20)
        Me.txtRefNum.TabIndex = 11
        '
        'pictRefNum
        '
        Me.pictRefNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictRefNum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictRefNum.Location = New System.Drawing.Point(314, 138)
        Me.pictRefNum.Name = "pictRefNum"
        Me.pictRefNum.Size = New System.Drawing.Size(18, 18)
        Me.pictRefNum.TabStop = False
        '
        'label_Email
        '
        Me.label_Email.Location = New System.Drawing.Point(8, 164)
        Me.label_Email.Name = "label_Email"
        Me.label_Email.Size = New System.Drawing.Size(100, 20)
        Me.label_Email.Text = "Email Address"
        Me.label_Email.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(110, 164)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(200, 20)
        Me.txtEmail.TabIndex = 12
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(394, 164)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(10, 20)
        Me.lblEmail.Visible = False
        '
        'pictEmailSelect
        '
        Me.pictEmailSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailSelect.Location = New System.Drawing.Point(314, 164)
        Me.pictEmailSelect.Name = "pictEmailSelect"
        Me.pictEmailSelect.Size = New System.Drawing.Size(18, 18)
        Me.pictEmailSelect.TabStop = False
        '
        'pictEmailAdd
        '
        Me.pictEmailAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailAdd.Location = New System.Drawing.Point(334, 164)
        Me.pictEmailAdd.Name = "pictEmailAdd"
        Me.pictEmailAdd.Size = New System.Drawing.Size(18, 18)
        Me.pictEmailAdd.TabStop = False
        '
        'pictEmailDelete
        '
        Me.pictEmailDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailDelete.Location = New System.Drawing.Point(354, 164)
        Me.pictEmailDelete.Name = "pictEmailDelete"
        Me.pictEmailDelete.Size = New System.Drawing.Size(18, 18)
        Me.pictEmailDelete.TabStop = False
        '
        'pictEmailMaintain
        '
        Me.pictEmailMaintain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictEmailMaintain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailMaintain.Location = New System.Drawing.Point(374, 164)
        Me.pictEmailMaintain.Name = "pictEmailMaintain"
        Me.pictEmailMaintain.Size = New System.Drawing.Size(18, 18)
        Me.pictEmailMaintain.TabStop = False
        '
        'label_Website
        '
        Me.label_Website.Cursor = System.Windows.Forms.Cursors.Hand
        Me.label_Website.ForeColor = System.Drawing.Color.Blue
        Me.label_Website.Location = New System.Drawing.Point(8, 190)
        Me.label_Website.Name = "label_Website"
        Me.label_Website.Size = New System.Drawing.Size(100, 20)
        Me.label_Website.Text = "Website Address"
        Me.label_Website.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(110, 190)
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(200, 20)
        Me.txtWebsite.TabIndex = 13
        '
        'lblWebsite
        '
        Me.lblWebsite.Location = New System.Drawing.Point(394, 190)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(10, 20)
        Me.lblWebsite.Visible = False
        '
        'pictWebsiteSelect
        '
        Me.pictWebsiteSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictWebsiteSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictWebsiteSelect.Location = New System.Drawing.Point(314, 190)
        Me.pictWebsiteSelect.Name = "pictWebsiteSelect"
        Me.pictWebsiteSelect.Size = New System.Drawing.Size(18, 18)
        Me.pictWebsiteSelect.TabStop = False
        '
        'pictWebsiteAdd
        '
        Me.pictWebsiteAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictWebsiteAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictWebsiteAdd.Location = New System.Drawing.Point(334, 190)
        Me.pictWebsiteAdd.Name = "pictWebsiteAdd"
        Me.pictWebsiteAdd.Size = New System.Drawing.Size(18, 18)
        Me.pictWebsiteAdd.TabStop = False
        '
        'pictWebsiteDelete
        '
        Me.pictWebsiteDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictWebsiteDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictWebsiteDelete.Location = New System.Drawing.Point(354, 190)
        Me.pictWebsiteDelete.Name = "pictWebsiteDelete"
        Me.pictWebsiteDelete.Size = New System.Drawing.Size(18, 18)
        Me.pictWebsiteDelete.TabStop = False
        '
        'pictWebsiteMaintain
        '
        Me.pictWebsiteMaintain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictWebsiteMaintain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictWebsiteMaintain.Location = New System.Drawing.Point(374, 190)
        Me.pictWebsiteMaintain.Name = "pictWebsiteMaintain"
        Me.pictWebsiteMaintain.Size = New System.Drawing.Size(18, 18)
        Me.pictWebsiteMaintain.TabStop = False
        '
        'label_ContactBy
        '
        Me.label_ContactBy.Location = New System.Drawing.Point(8, 216)
        Me.label_ContactBy.Name = "label_ContactBy"
        Me.label_ContactBy.Size = New System.Drawing.Size(100, 20)
        Me.label_ContactBy.Text = "Contact By"
        Me.label_ContactBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMethod
        '
        Me.cboMethod.Location = New System.Drawing.Point(110, 216)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(200, 21)
        Me.cboMethod.TabIndex = 14
        '
        'lblUserDefined1
        '
        Me.lblUserDefined1.Location = New System.Drawing.Point(8, 242)
        Me.lblUserDefined1.Name = "lblUserDefined1"
        Me.lblUserDefined1.Size = New System.Drawing.Size(100, 20)
        Me.lblUserDefined1.Text = "User Defined #1"
        Me.lblUserDefined1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined1
        '
        Me.txtUserDefined1.Location = New System.Drawing.Point(110, 242)
        Me.txtUserDefined1.Name = "txtUserDefined1"
        Me.txtUserDefined1.Size = New System.Drawing.Size(200, 20)
        Me.txtUserDefined1.TabIndex = 15
        '
        'pictUD1
        '
        Me.pictUD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD1.Location = New System.Drawing.Point(314, 242)
        Me.pictUD1.Name = "pictUD1"
        Me.pictUD1.Size = New System.Drawing.Size(18, 18)
        Me.pictUD1.TabStop = False
        '
        'lblUserDefined2
        '
        Me.lblUserDefined2.Location = New System.Drawing.Point(8, 268)
        Me.lblUserDefined2.Name = "lblUserDefined2"
        Me.lblUserDefined2.Size = New System.Drawing.Size(100, 20)
        Me.lblUserDefined2.Text = "User Defined #2"
        Me.lblUserDefined2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined2
        '
        Me.txtUserDefined2.Location = New System.Drawing.Point(110, 268)
        Me.txtUserDefined2.Name = "txtUserDefined2"
        Me.txtUserDefined2.Size = New System.Drawing.Size(200, 20)
        Me.txtUserDefined2.TabIndex = 16
        '
        'pictUD2
        '
        Me.pictUD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD2.Location = New System.Drawing.Point(314, 268)
        Me.pictUD2.Name = "pictUD2"
        Me.pictUD2.Size = New System.Drawing.Size(18, 18)
        Me.pictUD2.TabStop = False
        '
        'label_Phone
        '
        Me.label_Phone.Location = New System.Drawing.Point(396, 34)
        Me.label_Phone.Name = "label_Phone"
        Me.label_Phone.Size = New System.Drawing.Size(104, 20)
        Me.label_Phone.Text = "Phone #"
        Me.label_Phone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(502, 34)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(160, 20)
        Me.txtPhone.TabIndex = 17
        '
        'label_Fax
        '
        Me.label_Fax.Location = New System.Drawing.Point(396, 60)
        Me.label_Fax.Name = "label_Fax"
        Me.label_Fax.Size = New System.Drawing.Size(104, 20)
        Me.label_Fax.Text = "Fax #"
        Me.label_Fax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(502, 60)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(160, 20)
        Me.txtFax.TabIndex = 18
        '
        'label_PhoneMobile
        '
        Me.label_PhoneMobile.Location = New System.Drawing.Point(396, 86)
        Me.label_PhoneMobile.Name = "label_PhoneMobile"
        Me.label_PhoneMobile.Size = New System.Drawing.Size(104, 20)
        Me.label_PhoneMobile.Text = "Mobile #"
        Me.label_PhoneMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhoneMobile
        '
        Me.txtPhoneMobile.Location = New System.Drawing.Point(502, 86)
        Me.txtPhoneMobile.Name = "txtPhoneMobile"
        Me.txtPhoneMobile.Size = New System.Drawing.Size(160, 20)
        Me.txtPhoneMobile.TabIndex = 19
        '
        'label_Pager
        '
        Me.label_Pager.Location = New System.Drawing.Point(396, 112)
        Me.label_Pager.Name = "label_Pager"
        Me.label_Pager.Size = New System.Drawing.Size(104, 20)
        Me.label_Pager.Text = "Pager #"
        Me.label_Pager.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPager
        '
        Me.txtPager.Location = New System.Drawing.Point(502, 112)
        Me.txtPager.Name = "txtPager"
        Me.txtPager.Size = New System.Drawing.Size(160, 20)
        Me.txtPager.TabIndex = 20
        '
        'label_PhoneOther
        '
        Me.label_PhoneOther.Location = New System.Drawing.Point(396, 138)
        Me.label_PhoneOther.Name = "label_PhoneOther"
        Me.label_PhoneOther.Size = New System.Drawing.Size(104, 20)
        Me.label_PhoneOther.Text = "Other #"
        Me.label_PhoneOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhoneOther
        '
        Me.txtPhoneOther.Location = New System.Drawing.Point(502, 138)
        Me.txtPhoneOther.Name = "txtPhoneOther"
        Me.txtPhoneOther.Size = New System.Drawing.Size(160, 20)
        Me.txtPhoneOther.TabIndex = 21
        '
        'label_ContactType
        '
        Me.label_ContactType.Location = New System.Drawing.Point(396, 164)
        Me.label_ContactType.Name = "label_ContactType"
        Me.label_ContactType.Size = New System.Drawing.Size(104, 20)
        Me.label_ContactType.Text = "Customer Type"
        Me.label_ContactType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboContactType
        '
        Me.cboContactType.Location = New System.Drawing.Point(502, 164)
        Me.cboContactType.Name = "cboContactType"
        Me.cboContactType.Size = New System.Drawing.Size(160, 21)
        Me.cboContactType.TabIndex = 22
        '
        'txtContactType2
        '
        Me.txtContactType2.Location = New System.Drawing.Point(502, 164)
        Me.txtContactType2.Name = "txtContactType2"
        Me.txtContactType2.Size = New System.Drawing.Size(160, 20)
        Me.txtContactType2.TabStop = False
        '
        'label_Stage
        '
        Me.label_Stage.Location = New System.Drawing.Point(396, 190)
        Me.label_Stage.Name = "label_Stage"
        Me.label_Stage.Size = New System.Drawing.Size(104, 20)
        Me.label_Stage.Text = "Stage"
        Me.label_Stage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboContactStage
        '
        Me.cboContactStage.Location = New System.Drawing.Point(502, 190)
        Me.cboContactStage.Name = "cboContactStage"
        Me.cboContactStage.Size = New System.Drawing.Size(160, 21)
        Me.cboContactStage.TabIndex = 23
        '
        'txtContactStage2
        '
        Me.txtContactStage2.Location = New System.Drawing.Point(502, 190)
        Me.txtContactStage2.Name = "txtContactStage2"
        Me.txtContactStage2.Size = New System.Drawing.Size(160, 20)
        Me.txtContactStage2.TabStop = False
        '
        'label_Status
        '
        Me.label_Status.Location = New System.Drawing.Point(396, 216)
        Me.label_Status.Name = "label_Status"
        Me.label_Status.Size = New System.Drawing.Size(104, 20)
        Me.label_Status.Text = "Customer Status"
        Me.label_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboContactStatus
        '
        Me.cboContactStatus.Location = New System.Drawing.Point(502, 216)
        Me.cboContactStatus.Name = "cboContactStatus"
        Me.cboContactStatus.Size = New System.Drawing.Size(160, 21)
        Me.cboContactStatus.TabIndex = 24
        '
        'txtContactStatus2
        '
        Me.txtContactStatus2.Location = New System.Drawing.Point(502, 216)
        Me.txtContactStatus2.Name = "txtContactStatus2"
        Me.txtContactStatus2.Size = New System.Drawing.Size(160, 20)
        Me.txtContactStatus2.TabStop = False
        '
        'label_SalesPerson
        '
        Me.label_SalesPerson.Location = New System.Drawing.Point(396, 242)
        Me.label_SalesPerson.Name = "label_SalesPerson"
        Me.label_SalesPerson.Size = New System.Drawing.Size(104, 20)
        Me.label_SalesPerson.Text = "Sales person"
        Me.label_SalesPerson.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboContact_SalesPerson
        '
        Me.cboContact_SalesPerson.Location = New System.Drawing.Point(502, 242)
        Me.cboContact_SalesPerson.Name = "cboContact_SalesPerson"
        Me.cboContact_SalesPerson.Size = New System.Drawing.Size(160, 21)
        Me.cboContact_SalesPerson.TabIndex = 25
        '
        'txtContact_SalesPerson2
        '
        Me.txtContact_SalesPerson2.Location = New System.Drawing.Point(502, 242)
        Me.txtContact_SalesPerson2.Name = "txtContact_SalesPerson2"
        Me.txtContact_SalesPerson2.Size = New System.Drawing.Size(160, 20)
        Me.txtContact_SalesPerson2.TabStop = False
        '
        'label_LeadSource
        '
        Me.label_LeadSource.Location = New System.Drawing.Point(396, 268)
        Me.label_LeadSource.Name = "label_LeadSource"
        Me.label_LeadSource.Size = New System.Drawing.Size(104, 20)
        Me.label_LeadSource.Text = "Lead source"
        Me.label_LeadSource.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboContact_LeadSource
        '
        Me.cboContact_LeadSource.Location = New System.Drawing.Point(502, 268)
        Me.cboContact_LeadSource.Name = "cboContact_LeadSource"
        Me.cboContact_LeadSource.Size = New System.Drawing.Size(160, 21)
        Me.cboContact_LeadSource.TabIndex = 26
        '
        'txtContact_LeadSource2
        '
        Me.txtContact_LeadSource2.Location = New System.Drawing.Point(502, 268)
        Me.txtContact_LeadSource2.Name = "txtContact_LeadSource2"
        Me.txtContact_LeadSource2.Size = New System.Drawing.Size(160, 20)
        Me.txtContact_LeadSource2.TabStop = False
        '
        'label_LastContact
        '
        Me.label_LastContact.Location = New System.Drawing.Point(676, 34)
        Me.label_LastContact.Name = "label_LastContact"
        Me.label_LastContact.Size = New System.Drawing.Size(86, 20)
        Me.label_LastContact.Text = "Last Contact"
        Me.label_LastContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLastContactDate
        '
        Me.txtLastContactDate.Location = New System.Drawing.Point(764, 34)
        Me.txtLastContactDate.Name = "txtLastContactDate"
        Me.txtLastContactDate.ReadOnly = True
        Me.txtLastContactDate.Size = New System.Drawing.Size(96, 20)
        Me.txtLastContactDate.TabStop = False
        '
        'txtLastContactDate2
        '
        Me.txtLastContactDate2.Location = New System.Drawing.Point(864, 34)
        Me.txtLastContactDate2.Name = "txtLastContactDate2"
        Me.txtLastContactDate2.Size = New System.Drawing.Size(96, 20)
        Me.txtLastContactDate2.Visible = False
        '
        'label_NextContact
        '
        Me.label_NextContact.Location = New System.Drawing.Point(676, 60)
        Me.label_NextContact.Name = "label_NextContact"
        Me.label_NextContact.Size = New System.Drawing.Size(86, 20)
        Me.label_NextContact.Text = "Next Contact"
        Me.label_NextContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker2.Location = New System.Drawing.Point(764, 60)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(96, 20)
        Me.DateTimePicker2.TabIndex = 27
        '
        'txtNextContactDate
        '
        Me.txtNextContactDate.Location = New System.Drawing.Point(764, 60)
        Me.txtNextContactDate.Name = "txtNextContactDate"
        Me.txtNextContactDate.Size = New System.Drawing.Size(96, 20)
        Me.txtNextContactDate.Visible = False
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.CustomFormat = "HH:mm"
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker3.Location = New System.Drawing.Point(862, 60)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.ShowUpDown = True
        Me.DateTimePicker3.Size = New System.Drawing.Size(80, 20)
        Me.DateTimePicker3.TabIndex = 28
        '
        'txtDateTimePicker3
        '
        Me.txtDateTimePicker3.Location = New System.Drawing.Point(862, 60)
        Me.txtDateTimePicker3.Name = "txtDateTimePicker3"
        Me.txtDateTimePicker3.Size = New System.Drawing.Size(80, 20)
        Me.txtDateTimePicker3.Visible = False
        '
        'pictNextContact_Calendar
        '
        Me.pictNextContact_Calendar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictNextContact_Calendar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictNextContact_Calendar.Location = New System.Drawing.Point(946, 60)
        Me.pictNextContact_Calendar.Name = "pictNextContact_Calendar"
        Me.pictNextContact_Calendar.Size = New System.Drawing.Size(18, 18)
        Me.pictNextContact_Calendar.TabStop = False
        '
        'label_Tax
        '
        Me.label_Tax.Location = New System.Drawing.Point(676, 86)
        Me.label_Tax.Name = "label_Tax"
        Me.label_Tax.Size = New System.Drawing.Size(86, 20)
        Me.label_Tax.Text = "Tax"
        Me.label_Tax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTax
        '
        Me.txtTax.Location = New System.Drawing.Point(764, 86)
        Me.txtTax.Name = "txtTax"
        Me.txtTax.Size = New System.Drawing.Size(60, 20)
        Me.txtTax.TabIndex = 29
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(676, 112)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 20)
        Me.Label13.Text = "Notes"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdNotes_DateStamp
        '
        Me.cmdNotes_DateStamp.Location = New System.Drawing.Point(764, 111)
        Me.cmdNotes_DateStamp.Name = "cmdNotes_DateStamp"
        Me.cmdNotes_DateStamp.Size = New System.Drawing.Size(90, 22)
        Me.cmdNotes_DateStamp.TabIndex = 30
        Me.cmdNotes_DateStamp.Text = "Date stamp"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(676, 138)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(316, 150)
        Me.txtNotes.TabIndex = 31
        '
        'tabCustMain2
        '
        Me.tabCustMain2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCustMain2.Location = New System.Drawing.Point(0, 325)
        Me.tabCustMain2.Name = "tabCustMain2"
        Me.tabCustMain2.Size = New System.Drawing.Size(1000, 395)
        Me.tabCustMain2.TabPages.Add(Me.tabCustDash2)
        Me.tabCustMain2.TabPages.Add(Me.tabInfo2)
        Me.tabCustMain2.TabPages.Add(Me.tabListed2)
        Me.tabCustMain2.TabPages.Add(Me.tabDocuments2)
        Me.tabCustMain2.TabPages.Add(Me.tabCustCat2)
        Me.tabCustMain2.TabPages.Add(Me.tabUD2)
        '
        'tabCustDash2
        '
        Me.tabCustDash2.Location = New System.Drawing.Point(4, 22)
        Me.tabCustDash2.Name = "tabCustDash2"
        Me.tabCustDash2.Padding = New System.Windows.Forms.Padding(8, 28, 8, 4)
        Me.tabCustDash2.Size = New System.Drawing.Size(992, 369)
        Me.tabCustDash2.Title = "Dashboard"
        Me.tabCustDash2.Controls.Add(Me.chk_HideActivityArea)
        Me.tabCustDash2.Controls.Add(Me.pictHistoryAdd)
        Me.tabCustDash2.Controls.Add(Me.pictHistoryView)
        Me.tabCustDash2.Controls.Add(Me.PictureBox1)
        Me.tabCustDash2.Controls.Add(Me.pictHistoryUndo)
        Me.tabCustDash2.Controls.Add(Me.C1True_FlexActivity)
        Me.tabCustDash2.Controls.Add(Me.C1TrueDBDropdown_CustHistory)
        Me.tabCustDash2.Controls.Add(Me.lstHistory)
        Me.tabCustDash2.Controls.Add(Me.C1DockingTab1)
        '
        'tabInfo2
        '
        Me.tabInfo2.Location = New System.Drawing.Point(4, 22)
        Me.tabInfo2.Name = "tabInfo2"
        Me.tabInfo2.Size = New System.Drawing.Size(992, 369)
        Me.tabInfo2.Title = "Address"
        Me.tabInfo2.Controls.Add(Me.label_Address1)
        Me.tabInfo2.Controls.Add(Me.txtAddress1)
        Me.tabInfo2.Controls.Add(Me.label_Address2)
        Me.tabInfo2.Controls.Add(Me.txtAddress2)
        Me.tabInfo2.Controls.Add(Me.label_City)
        Me.tabInfo2.Controls.Add(Me.txtCity)
        Me.tabInfo2.Controls.Add(Me.label_State)
        Me.tabInfo2.Controls.Add(Me.C1cboState)
        Me.tabInfo2.Controls.Add(Me.label_Zip)
        Me.tabInfo2.Controls.Add(Me.mskZip)
        Me.tabInfo2.Controls.Add(Me.label_Country)
        Me.tabInfo2.Controls.Add(Me.txtCountry)
        Me.tabInfo2.Controls.Add(Me.pictAddressMaintain)
        Me.tabInfo2.Controls.Add(Me.chkBilling)
        Me.tabInfo2.Controls.Add(Me.label_ShipLine1)
        Me.tabInfo2.Controls.Add(Me.txtShipAddress1)
        Me.tabInfo2.Controls.Add(Me.label_ShipLine2)
        Me.tabInfo2.Controls.Add(Me.txtShipAddress2)
        Me.tabInfo2.Controls.Add(Me.label_ShipCity)
        Me.tabInfo2.Controls.Add(Me.txtShipCity)
        Me.tabInfo2.Controls.Add(Me.label_ShipState)
        Me.tabInfo2.Controls.Add(Me.C1cboShipState)
        Me.tabInfo2.Controls.Add(Me.label_ShipPostalCode)
        Me.tabInfo2.Controls.Add(Me.mskShipZip)
        Me.tabInfo2.Controls.Add(Me.label_ShipCountry)
        Me.tabInfo2.Controls.Add(Me.txtShipCountry)
        Me.tabInfo2.Controls.Add(Me.PictureBox5)
        Me.tabInfo2.Controls.Add(Me.chkShipping)
        '
        'tabListed2
        '
        Me.tabListed2.Location = New System.Drawing.Point(4, 22)
        Me.tabListed2.Name = "tabListed2"
        Me.tabListed2.Size = New System.Drawing.Size(992, 369)
        Me.tabListed2.Title = "Listed / Wanted"
        Me.tabListed2.Controls.Add(Me.Label25)
        Me.tabListed2.Controls.Add(Me.lstOwnedInventory)
        Me.tabListed2.Controls.Add(Me.pictListInventory)
        Me.tabListed2.Controls.Add(Me.Label26)
        Me.tabListed2.Controls.Add(Me.PictureBox4)
        Me.tabListed2.Controls.Add(Me.PictureBox2)
        Me.tabListed2.Controls.Add(Me.PictureBox3)
        Me.tabListed2.Controls.Add(Me.ListView1)
        '
        'tabDocuments2
        '
        Me.tabDocuments2.Location = New System.Drawing.Point(4, 22)
        Me.tabDocuments2.Name = "tabDocuments2"
        Me.tabDocuments2.Size = New System.Drawing.Size(992, 369)
        Me.tabDocuments2.Title = "Documents"
        Me.tabDocuments2.Controls.Add(Me.Label29)
        Me.tabDocuments2.Controls.Add(Me.pict_Add_Documents)
        Me.tabDocuments2.Controls.Add(Me.pict_Delete_Documents)
        Me.tabDocuments2.Controls.Add(Me.lstCustFiles)
        '
        'tabCustCat2
        '
        Me.tabCustCat2.Location = New System.Drawing.Point(4, 22)
        Me.tabCustCat2.Name = "tabCustCat2"
        Me.tabCustCat2.Size = New System.Drawing.Size(992, 369)
        Me.tabCustCat2.Title = "Categories"
        Me.tabCustCat2.Controls.Add(Me.treeCustomer)
        '
        'tabUD2
        '
        Me.tabUD2.Location = New System.Drawing.Point(4, 22)
        Me.tabUD2.Name = "tabUD2"
        Me.tabUD2.Size = New System.Drawing.Size(992, 369)
        Me.tabUD2.Title = "User Defined"
        Me.tabUD2.Controls.Add(Me.lblUserDefined3)
        Me.tabUD2.Controls.Add(Me.txtUserDefined3)
        Me.tabUD2.Controls.Add(Me.pictUD3)
        Me.tabUD2.Controls.Add(Me.lblUserDefined4)
        Me.tabUD2.Controls.Add(Me.txtUserDefined4)
        Me.tabUD2.Controls.Add(Me.pictUD4)
        Me.tabUD2.Controls.Add(Me.lblUserDefined5)
        Me.tabUD2.Controls.Add(Me.txtUserDefined5)
        Me.tabUD2.Controls.Add(Me.pictUD5)
        Me.tabUD2.Controls.Add(Me.lblUserDefined6)
        Me.tabUD2.Controls.Add(Me.txtUserDefined6)
        Me.tabUD2.Controls.Add(Me.pictUD6)
        Me.tabUD2.Controls.Add(Me.lblUserDefined7)
        Me.tabUD2.Controls.Add(Me.txtUserDefined7)
        Me.tabUD2.Controls.Add(Me.pictUD7)
        Me.tabUD2.Controls.Add(Me.lblUserDefined8)
        Me.tabUD2.Controls.Add(Me.txtUserDefined8)
        Me.tabUD2.Controls.Add(Me.pictUD8)
        Me.tabUD2.Controls.Add(Me.lblUserDefined9)
        Me.tabUD2.Controls.Add(Me.txtUserDefined9)
        Me.tabUD2.Controls.Add(Me.pictUD9)
        Me.tabUD2.Controls.Add(Me.lblUserDefined10)
        Me.tabUD2.Controls.Add(Me.txtUserDefined10)
        Me.tabUD2.Controls.Add(Me.pictUD10)
        Me.tabUD2.Controls.Add(Me.lblUserDefined11)
        Me.tabUD2.Controls.Add(Me.txtUserDefined11)
        Me.tabUD2.Controls.Add(Me.pictUD11)
        Me.tabUD2.Controls.Add(Me.lblUserDefined12)
        Me.tabUD2.Controls.Add(Me.txtUserDefined12)
        Me.tabUD2.Controls.Add(Me.pictUD12)
        Me.tabUD2.Controls.Add(Me.lblUserDefined13)
        Me.tabUD2.Controls.Add(Me.txtUserDefined13)
        Me.tabUD2.Controls.Add(Me.pictUD13)
        Me.tabUD2.Controls.Add(Me.lblUserDefined14)
        Me.tabUD2.Controls.Add(Me.txtUserDefined14)
        Me.tabUD2.Controls.Add(Me.pictUD14)
        Me.tabUD2.Controls.Add(Me.lblUserDefined15)
        Me.tabUD2.Controls.Add(Me.txtUserDefined15)
        Me.tabUD2.Controls.Add(Me.pictUD15)
        Me.tabUD2.Controls.Add(Me.lblUserDefined16)
        Me.tabUD2.Controls.Add(Me.txtUserDefined16)
        Me.tabUD2.Controls.Add(Me.pictUD16)
        '
        'panel_Cover
        '
        Me.panel_Cover.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Cover.Location = New System.Drawing.Point(0, 325)
        Me.panel_Cover.Name = "panel_Cover"
        Me.panel_Cover.Size = New System.Drawing.Size(1000, 395)
        Me.panel_Cover.Visible = False
        Me.panel_Cover.Controls.Add(Me.Label3)
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1000, 395)
        Me.Label3.Text = "Loading customer data..."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk_HideActivityArea
        '
        Me.chk_HideActivityArea.Location = New System.Drawing.Point(8, 4)
        Me.chk_HideActivityArea.Name = "chk_HideActivityArea"
        Me.chk_HideActivityArea.Size = New System.Drawing.Size(190, 20)
        Me.chk_HideActivityArea.TabIndex = 32
        Me.chk_HideActivityArea.Text = "Hide 'Add Activity' area"
        '
        'pictHistoryAdd
        '
        Me.pictHistoryAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictHistoryAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictHistoryAdd.Location = New System.Drawing.Point(206, 5)
        Me.pictHistoryAdd.Name = "pictHistoryAdd"
        Me.pictHistoryAdd.Size = New System.Drawing.Size(18, 18)
        Me.pictHistoryAdd.TabStop = False
        '
        'pictHistoryView
        '
        Me.pictHistoryView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictHistoryView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictHistoryView.Location = New System.Drawing.Point(226, 5)
        Me.pictHistoryView.Name = "pictHistoryView"
        Me.pictHistoryView.Size = New System.Drawing.Size(18, 18)
        Me.pictHistoryView.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(246, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabStop = False
        '
        'pictHistoryUndo
        '
        Me.pictHistoryUndo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictHistoryUndo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictHistoryUndo.Location = New System.Drawing.Point(266, 5)
        Me.pictHistoryUndo.Name = "pictHistoryUndo"
        Me.pictHistoryUndo.Size = New System.Drawing.Size(18, 18)
        Me.pictHistoryUndo.TabStop = False
        '
        'C1True_FlexActivity
        '
        CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn, New System.Windows.Forms.DataGridViewTextBoxColumn})
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(0)
            .DataPropertyName = "type_id"
            .HeaderText = "Type"
            .Name = "type_id"
            .Width = 110
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(1)
            .DataPropertyName = "history_title"
            .HeaderText = "Subject"
            .Name = "history_title"
            .Width = 200
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(2)
            .DataPropertyName = "history_details"
            .HeaderText = "Details"
            .Name = "history_details"
            .Width = 280
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(3)
            .DataPropertyName = "remind_date"
            .HeaderText = "Remind Date"
            .Name = "remind_date"
            .Width = 90
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(4)
            .DataPropertyName = "remind_time"
            .HeaderText = "Remind Time"
            .Name = "remind_time"
            .Width = 80
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(5)
            .DataPropertyName = "admin_datecreated"
            .HeaderText = "Date Created"
            .Name = "admin_datecreated"
            .Width = 130
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(6)
            .DataPropertyName = "quote_id"
            .HeaderText = "Quote #"
            .Name = "quote_id"
            .Width = 60
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(7)
            .DataPropertyName = "bulk_id"
            .HeaderText = "Bulk #"
            .Name = "bulk_id"
            .Width = 60
            .Visible = False
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(8)
            .DataPropertyName = "history_id"
            .HeaderText = "Id"
            .Name = "history_id"
            .Width = 60
            .Visible = False
        End With
        With CType(Me.C1True_FlexActivity, System.Windows.Forms.DataGridView).Columns(9)
            .DataPropertyName = "client_id"
            .HeaderText = "Client #"
            .Name = "client_id"
            .Width = 60
            .Visible = False
        End With
        Me.C1True_FlexActivity.AllowUserToAddRows = False
        Me.C1True_FlexActivity.AllowUserToDeleteRows = False
        Me.C1True_FlexActivity.ContextMenu = Me.ContextMenu1
        Me.C1True_FlexActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1True_FlexActivity.Location = New System.Drawing.Point(8, 28)
        Me.C1True_FlexActivity.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.C1True_FlexActivity.Name = "C1True_FlexActivity"
        Me.C1True_FlexActivity.ReadOnly = True
        Me.C1True_FlexActivity.Size = New System.Drawing.Size(976, 201)
        Me.C1True_FlexActivity.TabIndex = 33
        '
        'C1TrueDBDropdown_CustHistory
        '
        Me.C1TrueDBDropdown_CustHistory.Location = New System.Drawing.Point(300, 60)
        Me.C1TrueDBDropdown_CustHistory.Name = "C1TrueDBDropdown_CustHistory"
        Me.C1TrueDBDropdown_CustHistory.Size = New System.Drawing.Size(330, 150)
        Me.C1TrueDBDropdown_CustHistory.Visible = False
        '
        'lstHistory
        '
        Me.lstHistory.Location = New System.Drawing.Point(8, 28)
        Me.lstHistory.Name = "lstHistory"
        Me.lstHistory.Size = New System.Drawing.Size(976, 201)
        Me.lstHistory.Visible = False
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.C1DockingTab1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1DockingTab1.Location = New System.Drawing.Point(8, 233)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.Size = New System.Drawing.Size(976, 132)
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(4, 22)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(968, 106)
        Me.C1DockingTabPage1.Text = "Add Activity"
        Me.C1DockingTabPage1.Controls.Add(Me.Label14)
        Me.C1DockingTabPage1.Controls.Add(Me.C1cboAddActivity_Type)
        Me.C1DockingTabPage1.Controls.Add(Me.Label15)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_Subject)
        Me.C1DockingTabPage1.Controls.Add(Me.Label18)
        Me.C1DockingTabPage1.Controls.Add(Me.Date_QuickAdd_Remind)
        Me.C1DockingTabPage1.Controls.Add(Me.Time_QuickAdd_Reminder)
        Me.C1DockingTabPage1.Controls.Add(Me.chk_ActivityAddCalendar)
        Me.C1DockingTabPage1.Controls.Add(Me.Label17)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_Details)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdQuickAdd)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 20)
        Me.Label14.Text = "Type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1cboAddActivity_Type
        '
        Me.C1cboAddActivity_Type.Location = New System.Drawing.Point(70, 8)
        Me.C1cboAddActivity_Type.Name = "C1cboAddActivity_Type"
        Me.C1cboAddActivity_Type.Size = New System.Drawing.Size(180, 21)
        Me.C1cboAddActivity_Type.TabIndex = 34
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 34)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 20)
        Me.Label15.Text = "Subject"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_QuickAdd_Subject
        '
        Me.txt_QuickAdd_Subject.Location = New System.Drawing.Point(70, 34)
        Me.txt_QuickAdd_Subject.Name = "txt_QuickAdd_Subject"
        Me.txt_QuickAdd_Subject.Size = New System.Drawing.Size(300, 20)
        Me.txt_QuickAdd_Subject.TabIndex = 35
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 60)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 20)
        Me.Label18.Text = "Remind"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Date_QuickAdd_Remind
        '
        Me.Date_QuickAdd_Remind.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Date_QuickAdd_Remind.Location = New System.Drawing.Point(70, 60)
        Me.Date_QuickAdd_Remind.Name = "Date_QuickAdd_Remind"
        Me.Date_QuickAdd_Remind.Size = New System.Drawing.Size(100, 20)
        Me.Date_QuickAdd_Remind.TabIndex = 36
        '
        'Time_QuickAdd_Reminder
        '
        Me.Time_QuickAdd_Reminder.CustomFormat = "HH:mm"
        Me.Time_QuickAdd_Reminder.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time_QuickAdd_Reminder.Location = New System.Drawing.Point(174, 60)
        Me.Time_QuickAdd_Reminder.Name = "Time_QuickAdd_Reminder"
        Me.Time_QuickAdd_Reminder.ShowUpDown = True
        Me.Time_QuickAdd_Reminder.Size = New System.Drawing.Size(76, 20)
        Me.Time_QuickAdd_Reminder.TabIndex = 37
        '
        'chk_ActivityAddCalendar
        '
        Me.chk_ActivityAddCalendar.Location = New System.Drawing.Point(260, 60)
        Me.chk_ActivityAddCalendar.Name = "chk_ActivityAddCalendar"
        Me.chk_ActivityAddCalendar.Size = New System.Drawing.Size(120, 20)
        Me.chk_ActivityAddCalendar.TabIndex = 38
        Me.chk_ActivityAddCalendar.Text = "Add to calendar"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(384, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 20)
        Me.Label17.Text = "Details"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_QuickAdd_Details
        '
        Me.txt_QuickAdd_Details.Location = New System.Drawing.Point(446, 8)
        Me.txt_QuickAdd_Details.Multiline = True
        Me.txt_QuickAdd_Details.Name = "txt_QuickAdd_Details"
        Me.txt_QuickAdd_Details.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_QuickAdd_Details.Size = New System.Drawing.Size(420, 92)
        Me.txt_QuickAdd_Details.TabIndex = 39
        '
        'cmdQuickAdd
        '
        Me.cmdQuickAdd.Location = New System.Drawing.Point(384, 76)
        Me.cmdQuickAdd.Name = "cmdQuickAdd"
        Me.cmdQuickAdd.Size = New System.Drawing.Size(56, 24)
        Me.cmdQuickAdd.TabIndex = 40
        Me.cmdQuickAdd.Text = "Add"
        '
        'label_Address1
        '
        Me.label_Address1.Location = New System.Drawing.Point(8, 10)
        Me.label_Address1.Name = "label_Address1"
        Me.label_Address1.Size = New System.Drawing.Size(100, 20)
        Me.label_Address1.Text = "Address Line 1"
        Me.label_Address1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(110, 10)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(280, 20)
        Me.txtAddress1.TabIndex = 41
        '
        'label_Address2
        '
        Me.label_Address2.Location = New System.Drawing.Point(8, 36)
        Me.label_Address2.Name = "label_Address2"
        Me.label_Address2.Size = New System.Drawing.Size(100, 20)
        Me.label_Address2.Text = "Address Line 2"
        Me.label_Address2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(110, 36)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(280, 20)
        Me.txtAddress2.TabIndex = 42
        '
        'label_City
        '
        Me.label_City.Location = New System.Drawing.Point(8, 62)
        Me.label_City.Name = "label_City"
        Me.label_City.Size = New System.Drawing.Size(100, 20)
        Me.label_City.Text = "City"
        Me.label_City.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(110, 62)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(280, 20)
        Me.txtCity.TabIndex = 43
        '
        'label_State
        '
        Me.label_State.Location = New System.Drawing.Point(8, 88)
        Me.label_State.Name = "label_State"
        Me.label_State.Size = New System.Drawing.Size(100, 20)
        Me.label_State.Text = "State"
        Me.label_State.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1cboState
        '
        Me.C1cboState.Location = New System.Drawing.Point(110, 88)
        Me.C1cboState.Name = "C1cboState"
        Me.C1cboState.Size = New System.Drawing.Size(280, 21)
        Me.C1cboState.TabIndex = 44
        '
        'label_Zip
        '
        Me.label_Zip.Location = New System.Drawing.Point(8, 114)
        Me.label_Zip.Name = "label_Zip"
        Me.label_Zip.Size = New System.Drawing.Size(100, 20)
        Me.label_Zip.Text = "Postal Code"
        Me.label_Zip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mskZip
        '
        Me.mskZip.Location = New System.Drawing.Point(110, 114)
        Me.mskZip.Name = "mskZip"
        Me.mskZip.Size = New System.Drawing.Size(280, 20)
        Me.mskZip.TabIndex = 45
        '
        'label_Country
        '
        Me.label_Country.Location = New System.Drawing.Point(8, 140)
        Me.label_Country.Name = "label_Country"
        Me.label_Country.Size = New System.Drawing.Size(100, 20)
        Me.label_Country.Text = "Country"
        Me.label_Country.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(110, 140)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(280, 20)
        Me.txtCountry.TabIndex = 46
        '
        'pictAddressMaintain
        '
        Me.pictAddressMaintain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictAddressMaintain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictAddressMaintain.Location = New System.Drawing.Point(394, 10)
        Me.pictAddressMaintain.Name = "pictAddressMaintain"
        Me.pictAddressMaintain.Size = New System.Drawing.Size(18, 18)
        Me.pictAddressMaintain.TabStop = False
        '
        'chkBilling
        '
        Me.chkBilling.Location = New System.Drawing.Point(110, 166)
        Me.chkBilling.Name = "chkBilling"
        Me.chkBilling.Size = New System.Drawing.Size(200, 20)
        Me.chkBilling.TabIndex = 47
        Me.chkBilling.Text = "Bill to this address"
        '
        'label_ShipLine1
        '
        Me.label_ShipLine1.Location = New System.Drawing.Point(470, 10)
        Me.label_ShipLine1.Name = "label_ShipLine1"
        Me.label_ShipLine1.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipLine1.Text = "Ship Address 1"
        Me.label_ShipLine1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtShipAddress1
        '
        Me.txtShipAddress1.Location = New System.Drawing.Point(582, 10)
        Me.txtShipAddress1.Name = "txtShipAddress1"
        Me.txtShipAddress1.Size = New System.Drawing.Size(280, 20)
        Me.txtShipAddress1.TabIndex = 48
        '
        'label_ShipLine2
        '
        Me.label_ShipLine2.Location = New System.Drawing.Point(470, 36)
        Me.label_ShipLine2.Name = "label_ShipLine2"
        Me.label_ShipLine2.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipLine2.Text = "Ship Address 2"
        Me.label_ShipLine2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtShipAddress2
        '
        Me.txtShipAddress2.Location = New System.Drawing.Point(582, 36)
        Me.txtShipAddress2.Name = "txtShipAddress2"
        Me.txtShipAddress2.Size = New System.Drawing.Size(280, 20)
        Me.txtShipAddress2.TabIndex = 49
        '
        'label_ShipCity
        '
        Me.label_ShipCity.Location = New System.Drawing.Point(470, 62)
        Me.label_ShipCity.Name = "label_ShipCity"
        Me.label_ShipCity.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipCity.Text = "Ship City"
        Me.label_ShipCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtShipCity
        '
        Me.txtShipCity.Location = New System.Drawing.Point(582, 62)
        Me.txtShipCity.Name = "txtShipCity"
        Me.txtShipCity.Size = New System.Drawing.Size(280, 20)
        Me.txtShipCity.TabIndex = 50
        '
        'label_ShipState
        '
        Me.label_ShipState.Location = New System.Drawing.Point(470, 88)
        Me.label_ShipState.Name = "label_ShipState"
        Me.label_ShipState.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipState.Text = "Ship State"
        Me.label_ShipState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1cboShipState
        '
        Me.C1cboShipState.Location = New System.Drawing.Point(582, 88)
        Me.C1cboShipState.Name = "C1cboShipState"
        Me.C1cboShipState.Size = New System.Drawing.Size(280, 21)
        Me.C1cboShipState.TabIndex = 51
        '
        'label_ShipPostalCode
        '
        Me.label_ShipPostalCode.Location = New System.Drawing.Point(470, 114)
        Me.label_ShipPostalCode.Name = "label_ShipPostalCode"
        Me.label_ShipPostalCode.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipPostalCode.Text = "Ship Postal Code"
        Me.label_ShipPostalCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mskShipZip
        '
        Me.mskShipZip.Location = New System.Drawing.Point(582, 114)
        Me.mskShipZip.Name = "mskShipZip"
        Me.mskShipZip.Size = New System.Drawing.Size(280, 20)
        Me.mskShipZip.TabIndex = 52
        '
        'label_ShipCountry
        '
        Me.label_ShipCountry.Location = New System.Drawing.Point(470, 140)
        Me.label_ShipCountry.Name = "label_ShipCountry"
        Me.label_ShipCountry.Size = New System.Drawing.Size(110, 20)
        Me.label_ShipCountry.Text = "Ship Country"
        Me.label_ShipCountry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtShipCountry
        '
        Me.txtShipCountry.Location = New System.Drawing.Point(582, 140)
        Me.txtShipCountry.Name = "txtShipCountry"
        Me.txtShipCountry.Size = New System.Drawing.Size(280, 20)
        Me.txtShipCountry.TabIndex = 53
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.Location = New System.Drawing.Point(866, 10)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox5.TabStop = False
        '
        'chkShipping
        '
        Me.chkShipping.Location = New System.Drawing.Point(582, 166)
        Me.chkShipping.Name = "chkShipping"
        Me.chkShipping.Size = New System.Drawing.Size(200, 20)
        Me.chkShipping.TabIndex = 54
        Me.chkShipping.Text = "Ship to this address"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 6)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(300, 20)
        Me.Label25.Text = "Listed inventory (owned by the customer)"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstOwnedInventory
        '
        Me.lstOwnedInventory.Location = New System.Drawing.Point(8, 28)
        Me.lstOwnedInventory.Name = "lstOwnedInventory"
        Me.lstOwnedInventory.Size = New System.Drawing.Size(300, 330)
        Me.lstOwnedInventory.TabIndex = 55
        '
        'pictListInventory
        '
        Me.pictListInventory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictListInventory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictListInventory.Location = New System.Drawing.Point(312, 28)
        Me.pictListInventory.Name = "pictListInventory"
        Me.pictListInventory.Size = New System.Drawing.Size(18, 18)
        Me.pictListInventory.TabStop = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(362, 6)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(300, 20)
        Me.Label26.Text = "Wanted inventory"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Location = New System.Drawing.Point(340, 28)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox4.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(340, 48)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Location = New System.Drawing.Point(340, 68)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(362, 28)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(620, 330)
        Me.ListView1.TabIndex = 56
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(30, 6)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(300, 20)
        Me.Label29.Text = "Documents"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pict_Add_Documents
        '
        Me.pict_Add_Documents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pict_Add_Documents.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pict_Add_Documents.Location = New System.Drawing.Point(8, 28)
        Me.pict_Add_Documents.Name = "pict_Add_Documents"
        Me.pict_Add_Documents.Size = New System.Drawing.Size(18, 18)
        Me.pict_Add_Documents.TabStop = False
        '
        'pict_Delete_Documents
        '
        Me.pict_Delete_Documents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pict_Delete_Documents.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pict_Delete_Documents.Location = New System.Drawing.Point(8, 48)
        Me.pict_Delete_Documents.Name = "pict_Delete_Documents"
        Me.pict_Delete_Documents.Size = New System.Drawing.Size(18, 18)
        Me.pict_Delete_Documents.TabStop = False
        '
        'lstCustFiles
        '
        Me.lstCustFiles.HideSelection = False
        Me.lstCustFiles.Location = New System.Drawing.Point(30, 28)
        Me.lstCustFiles.MultiSelect = False
        Me.lstCustFiles.Name = "lstCustFiles"
        Me.lstCustFiles.Size = New System.Drawing.Size(900, 330)
        Me.lstCustFiles.SmallImageList = Me.ImageList2
        Me.lstCustFiles.TabIndex = 57
        Me.lstCustFiles.View = System.Windows.Forms.View.List
        '
        'treeCustomer
        '
        Me.treeCustomer.CheckBoxes = True
        Me.treeCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeCustomer.Location = New System.Drawing.Point(0, 0)
        Me.treeCustomer.Name = "treeCustomer"
        Me.treeCustomer.Size = New System.Drawing.Size(992, 369)
        Me.treeCustomer.TabIndex = 58
        '
        'lblUserDefined3
        '
        Me.lblUserDefined3.Location = New System.Drawing.Point(8, 10)
        Me.lblUserDefined3.Name = "lblUserDefined3"
        Me.lblUserDefined3.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined3.Text = "User Defined #3"
        Me.lblUserDefined3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined3
        '
        Me.txtUserDefined3.Location = New System.Drawing.Point(140, 10)
        Me.txtUserDefined3.Name = "txtUserDefined3"
        Me.txtUserDefined3.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined3.TabIndex = 59
        '
        'pictUD3
        '
        Me.pictUD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD3.Location = New System.Drawing.Point(424, 10)
        Me.pictUD3.Name = "pictUD3"
        Me.pictUD3.Size = New System.Drawing.Size(18, 18)
        Me.pictUD3.TabStop = False
        '
        'lblUserDefined4
        '
        Me.lblUserDefined4.Location = New System.Drawing.Point(8, 38)
        Me.lblUserDefined4.Name = "lblUserDefined4"
        Me.lblUserDefined4.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined4.Text = "User Defined #4"
        Me.lblUserDefined4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined4
        '
        Me.txtUserDefined4.Location = New System.Drawing.Point(140, 38)
        Me.txtUserDefined4.Name = "txtUserDefined4"
        Me.txtUserDefined4.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined4.TabIndex = 60
        '
        'pictUD4
        '
        Me.pictUD4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD4.Location = New System.Drawing.Point(424, 38)
        Me.pictUD4.Name = "pictUD4"
        Me.pictUD4.Size = New System.Drawing.Size(18, 18)
        Me.pictUD4.TabStop = False
        '
        'lblUserDefined5
        '
        Me.lblUserDefined5.Location = New System.Drawing.Point(8, 66)
        Me.lblUserDefined5.Name = "lblUserDefined5"
        Me.lblUserDefined5.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined5.Text = "User Defined #5"
        Me.lblUserDefined5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined5
        '
        Me.txtUserDefined5.Location = New System.Drawing.Point(140, 66)
        Me.txtUserDefined5.Name = "txtUserDefined5"
        Me.txtUserDefined5.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined5.TabIndex = 61
        '
        'pictUD5
        '
        Me.pictUD5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD5.Location = New System.Drawing.Point(424, 66)
        Me.pictUD5.Name = "pictUD5"
        Me.pictUD5.Size = New System.Drawing.Size(18, 18)
        Me.pictUD5.TabStop = False
        '
        'lblUserDefined6
        '
        Me.lblUserDefined6.Location = New System.Drawing.Point(8, 94)
        Me.lblUserDefined6.Name = "lblUserDefined6"
        Me.lblUserDefined6.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined6.Text = "User Defined #6"
        Me.lblUserDefined6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined6
        '
        Me.txtUserDefined6.Location = New System.Drawing.Point(140, 94)
        Me.txtUserDefined6.Name = "txtUserDefined6"
        Me.txtUserDefined6.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined6.TabIndex = 62
        '
        'pictUD6
        '
        Me.pictUD6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD6.Location = New System.Drawing.Point(424, 94)
        Me.pictUD6.Name = "pictUD6"
        Me.pictUD6.Size = New System.Drawing.Size(18, 18)
        Me.pictUD6.TabStop = False
        '
        'lblUserDefined7
        '
        Me.lblUserDefined7.Location = New System.Drawing.Point(8, 122)
        Me.lblUserDefined7.Name = "lblUserDefined7"
        Me.lblUserDefined7.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined7.Text = "User Defined #7"
        Me.lblUserDefined7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined7
        '
        Me.txtUserDefined7.Location = New System.Drawing.Point(140, 122)
        Me.txtUserDefined7.Name = "txtUserDefined7"
        Me.txtUserDefined7.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined7.TabIndex = 63
        '
        'pictUD7
        '
        Me.pictUD7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD7.Location = New System.Drawing.Point(424, 122)
        Me.pictUD7.Name = "pictUD7"
        Me.pictUD7.Size = New System.Drawing.Size(18, 18)
        Me.pictUD7.TabStop = False
        '
        'lblUserDefined8
        '
        Me.lblUserDefined8.Location = New System.Drawing.Point(8, 150)
        Me.lblUserDefined8.Name = "lblUserDefined8"
        Me.lblUserDefined8.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined8.Text = "User Defined #8"
        Me.lblUserDefined8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined8
        '
        Me.txtUserDefined8.Location = New System.Drawing.Point(140, 150)
        Me.txtUserDefined8.Name = "txtUserDefined8"
        Me.txtUserDefined8.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined8.TabIndex = 64
        '
        'pictUD8
        '
        Me.pictUD8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD8.Location = New System.Drawing.Point(424, 150)
        Me.pictUD8.Name = "pictUD8"
        Me.pictUD8.Size = New System.Drawing.Size(18, 18)
        Me.pictUD8.TabStop = False
        '
        'lblUserDefined9
        '
        Me.lblUserDefined9.Location = New System.Drawing.Point(8, 178)
        Me.lblUserDefined9.Name = "lblUserDefined9"
        Me.lblUserDefined9.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined9.Text = "User Defined #9"
        Me.lblUserDefined9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined9
        '
        Me.txtUserDefined9.Location = New System.Drawing.Point(140, 178)
        Me.txtUserDefined9.Name = "txtUserDefined9"
        Me.txtUserDefined9.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined9.TabIndex = 65
        '
        'pictUD9
        '
        Me.pictUD9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD9.Location = New System.Drawing.Point(424, 178)
        Me.pictUD9.Name = "pictUD9"
        Me.pictUD9.Size = New System.Drawing.Size(18, 18)
        Me.pictUD9.TabStop = False
        '
        'lblUserDefined10
        '
        Me.lblUserDefined10.Location = New System.Drawing.Point(488, 10)
        Me.lblUserDefined10.Name = "lblUserDefined10"
        Me.lblUserDefined10.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined10.Text = "User Defined #10"
        Me.lblUserDefined10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined10
        '
        Me.txtUserDefined10.Location = New System.Drawing.Point(620, 10)
        Me.txtUserDefined10.Name = "txtUserDefined10"
        Me.txtUserDefined10.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined10.TabIndex = 66
        '
        'pictUD10
        '
        Me.pictUD10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD10.Location = New System.Drawing.Point(904, 10)
        Me.pictUD10.Name = "pictUD10"
        Me.pictUD10.Size = New System.Drawing.Size(18, 18)
        Me.pictUD10.TabStop = False
        '
        'lblUserDefined11
        '
        Me.lblUserDefined11.Location = New System.Drawing.Point(488, 38)
        Me.lblUserDefined11.Name = "lblUserDefined11"
        Me.lblUserDefined11.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined11.Text = "User Defined #11"
        Me.lblUserDefined11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined11
        '
        Me.txtUserDefined11.Location = New System.Drawing.Point(620, 38)
        Me.txtUserDefined11.Name = "txtUserDefined11"
        Me.txtUserDefined11.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined11.TabIndex = 67
        '
        'pictUD11
        '
        Me.pictUD11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD11.Location = New System.Drawing.Point(904, 38)
        Me.pictUD11.Name = "pictUD11"
        Me.pictUD11.Size = New System.Drawing.Size(18, 18)
        Me.pictUD11.TabStop = False
        '
        'lblUserDefined12
        '
        Me.lblUserDefined12.Location = New System.Drawing.Point(488, 66)
        Me.lblUserDefined12.Name = "lblUserDefined12"
        Me.lblUserDefined12.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined12.Text = "User Defined #12"
        Me.lblUserDefined12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined12
        '
        Me.txtUserDefined12.Location = New System.Drawing.Point(620, 66)
        Me.txtUserDefined12.Name = "txtUserDefined12"
        Me.txtUserDefined12.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined12.TabIndex = 68
        '
        'pictUD12
        '
        Me.pictUD12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD12.Location = New System.Drawing.Point(904, 66)
        Me.pictUD12.Name = "pictUD12"
        Me.pictUD12.Size = New System.Drawing.Size(18, 18)
        Me.pictUD12.TabStop = False
        '
        'lblUserDefined13
        '
        Me.lblUserDefined13.Location = New System.Drawing.Point(488, 94)
        Me.lblUserDefined13.Name = "lblUserDefined13"
        Me.lblUserDefined13.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined13.Text = "User Defined #13"
        Me.lblUserDefined13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined13
        '
        Me.txtUserDefined13.Location = New System.Drawing.Point(620, 94)
        Me.txtUserDefined13.Name = "txtUserDefined13"
        Me.txtUserDefined13.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined13.TabIndex = 69
        '
        'pictUD13
        '
        Me.pictUD13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD13.Location = New System.Drawing.Point(904, 94)
        Me.pictUD13.Name = "pictUD13"
        Me.pictUD13.Size = New System.Drawing.Size(18, 18)
        Me.pictUD13.TabStop = False
        '
        'lblUserDefined14
        '
        Me.lblUserDefined14.Location = New System.Drawing.Point(488, 122)
        Me.lblUserDefined14.Name = "lblUserDefined14"
        Me.lblUserDefined14.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined14.Text = "User Defined #14"
        Me.lblUserDefined14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined14
        '
        Me.txtUserDefined14.Location = New System.Drawing.Point(620, 122)
        Me.txtUserDefined14.Name = "txtUserDefined14"
        Me.txtUserDefined14.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined14.TabIndex = 70
        '
        'pictUD14
        '
        Me.pictUD14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD14.Location = New System.Drawing.Point(904, 122)
        Me.pictUD14.Name = "pictUD14"
        Me.pictUD14.Size = New System.Drawing.Size(18, 18)
        Me.pictUD14.TabStop = False
        '
        'lblUserDefined15
        '
        Me.lblUserDefined15.Location = New System.Drawing.Point(488, 150)
        Me.lblUserDefined15.Name = "lblUserDefined15"
        Me.lblUserDefined15.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined15.Text = "User Defined #15"
        Me.lblUserDefined15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined15
        '
        Me.txtUserDefined15.Location = New System.Drawing.Point(620, 150)
        Me.txtUserDefined15.Name = "txtUserDefined15"
        Me.txtUserDefined15.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined15.TabIndex = 71
        '
        'pictUD15
        '
        Me.pictUD15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD15.Location = New System.Drawing.Point(904, 150)
        Me.pictUD15.Name = "pictUD15"
        Me.pictUD15.Size = New System.Drawing.Size(18, 18)
        Me.pictUD15.TabStop = False
        '
        'lblUserDefined16
        '
        Me.lblUserDefined16.Location = New System.Drawing.Point(488, 178)
        Me.lblUserDefined16.Name = "lblUserDefined16"
        Me.lblUserDefined16.Size = New System.Drawing.Size(130, 20)
        Me.lblUserDefined16.Text = "User Defined #16"
        Me.lblUserDefined16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserDefined16
        '
        Me.txtUserDefined16.Location = New System.Drawing.Point(620, 178)
        Me.txtUserDefined16.Name = "txtUserDefined16"
        Me.txtUserDefined16.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDefined16.TabIndex = 72
        '
        'pictUD16
        '
        Me.pictUD16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD16.Location = New System.Drawing.Point(904, 178)
        Me.pictUD16.Name = "pictUD16"
        Me.pictUD16.Size = New System.Drawing.Size(18, 18)
        Me.pictUD16.TabStop = False
        '
        'ToolTip1 texts
        '
        Me.ToolTip1.SetToolTip(Me.pictClientFind, "Search Contact Name")
        Me.ToolTip1.SetToolTip(Me.pictCompanyFind, "Search Company")
        Me.ToolTip1.SetToolTip(Me.pictCompanyDelete, "Remove company from list")
        Me.ToolTip1.SetToolTip(Me.pictGroupingFind, "Search Grouping")
        Me.ToolTip1.SetToolTip(Me.pictGroupingDelete, "Remove grouping from list")
        Me.ToolTip1.SetToolTip(Me.pictRefNum, "Search Ref#")
        Me.ToolTip1.SetToolTip(Me.pictEmailSelect, "Select e-mail address")
        Me.ToolTip1.SetToolTip(Me.pictEmailAdd, "Add e-mail address")
        Me.ToolTip1.SetToolTip(Me.pictEmailDelete, "Delete e-mail address")
        Me.ToolTip1.SetToolTip(Me.pictEmailMaintain, "Update e-mail address")
        Me.ToolTip1.SetToolTip(Me.pictWebsiteSelect, "Select website address")
        Me.ToolTip1.SetToolTip(Me.pictWebsiteAdd, "Add website address")
        Me.ToolTip1.SetToolTip(Me.pictWebsiteDelete, "Delete website address")
        Me.ToolTip1.SetToolTip(Me.pictWebsiteMaintain, "Update website address")
        Me.ToolTip1.SetToolTip(Me.pictUD1, "Search User Defined #1")
        Me.ToolTip1.SetToolTip(Me.pictUD2, "Search User Defined #2")
        Me.ToolTip1.SetToolTip(Me.pictNextContact_Calendar, "Add a reminder for the next contact to the calendar")
        Me.ToolTip1.SetToolTip(Me.pictHistoryAdd, "Archive the activity of this customer")
        Me.ToolTip1.SetToolTip(Me.pictHistoryView, "Activity report")
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Customer report")
        Me.ToolTip1.SetToolTip(Me.pictHistoryUndo, "Clear the activity filters")
        Me.ToolTip1.SetToolTip(Me.pictAddressMaintain, "Billing address book")
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Shipping address book")
        Me.ToolTip1.SetToolTip(Me.pictListInventory, "Open the inventory item")
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "Add wanted inventory")
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Update wanted inventory")
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Delete wanted inventory")
        Me.ToolTip1.SetToolTip(Me.pict_Add_Documents, "Add documents")
        Me.ToolTip1.SetToolTip(Me.pict_Delete_Documents, "Delete the selected document")
        Me.ToolTip1.SetToolTip(Me.pictUD3, "Search User Defined #3")
        Me.ToolTip1.SetToolTip(Me.pictUD4, "Search User Defined #4")
        Me.ToolTip1.SetToolTip(Me.pictUD5, "Search User Defined #5")
        Me.ToolTip1.SetToolTip(Me.pictUD6, "Search User Defined #6")
        Me.ToolTip1.SetToolTip(Me.pictUD7, "Search User Defined #7")
        Me.ToolTip1.SetToolTip(Me.pictUD8, "Search User Defined #8")
        Me.ToolTip1.SetToolTip(Me.pictUD9, "Search User Defined #9")
        Me.ToolTip1.SetToolTip(Me.pictUD10, "Search User Defined #10")
        Me.ToolTip1.SetToolTip(Me.pictUD11, "Search User Defined #11")
        Me.ToolTip1.SetToolTip(Me.pictUD12, "Search User Defined #12")
        Me.ToolTip1.SetToolTip(Me.pictUD13, "Search User Defined #13")
        Me.ToolTip1.SetToolTip(Me.pictUD14, "Search User Defined #14")
        Me.ToolTip1.SetToolTip(Me.pictUD15, "Search User Defined #15")
        Me.ToolTip1.SetToolTip(Me.pictUD16, "Search User Defined #16")
        '
        'frmCustomer
        '
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.Controls.Add(Me.panel_Cover)
        Me.Controls.Add(Me.tabCustMain2)
        Me.Controls.Add(Me.C1Sizer_Cust)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.Name = "frmCustomer"
        Me.Text = "Customer"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1True_FlexActivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBDropdown_CustHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.C1DockingTab1.ResumeLayout(False)
        Me.tabUD2.ResumeLayout(False)
        Me.tabCustCat2.ResumeLayout(False)
        Me.tabDocuments2.ResumeLayout(False)
        Me.tabListed2.ResumeLayout(False)
        Me.tabInfo2.ResumeLayout(False)
        Me.tabCustDash2.ResumeLayout(False)
        Me.panel_Cover.ResumeLayout(False)
        Me.tabCustMain2.ResumeLayout(False)
        Me.C1Sizer_Cust.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
