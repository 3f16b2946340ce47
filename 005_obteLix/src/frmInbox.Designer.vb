Partial Class frmInbox
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private WithEvents ColumnHeader_From As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader_Subject As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader_Received As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader_Size As System.Windows.Forms.ColumnHeader
    Private WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Private WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem5 As System.Windows.Forms.MenuItem

    Private WithEvents C1Command11 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1Command10 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink

    Private WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1Command12 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1Command13 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandMenu2 As C1.Win.C1Command.C1CommandMenu
    Private WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1Command8 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command9 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command7 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandMenu
    Private WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink

    Private WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Private WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink

    Private WithEvents Panel_Inbox As System.Windows.Forms.Panel
    Private WithEvents tabInboxHTMLView As System.Windows.Forms.TabControl
    Private WithEvents TabPage3 As System.Windows.Forms.TabPage
    Private WithEvents rtfPlainText As System.Windows.Forms.RichTextBox
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents HtmlPreview As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Private WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents rtfViewer As System.Windows.Forms.RichTextBox
    Private WithEvents TabInbox_Other As System.Windows.Forms.TabControl
    Private WithEvents TabPage_Detail As System.Windows.Forms.TabPage
    Private WithEvents rtfOtherDetail As System.Windows.Forms.RichTextBox
    Private WithEvents Splitter2 As System.Windows.Forms.Splitter
    Private WithEvents ContextMenu3 As System.Windows.Forms.ContextMenu
    Private WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem7 As System.Windows.Forms.MenuItem

    Private WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Private WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Private WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command4 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command5 As C1.Win.C1Command.C1Command
    Private WithEvents C1Command6 As C1.Win.C1Command.C1Command
    Private WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Private WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Private WithEvents Splitter1 As System.Windows.Forms.Splitter
    Private WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Private WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Private WithEvents treeInbox As System.Windows.Forms.TreeView
    Private WithEvents lstViewInbox As System.Windows.Forms.ListView

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInbox))
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.C1Command1 = New C1.Win.C1Command.C1Command
        Me.C1Command2 = New C1.Win.C1Command.C1Command
        Me.C1Command3 = New C1.Win.C1Command.C1Command
        Me.C1Command4 = New C1.Win.C1Command.C1Command
        Me.C1Command5 = New C1.Win.C1Command.C1Command
        Me.C1Command6 = New C1.Win.C1Command.C1Command
        Me.C1Command7 = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command8 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command9 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command10 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command11 = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu2 = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command12 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command13 = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.treeInbox = New System.Windows.Forms.TreeView
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.lstViewInbox = New System.Windows.Forms.ListView
        Me.ColumnHeader_From = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Subject = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Received = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader_Size = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.Panel_Inbox = New System.Windows.Forms.Panel
        Me.tabInboxHTMLView = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.rtfPlainText = New System.Windows.Forms.RichTextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.HtmlPreview = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.rtfViewer = New System.Windows.Forms.RichTextBox
        Me.TabInbox_Other = New System.Windows.Forms.TabControl
        Me.TabPage_Detail = New System.Windows.Forms.TabPage
        Me.rtfOtherDetail = New System.Windows.Forms.RichTextBox
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenu
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Inbox.SuspendLayout()
        Me.tabInboxHTMLView.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabInbox_Other.SuspendLayout()
        Me.TabPage_Detail.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.AutoSize = False
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1CommandLink7})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(637, 24)
        Me.C1ToolBar1.Text = "C1ToolBar1"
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
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command8)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command9)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command10)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command11)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command12)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command13)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "New Email"
        '
        'C1Command2
        '
        Me.C1Command2.Icon = CType(resources.GetObject("C1Command2.Icon"), System.Drawing.Icon)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Send and Receive"
        '
        'C1Command3
        '
        Me.C1Command3.Icon = CType(resources.GetObject("C1Command3.Icon"), System.Drawing.Icon)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Print"
        '
        'C1Command4
        '
        Me.C1Command4.Image = CType(resources.GetObject("C1Command4.Image"), System.Drawing.Image)
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Delete"
        '
        'C1Command5
        '
        Me.C1Command5.Image = CType(resources.GetObject("C1Command5.Image"), System.Drawing.Image)
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Reply To"
        '
        'C1Command6
        '
        Me.C1Command6.Image = CType(resources.GetObject("C1Command6.Image"), System.Drawing.Image)
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Forward"
        '
        'C1Command7
        '
        Me.C1Command7.Icon = CType(resources.GetObject("C1Command7.Icon"), System.Drawing.Icon)
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "Attach Email "
        '
        'C1CommandMenu1
        '
        Me.C1CommandMenu1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink10, Me.C1CommandLink11})
        Me.C1CommandMenu1.Icon = CType(resources.GetObject("C1CommandMenu1.Icon"), System.Drawing.Icon)
        Me.C1CommandMenu1.Name = "C1CommandMenu1"
        Me.C1CommandMenu1.Text = "Attach Email"
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1Command8
        '
        'C1Command8
        '
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "Create New Customer"
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1Command9
        '
        'C1Command9
        '
        Me.C1Command9.Name = "C1Command9"
        Me.C1Command9.Text = "Attach Email to Customer"
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.C1Command10
        '
        'C1Command10
        '
        Me.C1Command10.Name = "C1Command10"
        Me.C1Command10.Text = "-"
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.C1Command11
        '
        'C1Command11
        '
        Me.C1Command11.Icon = CType(resources.GetObject("C1Command11.Icon"), System.Drawing.Icon)
        Me.C1Command11.Name = "C1Command11"
        Me.C1Command11.Text = "Manage Mappings"
        '
        'C1CommandMenu2
        '
        Me.C1CommandMenu2.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink12, Me.C1CommandLink13})
        Me.C1CommandMenu2.Image = CType(resources.GetObject("C1CommandMenu2.Image"), System.Drawing.Image)
        Me.C1CommandMenu2.Name = "C1CommandMenu2"
        Me.C1CommandMenu2.Text = "Receive Email"
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.C1Command12
        '
        'C1Command12
        '
        Me.C1Command12.Name = "C1Command12"
        Me.C1Command12.Text = "All Accounts"
        '
        'C1CommandLink13
        '
        Me.C1CommandLink13.Command = Me.C1Command13
        '
        'C1Command13
        '
        Me.C1Command13.Name = "C1Command13"
        Me.C1Command13.Text = "Only Active Account"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink1.Command = Me.C1Command1
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink2.Command = Me.C1CommandMenu2
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink5.Command = Me.C1Command5
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink6.Command = Me.C1Command6
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink3.Command = Me.C1Command3
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink4.Command = Me.C1Command4
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.ButtonLook = C1.Win.C1Command.ButtonLookFlags.TextAndImage
        Me.C1CommandLink7.Command = Me.C1CommandMenu1
        Me.C1CommandLink7.Text = "Attach Email"
        '
        'treeInbox
        '
        Me.treeInbox.AllowDrop = True
        Me.treeInbox.BackColor = System.Drawing.Color.White
        Me.treeInbox.ContextMenu = Me.ContextMenu1
        Me.treeInbox.Dock = System.Windows.Forms.DockStyle.Left
        Me.treeInbox.HideSelection = False
        Me.treeInbox.ImageList = Me.ImageList1
        Me.treeInbox.Location = New System.Drawing.Point(0, 24)
        Me.treeInbox.Name = "treeInbox"
        Me.treeInbox.Size = New System.Drawing.Size(121, 421)
        Me.treeInbox.TabIndex = 2
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Add New Folder"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Delete"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(121, 24)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 421)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'NotificationWindow1
        '
        Me.NotificationWindow1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.NotificationWindow1.CornerImage = CType(resources.GetObject("NotificationWindow1.CornerImage"), System.Drawing.Image)
        Me.NotificationWindow1.DefaultText = Nothing
        Me.NotificationWindow1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotificationWindow1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NotificationWindow1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NotificationWindow1.ShowStyle = VbPowerPack.NotificationShowStyle.Slide
        '
        'lstViewInbox
        '
        Me.lstViewInbox.AllowDrop = True
        Me.lstViewInbox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_From, Me.ColumnHeader_Subject, Me.ColumnHeader_Received, Me.ColumnHeader_Size})
        Me.lstViewInbox.ContextMenu = Me.ContextMenu2
        Me.lstViewInbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstViewInbox.FullRowSelect = True
        Me.lstViewInbox.HideSelection = False
        Me.lstViewInbox.Location = New System.Drawing.Point(0, 0)
        Me.lstViewInbox.Name = "lstViewInbox"
        Me.lstViewInbox.Size = New System.Drawing.Size(513, 200)
        Me.lstViewInbox.SmallImageList = Me.ImageList1
        Me.lstViewInbox.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstViewInbox.TabIndex = 5
        Me.lstViewInbox.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_From
        '
        Me.ColumnHeader_From.Text = "From"
        '
        'ColumnHeader_Subject
        '
        Me.ColumnHeader_Subject.Text = "Subject"
        '
        'ColumnHeader_Received
        '
        Me.ColumnHeader_Received.Text = "Received"
        '
        'ColumnHeader_Size
        '
        Me.ColumnHeader_Size.Text = "Size"
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4, Me.MenuItem5})
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "View"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "Delete E-mail"
        '
        'Panel_Inbox
        '
        Me.Panel_Inbox.Controls.Add(Me.tabInboxHTMLView)
        Me.Panel_Inbox.Controls.Add(Me.TabInbox_Other)
        Me.Panel_Inbox.Controls.Add(Me.Splitter2)
        Me.Panel_Inbox.Controls.Add(Me.lstViewInbox)
        Me.Panel_Inbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Inbox.Location = New System.Drawing.Point(124, 24)
        Me.Panel_Inbox.Name = "Panel_Inbox"
        Me.Panel_Inbox.Size = New System.Drawing.Size(513, 421)
        Me.Panel_Inbox.TabIndex = 10
        '
        'tabInboxHTMLView
        '
        Me.tabInboxHTMLView.Controls.Add(Me.TabPage3)
        Me.tabInboxHTMLView.Controls.Add(Me.TabPage1)
        Me.tabInboxHTMLView.Controls.Add(Me.TabPage2)
        Me.tabInboxHTMLView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInboxHTMLView.Location = New System.Drawing.Point(0, 203)
        Me.tabInboxHTMLView.Name = "tabInboxHTMLView"
        Me.tabInboxHTMLView.SelectedIndex = 0
        Me.tabInboxHTMLView.Size = New System.Drawing.Size(513, 218)
        Me.tabInboxHTMLView.TabIndex = 9
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.rtfPlainText)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(505, 192)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Plain Text"
        Me.TabPage3.Visible = False
        '
        'rtfPlainText
        '
        Me.rtfPlainText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfPlainText.Location = New System.Drawing.Point(0, 0)
        Me.rtfPlainText.Name = "rtfPlainText"
        Me.rtfPlainText.Size = New System.Drawing.Size(505, 192)
        Me.rtfPlainText.TabIndex = 1
        Me.rtfPlainText.Text = ""
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.HtmlPreview)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(505, 192)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "HTML Preview"
        '
        'HtmlPreview
        '
        Me.HtmlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlPreview.InnerText = Nothing
        Me.HtmlPreview.Location = New System.Drawing.Point(0, 0)
        Me.HtmlPreview.Name = "HtmlPreview"
        Me.HtmlPreview.ReadOnly = True
        Me.HtmlPreview.Size = New System.Drawing.Size(505, 192)
        Me.HtmlPreview.TabIndex = 23
        Me.HtmlPreview.ToolbarDock = System.Windows.Forms.DockStyle.None
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.rtfViewer)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(505, 192)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "HTML Source"
        Me.TabPage2.Visible = False
        '
        'rtfViewer
        '
        Me.rtfViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfViewer.Location = New System.Drawing.Point(0, 0)
        Me.rtfViewer.Name = "rtfViewer"
        Me.rtfViewer.Size = New System.Drawing.Size(505, 192)
        Me.rtfViewer.TabIndex = 0
        Me.rtfViewer.Text = ""
        '
        'TabInbox_Other
        '
        Me.TabInbox_Other.Controls.Add(Me.TabPage_Detail)
        Me.TabInbox_Other.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabInbox_Other.Location = New System.Drawing.Point(0, 203)
        Me.TabInbox_Other.Name = "TabInbox_Other"
        Me.TabInbox_Other.SelectedIndex = 0
        Me.TabInbox_Other.Size = New System.Drawing.Size(513, 218)
        Me.TabInbox_Other.TabIndex = 12
        '
        'TabPage_Detail
        '
        Me.TabPage_Detail.Controls.Add(Me.rtfOtherDetail)
        Me.TabPage_Detail.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Detail.Name = "TabPage_Detail"
        Me.TabPage_Detail.Size = New System.Drawing.Size(505, 192)
        Me.TabPage_Detail.TabIndex = 2
        Me.TabPage_Detail.Text = "Detail"
        '
        'rtfOtherDetail
        '
        Me.rtfOtherDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfOtherDetail.Location = New System.Drawing.Point(0, 0)
        Me.rtfOtherDetail.Name = "rtfOtherDetail"
        Me.rtfOtherDetail.Size = New System.Drawing.Size(505, 192)
        Me.rtfOtherDetail.TabIndex = 1
        Me.rtfOtherDetail.Text = ""
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 200)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(513, 3)
        Me.Splitter2.TabIndex = 10
        Me.Splitter2.TabStop = False
        '
        'ContextMenu3
        '
        Me.ContextMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem7, Me.MenuItem8})
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "View in Outlook"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "Import from Outlook into SING"
        '
        'frmInbox
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(637, 445)
        Me.Controls.Add(Me.Panel_Inbox)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.treeInbox)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInbox"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SING Inbox"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Inbox.ResumeLayout(False)
        Me.tabInboxHTMLView.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabInbox_Other.ResumeLayout(False)
        Me.TabPage_Detail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
