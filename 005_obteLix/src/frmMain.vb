''' <summary>
''' The main window: an MDI frame whose modules each keep their open windows as tab pages of one
''' tab group (TabbedGroups1 customers, 2 inventory, 3 quotes, 4 web browser, 5 calendar, 6 eBay,
''' 7 inbox); one group is shown at a time, and a form of no module opens as an MDI child. A page's Tag is its window handle as text; the form it holds is kept under that key
''' in the module's shared window collection, and the module forms read their nActive*Child
''' number back from the selected page's Tag. The module list on the left, the menus and the
''' customer search box open the modules; the status bar shows the active page's title (panel 0)
''' and the quote basket (panel 1).
''' </summary>
''' <remarks>
''' The constructor only builds the controls: frmQuote creates a spare instance in a shared field,
''' and only the instance stored in globalClass.frm_Main is shown and used.
''' </remarks>
Public Class frmMain

#Region " Shared state of the module windows "
    Public Shared oGLOBAL_CLASS As New globalClass

    Public Shared nActiveCustChild As Integer = 0
    Public Shared nActiveInvChild As Integer = 0
    Public Shared nActiveQuoteChild As Integer = 0
    Public Shared nActiveInboxChild As Integer = 0
    Public Shared nActiveBrowserChild As Integer = 0

    ' Numbers of the windows opened so far, used in the page titles (" Customer - 3 ").
    Public Shared childCounter As Integer = 0
    Public Shared childInvCounter As Integer = 0
    Public Shared childQuoteCounter As Integer = 0
    Public Shared childInboxCounter As Integer = 0

    Public Shared CustWinCollection As New Microsoft.VisualBasic.Collection
    Public Shared InvWinCollection As New Microsoft.VisualBasic.Collection
    Public Shared QuotesWinCollection As New Microsoft.VisualBasic.Collection
    Public Shared BrowserWinCollection As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' A pending global customer search for the next customer window: "SEARCH_CUST" (by name),
    ''' "SEARCH_CUST_TYPE" (by category) or "". The customer window clears it once read.
    ''' </summary>
    Public Shared bGLOBALSEARCH_CUST As String = ""
#End Region

    ''' <summary>
    ''' One open module window: its tab group, tab page, form and key (the page's Tag).
    ''' </summary>
    Private Class ChildWindow
        Public Group As Crownwood.DotNetMagic.Controls.TabbedGroups
        Public Page As Crownwood.DotNetMagic.Controls.TabPage
        Public Form As System.Windows.Forms.Form
        Public Key As String
    End Class

    Private mWindows As New ArrayList
    Private nEbayCounter As Integer = 0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Window start and end "
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = globalClass.gAPPTITLE & " - " & globalClass.sUserFirstName & " " & globalClass.sUserLastName

            For Each tg As Crownwood.DotNetMagic.Controls.TabbedGroups In AllGroups()
                FormatTabGroup(tg)
            Next

            ' The record commands of the first two menus wait for a customer or inventory window,
            ' which enables them.
            mnuCustSave.Enabled = False
            mnuCustDelete.Enabled = False
            mnuCustQuote.Enabled = False
            mnuInvSave.Enabled = False
            mnuInvDelete.Enabled = False
            mnuInvAddToQuote.Enabled = False
            mnuInvQuoteBasket.Enabled = False

            ApplyPermissions()
            RefreshModuleGrid()
            RefreshWindowList()
        Catch ex As Exception
            MessageBox.Show("Problem loading the main window - " & ex.Message.ToString, globalClass.gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The program runs without a main form (globalClass.Main), so closing the main window ends
    ''' it.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Me Is globalClass.frm_Main Then
            globalClass.bEXITAPP = True
            Try
                UpdateBeforeExit()
            Catch ex As Exception
            End Try
            If globalClass.oTAPP IsNot Nothing Then
                globalClass.oTAPP.CloseEnvironments()
            End If
            Application.Exit()
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
#End Region

#Region " Module windows "
    ''' <summary>
    ''' Opens a window of a module and returns it: sModule "Customer", "Inventory", "Quotes",
    ''' "Inbox", "WEB BROWSER", "Calendar" or "eBay". A quote with a number in sRecordId opens
    ''' that document (or selects it when it is open already); without one a new document (number
    ''' 0) starts, blank, or with sAction "BASKET" from the quote basket. The calendar has one
    ''' window; sRecordId then names the appointment to show (its guid, or the SELECT that finds
    ''' it). Otherwise sAction and sExtra are the callers' own labels ("OPEN...", a customer id) and
    ''' change nothing. Returns Nothing when the window cannot be opened.
    ''' </summary>
    Public Function OpenChildForm(ByVal sModule As String, ByVal sAction As String, ByVal sRecordId As String, ByVal sExtra As String) As Form
        Dim frmChild As Form = Nothing
        Dim oldCursor As Cursor = Cursor.Current

        Try
            Cursor.Current = Cursors.WaitCursor
            If sRecordId Is Nothing Then sRecordId = ""

            Select Case UCase(Trim(sModule))
                Case "CUSTOMER", "CUSTOMERS"
                    frmChild = OpenChildForm(New frmCustomer)
                Case "INVENTORY"
                    frmChild = OpenChildForm(New frmInventory)
                Case "QUOTES", "QUOTE"
                    If Len(Trim(sRecordId)) > 0 Then
                        frmChild = FindQuoteWindow(Trim(sRecordId))
                        If frmChild Is Nothing Then
                            globalClass.bQUOTE_MODE = "OPEN"
                            globalClass.bQUOTE_OPEN_ID = Trim(sRecordId)
                            frmQuote.bQUOTE_OPEN_ID2 = Trim(sRecordId)
                            frmChild = OpenChildForm(New frmQuote)
                        Else
                            SelectChildWindow(FindChildWindow(frmChild))
                        End If
                    Else
                        ' The document window reads any mode but OPEN, COPY and NEW as "from the
                        ' basket" (globalClass.arrCustQuote and arrInvQuote).
                        globalClass.bQUOTE_MODE = IIf(UCase(Trim(sAction)) = "BASKET", "BASKET", "NEW")
                        frmQuote.bQUOTE_OPEN_ID2 = "0"
                        frmChild = OpenChildForm(New frmQuote)
                    End If
                Case "INBOX"
                    frmChild = OpenChildForm(New frmInbox)
                Case "WEB BROWSER", "BROWSER"
                    frmChild = OpenChildForm(New frmWebBrowser)
                Case "CALENDAR"
                    Dim oCalendar As ChildWindow = LastChildWindow(GetType(frmCalendar1))
                    If oCalendar Is Nothing Then
                        frmChild = OpenChildForm(New frmCalendar1)
                    Else
                        frmChild = oCalendar.Form
                        SelectChildWindow(oCalendar)
                    End If
                    If Len(Trim(sRecordId)) > 0 Then
                        CType(frmChild, frmCalendar1).OpenAppointment(sRecordId)
                    End If
                Case "EBAY"
                    ' The eBay module starts with its first window (TApp: environment, user, tasks).
                    If TApp.StartInProgram() Then
                        frmChild = OpenChildForm(New frmEbay(""))
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show("Problem opening the " & sModule & " window - " & ex.Message.ToString, globalClass.gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = oldCursor
        End Try

        Return frmChild
    End Function

    ''' <summary>
    ''' Puts frmChild into a new page of its module's tab group, registers it under the page's
    ''' key, makes it the active window of its module and returns it. A form of no module opens as
    ''' a plain MDI child.
    ''' </summary>
    Public Function OpenChildForm(ByVal frmChild As Form) As Form
        Dim tgGroup As Crownwood.DotNetMagic.Controls.TabbedGroups
        Dim colWindows As Microsoft.VisualBasic.Collection = Nothing
        Dim sTitle As String

        If TypeOf frmChild Is frmCustomer Then
            childCounter = childCounter + 1
            tgGroup = TabbedGroups1
            sTitle = " Customer - " & childCounter & " "
            colWindows = CustWinCollection
        ElseIf TypeOf frmChild Is frmInventory Then
            childInvCounter = childInvCounter + 1
            tgGroup = TabbedGroups2
            sTitle = " Item # - " & childInvCounter & " "
            colWindows = InvWinCollection
        ElseIf TypeOf frmChild Is frmQuote Then
            childQuoteCounter = childQuoteCounter + 1
            tgGroup = TabbedGroups3
            sTitle = " Document # - " & childQuoteCounter & " "
            colWindows = QuotesWinCollection
        ElseIf TypeOf frmChild Is frmWebBrowser Then
            tgGroup = TabbedGroups4
            sTitle = " Web Browser "
            colWindows = BrowserWinCollection
        ElseIf TypeOf frmChild Is frmCalendar1 Then
            tgGroup = TabbedGroups5
            sTitle = " Calendar "
        ElseIf TypeOf frmChild Is frmEbay Then
            nEbayCounter = nEbayCounter + 1
            tgGroup = TabbedGroups6
            sTitle = " eBay Item - " & nEbayCounter & " "
        ElseIf TypeOf frmChild Is frmInbox Then
            childInboxCounter = childInboxCounter + 1
            tgGroup = TabbedGroups7
            sTitle = " Inbox - " & childInboxCounter & " "
        Else
            frmChild.MdiParent = Me
            frmChild.Show()
            Return frmChild
        End If

        ' The page holds the form itself. It is not made an MDI child first: a form with an MDI
        ' parent cannot be placed in another control, and under Mono one that had an MDI parent
        ' cannot be placed in one either.
        Dim NewTabPage As New Crownwood.DotNetMagic.Controls.TabPage(sTitle, frmChild)
        NewTabPage.Tag = NewTabPage.Handle.ToString()
        NewTabPage.Selected = True
        If colWindows IsNot Nothing Then
            colWindows.Add(frmChild, NewTabPage.Tag)
        End If

        Dim oWindow As New ChildWindow
        oWindow.Group = tgGroup
        oWindow.Page = NewTabPage
        oWindow.Form = frmChild
        oWindow.Key = NewTabPage.Tag.ToString()
        mWindows.Add(oWindow)
        AddHandler frmChild.Disposed, AddressOf ChildForm_Disposed

        ' The group is shown before the page goes in: under Mono a form put into a hidden group's
        ' page is never drawn.
        ShowModuleGroup(tgGroup)
        tgGroup.ActiveLeaf.TabPages.Add(NewTabPage)
        SelectChildWindow(oWindow)

        RefreshModuleGrid()
        RefreshWindowList()
        Return frmChild
    End Function

    ''' <summary>
    ''' Brings the module of sFormName ("frmCustomer", "frmInventory", "frmQuote", "frmBrowser"
    ''' for the web browser, "frmInbox", "frmCalendar1", "frmEbay") to the front. bActivate also
    ''' selects the module's active window (the one whose key is in its nActive*Child number, or
    ''' else the last one opened) and gives it the focus.
    ''' </summary>
    Public Sub ShowChildForm(ByVal sFormName As String, ByVal bActivate As Boolean)
        Dim tFormType As Type = ChildFormType(sFormName)
        Dim oWindow As ChildWindow = Nothing

        Try
            If tFormType Is Nothing Then Exit Sub

            PruneWindows()
            Dim nKey As Integer = ActiveKey(tFormType)
            If nKey <> 0 Then
                oWindow = FindChildWindow(nKey.ToString())
            End If
            If oWindow Is Nothing Then
                oWindow = LastChildWindow(tFormType)
            End If
            If oWindow Is Nothing Then Exit Sub

            If bActivate Then
                SelectChildWindow(oWindow)
            Else
                ShowModuleGroup(oWindow.Group)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the window's tab group alone, selects its page, makes it the active window of its
    ''' module and copies the page title to the status bar.
    ''' </summary>
    Private Sub SelectChildWindow(ByVal oWindow As ChildWindow)
        If oWindow Is Nothing Then Exit Sub

        ' A hidden window brought back with an active control hands the focus on to that control
        ' and raises no GotFocus of its own, on which the customer and inventory windows enable
        ' their menus: it is raised here.
        Dim bRaise As Boolean = Not oWindow.Form.Visible AndAlso oWindow.Form.ActiveControl IsNot Nothing
        ShowModuleGroup(oWindow.Group)
        oWindow.Page.Selected = True
        SetActiveKey(oWindow.Form.GetType(), CInt(oWindow.Key))
        StatusBar1.Panels(0).Text = oWindow.Page.Title
        oWindow.Form.Focus()
        If bRaise Then InvokeGotFocus(oWindow.Form, EventArgs.Empty)
    End Sub

    Private Sub ShowModuleGroup(ByVal tgGroup As Crownwood.DotNetMagic.Controls.TabbedGroups)
        For Each tg As Crownwood.DotNetMagic.Controls.TabbedGroups In AllGroups()
            tg.Visible = tg Is tgGroup
        Next
        tgGroup.BringToFront()
    End Sub

    ''' <summary>
    ''' The same look for every module's tabs: tabs on top, hot-tracked in maroon, scrolling.
    ''' </summary>
    Private Sub FormatTabGroup(ByVal tgGroup As Crownwood.DotNetMagic.Controls.TabbedGroups)
        Dim tc As Crownwood.DotNetMagic.Controls.TabControl
        Try
            tgGroup.LayoutLock = True
            tgGroup.ResizeBarLock = True
            If tgGroup.ActiveLeaf IsNot Nothing Then
                tc = CType(tgGroup.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
                tc.AutoScroll = True
                tc.PositionTop = True
                tc.HotTrack = True
                tc.HotTextColor = Color.Maroon
                tc.Appearance = Crownwood.DotNetMagic.Controls.VisualAppearance.MultiDocument
                AddHandler tc.SelectedIndexChanged, AddressOf ModuleTabs_SelectedIndexChanged
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The window of the page that a module's tabs show, picked or left after a close, is the
    ''' module's active window.
    ''' </summary>
    Private Sub ModuleTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tc As Crownwood.DotNetMagic.Controls.TabControl = CType(sender, Crownwood.DotNetMagic.Controls.TabControl)
        If tc.SelectedTab IsNot Nothing Then SelectChildWindow(FindChildWindow(CStr(tc.SelectedTab.Tag)))
    End Sub

    Private Function AllGroups() As Crownwood.DotNetMagic.Controls.TabbedGroups()
        Return New Crownwood.DotNetMagic.Controls.TabbedGroups() {TabbedGroups1, TabbedGroups2, TabbedGroups3, TabbedGroups4, TabbedGroups5, TabbedGroups6, TabbedGroups7}
    End Function

    ''' <summary>
    ''' A module window that is closed or disposed leaves its page, its window collection and the
    ''' module's active number.
    ''' </summary>
    Private Sub ChildForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oWindow As ChildWindow = FindChildWindow(CType(sender, Form))
        If oWindow Is Nothing Then Exit Sub

        Try
            ForgetChildWindow(oWindow)
            If Not oWindow.Page.IsDisposed Then
                oWindow.Group.ActiveLeaf.TabPages.Remove(oWindow.Page)
                oWindow.Page.Dispose()
            End If
        Catch ex As Exception
        End Try

        RefreshModuleGrid()
        RefreshWindowList()
    End Sub

    ''' <summary>
    ''' The module forms close their pages themselves (they dispose the page); such windows are
    ''' dropped here.
    ''' </summary>
    Private Sub PruneWindows()
        For Each oWindow As ChildWindow In mWindows.ToArray()
            If oWindow.Page.IsDisposed OrElse oWindow.Form.IsDisposed Then
                ForgetChildWindow(oWindow)
            End If
        Next
    End Sub

    Private Sub ForgetChildWindow(ByVal oWindow As ChildWindow)
        mWindows.Remove(oWindow)
        For Each colWindows As Microsoft.VisualBasic.Collection In New Microsoft.VisualBasic.Collection() {CustWinCollection, InvWinCollection, QuotesWinCollection, BrowserWinCollection}
            If colWindows.Contains(oWindow.Key) Then
                colWindows.Remove(oWindow.Key)
            End If
        Next
        If ActiveKey(oWindow.Form.GetType()).ToString() = oWindow.Key Then
            SetActiveKey(oWindow.Form.GetType(), 0)
        End If
    End Sub

    Private Function FindChildWindow(ByVal frmChild As Form) As ChildWindow
        For Each oWindow As ChildWindow In mWindows
            If oWindow.Form Is frmChild Then Return oWindow
        Next
        Return Nothing
    End Function

    Private Function FindChildWindow(ByVal sKey As String) As ChildWindow
        For Each oWindow As ChildWindow In mWindows
            If oWindow.Key = sKey Then Return oWindow
        Next
        Return Nothing
    End Function

    Private Function LastChildWindow(ByVal tFormType As Type) As ChildWindow
        Dim oLast As ChildWindow = Nothing
        For Each oWindow As ChildWindow In mWindows
            If oWindow.Form.GetType() Is tFormType AndAlso Not oWindow.Page.IsDisposed Then
                oLast = oWindow
            End If
        Next
        Return oLast
    End Function

    ''' <summary>
    ''' The open window of quote document sQuoteId, or Nothing.
    ''' </summary>
    Private Function FindQuoteWindow(ByVal sQuoteId As String) As Form
        PruneWindows()
        For Each oWindow As ChildWindow In mWindows
            If TypeOf oWindow.Form Is frmQuote Then
                If CType(oWindow.Form, frmQuote).lblQuoteId.Text = sQuoteId Then
                    Return oWindow.Form
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Function ChildFormType(ByVal sFormName As String) As Type
        Select Case UCase(Trim(sFormName))
            Case "FRMCUSTOMER", "FRMCUSTOMERS"
                Return GetType(frmCustomer)
            Case "FRMINVENTORY"
                Return GetType(frmInventory)
            Case "FRMQUOTE"
                Return GetType(frmQuote)
            Case "FRMBROWSER", "FRMWEBBROWSER"
                Return GetType(frmWebBrowser)
            Case "FRMINBOX"
                Return GetType(frmInbox)
            Case "FRMCALENDAR1", "FRMCALENDAR"
                Return GetType(frmCalendar1)
            Case "FRMEBAY"
                Return GetType(frmEbay)
        End Select
        Return Nothing
    End Function

    Private Shared Function ActiveKey(ByVal tFormType As Type) As Integer
        If tFormType Is GetType(frmCustomer) Then Return nActiveCustChild
        If tFormType Is GetType(frmInventory) Then Return nActiveInvChild
        If tFormType Is GetType(frmQuote) Then Return nActiveQuoteChild
        If tFormType Is GetType(frmWebBrowser) Then Return nActiveBrowserChild
        If tFormType Is GetType(frmInbox) Then Return nActiveInboxChild
        Return 0
    End Function

    Private Shared Sub SetActiveKey(ByVal tFormType As Type, ByVal nKey As Integer)
        If tFormType Is GetType(frmCustomer) Then
            nActiveCustChild = nKey
        ElseIf tFormType Is GetType(frmInventory) Then
            nActiveInvChild = nKey
        ElseIf tFormType Is GetType(frmQuote) Then
            nActiveQuoteChild = nKey
        ElseIf tFormType Is GetType(frmWebBrowser) Then
            nActiveBrowserChild = nKey
        ElseIf tFormType Is GetType(frmInbox) Then
            nActiveInboxChild = nKey
        End If
    End Sub

    ''' <summary>
    ''' The active customer (or inventory) window, or Nothing when none is open.
    ''' </summary>
    Private Function ActiveCustomerForm() As frmCustomer
        If nActiveCustChild <> 0 AndAlso CustWinCollection.Contains(nActiveCustChild.ToString) Then
            Return CType(CustWinCollection(nActiveCustChild.ToString), frmCustomer)
        End If
        Return Nothing
    End Function

    Private Function ActiveInventoryForm() As frmInventory
        If nActiveInvChild <> 0 AndAlso InvWinCollection.Contains(nActiveInvChild.ToString) Then
            Return CType(InvWinCollection(nActiveInvChild.ToString), frmInventory)
        End If
        Return Nothing
    End Function

    Private Function ActiveQuoteForm() As frmQuote
        If nActiveQuoteChild <> 0 AndAlso QuotesWinCollection.Contains(nActiveQuoteChild.ToString) Then
            Return CType(QuotesWinCollection(nActiveQuoteChild.ToString), frmQuote)
        End If
        Return Nothing
    End Function
#End Region

#Region " Module list, window list, search box "
    ''' <summary>
    ''' Rebuilds the module list on the left: each module the user may use, with the number of
    ''' its open windows.
    ''' </summary>
    Public Shared Sub RefreshModuleGrid()
        If globalClass.frm_Main IsNot Nothing AndAlso Not globalClass.frm_Main.IsDisposed Then
            globalClass.frm_Main.BuildModuleGrid()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the Window menu: one item per open module window, titled like its tab.
    ''' </summary>
    Public Shared Sub RefreshWindowList()
        If globalClass.frm_Main IsNot Nothing AndAlso Not globalClass.frm_Main.IsDisposed Then
            globalClass.frm_Main.BuildWindowMenu()
        End If
    End Sub

    ''' <summary>
    ''' Puts the cursor in the main window's customer search box.
    ''' </summary>
    Public Shared Sub SetInputBoxFocus()
        If globalClass.frm_Main IsNot Nothing AndAlso Not globalClass.frm_Main.IsDisposed Then
            globalClass.frm_Main.txtInputBox.Focus()
        End If
    End Sub

    Private Sub BuildModuleGrid()
        Dim arrModules(,) As String = {{"Customers", "Customer", "can_taskbar_customer"}, _
                                       {"Inventory", "Inventory", "can_taskbar_inventory"}, _
                                       {"Quotes", "Quotes", "can_taskbar_quote"}, _
                                       {"Calendar", "Calendar", "can_taskbar_calendar"}, _
                                       {"Inbox", "Inbox", "can_taskbar_inbox"}, _
                                       {"Web Browser", "WEB BROWSER", "can_taskbar_browser"}, _
                                       {"eBay", "eBay", "can_ebay"}}
        Dim arrTypes() As Type = {GetType(frmCustomer), GetType(frmInventory), GetType(frmQuote), GetType(frmCalendar1), GetType(frmInbox), GetType(frmWebBrowser), GetType(frmEbay)}
        Dim i As Integer
        Dim nOpen As Integer
        Dim oItem As ListViewItem

        PruneWindows()
        lvwModules.BeginUpdate()
        lvwModules.Items.Clear()
        For i = 0 To arrTypes.Length - 1
            If HasPermission(arrModules(i, 2)) Then
                nOpen = 0
                For Each oWindow As ChildWindow In mWindows
                    If oWindow.Form.GetType() Is arrTypes(i) Then nOpen = nOpen + 1
                Next
                If nOpen > 0 Then
                    oItem = lvwModules.Items.Add(arrModules(i, 0) & " (" & nOpen & ")")
                Else
                    oItem = lvwModules.Items.Add(arrModules(i, 0))
                End If
                oItem.Tag = arrModules(i, 1)
            End If
        Next
        lvwModules.EndUpdate()
    End Sub

    ''' <summary>
    ''' A module with open windows shows its last one; otherwise a window of it opens.
    ''' </summary>
    Private Sub lvwModules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwModules.Click
        If lvwModules.SelectedItems.Count = 0 Then Exit Sub

        Dim sModule As String = CStr(lvwModules.SelectedItems(0).Tag)
        Dim oWindow As ChildWindow = Nothing

        PruneWindows()
        Select Case sModule
            Case "Customer"
                oWindow = LastChildWindow(GetType(frmCustomer))
            Case "Inventory"
                oWindow = LastChildWindow(GetType(frmInventory))
            Case "Quotes"
                oWindow = LastChildWindow(GetType(frmQuote))
            Case "Calendar"
                oWindow = LastChildWindow(GetType(frmCalendar1))
            Case "Inbox"
                oWindow = LastChildWindow(GetType(frmInbox))
            Case "WEB BROWSER"
                oWindow = LastChildWindow(GetType(frmWebBrowser))
            Case "eBay"
                oWindow = LastChildWindow(GetType(frmEbay))
        End Select

        If oWindow Is Nothing Then
            OpenChildForm(sModule, "Open", "", "")
        Else
            SelectChildWindow(oWindow)
        End If
    End Sub

    Private Sub BuildWindowMenu()
        Dim oItem As MenuItem

        PruneWindows()
        mnuWindow.MenuItems.Clear()
        For Each oWindow As ChildWindow In mWindows
            oItem = New MenuItem(Trim(oWindow.Page.Title), AddressOf WindowMenuItem_Click)
            oItem.Tag = oWindow
            mnuWindow.MenuItems.Add(oItem)
        Next
        mnuWindow.Enabled = mnuWindow.MenuItems.Count > 0
    End Sub

    Private Sub WindowMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oWindow As ChildWindow = CType(CType(sender, MenuItem).Tag, ChildWindow)
        If oWindow.Page.IsDisposed Then
            RefreshWindowList()
        Else
            SelectChildWindow(oWindow)
        End If
    End Sub

    ''' <summary>
    ''' Enter in the search box looks the customers up (the search dialog starts with the typed
    ''' text) and shows the chosen ones in a new customer window.
    ''' </summary>
    Private Sub txtInputBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInputBox.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub

        e.Handled = True
        Dim frmSearch As New frmSearch_Customer
        Dim sIds As String
        Try
            frmCustomer.sCustSearch_TEXT = Trim(txtInputBox.Text)
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "FORM2"
            frmSearch.ShowDialog()
            sIds = frmSearch_Customer.sCustSearch_ITEMS
            If Len(sIds) > 0 Then
                Dim frmC As frmCustomer = CType(OpenChildForm("Customer", "Open", "", ""), frmCustomer)
                If frmC IsNot Nothing Then
                    frmC.FillCustomerInfo(0, sIds, "Advanced")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Problem searching customers - " & ex.Message.ToString, globalClass.gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            frmCustomer.sCustSearch_TEXT = ""
        End Try
    End Sub
#End Region

#Region " Quotes, invoices, purchase orders "
    ''' <summary>
    ''' Starts a new quote document for the customer in globalClass.arrCustQuote with the
    ''' inventory items of the quote basket (globalClass.arrInvQuote); the document takes both
    ''' and the basket is then shown empty.
    ''' </summary>
    Public Sub PutCustomerWithInvItemToLine()
        Try
            OpenChildForm("Quotes", "BASKET", "", "")
            StatusBar1.Panels(1).Text = "Added Inventory to Quote: {EMPTY}"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With bCREATE, makes an invoice (bINVOICE) or a purchase order of quote document
    ''' sDocId ("" = the active quote window): a tbInvoices row (status 4 invoice, 5 purchase
    ''' order) and a copy of the document's lines that carries its number, which then opens.
    ''' Without bCREATE, sDocId is the number of an existing invoice or purchase order to open.
    ''' An invoice that opens can then be sent to QuickBooks.
    ''' </summary>
    Public Sub AddInvoice(ByVal bINVOICE As Boolean, ByVal bCREATE As Boolean, ByVal sDocId As String)
        Dim sDocName As String
        Dim sQuoteId As String = ""
        Dim sCustId As String = ""
        Dim nInvoiceId As Integer = 0
        Dim ds As DataSet

        If bINVOICE Then
            sDocName = "Invoice"
        Else
            sDocName = "Purchase Order"
        End If

        Try
            If bCREATE Then
                If Len(Trim(sDocId)) > 0 Then
                    sQuoteId = Trim(sDocId)
                ElseIf ActiveQuoteForm() IsNot Nothing Then
                    sQuoteId = Trim(ActiveQuoteForm().lblQuoteId.Text)
                End If
                If Len(sQuoteId) = 0 Or sQuoteId = "0" Then
                    MessageBox.Show("Please open and save the document the " & sDocName & " is made from first.", sDocName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ds = globalClass.FillParameterDataSet("SELECT TOP 1 client_id FROM tbQuotes WHERE quote_id = ?", "tbQuotes", sQuoteId)
                If ds.Tables(0).Rows.Count = 0 Then
                    MessageBox.Show("Document #" & sQuoteId & " could not be found.", sDocName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                sCustId = ds.Tables(0).Rows(0)("client_id").ToString

                ' The invoice takes the terms and ship method of the database (row 1 of refInvoiceTerms
                ' and refInvoiceShip), which its send to QuickBooks joins.
                globalClass.ExecuteParameterSQL("INSERT INTO tbInvoices (quote_id, cust_id, nRefQuoteStatus_Id, nPaid, terms_id, shipping_id) VALUES (?, ?, ?, 0, ?, ?)", sQuoteId, CInt(Val(sCustId)), IIf(bINVOICE, 4, 5), 1, 1)
                ds = globalClass.FillParameterDataSet("SELECT Max(id) AS id FROM tbInvoices WHERE quote_id = ?", "tbInvoices", sQuoteId)
                nInvoiceId = CInt(ds.Tables(0).Rows(0)("id"))

                ' The document's own lines (no invoice, no purchase order) are copied with the
                ' new number, so the invoice keeps them when the quote changes later.
                globalClass.ExecuteParameterSQL("INSERT INTO tbQuotes (inv_id, quote_id, client_id, item_num, [description], [detail], [model], serialnum, price_as_is, [active], nQuantity, nPriceModifier, bTax, nTax, nExtendPrice, " _
                    & "sVendorPartNo, sVendor, sManufPartNo, sManuf, nShipCost, bShipEdit, nPurchNo, sOrderDate, sUnitWeight, sExtendWeight, purchase_cost, bPurchOrder, bInvoice, quote_status, quote_proj_close, quote_forecast_close, " _
                    & "nSalesPersonId, sAttachments, sQuoteTitle, sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteEmailCC, sQuoteEmailBCC, sQuoteWebsite, " _
                    & "sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, last_updated_userid, last_updated, date_created, nQuote_Template, sOfflineStatus) " _
                    & "SELECT inv_id, quote_id, client_id, item_num, [description], [detail], [model], serialnum, price_as_is, [active], nQuantity, nPriceModifier, bTax, nTax, nExtendPrice, " _
                    & "sVendorPartNo, sVendor, sManufPartNo, sManuf, nShipCost, bShipEdit, nPurchNo, sOrderDate, sUnitWeight, sExtendWeight, purchase_cost, ?, ?, quote_status, quote_proj_close, quote_forecast_close, " _
                    & "nSalesPersonId, sAttachments, sQuoteTitle, sQuoteSubject, sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteEmailCC, sQuoteEmailBCC, sQuoteWebsite, " _
                    & "sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature, last_updated_userid, last_updated, date_created, nQuote_Template, sOfflineStatus " _
                    & "FROM tbQuotes WHERE quote_id = ? AND (bINVOICE = 0 OR bINVOICE IS NULL) AND (bPURCHORDER = 0 OR bPURCHORDER IS NULL)", _
                    IIf(bINVOICE, 0, nInvoiceId), IIf(bINVOICE, nInvoiceId, 0), sQuoteId)

                ' An invoice takes its lines' quantities out of the stock, the lines and amounts
                ' that its reversal (frmQuote C1Command11_Click) puts back; an order takes none.
                If bINVOICE Then
                    ds = globalClass.FillParameterDataSet("SELECT inv_id, nQuantity FROM tbQuotes WHERE quote_id = ? AND bINVOICE = ? AND inv_id > 0", "tbQuotes", sQuoteId, nInvoiceId)
                    For Each rowLine As DataRow In ds.Tables(0).Rows
                        globalClass.ExecuteParameterSQL("UPDATE tbInventory SET [quantity] = [quantity] - ? WHERE id = ?", CInt(Val(rowLine("nQuantity").ToString)), rowLine("inv_id"))
                    Next
                End If
            Else
                nInvoiceId = CInt(Val(sDocId))
                ds = globalClass.FillParameterDataSet("SELECT quote_id FROM tbInvoices WHERE id = ?", "tbInvoices", nInvoiceId)
                If ds.Tables(0).Rows.Count = 0 Then
                    MessageBox.Show(sDocName & " #" & sDocId & " could not be found.", sDocName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                sQuoteId = ds.Tables(0).Rows(0)("quote_id").ToString
            End If

            ' The document opens filtered to the invoice's (or purchase order's) lines.
            globalClass.bQUOTE_MODE = "OPEN"
            globalClass.bQUOTE_OPEN_ID = sQuoteId
            frmQuote.bQUOTE_OPEN_ID2 = sQuoteId
            Dim frmDocument As New frmQuote
            If bINVOICE Then
                frmDocument.bQUOTE_OPEN_INVOICE = nInvoiceId
            Else
                frmDocument.bQUOTE_OPEN_PURCHORDER = nInvoiceId
            End If
            OpenChildForm(frmDocument)

            ' An invoice goes to QuickBooks one at a time, from here (the QuickBooks Manager's
            ' batch of invoices is not active).
            If bINVOICE AndAlso HasPermission("can_quickbooks") Then
                If MessageBox.Show("Send Invoice #" & nInvoiceId.ToString & " to QuickBooks?" & vbCrLf & vbCrLf & "Note:  Please make sure that QuickBooks is open with a company file selected.", sDocName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    modQuickBooks.SendInvoiceToQuickBooks(nInvoiceId)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Problem opening the " & sDocName & " - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", sDocName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Shows in the status bar how many lines of the active quote document ask for more than the
    ''' stock has (back order).
    ''' </summary>
    Public Shared Sub Check_BackOrder_SO_Status()
        Dim frmM As frmMain = globalClass.frm_Main
        Dim frmQ As frmQuote
        Dim sQuoteId As String
        Dim ds As DataSet

        Try
            If frmM Is Nothing Then Exit Sub
            frmQ = frmM.ActiveQuoteForm()
            If frmQ Is Nothing Then Exit Sub
            sQuoteId = Trim(frmQ.lblQuoteId.Text)
            If Len(sQuoteId) = 0 Or sQuoteId = "0" Then Exit Sub

            ' Only the lines of the document shown: the quote itself, or its invoice or purchase
            ' order copy.
            ds = globalClass.FillParameterDataSet("SELECT t1.item_num FROM tbQuotes t1 INNER JOIN tbInventory t2 ON (t1.inv_id = t2.id) " & _
                                                  "WHERE t1.quote_id = ? AND (t1.bINVOICE = ? OR t1.bINVOICE IS NULL) AND (t1.bPURCHORDER = ? OR t1.bPURCHORDER IS NULL) AND t1.nQuantity > t2.[quantity]", _
                                                  "tbBackOrder", sQuoteId, frmQ.bQUOTE_OPEN_INVOICE, frmQ.bQUOTE_OPEN_PURCHORDER)
            If ds.Tables(0).Rows.Count > 0 Then
                frmM.StatusBar1.Panels(0).Text = "Document #" & sQuoteId & ": " & ds.Tables(0).Rows.Count & " item(s) on back order"
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " Permissions "
    ''' <summary>
    ''' True when the user's permission (globalClass._PERMISSIONS, loaded at login) is set (1, or
    ''' True); a missing or empty one is False.
    ''' </summary>
    Private Shared Function HasPermission(ByVal sKey As String) As Boolean
        Try
            Return CInt(globalClass._PERMISSIONS(sKey)) <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub ApplyPermissions()
        mnuCustomer.Enabled = HasPermission("can_taskbar_customer")
        mnuInventory.Enabled = HasPermission("can_taskbar_inventory")
        mnuQuoteNew.Enabled = HasPermission("can_taskbar_quote")
        mnuInvoiceNew.Enabled = HasPermission("can_taskbar_quote")
        mnuPurchOrderNew.Enabled = HasPermission("can_taskbar_quote")
        mnuCalendar.Enabled = HasPermission("can_taskbar_calendar")
        mnuReminders.Enabled = HasPermission("can_taskbar_calendar")
        mnuReports.Enabled = HasPermission("can_taskbar_execsuite")
        mnuInbox.Enabled = HasPermission("can_taskbar_inbox")
        mnuEmailNew.Enabled = HasPermission("can_taskbar_inbox")
        mnuBrowser.Enabled = HasPermission("can_taskbar_browser")
        mnuEbay.Enabled = HasPermission("can_ebay")
        mnuAdminSettings.Enabled = HasPermission("can_taskbar_admin") Or globalClass.gADMIN
        mnuQuickBooks.Enabled = HasPermission("can_quickbooks")
        txtInputBox.Enabled = HasPermission("can_taskbar_customer")
    End Sub
#End Region

#Region " Customer and inventory menus "
    Private Sub mnuCustSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustSave.Click
        If ActiveCustomerForm() IsNot Nothing Then ActiveCustomerForm().Save_Customer()
    End Sub

    Private Sub mnuCustNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustNew.Click
        Dim frmC As frmCustomer = ActiveCustomerForm()
        If frmC Is Nothing Then
            frmC = CType(OpenChildForm("Customer", "Open", "", ""), frmCustomer)
        Else
            SelectChildWindow(FindChildWindow(frmC))
        End If
        If frmC IsNot Nothing Then frmC.Add_Customer()
    End Sub

    Private Sub mnuCustDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustDelete.Click
        If ActiveCustomerForm() IsNot Nothing Then ActiveCustomerForm().Delete_Customer()
    End Sub

    ''' <summary>
    ''' A new quote document for the active customer, with the quote basket.
    ''' </summary>
    Private Sub mnuCustQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustQuote.Click
        Dim frmC As frmCustomer = ActiveCustomerForm()
        If frmC Is Nothing Then Exit Sub
        If Len(Trim(frmC.txtClientId.Text)) = 0 Then Exit Sub

        globalClass.arrCustQuote = Trim(frmC.txtClientId.Text)
        PutCustomerWithInvItemToLine()
    End Sub

    Private Sub mnuCustOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustOpen.Click
        OpenChildForm("Customer", "Open", "", "")
    End Sub

    ''' <summary>
    ''' The next customer window starts with the customer search (by name or by category).
    ''' </summary>
    Private Sub mnuCustFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustFind.Click
        bGLOBALSEARCH_CUST = "SEARCH_CUST"
        OpenChildForm("Customer", "Open", "", "")
    End Sub

    Private Sub mnuCustFindType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustFindType.Click
        bGLOBALSEARCH_CUST = "SEARCH_CUST_TYPE"
        OpenChildForm("Customer", "Open", "", "")
    End Sub

    Private Sub mnuInvSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvSave.Click
        ' As the window's own Save, the item shown is saved.
        If ActiveInventoryForm() IsNot Nothing Then
            ActiveInventoryForm().dataInvHasChanges = True
            ActiveInventoryForm().SaveInventory()
        End If
    End Sub

    Private Sub mnuInvNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvNew.Click
        Dim frmI As frmInventory = ActiveInventoryForm()
        If frmI Is Nothing Then
            frmI = CType(OpenChildForm("Inventory", "Open", "", ""), frmInventory)
        Else
            SelectChildWindow(FindChildWindow(frmI))
        End If
        If frmI IsNot Nothing Then frmI.AddInventory()
    End Sub

    Private Sub mnuInvDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvDelete.Click
        If ActiveInventoryForm() IsNot Nothing Then ActiveInventoryForm().DeleteInventory()
    End Sub

    Private Sub mnuInvAddToQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvAddToQuote.Click
        If ActiveInventoryForm() IsNot Nothing Then ActiveInventoryForm().AddToQuote()
    End Sub

    Private Sub mnuInvQuoteBasket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvQuoteBasket.Click
        PutCustomerWithInvItemToLine()
    End Sub

    Private Sub mnuInvOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvOpen.Click
        OpenChildForm("Inventory", "Open", "", "")
    End Sub
#End Region

#Region " Modules menu "
    Private Sub mnuQuoteNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuoteNew.Click
        OpenChildForm("Quotes", "NEW", "", "")
    End Sub

    Private Sub mnuInvoiceNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInvoiceNew.Click
        ShowInvoiceChoice(True)
    End Sub

    Private Sub mnuPurchOrderNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPurchOrderNew.Click
        ShowInvoiceChoice(False)
    End Sub

    ''' <summary>
    ''' The invoice / purchase order choice (create from the active document, or edit one).
    ''' </summary>
    Private Sub ShowInvoiceChoice(ByVal bINVOICE As Boolean)
        Dim frm As New frmInvPOSelect
        frm.bINVOICE = bINVOICE
        If ActiveQuoteForm() IsNot Nothing Then
            frm.sDOC_NUM = Trim(ActiveQuoteForm().lblQuoteId.Text)
        End If
        frm.ShowDialog()
    End Sub

    Private Sub mnuInbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInbox.Click
        OpenChildForm("Inbox", "Open", "", "")
    End Sub

    ''' <summary>
    ''' An empty e-mail, as the inbox starts one.
    ''' </summary>
    Private Sub mnuEmailNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmailNew.Click
        Try
            frmEmail.gTO_NAME = ""
            frmEmail.gTO_EMAIL = ""
            frmEmail.gCLIENT_ID = ""
            frmEmail.gFROM_NAME = ""
            frmEmail.gFROM_EMAIL = ""
            frmEmail.gSUBJECT = ""
            frmEmail.gBODY = ""
            frmEmail.gHTML = ""
            frmEmail.gATTACHFILE = ""
            frmEmail.bBULK = False
            frmEmail.bFORWARD_REPLY = "FALSE"
            Dim frm As New frmEmail
            frm.Show()
        Catch ex As Exception
            MessageBox.Show("Problem opening a new e-mail - " & ex.Message.ToString, globalClass.gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub mnuBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrowser.Click
        frmWebBrowser.sWebStart = ""
        OpenChildForm("WEB BROWSER", "OPEN BROWSER", "", "")
    End Sub

    Private Sub mnuCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCalendar.Click
        OpenChildForm("Calendar", "Open", "", "")
    End Sub

    Private Sub mnuReminders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReminders.Click
        Dim frm As New frmReminder
        frm.ShowDialog()
    End Sub

    Private Sub mnuReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports.Click
        Dim frm As New frmReportPreview
        frmReportPreview.sReportName = ""
        frm.ShowDialog()
    End Sub

    Private Sub mnuEbay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEbay.Click
        OpenChildForm("eBay", "Open", "", "")
    End Sub
#End Region

#Region " Admin and Help menus "
    Private Sub mnuAdminSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdminSettings.Click
        Dim frm As New frmAdminSettings
        frm.ShowDialog()
    End Sub

    Private Sub mnuQBManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQBManager.Click
        Dim frm As New frmQBManager
        frm.ShowDialog()
    End Sub

    Private Sub mnuQBBuckets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQBBuckets.Click
        Dim frm As New frmQBBuckets
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Online: asks, then works on the local copy. Offline: the online dialog synchronises and,
    ''' when it reports "True", the program reconnects to the server copy.
    ''' </summary>
    Private Sub mnuOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnline.Click
        Try
            If globalClass.gCHECK_ONLINE Then
                If MessageBox.Show("Work offline with the local copy of the data?", "Go Offline", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    Exit Sub
                End If
                globalClass.gCHECK_ONLINE = False
                globalClass.gCONN_SERVER_TYPE = "1"
            Else
                Dim frm As New frmOnline
                frm.ShowDialog()
                If frm.txtOnline.Text <> "True" Then
                    Exit Sub
                End If
                globalClass.gCHECK_ONLINE = True
                globalClass.gCONN_SERVER_TYPE = globalClass.gCONN_SERVER_TYPE_GLOBAL
            End If

            Cursor.Current = Cursors.WaitCursor
            globalClass.SetConnection()
            If Not globalClass.gCHECK_ONLINE Then
                ' The offline copy adds up to offlineTableNumber rows beyond its ids of now
                ' (CheckOfflineRecordSpace).
                globalClass.ExecuteParameterSQL("UPDATE zOptions SET offlineMaxCustId = IFNULL((SELECT MAX(id) FROM tbClientInfo), 0), offlineMaxInvId = IFNULL((SELECT MAX(id) FROM tbInventory), 0) WHERE user_id = ?", globalClass.sUserId)
            End If
            globalClass.LoadGlobalCustomers()
            globalClass.LoadGlobalInventory()
        Catch ex As Exception
            MessageBox.Show("Problem switching between online and offline data - " & ex.Message.ToString, globalClass.gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The evaluation dialog; after an unlock there it goes on to the registration details.
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim frmEval As New frmRegisterEval
        frmEval.ShowDialog()
        If frmRegisterEval.bREGISTER Then
            Dim frm As New frmRegister
            frm.ShowDialog()
        End If
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frm As New frmAbout
        frm.ShowDialog()
    End Sub
#End Region

End Class
