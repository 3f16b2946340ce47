''' <summary>
''' Finds customers by contact name, company or e-mail and hands the choice back through shared
''' fields. gFRM_CUSTSEARCH_MODE "SINGLE" picks one customer (sCustSearch_ITEMS is its id); any
''' other mode picks several (a comma list such as "3,7"). bBULK lists only customers with an
''' e-mail address. Cancel leaves sCustSearch_ITEMS empty. The search starts with
''' frmCustomer.sCustSearch_TEXT when a caller set it.
''' </summary>
Public Class frmSearch_Customer

    Public Shared gFRM_CUSTSEARCH_MODE As String = ""
    Public Shared sCustSearch_ITEMS As String = ""
    Public Shared bBULK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmSearch_Customer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sCustSearch_ITEMS = ""
        lvwResults.MultiSelect = (gFRM_CUSTSEARCH_MODE <> "SINGLE")
        If bBULK Then
            Me.Text = "Find Customers (with an e-mail address)"
        End If
        If Len(frmCustomer.sCustSearch_TEXT) > 0 Then
            txtSearch.Text = frmCustomer.sCustSearch_TEXT
        End If
        FindCustomers()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindCustomers()
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            FindCustomers()
        End If
    End Sub

    ''' <summary>
    ''' Lists the customers whose contact name, company or e-mail contains the search text; an
    ''' empty text lists all of them.
    ''' </summary>
    Private Sub FindCustomers()
        Dim ds As DataSet
        Dim sLike As String = "%" & Trim(txtSearch.Text) & "%"
        Dim sSQL As String
        Dim oItem As ListViewItem

        Try
            Cursor.Current = Cursors.WaitCursor
            sSQL = "SELECT id, contact_name, client_name, contact_email, address_city FROM tbClientInfo " & _
                   " WHERE (contact_name LIKE ? OR client_name LIKE ? OR contact_email LIKE ?) "
            If bBULK Then
                sSQL = sSQL & " AND contact_email IS NOT NULL AND contact_email <> '' "
            End If
            sSQL = sSQL & " ORDER BY client_name, contact_name"
            ds = globalClass.FillParameterDataSet(sSQL, "tbClientInfo", sLike, sLike, sLike)

            lvwResults.BeginUpdate()
            lvwResults.Items.Clear()
            For Each row As DataRow In ds.Tables(0).Rows
                oItem = lvwResults.Items.Add(row("id").ToString)
                oItem.SubItems.Add(row("contact_name").ToString)
                oItem.SubItems.Add(row("client_name").ToString)
                oItem.SubItems.Add(row("contact_email").ToString)
                oItem.SubItems.Add(row("address_city").ToString)
            Next
            lvwResults.EndUpdate()
        Catch ex As Exception
            MessageBox.Show("Problem searching customers - " & ex.Message.ToString, "Find Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        PickSelected()
    End Sub

    Private Sub lvwResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwResults.DoubleClick
        PickSelected()
    End Sub

    Private Sub PickSelected()
        Dim sIds As String = ""

        If lvwResults.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a customer.", "Find Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        For Each oItem As ListViewItem In lvwResults.SelectedItems
            If Len(sIds) > 0 Then sIds = sIds & ","
            sIds = sIds & oItem.Text
        Next
        sCustSearch_ITEMS = sIds
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
