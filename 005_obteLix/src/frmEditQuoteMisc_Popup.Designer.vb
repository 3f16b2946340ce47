Partial Class frmEditQuoteMisc_Popup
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

    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents lblSerNum As System.Windows.Forms.Label
    Friend WithEvents txtSerNum As System.Windows.Forms.TextBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblPrice = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.lblModel = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.lblSerNum = New System.Windows.Forms.Label
        Me.txtSerNum = New System.Windows.Forms.TextBox
        Me.lblDetail = New System.Windows.Forms.Label
        Me.txtDetail = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(12, 15)
        Me.lblDescription.Size = New System.Drawing.Size(90, 16)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.Name = "lblDescription"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(108, 12)
        Me.txtDescription.Size = New System.Drawing.Size(300, 20)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Name = "txtDescription"
        '
        'lblPrice
        '
        Me.lblPrice.Location = New System.Drawing.Point(12, 41)
        Me.lblPrice.Size = New System.Drawing.Size(90, 16)
        Me.lblPrice.TabIndex = 2
        Me.lblPrice.Text = "Price:"
        Me.lblPrice.Name = "lblPrice"
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(108, 38)
        Me.txtPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtPrice.TabIndex = 3
        Me.txtPrice.Name = "txtPrice"
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(12, 67)
        Me.lblModel.Size = New System.Drawing.Size(90, 16)
        Me.lblModel.TabIndex = 4
        Me.lblModel.Text = "Model:"
        Me.lblModel.Name = "lblModel"
        '
        'txtModel
        '
        Me.txtModel.Location = New System.Drawing.Point(108, 64)
        Me.txtModel.Size = New System.Drawing.Size(150, 20)
        Me.txtModel.TabIndex = 5
        Me.txtModel.Name = "txtModel"
        '
        'lblSerNum
        '
        Me.lblSerNum.Location = New System.Drawing.Point(12, 93)
        Me.lblSerNum.Size = New System.Drawing.Size(90, 16)
        Me.lblSerNum.TabIndex = 6
        Me.lblSerNum.Text = "Serial #:"
        Me.lblSerNum.Name = "lblSerNum"
        '
        'txtSerNum
        '
        Me.txtSerNum.Location = New System.Drawing.Point(108, 90)
        Me.txtSerNum.Size = New System.Drawing.Size(150, 20)
        Me.txtSerNum.TabIndex = 7
        Me.txtSerNum.Name = "txtSerNum"
        '
        'lblDetail
        '
        Me.lblDetail.Location = New System.Drawing.Point(12, 119)
        Me.lblDetail.Size = New System.Drawing.Size(90, 16)
        Me.lblDetail.TabIndex = 8
        Me.lblDetail.Text = "Detail:"
        Me.lblDetail.Name = "lblDetail"
        '
        'txtDetail
        '
        Me.txtDetail.Location = New System.Drawing.Point(108, 116)
        Me.txtDetail.Size = New System.Drawing.Size(300, 80)
        Me.txtDetail.TabIndex = 9
        Me.txtDetail.Multiline = True
        Me.txtDetail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetail.Name = "txtDetail"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(252, 208)
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(333, 208)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmEditQuoteMisc_Popup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(420, 243)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtDetail)
        Me.Controls.Add(Me.lblDetail)
        Me.Controls.Add(Me.txtSerNum)
        Me.Controls.Add(Me.lblSerNum)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditQuoteMisc_Popup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Miscellaneous Item"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
