''' <summary>
''' Popup form for choosing an inventory owner: on load it fills the list box with the distinct
''' client names and ids from tbClientInfo, and OK closes the form only when an item is selected.
''' </summary>
Public Class frmAddInvOwner_Popup
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmAddInvOwner_Popup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bOk As Boolean
        Dim ds As New DataSet, i As Integer
        Dim gClass As New globalClass
        Dim sSql As String
        Dim lClientId As Long
        lClientId = CLng(globalClass.sClientId)
        ' The query result lands in ds, and the loop below reads it as the dataset's first table.
        bOk = gClass.GetDataIntoDataSet("SELECT DISTINCT client_name, client_id from tbClientInfo ", "tbInvOwner", ds, True)
        ListBox1.Items.Clear()
        ListBox1.ColumnWidth = 100
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' Name and id are joined with no separator, so client "Acme" with id 12 shows as
            ' "Acme12".
            ListBox1.Items.Add(ds.Tables(0).Rows(i).Item("client_name").ToString & ds.Tables(0).Rows(i).Item("client_id").ToString)
        Next


    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With no item selected the list box text has length zero, so the message shows and the
        ' form stays open.
        If Len(ListBox1.Text) = 0 Then
            MessageBox.Show("Please select a customer owner in the list box.", "Selecting Inventory Owner", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.Close()

        End If
    End Sub

  
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged


    End Sub
End Class
