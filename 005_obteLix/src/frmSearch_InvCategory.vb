''' <summary>
''' Finds inventory items by category and by item number, description, model or manufacturer.
''' globalClass.gFRM_INVSEARCH_MODE "SINGLE" picks one item, any other mode several. The choice
''' comes back in shared fields: sInvCatSearch_ITEMS2 (the ids as a comma list, "" when nothing
''' was picked) and, item by item, the id, description, price, model, serial number and detail.
''' The price is the column chosen in Admin Settings (globalClass.gINV_PRICE_DEFAULT).
''' </summary>
Public Class frmSearch_InvCategory

    ''' <summary>
    ''' Load resets this to "" and only PickSelected fills it, so a caller can treat "" as "nothing
    ''' picked" (Cancel, or closing the window without choosing).
    ''' </summary>
    Public Shared sInvCatSearch_ITEMS2 As String = ""
    ''' <summary>
    ''' These six arrays run in parallel: index i of each describes the same selected item. Only
    ''' PickSelected resizes them, so after a cancel they still hold the previous pick, or Nothing
    ''' if nothing was ever picked.
    ''' </summary>
    Public Shared sInvCatSearch_ITEMS() As String
    Public Shared sInvCatSearch_DESCRIPTION() As String
    Public Shared sInvCatSearch_PRICE() As String
    Public Shared sInvCatSearch_MODEL() As String
    Public Shared sInvCatSearch_SERNUM() As String
    Public Shared sInvCatSearch_DETAIL() As String

    ''' <summary>
    ''' Holds the last search result. Each list item's Tag also points at its row, so PickSelected
    ''' can read columns the list does not show.
    ''' </summary>
    Private dtResults As DataTable

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmSearch_InvCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet
        Dim dtCategories As New DataTable

        sInvCatSearch_ITEMS2 = ""
        ' When the mode is "SINGLE", only one row can be selected, so the arrays that PickSelected
        ' fills have length 1.
        lvwResults.MultiSelect = (globalClass.gFRM_INVSEARCH_MODE <> "SINGLE")

        Try
            ' The category table is built by hand so that an id-0 "(All categories)" row comes
            ' first. FindItems treats 0 as "no category filter".
            dtCategories.Columns.Add("id", GetType(Integer))
            dtCategories.Columns.Add("cat_name", GetType(String))
            dtCategories.Rows.Add(0, "(All categories)")
            ds = globalClass.FillParameterDataSet("SELECT id, cat_name FROM refInventoryCategory ORDER BY cat_name", "refInventoryCategory")
            For Each row As DataRow In ds.Tables(0).Rows
                dtCategories.Rows.Add(CInt(row("id")), row("cat_name").ToString)
            Next
        Catch ex As Exception
            ' If the category query fails, the combo still gets the "(All categories)" row, so
            ' searching works without a category filter.
            MessageBox.Show("Problem loading the inventory categories - " & ex.Message.ToString, "Find Inventory", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        cboCategory.DataSource = dtCategories
        cboCategory.DisplayMember = "cat_name"
        cboCategory.ValueMember = "id"

        ' The first search runs with the box as it stands, under the first category in the combo,
        ' which is "(All categories)".
        FindItems()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        FindItems()
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            FindItems()
        End If
    End Sub

    ''' <summary>
    ''' The price column of the inventory that Admin Settings made the default.
    ''' </summary>
    Private Function PriceColumn() As String
        ' The column name is pasted into the SQL text, because a column cannot be passed as a
        ' parameter. "2", "3" and "4" choose a column; any other value, including "", falls back
        ' to price_as_is.
        Select Case globalClass.gINV_PRICE_DEFAULT
            Case "2"
                Return "t1.price_new"
            Case "3"
                Return "t1.price_gwc"
            Case "4"
                Return "t1.price_recondition"
            Case Else
                Return "t1.price_as_is"
        End Select
    End Function

    Private Sub FindItems()
        Dim ds As DataSet
        ' The % on both ends makes LIKE a contains-match, so "pump" becomes "%pump%".
        Dim sLike As String = "%" & Trim(txtSearch.Text) & "%"
        Dim sSQL As String
        Dim nCategory As Integer = 0
        Dim oItem As ListViewItem

        Try
            Cursor.Current = Cursors.WaitCursor
            ' SelectedValue is Nothing before the combo has a list; the category then stays 0,
            ' which means all categories.
            If cboCategory.SelectedValue IsNot Nothing Then
                nCategory = CInt(cboCategory.SelectedValue)
            End If

            ' The chosen price column is aliased nPrice, so the list and PickSelected read one
            ' name whatever the default is.
            sSQL = "SELECT t1.id, t1.item_num, t1.[description], t1.[model], t1.ser_num, t1.[detail], " & PriceColumn() & " AS nPrice FROM tbInventory t1 " & _
                   " WHERE (t1.item_num LIKE ? OR t1.[description] LIKE ? OR t1.[model] LIKE ? OR t1.[manufacturer] LIKE ?) "
            ' Values are bound in the order of the ? marks: the four LIKE values, then cat_id. For
            ' category 7 and the text "pump", that is "%pump%" four times, then 7.
            If nCategory > 0 Then
                sSQL = sSQL & " AND t1.cat_id = ? ORDER BY t1.item_num"
                ds = globalClass.FillParameterDataSet(sSQL, "tbInventory", sLike, sLike, sLike, sLike, nCategory)
            Else
                sSQL = sSQL & " ORDER BY t1.item_num"
                ds = globalClass.FillParameterDataSet(sSQL, "tbInventory", sLike, sLike, sLike, sLike)
            End If
            dtResults = ds.Tables(0)

            lvwResults.BeginUpdate()
            lvwResults.Items.Clear()
            For Each row As DataRow In dtResults.Rows
                oItem = lvwResults.Items.Add(row("id").ToString)
                oItem.SubItems.Add(row("item_num").ToString)
                oItem.SubItems.Add(row("description").ToString)
                oItem.SubItems.Add(row("model").ToString)
                oItem.SubItems.Add(row("ser_num").ToString)
                oItem.SubItems.Add(row("nPrice").ToString)
                ' Keeping the DataRow on the item lets PickSelected read it back without running
                ' the query again.
                oItem.Tag = row
            Next
            lvwResults.EndUpdate()
        Catch ex As Exception
            MessageBox.Show("Problem searching the inventory - " & ex.Message.ToString, "Find Inventory", MessageBoxButtons.OK, MessageBoxIcon.Information)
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
        Dim nCount As Integer = lvwResults.SelectedItems.Count
        Dim i As Integer
        Dim row As DataRow

        If nCount = 0 Then
            MessageBox.Show("Please select an item.", "Find Inventory", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' ReDim without Preserve gives each array nCount empty slots and drops the previous pick.
        ' Three selected rows give indexes 0 to 2.
        ReDim sInvCatSearch_ITEMS(nCount - 1)
        ReDim sInvCatSearch_DESCRIPTION(nCount - 1)
        ReDim sInvCatSearch_PRICE(nCount - 1)
        ReDim sInvCatSearch_MODEL(nCount - 1)
        ReDim sInvCatSearch_SERNUM(nCount - 1)
        ReDim sInvCatSearch_DETAIL(nCount - 1)
        For i = 0 To nCount - 1
            ' The values come from the row in Tag, not from the list's columns, so detail, which
            ' the list does not show, comes back too.
            row = CType(lvwResults.SelectedItems(i).Tag, DataRow)
            sInvCatSearch_ITEMS(i) = row("id").ToString
            sInvCatSearch_DESCRIPTION(i) = row("description").ToString
            sInvCatSearch_PRICE(i) = row("nPrice").ToString
            sInvCatSearch_MODEL(i) = row("model").ToString
            sInvCatSearch_SERNUM(i) = row("ser_num").ToString
            sInvCatSearch_DETAIL(i) = row("detail").ToString
        Next
        ' For example, ids 12 and 40 become "12,40".
        sInvCatSearch_ITEMS2 = String.Join(",", sInvCatSearch_ITEMS)

        ' Setting OK before Close tells a ShowDialog caller that the shared fields hold a fresh
        ' pick.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
