Partial Class frmLogin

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LFile1 As SKCLNET.LFile
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboUsername As System.Windows.Forms.ComboBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtEmailRegister As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtNameRegister As System.Windows.Forms.TextBox
    Friend WithEvents txtPhoneRegister As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblDemo As System.Windows.Forms.Label
    Friend WithEvents lblDemoEmail As System.Windows.Forms.Label
    Friend WithEvents lblDemoRegister As System.Windows.Forms.Label
    Friend WithEvents lblDemoName As System.Windows.Forms.Label
    Friend WithEvents lblDemoPhone As System.Windows.Forms.Label
    Friend WithEvents lblDemoOptional As System.Windows.Forms.Label
    Friend WithEvents lblDemoPassword As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogin))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboUsername = New System.Windows.Forms.ComboBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtEmailRegister = New System.Windows.Forms.TextBox
        Me.lblDemoEmail = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider
        Me.lblDemoRegister = New System.Windows.Forms.Label
        Me.txtNameRegister = New System.Windows.Forms.TextBox
        Me.txtPhoneRegister = New System.Windows.Forms.TextBox
        Me.lblDemoName = New System.Windows.Forms.Label
        Me.lblDemoPhone = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblDemoOptional = New System.Windows.Forms.Label
        Me.lblDemo = New System.Windows.Forms.Label
        Me.lblDemoPassword = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LFile1 = New SKCLNET.LFile
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(54, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(232, 144)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(152, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "version 3.0.0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Password:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboUsername
        '
        Me.cboUsername.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUsername.Location = New System.Drawing.Point(96, 166)
        Me.cboUsername.Name = "cboUsername"
        Me.cboUsername.Size = New System.Drawing.Size(192, 22)
        Me.cboUsername.Sorted = True
        Me.cboUsername.TabIndex = 0
        '
        'txtPassword
        '
        Me.txtPassword.AutoSize = False
        Me.txtPassword.Location = New System.Drawing.Point(96, 190)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = ""
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightGray
        Me.Button1.Location = New System.Drawing.Point(152, 232)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "  OK  "
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightGray
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(232, 232)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Cancel"
        '
        'txtEmailRegister
        '
        Me.txtEmailRegister.AutoSize = False
        Me.ErrorProvider1.SetError(Me.txtEmailRegister, "Email Address is required for the demo.")
        Me.txtEmailRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailRegister.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.ErrorProvider1.SetIconPadding(Me.txtEmailRegister, 5)
        Me.txtEmailRegister.Location = New System.Drawing.Point(96, 304)
        Me.txtEmailRegister.Name = "txtEmailRegister"
        Me.txtEmailRegister.Size = New System.Drawing.Size(192, 20)
        Me.txtEmailRegister.TabIndex = 4
        Me.txtEmailRegister.Text = ""
        Me.txtEmailRegister.Visible = False
        '
        'lblDemoEmail
        '
        Me.lblDemoEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoEmail.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblDemoEmail.Location = New System.Drawing.Point(24, 304)
        Me.lblDemoEmail.Name = "lblDemoEmail"
        Me.lblDemoEmail.Size = New System.Drawing.Size(64, 16)
        Me.lblDemoEmail.TabIndex = 5
        Me.lblDemoEmail.Text = "Email:"
        Me.lblDemoEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDemoEmail.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'lblDemoRegister
        '
        Me.lblDemoRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoRegister.Location = New System.Drawing.Point(8, 264)
        Me.lblDemoRegister.Name = "lblDemoRegister"
        Me.lblDemoRegister.Size = New System.Drawing.Size(304, 40)
        Me.lblDemoRegister.TabIndex = 6
        Me.lblDemoRegister.Text = "Please type in your email address so that we may follow-up with you during your trial period."
        Me.lblDemoRegister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDemoRegister.Visible = False
        '
        'txtNameRegister
        '
        Me.txtNameRegister.AutoSize = False
        Me.txtNameRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNameRegister.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.txtNameRegister.Location = New System.Drawing.Point(96, 328)
        Me.txtNameRegister.Name = "txtNameRegister"
        Me.txtNameRegister.Size = New System.Drawing.Size(192, 20)
        Me.txtNameRegister.TabIndex = 7
        Me.txtNameRegister.Text = ""
        Me.txtNameRegister.Visible = False
        '
        'txtPhoneRegister
        '
        Me.txtPhoneRegister.AutoSize = False
        Me.txtPhoneRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhoneRegister.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.txtPhoneRegister.Location = New System.Drawing.Point(96, 352)
        Me.txtPhoneRegister.Name = "txtPhoneRegister"
        Me.txtPhoneRegister.Size = New System.Drawing.Size(192, 20)
        Me.txtPhoneRegister.TabIndex = 8
        Me.txtPhoneRegister.Text = ""
        Me.txtPhoneRegister.Visible = False
        '
        'lblDemoName
        '
        Me.lblDemoName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoName.Location = New System.Drawing.Point(24, 328)
        Me.lblDemoName.Name = "lblDemoName"
        Me.lblDemoName.Size = New System.Drawing.Size(64, 16)
        Me.lblDemoName.TabIndex = 9
        Me.lblDemoName.Text = "Name:"
        Me.lblDemoName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDemoName.Visible = False
        '
        'lblDemoPhone
        '
        Me.lblDemoPhone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoPhone.Location = New System.Drawing.Point(24, 352)
        Me.lblDemoPhone.Name = "lblDemoPhone"
        Me.lblDemoPhone.Size = New System.Drawing.Size(64, 16)
        Me.lblDemoPhone.TabIndex = 10
        Me.lblDemoPhone.Text = "Phone #:"
        Me.lblDemoPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDemoPhone.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(293, 334)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 16)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "*"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(293, 357)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "*"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label9.Visible = False
        '
        'lblDemoOptional
        '
        Me.lblDemoOptional.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoOptional.Location = New System.Drawing.Point(96, 376)
        Me.lblDemoOptional.Name = "lblDemoOptional"
        Me.lblDemoOptional.Size = New System.Drawing.Size(192, 16)
        Me.lblDemoOptional.TabIndex = 13
        Me.lblDemoOptional.Text = "* Required"
        Me.lblDemoOptional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDemoOptional.Visible = False
        '
        'lblDemo
        '
        Me.lblDemo.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemo.ForeColor = System.Drawing.Color.Blue
        Me.lblDemo.Location = New System.Drawing.Point(16, 232)
        Me.lblDemo.Name = "lblDemo"
        Me.lblDemo.Size = New System.Drawing.Size(120, 24)
        Me.lblDemo.TabIndex = 49
        Me.lblDemo.Text = "DEMO Mode"
        Me.lblDemo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDemo.Visible = False
        '
        'lblDemoPassword
        '
        Me.lblDemoPassword.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemoPassword.Location = New System.Drawing.Point(96, 212)
        Me.lblDemoPassword.Name = "lblDemoPassword"
        Me.lblDemoPassword.Size = New System.Drawing.Size(152, 16)
        Me.lblDemoPassword.TabIndex = 50
        Me.lblDemoPassword.Text = "* password is admin"
        Me.lblDemoPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDemoPassword.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Username:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LFile1
        '
        Me.LFile1.CPAlgorithm = 130
        Me.LFile1.DateFormat = "M/d/yyyy"
        Me.LFile1.EZTrial = False
        Me.LFile1.LFOpenFlags = CType(0, SKLFOPENFLAGS)
        Me.LFile1.LFPassword = ""
        Me.LFile1.LFType = CType(1, SKLFTYPES)
        Me.LFile1.Location = New System.Drawing.Point(696, 432)
        Me.LFile1.Name = ""
        Me.LFile1.SemPath = "C:\"
        Me.LFile1.SemPrefix = "sema"
        Me.LFile1.SemType = CType(0, SKSEMTYPES)
        Me.LFile1.Size = New System.Drawing.Size(32, 32)
        Me.LFile1.TabIndex = 87
        Me.LFile1.TCRegKey2Seed = 246
        Me.LFile1.TCSeed = 446
        Me.LFile1.Text = ""
        Me.LFile1.UseEZTrigger = True
        Me.LFile1.UseLastUsedTime = True
        Me.LFile1.Visible = False
        Me.LFile1.LFName = ""
        '
        'frmLogin
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(324, 270)
        Me.Controls.Add(Me.txtPhoneRegister)
        Me.Controls.Add(Me.txtNameRegister)
        Me.Controls.Add(Me.txtEmailRegister)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblDemoPassword)
        Me.Controls.Add(Me.lblDemo)
        Me.Controls.Add(Me.lblDemoOptional)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblDemoPhone)
        Me.Controls.Add(Me.lblDemoName)
        Me.Controls.Add(Me.lblDemoRegister)
        Me.Controls.Add(Me.lblDemoEmail)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cboUsername)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LFile1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SING: Login"
        Me.ResumeLayout(False)

    End Sub

End Class
