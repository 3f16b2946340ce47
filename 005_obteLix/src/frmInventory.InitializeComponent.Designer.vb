Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInventory))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ErrorProvider_Form3 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.C1Spell1 = New C1.Win.C1Spell.C1Spell(Me.components)
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.AdsConnection1 = New Advantage.Data.Provider.AdsConnection
        Me.adsSelectCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsInsertCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsUpdateCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsDeleteCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.AdsDataAdapter1 = New Advantage.Data.Provider.AdsDataAdapter
        Me.SqlDataAdapter_refCustOwner = New Advantage.Data.Provider.AdsDataAdapter
        Me.Data_tbInventory11 = New System.Data.DataSet
        Me.Data_refCustOwner1 = New Data_refCustOwner
        Me.DataSet_Cat1 = New System.Data.DataSet
        Me.DataSet_Cat2 = New System.Data.DataSet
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
        Me.C1Command7 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command8 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtResults = New System.Windows.Forms.TextBox
        Me.txtInvId = New System.Windows.Forms.TextBox
        Me.txtId_Old = New System.Windows.Forms.TextBox
        Me.txtDetail = New System.Windows.Forms.TextBox
        Me.txtInv_CatName2 = New System.Windows.Forms.TextBox
        Me.txtInv_Condition2 = New System.Windows.Forms.TextBox
        Me.txtInv_Status2 = New System.Windows.Forms.TextBox
        Me.txtInv_APType2 = New System.Windows.Forms.TextBox
        Me.txtInv_Location2 = New System.Windows.Forms.TextBox
        Me.txtOfflineStatus = New System.Windows.Forms.TextBox
        Me.txtResults1 = New System.Windows.Forms.TextBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        Me.panel_Cover_Inv = New System.Windows.Forms.Panel
        Me.tabInvMain2 = New Crownwood.DotNetMagic.Controls.TabControl
        Me.tabGeneral2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabDetail2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabSpecs2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabComponents2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabCosts2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabPictures2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabNotes2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabHistory2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabAP2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.tabUD2 = New Crownwood.DotNetMagic.Controls.TabPage
        Me.label_ItemNumber = New System.Windows.Forms.Label
        Me.txtItemNum = New System.Windows.Forms.TextBox
        Me.pictItemNumFind = New System.Windows.Forms.PictureBox
        Me.label_RefNum = New System.Windows.Forms.Label
        Me.txtOldItemNum = New System.Windows.Forms.TextBox
        Me.pictOldItemFind = New System.Windows.Forms.PictureBox
        Me.label_Description = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.pictDescripFind = New System.Windows.Forms.PictureBox
        Me.label_Manufacturer = New System.Windows.Forms.Label
        Me.txtManufacturer = New System.Windows.Forms.TextBox
        Me.pictManufacturerFind = New System.Windows.Forms.PictureBox
        Me.label_Model = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.pictModelFind = New System.Windows.Forms.PictureBox
        Me.label_SerialNumber = New System.Windows.Forms.Label
        Me.txtSerial = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.pictInvCatSearch = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSubCategory = New System.Windows.Forms.ComboBox
        Me.label_Condition = New System.Windows.Forms.Label
        Me.cboCondition = New System.Windows.Forms.ComboBox
        Me.label_Status = New System.Windows.Forms.Label
        Me.cboStatus = New System.Windows.Forms.ComboBox
        Me.label_Location = New System.Windows.Forms.Label
        Me.cboLocation = New System.Windows.Forms.ComboBox
        Me.label_ItemType = New System.Windows.Forms.Label
        Me.cboItemType = New System.Windows.Forms.ComboBox
        Me.label_Quantity = New System.Windows.Forms.Label
        Me.txtQuantity = New C1.Win.C1Input.C1NumericEdit
        Me.label_Reorder = New System.Windows.Forms.Label
        Me.txtReorder = New C1.Win.C1Input.C1NumericEdit
        Me.label_LeadTime = New System.Windows.Forms.Label
        Me.txtLeadTime = New C1.Win.C1Input.C1NumericEdit
        Me.label_OnOrder = New System.Windows.Forms.Label
        Me.txtOnOrder = New C1.Win.C1Input.C1NumericEdit
        Me.lblPrice1 = New System.Windows.Forms.Label
        Me.txtPrice_AsIs = New C1.Win.C1Input.C1NumericEdit
        Me.lblPrice2 = New System.Windows.Forms.Label
        Me.txtPrice_New = New C1.Win.C1Input.C1NumericEdit
        Me.lblPrice3 = New System.Windows.Forms.Label
        Me.txtPrice_GWC = New C1.Win.C1Input.C1NumericEdit
        Me.lblPrice4 = New System.Windows.Forms.Label
        Me.txtPrice_Recondition = New C1.Win.C1Input.C1NumericEdit
        Me.chkInvActive = New System.Windows.Forms.CheckBox
        Me.chkWebsite = New System.Windows.Forms.CheckBox
        Me.chkWSpecials = New System.Windows.Forms.CheckBox
        Me.lbl_Inv_LastUpdated = New System.Windows.Forms.Label
        Me.txtInvLastUpdated = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.pictBreakHtmlLine2 = New System.Windows.Forms.PictureBox
        Me.pictInvSpellCheck = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.HtmlEditorControl_InvDetail = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.Label39 = New System.Windows.Forms.Label
        Me.C1cboInvTemplates = New C1.Win.C1List.C1Combo
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pictBreakHtmlLine = New System.Windows.Forms.PictureBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Tab_Specs = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Html_InvSpecs = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.RichEditHTML = New System.Windows.Forms.RichTextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblInv_Component_Cost = New System.Windows.Forms.Label
        Me.C1FlexInvBOM = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtPurchase_HowMuch = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPurchase_Date = New System.Windows.Forms.TextBox
        Me.DateTimePicker1 = New C1.Win.C1Input.C1DateEdit
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtSoldTo_HowMuch = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSoldTo_Date = New System.Windows.Forms.TextBox
        Me.DateTimePicker2 = New C1.Win.C1Input.C1DateEdit
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtInvoiceNumber = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtOwner2 = New System.Windows.Forms.TextBox
        Me.txtOwnerId2 = New System.Windows.Forms.TextBox
        Me.pictOwnerSelect = New System.Windows.Forms.PictureBox
        Me.pictOwnerFetch = New System.Windows.Forms.PictureBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.C1percentowned = New C1.Win.C1Input.C1NumericEdit
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtOwnerSoldTo2 = New System.Windows.Forms.TextBox
        Me.txtOwnerSoldToId2 = New System.Windows.Forms.TextBox
        Me.pictOwnerSoldToSelect = New System.Windows.Forms.PictureBox
        Me.pictOwnerSoldToFetch = New System.Windows.Forms.PictureBox
        Me.lblInvDefined3 = New System.Windows.Forms.Label
        Me.txtInvDefined3 = New System.Windows.Forms.TextBox
        Me.pictUD3 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined4 = New System.Windows.Forms.Label
        Me.txtInvDefined4 = New System.Windows.Forms.TextBox
        Me.pictUD4 = New System.Windows.Forms.PictureBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.grdExpense = New System.Windows.Forms.DataGrid
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtExpenseTotal = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtExpenseNetProfit = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.pictureInvList = New System.Windows.Forms.ListBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.pictureInvDescription = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtPictureCount = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.pictureInvFilePath = New System.Windows.Forms.Label
        Me.chkResendPictures = New System.Windows.Forms.CheckBox
        Me.pictAdd = New System.Windows.Forms.PictureBox
        Me.pictDelete = New System.Windows.Forms.PictureBox
        Me.pictRotate = New System.Windows.Forms.PictureBox
        Me.pictRotate2 = New System.Windows.Forms.PictureBox
        Me.pictFlip = New System.Windows.Forms.PictureBox
        Me.pictFlip2 = New System.Windows.Forms.PictureBox
        Me.pictSharpen = New System.Windows.Forms.PictureBox
        Me.pictGreyScale = New System.Windows.Forms.PictureBox
        Me.pictUndo = New System.Windows.Forms.PictureBox
        Me.pictMaintain = New System.Windows.Forms.PictureBox
        Me.pictReset = New System.Windows.Forms.PictureBox
        Me.pictSaveToFile = New System.Windows.Forms.PictureBox
        Me.btnResize = New System.Windows.Forms.RadioButton
        Me.btnResize1 = New System.Windows.Forms.RadioButton
        Me.btnResize2 = New System.Windows.Forms.RadioButton
        Me.btnResize3 = New System.Windows.Forms.RadioButton
        Me.btnResize4 = New System.Windows.Forms.RadioButton
        Me.pictureInventory = New System.Windows.Forms.PictureBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtInvNotes = New System.Windows.Forms.TextBox
        Me.lstInventoryHistory = New System.Windows.Forms.ListView
        Me.Label3 = New System.Windows.Forms.Label
        Me.C1ap_cboChartOfAccounts = New C1.Win.C1List.C1Combo
        Me.lbl_TipChartOfAccounts = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.ap_txtAccountType = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.ap_txtAccountDescription = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.ap_txtAccountTaxLine = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.ap_txtGLMapping = New System.Windows.Forms.TextBox
        Me.ap_chkActive = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ap_AccountNote = New System.Windows.Forms.TextBox
        Me.lblInvDefined1 = New System.Windows.Forms.Label
        Me.txtInvDefined1 = New System.Windows.Forms.TextBox
        Me.pictUD1 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined2 = New System.Windows.Forms.Label
        Me.txtInvDefined2 = New System.Windows.Forms.TextBox
        Me.pictUD2 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined5 = New System.Windows.Forms.Label
        Me.txtInvDefined5 = New System.Windows.Forms.TextBox
        Me.pictUD5 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined6 = New System.Windows.Forms.Label
        Me.txtInvDefined6 = New System.Windows.Forms.TextBox
        Me.pictUD6 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined7 = New System.Windows.Forms.Label
        Me.txtInvDefined7 = New System.Windows.Forms.TextBox
        Me.pictUD7 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined8 = New System.Windows.Forms.Label
        Me.txtInvDefined8 = New System.Windows.Forms.TextBox
        Me.pictUD8 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined9 = New System.Windows.Forms.Label
        Me.txtInvDefined9 = New System.Windows.Forms.TextBox
        Me.pictUD9 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined10 = New System.Windows.Forms.Label
        Me.txtInvDefined10 = New System.Windows.Forms.TextBox
        Me.pictUD10 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined11 = New System.Windows.Forms.Label
        Me.txtInvDefined11 = New System.Windows.Forms.TextBox
        Me.pictUD11 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined12 = New System.Windows.Forms.Label
        Me.txtInvDefined12 = New System.Windows.Forms.TextBox
        Me.pictUD12 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined13 = New System.Windows.Forms.Label
        Me.txtInvDefined13 = New System.Windows.Forms.TextBox
        Me.pictUD13 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined14 = New System.Windows.Forms.Label
        Me.txtInvDefined14 = New System.Windows.Forms.TextBox
        Me.pictUD14 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined15 = New System.Windows.Forms.Label
        Me.txtInvDefined15 = New System.Windows.Forms.TextBox
        Me.pictUD15 = New System.Windows.Forms.PictureBox
        Me.lblInvDefined16 = New System.Windows.Forms.Label
        Me.txtInvDefined16 = New System.Windows.Forms.TextBox
        Me.pictUD16 = New System.Windows.Forms.PictureBox
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Data_tbInventory11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdExpense, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AdsConnection1
        '
        Me.AdsConnection1.ConnectionString = globalClass.gCONN
        '
        'adsSelectCommand1
        '
        Me.adsSelectCommand1.Connection = Me.AdsConnection1
        '
        'adsInsertCommand1
        '
        Me.adsInsertCommand1.Connection = Me.AdsConnection1
        '
        'adsUpdateCommand1
        '
        Me.adsUpdateCommand1.Connection = Me.AdsConnection1
        '
        'adsDeleteCommand1
        '
        Me.adsDeleteCommand1.Connection = Me.AdsConnection1
        '
        'AdsDataAdapter1
        '
        Me.AdsDataAdapter1.DeleteCommand = Me.adsDeleteCommand1
        Me.AdsDataAdapter1.InsertCommand = Me.adsInsertCommand1
        Me.AdsDataAdapter1.SelectCommand = Me.adsSelectCommand1
        Me.AdsDataAdapter1.UpdateCommand = Me.adsUpdateCommand1
        '
        'Data_tbInventory11
        '
        Me.Data_tbInventory11.DataSetName = "Data_tbInventory1"
        Me.Data_tbInventory11.Tables.Add("tbInventory")
        '
        'Data_refCustOwner1
        '
        Me.Data_refCustOwner1.DataSetName = "Data_refCustOwner"
        '
        'DataSet_Cat1
        '
        Me.DataSet_Cat1.DataSetName = "DataSet_Cat1"
        '
        'DataSet_Cat2
        '
        Me.DataSet_Cat2.DataSetName = "DataSet_Cat2"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Inventory - Add pictures"
        '
        'ErrorProvider_Form3
        '
        Me.ErrorProvider_Form3.ContainerControl = Me
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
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
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "Add"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.C1Command1
        '
        'C1Command2
        '
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Save"
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.C1Command2
        '
        'C1Command3
        '
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Copy"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.C1Command3
        '
        'C1Command4
        '
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Delete"
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.C1Command4
        '
        'C1Command5
        '
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Purchase Order"
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.C1Command5
        '
        'C1Command6
        '
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Find"
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.C1Command6
        '
        'C1Command7
        '
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "eBay Listing"
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.C1Command7
        '
        'C1Command8
        '
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "Add to Quote"
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1Command8
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.AutoSize = False
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink7, Me.C1CommandLink8})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(800, 25)
        Me.C1ToolBar1.Text = "C1ToolBar1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.cmdApply)
        Me.Panel1.Controls.Add(Me.txtResults1)
        Me.Panel1.Controls.Add(Me.txtOfflineStatus)
        Me.Panel1.Controls.Add(Me.txtInv_Location2)
        Me.Panel1.Controls.Add(Me.txtInv_APType2)
        Me.Panel1.Controls.Add(Me.txtInv_Status2)
        Me.Panel1.Controls.Add(Me.txtInv_Condition2)
        Me.Panel1.Controls.Add(Me.txtInv_CatName2)
        Me.Panel1.Controls.Add(Me.txtDetail)
        Me.Panel1.Controls.Add(Me.txtId_Old)
        Me.Panel1.Controls.Add(Me.txtInvId)
        Me.Panel1.Controls.Add(Me.txtResults)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 30)
        '
        'txtResults
        '
        Me.txtResults.ReadOnly = True
        Me.txtResults.TabStop = False
        Me.txtResults.Location = New System.Drawing.Point(8, 5)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.Size = New System.Drawing.Size(200, 20)
        '
        'txtInvId
        '
        Me.txtInvId.Visible = False
        Me.txtInvId.Location = New System.Drawing.Point(220, 5)
        Me.txtInvId.Name = "txtInvId"
        Me.txtInvId.Size = New System.Drawing.Size(10, 20)
        '
        'txtId_Old
        '
        Me.txtId_Old.Visible = False
        Me.txtId_Old.Location = New System.Drawing.Point(230, 5)
        Me.txtId_Old.Name = "txtId_Old"
        Me.txtId_Old.Size = New System.Drawing.Size(10, 20)
        '
        'txtDetail
        '
        Me.txtDetail.Visible = False
        Me.txtDetail.Location = New System.Drawing.Point(240, 5)
        Me.txtDetail.Name = "txtDetail"
        Me.txtDetail.Size = New System.Drawing.Size(10, 20)
        '
        'txtInv_CatName2
        '
        Me.txtInv_CatName2.Visible = False
        Me.txtInv_CatName2.Location = New System.Drawing.Point(250, 5)
        Me.txtInv_CatName2.Name = "txtInv_CatName2"
        Me.txtInv_CatName2.Size = New System.Drawing.Size(10, 20)
        '
        'txtInv_Condition2
        '
        Me.txtInv_Condition2.Visible = False
        Me.txtInv_Condition2.Location = New System.Drawing.Point(260, 5)
        Me.txtInv_Condition2.Name = "txtInv_Condition2"
        Me.txtInv_Condition2.Size = New System.Drawing.Size(10, 20)
        '
        'txtInv_Status2
        '
        Me.txtInv_Status2.Visible = False
        Me.txtInv_Status2.Location = New System.Drawing.Point(270, 5)
        Me.txtInv_Status2.Name = "txtInv_Status2"
        Me.txtInv_Status2.Size = New System.Drawing.Size(10, 20)
        '
        'txtInv_APType2
        '
        Me.txtInv_APType2.Visible = False
        Me.txtInv_APType2.Location = New System.Drawing.Point(280, 5)
        Me.txtInv_APType2.Name = "txtInv_APType2"
        Me.txtInv_APType2.Size = New System.Drawing.Size(10, 20)
        '
        'txtInv_Location2
        '
        Me.txtInv_Location2.Visible = False
        Me.txtInv_Location2.Location = New System.Drawing.Point(290, 5)
        Me.txtInv_Location2.Name = "txtInv_Location2"
        Me.txtInv_Location2.Size = New System.Drawing.Size(10, 20)
        '
        'txtOfflineStatus
        '
        Me.txtOfflineStatus.Visible = False
        Me.txtOfflineStatus.Location = New System.Drawing.Point(300, 5)
        Me.txtOfflineStatus.Name = "txtOfflineStatus"
        Me.txtOfflineStatus.Size = New System.Drawing.Size(10, 20)
        '
        'txtResults1
        '
        Me.txtResults1.Visible = False
        Me.txtResults1.Location = New System.Drawing.Point(310, 5)
        Me.txtResults1.Name = "txtResults1"
        Me.txtResults1.Size = New System.Drawing.Size(10, 20)
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(632, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 22)
        Me.cmdApply.Text = "Apply"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(715, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 22)
        Me.Button6.Text = "Close"
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.tabInvMain2)
        Me.C1Sizer1.Controls.Add(Me.panel_Cover_Inv)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 55)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Size = New System.Drawing.Size(800, 545)
        '
        'panel_Cover_Inv
        '
        Me.panel_Cover_Inv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Cover_Inv.Visible = False
        Me.panel_Cover_Inv.Location = New System.Drawing.Point(0, 0)
        Me.panel_Cover_Inv.Name = "panel_Cover_Inv"
        Me.panel_Cover_Inv.Size = New System.Drawing.Size(800, 545)
        '
        'tabInvMain2
        '
        Me.tabInvMain2.TabPages.Add(Me.tabGeneral2)
        Me.tabInvMain2.TabPages.Add(Me.tabDetail2)
        Me.tabInvMain2.TabPages.Add(Me.tabSpecs2)
        Me.tabInvMain2.TabPages.Add(Me.tabComponents2)
        Me.tabInvMain2.TabPages.Add(Me.tabCosts2)
        Me.tabInvMain2.TabPages.Add(Me.tabPictures2)
        Me.tabInvMain2.TabPages.Add(Me.tabNotes2)
        Me.tabInvMain2.TabPages.Add(Me.tabHistory2)
        Me.tabInvMain2.TabPages.Add(Me.tabAP2)
        Me.tabInvMain2.TabPages.Add(Me.tabUD2)
        Me.tabInvMain2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInvMain2.Location = New System.Drawing.Point(0, 0)
        Me.tabInvMain2.Name = "tabInvMain2"
        Me.tabInvMain2.Size = New System.Drawing.Size(800, 545)
        '
        'tabGeneral2
        '
        Me.tabGeneral2.Controls.Add(Me.txtInvLastUpdated)
        Me.tabGeneral2.Controls.Add(Me.lbl_Inv_LastUpdated)
        Me.tabGeneral2.Controls.Add(Me.chkWSpecials)
        Me.tabGeneral2.Controls.Add(Me.chkWebsite)
        Me.tabGeneral2.Controls.Add(Me.chkInvActive)
        Me.tabGeneral2.Controls.Add(Me.txtPrice_Recondition)
        Me.tabGeneral2.Controls.Add(Me.lblPrice4)
        Me.tabGeneral2.Controls.Add(Me.txtPrice_GWC)
        Me.tabGeneral2.Controls.Add(Me.lblPrice3)
        Me.tabGeneral2.Controls.Add(Me.txtPrice_New)
        Me.tabGeneral2.Controls.Add(Me.lblPrice2)
        Me.tabGeneral2.Controls.Add(Me.txtPrice_AsIs)
        Me.tabGeneral2.Controls.Add(Me.lblPrice1)
        Me.tabGeneral2.Controls.Add(Me.txtOnOrder)
        Me.tabGeneral2.Controls.Add(Me.label_OnOrder)
        Me.tabGeneral2.Controls.Add(Me.txtLeadTime)
        Me.tabGeneral2.Controls.Add(Me.label_LeadTime)
        Me.tabGeneral2.Controls.Add(Me.txtReorder)
        Me.tabGeneral2.Controls.Add(Me.label_Reorder)
        Me.tabGeneral2.Controls.Add(Me.txtQuantity)
        Me.tabGeneral2.Controls.Add(Me.label_Quantity)
        Me.tabGeneral2.Controls.Add(Me.cboItemType)
        Me.tabGeneral2.Controls.Add(Me.label_ItemType)
        Me.tabGeneral2.Controls.Add(Me.cboLocation)
        Me.tabGeneral2.Controls.Add(Me.label_Location)
        Me.tabGeneral2.Controls.Add(Me.cboStatus)
        Me.tabGeneral2.Controls.Add(Me.label_Status)
        Me.tabGeneral2.Controls.Add(Me.cboCondition)
        Me.tabGeneral2.Controls.Add(Me.label_Condition)
        Me.tabGeneral2.Controls.Add(Me.cboSubCategory)
        Me.tabGeneral2.Controls.Add(Me.Label1)
        Me.tabGeneral2.Controls.Add(Me.pictInvCatSearch)
        Me.tabGeneral2.Controls.Add(Me.cboCategory)
        Me.tabGeneral2.Controls.Add(Me.Label23)
        Me.tabGeneral2.Controls.Add(Me.txtSerial)
        Me.tabGeneral2.Controls.Add(Me.label_SerialNumber)
        Me.tabGeneral2.Controls.Add(Me.pictModelFind)
        Me.tabGeneral2.Controls.Add(Me.txtModel)
        Me.tabGeneral2.Controls.Add(Me.label_Model)
        Me.tabGeneral2.Controls.Add(Me.pictManufacturerFind)
        Me.tabGeneral2.Controls.Add(Me.txtManufacturer)
        Me.tabGeneral2.Controls.Add(Me.label_Manufacturer)
        Me.tabGeneral2.Controls.Add(Me.pictDescripFind)
        Me.tabGeneral2.Controls.Add(Me.txtDescription)
        Me.tabGeneral2.Controls.Add(Me.label_Description)
        Me.tabGeneral2.Controls.Add(Me.pictOldItemFind)
        Me.tabGeneral2.Controls.Add(Me.txtOldItemNum)
        Me.tabGeneral2.Controls.Add(Me.label_RefNum)
        Me.tabGeneral2.Controls.Add(Me.pictItemNumFind)
        Me.tabGeneral2.Controls.Add(Me.txtItemNum)
        Me.tabGeneral2.Controls.Add(Me.label_ItemNumber)
        Me.tabGeneral2.Title = "General"
        Me.tabGeneral2.Location = New System.Drawing.Point(4, 24)
        Me.tabGeneral2.Name = "tabGeneral2"
        Me.tabGeneral2.Size = New System.Drawing.Size(792, 517)
        '
        'tabDetail2
        '
        Me.tabDetail2.Controls.Add(Me.HtmlEditorControl_InvDetail)
        Me.tabDetail2.Controls.Add(Me.Button4)
        Me.tabDetail2.Controls.Add(Me.Button3)
        Me.tabDetail2.Controls.Add(Me.Button2)
        Me.tabDetail2.Controls.Add(Me.Button1)
        Me.tabDetail2.Controls.Add(Me.pictInvSpellCheck)
        Me.tabDetail2.Controls.Add(Me.pictBreakHtmlLine2)
        Me.tabDetail2.Controls.Add(Me.Label11)
        Me.tabDetail2.Title = "Detail"
        Me.tabDetail2.Location = New System.Drawing.Point(4, 24)
        Me.tabDetail2.Name = "tabDetail2"
        Me.tabDetail2.Size = New System.Drawing.Size(792, 517)
        '
        'tabSpecs2
        '
        Me.tabSpecs2.Controls.Add(Me.Tab_Specs)
        Me.tabSpecs2.Controls.Add(Me.Label42)
        Me.tabSpecs2.Controls.Add(Me.pictBreakHtmlLine)
        Me.tabSpecs2.Controls.Add(Me.PictureBox3)
        Me.tabSpecs2.Controls.Add(Me.PictureBox2)
        Me.tabSpecs2.Controls.Add(Me.PictureBox1)
        Me.tabSpecs2.Controls.Add(Me.C1cboInvTemplates)
        Me.tabSpecs2.Controls.Add(Me.Label39)
        Me.tabSpecs2.Title = "Specifications"
        Me.tabSpecs2.Location = New System.Drawing.Point(4, 24)
        Me.tabSpecs2.Name = "tabSpecs2"
        Me.tabSpecs2.Size = New System.Drawing.Size(792, 517)
        '
        'tabComponents2
        '
        Me.tabComponents2.Controls.Add(Me.C1FlexInvBOM)
        Me.tabComponents2.Controls.Add(Me.lblInv_Component_Cost)
        Me.tabComponents2.Controls.Add(Me.Label37)
        Me.tabComponents2.Controls.Add(Me.PictureBox5)
        Me.tabComponents2.Controls.Add(Me.PictureBox4)
        Me.tabComponents2.Controls.Add(Me.Label38)
        Me.tabComponents2.Title = "Components"
        Me.tabComponents2.Location = New System.Drawing.Point(4, 24)
        Me.tabComponents2.Name = "tabComponents2"
        Me.tabComponents2.Size = New System.Drawing.Size(792, 517)
        '
        'tabCosts2
        '
        Me.tabCosts2.Controls.Add(Me.TabControl1)
        Me.tabCosts2.Title = "Costs"
        Me.tabCosts2.Location = New System.Drawing.Point(4, 24)
        Me.tabCosts2.Name = "tabCosts2"
        Me.tabCosts2.Size = New System.Drawing.Size(792, 517)
        '
        'tabPictures2
        '
        Me.tabPictures2.Controls.Add(Me.pictureInventory)
        Me.tabPictures2.Controls.Add(Me.btnResize4)
        Me.tabPictures2.Controls.Add(Me.btnResize3)
        Me.tabPictures2.Controls.Add(Me.btnResize2)
        Me.tabPictures2.Controls.Add(Me.btnResize1)
        Me.tabPictures2.Controls.Add(Me.btnResize)
        Me.tabPictures2.Controls.Add(Me.pictSaveToFile)
        Me.tabPictures2.Controls.Add(Me.pictReset)
        Me.tabPictures2.Controls.Add(Me.pictMaintain)
        Me.tabPictures2.Controls.Add(Me.pictUndo)
        Me.tabPictures2.Controls.Add(Me.pictGreyScale)
        Me.tabPictures2.Controls.Add(Me.pictSharpen)
        Me.tabPictures2.Controls.Add(Me.pictFlip2)
        Me.tabPictures2.Controls.Add(Me.pictFlip)
        Me.tabPictures2.Controls.Add(Me.pictRotate2)
        Me.tabPictures2.Controls.Add(Me.pictRotate)
        Me.tabPictures2.Controls.Add(Me.pictDelete)
        Me.tabPictures2.Controls.Add(Me.pictAdd)
        Me.tabPictures2.Controls.Add(Me.chkResendPictures)
        Me.tabPictures2.Controls.Add(Me.pictureInvFilePath)
        Me.tabPictures2.Controls.Add(Me.Label22)
        Me.tabPictures2.Controls.Add(Me.txtPictureCount)
        Me.tabPictures2.Controls.Add(Me.Label20)
        Me.tabPictures2.Controls.Add(Me.pictureInvDescription)
        Me.tabPictures2.Controls.Add(Me.Label21)
        Me.tabPictures2.Controls.Add(Me.pictureInvList)
        Me.tabPictures2.Controls.Add(Me.Label19)
        Me.tabPictures2.Title = "Pictures"
        Me.tabPictures2.Location = New System.Drawing.Point(4, 24)
        Me.tabPictures2.Name = "tabPictures2"
        Me.tabPictures2.Size = New System.Drawing.Size(792, 517)
        '
        'tabNotes2
        '
        Me.tabNotes2.Controls.Add(Me.txtInvNotes)
        Me.tabNotes2.Controls.Add(Me.Label30)
        Me.tabNotes2.Title = "Notes"
        Me.tabNotes2.Location = New System.Drawing.Point(4, 24)
        Me.tabNotes2.Name = "tabNotes2"
        Me.tabNotes2.Size = New System.Drawing.Size(792, 517)
        '
        'tabHistory2
        '
        Me.tabHistory2.Controls.Add(Me.lstInventoryHistory)
        Me.tabHistory2.Title = "History"
        Me.tabHistory2.Location = New System.Drawing.Point(4, 24)
        Me.tabHistory2.Name = "tabHistory2"
        Me.tabHistory2.Size = New System.Drawing.Size(792, 517)
        '
        'tabAP2
        '
        Me.tabAP2.Controls.Add(Me.ap_AccountNote)
        Me.tabAP2.Controls.Add(Me.Label2)
        Me.tabAP2.Controls.Add(Me.ap_chkActive)
        Me.tabAP2.Controls.Add(Me.ap_txtGLMapping)
        Me.tabAP2.Controls.Add(Me.Label44)
        Me.tabAP2.Controls.Add(Me.ap_txtAccountTaxLine)
        Me.tabAP2.Controls.Add(Me.Label41)
        Me.tabAP2.Controls.Add(Me.ap_txtAccountDescription)
        Me.tabAP2.Controls.Add(Me.Label43)
        Me.tabAP2.Controls.Add(Me.ap_txtAccountType)
        Me.tabAP2.Controls.Add(Me.Label40)
        Me.tabAP2.Controls.Add(Me.lbl_TipChartOfAccounts)
        Me.tabAP2.Controls.Add(Me.C1ap_cboChartOfAccounts)
        Me.tabAP2.Controls.Add(Me.Label3)
        Me.tabAP2.Title = "Accounts"
        Me.tabAP2.Location = New System.Drawing.Point(4, 24)
        Me.tabAP2.Name = "tabAP2"
        Me.tabAP2.Size = New System.Drawing.Size(792, 517)
        '
        'tabUD2
        '
        Me.tabUD2.Controls.Add(Me.pictUD16)
        Me.tabUD2.Controls.Add(Me.txtInvDefined16)
        Me.tabUD2.Controls.Add(Me.lblInvDefined16)
        Me.tabUD2.Controls.Add(Me.pictUD15)
        Me.tabUD2.Controls.Add(Me.txtInvDefined15)
        Me.tabUD2.Controls.Add(Me.lblInvDefined15)
        Me.tabUD2.Controls.Add(Me.pictUD14)
        Me.tabUD2.Controls.Add(Me.txtInvDefined14)
        Me.tabUD2.Controls.Add(Me.lblInvDefined14)
        Me.tabUD2.Controls.Add(Me.pictUD13)
        Me.tabUD2.Controls.Add(Me.txtInvDefined13)
        Me.tabUD2.Controls.Add(Me.lblInvDefined13)
        Me.tabUD2.Controls.Add(Me.pictUD12)
        Me.tabUD2.Controls.Add(Me.txtInvDefined12)
        Me.tabUD2.Controls.Add(Me.lblInvDefined12)
        Me.tabUD2.Controls.Add(Me.pictUD11)
        Me.tabUD2.Controls.Add(Me.txtInvDefined11)
        Me.tabUD2.Controls.Add(Me.lblInvDefined11)
        Me.tabUD2.Controls.Add(Me.pictUD10)
        Me.tabUD2.Controls.Add(Me.txtInvDefined10)
        Me.tabUD2.Controls.Add(Me.lblInvDefined10)
        Me.tabUD2.Controls.Add(Me.pictUD9)
        Me.tabUD2.Controls.Add(Me.txtInvDefined9)
        Me.tabUD2.Controls.Add(Me.lblInvDefined9)
        Me.tabUD2.Controls.Add(Me.pictUD8)
        Me.tabUD2.Controls.Add(Me.txtInvDefined8)
        Me.tabUD2.Controls.Add(Me.lblInvDefined8)
        Me.tabUD2.Controls.Add(Me.pictUD7)
        Me.tabUD2.Controls.Add(Me.txtInvDefined7)
        Me.tabUD2.Controls.Add(Me.lblInvDefined7)
        Me.tabUD2.Controls.Add(Me.pictUD6)
        Me.tabUD2.Controls.Add(Me.txtInvDefined6)
        Me.tabUD2.Controls.Add(Me.lblInvDefined6)
        Me.tabUD2.Controls.Add(Me.pictUD5)
        Me.tabUD2.Controls.Add(Me.txtInvDefined5)
        Me.tabUD2.Controls.Add(Me.lblInvDefined5)
        Me.tabUD2.Controls.Add(Me.pictUD2)
        Me.tabUD2.Controls.Add(Me.txtInvDefined2)
        Me.tabUD2.Controls.Add(Me.lblInvDefined2)
        Me.tabUD2.Controls.Add(Me.pictUD1)
        Me.tabUD2.Controls.Add(Me.txtInvDefined1)
        Me.tabUD2.Controls.Add(Me.lblInvDefined1)
        Me.tabUD2.Title = "User Defined"
        Me.tabUD2.Location = New System.Drawing.Point(4, 24)
        Me.tabUD2.Name = "tabUD2"
        Me.tabUD2.Size = New System.Drawing.Size(792, 517)
        '
        'label_ItemNumber
        '
        Me.label_ItemNumber.Location = New System.Drawing.Point(10, 15)
        Me.label_ItemNumber.Name = "label_ItemNumber"
        Me.label_ItemNumber.Size = New System.Drawing.Size(110, 18)
        Me.label_ItemNumber.Text = "Item Number"
        '
        'txtItemNum
        '
        Me.txtItemNum.TabIndex = 0
        Me.txtItemNum.Location = New System.Drawing.Point(125, 12)
        Me.txtItemNum.Name = "txtItemNum"
        Me.txtItemNum.Size = New System.Drawing.Size(230, 21)
        '
        'pictItemNumFind
        '
        Me.pictItemNumFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictItemNumFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictItemNumFind.TabStop = False
        Me.pictItemNumFind.Location = New System.Drawing.Point(360, 12)
        Me.pictItemNumFind.Name = "pictItemNumFind"
        Me.pictItemNumFind.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictItemNumFind, "Search Item Number")
        '
        'label_RefNum
        '
        Me.label_RefNum.Location = New System.Drawing.Point(10, 42)
        Me.label_RefNum.Name = "label_RefNum"
        Me.label_RefNum.Size = New System.Drawing.Size(110, 18)
        Me.label_RefNum.Text = "Ref. Item #"
        '
        'txtOldItemNum
        '
        Me.txtOldItemNum.TabIndex = 1
        Me.txtOldItemNum.Location = New System.Drawing.Point(125, 39)
        Me.txtOldItemNum.Name = "txtOldItemNum"
        Me.txtOldItemNum.Size = New System.Drawing.Size(230, 21)
        '
        'pictOldItemFind
        '
        Me.pictOldItemFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictOldItemFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictOldItemFind.TabStop = False
        Me.pictOldItemFind.Location = New System.Drawing.Point(360, 39)
        Me.pictOldItemFind.Name = "pictOldItemFind"
        Me.pictOldItemFind.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictOldItemFind, "Search Ref. Item #")
        '
        'label_Description
        '
        Me.label_Description.Location = New System.Drawing.Point(10, 69)
        Me.label_Description.Name = "label_Description"
        Me.label_Description.Size = New System.Drawing.Size(110, 18)
        Me.label_Description.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Location = New System.Drawing.Point(125, 66)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(230, 21)
        '
        'pictDescripFind
        '
        Me.pictDescripFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictDescripFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictDescripFind.TabStop = False
        Me.pictDescripFind.Location = New System.Drawing.Point(360, 66)
        Me.pictDescripFind.Name = "pictDescripFind"
        Me.pictDescripFind.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictDescripFind, "Search Description")
        '
        'label_Manufacturer
        '
        Me.label_Manufacturer.Location = New System.Drawing.Point(10, 96)
        Me.label_Manufacturer.Name = "label_Manufacturer"
        Me.label_Manufacturer.Size = New System.Drawing.Size(110, 18)
        Me.label_Manufacturer.Text = "Manufacturer"
        '
        'txtManufacturer
        '
        Me.txtManufacturer.TabIndex = 3
        Me.txtManufacturer.Location = New System.Drawing.Point(125, 93)
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.Size = New System.Drawing.Size(230, 21)
        '
        'pictManufacturerFind
        '
        Me.pictManufacturerFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictManufacturerFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictManufacturerFind.TabStop = False
        Me.pictManufacturerFind.Location = New System.Drawing.Point(360, 93)
        Me.pictManufacturerFind.Name = "pictManufacturerFind"
        Me.pictManufacturerFind.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictManufacturerFind, "Search Manufacturer")
        '
        'label_Model
        '
        Me.label_Model.Location = New System.Drawing.Point(10, 123)
        Me.label_Model.Name = "label_Model"
        Me.label_Model.Size = New System.Drawing.Size(110, 18)
        Me.label_Model.Text = "Model"
        '
        'txtModel
        '
        Me.txtModel.TabIndex = 4
        Me.txtModel.Location = New System.Drawing.Point(125, 120)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(230, 21)
        '
        'pictModelFind
        '
        Me.pictModelFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictModelFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictModelFind.TabStop = False
        Me.pictModelFind.Location = New System.Drawing.Point(360, 120)
        Me.pictModelFind.Name = "pictModelFind"
        Me.pictModelFind.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictModelFind, "Search Model")
        '
        'label_SerialNumber
        '
        Me.label_SerialNumber.Location = New System.Drawing.Point(10, 150)
        Me.label_SerialNumber.Name = "label_SerialNumber"
        Me.label_SerialNumber.Size = New System.Drawing.Size(110, 18)
        Me.label_SerialNumber.Text = "Serial Number"
        '
        'txtSerial
        '
        Me.txtSerial.TabIndex = 5
        Me.txtSerial.Location = New System.Drawing.Point(125, 147)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.Size = New System.Drawing.Size(230, 21)
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(10, 177)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 18)
        Me.Label23.Text = "Category"
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.TabIndex = 6
        Me.cboCategory.Location = New System.Drawing.Point(125, 174)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(230, 21)
        '
        'pictInvCatSearch
        '
        Me.pictInvCatSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictInvCatSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictInvCatSearch.TabStop = False
        Me.pictInvCatSearch.Location = New System.Drawing.Point(360, 174)
        Me.pictInvCatSearch.Name = "pictInvCatSearch"
        Me.pictInvCatSearch.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictInvCatSearch, "Show the items of this Category")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 204)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 18)
        Me.Label1.Text = "Sub Category"
        '
        'cboSubCategory
        '
        Me.cboSubCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubCategory.TabIndex = 7
        Me.cboSubCategory.Location = New System.Drawing.Point(125, 201)
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.Size = New System.Drawing.Size(230, 21)
        '
        'label_Condition
        '
        Me.label_Condition.Location = New System.Drawing.Point(10, 231)
        Me.label_Condition.Name = "label_Condition"
        Me.label_Condition.Size = New System.Drawing.Size(110, 18)
        Me.label_Condition.Text = "Condition"
        '
        'cboCondition
        '
        Me.cboCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCondition.TabIndex = 8
        Me.cboCondition.Location = New System.Drawing.Point(125, 228)
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.Size = New System.Drawing.Size(230, 21)
        '
        'label_Status
        '
        Me.label_Status.Location = New System.Drawing.Point(10, 258)
        Me.label_Status.Name = "label_Status"
        Me.label_Status.Size = New System.Drawing.Size(110, 18)
        Me.label_Status.Text = "Status"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.TabIndex = 9
        Me.cboStatus.Location = New System.Drawing.Point(125, 255)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(230, 21)
        '
        'label_Location
        '
        Me.label_Location.Location = New System.Drawing.Point(10, 285)
        Me.label_Location.Name = "label_Location"
        Me.label_Location.Size = New System.Drawing.Size(110, 18)
        Me.label_Location.Text = "Location"
        '
        'cboLocation
        '
        Me.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocation.TabIndex = 10
        Me.cboLocation.Location = New System.Drawing.Point(125, 282)
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Size = New System.Drawing.Size(230, 21)
        '
        'label_ItemType
        '
        Me.label_ItemType.Location = New System.Drawing.Point(10, 312)
        Me.label_ItemType.Name = "label_ItemType"
        Me.label_ItemType.Size = New System.Drawing.Size(110, 18)
        Me.label_ItemType.Text = "Item Type"
        '
        'cboItemType
        '
        Me.cboItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemType.TabIndex = 11
        Me.cboItemType.Location = New System.Drawing.Point(125, 309)
        Me.cboItemType.Name = "cboItemType"
        Me.cboItemType.Size = New System.Drawing.Size(230, 21)
        '
        'label_Quantity
        '
        Me.label_Quantity.Location = New System.Drawing.Point(410, 15)
        Me.label_Quantity.Name = "label_Quantity"
        Me.label_Quantity.Size = New System.Drawing.Size(110, 18)
        Me.label_Quantity.Text = "Quantity"
        '
        'txtQuantity
        '
        Me.txtQuantity.TabIndex = 20
        Me.txtQuantity.Location = New System.Drawing.Point(525, 12)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(120, 21)
        '
        'label_Reorder
        '
        Me.label_Reorder.Location = New System.Drawing.Point(410, 42)
        Me.label_Reorder.Name = "label_Reorder"
        Me.label_Reorder.Size = New System.Drawing.Size(110, 18)
        Me.label_Reorder.Text = "Reorder Level"
        '
        'txtReorder
        '
        Me.txtReorder.TabIndex = 21
        Me.txtReorder.Location = New System.Drawing.Point(525, 39)
        Me.txtReorder.Name = "txtReorder"
        Me.txtReorder.Size = New System.Drawing.Size(120, 21)
        '
        'label_LeadTime
        '
        Me.label_LeadTime.Location = New System.Drawing.Point(410, 69)
        Me.label_LeadTime.Name = "label_LeadTime"
        Me.label_LeadTime.Size = New System.Drawing.Size(110, 18)
        Me.label_LeadTime.Text = "Lead Time"
        '
        'txtLeadTime
        '
        Me.txtLeadTime.TabIndex = 22
        Me.txtLeadTime.Location = New System.Drawing.Point(525, 66)
        Me.txtLeadTime.Name = "txtLeadTime"
        Me.txtLeadTime.Size = New System.Drawing.Size(120, 21)
        '
        'label_OnOrder
        '
        Me.label_OnOrder.Location = New System.Drawing.Point(410, 96)
        Me.label_OnOrder.Name = "label_OnOrder"
        Me.label_OnOrder.Size = New System.Drawing.Size(110, 18)
        Me.label_OnOrder.Text = "Qty On Order"
        '
        'txtOnOrder
        '
        Me.txtOnOrder.TabIndex = 23
        Me.txtOnOrder.Location = New System.Drawing.Point(525, 93)
        Me.txtOnOrder.Name = "txtOnOrder"
        Me.txtOnOrder.Size = New System.Drawing.Size(120, 21)
        '
        'lblPrice1
        '
        Me.lblPrice1.Location = New System.Drawing.Point(410, 123)
        Me.lblPrice1.Name = "lblPrice1"
        Me.lblPrice1.Size = New System.Drawing.Size(110, 18)
        Me.lblPrice1.Text = "Price #1"
        '
        'txtPrice_AsIs
        '
        Me.txtPrice_AsIs.TabIndex = 24
        Me.txtPrice_AsIs.Location = New System.Drawing.Point(525, 120)
        Me.txtPrice_AsIs.Name = "txtPrice_AsIs"
        Me.txtPrice_AsIs.Size = New System.Drawing.Size(120, 21)
        '
        'lblPrice2
        '
        Me.lblPrice2.Location = New System.Drawing.Point(410, 150)
        Me.lblPrice2.Name = "lblPrice2"
        Me.lblPrice2.Size = New System.Drawing.Size(110, 18)
        Me.lblPrice2.Text = "Price #2"
        '
        'txtPrice_New
        '
        Me.txtPrice_New.TabIndex = 25
        Me.txtPrice_New.Location = New System.Drawing.Point(525, 147)
        Me.txtPrice_New.Name = "txtPrice_New"
        Me.txtPrice_New.Size = New System.Drawing.Size(120, 21)
        '
        'lblPrice3
        '
        Me.lblPrice3.Location = New System.Drawing.Point(410, 177)
        Me.lblPrice3.Name = "lblPrice3"
        Me.lblPrice3.Size = New System.Drawing.Size(110, 18)
        Me.lblPrice3.Text = "Price #3"
        '
        'txtPrice_GWC
        '
        Me.txtPrice_GWC.TabIndex = 26
        Me.txtPrice_GWC.Location = New System.Drawing.Point(525, 174)
        Me.txtPrice_GWC.Name = "txtPrice_GWC"
        Me.txtPrice_GWC.Size = New System.Drawing.Size(120, 21)
        '
        'lblPrice4
        '
        Me.lblPrice4.Location = New System.Drawing.Point(410, 204)
        Me.lblPrice4.Name = "lblPrice4"
        Me.lblPrice4.Size = New System.Drawing.Size(110, 18)
        Me.lblPrice4.Text = "Price #4"
        '
        'txtPrice_Recondition
        '
        Me.txtPrice_Recondition.TabIndex = 27
        Me.txtPrice_Recondition.Location = New System.Drawing.Point(525, 201)
        Me.txtPrice_Recondition.Name = "txtPrice_Recondition"
        Me.txtPrice_Recondition.Size = New System.Drawing.Size(120, 21)
        '
        'chkInvActive
        '
        Me.chkInvActive.TabIndex = 28
        Me.chkInvActive.Location = New System.Drawing.Point(525, 228)
        Me.chkInvActive.Name = "chkInvActive"
        Me.chkInvActive.Size = New System.Drawing.Size(120, 21)
        Me.chkInvActive.Text = "Active"
        '
        'chkWebsite
        '
        Me.chkWebsite.TabIndex = 29
        Me.chkWebsite.Location = New System.Drawing.Point(525, 255)
        Me.chkWebsite.Name = "chkWebsite"
        Me.chkWebsite.Size = New System.Drawing.Size(120, 21)
        Me.chkWebsite.Text = "Website"
        '
        'chkWSpecials
        '
        Me.chkWSpecials.TabIndex = 30
        Me.chkWSpecials.Location = New System.Drawing.Point(525, 282)
        Me.chkWSpecials.Name = "chkWSpecials"
        Me.chkWSpecials.Size = New System.Drawing.Size(120, 21)
        Me.chkWSpecials.Text = "Web Specials"
        '
        'lbl_Inv_LastUpdated
        '
        Me.lbl_Inv_LastUpdated.Location = New System.Drawing.Point(410, 312)
        Me.lbl_Inv_LastUpdated.Name = "lbl_Inv_LastUpdated"
        Me.lbl_Inv_LastUpdated.Size = New System.Drawing.Size(110, 18)
        Me.lbl_Inv_LastUpdated.Text = "Last Updated"
        '
        'txtInvLastUpdated
        '
        Me.txtInvLastUpdated.ReadOnly = True
        Me.txtInvLastUpdated.TabStop = False
        Me.txtInvLastUpdated.Location = New System.Drawing.Point(525, 309)
        Me.txtInvLastUpdated.Name = "txtInvLastUpdated"
        Me.txtInvLastUpdated.Size = New System.Drawing.Size(120, 21)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 18)
        Me.Label11.Text = "Detail (HTML)"
        '
        'pictBreakHtmlLine2
        '
        Me.pictBreakHtmlLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictBreakHtmlLine2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine2.TabStop = False
        Me.pictBreakHtmlLine2.Location = New System.Drawing.Point(135, 7)
        Me.pictBreakHtmlLine2.Name = "pictBreakHtmlLine2"
        Me.pictBreakHtmlLine2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine2, "Add a line break <BR>")
        '
        'pictInvSpellCheck
        '
        Me.pictInvSpellCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictInvSpellCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictInvSpellCheck.TabStop = False
        Me.pictInvSpellCheck.Location = New System.Drawing.Point(160, 7)
        Me.pictInvSpellCheck.Name = "pictInvSpellCheck"
        Me.pictInvSpellCheck.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictInvSpellCheck, "Spell check the Detail")
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(620, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 23)
        Me.Button1.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.Button1, "First item")
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(662, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(38, 23)
        Me.Button2.Text = "<"
        Me.ToolTip1.SetToolTip(Me.Button2, "Previous item")
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(704, 6)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 23)
        Me.Button3.Text = ">"
        Me.ToolTip1.SetToolTip(Me.Button3, "Next item")
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(746, 6)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(38, 23)
        Me.Button4.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.Button4, "Last item")
        '
        'HtmlEditorControl_InvDetail
        '
        Me.HtmlEditorControl_InvDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HtmlEditorControl_InvDetail.InnerText = Nothing
        Me.HtmlEditorControl_InvDetail.ToolbarVisible = True
        Me.HtmlEditorControl_InvDetail.Location = New System.Drawing.Point(8, 36)
        Me.HtmlEditorControl_InvDetail.Name = "HtmlEditorControl_InvDetail"
        Me.HtmlEditorControl_InvDetail.Size = New System.Drawing.Size(780, 470)
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(70, 18)
        Me.Label39.Text = "Template"
        '
        'C1cboInvTemplates
        '
        Me.C1cboInvTemplates.Location = New System.Drawing.Point(80, 7)
        Me.C1cboInvTemplates.Name = "C1cboInvTemplates"
        Me.C1cboInvTemplates.Size = New System.Drawing.Size(260, 21)
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Location = New System.Drawing.Point(348, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "New Specification template")
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Location = New System.Drawing.Point(373, 7)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Delete the selected template")
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Location = New System.Drawing.Point(398, 7)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Save as template")
        '
        'pictBreakHtmlLine
        '
        Me.pictBreakHtmlLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictBreakHtmlLine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine.TabStop = False
        Me.pictBreakHtmlLine.Location = New System.Drawing.Point(423, 7)
        Me.pictBreakHtmlLine.Name = "pictBreakHtmlLine"
        Me.pictBreakHtmlLine.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine, "Add a line break <BR>")
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(455, 10)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(300, 18)
        Me.Label42.Text = "Choosing a template replaces the Specification."
        '
        'Tab_Specs
        '
        Me.Tab_Specs.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage3, Me.TabPage5})
        Me.Tab_Specs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tab_Specs.Location = New System.Drawing.Point(8, 36)
        Me.Tab_Specs.Name = "Tab_Specs"
        Me.Tab_Specs.Size = New System.Drawing.Size(780, 470)
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Html_InvSpecs)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(772, 444)
        Me.TabPage3.Text = "HTML"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.RichEditHTML)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(772, 444)
        Me.TabPage5.Text = "Source"
        '
        'Html_InvSpecs
        '
        Me.Html_InvSpecs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Html_InvSpecs.InnerText = Nothing
        Me.Html_InvSpecs.ToolbarVisible = True
        Me.Html_InvSpecs.Name = "Html_InvSpecs"
        '
        'RichEditHTML
        '
        Me.RichEditHTML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichEditHTML.Name = "RichEditHTML"
        Me.RichEditHTML.Text = ""
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 10)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(90, 18)
        Me.Label38.Text = "Components"
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Location = New System.Drawing.Point(100, 7)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "Add component items")
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Location = New System.Drawing.Point(125, 7)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Delete the selected component")
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(400, 10)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(110, 18)
        Me.Label37.Text = "Component Cost"
        '
        'lblInv_Component_Cost
        '
        Me.lblInv_Component_Cost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInv_Component_Cost.Location = New System.Drawing.Point(515, 10)
        Me.lblInv_Component_Cost.Name = "lblInv_Component_Cost"
        Me.lblInv_Component_Cost.Size = New System.Drawing.Size(120, 18)
        Me.lblInv_Component_Cost.Text = "0"
        '
        'C1FlexInvBOM
        '
        Me.C1FlexInvBOM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1FlexInvBOM.Location = New System.Drawing.Point(8, 36)
        Me.C1FlexInvBOM.Name = "C1FlexInvBOM"
        Me.C1FlexInvBOM.Size = New System.Drawing.Size(780, 470)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(792, 517)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pictUD4)
        Me.TabPage1.Controls.Add(Me.txtInvDefined4)
        Me.TabPage1.Controls.Add(Me.lblInvDefined4)
        Me.TabPage1.Controls.Add(Me.pictUD3)
        Me.TabPage1.Controls.Add(Me.txtInvDefined3)
        Me.TabPage1.Controls.Add(Me.lblInvDefined3)
        Me.TabPage1.Controls.Add(Me.pictOwnerSoldToFetch)
        Me.TabPage1.Controls.Add(Me.pictOwnerSoldToSelect)
        Me.TabPage1.Controls.Add(Me.txtOwnerSoldToId2)
        Me.TabPage1.Controls.Add(Me.txtOwnerSoldTo2)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.C1percentowned)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.pictOwnerFetch)
        Me.TabPage1.Controls.Add(Me.pictOwnerSelect)
        Me.TabPage1.Controls.Add(Me.txtOwnerId2)
        Me.TabPage1.Controls.Add(Me.txtOwner2)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.txtInvoiceNumber)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.DateTimePicker2)
        Me.TabPage1.Controls.Add(Me.txtSoldTo_Date)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.txtSoldTo_HowMuch)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.DateTimePicker1)
        Me.TabPage1.Controls.Add(Me.txtPurchase_Date)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtPurchase_HowMuch)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(784, 491)
        Me.TabPage1.Text = "Purchase / Sale"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtExpenseNetProfit)
        Me.TabPage2.Controls.Add(Me.Label29)
        Me.TabPage2.Controls.Add(Me.txtExpenseTotal)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.grdExpense)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(784, 491)
        Me.TabPage2.Text = "Expenses"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label31.Location = New System.Drawing.Point(10, 10)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(200, 18)
        Me.Label31.Text = "Purchased"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 18)
        Me.Label12.Text = "How much?"
        '
        'txtPurchase_HowMuch
        '
        Me.txtPurchase_HowMuch.Location = New System.Drawing.Point(125, 32)
        Me.txtPurchase_HowMuch.Name = "txtPurchase_HowMuch"
        Me.txtPurchase_HowMuch.Size = New System.Drawing.Size(110, 21)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(250, 35)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 18)
        Me.Label13.Text = "Date"
        '
        'txtPurchase_Date
        '
        Me.txtPurchase_Date.Location = New System.Drawing.Point(295, 32)
        Me.txtPurchase_Date.Name = "txtPurchase_Date"
        Me.txtPurchase_Date.Size = New System.Drawing.Size(90, 21)
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(390, 32)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(100, 21)
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label32.Location = New System.Drawing.Point(10, 65)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(200, 18)
        Me.Label32.Text = "Sold"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(10, 90)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(110, 18)
        Me.Label27.Text = "How much?"
        '
        'txtSoldTo_HowMuch
        '
        Me.txtSoldTo_HowMuch.Location = New System.Drawing.Point(125, 87)
        Me.txtSoldTo_HowMuch.Name = "txtSoldTo_HowMuch"
        Me.txtSoldTo_HowMuch.Size = New System.Drawing.Size(110, 21)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(250, 90)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 18)
        Me.Label14.Text = "Date"
        '
        'txtSoldTo_Date
        '
        Me.txtSoldTo_Date.Location = New System.Drawing.Point(295, 87)
        Me.txtSoldTo_Date.Name = "txtSoldTo_Date"
        Me.txtSoldTo_Date.Size = New System.Drawing.Size(90, 21)
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(390, 87)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(100, 21)
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(505, 90)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 18)
        Me.Label16.Text = "Invoice #"
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.Location = New System.Drawing.Point(580, 87)
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Size = New System.Drawing.Size(110, 21)
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(330, 120)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 18)
        Me.Label28.Text = "Customer #"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 145)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 18)
        Me.Label18.Text = "Owner"
        '
        'txtOwner2
        '
        Me.txtOwner2.Location = New System.Drawing.Point(125, 142)
        Me.txtOwner2.Name = "txtOwner2"
        Me.txtOwner2.Size = New System.Drawing.Size(200, 21)
        '
        'txtOwnerId2
        '
        Me.txtOwnerId2.Location = New System.Drawing.Point(330, 142)
        Me.txtOwnerId2.Name = "txtOwnerId2"
        Me.txtOwnerId2.Size = New System.Drawing.Size(60, 21)
        '
        'pictOwnerSelect
        '
        Me.pictOwnerSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictOwnerSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictOwnerSelect.TabStop = False
        Me.pictOwnerSelect.Location = New System.Drawing.Point(395, 142)
        Me.pictOwnerSelect.Name = "pictOwnerSelect"
        Me.pictOwnerSelect.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictOwnerSelect, "Select the Owner")
        '
        'pictOwnerFetch
        '
        Me.pictOwnerFetch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictOwnerFetch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictOwnerFetch.TabStop = False
        Me.pictOwnerFetch.Location = New System.Drawing.Point(420, 142)
        Me.pictOwnerFetch.Name = "pictOwnerFetch"
        Me.pictOwnerFetch.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictOwnerFetch, "Open the Owner's customer window")
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(505, 145)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 18)
        Me.Label26.Text = "% Owned"
        '
        'C1percentowned
        '
        Me.C1percentowned.Location = New System.Drawing.Point(580, 142)
        Me.C1percentowned.Name = "C1percentowned"
        Me.C1percentowned.Size = New System.Drawing.Size(110, 21)
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(10, 172)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 18)
        Me.Label25.Text = "Sold To"
        '
        'txtOwnerSoldTo2
        '
        Me.txtOwnerSoldTo2.Location = New System.Drawing.Point(125, 169)
        Me.txtOwnerSoldTo2.Name = "txtOwnerSoldTo2"
        Me.txtOwnerSoldTo2.Size = New System.Drawing.Size(200, 21)
        '
        'txtOwnerSoldToId2
        '
        Me.txtOwnerSoldToId2.Location = New System.Drawing.Point(330, 169)
        Me.txtOwnerSoldToId2.Name = "txtOwnerSoldToId2"
        Me.txtOwnerSoldToId2.Size = New System.Drawing.Size(60, 21)
        '
        'pictOwnerSoldToSelect
        '
        Me.pictOwnerSoldToSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictOwnerSoldToSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictOwnerSoldToSelect.TabStop = False
        Me.pictOwnerSoldToSelect.Location = New System.Drawing.Point(395, 169)
        Me.pictOwnerSoldToSelect.Name = "pictOwnerSoldToSelect"
        Me.pictOwnerSoldToSelect.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictOwnerSoldToSelect, "Select the customer it was Sold To")
        '
        'pictOwnerSoldToFetch
        '
        Me.pictOwnerSoldToFetch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictOwnerSoldToFetch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictOwnerSoldToFetch.TabStop = False
        Me.pictOwnerSoldToFetch.Location = New System.Drawing.Point(420, 169)
        Me.pictOwnerSoldToFetch.Name = "pictOwnerSoldToFetch"
        Me.pictOwnerSoldToFetch.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictOwnerSoldToFetch, "Open the Sold To customer's window")
        '
        'lblInvDefined3
        '
        Me.lblInvDefined3.Location = New System.Drawing.Point(10, 210)
        Me.lblInvDefined3.Name = "lblInvDefined3"
        Me.lblInvDefined3.Size = New System.Drawing.Size(110, 18)
        Me.lblInvDefined3.Text = "User Defined #3"
        '
        'txtInvDefined3
        '
        Me.txtInvDefined3.Location = New System.Drawing.Point(125, 207)
        Me.txtInvDefined3.Name = "txtInvDefined3"
        Me.txtInvDefined3.Size = New System.Drawing.Size(265, 21)
        '
        'pictUD3
        '
        Me.pictUD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD3.TabStop = False
        Me.pictUD3.Location = New System.Drawing.Point(395, 207)
        Me.pictUD3.Name = "pictUD3"
        Me.pictUD3.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD3, "Search User Defined #3")
        '
        'lblInvDefined4
        '
        Me.lblInvDefined4.Location = New System.Drawing.Point(10, 237)
        Me.lblInvDefined4.Name = "lblInvDefined4"
        Me.lblInvDefined4.Size = New System.Drawing.Size(110, 18)
        Me.lblInvDefined4.Text = "User Defined #4"
        '
        'txtInvDefined4
        '
        Me.txtInvDefined4.Location = New System.Drawing.Point(125, 234)
        Me.txtInvDefined4.Name = "txtInvDefined4"
        Me.txtInvDefined4.Size = New System.Drawing.Size(265, 21)
        '
        'pictUD4
        '
        Me.pictUD4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD4.TabStop = False
        Me.pictUD4.Location = New System.Drawing.Point(395, 234)
        Me.pictUD4.Name = "pictUD4"
        Me.pictUD4.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD4, "Search User Defined #4")
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(300, 18)
        Me.Label15.Text = "Cost of Goods Sold expenses"
        '
        'grdExpense
        '
        Me.grdExpense.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdExpense.DataMember = ""
        Me.grdExpense.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdExpense.Location = New System.Drawing.Point(8, 30)
        Me.grdExpense.Name = "grdExpense"
        Me.grdExpense.Size = New System.Drawing.Size(768, 380)
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.Location = New System.Drawing.Point(8, 420)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 18)
        Me.Label17.Text = "Expense Total"
        '
        'txtExpenseTotal
        '
        Me.txtExpenseTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtExpenseTotal.ReadOnly = True
        Me.txtExpenseTotal.Location = New System.Drawing.Point(100, 417)
        Me.txtExpenseTotal.Name = "txtExpenseTotal"
        Me.txtExpenseTotal.Size = New System.Drawing.Size(110, 21)
        '
        'Label29
        '
        Me.Label29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label29.Location = New System.Drawing.Point(230, 420)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(70, 18)
        Me.Label29.Text = "Net Profit"
        '
        'txtExpenseNetProfit
        '
        Me.txtExpenseNetProfit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtExpenseNetProfit.ReadOnly = True
        Me.txtExpenseNetProfit.Location = New System.Drawing.Point(300, 417)
        Me.txtExpenseNetProfit.Name = "txtExpenseNetProfit"
        Me.txtExpenseNetProfit.Size = New System.Drawing.Size(110, 21)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(200, 18)
        Me.Label19.Text = "Pictures"
        '
        'pictureInvList
        '
        Me.pictureInvList.Location = New System.Drawing.Point(8, 28)
        Me.pictureInvList.Name = "pictureInvList"
        Me.pictureInvList.Size = New System.Drawing.Size(200, 250)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 285)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(200, 18)
        Me.Label21.Text = "Description"
        '
        'pictureInvDescription
        '
        Me.pictureInvDescription.Location = New System.Drawing.Point(8, 305)
        Me.pictureInvDescription.Name = "pictureInvDescription"
        Me.pictureInvDescription.Size = New System.Drawing.Size(200, 21)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 335)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(50, 18)
        Me.Label20.Text = "Count"
        '
        'txtPictureCount
        '
        Me.txtPictureCount.ReadOnly = True
        Me.txtPictureCount.TabStop = False
        Me.txtPictureCount.Location = New System.Drawing.Point(60, 332)
        Me.txtPictureCount.Name = "txtPictureCount"
        Me.txtPictureCount.Size = New System.Drawing.Size(60, 21)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 362)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(200, 18)
        Me.Label22.Text = "Picture folder"
        '
        'pictureInvFilePath
        '
        Me.pictureInvFilePath.Location = New System.Drawing.Point(8, 382)
        Me.pictureInvFilePath.Name = "pictureInvFilePath"
        Me.pictureInvFilePath.Size = New System.Drawing.Size(200, 40)
        Me.pictureInvFilePath.Text = ""
        '
        'chkResendPictures
        '
        Me.chkResendPictures.Location = New System.Drawing.Point(8, 428)
        Me.chkResendPictures.Name = "chkResendPictures"
        Me.chkResendPictures.Size = New System.Drawing.Size(200, 21)
        Me.chkResendPictures.Text = "Resend all pictures on Save"
        '
        'pictAdd
        '
        Me.pictAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictAdd.TabStop = False
        Me.pictAdd.Location = New System.Drawing.Point(220, 5)
        Me.pictAdd.Name = "pictAdd"
        Me.pictAdd.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictAdd, "Add pictures")
        '
        'pictDelete
        '
        Me.pictDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictDelete.TabStop = False
        Me.pictDelete.Location = New System.Drawing.Point(245, 5)
        Me.pictDelete.Name = "pictDelete"
        Me.pictDelete.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictDelete, "Remove the selected picture")
        '
        'pictRotate
        '
        Me.pictRotate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictRotate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictRotate.TabStop = False
        Me.pictRotate.Location = New System.Drawing.Point(270, 5)
        Me.pictRotate.Name = "pictRotate"
        Me.pictRotate.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictRotate, "Rotate left")
        '
        'pictRotate2
        '
        Me.pictRotate2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictRotate2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictRotate2.TabStop = False
        Me.pictRotate2.Location = New System.Drawing.Point(295, 5)
        Me.pictRotate2.Name = "pictRotate2"
        Me.pictRotate2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictRotate2, "Rotate right")
        '
        'pictFlip
        '
        Me.pictFlip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictFlip.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictFlip.TabStop = False
        Me.pictFlip.Location = New System.Drawing.Point(320, 5)
        Me.pictFlip.Name = "pictFlip"
        Me.pictFlip.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictFlip, "Flip horizontally")
        '
        'pictFlip2
        '
        Me.pictFlip2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictFlip2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictFlip2.TabStop = False
        Me.pictFlip2.Location = New System.Drawing.Point(345, 5)
        Me.pictFlip2.Name = "pictFlip2"
        Me.pictFlip2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictFlip2, "Flip vertically")
        '
        'pictSharpen
        '
        Me.pictSharpen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictSharpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictSharpen.TabStop = False
        Me.pictSharpen.Location = New System.Drawing.Point(370, 5)
        Me.pictSharpen.Name = "pictSharpen"
        Me.pictSharpen.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictSharpen, "Sharpen")
        '
        'pictGreyScale
        '
        Me.pictGreyScale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictGreyScale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictGreyScale.TabStop = False
        Me.pictGreyScale.Location = New System.Drawing.Point(395, 5)
        Me.pictGreyScale.Name = "pictGreyScale"
        Me.pictGreyScale.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictGreyScale, "Grey scale")
        '
        'pictUndo
        '
        Me.pictUndo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUndo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUndo.TabStop = False
        Me.pictUndo.Location = New System.Drawing.Point(420, 5)
        Me.pictUndo.Name = "pictUndo"
        Me.pictUndo.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUndo, "Undo the last sharpen or grey scale")
        '
        'pictMaintain
        '
        Me.pictMaintain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictMaintain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictMaintain.TabStop = False
        Me.pictMaintain.Location = New System.Drawing.Point(445, 5)
        Me.pictMaintain.Name = "pictMaintain"
        Me.pictMaintain.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictMaintain, "Fit, keeping the proportions")
        '
        'pictReset
        '
        Me.pictReset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictReset.TabStop = False
        Me.pictReset.Location = New System.Drawing.Point(470, 5)
        Me.pictReset.Name = "pictReset"
        Me.pictReset.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictReset, "Reload the original picture")
        '
        'pictSaveToFile
        '
        Me.pictSaveToFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictSaveToFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictSaveToFile.TabStop = False
        Me.pictSaveToFile.Location = New System.Drawing.Point(495, 5)
        Me.pictSaveToFile.Name = "pictSaveToFile"
        Me.pictSaveToFile.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictSaveToFile, "Save the picture to a file")
        '
        'btnResize
        '
        Me.btnResize.Location = New System.Drawing.Point(519, 5)
        Me.btnResize.Name = "btnResize"
        Me.btnResize.Size = New System.Drawing.Size(60, 21)
        Me.btnResize.Text = "100%"
        '
        'btnResize1
        '
        Me.btnResize1.Location = New System.Drawing.Point(579, 5)
        Me.btnResize1.Name = "btnResize1"
        Me.btnResize1.Size = New System.Drawing.Size(48, 21)
        Me.btnResize1.Text = "75%"
        '
        'btnResize2
        '
        Me.btnResize2.Location = New System.Drawing.Point(627, 5)
        Me.btnResize2.Name = "btnResize2"
        Me.btnResize2.Size = New System.Drawing.Size(48, 21)
        Me.btnResize2.Text = "50%"
        '
        'btnResize3
        '
        Me.btnResize3.Location = New System.Drawing.Point(675, 5)
        Me.btnResize3.Name = "btnResize3"
        Me.btnResize3.Size = New System.Drawing.Size(48, 21)
        Me.btnResize3.Text = "25%"
        '
        'btnResize4
        '
        Me.btnResize4.Location = New System.Drawing.Point(723, 5)
        Me.btnResize4.Name = "btnResize4"
        Me.btnResize4.Size = New System.Drawing.Size(64, 21)
        Me.btnResize4.Text = "Stretch"
        '
        'pictureInventory
        '
        Me.pictureInventory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictureInventory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureInventory.TabStop = False
        Me.pictureInventory.Location = New System.Drawing.Point(220, 32)
        Me.pictureInventory.Name = "pictureInventory"
        Me.pictureInventory.Size = New System.Drawing.Size(568, 474)
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(200, 18)
        Me.Label30.Text = "Notes"
        '
        'txtInvNotes
        '
        Me.txtInvNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInvNotes.Multiline = True
        Me.txtInvNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInvNotes.Location = New System.Drawing.Point(8, 28)
        Me.txtInvNotes.Name = "txtInvNotes"
        Me.txtInvNotes.Size = New System.Drawing.Size(780, 478)
        '
        'lstInventoryHistory
        '
        Me.lstInventoryHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstInventoryHistory.FullRowSelect = True
        Me.lstInventoryHistory.View = System.Windows.Forms.View.Details
        Me.lstInventoryHistory.Name = "lstInventoryHistory"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 18)
        Me.Label3.Text = "Chart of Accounts"
        '
        'C1ap_cboChartOfAccounts
        '
        Me.C1ap_cboChartOfAccounts.Location = New System.Drawing.Point(135, 10)
        Me.C1ap_cboChartOfAccounts.Name = "C1ap_cboChartOfAccounts"
        Me.C1ap_cboChartOfAccounts.Size = New System.Drawing.Size(300, 21)
        '
        'lbl_TipChartOfAccounts
        '
        Me.lbl_TipChartOfAccounts.Visible = False
        Me.lbl_TipChartOfAccounts.Location = New System.Drawing.Point(445, 13)
        Me.lbl_TipChartOfAccounts.Name = "lbl_TipChartOfAccounts"
        Me.lbl_TipChartOfAccounts.Size = New System.Drawing.Size(340, 18)
        Me.lbl_TipChartOfAccounts.Text = "No accounts yet: import them from QuickBooks."
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(10, 43)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(120, 18)
        Me.Label40.Text = "Account Type"
        '
        'ap_txtAccountType
        '
        Me.ap_txtAccountType.ReadOnly = True
        Me.ap_txtAccountType.Location = New System.Drawing.Point(135, 40)
        Me.ap_txtAccountType.Name = "ap_txtAccountType"
        Me.ap_txtAccountType.Size = New System.Drawing.Size(300, 21)
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(10, 70)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 18)
        Me.Label43.Text = "Description"
        '
        'ap_txtAccountDescription
        '
        Me.ap_txtAccountDescription.ReadOnly = True
        Me.ap_txtAccountDescription.Location = New System.Drawing.Point(135, 67)
        Me.ap_txtAccountDescription.Name = "ap_txtAccountDescription"
        Me.ap_txtAccountDescription.Size = New System.Drawing.Size(300, 21)
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(10, 97)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(120, 18)
        Me.Label41.Text = "Tax Line"
        '
        'ap_txtAccountTaxLine
        '
        Me.ap_txtAccountTaxLine.ReadOnly = True
        Me.ap_txtAccountTaxLine.Location = New System.Drawing.Point(135, 94)
        Me.ap_txtAccountTaxLine.Name = "ap_txtAccountTaxLine"
        Me.ap_txtAccountTaxLine.Size = New System.Drawing.Size(300, 21)
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(10, 124)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(120, 18)
        Me.Label44.Text = "GL Mapping"
        '
        'ap_txtGLMapping
        '
        Me.ap_txtGLMapping.Location = New System.Drawing.Point(135, 121)
        Me.ap_txtGLMapping.Name = "ap_txtGLMapping"
        Me.ap_txtGLMapping.Size = New System.Drawing.Size(300, 21)
        '
        'ap_chkActive
        '
        Me.ap_chkActive.Location = New System.Drawing.Point(135, 148)
        Me.ap_chkActive.Name = "ap_chkActive"
        Me.ap_chkActive.Size = New System.Drawing.Size(120, 21)
        Me.ap_chkActive.Text = "Active"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 18)
        Me.Label2.Text = "Note"
        '
        'ap_AccountNote
        '
        Me.ap_AccountNote.Multiline = True
        Me.ap_AccountNote.Location = New System.Drawing.Point(135, 175)
        Me.ap_AccountNote.Name = "ap_AccountNote"
        Me.ap_AccountNote.Size = New System.Drawing.Size(300, 80)
        '
        'lblInvDefined1
        '
        Me.lblInvDefined1.Location = New System.Drawing.Point(10, 15)
        Me.lblInvDefined1.Name = "lblInvDefined1"
        Me.lblInvDefined1.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined1.Text = "User Defined #1"
        '
        'txtInvDefined1
        '
        Me.txtInvDefined1.Location = New System.Drawing.Point(135, 12)
        Me.txtInvDefined1.Name = "txtInvDefined1"
        Me.txtInvDefined1.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD1
        '
        Me.pictUD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD1.TabStop = False
        Me.pictUD1.Location = New System.Drawing.Point(355, 12)
        Me.pictUD1.Name = "pictUD1"
        Me.pictUD1.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD1, "Search User Defined #1")
        '
        'lblInvDefined2
        '
        Me.lblInvDefined2.Location = New System.Drawing.Point(10, 45)
        Me.lblInvDefined2.Name = "lblInvDefined2"
        Me.lblInvDefined2.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined2.Text = "User Defined #2"
        '
        'txtInvDefined2
        '
        Me.txtInvDefined2.Location = New System.Drawing.Point(135, 42)
        Me.txtInvDefined2.Name = "txtInvDefined2"
        Me.txtInvDefined2.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD2
        '
        Me.pictUD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD2.TabStop = False
        Me.pictUD2.Location = New System.Drawing.Point(355, 42)
        Me.pictUD2.Name = "pictUD2"
        Me.pictUD2.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD2, "Search User Defined #2")
        '
        'lblInvDefined5
        '
        Me.lblInvDefined5.Location = New System.Drawing.Point(10, 75)
        Me.lblInvDefined5.Name = "lblInvDefined5"
        Me.lblInvDefined5.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined5.Text = "User Defined #5"
        '
        'txtInvDefined5
        '
        Me.txtInvDefined5.Location = New System.Drawing.Point(135, 72)
        Me.txtInvDefined5.Name = "txtInvDefined5"
        Me.txtInvDefined5.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD5
        '
        Me.pictUD5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD5.TabStop = False
        Me.pictUD5.Location = New System.Drawing.Point(355, 72)
        Me.pictUD5.Name = "pictUD5"
        Me.pictUD5.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD5, "Search User Defined #5")
        '
        'lblInvDefined6
        '
        Me.lblInvDefined6.Location = New System.Drawing.Point(10, 105)
        Me.lblInvDefined6.Name = "lblInvDefined6"
        Me.lblInvDefined6.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined6.Text = "User Defined #6"
        '
        'txtInvDefined6
        '
        Me.txtInvDefined6.Location = New System.Drawing.Point(135, 102)
        Me.txtInvDefined6.Name = "txtInvDefined6"
        Me.txtInvDefined6.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD6
        '
        Me.pictUD6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD6.TabStop = False
        Me.pictUD6.Location = New System.Drawing.Point(355, 102)
        Me.pictUD6.Name = "pictUD6"
        Me.pictUD6.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD6, "Search User Defined #6")
        '
        'lblInvDefined7
        '
        Me.lblInvDefined7.Location = New System.Drawing.Point(10, 135)
        Me.lblInvDefined7.Name = "lblInvDefined7"
        Me.lblInvDefined7.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined7.Text = "User Defined #7"
        '
        'txtInvDefined7
        '
        Me.txtInvDefined7.Location = New System.Drawing.Point(135, 132)
        Me.txtInvDefined7.Name = "txtInvDefined7"
        Me.txtInvDefined7.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD7
        '
        Me.pictUD7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD7.TabStop = False
        Me.pictUD7.Location = New System.Drawing.Point(355, 132)
        Me.pictUD7.Name = "pictUD7"
        Me.pictUD7.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD7, "Search User Defined #7")
        '
        'lblInvDefined8
        '
        Me.lblInvDefined8.Location = New System.Drawing.Point(10, 165)
        Me.lblInvDefined8.Name = "lblInvDefined8"
        Me.lblInvDefined8.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined8.Text = "User Defined #8"
        '
        'txtInvDefined8
        '
        Me.txtInvDefined8.Location = New System.Drawing.Point(135, 162)
        Me.txtInvDefined8.Name = "txtInvDefined8"
        Me.txtInvDefined8.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD8
        '
        Me.pictUD8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD8.TabStop = False
        Me.pictUD8.Location = New System.Drawing.Point(355, 162)
        Me.pictUD8.Name = "pictUD8"
        Me.pictUD8.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD8, "Search User Defined #8")
        '
        'lblInvDefined9
        '
        Me.lblInvDefined9.Location = New System.Drawing.Point(10, 195)
        Me.lblInvDefined9.Name = "lblInvDefined9"
        Me.lblInvDefined9.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined9.Text = "User Defined #9"
        '
        'txtInvDefined9
        '
        Me.txtInvDefined9.Location = New System.Drawing.Point(135, 192)
        Me.txtInvDefined9.Name = "txtInvDefined9"
        Me.txtInvDefined9.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD9
        '
        Me.pictUD9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD9.TabStop = False
        Me.pictUD9.Location = New System.Drawing.Point(355, 192)
        Me.pictUD9.Name = "pictUD9"
        Me.pictUD9.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD9, "Search User Defined #9")
        '
        'lblInvDefined10
        '
        Me.lblInvDefined10.Location = New System.Drawing.Point(405, 15)
        Me.lblInvDefined10.Name = "lblInvDefined10"
        Me.lblInvDefined10.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined10.Text = "User Defined #10"
        '
        'txtInvDefined10
        '
        Me.txtInvDefined10.Location = New System.Drawing.Point(530, 12)
        Me.txtInvDefined10.Name = "txtInvDefined10"
        Me.txtInvDefined10.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD10
        '
        Me.pictUD10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD10.TabStop = False
        Me.pictUD10.Location = New System.Drawing.Point(750, 12)
        Me.pictUD10.Name = "pictUD10"
        Me.pictUD10.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD10, "Search User Defined #10")
        '
        'lblInvDefined11
        '
        Me.lblInvDefined11.Location = New System.Drawing.Point(405, 45)
        Me.lblInvDefined11.Name = "lblInvDefined11"
        Me.lblInvDefined11.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined11.Text = "User Defined #11"
        '
        'txtInvDefined11
        '
        Me.txtInvDefined11.Location = New System.Drawing.Point(530, 42)
        Me.txtInvDefined11.Name = "txtInvDefined11"
        Me.txtInvDefined11.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD11
        '
        Me.pictUD11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD11.TabStop = False
        Me.pictUD11.Location = New System.Drawing.Point(750, 42)
        Me.pictUD11.Name = "pictUD11"
        Me.pictUD11.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD11, "Search User Defined #11")
        '
        'lblInvDefined12
        '
        Me.lblInvDefined12.Location = New System.Drawing.Point(405, 75)
        Me.lblInvDefined12.Name = "lblInvDefined12"
        Me.lblInvDefined12.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined12.Text = "User Defined #12"
        '
        'txtInvDefined12
        '
        Me.txtInvDefined12.Location = New System.Drawing.Point(530, 72)
        Me.txtInvDefined12.Name = "txtInvDefined12"
        Me.txtInvDefined12.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD12
        '
        Me.pictUD12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD12.TabStop = False
        Me.pictUD12.Location = New System.Drawing.Point(750, 72)
        Me.pictUD12.Name = "pictUD12"
        Me.pictUD12.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD12, "Search User Defined #12")
        '
        'lblInvDefined13
        '
        Me.lblInvDefined13.Location = New System.Drawing.Point(405, 105)
        Me.lblInvDefined13.Name = "lblInvDefined13"
        Me.lblInvDefined13.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined13.Text = "User Defined #13"
        '
        'txtInvDefined13
        '
        Me.txtInvDefined13.Location = New System.Drawing.Point(530, 102)
        Me.txtInvDefined13.Name = "txtInvDefined13"
        Me.txtInvDefined13.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD13
        '
        Me.pictUD13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD13.TabStop = False
        Me.pictUD13.Location = New System.Drawing.Point(750, 102)
        Me.pictUD13.Name = "pictUD13"
        Me.pictUD13.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD13, "Search User Defined #13")
        '
        'lblInvDefined14
        '
        Me.lblInvDefined14.Location = New System.Drawing.Point(405, 135)
        Me.lblInvDefined14.Name = "lblInvDefined14"
        Me.lblInvDefined14.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined14.Text = "User Defined #14"
        '
        'txtInvDefined14
        '
        Me.txtInvDefined14.Location = New System.Drawing.Point(530, 132)
        Me.txtInvDefined14.Name = "txtInvDefined14"
        Me.txtInvDefined14.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD14
        '
        Me.pictUD14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD14.TabStop = False
        Me.pictUD14.Location = New System.Drawing.Point(750, 132)
        Me.pictUD14.Name = "pictUD14"
        Me.pictUD14.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD14, "Search User Defined #14")
        '
        'lblInvDefined15
        '
        Me.lblInvDefined15.Location = New System.Drawing.Point(405, 165)
        Me.lblInvDefined15.Name = "lblInvDefined15"
        Me.lblInvDefined15.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined15.Text = "User Defined #15"
        '
        'txtInvDefined15
        '
        Me.txtInvDefined15.Location = New System.Drawing.Point(530, 162)
        Me.txtInvDefined15.Name = "txtInvDefined15"
        Me.txtInvDefined15.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD15
        '
        Me.pictUD15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD15.TabStop = False
        Me.pictUD15.Location = New System.Drawing.Point(750, 162)
        Me.pictUD15.Name = "pictUD15"
        Me.pictUD15.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD15, "Search User Defined #15")
        '
        'lblInvDefined16
        '
        Me.lblInvDefined16.Location = New System.Drawing.Point(405, 195)
        Me.lblInvDefined16.Name = "lblInvDefined16"
        Me.lblInvDefined16.Size = New System.Drawing.Size(120, 18)
        Me.lblInvDefined16.Text = "User Defined #16"
        '
        'txtInvDefined16
        '
        Me.txtInvDefined16.Location = New System.Drawing.Point(530, 192)
        Me.txtInvDefined16.Name = "txtInvDefined16"
        Me.txtInvDefined16.Size = New System.Drawing.Size(215, 21)
        '
        'pictUD16
        '
        Me.pictUD16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictUD16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictUD16.TabStop = False
        Me.pictUD16.Location = New System.Drawing.Point(750, 192)
        Me.pictUD16.Name = "pictUD16"
        Me.pictUD16.Size = New System.Drawing.Size(20, 20)
        Me.ToolTip1.SetToolTip(Me.pictUD16, "Search User Defined #16")
        '
        'frmInventory
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.C1Sizer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInventory"
        Me.Text = "Inventory-Price Book"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Data_tbInventory11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdExpense, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
