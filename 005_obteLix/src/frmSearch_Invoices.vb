''' <summary>
''' Lists the invoices (radioInvoices) or purchase orders (radioPurchOrders) with their document
''' and customer. With bEDIT the chosen one opens in the main window; sDOC_ID then holds its
''' number. A caller's sDOC_ID selects the rows of that document at the start.
''' </summary>
Public Class frmSearch_Invoices

    ''' <summary>
    ''' Works both ways. Set before showing, it selects every row whose quote_id equals it. After
    ''' OK, it holds the id column of the first selected row.
    ''' </summary>
    Public sDOC_ID As String = ""
    Public bEDIT As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmSearch_Invoices_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDocuments()
    End Sub

    Private Sub radioInvoices_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioInvoices.CheckedChanged
        ' Checking the other button unchecks this one, so this single handler reloads for both.
        ' The Visible test skips changes made before the window shows; Load does the first
        ' listing.
        If Me.Visible Then LoadDocuments()
    End Sub

    ''' <summary>
    ''' Status 4 (or none) is an invoice, any other a purchase order, as the quote window reads
    ''' it.
    ''' </summary>
    Private Sub LoadDocuments()
        Dim ds As DataSet
        Dim sSQL As String
        Dim sStatus As String
        Dim oItem As ListViewItem

        Try
            Cursor.Current = Cursors.WaitCursor
            sSQL = "SELECT t1.id, t1.quote_id, t1.nPaid, t1.bReversed, t2.client_name, t2.contact_name FROM tbInvoices t1 LEFT JOIN tbClientInfo t2 ON (t1.cust_id = t2.id) "
            If radioInvoices.Checked Then
                ' These two conditions are complements. A null or non-positive status counts as an
                ' invoice, so every row appears in exactly one of the two lists.
                sSQL = sSQL & " WHERE (t1.nRefQuoteStatus_Id = 4 OR t1.nRefQuoteStatus_Id IS NULL OR t1.nRefQuoteStatus_Id <= 0) "
                Me.Text = "Find Invoice"
            Else
                sSQL = sSQL & " WHERE t1.nRefQuoteStatus_Id > 0 AND t1.nRefQuoteStatus_Id <> 4 "
                Me.Text = "Find Purchase Order"
            End If
            sSQL = sSQL & " ORDER BY t1.id DESC"
            ds = globalClass.FillParameterDataSet(sSQL, "tbInvoices")

            lvwDocuments.BeginUpdate()
            lvwDocuments.Items.Clear()
            For Each row As DataRow In ds.Tables(0).Rows
                ' Reversed is checked first, so a row that is both reversed and paid shows
                ' "REVERSED". A paid row reads "Paid" for invoices and "Closed" for purchase
                ' orders.
                If row("bReversed").ToString = "1" Then
                    sStatus = "REVERSED"
                ElseIf row("nPaid").ToString = "1" Then
                    sStatus = IIf(radioInvoices.Checked, "Paid", "Closed").ToString
                Else
                    sStatus = "Open"
                End If
                oItem = lvwDocuments.Items.Add(row("id").ToString)
                oItem.SubItems.Add(row("quote_id").ToString)
                ' With the LEFT JOIN, a document with no matching customer gets empty names. Trim
                ' removes the space left behind, so an empty client name with contact "Ann" gives
                ' "Ann".
                oItem.SubItems.Add(Trim(row("client_name").ToString & " " & row("contact_name").ToString))
                oItem.SubItems.Add(sStatus)
                If Len(sDOC_ID) > 0 AndAlso row("quote_id").ToString = sDOC_ID Then
                    oItem.Selected = True
                End If
            Next
            lvwDocuments.EndUpdate()
        Catch ex As Exception
            MessageBox.Show("Problem listing the documents - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        OpenSelected()
    End Sub

    Private Sub lvwDocuments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDocuments.DoubleClick
        OpenSelected()
    End Sub

    Private Sub OpenSelected()
        If lvwDocuments.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a document.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Only the first selected row is used, even when several are selected.
        sDOC_ID = lvwDocuments.SelectedItems(0).Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
        ' Control comes back here after Close. With bEDIT, the main window's AddInvoice receives
        ' whether the invoice list was showing, and the chosen id.
        If bEDIT Then
            globalClass.frm_Main.AddInvoice(radioInvoices.Checked, False, sDOC_ID)
        End If
    End Sub
End Class
