' Holds the customer form's instance and shared state: load, add, copy, filter and tree-update
' flags, record counters, cached DataSets for the combo-box lists, and the original activity SQL
' strings. The constructor builds the designer controls. Dispose commits any pending edit on the
' bound client-info row and saves the user's screen settings before the form's components are
' released.
#Region " Imports "

Imports System.Data.OleDb
Imports System.Data.DataRow
Imports System.ComponentModel
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Web.Mail
Imports System.DateTime
Imports System.Math
Imports System.Data.SqlClient

#End Region 'Imports

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region " COMMENT_PART_3: Windows Form Designer generated code "

#Region " ***Form Variables*** "
    ' COMMENT: MODULE LEVEL VARIABLES

    Private Shared bFlexCustHistory_COLUMNHEADER As Boolean = False

    Public bLOAD As Boolean = False
    Public nCustRecords_Total As Double = 0
    Public nCustRecords_Current As Double = 0

    Public bPROCESS_TREE_CLICKS As Boolean = True
    Public bUPDATE_TREE As Boolean = False
    Public dataSetHasChangesCust As Boolean = False
    Public currentCursor As Cursor = Cursor.Current
    ''' <summary>
    ''' Shared fields such as these flags belong to the class, not to one form, so every open
    ''' customer form reads and writes the same values.
    ''' </summary>
    Private Shared bADD As Boolean = False
    Private Shared bCOPY As Boolean = False
    Public bFILTER_CLEAR As Boolean = False

    ''' <summary>
    ''' Each shared DataSet is created once per class load and survives across form instances, so
    ''' list data filled into it stays until it is cleared.
    ''' </summary>
    Private Shared tmpDS_cboPrefix As DataSet = New DataSet
    'COMMENT: Prefix Control

    Private Shared tmpDS_cboStates As DataSet = New DataSet
    Private Shared tmpDS_cboStates2 As DataSet = New DataSet


    Private Shared tmpDS_cboContactMethod As DataSet = New DataSet
    Private Shared tmpDS_cboContactType As DataSet = New DataSet
    Private Shared tmpDS_cboContactStage As DataSet = New DataSet
    Private Shared tmpDS_cboContactStatus As DataSet = New DataSet
    Private Shared tmpDS_cboContactSalesPerson As DataSet = New DataSet
    Private Shared tmpDS_cboContactLeadSource As DataSet = New DataSet


    Private Shared tmpDS_cboCustGrouping As DataSet = New DataSet
    Private Shared tmpDS_cboCustCompany As DataSet = New DataSet


    ''' <summary>
    ''' Both strings start empty and, being Public Shared, can be read or set from outside the form
    ''' without an instance.
    ''' </summary>
    Public Shared tmpActivity_SQL_ORIG As String = ""
    Public Shared tmpActivityRecent_SQL_ORIG As String = ""

    Private Shared bCHANGE_Value_CustCompany As Boolean = False
    Private Shared bCHANGE_Value_CustGrouping As Boolean = False
    Private Shared bLOAD_Value_CustCompany As Boolean = False
    Private Shared bLOAD_Value_CustGrouping As Boolean = False

    Private _bIgnoreChange As Boolean = False
    Private _sSEL_Value_CustGrouping As String = ""
    Private _sSEL_Value_CustCompany As String = ""
    Public bTABUSERDEFINED_CLICK As Boolean = False

#End Region 'Form Variables

#Region " *Windows Form Designer generated code*  "
    ''' <summary>
    ''' InitializeComponent must run here before any control or binding is touched.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The commit and layout save run only when disposing is True, as does the components cleanup.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            ' The pending edit is committed into DataSet_Cust461 while the bound controls still
            ' exist, which is why this runs before the components are disposed below.
            Me.BindingContext _
                (DataSet_Cust461, "tbClientInfo").EndCurrentEdit()

            'SAVE USER's SCREEN CONFIGURATION
            SaveUserScreenSettings()
        End If

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        ' The base Dispose runs on both the disposing and the non-disposing path.
        MyBase.Dispose(disposing)

    End Sub

#End Region 'Windows Form Designer generated code

#End Region 'Windows Form Designer generated code

End Class
