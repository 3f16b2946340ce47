' Declares the controls, data-access components and state fields of a Windows Forms form. The
' standard form, tree, list, grid, combo and picture controls, together with the Advantage
' provider connection, commands and data adapters, are all WithEvents fields, so event handlers
' elsewhere in the class can bind to them with Handles clauses. Separate DataSet fields hold data
' at instance level, and a group of Shared fields holds values that every instance of the form
' shares. Option Strict Off lets code in this file use late binding and implicit narrowing
' conversions without a compile error.
Option Strict Off
Option Explicit On

Imports Crownwood.DotNetMagic.Controls
Imports Crownwood.DotNetMagic.Common
Imports System.Windows.Forms.CheckBox
Imports System.Windows.Forms.Button
Imports System.Windows.Forms.ComboBox
Imports System.Windows.Forms.RadioButton
Imports System.Windows.Forms.TextBox
Imports C1.Win.C1List
Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1FlexGrid
Imports C1.C1Report
Imports System.Data.Odbc
Imports Advantage.Data.Provider
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop.Outlook


Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Declaring a control WithEvents means that assigning a new object to the field unhooks
    ''' Handles-bound handlers from the old object and hooks them to the new one. Friend access
    ''' makes each control reachable from any code in the same assembly, not just from this form.
    ''' </summary>
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents cboContact_SalesPerson As C1.Win.C1List.C1Combo
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtResults1 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDefined14 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined13 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined12 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined11 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined10 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined9 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined8 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined7 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined6 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined5 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined4 As System.Windows.Forms.Label
    Friend WithEvents txtUserDefined14 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined13 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined12 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined11 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined10 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined9 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined8 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined7 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined6 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined5 As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDefined4 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDefined3 As System.Windows.Forms.Label
    Friend WithEvents txtUserDefined3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These AdsCommand objects are separate from the data adapters below, and nothing in this file
    ''' links any command to an adapter or to a connection. Any link has to be made in code before a
    ''' command is executed.
    ''' </summary>
    Friend WithEvents adsSelectCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsDeleteCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsUpdateCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents cboContact_LeadSource As C1.Win.C1List.C1Combo
    Friend WithEvents txtContactStage2 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents pictHistoryAdd As System.Windows.Forms.PictureBox
    Friend WithEvents pictWebsiteSelect As System.Windows.Forms.PictureBox
    Friend WithEvents pictHistoryView As System.Windows.Forms.PictureBox
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents label_Website As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboContactStatus As C1.Win.C1List.C1Combo
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents label_Country As System.Windows.Forms.Label
    Friend WithEvents label_Zip As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents label_State As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents label_City As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents label_Address2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' An ADO.NET data adapter moves rows between a DataSet and the database with Fill and Update.
    ''' Update needs matching insert, update or delete commands for the row states it meets.
    ''' </summary>
    Friend WithEvents AdsDataAdapter1 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents pictAddressMaintain As System.Windows.Forms.PictureBox
    Friend WithEvents pictListInventory As System.Windows.Forms.PictureBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents label_Address1 As System.Windows.Forms.Label
    Friend WithEvents lstOwnedInventory As System.Windows.Forms.ListBox
    Friend WithEvents label_Pager As System.Windows.Forms.Label
    Friend WithEvents treeCustomer As System.Windows.Forms.TreeView
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents lstHistory As System.Windows.Forms.ListView
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtClientId As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents label_Fax As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents label_PhoneMobile As System.Windows.Forms.Label
    Friend WithEvents lblWebsite As System.Windows.Forms.Label
    Friend WithEvents C1Sizer_Cust As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents label_PhoneOther As System.Windows.Forms.Label
    Friend WithEvents cboCompany As C1.Win.C1List.C1Combo
    Friend WithEvents C1cboCustGrouping As C1.Win.C1List.C1Combo
    Friend WithEvents pictGroupingFind As System.Windows.Forms.PictureBox
    Friend WithEvents C1True_FlexActivity As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents OleDbSelectCommand3 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents txtLastContactDate2 As System.Windows.Forms.TextBox
    Friend WithEvents pictHistoryUndo As System.Windows.Forms.PictureBox
    Friend WithEvents cmdQuickAdd As System.Windows.Forms.Button
    Friend WithEvents C1cboAddActivity_Type As C1.Win.C1List.C1Combo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Friend WithEvents Time_QuickAdd_Reminder As System.Windows.Forms.DateTimePicker
    Friend WithEvents Date_QuickAdd_Remind As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtContactStatus2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_QuickAdd_Subject As System.Windows.Forms.TextBox
    Friend WithEvents OleDbDataAdapter_HistoryType As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents txt_QuickAdd_Details As System.Windows.Forms.TextBox
    Friend WithEvents chk_HideActivityArea As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ActivityAddCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustActive As System.Windows.Forms.CheckBox
    Friend WithEvents pictCompanyDelete As System.Windows.Forms.PictureBox
    Friend WithEvents pictGroupingDelete As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pict_Add_Documents As System.Windows.Forms.PictureBox
    Friend WithEvents lstCustFiles As System.Windows.Forms.ListView
    ''' <summary>
    ''' This insert command belongs with the select, delete and update commands declared above, even
    ''' though it is declared apart from them.
    ''' </summary>
    Friend WithEvents adsInsertCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents pict_Delete_Documents As System.Windows.Forms.PictureBox
    Friend WithEvents C1TrueDBDropdown_CustHistory As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents cboContactType As C1.Win.C1List.C1Combo
    Friend WithEvents label_Grouping As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents label_Email As System.Windows.Forms.Label
    Friend WithEvents OleDbDataAdapter_CustActivity As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents label_ContactType As System.Windows.Forms.Label
    Friend WithEvents pictEmailSelect As System.Windows.Forms.PictureBox
    Friend WithEvents pictEmailAdd As System.Windows.Forms.PictureBox
    Friend WithEvents pictEmailDelete As System.Windows.Forms.PictureBox
    Friend WithEvents pictEmailMaintain As System.Windows.Forms.PictureBox
    Friend WithEvents label_LastContact As System.Windows.Forms.Label
    Friend WithEvents txtLastContactDate As System.Windows.Forms.TextBox
    Friend WithEvents chkBilling As System.Windows.Forms.CheckBox
    Friend WithEvents cboContactStage As C1.Win.C1List.C1Combo
    Friend WithEvents panel_Cover As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents txtContact_SalesPerson2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Advantage commands and adapters can only reach the database through an AdsConnection. This
    ''' one is just declared here, so its connection string and open state are set elsewhere.
    ''' </summary>
    Friend WithEvents AdsConnection2 As Advantage.Data.Provider.AdsConnection
    Friend WithEvents label_ShipLine1 As System.Windows.Forms.Label
    Friend WithEvents label_LeadSource As System.Windows.Forms.Label
    Friend WithEvents label_ShipLine2 As System.Windows.Forms.Label
    Friend WithEvents label_ShipCity As System.Windows.Forms.Label
    Friend WithEvents label_ShipState As System.Windows.Forms.Label
    Friend WithEvents label_ShipPostalCode As System.Windows.Forms.Label
    Friend WithEvents label_ShipCountry As System.Windows.Forms.Label
    Friend WithEvents txtShipAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtShipAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtShipCity As System.Windows.Forms.TextBox
    Friend WithEvents txtContact_LeadSource2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrouping1 As System.Windows.Forms.TextBox
    Friend WithEvents label_SalesPerson As System.Windows.Forms.Label
    Friend WithEvents C1cboShipState As C1.Win.C1List.C1Combo
    Friend WithEvents txtShipCountry As System.Windows.Forms.TextBox
    Friend WithEvents chkShipping As System.Windows.Forms.CheckBox
    Friend WithEvents txtUserDefined2 As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDefined2 As System.Windows.Forms.Label
    Friend WithEvents lblUserDefined1 As System.Windows.Forms.Label
    Friend WithEvents txtUserDefined1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany1 As System.Windows.Forms.TextBox
    Friend WithEvents pictUD1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtContactType2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPager As System.Windows.Forms.TextBox
    Friend WithEvents label_Status As System.Windows.Forms.Label
    Friend WithEvents pictUD2 As System.Windows.Forms.PictureBox
    Friend WithEvents label_RefNum As System.Windows.Forms.Label
    Friend WithEvents txtRefNum As System.Windows.Forms.TextBox
    Friend WithEvents pictRefNum As System.Windows.Forms.PictureBox
    Friend WithEvents label_NextContact As System.Windows.Forms.Label
    ''' <summary>
    ''' Each DateTimePicker always holds a DateTime value, while the TextBox beside it can be left
    ''' blank. The text fields are therefore the only place where an empty date can be shown.
    ''' </summary>
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtNextContactDate As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDateTimePicker3 As System.Windows.Forms.TextBox
    Friend WithEvents pictNextContact_Calendar As System.Windows.Forms.PictureBox
    Friend WithEvents label_Stage As System.Windows.Forms.Label
    ''' <summary>
    ''' This field is Private, unlike the Friend controls, so only code inside this form can reach
    ''' the sorter instance.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
#End Region

#Region " Declarations "

    ''' <summary>
    ''' A class-level Dim is Private, so only this form can use this DataSet. It stays Nothing until
    ''' something assigns it.
    ''' </summary>
    Dim DataSet_Cust461 As DataSet
    ''' <summary>
    ''' Public instance DataSets can be read or replaced by any code holding a reference to the
    ''' form. Code that uses them has to allow for them still being Nothing.
    ''' </summary>
    Public DS_tmpCUST As DataSet
    Public DataSet_CustActivity1 As DataSet
    Dim Ref_QuoteHistoryType1 As DataSet

    ''' <summary>
    ''' Being Shared, this one flag is seen by every instance of the form and by any caller, even
    ''' when no form exists. It starts as False.
    ''' </summary>
    Public Shared bCLEAR As Boolean

    ''' <summary>
    ''' This field is private to each form instance and stays Nothing until assigned.
    ''' </summary>
    Private dsOffline As DataSet

    ''' <summary>
    ''' These strings start as Nothing, not as empty strings, so comparing or concatenating them
    ''' before they are assigned uses Nothing semantics.
    ''' </summary>
    Private sType As String
    Private sFileName As String


    ''' <summary>
    ''' This Public Shared string lets any code set or read a value without holding a form instance.
    ''' It keeps its value across form instances for as long as the application domain lives.
    ''' </summary>
    Public Shared sCustSearch_TEXT As String

    ''' <summary>
    ''' One DataTable object is shared by all form instances. Rows added or removed through one
    ''' instance show up in every other, and the table outlives any single form.
    ''' </summary>
    Public Shared _dtCustHistory As DataTable

    ''' <summary>
    ''' A Shared field declared without an access modifier is Private, so only this class can use
    ''' this counter. It starts at zero and keeps its value between form instances.
    ''' </summary>
    Shared nStart As Integer

#End Region

    ''' <summary>
    ''' This field is also Private and Shared, starts at zero, and is not reset when a new form is
    ''' created unless code does it.
    ''' </summary>
    Shared nRecords As Integer

    ''' <summary>
    ''' This string is Private Shared and starts as Nothing. Its value carries over from one form
    ''' instance to the next.
    ''' </summary>
    Shared sLookup_itemText As String

    ''' <summary>
    ''' Non-visual components can be added to this container so they are disposed together with it.
    ''' It stays Nothing until something creates it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
