Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

    ''' <summary>
    ''' Each form instance creates its own globalClass.
    ''' </summary>
    Private gInbox As New globalClass
    Private bOUTLOOK As String = "0"

    Private m_node As TreeNode
    Private idx_PreviousTreeNode As Integer = 0


    Private lvwColumnSorter As ListViewColumnSorter

    'Misc
    Private sWorkingPath As String = globalClass.FilePathCheck(Application.StartupPath.ToString()) & "Temp\AttachmentDir\"

#Region "Friend Properties"

    ''' <summary>
    ''' These fields are Shared, so one copy is used by every frmInbox instance. A value set through
    ''' one window is seen by all others for the life of the process.
    ''' </summary>
    Private Shared sMailHost As String = ""
    Private Shared sMailPOPUser As String = ""
    Private Shared sMailPOPPass As String = ""
    Private Shared sMail_LeaveOnServer As Boolean = False

#End Region


#Region " Constructor "

    ''' <summary>
    ''' Builds the designer controls first, then attaches the column sorter to the message list.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.lvwColumnSorter = New ListViewColumnSorter
        ' Must follow InitializeComponent, because lstViewInbox is created there and would still
        ' be Nothing before it. Once assigned, the list orders its items through this comparer,
        ' and the field keeps the same instance, so later changes to lvwColumnSorter's settings
        ' affect this list.
        Me.lstViewInbox.ListViewItemSorter = Me.lvwColumnSorter

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer, and then managed objects must not be
        ' touched. components stays Nothing if the designer added no component that needs a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, even when components is Nothing, so the base Form still releases its window
        ' handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
