Partial Class frmQBBuckets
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

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblAsset As System.Windows.Forms.Label
    Friend WithEvents cboAsset As System.Windows.Forms.ComboBox
    Friend WithEvents lblCOGS As System.Windows.Forms.Label
    Friend WithEvents cboCOGS As System.Windows.Forms.ComboBox
    Friend WithEvents lblIncome As System.Windows.Forms.Label
    Friend WithEvents cboIncome As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lblAsset = New System.Windows.Forms.Label
        Me.cboAsset = New System.Windows.Forms.ComboBox
        Me.lblCOGS = New System.Windows.Forms.Label
        Me.cboCOGS = New System.Windows.Forms.ComboBox
        Me.lblIncome = New System.Windows.Forms.Label
        Me.cboIncome = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Size = New System.Drawing.Size(396, 32)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Default QuickBooks accounts for items whose own accounts are not set up in QuickBooks."
        Me.lblInfo.Name = "lblInfo"
        '
        'lblAsset
        '
        Me.lblAsset.Location = New System.Drawing.Point(12, 52)
        Me.lblAsset.Size = New System.Drawing.Size(130, 16)
        Me.lblAsset.TabIndex = 1
        Me.lblAsset.Text = "Inventory asset:"
        Me.lblAsset.Name = "lblAsset"
        '
        'cboAsset
        '
        Me.cboAsset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAsset.Location = New System.Drawing.Point(148, 49)
        Me.cboAsset.Size = New System.Drawing.Size(260, 21)
        Me.cboAsset.TabIndex = 2
        Me.cboAsset.Name = "cboAsset"
        '
        'lblCOGS
        '
        Me.lblCOGS.Location = New System.Drawing.Point(12, 80)
        Me.lblCOGS.Size = New System.Drawing.Size(130, 16)
        Me.lblCOGS.TabIndex = 3
        Me.lblCOGS.Text = "Cost of goods sold:"
        Me.lblCOGS.Name = "lblCOGS"
        '
        'cboCOGS
        '
        Me.cboCOGS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCOGS.Location = New System.Drawing.Point(148, 77)
        Me.cboCOGS.Size = New System.Drawing.Size(260, 21)
        Me.cboCOGS.TabIndex = 4
        Me.cboCOGS.Name = "cboCOGS"
        '
        'lblIncome
        '
        Me.lblIncome.Location = New System.Drawing.Point(12, 108)
        Me.lblIncome.Size = New System.Drawing.Size(130, 16)
        Me.lblIncome.TabIndex = 5
        Me.lblIncome.Text = "Income:"
        Me.lblIncome.Name = "lblIncome"
        '
        'cboIncome
        '
        Me.cboIncome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIncome.Location = New System.Drawing.Point(148, 105)
        Me.cboIncome.Size = New System.Drawing.Size(260, 21)
        Me.cboIncome.TabIndex = 6
        Me.cboIncome.Name = "cboIncome"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(252, 144)
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(333, 144)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmQBBuckets
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(420, 179)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboIncome)
        Me.Controls.Add(Me.lblIncome)
        Me.Controls.Add(Me.cboCOGS)
        Me.Controls.Add(Me.lblCOGS)
        Me.Controls.Add(Me.cboAsset)
        Me.Controls.Add(Me.lblAsset)
        Me.Controls.Add(Me.lblInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQBBuckets"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Default Chart Of Accounts settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
