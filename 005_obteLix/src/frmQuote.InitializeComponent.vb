Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The quote window: the customer and the document's heading at the top, and tabs for the
    ''' item lines (with the quick-add area), the company text, the header/footer text, the
    ''' options, the attachments and the working picture. The toolbar's links run the commands
    ''' C1Command5 to C1Command11; the first four links need a customer and lines.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmQuote))
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.C1Command1 = New C1.Win.C1Command.C1Command
        Me.C1Command2 = New C1.Win.C1Command.C1Command
        Me.C1Command3 = New C1.Win.C1Command.C1Command
        Me.C1Command4 = New C1.Win.C1Command.C1Command
        Me.C1Command5 = New C1.Win.C1Command.C1Command
        Me.C1Command6 = New C1.Win.C1Command.C1Command
        Me.C1Command7 = New C1.Win.C1Command.C1Command
        Me.C1Command8 = New C1.Win.C1Command.C1Command
        Me.C1Command9 = New C1.Win.C1Command.C1Command
        Me.C1Command10 = New C1.Win.C1Command.C1Command
        Me.C1Command11 = New C1.Win.C1Command.C1Command
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.AdsConnection1 = New Advantage.Data.Provider.AdsConnection
        Me.OleDbSelectCommand2 = New Advantage.Data.Provider.AdsCommand
        Me.OleDbDataAdapter_Quote2 = New Advantage.Data.Provider.AdsDataAdapter
        Me.adsSelectCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsInsertCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsUpdateCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsDeleteCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.OleDbDataAdapter_Quote1 = New Advantage.Data.Provider.AdsDataAdapter
        Me.DataSet_QuotePriceMods1 = New obteLix.DataSet_QuotePriceMods
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.pictQuoteCustSelect = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCustomer = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblAddress1 = New System.Windows.Forms.Label
        Me.lblAddress2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblCity = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.lblZip = New System.Windows.Forms.Label
        Me.lblCustId = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEmail2 = New System.Windows.Forms.TextBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblQuoteType = New System.Windows.Forms.Label
        Me.lblQuoteId = New System.Windows.Forms.Label
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.txtInvoiceNumber = New System.Windows.Forms.Label
        Me.lblInvoiced = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblDateCreated = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblLastUpdated = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboQuoteTemplate = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.C1cboSalesPerson = New C1.Win.C1List.C1Combo
        Me.lblQuoteStatus = New System.Windows.Forms.Label
        Me.C1cboQuoteStatus = New C1.Win.C1List.C1Combo
        Me.lblClosePercentage = New System.Windows.Forms.Label
        Me.C1cbo_ClosePercentage = New C1.Win.C1List.C1Combo
        Me.lblQuoteProjClose = New System.Windows.Forms.Label
        Me.dateProjClose = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtQuoteSubjectLine = New System.Windows.Forms.TextBox
        Me.lblQuote_Title = New System.Windows.Forms.Label
        Me.txtQuote_Title = New System.Windows.Forms.TextBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label12 = New System.Windows.Forms.Label
        Me.pictQuoteAdd = New System.Windows.Forms.PictureBox
        Me.pictQuoteMaintain = New System.Windows.Forms.PictureBox
        Me.pictQuoteDelete = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pictLayout_SaveQuoteGrid = New System.Windows.Forms.PictureBox
        Me.chk_HideQuickItem = New System.Windows.Forms.CheckBox
        Me.lblPriceOverride = New System.Windows.Forms.Label
        Me.pictPriceOverrideHelp = New System.Windows.Forms.PictureBox
        Me.chkPrice1_Show = New System.Windows.Forms.CheckBox
        Me.chkPrice2_Show = New System.Windows.Forms.CheckBox
        Me.chkPrice3_Show = New System.Windows.Forms.CheckBox
        Me.chkPrice4_Show = New System.Windows.Forms.CheckBox
        Me.C1QuoteView2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.C1TrueDBDropdown_Discount = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.C1cboQuickAdd_InvCat = New C1.Win.C1List.C1Combo
        Me.Label14 = New System.Windows.Forms.Label
        Me.C1cboQuickAdd_InvType = New C1.Win.C1List.C1Combo
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_Manufacturer = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_Model = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_SerNum = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_BasePrice = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txt_QuickAdd_Desc = New System.Windows.Forms.TextBox
        Me.cmdQuickAdd = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.PictureBox_QuickAdd = New System.Windows.Forms.PictureBox
        Me.pictQuickAddPicture = New System.Windows.Forms.PictureBox
        Me.pictQuickRemovePicture = New System.Windows.Forms.PictureBox
        Me.txt_PictQuickAdd_FileName = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblNetProfit = New System.Windows.Forms.Label
        Me.lblQuoteTotal = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtQuoteCompany = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtQuoteAddress = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtQuoteCity = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtQuoteState = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtQuoteZip = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtQuotePhone = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtQuoteFax = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtQuoteEmail = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtQuoteWebsite = New System.Windows.Forms.TextBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtquoteHeader = New System.Windows.Forms.TextBox
        Me.pictBreakHtmlLine = New System.Windows.Forms.PictureBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtquoteFooter = New System.Windows.Forms.TextBox
        Me.pictBreakHtmlLine2 = New System.Windows.Forms.PictureBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtquoteSignature = New System.Windows.Forms.TextBox
        Me.pictBreakHtmlLine3 = New System.Windows.Forms.PictureBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.chkEmailCopy = New System.Windows.Forms.CheckBox
        Me.chkReceipt = New System.Windows.Forms.CheckBox
        Me.chkReminder = New System.Windows.Forms.CheckBox
        Me.checkbox_PDF = New System.Windows.Forms.CheckBox
        Me.checkbox_Total = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtAttachment_Quote = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.pictureQuote = New System.Windows.Forms.PictureBox
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.C1DockingTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.SuspendLayout()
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
        Me.C1CommandHolder1.Commands.Add(Me.C1Command10)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command11)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1 .. C1Command4
        '
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command4.Name = "C1Command4"
        '
        'C1Command5
        '
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Save"
        '
        'C1Command6
        '
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Print"
        '
        'C1Command7
        '
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "Preview"
        '
        'C1Command8
        '
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "E-mail"
        '
        'C1Command9
        '
        Me.C1Command9.Name = "C1Command9"
        Me.C1Command9.Text = "Envelope"
        '
        'C1Command10
        '
        Me.C1Command10.Name = "C1Command10"
        Me.C1Command10.Text = "Copy"
        '
        'C1Command11
        '
        Me.C1Command11.Name = "C1Command11"
        Me.C1Command11.Text = "Delete / Reverse"
        '
        'C1CommandLink1 .. C1CommandLink7
        '
        Me.C1CommandLink1.Command = Me.C1Command5
        Me.C1CommandLink2.Command = Me.C1Command6
        Me.C1CommandLink3.Command = Me.C1Command7
        Me.C1CommandLink4.Command = Me.C1Command8
        Me.C1CommandLink5.Command = Me.C1Command9
        Me.C1CommandLink6.Command = Me.C1Command10
        Me.C1CommandLink7.Command = Me.C1Command11
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink7})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(1000, 25)
        Me.C1ToolBar1.TabIndex = 0
        '
        'AdsConnection1
        '
        Me.AdsConnection1.ConnectionString = ""
        '
        'OleDbSelectCommand2
        '
        Me.OleDbSelectCommand2.CommandText = "SELECT id, sPriceDescription, nPriceDiscount, nCalc FROM refQuotePriceMods ORDER BY id"
        Me.OleDbSelectCommand2.Connection = Me.AdsConnection1
        '
        'OleDbDataAdapter_Quote2
        '
        Me.OleDbDataAdapter_Quote2.SelectCommand = Me.OleDbSelectCommand2
        Me.OleDbDataAdapter_Quote2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "refQuotePriceMods")})
        '
        'adsSelectCommand1, adsInsertCommand1, adsUpdateCommand1, adsDeleteCommand1
        '
        Me.adsSelectCommand1.Connection = Me.AdsConnection1
        Me.adsInsertCommand1.Connection = Me.AdsConnection1
        Me.adsUpdateCommand1.Connection = Me.AdsConnection1
        Me.adsDeleteCommand1.Connection = Me.AdsConnection1
        '
        'OleDbDataAdapter_Quote1
        '
        Me.OleDbDataAdapter_Quote1.SelectCommand = Me.adsSelectCommand1
        Me.OleDbDataAdapter_Quote1.InsertCommand = Me.adsInsertCommand1
        Me.OleDbDataAdapter_Quote1.UpdateCommand = Me.adsUpdateCommand1
        Me.OleDbDataAdapter_Quote1.DeleteCommand = Me.adsDeleteCommand1
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem9, Me.MenuItem7, Me.MenuItem8})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Add Item from Inventory..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Add Blank Line"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "Delete Line(s)"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "Manual Edit Mode for [S&H Cost]"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 6
        Me.MenuItem9.Text = "Auto-Calc Mode for [S&H Cost]"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 7
        Me.MenuItem7.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 8
        Me.MenuItem8.Text = "Save Document"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.pictQuoteCustSelect)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.lblCustomer)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.lblCompany)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.lblAddress1)
        Me.GroupBox7.Controls.Add(Me.lblAddress2)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.lblCity)
        Me.GroupBox7.Controls.Add(Me.lblState)
        Me.GroupBox7.Controls.Add(Me.lblZip)
        Me.GroupBox7.Controls.Add(Me.lblCustId)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.txtEmail)
        Me.GroupBox7.Controls.Add(Me.PictureBox2)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.txtEmail2)
        Me.GroupBox7.Controls.Add(Me.PictureBox3)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 30)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(440, 180)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Customer"
        '
        'pictQuoteCustSelect
        '
        Me.pictQuoteCustSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuoteCustSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuoteCustSelect.Image = CType(resources.GetObject("pictQuoteCustSelect.Image"), System.Drawing.Image)
        Me.pictQuoteCustSelect.Location = New System.Drawing.Point(10, 20)
        Me.pictQuoteCustSelect.Name = "pictQuoteCustSelect"
        Me.pictQuoteCustSelect.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictQuoteCustSelect, "Select the customer")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "Contact:"
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(110, 22)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(320, 16)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.Text = "Company:"
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(110, 42)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(320, 16)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.Text = "Address:"
        '
        'lblAddress1
        '
        Me.lblAddress1.Location = New System.Drawing.Point(110, 62)
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Size = New System.Drawing.Size(320, 16)
        '
        'lblAddress2
        '
        Me.lblAddress2.Location = New System.Drawing.Point(110, 80)
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Size = New System.Drawing.Size(320, 16)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(36, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 16)
        Me.Label4.Text = "City:"
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(110, 100)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(150, 16)
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(265, 100)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(50, 16)
        '
        'lblZip
        '
        Me.lblZip.Location = New System.Drawing.Point(320, 100)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(110, 16)
        '
        'lblCustId
        '
        Me.lblCustId.Location = New System.Drawing.Point(10, 100)
        Me.lblCustId.Name = "lblCustId"
        Me.lblCustId.Size = New System.Drawing.Size(20, 16)
        Me.lblCustId.Text = ""
        Me.lblCustId.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Label5.Text = "E-mail:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(72, 121)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(330, 20)
        Me.txtEmail.TabIndex = 0
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(408, 121)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Add a customer's e-mail address")
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.Text = "BCC:"
        '
        'txtEmail2
        '
        Me.txtEmail2.Location = New System.Drawing.Point(72, 147)
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(330, 20)
        Me.txtEmail2.TabIndex = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(408, 147)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Add a customer's e-mail address as a blind copy")
        '
        'lblQuoteType
        '
        Me.lblQuoteType.Location = New System.Drawing.Point(460, 36)
        Me.lblQuoteType.Name = "lblQuoteType"
        Me.lblQuoteType.Size = New System.Drawing.Size(90, 16)
        Me.lblQuoteType.Text = "Document #:"
        '
        'lblQuoteId
        '
        Me.lblQuoteId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuoteId.Location = New System.Drawing.Point(555, 36)
        Me.lblQuoteId.Name = "lblQuoteId"
        Me.lblQuoteId.Size = New System.Drawing.Size(120, 16)
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(680, 36)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(65, 16)
        Me.lblInvoiceNumber.Text = "Invoice #"
        Me.lblInvoiceNumber.Visible = False
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.Location = New System.Drawing.Point(750, 36)
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Size = New System.Drawing.Size(80, 16)
        Me.txtInvoiceNumber.Visible = False
        '
        'lblInvoiced
        '
        Me.lblInvoiced.ForeColor = System.Drawing.Color.Maroon
        Me.lblInvoiced.Location = New System.Drawing.Point(835, 36)
        Me.lblInvoiced.Name = "lblInvoiced"
        Me.lblInvoiced.Size = New System.Drawing.Size(155, 16)
        Me.lblInvoiced.Visible = False
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(460, 60)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(90, 16)
        Me.Label37.Text = "Created:"
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Location = New System.Drawing.Point(555, 60)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(120, 16)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(680, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 16)
        Me.Label7.Text = "Updated:"
        '
        'lblLastUpdated
        '
        Me.lblLastUpdated.Location = New System.Drawing.Point(750, 60)
        Me.lblLastUpdated.Name = "lblLastUpdated"
        Me.lblLastUpdated.Size = New System.Drawing.Size(120, 16)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(460, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 16)
        Me.Label9.Text = "Template:"
        '
        'cboQuoteTemplate
        '
        Me.cboQuoteTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuoteTemplate.Location = New System.Drawing.Point(555, 83)
        Me.cboQuoteTemplate.Name = "cboQuoteTemplate"
        Me.cboQuoteTemplate.Size = New System.Drawing.Size(200, 21)
        Me.cboQuoteTemplate.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(770, 86)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(85, 16)
        Me.Label35.Text = "Sales Person:"
        '
        'C1cboSalesPerson
        '
        Me.C1cboSalesPerson.Location = New System.Drawing.Point(860, 83)
        Me.C1cboSalesPerson.Name = "C1cboSalesPerson"
        Me.C1cboSalesPerson.Size = New System.Drawing.Size(130, 21)
        Me.C1cboSalesPerson.TabIndex = 3
        '
        'lblQuoteStatus
        '
        Me.lblQuoteStatus.Location = New System.Drawing.Point(460, 112)
        Me.lblQuoteStatus.Name = "lblQuoteStatus"
        Me.lblQuoteStatus.Size = New System.Drawing.Size(90, 16)
        Me.lblQuoteStatus.Text = "Status:"
        '
        'C1cboQuoteStatus
        '
        Me.C1cboQuoteStatus.Location = New System.Drawing.Point(555, 109)
        Me.C1cboQuoteStatus.Name = "C1cboQuoteStatus"
        Me.C1cboQuoteStatus.Size = New System.Drawing.Size(200, 21)
        Me.C1cboQuoteStatus.TabIndex = 4
        '
        'lblClosePercentage
        '
        Me.lblClosePercentage.Location = New System.Drawing.Point(770, 112)
        Me.lblClosePercentage.Name = "lblClosePercentage"
        Me.lblClosePercentage.Size = New System.Drawing.Size(85, 16)
        Me.lblClosePercentage.Text = "Close %:"
        '
        'C1cbo_ClosePercentage
        '
        Me.C1cbo_ClosePercentage.Location = New System.Drawing.Point(860, 109)
        Me.C1cbo_ClosePercentage.Name = "C1cbo_ClosePercentage"
        Me.C1cbo_ClosePercentage.Size = New System.Drawing.Size(130, 21)
        Me.C1cbo_ClosePercentage.TabIndex = 5
        '
        'lblQuoteProjClose
        '
        Me.lblQuoteProjClose.Location = New System.Drawing.Point(460, 138)
        Me.lblQuoteProjClose.Name = "lblQuoteProjClose"
        Me.lblQuoteProjClose.Size = New System.Drawing.Size(90, 16)
        Me.lblQuoteProjClose.Text = "Proj. Close:"
        '
        'dateProjClose
        '
        Me.dateProjClose.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dateProjClose.Location = New System.Drawing.Point(555, 135)
        Me.dateProjClose.Name = "dateProjClose"
        Me.dateProjClose.Size = New System.Drawing.Size(200, 20)
        Me.dateProjClose.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(460, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 16)
        Me.Label11.Text = "Subject:"
        '
        'txtQuoteSubjectLine
        '
        Me.txtQuoteSubjectLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuoteSubjectLine.Location = New System.Drawing.Point(555, 161)
        Me.txtQuoteSubjectLine.Name = "txtQuoteSubjectLine"
        Me.txtQuoteSubjectLine.Size = New System.Drawing.Size(435, 20)
        Me.txtQuoteSubjectLine.TabIndex = 7
        '
        'lblQuote_Title
        '
        Me.lblQuote_Title.Location = New System.Drawing.Point(460, 190)
        Me.lblQuote_Title.Name = "lblQuote_Title"
        Me.lblQuote_Title.Size = New System.Drawing.Size(90, 16)
        Me.lblQuote_Title.Text = "Title:"
        '
        'txtQuote_Title
        '
        Me.txtQuote_Title.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuote_Title.Location = New System.Drawing.Point(555, 187)
        Me.txtQuote_Title.Name = "txtQuote_Title"
        Me.txtQuote_Title.Size = New System.Drawing.Size(435, 20)
        Me.txtQuote_Title.TabIndex = 8
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Location = New System.Drawing.Point(8, 216)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(984, 496)
        Me.TabControl2.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.pictQuoteAdd)
        Me.TabPage1.Controls.Add(Me.pictQuoteMaintain)
        Me.TabPage1.Controls.Add(Me.pictQuoteDelete)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.pictLayout_SaveQuoteGrid)
        Me.TabPage1.Controls.Add(Me.chk_HideQuickItem)
        Me.TabPage1.Controls.Add(Me.lblPriceOverride)
        Me.TabPage1.Controls.Add(Me.pictPriceOverrideHelp)
        Me.TabPage1.Controls.Add(Me.chkPrice1_Show)
        Me.TabPage1.Controls.Add(Me.chkPrice2_Show)
        Me.TabPage1.Controls.Add(Me.chkPrice3_Show)
        Me.TabPage1.Controls.Add(Me.chkPrice4_Show)
        Me.TabPage1.Controls.Add(Me.C1TrueDBDropdown_Discount)
        Me.TabPage1.Controls.Add(Me.C1QuoteView2)
        Me.TabPage1.Controls.Add(Me.C1DockingTab1)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.lblNetProfit)
        Me.TabPage1.Controls.Add(Me.lblQuoteTotal)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(976, 470)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Items"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.Text = "Lines:"
        '
        'pictQuoteAdd
        '
        Me.pictQuoteAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuoteAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuoteAdd.Image = CType(resources.GetObject("pictQuoteAdd.Image"), System.Drawing.Image)
        Me.pictQuoteAdd.Location = New System.Drawing.Point(50, 4)
        Me.pictQuoteAdd.Name = "pictQuoteAdd"
        Me.pictQuoteAdd.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictQuoteAdd, "Add items from the inventory")
        '
        'pictQuoteMaintain
        '
        Me.pictQuoteMaintain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuoteMaintain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuoteMaintain.Image = CType(resources.GetObject("pictQuoteMaintain.Image"), System.Drawing.Image)
        Me.pictQuoteMaintain.Location = New System.Drawing.Point(74, 4)
        Me.pictQuoteMaintain.Name = "pictQuoteMaintain"
        Me.pictQuoteMaintain.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictQuoteMaintain, "Edit the selected line")
        '
        'pictQuoteDelete
        '
        Me.pictQuoteDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuoteDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuoteDelete.Image = CType(resources.GetObject("pictQuoteDelete.Image"), System.Drawing.Image)
        Me.pictQuoteDelete.Location = New System.Drawing.Point(98, 4)
        Me.pictQuoteDelete.Name = "pictQuoteDelete"
        Me.pictQuoteDelete.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictQuoteDelete, "Delete the selected lines")
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(122, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Add a miscellaneous line")
        '
        'pictLayout_SaveQuoteGrid
        '
        Me.pictLayout_SaveQuoteGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictLayout_SaveQuoteGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictLayout_SaveQuoteGrid.Image = CType(resources.GetObject("pictLayout_SaveQuoteGrid.Image"), System.Drawing.Image)
        Me.pictLayout_SaveQuoteGrid.Location = New System.Drawing.Point(146, 4)
        Me.pictLayout_SaveQuoteGrid.Name = "pictLayout_SaveQuoteGrid"
        Me.pictLayout_SaveQuoteGrid.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictLayout_SaveQuoteGrid, "Save the layout of the lines")
        '
        'chk_HideQuickItem
        '
        Me.chk_HideQuickItem.Location = New System.Drawing.Point(180, 4)
        Me.chk_HideQuickItem.Name = "chk_HideQuickItem"
        Me.chk_HideQuickItem.Size = New System.Drawing.Size(220, 20)
        Me.chk_HideQuickItem.TabIndex = 0
        Me.chk_HideQuickItem.Text = "Hide 'Add Quick Item' area"
        '
        'lblPriceOverride
        '
        Me.lblPriceOverride.Location = New System.Drawing.Point(420, 8)
        Me.lblPriceOverride.Name = "lblPriceOverride"
        Me.lblPriceOverride.Size = New System.Drawing.Size(80, 16)
        Me.lblPriceOverride.Text = "Price points:"
        '
        'pictPriceOverrideHelp
        '
        Me.pictPriceOverrideHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictPriceOverrideHelp.Image = CType(resources.GetObject("pictPriceOverrideHelp.Image"), System.Drawing.Image)
        Me.pictPriceOverrideHelp.Location = New System.Drawing.Point(502, 4)
        Me.pictPriceOverrideHelp.Name = "pictPriceOverrideHelp"
        Me.pictPriceOverrideHelp.Size = New System.Drawing.Size(20, 20)
        '
        'chkPrice1_Show
        '
        Me.chkPrice1_Show.Location = New System.Drawing.Point(530, 4)
        Me.chkPrice1_Show.Name = "chkPrice1_Show"
        Me.chkPrice1_Show.Size = New System.Drawing.Size(105, 20)
        Me.chkPrice1_Show.TabIndex = 1
        Me.chkPrice1_Show.Text = "Base Price #1"
        '
        'chkPrice2_Show
        '
        Me.chkPrice2_Show.Location = New System.Drawing.Point(640, 4)
        Me.chkPrice2_Show.Name = "chkPrice2_Show"
        Me.chkPrice2_Show.Size = New System.Drawing.Size(105, 20)
        Me.chkPrice2_Show.TabIndex = 2
        Me.chkPrice2_Show.Text = "Base Price  #2"
        '
        'chkPrice3_Show
        '
        Me.chkPrice3_Show.Location = New System.Drawing.Point(750, 4)
        Me.chkPrice3_Show.Name = "chkPrice3_Show"
        Me.chkPrice3_Show.Size = New System.Drawing.Size(105, 20)
        Me.chkPrice3_Show.TabIndex = 3
        Me.chkPrice3_Show.Text = "Base Price  #3"
        '
        'chkPrice4_Show
        '
        Me.chkPrice4_Show.Location = New System.Drawing.Point(860, 4)
        Me.chkPrice4_Show.Name = "chkPrice4_Show"
        Me.chkPrice4_Show.Size = New System.Drawing.Size(105, 20)
        Me.chkPrice4_Show.TabIndex = 4
        Me.chkPrice4_Show.Text = "Base Price  #4"
        '
        'C1QuoteView2
        '
        Me.C1QuoteView2.AllowDrop = True
        Me.C1QuoteView2.AllowUserToAddRows = False
        Me.C1QuoteView2.AllowUserToDeleteRows = False
        Me.C1QuoteView2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1QuoteView2.ContextMenu = Me.ContextMenu1
        Me.C1QuoteView2.Location = New System.Drawing.Point(6, 30)
        Me.C1QuoteView2.Name = "C1QuoteView2"
        Me.C1QuoteView2.Size = New System.Drawing.Size(962, 280)
        Me.C1QuoteView2.TabIndex = 5
        '
        'C1TrueDBDropdown_Discount
        '
        Me.C1TrueDBDropdown_Discount.DataSource = Me.DataSet_QuotePriceMods1
        Me.C1TrueDBDropdown_Discount.Location = New System.Drawing.Point(6, 30)
        Me.C1TrueDBDropdown_Discount.Name = "C1TrueDBDropdown_Discount"
        Me.C1TrueDBDropdown_Discount.Size = New System.Drawing.Size(320, 120)
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.C1DockingTab1.Location = New System.Drawing.Point(6, 314)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.Size = New System.Drawing.Size(962, 124)
        Me.C1DockingTab1.TabIndex = 6
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.Label13)
        Me.C1DockingTabPage1.Controls.Add(Me.C1cboQuickAdd_InvCat)
        Me.C1DockingTabPage1.Controls.Add(Me.Label14)
        Me.C1DockingTabPage1.Controls.Add(Me.C1cboQuickAdd_InvType)
        Me.C1DockingTabPage1.Controls.Add(Me.Label15)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_Manufacturer)
        Me.C1DockingTabPage1.Controls.Add(Me.Label16)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_Model)
        Me.C1DockingTabPage1.Controls.Add(Me.Label17)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_SerNum)
        Me.C1DockingTabPage1.Controls.Add(Me.Label19)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_BasePrice)
        Me.C1DockingTabPage1.Controls.Add(Me.Label18)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_QuickAdd_Desc)
        Me.C1DockingTabPage1.Controls.Add(Me.cmdQuickAdd)
        Me.C1DockingTabPage1.Controls.Add(Me.Label36)
        Me.C1DockingTabPage1.Controls.Add(Me.PictureBox_QuickAdd)
        Me.C1DockingTabPage1.Controls.Add(Me.pictQuickAddPicture)
        Me.C1DockingTabPage1.Controls.Add(Me.pictQuickRemovePicture)
        Me.C1DockingTabPage1.Controls.Add(Me.txt_PictQuickAdd_FileName)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(4, 22)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(954, 98)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Add Quick Item"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.Text = "Category:"
        '
        'C1cboQuickAdd_InvCat
        '
        Me.C1cboQuickAdd_InvCat.Location = New System.Drawing.Point(80, 5)
        Me.C1cboQuickAdd_InvCat.Name = "C1cboQuickAdd_InvCat"
        Me.C1cboQuickAdd_InvCat.Size = New System.Drawing.Size(160, 21)
        Me.C1cboQuickAdd_InvCat.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(250, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.Text = "Type:"
        '
        'C1cboQuickAdd_InvType
        '
        Me.C1cboQuickAdd_InvType.Location = New System.Drawing.Point(292, 5)
        Me.C1cboQuickAdd_InvType.Name = "C1cboQuickAdd_InvType"
        Me.C1cboQuickAdd_InvType.Size = New System.Drawing.Size(140, 21)
        Me.C1cboQuickAdd_InvType.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(440, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(85, 16)
        Me.Label15.Text = "Manufacturer:"
        '
        'txt_QuickAdd_Manufacturer
        '
        Me.txt_QuickAdd_Manufacturer.Location = New System.Drawing.Point(528, 5)
        Me.txt_QuickAdd_Manufacturer.Name = "txt_QuickAdd_Manufacturer"
        Me.txt_QuickAdd_Manufacturer.Size = New System.Drawing.Size(150, 20)
        Me.txt_QuickAdd_Manufacturer.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 36)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 16)
        Me.Label16.Text = "Model:"
        '
        'txt_QuickAdd_Model
        '
        Me.txt_QuickAdd_Model.Location = New System.Drawing.Point(80, 33)
        Me.txt_QuickAdd_Model.Name = "txt_QuickAdd_Model"
        Me.txt_QuickAdd_Model.Size = New System.Drawing.Size(160, 20)
        Me.txt_QuickAdd_Model.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(250, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 16)
        Me.Label17.Text = "Serial:"
        '
        'txt_QuickAdd_SerNum
        '
        Me.txt_QuickAdd_SerNum.Location = New System.Drawing.Point(292, 33)
        Me.txt_QuickAdd_SerNum.Name = "txt_QuickAdd_SerNum"
        Me.txt_QuickAdd_SerNum.Size = New System.Drawing.Size(140, 20)
        Me.txt_QuickAdd_SerNum.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(440, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(85, 16)
        Me.Label19.Text = "Base Price:"
        '
        'txt_QuickAdd_BasePrice
        '
        Me.txt_QuickAdd_BasePrice.Location = New System.Drawing.Point(528, 33)
        Me.txt_QuickAdd_BasePrice.Name = "txt_QuickAdd_BasePrice"
        Me.txt_QuickAdd_BasePrice.Size = New System.Drawing.Size(150, 20)
        Me.txt_QuickAdd_BasePrice.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(72, 16)
        Me.Label18.Text = "Description:"
        '
        'txt_QuickAdd_Desc
        '
        Me.txt_QuickAdd_Desc.Location = New System.Drawing.Point(80, 61)
        Me.txt_QuickAdd_Desc.Name = "txt_QuickAdd_Desc"
        Me.txt_QuickAdd_Desc.Size = New System.Drawing.Size(598, 20)
        Me.txt_QuickAdd_Desc.TabIndex = 6
        '
        'cmdQuickAdd
        '
        Me.cmdQuickAdd.Location = New System.Drawing.Point(860, 59)
        Me.cmdQuickAdd.Name = "cmdQuickAdd"
        Me.cmdQuickAdd.Size = New System.Drawing.Size(90, 24)
        Me.cmdQuickAdd.TabIndex = 7
        Me.cmdQuickAdd.Text = "Quick Add"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(690, 8)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(52, 16)
        Me.Label36.Text = "Picture:"
        '
        'PictureBox_QuickAdd
        '
        Me.PictureBox_QuickAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox_QuickAdd.Location = New System.Drawing.Point(748, 5)
        Me.PictureBox_QuickAdd.Name = "PictureBox_QuickAdd"
        Me.PictureBox_QuickAdd.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox_QuickAdd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'pictQuickAddPicture
        '
        Me.pictQuickAddPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuickAddPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuickAddPicture.Image = CType(resources.GetObject("pictQuickAddPicture.Image"), System.Drawing.Image)
        Me.pictQuickAddPicture.Location = New System.Drawing.Point(818, 5)
        Me.pictQuickAddPicture.Name = "pictQuickAddPicture"
        Me.pictQuickAddPicture.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictQuickAddPicture, "Pick a picture for the quick item")
        '
        'pictQuickRemovePicture
        '
        Me.pictQuickRemovePicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictQuickRemovePicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictQuickRemovePicture.Image = CType(resources.GetObject("pictQuickRemovePicture.Image"), System.Drawing.Image)
        Me.pictQuickRemovePicture.Location = New System.Drawing.Point(818, 5)
        Me.pictQuickRemovePicture.Name = "pictQuickRemovePicture"
        Me.pictQuickRemovePicture.Size = New System.Drawing.Size(20, 20)
        Me.pictQuickRemovePicture.Visible = False
        Me.ToolTip1.SetToolTip(Me.pictQuickRemovePicture, "Remove the quick item's picture")
        '
        'txt_PictQuickAdd_FileName
        '
        Me.txt_PictQuickAdd_FileName.Location = New System.Drawing.Point(690, 72)
        Me.txt_PictQuickAdd_FileName.Name = "txt_PictQuickAdd_FileName"
        Me.txt_PictQuickAdd_FileName.ReadOnly = True
        Me.txt_PictQuickAdd_FileName.Size = New System.Drawing.Size(160, 20)
        Me.txt_PictQuickAdd_FileName.TabStop = False
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(6, 446)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 16)
        Me.Label23.Text = "Create PDF"
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.Location = New System.Drawing.Point(120, 446)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(420, 16)
        Me.Label20.Text = "Drag a line to move it; right-click the lines for more."
        '
        'lblNetProfit
        '
        Me.lblNetProfit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNetProfit.Location = New System.Drawing.Point(580, 446)
        Me.lblNetProfit.Name = "lblNetProfit"
        Me.lblNetProfit.Size = New System.Drawing.Size(190, 16)
        Me.lblNetProfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNetProfit.Visible = False
        '
        'lblQuoteTotal
        '
        Me.lblQuoteTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQuoteTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuoteTotal.Location = New System.Drawing.Point(778, 446)
        Me.lblQuoteTotal.Name = "lblQuoteTotal"
        Me.lblQuoteTotal.Size = New System.Drawing.Size(190, 16)
        Me.lblQuoteTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Controls.Add(Me.txtQuoteCompany)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.txtQuoteAddress)
        Me.TabPage7.Controls.Add(Me.Label24)
        Me.TabPage7.Controls.Add(Me.txtQuoteCity)
        Me.TabPage7.Controls.Add(Me.Label25)
        Me.TabPage7.Controls.Add(Me.txtQuoteState)
        Me.TabPage7.Controls.Add(Me.Label26)
        Me.TabPage7.Controls.Add(Me.txtQuoteZip)
        Me.TabPage7.Controls.Add(Me.Label27)
        Me.TabPage7.Controls.Add(Me.txtQuotePhone)
        Me.TabPage7.Controls.Add(Me.Label28)
        Me.TabPage7.Controls.Add(Me.txtQuoteFax)
        Me.TabPage7.Controls.Add(Me.Label29)
        Me.TabPage7.Controls.Add(Me.txtQuoteEmail)
        Me.TabPage7.Controls.Add(Me.Label30)
        Me.TabPage7.Controls.Add(Me.txtQuoteWebsite)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(976, 470)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Company"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(12, 15)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 16)
        Me.Label21.Text = "Company:"
        '
        'txtQuoteCompany
        '
        Me.txtQuoteCompany.Location = New System.Drawing.Point(106, 12)
        Me.txtQuoteCompany.Name = "txtQuoteCompany"
        Me.txtQuoteCompany.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteCompany.TabIndex = 0
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 16)
        Me.Label22.Text = "Address:"
        '
        'txtQuoteAddress
        '
        Me.txtQuoteAddress.Location = New System.Drawing.Point(106, 40)
        Me.txtQuoteAddress.Name = "txtQuoteAddress"
        Me.txtQuoteAddress.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteAddress.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 71)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 16)
        Me.Label24.Text = "City:"
        '
        'txtQuoteCity
        '
        Me.txtQuoteCity.Location = New System.Drawing.Point(106, 68)
        Me.txtQuoteCity.Name = "txtQuoteCity"
        Me.txtQuoteCity.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteCity.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(12, 99)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(90, 16)
        Me.Label25.Text = "State:"
        '
        'txtQuoteState
        '
        Me.txtQuoteState.Location = New System.Drawing.Point(106, 96)
        Me.txtQuoteState.Name = "txtQuoteState"
        Me.txtQuoteState.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteState.TabIndex = 3
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(12, 127)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 16)
        Me.Label26.Text = "Zip:"
        '
        'txtQuoteZip
        '
        Me.txtQuoteZip.Location = New System.Drawing.Point(106, 124)
        Me.txtQuoteZip.Name = "txtQuoteZip"
        Me.txtQuoteZip.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteZip.TabIndex = 4
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(12, 155)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(90, 16)
        Me.Label27.Text = "Phone:"
        '
        'txtQuotePhone
        '
        Me.txtQuotePhone.Location = New System.Drawing.Point(106, 152)
        Me.txtQuotePhone.Name = "txtQuotePhone"
        Me.txtQuotePhone.Size = New System.Drawing.Size(400, 20)
        Me.txtQuotePhone.TabIndex = 5
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 183)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 16)
        Me.Label28.Text = "Fax:"
        '
        'txtQuoteFax
        '
        Me.txtQuoteFax.Location = New System.Drawing.Point(106, 180)
        Me.txtQuoteFax.Name = "txtQuoteFax"
        Me.txtQuoteFax.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteFax.TabIndex = 6
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(12, 211)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 16)
        Me.Label29.Text = "E-mail:"
        '
        'txtQuoteEmail
        '
        Me.txtQuoteEmail.Location = New System.Drawing.Point(106, 208)
        Me.txtQuoteEmail.Name = "txtQuoteEmail"
        Me.txtQuoteEmail.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteEmail.TabIndex = 7
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(12, 239)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(90, 16)
        Me.Label30.Text = "Website:"
        '
        'txtQuoteWebsite
        '
        Me.txtQuoteWebsite.Location = New System.Drawing.Point(106, 236)
        Me.txtQuoteWebsite.Name = "txtQuoteWebsite"
        Me.txtQuoteWebsite.Size = New System.Drawing.Size(400, 20)
        Me.txtQuoteWebsite.TabIndex = 8
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label31)
        Me.TabPage8.Controls.Add(Me.txtquoteHeader)
        Me.TabPage8.Controls.Add(Me.pictBreakHtmlLine)
        Me.TabPage8.Controls.Add(Me.Label32)
        Me.TabPage8.Controls.Add(Me.txtquoteFooter)
        Me.TabPage8.Controls.Add(Me.pictBreakHtmlLine2)
        Me.TabPage8.Controls.Add(Me.Label34)
        Me.TabPage8.Controls.Add(Me.txtquoteSignature)
        Me.TabPage8.Controls.Add(Me.pictBreakHtmlLine3)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(976, 470)
        Me.TabPage8.TabIndex = 2
        Me.TabPage8.Text = "Header / Footer"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(12, 12)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 16)
        Me.Label31.Text = "Header:"
        '
        'txtquoteHeader
        '
        Me.txtquoteHeader.Location = New System.Drawing.Point(106, 10)
        Me.txtquoteHeader.Multiline = True
        Me.txtquoteHeader.Name = "txtquoteHeader"
        Me.txtquoteHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteHeader.Size = New System.Drawing.Size(820, 120)
        Me.txtquoteHeader.TabIndex = 0
        '
        'pictBreakHtmlLine
        '
        Me.pictBreakHtmlLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictBreakHtmlLine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine.Image = CType(resources.GetObject("pictBreakHtmlLine.Image"), System.Drawing.Image)
        Me.pictBreakHtmlLine.Location = New System.Drawing.Point(932, 10)
        Me.pictBreakHtmlLine.Name = "pictBreakHtmlLine"
        Me.pictBreakHtmlLine.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine, "Add a line break (<BR>)")
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(12, 142)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(90, 16)
        Me.Label32.Text = "Footer:"
        '
        'txtquoteFooter
        '
        Me.txtquoteFooter.Location = New System.Drawing.Point(106, 140)
        Me.txtquoteFooter.Multiline = True
        Me.txtquoteFooter.Name = "txtquoteFooter"
        Me.txtquoteFooter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteFooter.Size = New System.Drawing.Size(820, 120)
        Me.txtquoteFooter.TabIndex = 1
        '
        'pictBreakHtmlLine2
        '
        Me.pictBreakHtmlLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictBreakHtmlLine2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine2.Image = CType(resources.GetObject("pictBreakHtmlLine2.Image"), System.Drawing.Image)
        Me.pictBreakHtmlLine2.Location = New System.Drawing.Point(932, 140)
        Me.pictBreakHtmlLine2.Name = "pictBreakHtmlLine2"
        Me.pictBreakHtmlLine2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine2, "Add a line break (<BR>)")
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(12, 272)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(90, 16)
        Me.Label34.Text = "Signature:"
        '
        'txtquoteSignature
        '
        Me.txtquoteSignature.Location = New System.Drawing.Point(106, 270)
        Me.txtquoteSignature.Multiline = True
        Me.txtquoteSignature.Name = "txtquoteSignature"
        Me.txtquoteSignature.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtquoteSignature.Size = New System.Drawing.Size(820, 80)
        Me.txtquoteSignature.TabIndex = 2
        '
        'pictBreakHtmlLine3
        '
        Me.pictBreakHtmlLine3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictBreakHtmlLine3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine3.Image = CType(resources.GetObject("pictBreakHtmlLine3.Image"), System.Drawing.Image)
        Me.pictBreakHtmlLine3.Location = New System.Drawing.Point(932, 270)
        Me.pictBreakHtmlLine3.Name = "pictBreakHtmlLine3"
        Me.pictBreakHtmlLine3.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine3, "Add a line break (<BR>)")
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.chkEmailCopy)
        Me.TabPage9.Controls.Add(Me.chkReceipt)
        Me.TabPage9.Controls.Add(Me.chkReminder)
        Me.TabPage9.Controls.Add(Me.checkbox_PDF)
        Me.TabPage9.Controls.Add(Me.checkbox_Total)
        Me.TabPage9.Controls.Add(Me.Label8)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(976, 470)
        Me.TabPage9.TabIndex = 3
        Me.TabPage9.Text = "Options"
        '
        'chkEmailCopy
        '
        Me.chkEmailCopy.Location = New System.Drawing.Point(12, 12)
        Me.chkEmailCopy.Name = "chkEmailCopy"
        Me.chkEmailCopy.Size = New System.Drawing.Size(400, 20)
        Me.chkEmailCopy.TabIndex = 0
        Me.chkEmailCopy.Text = "E-mail a copy to me"
        '
        'chkReceipt
        '
        Me.chkReceipt.Location = New System.Drawing.Point(12, 38)
        Me.chkReceipt.Name = "chkReceipt"
        Me.chkReceipt.Size = New System.Drawing.Size(400, 20)
        Me.chkReceipt.TabIndex = 1
        Me.chkReceipt.Text = "Ask for a read receipt"
        '
        'chkReminder
        '
        Me.chkReminder.Location = New System.Drawing.Point(12, 64)
        Me.chkReminder.Name = "chkReminder"
        Me.chkReminder.Size = New System.Drawing.Size(400, 20)
        Me.chkReminder.TabIndex = 2
        Me.chkReminder.Text = "Add a reminder to the calendar when saving"
        '
        'checkbox_PDF
        '
        Me.checkbox_PDF.Location = New System.Drawing.Point(12, 90)
        Me.checkbox_PDF.Name = "checkbox_PDF"
        Me.checkbox_PDF.Size = New System.Drawing.Size(400, 20)
        Me.checkbox_PDF.TabIndex = 3
        Me.checkbox_PDF.Text = "Create a PDF of the document when saving"
        '
        'checkbox_Total
        '
        Me.checkbox_Total.Location = New System.Drawing.Point(12, 116)
        Me.checkbox_Total.Name = "checkbox_Total"
        Me.checkbox_Total.Size = New System.Drawing.Size(400, 20)
        Me.checkbox_Total.TabIndex = 4
        Me.checkbox_Total.Text = "Show the totals on the document"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 148)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(500, 16)
        Me.Label8.Text = "The defaults of these options are set in Options/Settings."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label33)
        Me.TabPage2.Controls.Add(Me.txtAttachment_Quote)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(976, 470)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "Attachments"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(12, 12)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(500, 16)
        Me.Label33.Text = "Files sent with the e-mail of the document:"
        '
        'txtAttachment_Quote
        '
        Me.txtAttachment_Quote.Location = New System.Drawing.Point(12, 34)
        Me.txtAttachment_Quote.Multiline = True
        Me.txtAttachment_Quote.Name = "txtAttachment_Quote"
        Me.txtAttachment_Quote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAttachment_Quote.Size = New System.Drawing.Size(820, 200)
        Me.txtAttachment_Quote.TabIndex = 0
        Me.txtAttachment_Quote.WordWrap = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(840, 34)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Add Files..."
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Label10)
        Me.TabPage10.Controls.Add(Me.pictureQuote)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(976, 470)
        Me.TabPage10.TabIndex = 5
        Me.TabPage10.Text = "Picture"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(500, 16)
        Me.Label10.Text = "The last item picture prepared for the document:"
        '
        'pictureQuote
        '
        Me.pictureQuote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureQuote.Location = New System.Drawing.Point(12, 34)
        Me.pictureQuote.Name = "pictureQuote"
        Me.pictureQuote.Size = New System.Drawing.Size(300, 300)
        Me.pictureQuote.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'NotificationWindow1
        '
        Me.NotificationWindow1.DefaultTimeout = 5000
        '
        'frmQuote
        '
        Me.AutoScale = False
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.lblQuoteType)
        Me.Controls.Add(Me.lblQuoteId)
        Me.Controls.Add(Me.lblInvoiceNumber)
        Me.Controls.Add(Me.txtInvoiceNumber)
        Me.Controls.Add(Me.lblInvoiced)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.lblDateCreated)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblLastUpdated)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboQuoteTemplate)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.C1cboSalesPerson)
        Me.Controls.Add(Me.lblQuoteStatus)
        Me.Controls.Add(Me.C1cboQuoteStatus)
        Me.Controls.Add(Me.lblClosePercentage)
        Me.Controls.Add(Me.C1cbo_ClosePercentage)
        Me.Controls.Add(Me.lblQuoteProjClose)
        Me.Controls.Add(Me.dateProjClose)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtQuoteSubjectLine)
        Me.Controls.Add(Me.lblQuote_Title)
        Me.Controls.Add(Me.txtQuote_Title)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmQuote"
        Me.Text = "Document"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.C1DockingTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
