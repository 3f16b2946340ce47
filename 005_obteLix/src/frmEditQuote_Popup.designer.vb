<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditQuote_Popup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditQuote_Popup))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lblPurchaseCost = New System.Windows.Forms.Label
        Me.txtCost = New System.Windows.Forms.TextBox
        Me.cboPriceMods = New System.Windows.Forms.ComboBox
        Me.txtSerNum = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtExtendPrice = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.C1OrderDate = New C1.Win.C1Input.C1DateEdit
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtShipCost = New System.Windows.Forms.TextBox
        Me.txtPurchNo = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtManuf = New System.Windows.Forms.TextBox
        Me.txtManufPartNo = New System.Windows.Forms.TextBox
        Me.txtVendor = New System.Windows.Forms.TextBox
        Me.txtVendorPartNo = New System.Windows.Forms.TextBox
        Me.txtExtendWeight = New System.Windows.Forms.TextBox
        Me.txtUnitWeight = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.C1Quantity = New C1.Win.C1Input.C1NumericEdit
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtTax = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.txtDetail = New System.Windows.Forms.TextBox
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lstSelected = New System.Windows.Forms.ListView
        Me.fileImages = New System.Windows.Forms.ImageList(Me.components)
        Me.lstAvailable = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtItemNum = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.C1OrderDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Quantity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(48, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(701, 48)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = " Cancel "
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(608, 48)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "  OK  "
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(16, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(760, 480)
        Me.TabControl1.TabIndex = 67
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblPurchaseCost)
        Me.TabPage1.Controls.Add(Me.txtCost)
        Me.TabPage1.Controls.Add(Me.cboPriceMods)
        Me.TabPage1.Controls.Add(Me.txtSerNum)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.txtExtendPrice)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.C1OrderDate)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.txtShipCost)
        Me.TabPage1.Controls.Add(Me.txtPurchNo)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.txtManuf)
        Me.TabPage1.Controls.Add(Me.txtManufPartNo)
        Me.TabPage1.Controls.Add(Me.txtVendor)
        Me.TabPage1.Controls.Add(Me.txtVendorPartNo)
        Me.TabPage1.Controls.Add(Me.txtExtendWeight)
        Me.TabPage1.Controls.Add(Me.txtUnitWeight)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.C1Quantity)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtTax)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.RadioButton4)
        Me.TabPage1.Controls.Add(Me.RadioButton3)
        Me.TabPage1.Controls.Add(Me.RadioButton2)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtModel)
        Me.TabPage1.Controls.Add(Me.txtDetail)
        Me.TabPage1.Controls.Add(Me.txtPrice)
        Me.TabPage1.Controls.Add(Me.txtDescription)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(752, 454)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'lblPurchaseCost
        '
        Me.lblPurchaseCost.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblPurchaseCost.Location = New System.Drawing.Point(368, 83)
        Me.lblPurchaseCost.Name = "lblPurchaseCost"
        Me.lblPurchaseCost.Size = New System.Drawing.Size(112, 16)
        Me.lblPurchaseCost.TabIndex = 113
        Me.lblPurchaseCost.Text = "Purchase Cost"
        Me.lblPurchaseCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCost
        '
        Me.txtCost.Enabled = False
        Me.txtCost.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtCost.Location = New System.Drawing.Point(488, 80)
        Me.txtCost.MaxLength = 25
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(256, 23)
        Me.txtCost.TabIndex = 112
        Me.txtCost.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtCost, "'Purchase Cost' field is read-only")
        '
        'cboPriceMods
        '
        Me.cboPriceMods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceMods.Location = New System.Drawing.Point(128, 280)
        Me.cboPriceMods.Name = "cboPriceMods"
        Me.cboPriceMods.Size = New System.Drawing.Size(216, 24)
        Me.cboPriceMods.TabIndex = 111
        '
        'txtSerNum
        '
        Me.txtSerNum.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtSerNum.Location = New System.Drawing.Point(128, 72)
        Me.txtSerNum.MaxLength = 100
        Me.txtSerNum.Name = "txtSerNum"
        Me.txtSerNum.Size = New System.Drawing.Size(216, 23)
        Me.txtSerNum.TabIndex = 110
        Me.txtSerNum.Text = ""
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label22.Location = New System.Drawing.Point(24, 75)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 16)
        Me.Label22.TabIndex = 109
        Me.Label22.Text = "Serial #"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label21.Location = New System.Drawing.Point(8, 284)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 16)
        Me.Label21.TabIndex = 107
        Me.Label21.Text = "Price Modifier"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExtendPrice
        '
        Me.txtExtendPrice.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtExtendPrice.Location = New System.Drawing.Point(488, 288)
        Me.txtExtendPrice.MaxLength = 25
        Me.txtExtendPrice.Name = "txtExtendPrice"
        Me.txtExtendPrice.Size = New System.Drawing.Size(256, 23)
        Me.txtExtendPrice.TabIndex = 105
        Me.txtExtendPrice.Text = "0"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label20.ForeColor = System.Drawing.Color.Maroon
        Me.Label20.Location = New System.Drawing.Point(368, 291)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 16)
        Me.Label20.TabIndex = 104
        Me.Label20.Text = "Extended Price"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'C1OrderDate
        '
        Me.C1OrderDate.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1OrderDate.Location = New System.Drawing.Point(128, 256)
        Me.C1OrderDate.Name = "C1OrderDate"
        Me.C1OrderDate.Size = New System.Drawing.Size(216, 22)
        Me.C1OrderDate.TabIndex = 13
        Me.C1OrderDate.Tag = Nothing
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(368, 211)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(112, 16)
        Me.Label19.TabIndex = 103
        Me.Label19.Text = "Ship Cost"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtShipCost
        '
        Me.txtShipCost.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtShipCost.Location = New System.Drawing.Point(488, 208)
        Me.txtShipCost.MaxLength = 25
        Me.txtShipCost.Name = "txtShipCost"
        Me.txtShipCost.Size = New System.Drawing.Size(256, 23)
        Me.txtShipCost.TabIndex = 15
        Me.txtShipCost.Text = "0"
        '
        'txtPurchNo
        '
        Me.txtPurchNo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtPurchNo.Location = New System.Drawing.Point(128, 232)
        Me.txtPurchNo.MaxLength = 25
        Me.txtPurchNo.Name = "txtPurchNo"
        Me.txtPurchNo.Size = New System.Drawing.Size(216, 23)
        Me.txtPurchNo.TabIndex = 12
        Me.txtPurchNo.Text = "0"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label18.Location = New System.Drawing.Point(8, 259)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 16)
        Me.Label18.TabIndex = 99
        Me.Label18.Text = "Order Date"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label17.Location = New System.Drawing.Point(8, 235)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(112, 16)
        Me.Label17.TabIndex = 98
        Me.Label17.Text = "Purchase (P.O.) #"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtManuf
        '
        Me.txtManuf.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtManuf.Location = New System.Drawing.Point(128, 200)
        Me.txtManuf.MaxLength = 200
        Me.txtManuf.Name = "txtManuf"
        Me.txtManuf.Size = New System.Drawing.Size(216, 23)
        Me.txtManuf.TabIndex = 11
        Me.txtManuf.Text = "0"
        '
        'txtManufPartNo
        '
        Me.txtManufPartNo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtManufPartNo.Location = New System.Drawing.Point(128, 176)
        Me.txtManufPartNo.MaxLength = 100
        Me.txtManufPartNo.Name = "txtManufPartNo"
        Me.txtManufPartNo.Size = New System.Drawing.Size(216, 23)
        Me.txtManufPartNo.TabIndex = 10
        Me.txtManufPartNo.Text = "0"
        '
        'txtVendor
        '
        Me.txtVendor.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtVendor.Location = New System.Drawing.Point(128, 152)
        Me.txtVendor.MaxLength = 200
        Me.txtVendor.Name = "txtVendor"
        Me.txtVendor.Size = New System.Drawing.Size(216, 23)
        Me.txtVendor.TabIndex = 9
        Me.txtVendor.Text = "0"
        '
        'txtVendorPartNo
        '
        Me.txtVendorPartNo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtVendorPartNo.Location = New System.Drawing.Point(128, 128)
        Me.txtVendorPartNo.MaxLength = 100
        Me.txtVendorPartNo.Name = "txtVendorPartNo"
        Me.txtVendorPartNo.Size = New System.Drawing.Size(216, 23)
        Me.txtVendorPartNo.TabIndex = 8
        Me.txtVendorPartNo.Text = "0"
        '
        'txtExtendWeight
        '
        Me.txtExtendWeight.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtExtendWeight.Location = New System.Drawing.Point(488, 256)
        Me.txtExtendWeight.MaxLength = 25
        Me.txtExtendWeight.Name = "txtExtendWeight"
        Me.txtExtendWeight.Size = New System.Drawing.Size(256, 23)
        Me.txtExtendWeight.TabIndex = 17
        Me.txtExtendWeight.Text = "0"
        '
        'txtUnitWeight
        '
        Me.txtUnitWeight.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtUnitWeight.Location = New System.Drawing.Point(488, 232)
        Me.txtUnitWeight.MaxLength = 25
        Me.txtUnitWeight.Name = "txtUnitWeight"
        Me.txtUnitWeight.Size = New System.Drawing.Size(256, 23)
        Me.txtUnitWeight.TabIndex = 16
        Me.txtUnitWeight.Text = "0"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(368, 259)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 16)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "Extended Weight"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label15.Location = New System.Drawing.Point(368, 235)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 90
        Me.Label15.Text = "Unit Weight"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label13.Location = New System.Drawing.Point(8, 203)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "Manufacturer"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label12.Location = New System.Drawing.Point(8, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 16)
        Me.Label12.TabIndex = 88
        Me.Label12.Text = "Manufac. Part #"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(8, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 16)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "Vendor"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(8, 131)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 86
        Me.Label10.Text = "Vendor Part #"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'C1Quantity
        '
        Me.C1Quantity.Calculator.DisplayFormat = "####0.##"
        Me.C1Quantity.CustomFormat = "####0.##"
        Me.C1Quantity.DataType = GetType(Double)
        Me.C1Quantity.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1Quantity.Location = New System.Drawing.Point(128, 104)
        Me.C1Quantity.Name = "C1Quantity"
        Me.C1Quantity.Size = New System.Drawing.Size(216, 22)
        Me.C1Quantity.TabIndex = 7
        Me.C1Quantity.Tag = Nothing
        Me.C1Quantity.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(24, 107)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 84
        Me.Label9.Text = "Quantity"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTax
        '
        Me.txtTax.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtTax.Location = New System.Drawing.Point(488, 184)
        Me.txtTax.MaxLength = 25
        Me.txtTax.Name = "txtTax"
        Me.txtTax.Size = New System.Drawing.Size(256, 23)
        Me.txtTax.TabIndex = 14
        Me.txtTax.Text = "0"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(368, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "Tax"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButton4
        '
        Me.RadioButton4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.Location = New System.Drawing.Point(600, 152)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(144, 16)
        Me.RadioButton4.TabIndex = 6
        Me.RadioButton4.Text = "Price Recondition"
        Me.ToolTip1.SetToolTip(Me.RadioButton4, "Price including Labor and Parts")
        '
        'RadioButton3
        '
        Me.RadioButton3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(448, 152)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(144, 16)
        Me.RadioButton3.TabIndex = 5
        Me.RadioButton3.Text = "Price GWC"
        Me.ToolTip1.SetToolTip(Me.RadioButton3, "Price including Labor and Parts")
        '
        'RadioButton2
        '
        Me.RadioButton2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(600, 136)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(144, 16)
        Me.RadioButton2.TabIndex = 4
        Me.RadioButton2.Text = "Price New"
        Me.ToolTip1.SetToolTip(Me.RadioButton2, "Price for selling Brand New")
        '
        'RadioButton1
        '
        Me.RadioButton1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(448, 136)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(144, 16)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.Text = "Price As-Is"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, "Price without any additional investment")
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(24, 320)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Detail"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(24, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 76
        Me.Label4.Text = "Model"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(368, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "Base Price"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtModel
        '
        Me.txtModel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtModel.Location = New System.Drawing.Point(128, 40)
        Me.txtModel.MaxLength = 100
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(216, 23)
        Me.txtModel.TabIndex = 1
        Me.txtModel.Text = ""
        '
        'txtDetail
        '
        Me.txtDetail.Location = New System.Drawing.Point(128, 320)
        Me.txtDetail.MaxLength = 4000
        Me.txtDetail.Multiline = True
        Me.txtDetail.Name = "txtDetail"
        Me.txtDetail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetail.Size = New System.Drawing.Size(616, 120)
        Me.txtDetail.TabIndex = 18
        Me.txtDetail.Text = ""
        '
        'txtPrice
        '
        Me.txtPrice.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtPrice.Location = New System.Drawing.Point(488, 112)
        Me.txtPrice.MaxLength = 25
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(256, 23)
        Me.txtPrice.TabIndex = 2
        Me.txtPrice.Text = "0"
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtDescription.Location = New System.Drawing.Point(128, 8)
        Me.txtDescription.MaxLength = 255
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(616, 23)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.Text = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label14.Location = New System.Drawing.Point(24, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 16)
        Me.Label14.TabIndex = 73
        Me.Label14.Text = "Description"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.lstSelected)
        Me.TabPage2.Controls.Add(Me.lstAvailable)
        Me.TabPage2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(752, 454)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pictures"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.Silver
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold)
        Me.Button2.Location = New System.Drawing.Point(358, 208)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(28, 23)
        Me.Button2.TabIndex = 79
        Me.Button2.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.Button2, "Remove all pictures")
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.BackColor = System.Drawing.Color.Silver
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold)
        Me.Button4.Location = New System.Drawing.Point(358, 176)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(28, 23)
        Me.Button4.TabIndex = 78
        Me.Button4.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.Button4, "Select all pictures")
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Silver
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold)
        Me.Button1.Location = New System.Drawing.Point(358, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 23)
        Me.Button1.TabIndex = 77
        Me.Button1.Text = "<"
        Me.ToolTip1.SetToolTip(Me.Button1, "Remove one picture")
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.Color.Silver
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold)
        Me.Button3.Location = New System.Drawing.Point(358, 88)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(28, 23)
        Me.Button3.TabIndex = 76
        Me.Button3.Text = ">"
        Me.ToolTip1.SetToolTip(Me.Button3, "Select one picture")
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(352, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(304, 16)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = "Selected Pictures for Quote"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(304, 16)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Available Pictures"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstSelected
        '
        Me.lstSelected.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelected.LargeImageList = Me.fileImages
        Me.lstSelected.Location = New System.Drawing.Point(399, 32)
        Me.lstSelected.MultiSelect = False
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.Size = New System.Drawing.Size(344, 416)
        Me.lstSelected.TabIndex = 1
        '
        'fileImages
        '
        Me.fileImages.ImageSize = New System.Drawing.Size(125, 125)
        Me.fileImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'lstAvailable
        '
        Me.lstAvailable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAvailable.LargeImageList = Me.fileImages
        Me.lstAvailable.Location = New System.Drawing.Point(8, 32)
        Me.lstAvailable.MultiSelect = False
        Me.lstAvailable.Name = "lstAvailable"
        Me.lstAvailable.Size = New System.Drawing.Size(336, 416)
        Me.lstAvailable.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(88, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(600, 32)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Edit Quote"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Item #"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtItemNum
        '
        Me.txtItemNum.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtItemNum.Enabled = False
        Me.txtItemNum.ForeColor = System.Drawing.Color.Firebrick
        Me.txtItemNum.Location = New System.Drawing.Point(72, 48)
        Me.txtItemNum.Name = "txtItemNum"
        Me.txtItemNum.Size = New System.Drawing.Size(128, 20)
        Me.txtItemNum.TabIndex = 75
        Me.txtItemNum.Text = "txtItemNum"
        Me.txtItemNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmEditQuote_Popup
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(790, 564)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtItemNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditQuote_Popup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Quote"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.C1OrderDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Quantity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemNum As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lstAvailable As System.Windows.Forms.ListView
    Friend WithEvents lstSelected As System.Windows.Forms.ListView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents fileImages As System.Windows.Forms.ImageList
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents C1Quantity As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtShipCost As System.Windows.Forms.TextBox
    Friend WithEvents txtPurchNo As System.Windows.Forms.TextBox
    Friend WithEvents txtManuf As System.Windows.Forms.TextBox
    Friend WithEvents txtManufPartNo As System.Windows.Forms.TextBox
    Friend WithEvents txtVendor As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorPartNo As System.Windows.Forms.TextBox
    Friend WithEvents txtExtendWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtUnitWeight As System.Windows.Forms.TextBox
    Friend WithEvents C1OrderDate As C1.Win.C1Input.C1DateEdit
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtExtendPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtSerNum As System.Windows.Forms.TextBox
    Friend WithEvents cboPriceMods As System.Windows.Forms.ComboBox
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents lblPurchaseCost As System.Windows.Forms.Label

End Class
