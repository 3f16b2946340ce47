Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuCustomer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustQuote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustFindType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInventory As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvAddToQuote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvQuoteBasket As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModules As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuoteNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInvoiceNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPurchOrderNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInbox As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEmailNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBrowser As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalendar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReminders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEbay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdmin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdminSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuickBooks As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdminSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQBManager As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQBBuckets As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanelTitle As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanelQuote As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlInputBox As System.Windows.Forms.Panel
    Friend WithEvents lblInputBox As System.Windows.Forms.Label
    Friend WithEvents txtInputBox As System.Windows.Forms.TextBox
    Friend WithEvents lvwModules As System.Windows.Forms.ListView
    Friend WithEvents colModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabbedGroups1 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups2 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups3 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups4 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups5 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups6 As Crownwood.DotNetMagic.Controls.TabbedGroups
    Friend WithEvents TabbedGroups7 As Crownwood.DotNetMagic.Controls.TabbedGroups
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuCustomer = New System.Windows.Forms.MenuItem
        Me.mnuCustSave = New System.Windows.Forms.MenuItem
        Me.mnuCustNew = New System.Windows.Forms.MenuItem
        Me.mnuCustSep1 = New System.Windows.Forms.MenuItem
        Me.mnuCustDelete = New System.Windows.Forms.MenuItem
        Me.mnuCustSep2 = New System.Windows.Forms.MenuItem
        Me.mnuCustQuote = New System.Windows.Forms.MenuItem
        Me.mnuCustSep3 = New System.Windows.Forms.MenuItem
        Me.mnuCustOpen = New System.Windows.Forms.MenuItem
        Me.mnuCustFind = New System.Windows.Forms.MenuItem
        Me.mnuCustFindType = New System.Windows.Forms.MenuItem
        Me.mnuInventory = New System.Windows.Forms.MenuItem
        Me.mnuInvSave = New System.Windows.Forms.MenuItem
        Me.mnuInvNew = New System.Windows.Forms.MenuItem
        Me.mnuInvSep1 = New System.Windows.Forms.MenuItem
        Me.mnuInvDelete = New System.Windows.Forms.MenuItem
        Me.mnuInvSep2 = New System.Windows.Forms.MenuItem
        Me.mnuInvAddToQuote = New System.Windows.Forms.MenuItem
        Me.mnuInvSep3 = New System.Windows.Forms.MenuItem
        Me.mnuInvQuoteBasket = New System.Windows.Forms.MenuItem
        Me.mnuInvSep4 = New System.Windows.Forms.MenuItem
        Me.mnuInvOpen = New System.Windows.Forms.MenuItem
        Me.mnuModules = New System.Windows.Forms.MenuItem
        Me.mnuQuoteNew = New System.Windows.Forms.MenuItem
        Me.mnuInvoiceNew = New System.Windows.Forms.MenuItem
        Me.mnuPurchOrderNew = New System.Windows.Forms.MenuItem
        Me.mnuModSep1 = New System.Windows.Forms.MenuItem
        Me.mnuInbox = New System.Windows.Forms.MenuItem
        Me.mnuEmailNew = New System.Windows.Forms.MenuItem
        Me.mnuModSep2 = New System.Windows.Forms.MenuItem
        Me.mnuBrowser = New System.Windows.Forms.MenuItem
        Me.mnuCalendar = New System.Windows.Forms.MenuItem
        Me.mnuReminders = New System.Windows.Forms.MenuItem
        Me.mnuReports = New System.Windows.Forms.MenuItem
        Me.mnuEbay = New System.Windows.Forms.MenuItem
        Me.mnuModSep3 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuAdmin = New System.Windows.Forms.MenuItem
        Me.mnuAdminSettings = New System.Windows.Forms.MenuItem
        Me.mnuQuickBooks = New System.Windows.Forms.MenuItem
        Me.mnuAdminSep1 = New System.Windows.Forms.MenuItem
        Me.mnuOnline = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuQBManager = New System.Windows.Forms.MenuItem
        Me.mnuQBBuckets = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanelTitle = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanelQuote = New System.Windows.Forms.StatusBarPanel
        Me.pnlInputBox = New System.Windows.Forms.Panel
        Me.lblInputBox = New System.Windows.Forms.Label
        Me.txtInputBox = New System.Windows.Forms.TextBox
        Me.lvwModules = New System.Windows.Forms.ListView
        Me.colModule = New System.Windows.Forms.ColumnHeader
        Me.TabbedGroups1 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups2 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups3 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups4 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups5 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups6 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        Me.TabbedGroups7 = New Crownwood.DotNetMagic.Controls.TabbedGroups
        CType(Me.StatusBarPanelTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelQuote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInputBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCustomer, Me.mnuInventory, Me.mnuModules, Me.mnuAdmin, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuCustomer
        '
        Me.mnuCustomer.Index = 0
        Me.mnuCustomer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCustSave, Me.mnuCustNew, Me.mnuCustSep1, Me.mnuCustDelete, Me.mnuCustSep2, Me.mnuCustQuote, Me.mnuCustSep3, Me.mnuCustOpen, Me.mnuCustFind, Me.mnuCustFindType})
        Me.mnuCustomer.Text = "&Customer"
        '
        'mnuCustSave
        '
        Me.mnuCustSave.Index = 0
        Me.mnuCustSave.Text = "&Save Customer"
        '
        'mnuCustNew
        '
        Me.mnuCustNew.Index = 1
        Me.mnuCustNew.Text = "&New Customer"
        '
        'mnuCustSep1
        '
        Me.mnuCustSep1.Index = 2
        Me.mnuCustSep1.Text = "-"
        '
        'mnuCustDelete
        '
        Me.mnuCustDelete.Index = 3
        Me.mnuCustDelete.Text = "&Delete Customer"
        '
        'mnuCustSep2
        '
        Me.mnuCustSep2.Index = 4
        Me.mnuCustSep2.Text = "-"
        '
        'mnuCustQuote
        '
        Me.mnuCustQuote.Index = 5
        Me.mnuCustQuote.Text = "Start &Quote for Customer"
        '
        'mnuCustSep3
        '
        Me.mnuCustSep3.Index = 6
        Me.mnuCustSep3.Text = "-"
        '
        'mnuCustOpen
        '
        Me.mnuCustOpen.Index = 7
        Me.mnuCustOpen.Text = "&Open Customer Window"
        '
        'mnuCustFind
        '
        Me.mnuCustFind.Index = 8
        Me.mnuCustFind.Text = "&Find Customer..."
        '
        'mnuCustFindType
        '
        Me.mnuCustFindType.Index = 9
        Me.mnuCustFindType.Text = "Find Customer by &Type..."
        '
        'mnuInventory
        '
        Me.mnuInventory.Index = 1
        Me.mnuInventory.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInvSave, Me.mnuInvNew, Me.mnuInvSep1, Me.mnuInvDelete, Me.mnuInvSep2, Me.mnuInvAddToQuote, Me.mnuInvSep3, Me.mnuInvQuoteBasket, Me.mnuInvSep4, Me.mnuInvOpen})
        Me.mnuInventory.Text = "&Inventory"
        '
        'mnuInvSave
        '
        Me.mnuInvSave.Index = 0
        Me.mnuInvSave.Text = "&Save Item"
        '
        'mnuInvNew
        '
        Me.mnuInvNew.Index = 1
        Me.mnuInvNew.Text = "&New Item"
        '
        'mnuInvSep1
        '
        Me.mnuInvSep1.Index = 2
        Me.mnuInvSep1.Text = "-"
        '
        'mnuInvDelete
        '
        Me.mnuInvDelete.Index = 3
        Me.mnuInvDelete.Text = "&Delete Item"
        '
        'mnuInvSep2
        '
        Me.mnuInvSep2.Index = 4
        Me.mnuInvSep2.Text = "-"
        '
        'mnuInvAddToQuote
        '
        Me.mnuInvAddToQuote.Index = 5
        Me.mnuInvAddToQuote.Text = "&Add Item to Quote Basket"
        '
        'mnuInvSep3
        '
        Me.mnuInvSep3.Index = 6
        Me.mnuInvSep3.Text = "-"
        '
        'mnuInvQuoteBasket
        '
        Me.mnuInvQuoteBasket.Index = 7
        Me.mnuInvQuoteBasket.Text = "Start &Quote with Basket"
        '
        'mnuInvSep4
        '
        Me.mnuInvSep4.Index = 8
        Me.mnuInvSep4.Text = "-"
        '
        'mnuInvOpen
        '
        Me.mnuInvOpen.Index = 9
        Me.mnuInvOpen.Text = "&Open Inventory Window"
        '
        'mnuModules
        '
        Me.mnuModules.Index = 2
        Me.mnuModules.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuQuoteNew, Me.mnuInvoiceNew, Me.mnuPurchOrderNew, Me.mnuModSep1, Me.mnuInbox, Me.mnuEmailNew, Me.mnuModSep2, Me.mnuBrowser, Me.mnuCalendar, Me.mnuReminders, Me.mnuReports, Me.mnuEbay, Me.mnuModSep3, Me.mnuExit})
        Me.mnuModules.Text = "&Modules"
        '
        'mnuQuoteNew
        '
        Me.mnuQuoteNew.Index = 0
        Me.mnuQuoteNew.Text = "New &Quote"
        '
        'mnuInvoiceNew
        '
        Me.mnuInvoiceNew.Index = 1
        Me.mnuInvoiceNew.Text = "Create &Invoice..."
        '
        'mnuPurchOrderNew
        '
        Me.mnuPurchOrderNew.Index = 2
        Me.mnuPurchOrderNew.Text = "Create &Purchase Order..."
        '
        'mnuModSep1
        '
        Me.mnuModSep1.Index = 3
        Me.mnuModSep1.Text = "-"
        '
        'mnuInbox
        '
        Me.mnuInbox.Index = 4
        Me.mnuInbox.Text = "In&box"
        '
        'mnuEmailNew
        '
        Me.mnuEmailNew.Index = 5
        Me.mnuEmailNew.Text = "New &E-mail"
        '
        'mnuModSep2
        '
        Me.mnuModSep2.Index = 6
        Me.mnuModSep2.Text = "-"
        '
        'mnuBrowser
        '
        Me.mnuBrowser.Index = 7
        Me.mnuBrowser.Text = "&Web Browser"
        '
        'mnuCalendar
        '
        Me.mnuCalendar.Index = 8
        Me.mnuCalendar.Text = "&Calendar"
        '
        'mnuReminders
        '
        Me.mnuReminders.Index = 9
        Me.mnuReminders.Text = "&Reminders"
        '
        'mnuReports
        '
        Me.mnuReports.Index = 10
        Me.mnuReports.Text = "Re&ports"
        '
        'mnuEbay
        '
        Me.mnuEbay.Index = 11
        Me.mnuEbay.Text = "e&Bay"
        '
        'mnuModSep3
        '
        Me.mnuModSep3.Index = 12
        Me.mnuModSep3.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 13
        Me.mnuExit.Text = "E&xit"
        '
        'mnuAdmin
        '
        Me.mnuAdmin.Index = 3
        Me.mnuAdmin.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdminSettings, Me.mnuQuickBooks, Me.mnuAdminSep1, Me.mnuOnline})
        Me.mnuAdmin.Text = "&Admin"
        '
        'mnuAdminSettings
        '
        Me.mnuAdminSettings.Index = 0
        Me.mnuAdminSettings.Text = "&Settings..."
        '
        'mnuQuickBooks
        '
        Me.mnuQuickBooks.Index = 1
        Me.mnuQuickBooks.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuQBManager, Me.mnuQBBuckets})
        Me.mnuQuickBooks.Text = "&QuickBooks"
        '
        'mnuQBManager
        '
        Me.mnuQBManager.Index = 0
        Me.mnuQBManager.Text = "QuickBooks &Manager..."
        '
        'mnuQBBuckets
        '
        Me.mnuQBBuckets.Index = 1
        Me.mnuQBBuckets.Text = "&Default Chart Of Accounts settings..."
        '
        'mnuAdminSep1
        '
        Me.mnuAdminSep1.Index = 2
        Me.mnuAdminSep1.Text = "-"
        '
        'mnuOnline
        '
        Me.mnuOnline.Index = 3
        Me.mnuOnline.Text = "Go &Online / Offline..."
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 4
        Me.mnuWindow.Text = "&Window"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRegister, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuRegister
        '
        Me.mnuRegister.Index = 0
        Me.mnuRegister.Text = "&Register..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 1
        Me.mnuAbout.Text = "&About..."
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 528)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelTitle, Me.StatusBarPanelQuote, Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(792, 22)
        Me.StatusBar1.TabIndex = 0
        '
        'StatusBarPanelTitle
        '
        Me.StatusBarPanelTitle.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanelTitle.Name = "StatusBarPanelTitle"
        Me.StatusBarPanelTitle.Width = 296
        '
        'StatusBarPanelQuote
        '
        Me.StatusBarPanelQuote.Name = "StatusBarPanelQuote"
        Me.StatusBarPanelQuote.Text = "Added Inventory to Quote: {EMPTY}"
        Me.StatusBarPanelQuote.Width = 300
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 180
        '
        'pnlInputBox
        '
        Me.pnlInputBox.Controls.Add(Me.txtInputBox)
        Me.pnlInputBox.Controls.Add(Me.lblInputBox)
        Me.pnlInputBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInputBox.Location = New System.Drawing.Point(0, 0)
        Me.pnlInputBox.Name = "pnlInputBox"
        Me.pnlInputBox.Size = New System.Drawing.Size(792, 30)
        Me.pnlInputBox.TabIndex = 1
        '
        'lblInputBox
        '
        Me.lblInputBox.Location = New System.Drawing.Point(8, 8)
        Me.lblInputBox.Name = "lblInputBox"
        Me.lblInputBox.Size = New System.Drawing.Size(90, 16)
        Me.lblInputBox.TabIndex = 0
        Me.lblInputBox.Text = "Find customer:"
        '
        'txtInputBox
        '
        Me.txtInputBox.Location = New System.Drawing.Point(100, 5)
        Me.txtInputBox.Name = "txtInputBox"
        Me.txtInputBox.Size = New System.Drawing.Size(220, 20)
        Me.txtInputBox.TabIndex = 1
        '
        'lvwModules
        '
        Me.lvwModules.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colModule})
        Me.lvwModules.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvwModules.FullRowSelect = True
        Me.lvwModules.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwModules.HideSelection = False
        Me.lvwModules.Location = New System.Drawing.Point(0, 30)
        Me.lvwModules.MultiSelect = False
        Me.lvwModules.Name = "lvwModules"
        Me.lvwModules.Size = New System.Drawing.Size(140, 498)
        Me.lvwModules.TabIndex = 2
        Me.lvwModules.View = System.Windows.Forms.View.Details
        '
        'colModule
        '
        Me.colModule.Text = "Module"
        Me.colModule.Width = 132
        '
        'TabbedGroups1
        '
        Me.TabbedGroups1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups1.Name = "TabbedGroups1"
        Me.TabbedGroups1.TabIndex = 11
        Me.TabbedGroups1.Visible = False
        '
        'TabbedGroups2
        '
        Me.TabbedGroups2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups2.Name = "TabbedGroups2"
        Me.TabbedGroups2.TabIndex = 12
        Me.TabbedGroups2.Visible = False
        '
        'TabbedGroups3
        '
        Me.TabbedGroups3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups3.Name = "TabbedGroups3"
        Me.TabbedGroups3.TabIndex = 13
        Me.TabbedGroups3.Visible = False
        '
        'TabbedGroups4
        '
        Me.TabbedGroups4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups4.Name = "TabbedGroups4"
        Me.TabbedGroups4.TabIndex = 14
        Me.TabbedGroups4.Visible = False
        '
        'TabbedGroups5
        '
        Me.TabbedGroups5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups5.Name = "TabbedGroups5"
        Me.TabbedGroups5.TabIndex = 15
        Me.TabbedGroups5.Visible = False
        '
        'TabbedGroups6
        '
        Me.TabbedGroups6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups6.Name = "TabbedGroups6"
        Me.TabbedGroups6.TabIndex = 16
        Me.TabbedGroups6.Visible = False
        '
        'TabbedGroups7
        '
        Me.TabbedGroups7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedGroups7.Name = "TabbedGroups7"
        Me.TabbedGroups7.TabIndex = 17
        Me.TabbedGroups7.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 550)
        Me.Controls.Add(Me.TabbedGroups1)
        Me.Controls.Add(Me.TabbedGroups2)
        Me.Controls.Add(Me.TabbedGroups3)
        Me.Controls.Add(Me.TabbedGroups4)
        Me.Controls.Add(Me.TabbedGroups5)
        Me.Controls.Add(Me.TabbedGroups6)
        Me.Controls.Add(Me.TabbedGroups7)
        Me.Controls.Add(Me.lvwModules)
        Me.Controls.Add(Me.pnlInputBox)
        Me.Controls.Add(Me.StatusBar1)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SING, Sales Productivity Software"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.StatusBarPanelTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelQuote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInputBox.ResumeLayout(False)
        Me.pnlInputBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
