#Region " Imports "

Imports ADODB
Imports System.Data.OleDb
Imports eBay.SDK.Integration.File
Imports SHDocVw
Imports Interop
Imports eBay.SDK
Imports eBay.SDK.Call
Imports eBay.SDK.Mapper
Imports eBay.SDK.Model
Imports eBay.SDK.Util
Imports eBay.SDK.Plugin
Imports eBay.SDK.Schema

#End Region

#Region " Class - frmEbay "

''' <summary>
''' The main item form.
''' </summary>
''' <remarks></remarks>
Partial Public Class frmEbay
    Inherits System.Windows.Forms.Form

#Region " Declarations "

    ''' <summary>
    ''' Shared, so every open frmEbay uses the same globalClass instance. It is created once,
    ''' before the type is first used, and lives as long as the application domain.
    ''' </summary>
    Private Shared oEbay As globalClass = New globalClass
    ' Open the following item on load
    Private bOPEN_ITEM As String
    ' Selected pic into the ebay folder
    Private pictureEbayFilePath As String
    ' The item instance
    Private mItem As eBay.SDK.Model.Item.IItem
    ' The item details
    Private mItemData As eBay.SDK.Integration.IItemAppData
    ' From template id
    Private mFromTemlateId As Integer
    ' The minimum available reserve price
    Private mMinimumReservePrice As Decimal
    ' The selected picture box
    Private bPICTUREBOX_SELECTED As String
    ' Maximum number of pictures allowed
    Public Const MAX_ITEM_PICS As Integer = 12
    ' The new item template id
    Public Const NEW_ITEM_TEMPLATE_ITEM_ID As Integer = 1
    ' Tab keys
    Private Const KEY_DESCRIPTION As String = "Description"
    Private Const KEY_PICTURE As String = "Picture"
    Private Const KEY_ATTRIBUTES As String = "Attributes"
    ' To not load from the tabs when loading from preloader
    Private Shared bLOAD As Boolean = False
    ' Layout
    Private Shared ReadOnly ItemFormLayout As String = "ItemForm Layout"
    Private Shared ReadOnly ItemOEMLayout As String = "ItemForm OEM Layout"

    ''' <summary>
    ''' Designer container for non-visual components. It can stay Nothing, which is why Dispose
    ''' checks it before disposing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " Properties "


    ' The user id
    Private ReadOnly Property UserId() As Integer
        Get
            ' Read from the shared session on every access and never cached, so it follows
            ' whichever user globalClass.EBS holds at that moment. A Nothing EBS or AppUser
            ' raises a NullReferenceException here.
            Return globalClass.EBS.AppUser.AppUserId
        End Get
    End Property

    ' The environment id
    Private ReadOnly Property EnvId() As Integer
        Get
            ' Same rule as UserId: read live from globalClass.EBS each time, and a Nothing EBS
            ' or Environment raises a NullReferenceException.
            Return globalClass.EBS.Environment.AppEnvId
        End Get
    End Property

    ' Is the form in read only
    Private mReadOnly As Boolean

    ' The pane group collection
    Private mPaneGroup As ArrayList

    ' The close then new mode
    Private mSaveAndNew As Boolean

    ' The attribute type to retrieve, 
    Private mAttrType As ItemAttrType = ItemAttrType.None

    ' The selected category of the item
    Private mCategory As eBay.SDK.Model.ICategory = Nothing

    ' The selected 2nd. category of the item
    Private mCategory2 As eBay.SDK.Model.ICategory = Nothing

    ' The eBay related category attribute data
    Private mAttrMaster As eBay.SDK.Attributes.IAttributesMaster = Nothing

    ' The selling page object
    Private mSellingPage As eBay.SDK.Model.Catalog.IProductSellingPage = Nothing

    ' If the form is in the cache build mode
    Private mCacheBuildMode As Boolean = False

    ' Is the item a second chance item?
    Private ReadOnly Property IsSecondChanceItem() As Boolean
        Get
            ' Reads mItem directly, and the constructor leaves it Nothing, so calling this
            ' before an item is assigned raises a NullReferenceException rather than returning
            ' False.
            Return (Me.mItem.Type = eBay.SDK.Model.Item.ItemTypes.SecondChance)
        End Get
    End Property

#End Region


    ' Use these to turn off event code in a portions of design that automatically alter other field values
    Private Shared mToolCmd As Hashtable = New Hashtable

#Region " Constructor & Destructor "

    ''' <summary>
    ''' The default empty string means no item was passed in to open.
    ''' </summary>
    Public Sub New(Optional ByVal bSEL_ITEM As String = "")
        MyBase.New()
        ' These starting values are set before InitializeComponent, so handlers fired during
        ' control setup read defined values.
        Me.bOPEN_ITEM = ""
        Me.pictureEbayFilePath = ""
        Me.mItem = Nothing
        Me.mItemData = Nothing
        Me.mFromTemlateId = 0
        ' Stays zero until a minimum is loaded for the item.
        Me.mMinimumReservePrice = Decimal.Zero
        Me.bPICTUREBOX_SELECTED = ""
        mSaveAndNew = False

        InitializeComponent()
        ' Assigned only after InitializeComponent returns, so any handler that runs while the
        ' designer code sets up the controls still sees the empty string set above, never the
        ' requested item.
        bOPEN_ITEM = bSEL_ITEM
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' False when reached from the finalizer. The managed components are disposed only on
        ' an explicit Dispose call, because otherwise they may already have been finalized.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths, so the base form always releases its own window handle and
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' WithEvents lets Handles clauses attach their handlers when the designer code assigns
    ''' each control. Assigning a new object to one of these fields moves the handlers to it.
    ''' </summary>
    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
End Class

#End Region
