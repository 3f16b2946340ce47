Partial Class frmAddWebsite_Popup
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents txtAdd As System.Windows.Forms.TextBox
	Friend WithEvents lblAdd As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddWebsite_Popup))
    Me.Button1 = New System.Windows.Forms.Button
    Me.ListBox1 = New System.Windows.Forms.ListBox
    Me.cmdClose = New System.Windows.Forms.Button
    Me.cmdOK = New System.Windows.Forms.Button
    Me.txtAdd = New System.Windows.Forms.TextBox
    Me.lblAdd = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(248, 32)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(56, 23)
    Me.Button1.TabIndex = 7
    Me.Button1.Text = "Add"
    '
    'ListBox1
    '
    Me.ListBox1.Location = New System.Drawing.Point(16, 72)
    Me.ListBox1.Name = "ListBox1"
    Me.ListBox1.Size = New System.Drawing.Size(280, 186)
    Me.ListBox1.Sorted = True
    Me.ListBox1.TabIndex = 8
    '
    'cmdClose
    '
    Me.cmdClose.Location = New System.Drawing.Point(240, 273)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.TabIndex = 10
    Me.cmdClose.Text = "Close"
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(152, 272)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 9
    Me.cmdOK.Text = "Apply"
    '
    'txtAdd
    '
    Me.txtAdd.Location = New System.Drawing.Point(8, 33)
    Me.txtAdd.MaxLength = 255
    Me.txtAdd.Name = "txtAdd"
    Me.txtAdd.Size = New System.Drawing.Size(232, 20)
    Me.txtAdd.TabIndex = 6
    Me.txtAdd.Text = ""
    '
    'lblAdd
    '
    Me.lblAdd.Location = New System.Drawing.Point(8, 11)
    Me.lblAdd.Name = "lblAdd"
    Me.lblAdd.Size = New System.Drawing.Size(232, 16)
    Me.lblAdd.TabIndex = 5
    Me.lblAdd.Text = "Add Email Address"
    '
    'frmAddWebsite_Popup
    '
    Me.AutoScale = False
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(328, 309)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.ListBox1)
    Me.Controls.Add(Me.cmdClose)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.txtAdd)
    Me.Controls.Add(Me.lblAdd)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAddWebsite_Popup"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Add..."
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
