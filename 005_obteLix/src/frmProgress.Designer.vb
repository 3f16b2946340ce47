Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblEstimate As System.Windows.Forms.Label
    Friend WithEvents progressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblOpening As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProgress))
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblEstimate = New System.Windows.Forms.Label
        Me.progressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblOpening = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(10, 8)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(357, 45)
        Me.pictureBox1.TabIndex = 13
        Me.pictureBox1.TabStop = False
        '
        'lblEstimate
        '
        Me.lblEstimate.Location = New System.Drawing.Point(119, 120)
        Me.lblEstimate.Name = "lblEstimate"
        Me.lblEstimate.Size = New System.Drawing.Size(155, 16)
        Me.lblEstimate.TabIndex = 8
        Me.lblEstimate.Text = "0 minute(s)"
        '
        'progressBar1
        '
        Me.progressBar1.Location = New System.Drawing.Point(10, 98)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(269, 17)
        Me.progressBar1.TabIndex = 7
        '
        'lblOpening
        '
        Me.lblOpening.Location = New System.Drawing.Point(10, 64)
        Me.lblOpening.Name = "lblOpening"
        Me.lblOpening.Size = New System.Drawing.Size(56, 16)
        Me.lblOpening.TabIndex = 12
        Me.lblOpening.Text = "Opening:"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(291, 110)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(71, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(10, 120)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(112, 16)
        Me.lblTime.TabIndex = 10
        Me.lblTime.Text = "Estimated Time Left:"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(10, 80)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(352, 18)
        Me.lblFile.TabIndex = 9
        Me.lblFile.Text = "FILE from SERVER"
        '
        'frmProgress
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(377, 145)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.lblEstimate)
        Me.Controls.Add(Me.progressBar1)
        Me.Controls.Add(Me.lblOpening)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblFile)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Progress"
        Me.ResumeLayout(False)

    End Sub

End Class
