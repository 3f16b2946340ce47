Partial Class frmSearch_Invoices
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents radioInvoices As System.Windows.Forms.RadioButton
    Friend WithEvents radioPurchOrders As System.Windows.Forms.RadioButton
    Friend WithEvents lvwDocuments As System.Windows.Forms.ListView
    Friend WithEvents colNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDocument As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCustomer As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.radioInvoices = New System.Windows.Forms.RadioButton
        Me.radioPurchOrders = New System.Windows.Forms.RadioButton
        Me.lvwDocuments = New System.Windows.Forms.ListView
        Me.colNumber = New System.Windows.Forms.ColumnHeader
        Me.colDocument = New System.Windows.Forms.ColumnHeader
        Me.colCustomer = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'radioInvoices
        '
        Me.radioInvoices.Checked = True
        Me.radioInvoices.Location = New System.Drawing.Point(12, 9)
        Me.radioInvoices.Size = New System.Drawing.Size(100, 20)
        Me.radioInvoices.TabIndex = 0
        Me.radioInvoices.TabStop = True
        Me.radioInvoices.Text = "&Invoices"
        Me.radioInvoices.Name = "radioInvoices"
        '
        'radioPurchOrders
        '
        Me.radioPurchOrders.Location = New System.Drawing.Point(118, 9)
        Me.radioPurchOrders.Size = New System.Drawing.Size(130, 20)
        Me.radioPurchOrders.TabIndex = 1
        Me.radioPurchOrders.Text = "&Purchase Orders"
        Me.radioPurchOrders.Name = "radioPurchOrders"
        '
        'lvwDocuments
        '
        Me.lvwDocuments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colNumber, Me.colDocument, Me.colCustomer, Me.colStatus})
        Me.lvwDocuments.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDocuments.FullRowSelect = True
        Me.lvwDocuments.HideSelection = False
        Me.lvwDocuments.Location = New System.Drawing.Point(12, 36)
        Me.lvwDocuments.MultiSelect = False
        Me.lvwDocuments.Size = New System.Drawing.Size(500, 260)
        Me.lvwDocuments.TabIndex = 2
        Me.lvwDocuments.View = System.Windows.Forms.View.Details
        Me.lvwDocuments.Name = "lvwDocuments"
        '
        'colNumber
        '
        Me.colNumber.Text = "#"
        Me.colNumber.Width = 60
        '
        'colDocument
        '
        Me.colDocument.Text = "Document #"
        Me.colDocument.Width = 100
        '
        'colCustomer
        '
        Me.colCustomer.Text = "Customer"
        Me.colCustomer.Width = 220
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 100
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(356, 306)
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&Open"
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(437, 306)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmSearch_Invoices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(524, 341)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvwDocuments)
        Me.Controls.Add(Me.radioPurchOrders)
        Me.Controls.Add(Me.radioInvoices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmSearch_Invoices"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find Invoice"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
