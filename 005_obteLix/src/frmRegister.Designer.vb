Partial Class frmRegister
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtRegister_CompanyName As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRegister_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRegister_Address As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRegister_State As System.Windows.Forms.TextBox
    Friend WithEvents txtRegister_PostalCode As System.Windows.Forms.TextBox
    Friend WithEvents txtRegister_City As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRegister_Phone As System.Windows.Forms.TextBox
    Friend WithEvents txtRegister_Email As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegister))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRegister_Address = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRegister_UserName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtRegister_CompanyName = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtRegister_Email = New System.Windows.Forms.TextBox()
        Me.txtRegister_Phone = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRegister_City = New System.Windows.Forms.TextBox()
        Me.txtRegister_PostalCode = New System.Windows.Forms.TextBox()
        Me.txtRegister_State = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.txtRegister_Email)
        Me.Panel1.Controls.Add(Me.txtRegister_Phone)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtRegister_City)
        Me.Panel1.Controls.Add(Me.txtRegister_PostalCode)
        Me.Panel1.Controls.Add(Me.txtRegister_State)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtRegister_Address)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtRegister_UserName)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.txtRegister_CompanyName)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 82)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 232)
        Me.Panel1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(216, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Postal Code:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "State:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "City:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegister_Address
        '
        Me.txtRegister_Address.BackColor = System.Drawing.Color.White
        Me.txtRegister_Address.Location = New System.Drawing.Point(112, 80)
        Me.txtRegister_Address.MaxLength = 50
        Me.txtRegister_Address.Name = "txtRegister_Address"
        Me.txtRegister_Address.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_Address.TabIndex = 2
        Me.txtRegister_Address.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Address:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegister_UserName
        '
        Me.txtRegister_UserName.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetError(Me.txtRegister_UserName, "User Name is Required")
        Me.ErrorProvider1.SetIconPadding(Me.txtRegister_UserName, 4)
        Me.txtRegister_UserName.Location = New System.Drawing.Point(112, 56)
        Me.txtRegister_UserName.MaxLength = 50
        Me.txtRegister_UserName.Name = "txtRegister_UserName"
        Me.txtRegister_UserName.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_UserName.TabIndex = 1
        Me.txtRegister_UserName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "User Name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Company Name:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Location = New System.Drawing.Point(336, 202)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = " Exit "
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Location = New System.Drawing.Point(256, 202)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "  Finish "
        '
        'txtRegister_CompanyName
        '
        Me.txtRegister_CompanyName.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetError(Me.txtRegister_CompanyName, "Company Name is Required")
        Me.ErrorProvider1.SetIconPadding(Me.txtRegister_CompanyName, 4)
        Me.txtRegister_CompanyName.Location = New System.Drawing.Point(112, 32)
        Me.txtRegister_CompanyName.MaxLength = 50
        Me.txtRegister_CompanyName.Name = "txtRegister_CompanyName"
        Me.txtRegister_CompanyName.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_CompanyName.TabIndex = 0
        Me.txtRegister_CompanyName.Text = ""
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(8, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(408, 19)
        Me.Label23.TabIndex = 48
        Me.Label23.Text = "Registration Information:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 40)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "You must complete filling in this information in order to complete the registrati" & _
        "on process."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(344, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(65, 62)
        Me.PictureBox1.TabIndex = 51
        Me.PictureBox1.TabStop = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 52
        Me.Label10.Text = "STEP 2"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtRegister_Email
        '
        Me.txtRegister_Email.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetError(Me.txtRegister_Email, "Email Address is Required")
        Me.ErrorProvider1.SetIconPadding(Me.txtRegister_Email, 4)
        Me.txtRegister_Email.Location = New System.Drawing.Point(112, 176)
        Me.txtRegister_Email.MaxLength = 50
        Me.txtRegister_Email.Name = "txtRegister_Email"
        Me.txtRegister_Email.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_Email.TabIndex = 7
        Me.txtRegister_Email.Text = ""
        '
        'txtRegister_Phone
        '
        Me.txtRegister_Phone.BackColor = System.Drawing.Color.White
        Me.txtRegister_Phone.Location = New System.Drawing.Point(112, 152)
        Me.txtRegister_Phone.MaxLength = 20
        Me.txtRegister_Phone.Name = "txtRegister_Phone"
        Me.txtRegister_Phone.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_Phone.TabIndex = 6
        Me.txtRegister_Phone.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 176)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "Email Address:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Phone Number:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegister_City
        '
        Me.txtRegister_City.BackColor = System.Drawing.Color.White
        Me.txtRegister_City.Location = New System.Drawing.Point(112, 104)
        Me.txtRegister_City.MaxLength = 50
        Me.txtRegister_City.Name = "txtRegister_City"
        Me.txtRegister_City.Size = New System.Drawing.Size(288, 20)
        Me.txtRegister_City.TabIndex = 3
        Me.txtRegister_City.Text = ""
        '
        'txtRegister_PostalCode
        '
        Me.txtRegister_PostalCode.BackColor = System.Drawing.Color.White
        Me.txtRegister_PostalCode.Location = New System.Drawing.Point(288, 128)
        Me.txtRegister_PostalCode.MaxLength = 20
        Me.txtRegister_PostalCode.Name = "txtRegister_PostalCode"
        Me.txtRegister_PostalCode.Size = New System.Drawing.Size(112, 20)
        Me.txtRegister_PostalCode.TabIndex = 5
        Me.txtRegister_PostalCode.Text = ""
        '
        'txtRegister_State
        '
        Me.txtRegister_State.BackColor = System.Drawing.Color.White
        Me.txtRegister_State.Location = New System.Drawing.Point(112, 128)
        Me.txtRegister_State.MaxLength = 50
        Me.txtRegister_State.Name = "txtRegister_State"
        Me.txtRegister_State.Size = New System.Drawing.Size(88, 20)
        Me.txtRegister_State.TabIndex = 4
        Me.txtRegister_State.Text = ""
        '
        'frmRegister
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(424, 314)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
