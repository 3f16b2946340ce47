Partial Class frmSplash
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

    Friend WithEvents timer1 As System.Windows.Forms.Timer
    Friend WithEvents timerDisappear As System.Windows.Forms.Timer
    Friend WithEvents timerStart As System.Windows.Forms.Timer
    Friend WithEvents pictureBoxSplash As System.Windows.Forms.PictureBox
    Friend WithEvents labelVersion As System.Windows.Forms.Label
    Friend WithEvents labelSerial As System.Windows.Forms.Label
    Friend WithEvents labelCompany As System.Windows.Forms.Label
    Friend WithEvents labelName As System.Windows.Forms.Label
    Friend WithEvents labelBSD As System.Windows.Forms.Label
    Friend WithEvents labelLoad As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSplash))
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timerDisappear = New System.Windows.Forms.Timer(Me.components)
        Me.timerStart = New System.Windows.Forms.Timer(Me.components)
        Me.pictureBoxSplash = New System.Windows.Forms.PictureBox
        Me.labelLoad = New System.Windows.Forms.Label
        Me.labelVersion = New System.Windows.Forms.Label
        Me.labelSerial = New System.Windows.Forms.Label
        Me.labelCompany = New System.Windows.Forms.Label
        Me.labelName = New System.Windows.Forms.Label
        Me.labelBSD = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'timerDisappear
        '
        Me.timerDisappear.Interval = 5000
        '
        'timerStart
        '
        Me.timerStart.Interval = 1
        '
        'pictureBoxSplash
        '
        Me.pictureBoxSplash.BackColor = System.Drawing.SystemColors.Desktop
        Me.pictureBoxSplash.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureBoxSplash.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pictureBoxSplash.Image = CType(resources.GetObject("pictureBoxSplash.Image"), System.Drawing.Image)
        Me.pictureBoxSplash.Location = New System.Drawing.Point(0, 0)
        Me.pictureBoxSplash.Name = "pictureBoxSplash"
        Me.pictureBoxSplash.Size = New System.Drawing.Size(537, 505)
        Me.pictureBoxSplash.TabIndex = 2
        Me.pictureBoxSplash.TabStop = False
        '
        'labelLoad
        '
        Me.labelLoad.BackColor = System.Drawing.Color.White
        Me.labelLoad.Location = New System.Drawing.Point(20, 328)
        Me.labelLoad.Name = "labelLoad"
        Me.labelLoad.Size = New System.Drawing.Size(500, 19)
        Me.labelLoad.TabIndex = 20
        Me.labelLoad.Text = "Loading... 100% completed..."
        '
        'labelVersion
        '
        Me.labelVersion.AutoSize = True
        Me.labelVersion.BackColor = System.Drawing.Color.White
        Me.labelVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labelVersion.Location = New System.Drawing.Point(20, 472)
        Me.labelVersion.Name = "labelVersion"
        Me.labelVersion.Size = New System.Drawing.Size(61, 16)
        Me.labelVersion.TabIndex = 16
        Me.labelVersion.Text = "Version 1.0"
        Me.labelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelSerial
        '
        Me.labelSerial.BackColor = System.Drawing.Color.White
        Me.labelSerial.Location = New System.Drawing.Point(248, 472)
        Me.labelSerial.Name = "labelSerial"
        Me.labelSerial.Size = New System.Drawing.Size(272, 12)
        Me.labelSerial.TabIndex = 19
        Me.labelSerial.Text = "Free Demo version"
        Me.labelSerial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelSerial.Visible = False
        '
        'labelCompany
        '
        Me.labelCompany.BackColor = System.Drawing.Color.White
        Me.labelCompany.Location = New System.Drawing.Point(320, 456)
        Me.labelCompany.Name = "labelCompany"
        Me.labelCompany.Size = New System.Drawing.Size(168, 12)
        Me.labelCompany.TabIndex = 18
        Me.labelCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelName
        '
        Me.labelName.BackColor = System.Drawing.Color.White
        Me.labelName.Location = New System.Drawing.Point(248, 440)
        Me.labelName.Name = "labelName"
        Me.labelName.Size = New System.Drawing.Size(272, 12)
        Me.labelName.TabIndex = 17
        Me.labelName.Text = "Licensed To:"
        Me.labelName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labelName.Visible = False
        '
        'labelBSD
        '
        Me.labelBSD.BackColor = System.Drawing.Color.White
        Me.labelBSD.Location = New System.Drawing.Point(20, 352)
        Me.labelBSD.Name = "labelBSD"
        Me.labelBSD.Size = New System.Drawing.Size(500, 80)
        Me.labelBSD.TabIndex = 15
        Me.labelBSD.Text = "Redistribution and use, without a valid licensing agreement, are not permitted."
        '
        'frmSplash
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(537, 505)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelLoad)
        Me.Controls.Add(Me.labelVersion)
        Me.Controls.Add(Me.labelSerial)
        Me.Controls.Add(Me.labelCompany)
        Me.Controls.Add(Me.labelName)
        Me.Controls.Add(Me.labelBSD)
        Me.Controls.Add(Me.pictureBoxSplash)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SING - Loading"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class
