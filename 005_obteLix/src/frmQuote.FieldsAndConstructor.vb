' Declares the quote form's state, plus its constructor and disposal. Most fields are Shared, so
' every open frmQuote instance reads and writes the same values, while a few flags near the end
' belong to each instance. The text fields under the inventory lookup heading hold their values as
' strings.
Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

#Region "Class Variables - Declarations"
    Public Shared oCONN As String = ""

    Public Shared bLOAD, bBLANK, bENTER_KEY, bTAB_KEY As Boolean
    Public Shared bTEMPLATE_CHANGE, bSHIP_UPDATE, bEDIT As Boolean
    Public Shared nCustTax As Double
    Public Shared sAPP_USER_PATH As String = ""
    Public Shared bREV As Boolean
    Public Shared bREV_NUMBER As String = ""
    Public Shared bACTION As String = ""
    Public Shared nQuoteId As String = ""
    ''' <summary>
    ''' sFolderFunction is per-instance and has no initializer, so it is Nothing until assigned,
    ''' unlike the Shared strings that start as "".
    ''' </summary>
    Public sFolderFunction As String
    Public Shared gCUR_ROW As Integer = 0
    Public Shared gPATH As String = ""
    Public Shared bEMBEDLOGO As Integer = 1
    Public Shared sEmbedLogo As String = ""


    'inventory lookup
    Public Shared sInvQuote_ItemNum_Misc As String = ""
    Public Shared sInvQuote_ItemNum_Misc2 As String = ""
    Public Shared sInvQuote_Description As String = ""
    Public Shared sInvQuote_Price As String = ""
    Public Shared sInvQuote_Cost As String = ""
    Public Shared sInvQuote_Detail As String = ""
    Public Shared sInvQuote_TaxRate As String = ""
    Public Shared sInvQuote_ShipCost As String = ""
    Public Shared sInvQuote_ShipEdit As String = ""
    Public Shared sInvQuote_UnitWeight As String = ""
    Public Shared sInvQuote_ExtWeight As String = ""
    Public Shared sInvQuote_PriceMod As String = ""
    Public Shared sInvQuote_ExtendPrice As String = ""
    Public Shared sInvQuote_Status As String = ""
    Public Shared sInvQuote_CloseDate As String = ""
    Public Shared sInvQuote_ProjClosePercent As String = ""
    Public Shared sLastUpdatedBy As String = ""
    Public Shared sInvQuote_Model As String = ""
    Public Shared sInvQuote_SerNum As String = ""
    Public Shared sInvQuote_Quantity As String = ""
    Public Shared sInvQuote_VendorPartNo As String = ""
    Public Shared sInvQuote_Vendor As String = ""
    Public Shared sInvQuote_ManufPartNo As String = ""
    Public Shared sInvQuote_Manuf As String = ""
    Public Shared sInvQuote_PONum As String = ""
    Public Shared sInvQuote_OrderDate As String = ""
    Public Shared sInvQuote_bTax As String = ""
    ''' <summary>
    ''' sInvQuote_TaxCode and sInvQuote_Grp have no initializer, so they start as Nothing rather
    ''' than an empty string.
    ''' </summary>
    Public Shared sInvQuote_TaxCode As String
    Public Shared sInvQuote_Grp As String
    ''' <summary>
    ''' gList starts as Nothing and must be given an ArrayList before use.
    ''' </summary>
    Public Shared gList As ArrayList
    Public Shared bQUOTE_OPEN_ID2 As String = ""
    'main window object
    Public Shared frm As frmMain = New frmMain()
    Public _dragRelease As Long = -1
    Public bDRAG_DROP As Boolean = False
    Public bQUOTE_OPEN_INVOICE As Integer = 0
    Public bQUOTE_OPEN_PURCHORDER As Integer = 0
    Public bOTHER_KEY As Boolean = False
    Public bCHANGE_TAX As Boolean = False
    Public bSHIP_CALCULATE As Boolean = False


#End Region

    ''' <summary>
    ''' MyBase.New runs first so the Form base exists before InitializeComponent builds the
    ''' controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, which excludes the
        ' finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs last, after this form's own components are released.
        MyBase.Dispose(disposing)
    End Sub

End Class
