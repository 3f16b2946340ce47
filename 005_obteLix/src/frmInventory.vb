' Declares the state of an inventory editing form: its Windows Forms and third-party controls, an
' Advantage data connection with adapters and commands, image buffers, and a set of search, owner
' and expense values. Option Explicit On makes any use of an undeclared variable a compile error.
' Every control field is Friend WithEvents, so a handler bound with a Handles clause follows the
' field when it is reassigned. Shared fields keep one value for the whole application rather than
' one per form instance, so two open copies of the form read and overwrite the same values.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook


Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports C1.C1Preview
Imports DevPower.Net.Ftp

Imports Advantage.Data.Provider
Imports Gravitybox.Schedule

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

#Region "VARIABLES"
    ''' <summary>
    ''' Friend fields are reachable from any code in the same assembly, not only from this form.
    ''' </summary>
    Friend WithEvents lstInventoryHistory As System.Windows.Forms.ListView
    Friend WithEvents pictureInvDescription As System.Windows.Forms.ComboBox
    Friend WithEvents txtInvNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtPictureCount As System.Windows.Forms.TextBox
    Friend WithEvents pictureInvList As System.Windows.Forms.ListBox
    Friend WithEvents pictAdd As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A RadioButton unchecks its siblings only within the same parent container, so these five act
    ''' as one choice only while they share a parent.
    ''' </summary>
    Friend WithEvents btnResize3 As System.Windows.Forms.RadioButton
    Friend WithEvents btnResize1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnResize2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnResize As System.Windows.Forms.RadioButton
    Friend WithEvents pictDelete As System.Windows.Forms.PictureBox
    Friend WithEvents btnResize4 As System.Windows.Forms.RadioButton
    Friend WithEvents pictRotate As System.Windows.Forms.PictureBox
    Friend WithEvents pictFlip As System.Windows.Forms.PictureBox
    Friend WithEvents pictSharpen As System.Windows.Forms.PictureBox
    Friend WithEvents pictRotate2 As System.Windows.Forms.PictureBox
    Friend WithEvents pictFlip2 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUndo As System.Windows.Forms.PictureBox
    Friend WithEvents pictGreyScale As System.Windows.Forms.PictureBox
    Friend WithEvents pictMaintain As System.Windows.Forms.PictureBox
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pictInvCatSearch As System.Windows.Forms.PictureBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents txtItemNum As System.Windows.Forms.TextBox
    Friend WithEvents pictItemNumFind As System.Windows.Forms.PictureBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtOldItemNum As System.Windows.Forms.TextBox
    Friend WithEvents pictOldItemFind As System.Windows.Forms.PictureBox
    Friend WithEvents pictureInvFilePath As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents pictureInventory As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Despite its name this is an Advantage AdsDataAdapter, not a SQL Server adapter.
    ''' </summary>
    Friend WithEvents SqlDataAdapter_refCustOwner As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents Label19 As System.Windows.Forms.Label
 
    Friend WithEvents txtInvId As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtId_Old As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents tabUD2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents txtOfflineStatus As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Once set on an adapter, Fill runs the select command and Update runs the insert, update or
    ''' delete command for each changed row according to its RowState.
    ''' </summary>
    Friend WithEvents adsUpdateCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsDeleteCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsInsertCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsSelectCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents AdsDataAdapter1 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtResults1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents label_Description As System.Windows.Forms.Label
    Friend WithEvents label_ItemNumber As System.Windows.Forms.Label
    Friend WithEvents panel_Cover_Inv As System.Windows.Forms.Panel
    ''' <summary>
    ''' Commands and adapters that share this connection can open it only when its connection string
    ''' is set before the first query.
    ''' </summary>
    Friend WithEvents AdsConnection1 As Advantage.Data.Provider.AdsConnection
    ''' <summary>
    ''' The four C1NumericEdit fields take numeric input, so price values come through their typed
    ''' value rather than as parsed text.
    ''' </summary>
    Friend WithEvents txtPrice_Recondition As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents txtPrice_GWC As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents txtPrice_New As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents txtPrice_AsIs As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents lblInv_Component_Cost As System.Windows.Forms.Label
    Friend WithEvents C1Spell1 As C1.Win.C1Spell.C1Spell
    Friend WithEvents HtmlEditorControl_InvDetail As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents Html_InvSpecs As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents txtInv_Condition2 As System.Windows.Forms.TextBox
    Friend WithEvents txtInv_Status2 As System.Windows.Forms.TextBox
    Friend WithEvents txtInv_CatName2 As System.Windows.Forms.TextBox
    Friend WithEvents txtInv_APType2 As System.Windows.Forms.TextBox
    Friend WithEvents txtInv_Location2 As System.Windows.Forms.TextBox
    Friend WithEvents tabInvMain2 As Crownwood.DotNetMagic.Controls.TabControl
    Friend WithEvents tabGeneral2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabDetail2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Friend WithEvents tabSpecs2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabComponents2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabCosts2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabPictures2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabNotes2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabHistory2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabAP2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents label_RefNum As System.Windows.Forms.Label
    ''' <summary>
    ''' The two DataSet fields are Nothing until assigned, and DS_tmpINV is Public, so code outside
    ''' the form can replace or read it.
    ''' </summary>
    Private Data_tbInventory11 As DataSet
    Public DS_tmpINV As DataSet

    ''' <summary>
    ''' This table is Nothing until assigned, so code that reads it before then gets a
    ''' NullReferenceException.
    ''' </summary>
    Private _dtInvComponents As DataTable


    ''' <summary>
    ''' The sorter is Nothing until created, and a ListView sorts only after a comparer is assigned
    ''' to its ListViewItemSorter property.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter

    ''' <summary>
    ''' Class-level Dim fields are Private. Each Bitmap holds GDI+ memory that is freed only when
    ''' Dispose runs or the finalizer collects it.
    ''' </summary>
    Dim undoImage As Drawing.Bitmap
    Dim origImage As Drawing.Bitmap

    ''' <summary>
    ''' Being Shared, these three strings are Nothing until first assigned and keep their last value
    ''' for every later instance of the form.
    ''' </summary>
    Private Shared sORDER_BY As String
    Private Shared sWHERE As String
    Private Shared sSQLInv_ORIG As String

    ''' <summary>
    ''' Public Shared, so other code can set this flag without a reference to a form instance. It
    ''' starts as False.
    ''' </summary>
    Public Shared bCLEAR As Boolean

    'MULTIPLE OWNERS
    Private gOwner As String 'MULTIPLE OWNERS
    ''' <summary>
    ''' These owner fields are per instance and start as Nothing, unlike the Shared fields around
    ''' them.
    ''' </summary>
    Private gOwnerId As String 'MULTIPLE OWNERS
    Private gOwnerSoldTo As String 'MULTIPLE OWNERS
    Private gOwnerSoldToId As String 'MULTIPLE OWNERS

    ''' <summary>
    ''' Public Shared strings can pass text between forms, because a writer and a later reader need
    ''' no shared form instance.
    ''' </summary>
    Public Shared sInvCatSearch_TEXT As String
    Public Shared gPICTURE_SELECTED_TEXT As String


    'EXPENSES
    Private Shared nExpenseTotal As Double
    ''' <summary>
    ''' nExpenseTotal and nStart are Shared, so they start at 0 and keep their values after a form
    ''' closes, until the application ends or code resets them.
    ''' </summary>
    Private Shared nStart As Integer


#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
