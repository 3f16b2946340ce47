' Declares the state of an administration settings form: the WinForms controls that make up its
' tabbed layout, an Advantage Database Server connection with its data adapters, and the datasets
' and values its logic works on. Controls are held in Friend WithEvents fields, so any handler
' bound with a Handles clause follows the field whenever a control is assigned to it. The load
' flag and the combo references belong to each form instance. The data, email, lookup and adapter
' fields are Shared, so every instance of the form reads and writes the same values, and those
' values persist after a form closes.
Imports DevPower

Imports Advantage.Data.Provider
Imports System.Drawing.Printing
Imports System.GC
Imports System.IO.Path
Imports Microsoft.Win32
Imports System.Xml.Serialization

Imports INIFileInteropVB.INIFile

Imports VB = Microsoft.VisualBasic

Imports System.Security.Cryptography

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because each control field is declared WithEvents, assigning a different control to it
    ''' detaches Handles-bound handlers from the old control and attaches them to the new one.
    ''' Friend lets other code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' rdoPriceBELSATEC is a RadioButton, so checking it unchecks any other RadioButton that shares
    ''' its parent container.
    ''' </summary>
    Friend WithEvents rdoPriceBELSATEC As System.Windows.Forms.RadioButton
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdQuoteBrowse As System.Windows.Forms.Button
    Friend WithEvents pictQuoteLogo As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents txtOfflineRows As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailUser As System.Windows.Forms.TextBox
    ''' <summary>
    ''' grdUserAdmin is the older System.Windows.Forms.DataGrid, not DataGridView. It shows whatever
    ''' its DataSource and DataMember point at, such as a table in one of the DataSet fields below.
    ''' </summary>
    Friend WithEvents grdUserAdmin As System.Windows.Forms.DataGrid
    Friend WithEvents txtSMTP As System.Windows.Forms.TextBox
    Friend WithEvents txtPOP As System.Windows.Forms.TextBox
    Friend WithEvents txtNetworkPath As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' optOnline and optOffline are RadioButtons. If both sit in the same container, at most one of
    ''' them can be checked at a time.
    ''' </summary>
    Friend WithEvents optOnline As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkMiscQuote_ShowTotal As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkMiscQuote_AttachPDF As System.Windows.Forms.CheckBox
    Friend WithEvents optOffline As System.Windows.Forms.RadioButton
    Friend WithEvents txtFreight1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFreight2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFreight3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The three optInventory buttons behave as one exclusive choice only if they share a parent
    ''' container. optCustomer1 to optCustomer3 follow the same rule.
    ''' </summary>
    Friend WithEvents optInventory3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtFreight4 As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cboEmailProfiles As System.Windows.Forms.ComboBox
    Friend WithEvents pictEmailProfileAdd As System.Windows.Forms.PictureBox
    Friend WithEvents pictEmailProfileDelete As System.Windows.Forms.PictureBox
    Friend WithEvents optInventory2 As System.Windows.Forms.RadioButton
    Friend WithEvents pictEmailProfileEdit As System.Windows.Forms.PictureBox
    Friend WithEvents txtEmail_From As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents chkMiscQuote_CalendarReminder As System.Windows.Forms.CheckBox
    Friend WithEvents txtCalendarReminder As System.Windows.Forms.TextBox
    Friend WithEvents lblReminderText1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblReminderText2 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtEmailUser_Pop3 As System.Windows.Forms.TextBox
    Friend WithEvents optInventory1 As System.Windows.Forms.RadioButton
    Friend WithEvents txtEmailPassword_POP3 As System.Windows.Forms.TextBox
    Friend WithEvents chkSecure As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeavePOP As System.Windows.Forms.CheckBox
    Friend WithEvents rdoEmail_BuiltIn As System.Windows.Forms.RadioButton
    Friend WithEvents grpEmailServerSettings As System.Windows.Forms.GroupBox
    Friend WithEvents rdoEmail_Outlook1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmail_Outlook2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdEmailProfileSave As System.Windows.Forms.Button
    Friend WithEvents cmdEmailTest As System.Windows.Forms.Button
    ''' <summary>
    ''' rdoEmailDefaultView_Html and rdoEmailDefaultView_Text are CheckBoxes despite their prefix.
    ''' WinForms does not make CheckBoxes exclusive, so both can be checked at once, or neither.
    ''' </summary>
    Friend WithEvents rdoEmailDefaultView_Html As System.Windows.Forms.CheckBox
    Friend WithEvents rdoEmailDefaultView_Text As System.Windows.Forms.CheckBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents optCustomer3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtQuote_CostPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtLogo_Width As System.Windows.Forms.TextBox
    Friend WithEvents txtLogo_Height As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents optCustomer2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    ''' <summary>
    ''' AdsConnection2 is an Advantage Data Provider connection. An ADO.NET data adapter that runs
    ''' against a closed connection opens it for the call and closes it again. If the connection is
    ''' already open, it is left open.
    ''' </summary>
    Friend WithEvents AdsConnection2 As Advantage.Data.Provider.AdsConnection
    ''' <summary>
    ''' rdoDB_Local, rdoDB_Remote and rdoDB_Internet are three RadioButtons. When they share a
    ''' container, exactly one stays checked once the user has picked any of them.
    ''' </summary>
    Friend WithEvents rdoDB_Local As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDB_Remote As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDB_Internet As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' AdsDataAdapter1 is an instance field, unlike daLookup and da2. Each form therefore gets its
    ''' own adapter.
    ''' </summary>
    Friend WithEvents AdsDataAdapter1 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents label_DBOnline As System.Windows.Forms.Label
    Friend WithEvents optCustomer1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCustAdmin_Ascend As System.Windows.Forms.RadioButton
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents rdoCustAdmin_Descend As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInvAdmin_Ascend As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInvAdmin_Descend As System.Windows.Forms.RadioButton
    Friend WithEvents chkAutoRefresh_INV As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoRefresh_CUST As System.Windows.Forms.CheckBox
    Friend WithEvents chkMiscQuote_Tax As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents pictCopyTemplateInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblRemoteServer As System.Windows.Forms.Label
    Friend WithEvents txtNetworkRemoteServer As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' daLookup is both Shared and WithEvents. Every form instance uses the same adapter object,
    ''' and it stays referenced after any form closes.
    ''' </summary>
    Friend Shared WithEvents daLookup As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtQuoteWebsite As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteEmail As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtQuoteFax As System.Windows.Forms.TextBox
    Friend WithEvents txtQuotePhone As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteZip As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtQuoteState As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtQuoteCompany As System.Windows.Forms.TextBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' da2 is also a Shared adapter. A reassignment made by one form instance is seen by all
    ''' others.
    ''' </summary>
    Friend Shared WithEvents da2 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents txtquoteHeader As System.Windows.Forms.TextBox
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents txtquoteFooter As System.Windows.Forms.TextBox
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtquoteSignature As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtQuoteCity As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    ''' <summary>
    ''' ToolTip1 is a component rather than a control. Each tip is attached to a control through the
    ''' ToolTip, not set on the control itself.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' OpenFileDialog1 only returns a path. The chosen file is opened or loaded by whatever code
    ''' reads its FileName after ShowDialog returns OK.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button

#Region " Load "
    ''' <summary>
    ''' bLOAD is an instance field, so it starts as False for every new form, unlike the Shared
    ''' fields below that keep their values.
    ''' </summary>
    Private bLOAD As Boolean
    ' *********************************************************************************************************************************
    ' *********************************************************************************************************************************
    ' ***************************** SUPPORT ROUTINES BEGIN *** DO NOT TOUCH ***********************************************************
    ' *********************************************************************************************************************************
    ' *********************************************************************************************************************************
    Private ds_refCustCat As DataSet

    ''' <summary>
    ''' ds_refInvCat2 is also a per-instance DataSet that starts as Nothing.
    ''' </summary>
    Private ds_refInvCat2 As DataSet
