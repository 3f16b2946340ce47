Partial Class frmWebBrowser
    Inherits System.Windows.Forms.Form

    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command5 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command6 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command7 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command8 As C1.Win.C1Command.C1Command
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command9 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command10 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command11 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command12 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command13 As C1.Win.C1Command.C1Command
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents browserWeb As AxSHDocVw.AxWebBrowser

    'Form overrides dispose to clean up the component list.
    Overloads Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWebBrowser))
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar()
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder()
        Me.C1Command1 = New C1.Win.C1Command.C1Command()
        Me.C1Command2 = New C1.Win.C1Command.C1Command()
        Me.C1Command3 = New C1.Win.C1Command.C1Command()
        Me.C1Command4 = New C1.Win.C1Command.C1Command()
        Me.C1Command5 = New C1.Win.C1Command.C1Command()
        Me.C1Command6 = New C1.Win.C1Command.C1Command()
        Me.C1Command7 = New C1.Win.C1Command.C1Command()
        Me.C1Command8 = New C1.Win.C1Command.C1Command()
        Me.C1Command9 = New C1.Win.C1Command.C1Command()
        Me.C1Command10 = New C1.Win.C1Command.C1Command()
        Me.C1Command11 = New C1.Win.C1Command.C1Command()
        Me.C1Command12 = New C1.Win.C1Command.C1Command()
        Me.C1Command13 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.browserWeb = New AxSHDocVw.AxWebBrowser()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.browserWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.AutoSize = False
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink4, Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink7, Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink10, Me.C1CommandLink13, Me.C1CommandLink11, Me.C1CommandLink12})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(808, 24)
        Me.C1ToolBar1.Text = "C1ToolBar1"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.C1Command1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command2)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command3)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command4)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command5)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command6)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command7)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command8)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command9)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command10)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command11)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command12)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command13)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "Cut"
        '
        'C1Command2
        '
        Me.C1Command2.Image = CType(resources.GetObject("C1Command2.Image"), System.Drawing.Image)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Copy"
        '
        'C1Command3
        '
        Me.C1Command3.Image = CType(resources.GetObject("C1Command3.Image"), System.Drawing.Image)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Save As"
        '
        'C1Command4
        '
        Me.C1Command4.Image = CType(resources.GetObject("C1Command4.Image"), System.Drawing.Image)
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Go Back"
        '
        'C1Command5
        '
        Me.C1Command5.Image = CType(resources.GetObject("C1Command5.Image"), System.Drawing.Image)
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Go Forward"
        '
        'C1Command6
        '
        Me.C1Command6.Image = CType(resources.GetObject("C1Command6.Image"), System.Drawing.Image)
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Go to Default Home Page"
        '
        'C1Command7
        '
        Me.C1Command7.Image = CType(resources.GetObject("C1Command7.Image"), System.Drawing.Image)
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "Refresh"
        '
        'C1Command8
        '
        Me.C1Command8.Image = CType(resources.GetObject("C1Command8.Image"), System.Drawing.Image)
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "Stop"
        '
        'C1Command9
        '
        Me.C1Command9.Image = CType(resources.GetObject("C1Command9.Image"), System.Drawing.Image)
        Me.C1Command9.Name = "C1Command9"
        Me.C1Command9.Text = "Search"
        '
        'C1Command10
        '
        Me.C1Command10.Image = CType(resources.GetObject("C1Command10.Image"), System.Drawing.Image)
        Me.C1Command10.Name = "C1Command10"
        Me.C1Command10.Text = "Print"
        '
        'C1Command11
        '
        Me.C1Command11.Image = CType(resources.GetObject("C1Command11.Image"), System.Drawing.Image)
        Me.C1Command11.Name = "C1Command11"
        Me.C1Command11.Text = "Properties"
        '
        'C1Command12
        '
        Me.C1Command12.Image = CType(resources.GetObject("C1Command12.Image"), System.Drawing.Image)
        Me.C1Command12.Name = "C1Command12"
        Me.C1Command12.Text = "Page Setup"
        '
        'C1Command13
        '
        Me.C1Command13.Image = CType(resources.GetObject("C1Command13.Image"), System.Drawing.Image)
        Me.C1Command13.Name = "C1Command13"
        Me.C1Command13.Text = "Print Preview"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.C1Command2
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.C1Command1
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.C1Command3
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.C1Command4
        Me.C1CommandLink4.Text = "Go Back"
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.C1Command5
        Me.C1CommandLink5.Text = "Go Forward"
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.C1Command6
        Me.C1CommandLink6.Text = "Go to Default Home Page"
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.C1Command7
        Me.C1CommandLink7.Text = "Refresh"
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1Command8
        Me.C1CommandLink8.Text = "Stop"
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1Command9
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.C1Command10
        '
        'C1CommandLink13
        '
        Me.C1CommandLink13.Command = Me.C1Command13
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.Command = Me.C1Command11
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.C1Command12
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress.Font = New System.Drawing.Font("Verdana", 9.75!)
        Me.txtAddress.Location = New System.Drawing.Point(80, 25)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(520, 23)
        Me.txtAddress.TabIndex = 3
        Me.txtAddress.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(0, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Web Address:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(600, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Go"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(710, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Close Window"
        Me.Button2.Visible = False
        '
        'browserWeb
        '
        Me.browserWeb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.browserWeb.Enabled = True
        Me.browserWeb.Location = New System.Drawing.Point(0, 50)
        Me.browserWeb.OcxState = CType(resources.GetObject("browserWeb.OcxState"), System.Windows.Forms.AxHost.State)
        Me.browserWeb.Size = New System.Drawing.Size(808, 448)
        Me.browserWeb.TabIndex = 9
        '
        'frmWebBrowser
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(808, 493)
        Me.Controls.Add(Me.browserWeb)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWebBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Web Browser"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.browserWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
