Partial Class frmEbay_StartupWizard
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

    Friend WithEvents pnlKeys As System.Windows.Forms.Panel
    Friend WithEvents lblKeysInfo As System.Windows.Forms.Label
    Friend WithEvents lblApplication As System.Windows.Forms.Label
    Friend WithEvents txtApplication As System.Windows.Forms.TextBox
    Friend WithEvents lblDeveloper As System.Windows.Forms.Label
    Friend WithEvents txtDeveloper As System.Windows.Forms.TextBox
    Friend WithEvents lblCertificate As System.Windows.Forms.Label
    Friend WithEvents txtCertificate As System.Windows.Forms.TextBox
    Friend WithEvents lblApiServerUrl As System.Windows.Forms.Label
    Friend WithEvents txtApiServerUrl As System.Windows.Forms.TextBox
    Friend WithEvents pnlUser As System.Windows.Forms.Panel
    Friend WithEvents lblUserInfo As System.Windows.Forms.Label
    Friend WithEvents lblUserId As System.Windows.Forms.Label
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents lblToken As System.Windows.Forms.Label
    Friend WithEvents txtToken As System.Windows.Forms.TextBox
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlKeys = New System.Windows.Forms.Panel
        Me.lblKeysInfo = New System.Windows.Forms.Label
        Me.lblApplication = New System.Windows.Forms.Label
        Me.txtApplication = New System.Windows.Forms.TextBox
        Me.lblDeveloper = New System.Windows.Forms.Label
        Me.txtDeveloper = New System.Windows.Forms.TextBox
        Me.lblCertificate = New System.Windows.Forms.Label
        Me.txtCertificate = New System.Windows.Forms.TextBox
        Me.lblApiServerUrl = New System.Windows.Forms.Label
        Me.txtApiServerUrl = New System.Windows.Forms.TextBox
        Me.pnlUser = New System.Windows.Forms.Panel
        Me.lblUserInfo = New System.Windows.Forms.Label
        Me.lblUserId = New System.Windows.Forms.Label
        Me.txtUserId = New System.Windows.Forms.TextBox
        Me.lblToken = New System.Windows.Forms.Label
        Me.txtToken = New System.Windows.Forms.TextBox
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pnlKeys.SuspendLayout()
        Me.pnlUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlKeys
        '
        Me.pnlKeys.Controls.Add(Me.txtApiServerUrl)
        Me.pnlKeys.Controls.Add(Me.lblApiServerUrl)
        Me.pnlKeys.Controls.Add(Me.txtCertificate)
        Me.pnlKeys.Controls.Add(Me.lblCertificate)
        Me.pnlKeys.Controls.Add(Me.txtDeveloper)
        Me.pnlKeys.Controls.Add(Me.lblDeveloper)
        Me.pnlKeys.Controls.Add(Me.txtApplication)
        Me.pnlKeys.Controls.Add(Me.lblApplication)
        Me.pnlKeys.Controls.Add(Me.lblKeysInfo)
        Me.pnlKeys.Location = New System.Drawing.Point(0, 0)
        Me.pnlKeys.Size = New System.Drawing.Size(440, 190)
        Me.pnlKeys.TabIndex = 0
        Me.pnlKeys.Name = "pnlKeys"
        '
        'lblKeysInfo
        '
        Me.lblKeysInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblKeysInfo.Size = New System.Drawing.Size(416, 32)
        Me.lblKeysInfo.TabIndex = 0
        Me.lblKeysInfo.Text = "Step 1 of 2: the eBay developer keys of this program and the eBay API server it talks to."
        Me.lblKeysInfo.Name = "lblKeysInfo"
        '
        'lblApplication
        '
        Me.lblApplication.Location = New System.Drawing.Point(12, 55)
        Me.lblApplication.Size = New System.Drawing.Size(110, 16)
        Me.lblApplication.TabIndex = 1
        Me.lblApplication.Text = "Application ID:"
        Me.lblApplication.Name = "lblApplication"
        '
        'txtApplication
        '
        Me.txtApplication.Location = New System.Drawing.Point(128, 52)
        Me.txtApplication.Size = New System.Drawing.Size(300, 20)
        Me.txtApplication.TabIndex = 2
        Me.txtApplication.Name = "txtApplication"
        '
        'lblDeveloper
        '
        Me.lblDeveloper.Location = New System.Drawing.Point(12, 83)
        Me.lblDeveloper.Size = New System.Drawing.Size(110, 16)
        Me.lblDeveloper.TabIndex = 3
        Me.lblDeveloper.Text = "Developer ID:"
        Me.lblDeveloper.Name = "lblDeveloper"
        '
        'txtDeveloper
        '
        Me.txtDeveloper.Location = New System.Drawing.Point(128, 80)
        Me.txtDeveloper.Size = New System.Drawing.Size(300, 20)
        Me.txtDeveloper.TabIndex = 4
        Me.txtDeveloper.Name = "txtDeveloper"
        '
        'lblCertificate
        '
        Me.lblCertificate.Location = New System.Drawing.Point(12, 111)
        Me.lblCertificate.Size = New System.Drawing.Size(110, 16)
        Me.lblCertificate.TabIndex = 5
        Me.lblCertificate.Text = "Certificate ID:"
        Me.lblCertificate.Name = "lblCertificate"
        '
        'txtCertificate
        '
        Me.txtCertificate.Location = New System.Drawing.Point(128, 108)
        Me.txtCertificate.Size = New System.Drawing.Size(300, 20)
        Me.txtCertificate.TabIndex = 6
        Me.txtCertificate.Name = "txtCertificate"
        '
        'lblApiServerUrl
        '
        Me.lblApiServerUrl.Location = New System.Drawing.Point(12, 139)
        Me.lblApiServerUrl.Size = New System.Drawing.Size(110, 16)
        Me.lblApiServerUrl.TabIndex = 7
        Me.lblApiServerUrl.Text = "API server URL:"
        Me.lblApiServerUrl.Name = "lblApiServerUrl"
        '
        'txtApiServerUrl
        '
        Me.txtApiServerUrl.Location = New System.Drawing.Point(128, 136)
        Me.txtApiServerUrl.Size = New System.Drawing.Size(300, 20)
        Me.txtApiServerUrl.TabIndex = 8
        Me.txtApiServerUrl.Name = "txtApiServerUrl"
        '
        'pnlUser
        '
        Me.pnlUser.Controls.Add(Me.txtToken)
        Me.pnlUser.Controls.Add(Me.lblToken)
        Me.pnlUser.Controls.Add(Me.txtUserId)
        Me.pnlUser.Controls.Add(Me.lblUserId)
        Me.pnlUser.Controls.Add(Me.lblUserInfo)
        Me.pnlUser.Location = New System.Drawing.Point(0, 0)
        Me.pnlUser.Size = New System.Drawing.Size(440, 190)
        Me.pnlUser.TabIndex = 1
        Me.pnlUser.Visible = False
        Me.pnlUser.Name = "pnlUser"
        '
        'lblUserInfo
        '
        Me.lblUserInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblUserInfo.Size = New System.Drawing.Size(416, 32)
        Me.lblUserInfo.TabIndex = 0
        Me.lblUserInfo.Text = "Step 2 of 2: the eBay user whose items and sales this program handles, and the API token issued for that user."
        Me.lblUserInfo.Name = "lblUserInfo"
        '
        'lblUserId
        '
        Me.lblUserId.Location = New System.Drawing.Point(12, 55)
        Me.lblUserId.Size = New System.Drawing.Size(110, 16)
        Me.lblUserId.TabIndex = 1
        Me.lblUserId.Text = "eBay user ID:"
        Me.lblUserId.Name = "lblUserId"
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(128, 52)
        Me.txtUserId.Size = New System.Drawing.Size(300, 20)
        Me.txtUserId.TabIndex = 2
        Me.txtUserId.Name = "txtUserId"
        '
        'lblToken
        '
        Me.lblToken.Location = New System.Drawing.Point(12, 83)
        Me.lblToken.Size = New System.Drawing.Size(110, 16)
        Me.lblToken.TabIndex = 3
        Me.lblToken.Text = "API token:"
        Me.lblToken.Name = "lblToken"
        '
        'txtToken
        '
        Me.txtToken.Location = New System.Drawing.Point(128, 80)
        Me.txtToken.Size = New System.Drawing.Size(300, 80)
        Me.txtToken.TabIndex = 4
        Me.txtToken.Multiline = True
        Me.txtToken.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtToken.Name = "txtToken"
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(191, 200)
        Me.cmdBack.Size = New System.Drawing.Size(75, 23)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "< &Back"
        Me.cmdBack.Enabled = False
        Me.cmdBack.Name = "cmdBack"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(272, 200)
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 3
        Me.cmdNext.Text = "&Next >"
        Me.cmdNext.Name = "cmdNext"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(353, 200)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmEbay_StartupWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(440, 235)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.pnlUser)
        Me.Controls.Add(Me.pnlKeys)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEbay_StartupWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eBay Setup"
        Me.pnlKeys.ResumeLayout(False)
        Me.pnlKeys.PerformLayout()
        Me.pnlUser.ResumeLayout(False)
        Me.pnlUser.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
