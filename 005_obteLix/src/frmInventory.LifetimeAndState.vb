Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic.Compatibility.Data
Imports ChilkatDotNet
Imports Advantage.Data.Provider
Imports System.text
Imports QBFC4Lib

Partial Public Class frmInventory
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Shows a wait cursor while the designer controls are built and the history list is grouped.
	''' The default cursor is restored only after both steps finish.
	''' </summary>
	Public Sub New()
		MyBase.New()

		Cursor.Current = Cursors.WaitCursor

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		lvwColumnSorter = New ListViewColumnSorter
		' The sorter has to exist before it is attached. The history list then orders its items
		' through this one instance, so changes to its settings apply to that list.
		Me.lstInventoryHistory.ListViewItemSorter = lvwColumnSorter

		Call ApplyGroupingListView()
		Cursor.Current = Cursors.Default
	End Sub

	'Shared Declarations################################################################
	Shared WithEvents daExpenseGrid As New AdsDataAdapter
	Shared dsExpenseGrid As New DataSet
	Shared dsExpenseChanges As New DataSet
	Shared bDELETE As Boolean = False
	Shared imgWidth As Single = 0
	Shared imgHeight As Single = 0
	Shared bADD As Boolean = False
	Shared bCOPY As Boolean = False
	Shared bInvSubCat_CHANGE As Boolean = False
    ''' <summary>
    ''' Plain Dim fields belong to one form instance and start fresh each time the screen opens.
    ''' </summary>
    Dim bLOAD As Boolean = False
	Dim gHTML_SPECS_ORIG As String = ""
	Dim gHTML_DETAIL_ORIG As String = ""

	'form public variables
	Dim nInventoryComponentsCounter As Long = 0

	Dim bTABCOSTS_CLICK As Boolean = False
	Dim bTABSPECS_CLICK As Boolean = False
	Dim bTABBOM_CLICK As Boolean = False
	Dim bTABPICTURES_CLICK As Boolean = False
	Dim bTABUSERDEFINED_CLICK As Boolean = False
	Friend dataInvHasChanges As Boolean = False
	Dim nINVRecords_Current As Double = 0
	Public nINVRecords_Total As Double = 0

	''' <summary>
	''' Each data set is named after the reference table it holds for a drop-down list.
	''' </summary>
	Public tmpDS_cboCondition As New DataSet("refInventoryCondition")
	Public tmpDS_cboStatus As New DataSet("refInventoryStatus")
	Public tmpDS_cboItemType As New DataSet("refInventoryItemType")
	Public tmpDS_cboLocation As New DataSet("refInventoryLocation")
	Dim vResizeCounter As Integer

	'End Shared Declarations#####################################################

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			'commit changes to BindingManagerBase
			Me.BindingContext(Me.Data_tbInventory11, "tbInventory").EndCurrentEdit()

			'Save any dataset/table changes on Form closing
			SaveInvTableChange()
		End If

        ' Child components are released only on an explicit Dispose. The commit and save above also
        ' run only on an explicit Dispose.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed last. The edit commit and the save above still need the bound
        ' controls and the binding context.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
