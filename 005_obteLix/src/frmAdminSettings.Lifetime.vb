' Sets up the form's lifetime: the shared constructor runs once per type and creates the
' class-level Advantage adapters and datasets, clears the change flag and resets the email-profile
' and logo settings, while each instance constructor creates its two combo boxes and reference
' datasets before the designer builds the controls.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.common
Imports Advantage.data.provider
Imports VB = Microsoft.VisualBasic
Imports System.Xml.XPath

Imports Interop
Imports QBXMLRP2Lib


Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields are shared, so every open instance of the form works on the same adapters and
    ''' datasets.
    ''' </summary>
    Shared Sub New()
        da2 = New AdsDataAdapter
        dsGrid = New DataSet
        dsChanges = New DataSet
        dsChangesPriceMods = New DataSet
        dataSetHasChanges = False
        bEMAIL_PROFILE = ""
        bEMBEDLOGO = 0
        dsLookup = New DataSet
        daLookup = New AdsDataAdapter
    End Sub

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        bLOAD = False
        MyCombo = New System.Windows.Forms.ComboBox
        MyCombo2 = New System.Windows.Forms.ComboBox
        ds_refCustCat = New DataSet
        ds_refInvCat2 = New DataSet

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose; the base class is still
        ' disposed either way.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
