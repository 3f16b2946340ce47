Partial Class frmBrowser
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            HtmlEditorControl1.Dispose()
        Catch ex As Exception
            '** Just not a big deal, don't need to show anything
        End Try

        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If

            MyBase.Dispose(disposing)
            frmQuote.bACTION = "CLOSE"
        Catch ex As Exception
            '** Just not a big deal, don't need to show anything
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents HtmlEditorControl1 As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1Command
    Friend WithEvents C1Command5 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command6 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command7 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command8 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command9 As C1.Win.C1Command.C1Command
    Friend WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command10 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command11 As C1.Win.C1Command.C1Command
    Friend WithEvents C1PrintDocument1 As C1.C1PrintDocument.C1PrintDocument
    Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command12 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command13 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink14 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command14 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink15 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command15 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink16 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command16 As C1.Win.C1Command.C1Command

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBrowser))
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.HtmlEditorControl1 = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl()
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
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command12 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command13 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink14 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command14 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink15 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command15 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink16 = New C1.Win.C1Command.C1CommandLink()
        Me.C1Command16 = New C1.Win.C1Command.C1Command()
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink()
        Me.NotificationWindow1 = New VbPowerPack.NotificationWindow(Me.components)
        Me.C1PrintDocument1 = New C1.C1PrintDocument.C1PrintDocument()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HtmlEditorControl1
        '
        Me.HtmlEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlEditorControl1.InnerText = Nothing
        Me.HtmlEditorControl1.Location = New System.Drawing.Point(0, 24)
        Me.HtmlEditorControl1.Name = "HtmlEditorControl1"
        Me.HtmlEditorControl1.Size = New System.Drawing.Size(792, 542)
        Me.HtmlEditorControl1.TabIndex = 1
        Me.HtmlEditorControl1.ToolbarDock = System.Windows.Forms.DockStyle.Left
        Me.HtmlEditorControl1.ToolbarVisible = True
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.AutoSize = False
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2, Me.C1CommandLink3, Me.C1CommandLink7, Me.C1CommandLink6, Me.C1CommandLink9, Me.C1CommandLink8, Me.C1CommandLink10, Me.C1CommandLink11})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(792, 24)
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
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandMenu1)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command12)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command13)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command14)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command15)
        Me.C1CommandHolder1.Commands.Add(Me.C1Command16)
        Me.C1CommandHolder1.Owner = Me
        '
        'C1Command1
        '
        Me.C1Command1.Image = CType(resources.GetObject("C1Command1.Image"), System.Drawing.Image)
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "Save"
        '
        'C1Command2
        '
        Me.C1Command2.Image = CType(resources.GetObject("C1Command2.Image"), System.Drawing.Image)
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Email"
        '
        'C1Command3
        '
        Me.C1Command3.Image = CType(resources.GetObject("C1Command3.Image"), System.Drawing.Image)
        Me.C1Command3.Name = "C1Command3"
        Me.C1Command3.Text = "Print PDF"
        '
        'C1Command4
        '
        Me.C1Command4.Image = CType(resources.GetObject("C1Command4.Image"), System.Drawing.Image)
        Me.C1Command4.Name = "C1Command4"
        Me.C1Command4.Text = "Print Html"
        '
        'C1Command5
        '
        Me.C1Command5.Name = "C1Command5"
        Me.C1Command5.Text = "Fax PDF"
        '
        'C1Command6
        '
        Me.C1Command6.Image = CType(resources.GetObject("C1Command6.Image"), System.Drawing.Image)
        Me.C1Command6.Name = "C1Command6"
        Me.C1Command6.Text = "Insert Page Break"
        '
        'C1Command7
        '
        Me.C1Command7.Enabled = False
        Me.C1Command7.Name = "C1Command7"
        Me.C1Command7.Text = "-"
        '
        'C1Command8
        '
        Me.C1Command8.Image = CType(resources.GetObject("C1Command8.Image"), System.Drawing.Image)
        Me.C1Command8.Name = "C1Command8"
        Me.C1Command8.Text = "Close Window"
        '
        'C1Command9
        '
        Me.C1Command9.Name = "C1Command9"
        Me.C1Command9.Text = "-"
        '
        'C1Command10
        '
        Me.C1Command10.Name = "C1Command10"
        Me.C1Command10.Text = "-"
        '
        'C1Command11
        '
        Me.C1Command11.Enabled = False
        Me.C1Command11.Image = CType(resources.GetObject("C1Command11.Image"), System.Drawing.Image)
        Me.C1Command11.Name = "C1Command11"
        Me.C1Command11.Text = "View Custom Revisions"
        '
        'C1CommandMenu1
        '
        Me.C1CommandMenu1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink12, Me.C1CommandLink13, Me.C1CommandLink14, Me.C1CommandLink15, Me.C1CommandLink16})
        Me.C1CommandMenu1.Image = CType(resources.GetObject("C1CommandMenu1.Image"), System.Drawing.Image)
        Me.C1CommandMenu1.Name = "C1CommandMenu1"
        Me.C1CommandMenu1.Text = "Print PDF"
        '
        'C1CommandLink12
        '
        Me.C1CommandLink12.Command = Me.C1Command12
        '
        'C1Command12
        '
        Me.C1Command12.Name = "C1Command12"
        Me.C1Command12.Text = "Print PDF"
        '
        'C1CommandLink13
        '
        Me.C1CommandLink13.Command = Me.C1Command13
        '
        'C1Command13
        '
        Me.C1Command13.Name = "C1Command13"
        Me.C1Command13.Text = "Print HTML"
        '
        'C1CommandLink14
        '
        Me.C1CommandLink14.Command = Me.C1Command14
        '
        'C1Command14
        '
        Me.C1Command14.Name = "C1Command14"
        Me.C1Command14.Text = "-"
        '
        'C1CommandLink15
        '
        Me.C1CommandLink15.Command = Me.C1Command15
        '
        'C1Command15
        '
        Me.C1Command15.Name = "C1Command15"
        Me.C1Command15.Text = "Fax PDF"
        '
        'C1CommandLink16
        '
        Me.C1CommandLink16.Command = Me.C1Command16
        '
        'C1Command16
        '
        Me.C1Command16.Name = "C1Command16"
        Me.C1Command16.Text = "Fax HTML"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink1.Command = Me.C1Command1
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink2.Command = Me.C1Command2
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink3.Command = Me.C1CommandMenu1
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink7.Command = Me.C1Command7
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink6.Command = Me.C1Command6
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1Command9
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink8.Command = Me.C1Command8
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.C1Command10
        '
        'C1CommandLink11
        '
        Me.C1CommandLink11.ButtonLook = CType((C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text), C1.Win.C1Command.ButtonLookFlags)
        Me.C1CommandLink11.Command = Me.C1Command11
        '
        'NotificationWindow1
        '
        Me.NotificationWindow1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.NotificationWindow1.CornerImage = CType(resources.GetObject("NotificationWindow1.CornerImage"), System.Drawing.Image)
        Me.NotificationWindow1.DefaultText = Nothing
        Me.NotificationWindow1.DefaultTimeout = 5000
        Me.NotificationWindow1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotificationWindow1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NotificationWindow1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NotificationWindow1.ShowStyle = VbPowerPack.NotificationShowStyle.Fading
        '
        'C1PrintDocument1
        '
        Me.C1PrintDocument1.C1DPageSettings = "color:False;landscape:False;margins:100,100,100,100;papersize:850,1100,TABlAHQAdABl" & _
            "AHIA"
        Me.C1PrintDocument1.ColumnSpacingStr = "0.5in"
        Me.C1PrintDocument1.ColumnSpacingUnit.DefaultType = True
        Me.C1PrintDocument1.ColumnSpacingUnit.UnitValue = "0.5in"
        Me.C1PrintDocument1.DefaultUnit = C1.C1PrintDocument.UnitTypeEnum.Inch
        Me.C1PrintDocument1.DocumentName = ""
        '
        'frmBrowser
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.HtmlEditorControl1)
        Me.Controls.Add(Me.C1ToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmBrowser"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "SING: Quote - Print Preview"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
