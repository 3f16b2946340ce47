<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterEval
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblTrial As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents rdoEvaluate As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRegister As System.Windows.Forms.RadioButton
    Friend WithEvents lblDaysLeft As System.Windows.Forms.Label
    Friend WithEvents lblTimeToRun As System.Windows.Forms.Label
    Friend WithEvents lblTrialVersion As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegisterEval))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lblTimeToRun = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDaysLeft = New System.Windows.Forms.Label
        Me.lblTrial = New System.Windows.Forms.Label
        Me.rdoRegister = New System.Windows.Forms.RadioButton
        Me.rdoEvaluate = New System.Windows.Forms.RadioButton
        Me.Label23 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblTrialVersion = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(344, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(65, 62)
        Me.PictureBox1.TabIndex = 52
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.lblTimeToRun)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblDaysLeft)
        Me.Panel1.Controls.Add(Me.lblTrial)
        Me.Panel1.Controls.Add(Me.rdoRegister)
        Me.Panel1.Controls.Add(Me.rdoEvaluate)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Location = New System.Drawing.Point(0, 82)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 232)
        Me.Panel1.TabIndex = 53
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 205)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(216, 16)
        Me.LinkLabel1.TabIndex = 56
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.vendor.example"
        '
        'lblTimeToRun
        '
        Me.lblTimeToRun.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeToRun.ForeColor = System.Drawing.Color.Maroon
        Me.lblTimeToRun.Location = New System.Drawing.Point(104, 174)
        Me.lblTimeToRun.Name = "lblTimeToRun"
        Me.lblTimeToRun.Size = New System.Drawing.Size(288, 16)
        Me.lblTimeToRun.TabIndex = 55
        Me.lblTimeToRun.Text = "30"
        Me.lblTimeToRun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTimeToRun.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(8, 174)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Times to run:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Visible = False
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysLeft.ForeColor = System.Drawing.Color.Maroon
        Me.lblDaysLeft.Location = New System.Drawing.Point(72, 152)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.Size = New System.Drawing.Size(320, 16)
        Me.lblDaysLeft.TabIndex = 53
        Me.lblDaysLeft.Text = "# of Days Left"
        Me.lblDaysLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTrial
        '
        Me.lblTrial.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrial.ForeColor = System.Drawing.Color.Maroon
        Me.lblTrial.Location = New System.Drawing.Point(8, 152)
        Me.lblTrial.Name = "lblTrial"
        Me.lblTrial.Size = New System.Drawing.Size(64, 16)
        Me.lblTrial.TabIndex = 52
        Me.lblTrial.Text = "NOTICE:"
        Me.lblTrial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdoRegister
        '
        Me.rdoRegister.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoRegister.Location = New System.Drawing.Point(24, 72)
        Me.rdoRegister.Name = "rdoRegister"
        Me.rdoRegister.Size = New System.Drawing.Size(368, 24)
        Me.rdoRegister.TabIndex = 51
        Me.rdoRegister.Text = "Manually Register Software"
        '
        'rdoEvaluate
        '
        Me.rdoEvaluate.Checked = True
        Me.rdoEvaluate.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoEvaluate.Location = New System.Drawing.Point(24, 40)
        Me.rdoEvaluate.Name = "rdoEvaluate"
        Me.rdoEvaluate.Size = New System.Drawing.Size(368, 24)
        Me.rdoEvaluate.TabIndex = 50
        Me.rdoEvaluate.TabStop = True
        Me.rdoEvaluate.Text = "Evaluate this Software"
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(8, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(408, 19)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "Please choose an option below:"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(336, 202)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 44
        Me.cmdCancel.Text = "Exit"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(256, 202)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 43
        Me.cmdOK.Text = " Continue "
        '
        'lblTrialVersion
        '
        Me.lblTrialVersion.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTrialVersion.Location = New System.Drawing.Point(16, 8)
        Me.lblTrialVersion.Name = "lblTrialVersion"
        Me.lblTrialVersion.Size = New System.Drawing.Size(320, 64)
        Me.lblTrialVersion.TabIndex = 54
        Me.lblTrialVersion.Text = "This is a Trial Version of the software."
        Me.lblTrialVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmRegisterEval
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(424, 314)
        Me.Controls.Add(Me.lblTrialVersion)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegisterEval"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SING: Evaluation Form"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
