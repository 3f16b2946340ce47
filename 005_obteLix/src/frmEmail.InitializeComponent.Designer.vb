Partial Public Class frmEmail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEmail))
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSend = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.txtBCC = New System.Windows.Forms.TextBox
        Me.txtCC = New System.Windows.Forms.TextBox
        Me.txtToName = New System.Windows.Forms.TextBox
        Me.txtFromName = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoPriorityLow = New System.Windows.Forms.RadioButton
        Me.rdoPriorityMedium = New System.Windows.Forms.RadioButton
        Me.rdoPriorityHigh = New System.Windows.Forms.RadioButton
        Me.chkReceipt = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFromEmail = New System.Windows.Forms.TextBox
        Me.txtToEmail = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pictEmailCC = New System.Windows.Forms.PictureBox
        Me.pictEmailBCC = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pictSpellCheck = New System.Windows.Forms.PictureBox
        Me.pictEmailTo = New System.Windows.Forms.PictureBox
        Me.pictBreakHtmlLine = New System.Windows.Forms.PictureBox
        Me.pictHelpEmail = New System.Windows.Forms.PictureBox
        Me.pictSwitch = New System.Windows.Forms.PictureBox
        Me.pictAttach_OpenFolder = New System.Windows.Forms.PictureBox
        Me.cmdSaveDraft = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.HtmlEditor_BulkEmail = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.Radio_Image_Left = New System.Windows.Forms.RadioButton
        Me.Radio_Image_Center = New System.Windows.Forms.RadioButton
        Me.Radio_Image_Right = New System.Windows.Forms.RadioButton
        Me.chkIncludeLogo = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.RichEditHTML = New System.Windows.Forms.RichTextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtBodyPlain = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lstAttachFiles = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtAttachment = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboEmailTemplate = New System.Windows.Forms.ComboBox
        Me.grpBulk = New System.Windows.Forms.GroupBox
        Me.cmdBulk = New System.Windows.Forms.Button
        Me.rdoTypeBulk2 = New System.Windows.Forms.RadioButton
        Me.rdoTypeBulk1 = New System.Windows.Forms.RadioButton
        Me.lblHeader = New System.Windows.Forms.Label
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.lblBulkSend = New System.Windows.Forms.Label
        Me.cmdSendTest = New System.Windows.Forms.Button
        Me.C1Spell1 = New C1.Win.C1Spell.C1Spell
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpBulk.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(703, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 23)
        Me.cmdClose.TabIndex = 15
        Me.cmdClose.Text = "Close"
        '
        'cmdSend
        '
        Me.cmdSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSend.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSend.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSend.Location = New System.Drawing.Point(599, 8)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(80, 23)
        Me.cmdSend.TabIndex = 14
        Me.cmdSend.Text = "Send "
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(48, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "From Name:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(48, 106)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "To Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label2.Location = New System.Drawing.Point(16, 154)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "CC:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(16, 178)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "BCC:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(16, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Subject:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubject.Location = New System.Drawing.Point(144, 200)
        Me.txtSubject.MaxLength = 255
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(479, 21)
        Me.txtSubject.TabIndex = 6
        Me.txtSubject.Text = ""
        '
        'txtBCC
        '
        Me.txtBCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBCC.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBCC.Location = New System.Drawing.Point(144, 176)
        Me.txtBCC.MaxLength = 255
        Me.txtBCC.Multiline = True
        Me.txtBCC.Name = "txtBCC"
        Me.txtBCC.Size = New System.Drawing.Size(479, 20)
        Me.txtBCC.TabIndex = 5
        Me.txtBCC.Text = ""
        '
        'txtCC
        '
        Me.txtCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCC.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCC.Location = New System.Drawing.Point(144, 152)
        Me.txtCC.MaxLength = 255
        Me.txtCC.Multiline = True
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(479, 20)
        Me.txtCC.TabIndex = 4
        Me.txtCC.Text = ""
        '
        'txtToName
        '
        Me.txtToName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToName.Location = New System.Drawing.Point(144, 104)
        Me.txtToName.MaxLength = 255
        Me.txtToName.Name = "txtToName"
        Me.txtToName.Size = New System.Drawing.Size(479, 21)
        Me.txtToName.TabIndex = 2
        Me.txtToName.Text = ""
        '
        'txtFromName
        '
        Me.txtFromName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFromName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromName.Location = New System.Drawing.Point(144, 53)
        Me.txtFromName.MaxLength = 255
        Me.txtFromName.Name = "txtFromName"
        Me.txtFromName.Size = New System.Drawing.Size(479, 21)
        Me.txtFromName.TabIndex = 0
        Me.txtFromName.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdoPriorityLow)
        Me.GroupBox1.Controls.Add(Me.rdoPriorityMedium)
        Me.GroupBox1.Controls.Add(Me.rdoPriorityHigh)
        Me.GroupBox1.Location = New System.Drawing.Point(671, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 80)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Priority"
        '
        'rdoPriorityLow
        '
        Me.rdoPriorityLow.Location = New System.Drawing.Point(16, 55)
        Me.rdoPriorityLow.Name = "rdoPriorityLow"
        Me.rdoPriorityLow.Size = New System.Drawing.Size(72, 16)
        Me.rdoPriorityLow.TabIndex = 12
        Me.rdoPriorityLow.Text = "Low"
        '
        'rdoPriorityMedium
        '
        Me.rdoPriorityMedium.Checked = True
        Me.rdoPriorityMedium.Location = New System.Drawing.Point(16, 37)
        Me.rdoPriorityMedium.Name = "rdoPriorityMedium"
        Me.rdoPriorityMedium.Size = New System.Drawing.Size(72, 16)
        Me.rdoPriorityMedium.TabIndex = 11
        Me.rdoPriorityMedium.TabStop = True
        Me.rdoPriorityMedium.Text = "Medium"
        '
        'rdoPriorityHigh
        '
        Me.rdoPriorityHigh.Location = New System.Drawing.Point(16, 19)
        Me.rdoPriorityHigh.Name = "rdoPriorityHigh"
        Me.rdoPriorityHigh.Size = New System.Drawing.Size(72, 16)
        Me.rdoPriorityHigh.TabIndex = 10
        Me.rdoPriorityHigh.Text = "High"
        '
        'chkReceipt
        '
        Me.chkReceipt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkReceipt.Location = New System.Drawing.Point(673, 202)
        Me.chkReceipt.Name = "chkReceipt"
        Me.chkReceipt.Size = New System.Drawing.Size(110, 16)
        Me.chkReceipt.TabIndex = 13
        Me.chkReceipt.Text = "Request Receipt"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(48, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "From Email:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFromEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFromEmail.Location = New System.Drawing.Point(144, 80)
        Me.txtFromEmail.MaxLength = 255
        Me.txtFromEmail.Multiline = True
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(479, 20)
        Me.txtFromEmail.TabIndex = 1
        Me.txtFromEmail.Text = ""
        '
        'txtToEmail
        '
        Me.txtToEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToEmail.Location = New System.Drawing.Point(144, 128)
        Me.txtToEmail.MaxLength = 255
        Me.txtToEmail.Multiline = True
        Me.txtToEmail.Name = "txtToEmail"
        Me.txtToEmail.Size = New System.Drawing.Size(479, 20)
        Me.txtToEmail.TabIndex = 3
        Me.txtToEmail.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(48, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 81
        Me.Label7.Text = "To Email:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pictEmailCC
        '
        Me.pictEmailCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictEmailCC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailCC.Image = CType(resources.GetObject("pictEmailCC.Image"), System.Drawing.Image)
        Me.pictEmailCC.Location = New System.Drawing.Point(631, 154)
        Me.pictEmailCC.Name = "pictEmailCC"
        Me.pictEmailCC.Size = New System.Drawing.Size(16, 16)
        Me.pictEmailCC.TabIndex = 82
        Me.pictEmailCC.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictEmailCC, "Send Letter: Email To address")
        '
        'pictEmailBCC
        '
        Me.pictEmailBCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictEmailBCC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailBCC.Image = CType(resources.GetObject("pictEmailBCC.Image"), System.Drawing.Image)
        Me.pictEmailBCC.Location = New System.Drawing.Point(631, 178)
        Me.pictEmailBCC.Name = "pictEmailBCC"
        Me.pictEmailBCC.Size = New System.Drawing.Size(16, 16)
        Me.pictEmailBCC.TabIndex = 83
        Me.pictEmailBCC.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictEmailBCC, "Send Letter:  Email Blind copy to")
        '
        'pictSpellCheck
        '
        Me.pictSpellCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictSpellCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictSpellCheck.Image = CType(resources.GetObject("pictSpellCheck.Image"), System.Drawing.Image)
        Me.pictSpellCheck.Location = New System.Drawing.Point(763, 241)
        Me.pictSpellCheck.Name = "pictSpellCheck"
        Me.pictSpellCheck.Size = New System.Drawing.Size(20, 20)
        Me.pictSpellCheck.TabIndex = 84
        Me.pictSpellCheck.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictSpellCheck, "Spell check: Email Body text")
        '
        'pictEmailTo
        '
        Me.pictEmailTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictEmailTo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictEmailTo.Image = CType(resources.GetObject("pictEmailTo.Image"), System.Drawing.Image)
        Me.pictEmailTo.Location = New System.Drawing.Point(631, 130)
        Me.pictEmailTo.Name = "pictEmailTo"
        Me.pictEmailTo.Size = New System.Drawing.Size(16, 16)
        Me.pictEmailTo.TabIndex = 85
        Me.pictEmailTo.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictEmailTo, "Send Letter: Email To address")
        '
        'pictBreakHtmlLine
        '
        Me.pictBreakHtmlLine.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictBreakHtmlLine.Image = CType(resources.GetObject("pictBreakHtmlLine.Image"), System.Drawing.Image)
        Me.pictBreakHtmlLine.Location = New System.Drawing.Point(10, 7)
        Me.pictBreakHtmlLine.Name = "pictBreakHtmlLine"
        Me.pictBreakHtmlLine.Size = New System.Drawing.Size(20, 20)
        Me.pictBreakHtmlLine.TabIndex = 85
        Me.pictBreakHtmlLine.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictBreakHtmlLine, "Insert Single Break Line")
        '
        'pictHelpEmail
        '
        Me.pictHelpEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictHelpEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictHelpEmail.Image = CType(resources.GetObject("pictHelpEmail.Image"), System.Drawing.Image)
        Me.pictHelpEmail.Location = New System.Drawing.Point(735, 241)
        Me.pictHelpEmail.Name = "pictHelpEmail"
        Me.pictHelpEmail.Size = New System.Drawing.Size(20, 20)
        Me.pictHelpEmail.TabIndex = 92
        Me.pictHelpEmail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictHelpEmail, "How do I add Bulk Email Merge Fields?")
        Me.pictHelpEmail.Visible = False
        '
        'pictSwitch
        '
        Me.pictSwitch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictSwitch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictSwitch.Image = CType(resources.GetObject("pictSwitch.Image"), System.Drawing.Image)
        Me.pictSwitch.Location = New System.Drawing.Point(8, 46)
        Me.pictSwitch.Name = "pictSwitch"
        Me.pictSwitch.Size = New System.Drawing.Size(32, 32)
        Me.pictSwitch.TabIndex = 94
        Me.pictSwitch.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictSwitch, "Switch to Single Email Send")
        '
        'pictAttach_OpenFolder
        '
        Me.pictAttach_OpenFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pictAttach_OpenFolder.Image = CType(resources.GetObject("pictAttach_OpenFolder.Image"), System.Drawing.Image)
        Me.pictAttach_OpenFolder.Location = New System.Drawing.Point(16, 8)
        Me.pictAttach_OpenFolder.Name = "pictAttach_OpenFolder"
        Me.pictAttach_OpenFolder.Size = New System.Drawing.Size(20, 20)
        Me.pictAttach_OpenFolder.TabIndex = 85
        Me.pictAttach_OpenFolder.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pictAttach_OpenFolder, "Open Attachments working folder")
        '
        'cmdSaveDraft
        '
        Me.cmdSaveDraft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveDraft.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdSaveDraft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSaveDraft.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveDraft.Location = New System.Drawing.Point(448, 8)
        Me.cmdSaveDraft.Name = "cmdSaveDraft"
        Me.cmdSaveDraft.Size = New System.Drawing.Size(80, 23)
        Me.cmdSaveDraft.TabIndex = 96
        Me.cmdSaveDraft.Text = "Save "
        Me.ToolTip1.SetToolTip(Me.cmdSaveDraft, "Save Email in Drafts folder")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.ReadOnlyChecked = True
        Me.OpenFileDialog1.Title = "Customer E-mail: Add Attachments"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 280)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(776, 280)
        Me.TabControl1.TabIndex = 87
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.HtmlEditor_BulkEmail)
        Me.TabPage2.Controls.Add(Me.Radio_Image_Left)
        Me.TabPage2.Controls.Add(Me.Radio_Image_Center)
        Me.TabPage2.Controls.Add(Me.Radio_Image_Right)
        Me.TabPage2.Controls.Add(Me.pictBreakHtmlLine)
        Me.TabPage2.Controls.Add(Me.chkIncludeLogo)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(768, 251)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "HTML"
        '
        'HtmlEditor_BulkEmail
        '
        Me.HtmlEditor_BulkEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HtmlEditor_BulkEmail.InnerText = Nothing
        Me.HtmlEditor_BulkEmail.Location = New System.Drawing.Point(8, 32)
        Me.HtmlEditor_BulkEmail.Name = "HtmlEditor_BulkEmail"
        Me.HtmlEditor_BulkEmail.Size = New System.Drawing.Size(752, 208)
        Me.HtmlEditor_BulkEmail.TabIndex = 90
        '
        'Radio_Image_Left
        '
        Me.Radio_Image_Left.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Radio_Image_Left.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Radio_Image_Left.Location = New System.Drawing.Point(424, 8)
        Me.Radio_Image_Left.Name = "Radio_Image_Left"
        Me.Radio_Image_Left.Size = New System.Drawing.Size(104, 16)
        Me.Radio_Image_Left.TabIndex = 88
        Me.Radio_Image_Left.Text = "Image Left"
        '
        'Radio_Image_Center
        '
        Me.Radio_Image_Center.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Radio_Image_Center.Checked = True
        Me.Radio_Image_Center.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Radio_Image_Center.Location = New System.Drawing.Point(544, 8)
        Me.Radio_Image_Center.Name = "Radio_Image_Center"
        Me.Radio_Image_Center.Size = New System.Drawing.Size(104, 16)
        Me.Radio_Image_Center.TabIndex = 87
        Me.Radio_Image_Center.TabStop = True
        Me.Radio_Image_Center.Text = "Image Center"
        '
        'Radio_Image_Right
        '
        Me.Radio_Image_Right.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Radio_Image_Right.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Radio_Image_Right.Location = New System.Drawing.Point(656, 8)
        Me.Radio_Image_Right.Name = "Radio_Image_Right"
        Me.Radio_Image_Right.Size = New System.Drawing.Size(104, 16)
        Me.Radio_Image_Right.TabIndex = 86
        Me.Radio_Image_Right.Text = "Image Right"
        '
        'chkIncludeLogo
        '
        Me.chkIncludeLogo.Checked = True
        Me.chkIncludeLogo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeLogo.Location = New System.Drawing.Point(56, 9)
        Me.chkIncludeLogo.Name = "chkIncludeLogo"
        Me.chkIncludeLogo.Size = New System.Drawing.Size(184, 16)
        Me.chkIncludeLogo.TabIndex = 21
        Me.chkIncludeLogo.Text = "Include Logo Image"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.RichEditHTML)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(768, 251)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Edit HTML"
        '
        'RichEditHTML
        '
        Me.RichEditHTML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichEditHTML.Location = New System.Drawing.Point(0, 0)
        Me.RichEditHTML.Name = "RichEditHTML"
        Me.RichEditHTML.Size = New System.Drawing.Size(768, 251)
        Me.RichEditHTML.TabIndex = 0
        Me.RichEditHTML.Text = ""
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.txtBodyPlain)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(768, 251)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Plain Text"
        '
        'txtBodyPlain
        '
        Me.txtBodyPlain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBodyPlain.Font = New System.Drawing.Font("Verdana", 9.75!)
        Me.txtBodyPlain.Location = New System.Drawing.Point(16, 16)
        Me.txtBodyPlain.MaxLength = 2147483647
        Me.txtBodyPlain.Multiline = True
        Me.txtBodyPlain.Name = "txtBodyPlain"
        Me.txtBodyPlain.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBodyPlain.Size = New System.Drawing.Size(736, 224)
        Me.txtBodyPlain.TabIndex = 10
        Me.txtBodyPlain.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.lstAttachFiles)
        Me.TabPage3.Controls.Add(Me.txtAttachment)
        Me.TabPage3.Controls.Add(Me.pictAttach_OpenFolder)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(768, 251)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Attachments"
        '
        'lstAttachFiles
        '
        Me.lstAttachFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAttachFiles.AutoArrange = False
        Me.lstAttachFiles.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAttachFiles.FullRowSelect = True
        Me.lstAttachFiles.Location = New System.Drawing.Point(16, 32)
        Me.lstAttachFiles.MultiSelect = False
        Me.lstAttachFiles.Name = "lstAttachFiles"
        Me.lstAttachFiles.Size = New System.Drawing.Size(736, 208)
        Me.lstAttachFiles.SmallImageList = Me.ImageList1
        Me.lstAttachFiles.StateImageList = Me.ImageList1
        Me.lstAttachFiles.TabIndex = 86
        Me.lstAttachFiles.View = System.Windows.Forms.View.List
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'txtAttachment
        '
        Me.txtAttachment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttachment.Font = New System.Drawing.Font("Verdana", 9.75!)
        Me.txtAttachment.Location = New System.Drawing.Point(16, 32)
        Me.txtAttachment.MaxLength = 32000
        Me.txtAttachment.Multiline = True
        Me.txtAttachment.Name = "txtAttachment"
        Me.txtAttachment.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAttachment.Size = New System.Drawing.Size(104, 48)
        Me.txtAttachment.TabIndex = 9
        Me.txtAttachment.Text = ""
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(656, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Add"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label8.Location = New System.Drawing.Point(448, 284)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Html Template:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Visible = False
        '
        'cboEmailTemplate
        '
        Me.cboEmailTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEmailTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmailTemplate.Location = New System.Drawing.Point(575, 282)
        Me.cboEmailTemplate.Name = "cboEmailTemplate"
        Me.cboEmailTemplate.Size = New System.Drawing.Size(201, 21)
        Me.cboEmailTemplate.TabIndex = 19
        Me.cboEmailTemplate.Visible = False
        '
        'grpBulk
        '
        Me.grpBulk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBulk.Controls.Add(Me.cmdBulk)
        Me.grpBulk.Controls.Add(Me.rdoTypeBulk2)
        Me.grpBulk.Controls.Add(Me.rdoTypeBulk1)
        Me.grpBulk.Location = New System.Drawing.Point(144, 231)
        Me.grpBulk.Name = "grpBulk"
        Me.grpBulk.Size = New System.Drawing.Size(479, 40)
        Me.grpBulk.TabIndex = 90
        Me.grpBulk.TabStop = False
        Me.grpBulk.Text = "Type of Bulk Email"
        Me.grpBulk.Visible = False
        '
        'cmdBulk
        '
        Me.cmdBulk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBulk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBulk.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBulk.Location = New System.Drawing.Point(383, 13)
        Me.cmdBulk.Name = "cmdBulk"
        Me.cmdBulk.Size = New System.Drawing.Size(80, 19)
        Me.cmdBulk.TabIndex = 92
        Me.cmdBulk.Text = "Select..."
        '
        'rdoTypeBulk2
        '
        Me.rdoTypeBulk2.ForeColor = System.Drawing.Color.Maroon
        Me.rdoTypeBulk2.Location = New System.Drawing.Point(184, 16)
        Me.rdoTypeBulk2.Name = "rdoTypeBulk2"
        Me.rdoTypeBulk2.Size = New System.Drawing.Size(151, 16)
        Me.rdoTypeBulk2.TabIndex = 91
        Me.rdoTypeBulk2.Text = "by Customer Names"
        '
        'rdoTypeBulk1
        '
        Me.rdoTypeBulk1.Checked = True
        Me.rdoTypeBulk1.ForeColor = System.Drawing.Color.Maroon
        Me.rdoTypeBulk1.Location = New System.Drawing.Point(9, 16)
        Me.rdoTypeBulk1.Name = "rdoTypeBulk1"
        Me.rdoTypeBulk1.Size = New System.Drawing.Size(151, 16)
        Me.rdoTypeBulk1.TabIndex = 90
        Me.rdoTypeBulk1.TabStop = True
        Me.rdoTypeBulk1.Text = "by Customer Categories"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(368, 24)
        Me.lblHeader.TabIndex = 91
        Me.lblHeader.Text = "Send Customer Email"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NotificationWindow1
        '
        Me.NotificationWindow1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.NotificationWindow1.CornerImage = CType(resources.GetObject("NotificationWindow1.CornerImage"), System.Drawing.Image)
        Me.NotificationWindow1.DefaultText = Nothing
        Me.NotificationWindow1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotificationWindow1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NotificationWindow1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NotificationWindow1.ShowStyle = VbPowerPack.NotificationShowStyle.Slide
        '
        'lblBulkSend
        '
        Me.lblBulkSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBulkSend.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblBulkSend.ForeColor = System.Drawing.Color.Red
        Me.lblBulkSend.Location = New System.Drawing.Point(399, 32)
        Me.lblBulkSend.Name = "lblBulkSend"
        Me.lblBulkSend.Size = New System.Drawing.Size(384, 16)
        Me.lblBulkSend.TabIndex = 93
        Me.lblBulkSend.Text = "Bulk Send button disabled.  Please call us to activate."
        Me.lblBulkSend.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBulkSend.Visible = False
        '
        'cmdSendTest
        '
        Me.cmdSendTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSendTest.BackColor = System.Drawing.Color.LightGray
        Me.cmdSendTest.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendTest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdSendTest.Location = New System.Drawing.Point(671, 144)
        Me.cmdSendTest.Name = "cmdSendTest"
        Me.cmdSendTest.Size = New System.Drawing.Size(112, 24)
        Me.cmdSendTest.TabIndex = 95
        Me.cmdSendTest.Text = "Send Test"
        Me.cmdSendTest.Visible = False
        '
        'C1Spell1
        '
        Me.C1Spell1.CustomDictFiles = New String() {"sing.dct"}
        Me.C1Spell1.DialogChangedWord = ""
        Me.C1Spell1.DialogProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1Spell1.DialogProp.Location = New System.Drawing.Point(0, 0)
        Me.C1Spell1.DialogProp.Title = "Spelling Check"
        Me.C1Spell1.ForceWordToCustomDict = True
        Me.C1Spell1.IntegerTag = 0
        Me.C1Spell1.MainDictFile = ""
        Me.C1Spell1.Tag = ""
        Me.C1Spell1.UnderlineColor = System.Drawing.Color.Red
        '
        'frmEmail
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cboEmailTemplate)
        Me.Controls.Add(Me.cmdSaveDraft)
        Me.Controls.Add(Me.cmdSendTest)
        Me.Controls.Add(Me.txtToEmail)
        Me.Controls.Add(Me.txtFromEmail)
        Me.Controls.Add(Me.txtFromName)
        Me.Controls.Add(Me.txtToName)
        Me.Controls.Add(Me.txtCC)
        Me.Controls.Add(Me.txtBCC)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.pictSwitch)
        Me.Controls.Add(Me.lblBulkSend)
        Me.Controls.Add(Me.pictHelpEmail)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grpBulk)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pictEmailTo)
        Me.Controls.Add(Me.pictSpellCheck)
        Me.Controls.Add(Me.pictEmailBCC)
        Me.Controls.Add(Me.pictEmailCC)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkReceipt)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label11)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpString(Me, "")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmEmail"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SING: Send E-mail"
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.grpBulk.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
