Partial Class frmEbay
    Inherits System.Windows.Forms.Form

    ' Holds the two choices of who pays the shipping, so that they form a group of their own.
    Friend WithEvents pnlShippingPaidBy As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEbay))
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.C1Command1 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command2 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command3 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command4 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command5 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command6 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtItemTitle = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.pictEbay_AddInventory = New System.Windows.Forms.PictureBox
        Me.lblItemNum = New System.Windows.Forms.Label
        Me.lblItemNumber = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSubtitle = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtCategory1 = New System.Windows.Forms.TextBox
        Me.pictEbay_Category1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCategory2 = New System.Windows.Forms.TextBox
        Me.pictEbay_Category2 = New System.Windows.Forms.PictureBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.lbl_Sing_Category = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtQuantity = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboDuration = New C1.Win.C1List.C1Combo
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.txtStartPrice = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.date_Start = New System.Windows.Forms.DateTimePicker
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtReservePrice = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cboCounter = New C1.Win.C1List.C1Combo
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBuyItNowPrice = New System.Windows.Forms.TextBox
        Me.chkPrivateAuction = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboState = New C1.Win.C1List.C1Combo
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboRegion = New C1.Win.C1List.C1Combo
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboCountry = New C1.Win.C1List.C1Combo
        Me.Label25 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkLU_BoldTitle = New System.Windows.Forms.CheckBox
        Me.chkLU_Highlight = New System.Windows.Forms.CheckBox
        Me.chkLU_FeaturedPlus = New System.Windows.Forms.CheckBox
        Me.chkLU_HomePage = New System.Windows.Forms.CheckBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.chkGift_WrapCard = New System.Windows.Forms.CheckBox
        Me.chkGift_ExpressShipping = New System.Windows.Forms.CheckBox
        Me.chkGift_ShipToGiftRecipient = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.rtfQuickDescription = New System.Windows.Forms.RichTextBox
        Me.HtmlEditorControl1 = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.Label35 = New System.Windows.Forms.Label
        Me.rdoPicture1 = New System.Windows.Forms.RadioButton
        Me.rdoPicture2 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboGalleryPicture = New C1.Win.C1List.C1Combo
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtGalleryPictureURL = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtImagePictureURL = New System.Windows.Forms.TextBox
        Me.UrlPictureBox1 = New UrlPictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cboPictureServices = New C1.Win.C1List.C1Combo
        Me.cmdSelect = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.pnlPictures = New System.Windows.Forms.Panel
        Me.C1PictureBox1 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox2 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox3 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox4 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox5 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox6 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox7 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox8 = New C1.Win.C1Input.C1PictureBox
        Me.C1PictureBox9 = New C1.Win.C1Input.C1PictureBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtShipping = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtShipping2 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.rdoShipRate_Flat = New System.Windows.Forms.RadioButton
        Me.rdoShipRate_Calculated = New System.Windows.Forms.RadioButton
        Me.Label23 = New System.Windows.Forms.Label
        Me.pnlShippingPaidBy = New System.Windows.Forms.Panel
        Me.rdoShipping_Buyer = New System.Windows.Forms.RadioButton
        Me.rdoShipping_Seller = New System.Windows.Forms.RadioButton
        Me.chkApplyShipping = New System.Windows.Forms.CheckBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.cboShippingInsurance = New C1.Win.C1List.C1Combo
        Me.txtShippingInsurance = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.cboSalesTax = New C1.Win.C1List.C1Combo
        Me.txtSalesTax = New System.Windows.Forms.TextBox
        Me.pictSalesTax_Clear = New System.Windows.Forms.PictureBox
        Me.txtApplySalesTax = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.chkPayment_Paypal = New System.Windows.Forms.CheckBox
        Me.chkPayment_Visa = New System.Windows.Forms.CheckBox
        Me.chkPayment_Amex = New System.Windows.Forms.CheckBox
        Me.chkPayment_Discover = New System.Windows.Forms.CheckBox
        Me.chkPayment_MoneyOrder = New System.Windows.Forms.CheckBox
        Me.chkPayment_PersonalCheck = New System.Windows.Forms.CheckBox
        Me.chkPayment_COD = New System.Windows.Forms.CheckBox
        Me.chkPayment_Other = New System.Windows.Forms.CheckBox
        Me.chkPayment_SeeItemDescription = New System.Windows.Forms.CheckBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtPaypalEmail = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.radioEscrow1 = New System.Windows.Forms.RadioButton
        Me.radioEscrow2 = New System.Windows.Forms.RadioButton
        Me.radioEscrow3 = New System.Windows.Forms.RadioButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.rtfPaymentInstructions = New System.Windows.Forms.RichTextBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlPictures.SuspendLayout()
        Me.pnlShippingPaidBy.SuspendLayout()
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
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "New Item"
        '
        'C1Command2
        '
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Open Listing"
        '
        'C1Command3
        '
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Open Pending"
        '
        'C1Command4
        '
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Send/Receive"
        '
        'C1Command5
        '
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Open Template"
        '
        'C1Command6
        '
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Save Pending"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.C1Command1
        Me.C1CommandLink1.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.C1Command2
        Me.C1CommandLink2.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.C1Command3
        Me.C1CommandLink3.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.C1Command4
        Me.C1CommandLink4.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.C1Command5
        Me.C1CommandLink5.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.C1Command6
        Me.C1CommandLink6.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink6, Me.C1CommandLink4, Me.C1CommandLink5})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(760, 25)
        Me.C1ToolBar1.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(760, 515)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkGift_ShipToGiftRecipient)
        Me.TabPage1.Controls.Add(Me.chkGift_ExpressShipping)
        Me.TabPage1.Controls.Add(Me.chkGift_WrapCard)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.chkLU_HomePage)
        Me.TabPage1.Controls.Add(Me.chkLU_FeaturedPlus)
        Me.TabPage1.Controls.Add(Me.chkLU_Highlight)
        Me.TabPage1.Controls.Add(Me.chkLU_BoldTitle)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.RadioButton3)
        Me.TabPage1.Controls.Add(Me.RadioButton2)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.cboCountry)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.cboRegion)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.cboState)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.txtCity)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.chkPrivateAuction)
        Me.TabPage1.Controls.Add(Me.txtBuyItNowPrice)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.cboCounter)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.txtReservePrice)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.date_Start)
        Me.TabPage1.Controls.Add(Me.Label37)
        Me.TabPage1.Controls.Add(Me.txtStartPrice)
        Me.TabPage1.Controls.Add(Me.lblPrefix)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cboDuration)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.txtQuantity)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lbl_Sing_Category)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.pictEbay_Category2)
        Me.TabPage1.Controls.Add(Me.txtCategory2)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.pictEbay_Category1)
        Me.TabPage1.Controls.Add(Me.txtCategory1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtSubtitle)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblItemNumber)
        Me.TabPage1.Controls.Add(Me.lblItemNum)
        Me.TabPage1.Controls.Add(Me.pictEbay_AddInventory)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtItemTitle)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(752, 489)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Item"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.HtmlEditorControl1)
        Me.TabPage2.Controls.Add(Me.rtfQuickDescription)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(752, 489)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Description"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.rdoPicture2)
        Me.TabPage3.Controls.Add(Me.rdoPicture1)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(752, 489)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Pictures"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CheckBox9)
        Me.TabPage4.Controls.Add(Me.CheckBox8)
        Me.TabPage4.Controls.Add(Me.CheckBox7)
        Me.TabPage4.Controls.Add(Me.CheckBox6)
        Me.TabPage4.Controls.Add(Me.CheckBox5)
        Me.TabPage4.Controls.Add(Me.CheckBox4)
        Me.TabPage4.Controls.Add(Me.CheckBox3)
        Me.TabPage4.Controls.Add(Me.CheckBox2)
        Me.TabPage4.Controls.Add(Me.CheckBox1)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.txtApplySalesTax)
        Me.TabPage4.Controls.Add(Me.pictSalesTax_Clear)
        Me.TabPage4.Controls.Add(Me.txtSalesTax)
        Me.TabPage4.Controls.Add(Me.cboSalesTax)
        Me.TabPage4.Controls.Add(Me.Label36)
        Me.TabPage4.Controls.Add(Me.txtShippingInsurance)
        Me.TabPage4.Controls.Add(Me.cboShippingInsurance)
        Me.TabPage4.Controls.Add(Me.Label31)
        Me.TabPage4.Controls.Add(Me.chkApplyShipping)
        Me.TabPage4.Controls.Add(Me.pnlShippingPaidBy)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.rdoShipRate_Calculated)
        Me.TabPage4.Controls.Add(Me.rdoShipRate_Flat)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.txtShipping2)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.txtShipping)
        Me.TabPage4.Controls.Add(Me.Label34)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(752, 489)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Shipping"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.rtfPaymentInstructions)
        Me.TabPage5.Controls.Add(Me.Label32)
        Me.TabPage5.Controls.Add(Me.radioEscrow3)
        Me.TabPage5.Controls.Add(Me.radioEscrow2)
        Me.TabPage5.Controls.Add(Me.radioEscrow1)
        Me.TabPage5.Controls.Add(Me.Label30)
        Me.TabPage5.Controls.Add(Me.txtPaypalEmail)
        Me.TabPage5.Controls.Add(Me.Label29)
        Me.TabPage5.Controls.Add(Me.chkPayment_SeeItemDescription)
        Me.TabPage5.Controls.Add(Me.chkPayment_Other)
        Me.TabPage5.Controls.Add(Me.chkPayment_COD)
        Me.TabPage5.Controls.Add(Me.chkPayment_PersonalCheck)
        Me.TabPage5.Controls.Add(Me.chkPayment_MoneyOrder)
        Me.TabPage5.Controls.Add(Me.chkPayment_Discover)
        Me.TabPage5.Controls.Add(Me.chkPayment_Amex)
        Me.TabPage5.Controls.Add(Me.chkPayment_Visa)
        Me.TabPage5.Controls.Add(Me.chkPayment_Paypal)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(752, 489)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Payment"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.Text = "Title:"
        '
        'txtItemTitle
        '
        Me.txtItemTitle.Location = New System.Drawing.Point(125, 12)
        Me.txtItemTitle.Name = "txtItemTitle"
        Me.txtItemTitle.Size = New System.Drawing.Size(420, 20)
        Me.txtItemTitle.TabIndex = 1
        Me.txtItemTitle.MaxLength = 55
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(555, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 16)
        Me.Label9.Text = "Inventory:"
        '
        'pictEbay_AddInventory
        '
        Me.pictEbay_AddInventory.Location = New System.Drawing.Point(615, 11)
        Me.pictEbay_AddInventory.Name = "pictEbay_AddInventory"
        Me.pictEbay_AddInventory.Size = New System.Drawing.Size(22, 22)
        Me.pictEbay_AddInventory.TabIndex = 2
        Me.pictEbay_AddInventory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictEbay_AddInventory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEbay_AddInventory.Image = CType(resources.GetObject("pictEbay_AddInventory.Image"), System.Drawing.Image)
        Me.pictEbay_AddInventory.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictEbay_AddInventory.TabStop = False
        '
        'lblItemNum
        '
        Me.lblItemNum.Location = New System.Drawing.Point(642, 15)
        Me.lblItemNum.Name = "lblItemNum"
        Me.lblItemNum.Size = New System.Drawing.Size(45, 16)
        Me.lblItemNum.Text = "Item #:"
        '
        'lblItemNumber
        '
        Me.lblItemNumber.Location = New System.Drawing.Point(688, 15)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(55, 16)
        Me.lblItemNumber.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.Text = "Subtitle:"
        '
        'txtSubtitle
        '
        Me.txtSubtitle.Location = New System.Drawing.Point(125, 40)
        Me.txtSubtitle.Name = "txtSubtitle"
        Me.txtSubtitle.Size = New System.Drawing.Size(420, 20)
        Me.txtSubtitle.TabIndex = 3
        Me.txtSubtitle.MaxLength = 55
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.Text = "Category 1:"
        '
        'txtCategory1
        '
        Me.txtCategory1.Location = New System.Drawing.Point(125, 68)
        Me.txtCategory1.Name = "txtCategory1"
        Me.txtCategory1.Size = New System.Drawing.Size(420, 20)
        Me.txtCategory1.TabIndex = 4
        Me.txtCategory1.ReadOnly = True
        '
        'pictEbay_Category1
        '
        Me.pictEbay_Category1.Location = New System.Drawing.Point(550, 67)
        Me.pictEbay_Category1.Name = "pictEbay_Category1"
        Me.pictEbay_Category1.Size = New System.Drawing.Size(22, 22)
        Me.pictEbay_Category1.TabIndex = 5
        Me.pictEbay_Category1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictEbay_Category1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEbay_Category1.Image = CType(resources.GetObject("pictEbay_Category1.Image"), System.Drawing.Image)
        Me.pictEbay_Category1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictEbay_Category1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 16)
        Me.Label4.Text = "Category 2:"
        '
        'txtCategory2
        '
        Me.txtCategory2.Location = New System.Drawing.Point(125, 96)
        Me.txtCategory2.Name = "txtCategory2"
        Me.txtCategory2.Size = New System.Drawing.Size(420, 20)
        Me.txtCategory2.TabIndex = 6
        Me.txtCategory2.ReadOnly = True
        '
        'pictEbay_Category2
        '
        Me.pictEbay_Category2.Location = New System.Drawing.Point(550, 95)
        Me.pictEbay_Category2.Name = "pictEbay_Category2"
        Me.pictEbay_Category2.Size = New System.Drawing.Size(22, 22)
        Me.pictEbay_Category2.TabIndex = 7
        Me.pictEbay_Category2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictEbay_Category2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEbay_Category2.Image = CType(resources.GetObject("pictEbay_Category2.Image"), System.Drawing.Image)
        Me.pictEbay_Category2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictEbay_Category2.TabStop = False
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(12, 127)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 16)
        Me.Label33.Text = "Item Category:"
        '
        'lbl_Sing_Category
        '
        Me.lbl_Sing_Category.Location = New System.Drawing.Point(125, 127)
        Me.lbl_Sing_Category.Name = "lbl_Sing_Category"
        Me.lbl_Sing_Category.Size = New System.Drawing.Size(420, 16)
        Me.lbl_Sing_Category.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 16)
        Me.Label5.Text = "Quantity:"
        '
        'txtQuantity
        '
        Me.txtQuantity.Location = New System.Drawing.Point(125, 152)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(80, 20)
        Me.txtQuantity.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(380, 155)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 16)
        Me.Label14.Text = "Duration:"
        '
        'cboDuration
        '
        Me.cboDuration.Location = New System.Drawing.Point(495, 152)
        Me.cboDuration.Name = "cboDuration"
        Me.cboDuration.Size = New System.Drawing.Size(180, 21)
        Me.cboDuration.TabIndex = 9
        Me.cboDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 16)
        Me.Label6.Text = "Start Price:"
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(112, 183)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(13, 16)
        Me.lblPrefix.Text = "$"
        '
        'txtStartPrice
        '
        Me.txtStartPrice.Location = New System.Drawing.Point(125, 180)
        Me.txtStartPrice.Name = "txtStartPrice"
        Me.txtStartPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtStartPrice.TabIndex = 10
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(380, 183)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(110, 16)
        Me.Label37.Text = "Start Date:"
        '
        'date_Start
        '
        Me.date_Start.Location = New System.Drawing.Point(495, 180)
        Me.date_Start.Name = "date_Start"
        Me.date_Start.Size = New System.Drawing.Size(180, 20)
        Me.date_Start.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 211)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 16)
        Me.Label7.Text = "Reserve Price:"
        '
        'txtReservePrice
        '
        Me.txtReservePrice.Location = New System.Drawing.Point(125, 208)
        Me.txtReservePrice.Name = "txtReservePrice"
        Me.txtReservePrice.Size = New System.Drawing.Size(100, 20)
        Me.txtReservePrice.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(380, 211)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(110, 16)
        Me.Label15.Text = "Counter:"
        '
        'cboCounter
        '
        Me.cboCounter.Location = New System.Drawing.Point(495, 208)
        Me.cboCounter.Name = "cboCounter"
        Me.cboCounter.Size = New System.Drawing.Size(180, 21)
        Me.cboCounter.TabIndex = 13
        Me.cboCounter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 239)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 16)
        Me.Label8.Text = "Buy It Now Price:"
        '
        'txtBuyItNowPrice
        '
        Me.txtBuyItNowPrice.Location = New System.Drawing.Point(125, 236)
        Me.txtBuyItNowPrice.Name = "txtBuyItNowPrice"
        Me.txtBuyItNowPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtBuyItNowPrice.TabIndex = 14
        '
        'chkPrivateAuction
        '
        Me.chkPrivateAuction.Location = New System.Drawing.Point(495, 235)
        Me.chkPrivateAuction.Name = "chkPrivateAuction"
        Me.chkPrivateAuction.Size = New System.Drawing.Size(180, 20)
        Me.chkPrivateAuction.TabIndex = 15
        Me.chkPrivateAuction.Text = "Private auction"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 267)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 16)
        Me.Label10.Text = "City:"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(125, 264)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(180, 20)
        Me.txtCity.TabIndex = 16
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(380, 267)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 16)
        Me.Label11.Text = "State:"
        '
        'cboState
        '
        Me.cboState.Location = New System.Drawing.Point(495, 264)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(180, 21)
        Me.cboState.TabIndex = 17
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 295)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 16)
        Me.Label12.Text = "Region:"
        '
        'cboRegion
        '
        Me.cboRegion.Location = New System.Drawing.Point(125, 292)
        Me.cboRegion.Name = "cboRegion"
        Me.cboRegion.Size = New System.Drawing.Size(180, 21)
        Me.cboRegion.TabIndex = 18
        Me.cboRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(380, 295)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(110, 16)
        Me.Label13.Text = "Country:"
        '
        'cboCountry
        '
        Me.cboCountry.Location = New System.Drawing.Point(495, 292)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(180, 21)
        Me.cboCountry.TabIndex = 19
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(12, 323)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 16)
        Me.Label25.Text = "Format:"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(125, 319)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton1.TabIndex = 20
        Me.RadioButton1.Text = "Auction"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(210, 319)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(95, 20)
        Me.RadioButton2.TabIndex = 21
        Me.RadioButton2.Text = "Fixed Price"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(310, 319)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton3.TabIndex = 22
        Me.RadioButton3.Text = "Store Inventory"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(12, 351)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(110, 16)
        Me.Label26.Text = "Listing Upgrades:"
        '
        'chkLU_BoldTitle
        '
        Me.chkLU_BoldTitle.Location = New System.Drawing.Point(125, 347)
        Me.chkLU_BoldTitle.Name = "chkLU_BoldTitle"
        Me.chkLU_BoldTitle.Size = New System.Drawing.Size(110, 20)
        Me.chkLU_BoldTitle.TabIndex = 23
        Me.chkLU_BoldTitle.Text = "Bold title"
        '
        'chkLU_Highlight
        '
        Me.chkLU_Highlight.Location = New System.Drawing.Point(240, 347)
        Me.chkLU_Highlight.Name = "chkLU_Highlight"
        Me.chkLU_Highlight.Size = New System.Drawing.Size(110, 20)
        Me.chkLU_Highlight.TabIndex = 24
        Me.chkLU_Highlight.Text = "Highlight"
        '
        'chkLU_FeaturedPlus
        '
        Me.chkLU_FeaturedPlus.Location = New System.Drawing.Point(355, 347)
        Me.chkLU_FeaturedPlus.Name = "chkLU_FeaturedPlus"
        Me.chkLU_FeaturedPlus.Size = New System.Drawing.Size(120, 20)
        Me.chkLU_FeaturedPlus.TabIndex = 25
        Me.chkLU_FeaturedPlus.Text = "Featured Plus!"
        '
        'chkLU_HomePage
        '
        Me.chkLU_HomePage.Location = New System.Drawing.Point(480, 347)
        Me.chkLU_HomePage.Name = "chkLU_HomePage"
        Me.chkLU_HomePage.Size = New System.Drawing.Size(150, 20)
        Me.chkLU_HomePage.TabIndex = 26
        Me.chkLU_HomePage.Text = "Home page featured"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(12, 379)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(110, 16)
        Me.Label27.Text = "Gift Services:"
        '
        'chkGift_WrapCard
        '
        Me.chkGift_WrapCard.Location = New System.Drawing.Point(125, 375)
        Me.chkGift_WrapCard.Name = "chkGift_WrapCard"
        Me.chkGift_WrapCard.Size = New System.Drawing.Size(130, 20)
        Me.chkGift_WrapCard.TabIndex = 27
        Me.chkGift_WrapCard.Text = "Gift wrap/card"
        '
        'chkGift_ExpressShipping
        '
        Me.chkGift_ExpressShipping.Location = New System.Drawing.Point(260, 375)
        Me.chkGift_ExpressShipping.Name = "chkGift_ExpressShipping"
        Me.chkGift_ExpressShipping.Size = New System.Drawing.Size(130, 20)
        Me.chkGift_ExpressShipping.TabIndex = 28
        Me.chkGift_ExpressShipping.Text = "Express shipping"
        '
        'chkGift_ShipToGiftRecipient
        '
        Me.chkGift_ShipToGiftRecipient.Location = New System.Drawing.Point(395, 375)
        Me.chkGift_ShipToGiftRecipient.Name = "chkGift_ShipToGiftRecipient"
        Me.chkGift_ShipToGiftRecipient.Size = New System.Drawing.Size(180, 20)
        Me.chkGift_ShipToGiftRecipient.TabIndex = 29
        Me.chkGift_ShipToGiftRecipient.Text = "Ship to gift recipient"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(12, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(200, 16)
        Me.Label16.Text = "Quick Description:"
        '
        'rtfQuickDescription
        '
        Me.rtfQuickDescription.Location = New System.Drawing.Point(12, 32)
        Me.rtfQuickDescription.Name = "rtfQuickDescription"
        Me.rtfQuickDescription.Size = New System.Drawing.Size(720, 80)
        Me.rtfQuickDescription.TabIndex = 0
        Me.rtfQuickDescription.Text = ""
        Me.rtfQuickDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'HtmlEditorControl1
        '
        Me.HtmlEditorControl1.Location = New System.Drawing.Point(12, 120)
        Me.HtmlEditorControl1.Name = "HtmlEditorControl1"
        Me.HtmlEditorControl1.Size = New System.Drawing.Size(720, 350)
        Me.HtmlEditorControl1.TabIndex = 1
        Me.HtmlEditorControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(12, 14)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(80, 16)
        Me.Label35.Text = "Pictures:"
        '
        'rdoPicture1
        '
        Me.rdoPicture1.Location = New System.Drawing.Point(100, 10)
        Me.rdoPicture1.Name = "rdoPicture1"
        Me.rdoPicture1.Size = New System.Drawing.Size(150, 20)
        Me.rdoPicture1.TabIndex = 0
        Me.rdoPicture1.Text = "Quick Picture"
        '
        'rdoPicture2
        '
        Me.rdoPicture2.Location = New System.Drawing.Point(260, 10)
        Me.rdoPicture2.Name = "rdoPicture2"
        Me.rdoPicture2.Size = New System.Drawing.Size(200, 20)
        Me.rdoPicture2.TabIndex = 1
        Me.rdoPicture2.Text = "eBay Picture Service"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UrlPictureBox1)
        Me.GroupBox1.Controls.Add(Me.txtImagePictureURL)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.txtGalleryPictureURL)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.cboGalleryPicture)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(720, 110)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.Text = "Quick Picture"
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(12, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.Text = "Gallery:"
        '
        'cboGalleryPicture
        '
        Me.cboGalleryPicture.Location = New System.Drawing.Point(120, 21)
        Me.cboGalleryPicture.Name = "cboGalleryPicture"
        Me.cboGalleryPicture.Size = New System.Drawing.Size(200, 21)
        Me.cboGalleryPicture.TabIndex = 0
        Me.cboGalleryPicture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(12, 52)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 16)
        Me.Label20.Text = "Gallery URL:"
        '
        'txtGalleryPictureURL
        '
        Me.txtGalleryPictureURL.Location = New System.Drawing.Point(120, 49)
        Me.txtGalleryPictureURL.Name = "txtGalleryPictureURL"
        Me.txtGalleryPictureURL.Size = New System.Drawing.Size(400, 20)
        Me.txtGalleryPictureURL.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(12, 80)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 16)
        Me.Label19.Text = "Picture URL:"
        '
        'txtImagePictureURL
        '
        Me.txtImagePictureURL.Location = New System.Drawing.Point(120, 77)
        Me.txtImagePictureURL.Name = "txtImagePictureURL"
        Me.txtImagePictureURL.Size = New System.Drawing.Size(400, 20)
        Me.txtImagePictureURL.TabIndex = 2
        '
        'UrlPictureBox1
        '
        Me.UrlPictureBox1.Location = New System.Drawing.Point(600, 18)
        Me.UrlPictureBox1.Name = "UrlPictureBox1"
        Me.UrlPictureBox1.Size = New System.Drawing.Size(68, 70)
        Me.UrlPictureBox1.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlPictures)
        Me.GroupBox2.Controls.Add(Me.cmdReset)
        Me.GroupBox2.Controls.Add(Me.cmdSelect)
        Me.GroupBox2.Controls.Add(Me.cboPictureServices)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 156)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(720, 318)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.Text = "eBay Picture Service"
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(12, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.Text = "Picture Service:"
        '
        'cboPictureServices
        '
        Me.cboPictureServices.Location = New System.Drawing.Point(120, 21)
        Me.cboPictureServices.Name = "cboPictureServices"
        Me.cboPictureServices.Size = New System.Drawing.Size(200, 21)
        Me.cboPictureServices.TabIndex = 0
        Me.cboPictureServices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(340, 19)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(130, 23)
        Me.cmdSelect.TabIndex = 1
        Me.cmdSelect.Text = "From Inventory..."
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(480, 19)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(90, 23)
        Me.cmdReset.TabIndex = 2
        Me.cmdReset.Text = "Clear All"
        '
        'pnlPictures
        '
        Me.pnlPictures.Controls.Add(Me.C1PictureBox9)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox8)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox7)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox6)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox5)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox4)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox3)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox2)
        Me.pnlPictures.Controls.Add(Me.C1PictureBox1)
        Me.pnlPictures.Location = New System.Drawing.Point(12, 50)
        Me.pnlPictures.Name = "pnlPictures"
        Me.pnlPictures.Size = New System.Drawing.Size(366, 264)
        Me.pnlPictures.TabIndex = 3
        '
        'C1PictureBox1
        '
        Me.C1PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.C1PictureBox1.Name = "C1PictureBox1"
        Me.C1PictureBox1.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox1.TabIndex = 0
        Me.C1PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox1.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox1.TabStop = False
        '
        'C1PictureBox2
        '
        Me.C1PictureBox2.Location = New System.Drawing.Point(124, 4)
        Me.C1PictureBox2.Name = "C1PictureBox2"
        Me.C1PictureBox2.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox2.TabIndex = 1
        Me.C1PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox2.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox2.TabStop = False
        '
        'C1PictureBox3
        '
        Me.C1PictureBox3.Location = New System.Drawing.Point(244, 4)
        Me.C1PictureBox3.Name = "C1PictureBox3"
        Me.C1PictureBox3.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox3.TabIndex = 2
        Me.C1PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox3.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox3.TabStop = False
        '
        'C1PictureBox4
        '
        Me.C1PictureBox4.Location = New System.Drawing.Point(4, 90)
        Me.C1PictureBox4.Name = "C1PictureBox4"
        Me.C1PictureBox4.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox4.TabIndex = 3
        Me.C1PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox4.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox4.TabStop = False
        '
        'C1PictureBox5
        '
        Me.C1PictureBox5.Location = New System.Drawing.Point(124, 90)
        Me.C1PictureBox5.Name = "C1PictureBox5"
        Me.C1PictureBox5.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox5.TabIndex = 4
        Me.C1PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox5.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox5.TabStop = False
        '
        'C1PictureBox6
        '
        Me.C1PictureBox6.Location = New System.Drawing.Point(244, 90)
        Me.C1PictureBox6.Name = "C1PictureBox6"
        Me.C1PictureBox6.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox6.TabIndex = 5
        Me.C1PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox6.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox6.TabStop = False
        '
        'C1PictureBox7
        '
        Me.C1PictureBox7.Location = New System.Drawing.Point(4, 176)
        Me.C1PictureBox7.Name = "C1PictureBox7"
        Me.C1PictureBox7.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox7.TabIndex = 6
        Me.C1PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox7.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox7.TabStop = False
        '
        'C1PictureBox8
        '
        Me.C1PictureBox8.Location = New System.Drawing.Point(124, 176)
        Me.C1PictureBox8.Name = "C1PictureBox8"
        Me.C1PictureBox8.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox8.TabIndex = 7
        Me.C1PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox8.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox8.TabStop = False
        '
        'C1PictureBox9
        '
        Me.C1PictureBox9.Location = New System.Drawing.Point(244, 176)
        Me.C1PictureBox9.Name = "C1PictureBox9"
        Me.C1PictureBox9.Size = New System.Drawing.Size(114, 80)
        Me.C1PictureBox9.TabIndex = 8
        Me.C1PictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1PictureBox9.ContextMenu = Me.ContextMenu1
        Me.C1PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C1PictureBox9.TabStop = False
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(12, 15)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(110, 16)
        Me.Label34.Text = "Shipping Cost:"
        '
        'txtShipping
        '
        Me.txtShipping.Location = New System.Drawing.Point(125, 12)
        Me.txtShipping.Name = "txtShipping"
        Me.txtShipping.Size = New System.Drawing.Size(100, 20)
        Me.txtShipping.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(240, 15)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(105, 16)
        Me.Label21.Text = "Each Additional:"
        '
        'txtShipping2
        '
        Me.txtShipping2.Location = New System.Drawing.Point(350, 12)
        Me.txtShipping2.Name = "txtShipping2"
        Me.txtShipping2.Size = New System.Drawing.Size(100, 20)
        Me.txtShipping2.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(110, 16)
        Me.Label22.Text = "Shipping Rate:"
        '
        'rdoShipRate_Flat
        '
        Me.rdoShipRate_Flat.Location = New System.Drawing.Point(125, 39)
        Me.rdoShipRate_Flat.Name = "rdoShipRate_Flat"
        Me.rdoShipRate_Flat.Size = New System.Drawing.Size(100, 20)
        Me.rdoShipRate_Flat.TabIndex = 2
        Me.rdoShipRate_Flat.Text = "Flat"
        '
        'rdoShipRate_Calculated
        '
        Me.rdoShipRate_Calculated.Location = New System.Drawing.Point(230, 39)
        Me.rdoShipRate_Calculated.Name = "rdoShipRate_Calculated"
        Me.rdoShipRate_Calculated.Size = New System.Drawing.Size(120, 20)
        Me.rdoShipRate_Calculated.TabIndex = 3
        Me.rdoShipRate_Calculated.Text = "Calculated"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(12, 71)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 16)
        Me.Label23.Text = "Shipping Paid By:"
        '
        'pnlShippingPaidBy
        '
        Me.pnlShippingPaidBy.Controls.Add(Me.rdoShipping_Seller)
        Me.pnlShippingPaidBy.Controls.Add(Me.rdoShipping_Buyer)
        Me.pnlShippingPaidBy.Location = New System.Drawing.Point(125, 65)
        Me.pnlShippingPaidBy.Name = "pnlShippingPaidBy"
        Me.pnlShippingPaidBy.Size = New System.Drawing.Size(300, 24)
        Me.pnlShippingPaidBy.TabIndex = 4
        '
        'rdoShipping_Buyer
        '
        Me.rdoShipping_Buyer.Location = New System.Drawing.Point(0, 2)
        Me.rdoShipping_Buyer.Name = "rdoShipping_Buyer"
        Me.rdoShipping_Buyer.Size = New System.Drawing.Size(100, 20)
        Me.rdoShipping_Buyer.TabIndex = 0
        Me.rdoShipping_Buyer.Text = "Buyer"
        '
        'rdoShipping_Seller
        '
        Me.rdoShipping_Seller.Location = New System.Drawing.Point(105, 2)
        Me.rdoShipping_Seller.Name = "rdoShipping_Seller"
        Me.rdoShipping_Seller.Size = New System.Drawing.Size(100, 20)
        Me.rdoShipping_Seller.TabIndex = 1
        Me.rdoShipping_Seller.Text = "Seller"
        '
        'chkApplyShipping
        '
        Me.chkApplyShipping.Location = New System.Drawing.Point(125, 94)
        Me.chkApplyShipping.Name = "chkApplyShipping"
        Me.chkApplyShipping.Size = New System.Drawing.Size(300, 20)
        Me.chkApplyShipping.TabIndex = 5
        Me.chkApplyShipping.Text = "Apply shipping"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(12, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(110, 16)
        Me.Label31.Text = "Insurance:"
        '
        'cboShippingInsurance
        '
        Me.cboShippingInsurance.Location = New System.Drawing.Point(125, 124)
        Me.cboShippingInsurance.Name = "cboShippingInsurance"
        Me.cboShippingInsurance.Size = New System.Drawing.Size(200, 21)
        Me.cboShippingInsurance.TabIndex = 6
        Me.cboShippingInsurance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'txtShippingInsurance
        '
        Me.txtShippingInsurance.Location = New System.Drawing.Point(335, 124)
        Me.txtShippingInsurance.Name = "txtShippingInsurance"
        Me.txtShippingInsurance.Size = New System.Drawing.Size(80, 20)
        Me.txtShippingInsurance.TabIndex = 7
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(12, 155)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(110, 16)
        Me.Label36.Text = "Sales Tax:"
        '
        'cboSalesTax
        '
        Me.cboSalesTax.Location = New System.Drawing.Point(125, 152)
        Me.cboSalesTax.Name = "cboSalesTax"
        Me.cboSalesTax.Size = New System.Drawing.Size(120, 21)
        Me.cboSalesTax.TabIndex = 8
        Me.cboSalesTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'txtSalesTax
        '
        Me.txtSalesTax.Location = New System.Drawing.Point(255, 152)
        Me.txtSalesTax.Name = "txtSalesTax"
        Me.txtSalesTax.Size = New System.Drawing.Size(60, 20)
        Me.txtSalesTax.TabIndex = 9
        '
        'pictSalesTax_Clear
        '
        Me.pictSalesTax_Clear.Location = New System.Drawing.Point(320, 151)
        Me.pictSalesTax_Clear.Name = "pictSalesTax_Clear"
        Me.pictSalesTax_Clear.Size = New System.Drawing.Size(22, 22)
        Me.pictSalesTax_Clear.TabIndex = 10
        Me.pictSalesTax_Clear.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictSalesTax_Clear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictSalesTax_Clear.Image = CType(resources.GetObject("pictSalesTax_Clear.Image"), System.Drawing.Image)
        Me.pictSalesTax_Clear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictSalesTax_Clear.TabStop = False
        '
        'txtApplySalesTax
        '
        Me.txtApplySalesTax.Location = New System.Drawing.Point(350, 151)
        Me.txtApplySalesTax.Name = "txtApplySalesTax"
        Me.txtApplySalesTax.Size = New System.Drawing.Size(200, 20)
        Me.txtApplySalesTax.TabIndex = 11
        Me.txtApplySalesTax.Text = "Apply sales tax"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 187)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(110, 16)
        Me.Label28.Text = "Ship To:"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(125, 183)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox1.TabIndex = 12
        Me.CheckBox1.Text = "United States"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(275, 183)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox2.TabIndex = 13
        Me.CheckBox2.Text = "Canada"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(425, 183)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox3.TabIndex = 14
        Me.CheckBox3.Text = "United Kingdom"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(125, 207)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox4.TabIndex = 15
        Me.CheckBox4.Text = "Europe"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(275, 207)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox5.TabIndex = 16
        Me.CheckBox5.Text = "Asia"
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(425, 207)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox6.TabIndex = 17
        Me.CheckBox6.Text = "Americas"
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(125, 231)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox7.TabIndex = 18
        Me.CheckBox7.Text = "Australia"
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(275, 231)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox8.TabIndex = 19
        Me.CheckBox8.Text = "Mexico"
        '
        'CheckBox9
        '
        Me.CheckBox9.Location = New System.Drawing.Point(425, 231)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(145, 20)
        Me.CheckBox9.TabIndex = 20
        Me.CheckBox9.Text = "Worldwide"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 15)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(110, 16)
        Me.Label24.Text = "Payment Methods:"
        '
        'chkPayment_Paypal
        '
        Me.chkPayment_Paypal.Location = New System.Drawing.Point(125, 11)
        Me.chkPayment_Paypal.Name = "chkPayment_Paypal"
        Me.chkPayment_Paypal.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_Paypal.TabIndex = 0
        Me.chkPayment_Paypal.Text = "PayPal"
        '
        'chkPayment_Visa
        '
        Me.chkPayment_Visa.Location = New System.Drawing.Point(310, 11)
        Me.chkPayment_Visa.Name = "chkPayment_Visa"
        Me.chkPayment_Visa.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_Visa.TabIndex = 1
        Me.chkPayment_Visa.Text = "Visa/MasterCard"
        '
        'chkPayment_Amex
        '
        Me.chkPayment_Amex.Location = New System.Drawing.Point(495, 11)
        Me.chkPayment_Amex.Name = "chkPayment_Amex"
        Me.chkPayment_Amex.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_Amex.TabIndex = 2
        Me.chkPayment_Amex.Text = "American Express"
        '
        'chkPayment_Discover
        '
        Me.chkPayment_Discover.Location = New System.Drawing.Point(125, 35)
        Me.chkPayment_Discover.Name = "chkPayment_Discover"
        Me.chkPayment_Discover.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_Discover.TabIndex = 3
        Me.chkPayment_Discover.Text = "Discover"
        '
        'chkPayment_MoneyOrder
        '
        Me.chkPayment_MoneyOrder.Location = New System.Drawing.Point(310, 35)
        Me.chkPayment_MoneyOrder.Name = "chkPayment_MoneyOrder"
        Me.chkPayment_MoneyOrder.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_MoneyOrder.TabIndex = 4
        Me.chkPayment_MoneyOrder.Text = "Money order"
        '
        'chkPayment_PersonalCheck
        '
        Me.chkPayment_PersonalCheck.Location = New System.Drawing.Point(495, 35)
        Me.chkPayment_PersonalCheck.Name = "chkPayment_PersonalCheck"
        Me.chkPayment_PersonalCheck.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_PersonalCheck.TabIndex = 5
        Me.chkPayment_PersonalCheck.Text = "Personal check"
        '
        'chkPayment_COD
        '
        Me.chkPayment_COD.Location = New System.Drawing.Point(125, 59)
        Me.chkPayment_COD.Name = "chkPayment_COD"
        Me.chkPayment_COD.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_COD.TabIndex = 6
        Me.chkPayment_COD.Text = "COD"
        '
        'chkPayment_Other
        '
        Me.chkPayment_Other.Location = New System.Drawing.Point(310, 59)
        Me.chkPayment_Other.Name = "chkPayment_Other"
        Me.chkPayment_Other.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_Other.TabIndex = 7
        Me.chkPayment_Other.Text = "Other"
        '
        'chkPayment_SeeItemDescription
        '
        Me.chkPayment_SeeItemDescription.Location = New System.Drawing.Point(495, 59)
        Me.chkPayment_SeeItemDescription.Name = "chkPayment_SeeItemDescription"
        Me.chkPayment_SeeItemDescription.Size = New System.Drawing.Size(180, 20)
        Me.chkPayment_SeeItemDescription.TabIndex = 8
        Me.chkPayment_SeeItemDescription.Text = "See item description"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(12, 95)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(110, 16)
        Me.Label29.Text = "PayPal E-mail:"
        '
        'txtPaypalEmail
        '
        Me.txtPaypalEmail.Location = New System.Drawing.Point(125, 92)
        Me.txtPaypalEmail.Name = "txtPaypalEmail"
        Me.txtPaypalEmail.Size = New System.Drawing.Size(300, 20)
        Me.txtPaypalEmail.TabIndex = 9
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(12, 123)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(110, 16)
        Me.Label30.Text = "Escrow:"
        '
        'radioEscrow1
        '
        Me.radioEscrow1.Location = New System.Drawing.Point(125, 119)
        Me.radioEscrow1.Name = "radioEscrow1"
        Me.radioEscrow1.Size = New System.Drawing.Size(100, 20)
        Me.radioEscrow1.TabIndex = 10
        Me.radioEscrow1.Text = "None"
        '
        'radioEscrow2
        '
        Me.radioEscrow2.Location = New System.Drawing.Point(230, 119)
        Me.radioEscrow2.Name = "radioEscrow2"
        Me.radioEscrow2.Size = New System.Drawing.Size(120, 20)
        Me.radioEscrow2.TabIndex = 11
        Me.radioEscrow2.Text = "By buyer"
        '
        'radioEscrow3
        '
        Me.radioEscrow3.Location = New System.Drawing.Point(355, 119)
        Me.radioEscrow3.Name = "radioEscrow3"
        Me.radioEscrow3.Size = New System.Drawing.Size(120, 20)
        Me.radioEscrow3.TabIndex = 12
        Me.radioEscrow3.Text = "By seller"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(12, 151)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(110, 16)
        Me.Label32.Text = "Instructions:"
        '
        'rtfPaymentInstructions
        '
        Me.rtfPaymentInstructions.Location = New System.Drawing.Point(125, 148)
        Me.rtfPaymentInstructions.Name = "rtfPaymentInstructions"
        Me.rtfPaymentInstructions.Size = New System.Drawing.Size(600, 120)
        Me.rtfPaymentInstructions.TabIndex = 13
        Me.rtfPaymentInstructions.Text = ""
        Me.rtfPaymentInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Add Picture..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Remove Picture"
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.pictEbay_AddInventory, "Start the listing from an inventory item")
        Me.ToolTip1.SetToolTip(Me.pictEbay_Category1, "Select the primary eBay category")
        Me.ToolTip1.SetToolTip(Me.pictEbay_Category2, "Select the secondary eBay category")
        Me.ToolTip1.SetToolTip(Me.pictSalesTax_Clear, "Clear the sales tax")
        '
        'frmEbay
        '
        Me.ClientSize = New System.Drawing.Size(760, 540)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEbay"
        Me.Text = "eBay Item"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlPictures.ResumeLayout(False)
        Me.pnlPictures.PerformLayout()
        Me.pnlShippingPaidBy.ResumeLayout(False)
        Me.pnlShippingPaidBy.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
