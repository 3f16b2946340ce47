Imports System.Data.OleDb
Imports System.IO.Path
Imports System.IO.Directory
Imports System.Text.StringBuilder
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports EBLL = eBay.Integration
Imports Advantage.Data.Provider
Imports C1.Win.C1TrueDBGrid.Util
Imports UNLEASHED


Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these designer components. Assigning a different
    ''' object to one of these fields moves the handlers to the new object.
    ''' </summary>
    Friend WithEvents OleDbSelectCommand2 As Advantage.Data.Provider.AdsCommand
    ''' <summary>
    ''' The Friend fields from here down can be reached by any code in the same assembly, not only
    ''' by this form. Renaming or removing one breaks every Handles clause that names it and any
    ''' outside code that refers to it. Their types fix which events and members code can use, so
    ''' swapping a control's type also changes which handlers still compile.
    ''' </summary>
    Friend WithEvents lblQuoteTotal As System.Windows.Forms.Label
    Friend WithEvents pictBreakHtmlLine As System.Windows.Forms.PictureBox
    Friend WithEvents pictLayout_SaveQuoteGrid As System.Windows.Forms.PictureBox
    Friend WithEvents chkReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents cmdQuickAdd As System.Windows.Forms.Button
    Friend WithEvents cboQuoteTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents checkbox_Total As System.Windows.Forms.CheckBox
    Friend WithEvents txtEmail2 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents pictQuoteDelete As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The C1Command fields each hold one action. A command is shown through C1CommandLink entries
    ''' rather than by itself, so one command's action can appear on a toolbar and a menu at once.
    ''' </summary>
    Friend WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents pictQuoteMaintain As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents pictQuoteAdd As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The C1TrueDBGrid type comes from the C1.Win.C1TrueDBGrid library. The file also imports that
    ''' library's Util namespace, so its members can be used here without qualification.
    ''' </summary>
    Friend WithEvents C1QuoteView2 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents txtquoteSignature As System.Windows.Forms.TextBox
    Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents txtquoteFooter As System.Windows.Forms.TextBox
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents chkReminder As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage

    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtquoteHeader As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1Command
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtQuoteCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblLastUpdated As System.Windows.Forms.Label
    Friend WithEvents txtQuoteAddress As System.Windows.Forms.TextBox
    Friend WithEvents C1Command5 As C1.Win.C1Command.C1Command
    Friend WithEvents lblQuoteType As System.Windows.Forms.Label
    Friend WithEvents txtQuoteState As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' A C1CommandLink places a command on a bar or menu. Removing a link removes only that
    ''' placement, not the command it points to.
    ''' </summary>
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents txtQuoteZip As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtQuotePhone As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteFax As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteEmail As System.Windows.Forms.TextBox
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents txtQuoteWebsite As System.Windows.Forms.TextBox
    Friend WithEvents C1Command6 As C1.Win.C1Command.C1Command
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lblInvoiced As System.Windows.Forms.Label
    Friend WithEvents lblQuoteStatus As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl

    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblQuoteId As System.Windows.Forms.Label

    Friend WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Friend WithEvents lblQuoteProjClose As System.Windows.Forms.Label
    ''' <summary>
    ''' C1cboQuoteStatus and C1cbo_ClosePercentage are C1Combo controls from the C1List library,
    ''' while cboQuoteTemplate is a plain Windows Forms ComboBox. Code that reads their selections
    ''' must use each type's own members, because the two kinds are not interchangeable.
    ''' </summary>
    Friend WithEvents C1cboQuoteStatus As C1.Win.C1List.C1Combo
    ''' <summary>
    ''' The Value of a DateTimePicker is a Date structure, so reading it never gives Nothing. A date
    ''' the user never touched cannot be told apart from one they chose by looking at Value alone.
    ''' </summary>
    Friend WithEvents dateProjClose As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCustId As System.Windows.Forms.Label
    Friend WithEvents lblClosePercentage As System.Windows.Forms.Label
    Friend WithEvents C1Command7 As C1.Win.C1Command.C1Command
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C1cbo_ClosePercentage As C1.Win.C1List.C1Combo
    Friend WithEvents Label9 As System.Windows.Forms.Label

    Friend WithEvents pictQuoteCustSelect As System.Windows.Forms.PictureBox
    Friend WithEvents chkEmailCopy As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One ToolTip component can serve many controls, because its text is attached to each control
    ''' through SetToolTip. This single field can therefore hold the tips for several controls on
    ''' the form.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents C1Command8 As C1.Win.C1Command.C1Command

    Friend WithEvents txtQuoteSubjectLine As System.Windows.Forms.TextBox
    Friend WithEvents txt_QuickAdd_SerNum As System.Windows.Forms.TextBox
    Friend WithEvents C1Command9 As C1.Win.C1Command.C1Command
    Friend WithEvents C1cboQuickAdd_InvCat As C1.Win.C1List.C1Combo
    Friend WithEvents C1Command10 As C1.Win.C1Command.C1Command
    Friend WithEvents checkbox_PDF As System.Windows.Forms.CheckBox
    Friend WithEvents txt_QuickAdd_Manufacturer As System.Windows.Forms.TextBox
    Friend WithEvents txt_QuickAdd_Model As System.Windows.Forms.TextBox
    Friend WithEvents C1Command11 As C1.Win.C1Command.C1Command
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The quick-add boxes return Text as a String, and an empty box gives an empty string rather
    ''' than Nothing. A price typed into txt_QuickAdd_BasePrice must be parsed before any
    ''' arithmetic, and a blank or non-numeric entry makes Decimal.Parse throw, where
    ''' Decimal.TryParse would return False instead.
    ''' </summary>
    Friend WithEvents txt_QuickAdd_BasePrice As System.Windows.Forms.TextBox
    Friend WithEvents txt_QuickAdd_Desc As System.Windows.Forms.TextBox
    Friend WithEvents chk_HideQuickItem As System.Windows.Forms.CheckBox
    Friend WithEvents C1cboQuickAdd_InvType As C1.Win.C1List.C1Combo
    ''' <summary>
    ''' It is declared as a Label, so it shows a value but takes no typed input.
    ''' </summary>
    Friend WithEvents txtInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents pictureQuote As System.Windows.Forms.PictureBox
    Friend WithEvents lblZip As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblAddress2 As System.Windows.Forms.Label
    Friend WithEvents lblAddress1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    ''' <summary>
    ''' ContextMenu and MenuItem are the older Windows Forms menu classes. Each MenuItem raises
    ''' Click, and a Handles clause binds to that event through the item's WithEvents field.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Images in an ImageList are reached by index or key. A control that points to an image by
    ''' index shows whatever sits at that position, so reordering the entries changes which picture
    ''' appears.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The C1CommandHolder owns the C1Command objects on this form. C1CommandLink entries then
    ''' place those commands on bars such as C1ToolBar1, so each action is defined once even when it
    ''' is reachable from several places.
    ''' </summary>
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label

    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents Label13 As System.Windows.Forms.Label

    ''' <summary>
    ''' Dim at class level makes this a private instance field, and it is Nothing until assigned.
    ''' </summary>
    Dim oGLOBAL_QUOTE As globalClass
    ''' <summary>
    ''' DataSet_tbQuoteGrid21 is Public and not declared WithEvents, so no Handles clause can bind
    ''' to its events. Any code holding a frmQuote reference can replace it, and it is Nothing until
    ''' something assigns it.
    ''' </summary>
    Public DataSet_tbQuoteGrid21 As System.Data.DataSet
    ''' <summary>
    ''' Point is a structure, so the drag points start at (0, 0) rather than Nothing, and the Long
    ''' row fields start at 0.
    ''' </summary>
    Private _ptStartDrag As Point
    ''' <summary>
    ''' _dragRow is a 64-bit Long. Passing it to an Integer-indexed member, such as a DataTable's
    ''' Rows collection, needs a narrowing conversion, and CInt throws OverflowException for any
    ''' value outside the Integer range.
    ''' </summary>
    Private _dragRow As Long
    Private _ptEndDrag As Point

    ''' <summary>
    ''' Other forms can read and set these Public Shared members without a frmQuote instance. They
    ''' keep their values after the form closes until something resets them.
    ''' </summary>
    Public Shared bDIRTY As Boolean
    ''' <summary>
    ''' Because bSUCCESS is Shared, a value set during one form's lifetime is still there when the
    ''' next form opens. A caller that checks it after showing a new form must clear it first, or a
    ''' True left over from an earlier run is read as the current result.
    ''' </summary>
    Public Shared bSUCCESS As Boolean
    ''' <summary>
    ''' nQuote_ClientId is a 64-bit Long while nQuoteIdx is a 32-bit Integer. Copying the first into
    ''' the second needs a conversion that throws OverflowException above 2147483647, for example
    ''' when the client id is 3000000000.
    ''' </summary>
    Public Shared nQuote_ClientId As Long
    Public Shared nQuoteIdx As Integer
    ''' <summary>
    ''' tmpPATH is a Shared String that stays Nothing until something sets it. Because
    ''' System.IO.Path is imported, its members such as Combine or GetFileName can be called here
    ''' without the Path prefix when building or splitting this value.
    ''' </summary>
    Public Shared tmpPATH As String

    ''' <summary>
    ''' Every line item value is held as a String, including price, cost, quantity, tax rate,
    ''' weights and dates. Readers must parse it and handle an empty or Nothing value before doing
    ''' arithmetic. Because these are Shared, only one item's values exist at a time across all open
    ''' forms.
    ''' </summary>
    Public Shared sInvQuote_ItemNum As String
    Public Shared sInvQuote_ItemNum2 As String
    Public Shared sInvQuote_Pics As String
    ''' <summary>
    ''' sInvQuote_Id holds an identifier as text. Matching it against a numeric key needs a parse
    ''' first, and Integer.Parse throws on an empty or Nothing value.
    ''' </summary>
    Public Shared sInvQuote_Id As String

    ''' <summary>
    ''' This Shared DataTable starts as Nothing. Code reading it must check that it has been
    ''' assigned, and every open quote form sees the same table.
    ''' </summary>
    Public Shared dtIMGSRC As System.Data.DataTable

    ''' <summary>
    ''' nStart is Private Shared, so only code inside frmQuote can read it, but every instance of
    ''' the form shares the one value. Two quote forms open at once therefore overwrite each other's
    ''' setting.
    ''' </summary>
    Private Shared nStart As Integer
    ''' <summary>
    ''' bSAVE_cust, bSAVE_inv and bUSETEMPLATE start as False, the Boolean default. Being Shared,
    ''' they keep their last value across form instances until code resets them, so a new form can
    ''' start with a flag left set by an earlier one.
    ''' </summary>
    Private Shared bSAVE_cust As Boolean
    Private Shared bSAVE_inv As Boolean
    Private Shared bUSETEMPLATE As Boolean

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region
End Class
