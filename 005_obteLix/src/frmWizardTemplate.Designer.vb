Partial Class frmWizardTemplate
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

    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblNewName As System.Windows.Forms.Label
    Friend WithEvents txtNewName As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.cboTemplate = New System.Windows.Forms.ComboBox
        Me.lblNewName = New System.Windows.Forms.Label
        Me.txtNewName = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTemplate
        '
        Me.lblTemplate.Location = New System.Drawing.Point(12, 15)
        Me.lblTemplate.Size = New System.Drawing.Size(110, 16)
        Me.lblTemplate.TabIndex = 0
        Me.lblTemplate.Text = "Copy template:"
        Me.lblTemplate.Name = "lblTemplate"
        '
        'cboTemplate
        '
        Me.cboTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplate.Location = New System.Drawing.Point(128, 12)
        Me.cboTemplate.Size = New System.Drawing.Size(280, 21)
        Me.cboTemplate.TabIndex = 1
        Me.cboTemplate.Name = "cboTemplate"
        '
        'lblNewName
        '
        Me.lblNewName.Location = New System.Drawing.Point(12, 44)
        Me.lblNewName.Size = New System.Drawing.Size(110, 16)
        Me.lblNewName.TabIndex = 2
        Me.lblNewName.Text = "New template name:"
        Me.lblNewName.Name = "lblNewName"
        '
        'txtNewName
        '
        Me.txtNewName.Location = New System.Drawing.Point(128, 41)
        Me.txtNewName.Size = New System.Drawing.Size(280, 20)
        Me.txtNewName.TabIndex = 3
        Me.txtNewName.Name = "txtNewName"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(252, 76)
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "Copy"
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(333, 76)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmWizardTemplate
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(420, 111)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtNewName)
        Me.Controls.Add(Me.lblNewName)
        Me.Controls.Add(Me.cboTemplate)
        Me.Controls.Add(Me.lblTemplate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizardTemplate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy Template"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