#End Region

    ''' <summary>
    ''' MyCombo and MyCombo2 are not WithEvents, so a Handles clause cannot bind to them. Any
    ''' handler must be attached with AddHandler.
    ''' </summary>
    Private MyCombo As ComboBox
    Private MyCombo2 As ComboBox

    '*********************
    ' DATA
    '*********************
    Private Shared nRecords As Integer


    ''' <summary>
    ''' dsGrid, dsChanges and dsChangesPriceMods are Shared. A second open instance of the form
    ''' works on the same DataSet objects, and their rows remain after the form is closed.
    ''' </summary>
    Private Shared dsGrid As DataSet
    Private Shared dsChanges As DataSet
    Private Shared dsChangesPriceMods As DataSet
    ''' <summary>
    ''' dataSetHasChanges is a Shared Boolean that starts as False. Once set, it stays set across
    ''' form instances until code resets it.
    ''' </summary>
    Private Shared dataSetHasChanges As Boolean

    '*********************
    'EMAIL
    '*********************
    Private Shared bEMAIL_PROFILE As String
    ''' <summary>
    ''' bEMBEDLOGO is an Integer, not a Boolean, despite its prefix. It starts at 0 and, being
    ''' Shared, keeps its last value between openings of the form.
    ''' </summary>
    Private Shared bEMBEDLOGO As Integer

    '*********************
    'LOOKUP LISTINGS
    '*********************
    Private Shared dsLookup As DataSet

    ''' <summary>
    ''' sLookup_itemText and sLookup_itemValue are Shared Strings that start as Nothing rather than
    ''' an empty string. Code that reads them before they are assigned must allow for that.
    ''' </summary>
    Private Shared sLookup_itemText As String
    ''' <summary>
    ''' sLookup_itemValue is separate from sLookup_itemText, so a lookup entry can keep a shown text
    ''' and a stored value that differ.
    ''' </summary>
    Private Shared sLookup_itemValue As String
    '*********************

    Private Shared DataSet_refQuotePriceMods As DataSet

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


#End Region

End Class
