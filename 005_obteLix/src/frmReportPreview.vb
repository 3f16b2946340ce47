' Declares the state and components of a report preview form: a print preview control with its
' toolbar buttons, a tree view, two buttons, a splitter, a panel, a label, a page setup dialog and
' several C1Report components, plus fields for chart highlighting and report data. Instance fields
' hold state that belongs to one open window, while Shared fields hold DataSets, flags and report
' values that every instance of the form sees and that outlive any single window. The designer
' fields have no initializers, so they stay Nothing until the constructor's InitializeComponent
' call assigns them. Dispose releases the designer's component container only on an explicit
' dispose.
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1PrintDocument
Imports System.Data
Imports System.Collections
Imports System.Collections.CollectionBase
Imports System.Security
Imports System.Security.Permissions
Imports C1.Win.C1PrintPreview
Imports C1.Win.C1Chart 
Imports VB = Microsoft.VisualBasic

Partial Public Class frmReportPreview
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' Each instance field starts with a fixed value (False, -1, Color.Empty, Nothing or an empty
    ''' string), so code that reads one before any assignment gets a known value.
    ''' </summary>
    Private inMouseMove As Boolean = False
    ''' <summary>
    ''' When compared with a real zero-based index, -1 never matches, so the first comparison
    ''' against an actual series or point always differs.
    ''' </summary>
    Private oldSeries As Integer = -1
    Private oldPoint As Integer = -1
    ''' <summary>
    ''' Color.Empty is not equal to any named or ARGB color, Transparent included, so it can be told
    ''' apart from a real color saved here.
    ''' </summary>
    Private objectBackColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private highlightedObjectStyle As C1.Win.C1Chart.Style = Nothing
    Private highlightedObject As Object = Nothing
    Private labName As String = ""
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned; calling Add or Count on it first
    ''' would throw a NullReferenceException.
    ''' </summary>
    Private m_Reports As System.Collections.ArrayList

    ''' <summary>
    ''' Created once, when the class is first used, and shared by every instance of the form, so any
    ''' state inside it persists between openings of the form.
    ''' </summary>
    Private Shared oReportView As New globalClass
    ''' <summary>
    ''' Public Shared members can be read or set from anywhere without a form instance, and their
    ''' values carry over to later instances until they are reassigned.
    ''' </summary>
    Public Shared bTOTALSHOW As Boolean
    Private Shared bDOUBLECLICK_TREE As Boolean = False
    ''' <summary>
    ''' These Shared DataSets start as Nothing, and each one is a single object seen by all
    ''' instances of the form; whatever was last assigned stays in place for the next instance
    ''' unless it is replaced.
    ''' </summary>
    Private Shared ds_report_Wanted As DataSet
    Private Shared ds_report_History As DataSet
    Private Shared ds_report_Quote As DataSet
    Private Shared ds_report_refQuoteTemplate As DataSet
    Private Shared ds_report_InvByCat As DataSet
    Private Shared ds_report_CustLabels As DataSet
    Private Shared ds_report_Lookup_Categories As DataSet
    Private Shared ds_report_SalesLead As DataSet
    Private Shared ds_report_refUserDefined As DataSet
    Private Shared ds_report_InvCosts As DataSet
    Private Shared ds_report_CustContactType As DataSet
    Private Shared ds_report_CustByCity As DataSet
    Private Shared ds_report_QuoteRecentActivity As DataSet
    Private Shared ds_report_SalesForecast As DataSet
    Private Shared ds_report_SalesActivity As DataSet
    Private Shared ds_report_SalesSummary As DataSet
    Private Shared ds_report_QuoteRecentAct_ByItem As DataSet
    ''' <summary>
    ''' Initialized so these strings are never Nothing before their first assignment, which lets
    ''' comparisons and concatenations run without a null check.
    ''' </summary>
    Public Shared sReportName As String = ""
    Public Shared sAttachFile As String = ""
    Public Shared sReport_CustId As Long = 0
    Public Shared sCustViewHistory As String = ""

    ''' <summary>
    ''' These Private Shared flags start False, but because they are Shared, a new form sees
    ''' whatever value an earlier instance left unless it resets them.
    ''' </summary>
    Private Shared bONCLOSE As Boolean = False
    Private Shared bEXISTS As Boolean = False
    Private Shared bPROCESS_TREE_REPORTS As Boolean = False

    ''' <summary>
    ''' Declared without an initializer, so it is Nothing until some code assigns it.
    ''' </summary>
    Public Shared bACTION As String

    ''' <summary>
    ''' MyBase.New must be the first statement in a Visual Basic constructor; InitializeComponent
    ''' then creates the designer controls, so no control field may be touched before that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called explicitly; when it is called from a
        ' finalizer it is False, and the managed components must not be touched because they may
        ' already be finalized.
        If disposing Then
            ' components has no initializer and may still be Nothing, so it is checked before
            ' Dispose is called on it.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Called whether disposing is True or False, so the base Form can release its window
        ' handle and its own resources in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach with a Handles clause; assigning a new object to one
    ''' of these fields detaches those handlers from the old object and attaches them to the new
    ''' one.
    ''' </summary>
    Friend WithEvents c1pBtnSeparator6 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator2 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseHand1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseZoom1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnPageSetup1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseZoomOut1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnMouseSelect1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFindText1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFilePrint1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator3 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoFirst1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoPrev1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoNext1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnGoLast1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator4 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHistoryPrev1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHistoryNext1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewFullPage1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnReflow1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewActualSize1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewPageWidth1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFileSave1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnSeparator5 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewTwoPages1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnViewFourPages1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnFileOpen1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnShowNavigationBar1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    ''' <summary>
    ''' Each C1Report field is a separate component with its own settings; the print preview control
    ''' and these reports, like the toolbar buttons, are Nothing until InitializeComponent assigns
    ''' them.
    ''' </summary>
    Friend WithEvents C1PrintPreview1 As C1.Win.C1PrintPreview.C1PrintPreview
    Friend WithEvents C1Report16 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report15 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report14 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report12 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report11 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report10 As C1.Win.C1Report.C1Report
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents C1Report1 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report9 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report7 As C1.Win.C1Report.C1Report
    Friend WithEvents cmdViewReport As System.Windows.Forms.Button
    Friend WithEvents treeReportViewer As System.Windows.Forms.TreeView
    Friend WithEvents c1pBtnStop1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents C1Report6 As C1.Win.C1Report.C1Report
    Friend WithEvents c1pBtnZoomOut1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents C1Report2 As C1.Win.C1Report.C1Report
    Friend WithEvents c1pBtnSeparator1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents C1Report3 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report4 As C1.Win.C1Report.C1Report
    Friend WithEvents c1pBtnDocInfo1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents C1Report5 As C1.Win.C1Report.C1Report
    Friend WithEvents c1pBtnZoomIn1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton33 As C1.Win.C1PrintPreview.PreviewToolBarButton
    ''' <summary>
    ''' PageSetupDialog.ShowDialog throws an ArgumentException unless its Document, PageSettings or
    ''' PrinterSettings has been set first.
    ''' </summary>
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PreviewToolBarButton1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton2 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton3 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton4 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton5 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton6 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton7 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton8 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton9 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton10 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton32 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton31 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton11 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton30 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton12 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents PreviewToolBarButton13 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton29 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton28 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton27 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton26 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton25 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton24 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton23 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton22 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton21 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton20 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton19 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton18 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton17 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton14 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton16 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents PreviewToolBarButton15 As C1.Win.C1PrintPreview.PreviewToolBarButton
#End Region

End Class
