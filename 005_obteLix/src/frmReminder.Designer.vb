<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReminder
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
	Friend WithEvents cmdDone As System.Windows.Forms.Button
	Friend WithEvents cmdDismiss As System.Windows.Forms.Button
	Friend WithEvents C1FlexReminder As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents cmdSnooze As System.Windows.Forms.Button
	Friend WithEvents cboSnooze As System.Windows.Forms.ComboBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReminder))
		Me.cmdDone = New System.Windows.Forms.Button
		Me.cmdDismiss = New System.Windows.Forms.Button
		Me.C1FlexReminder = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.Label14 = New System.Windows.Forms.Label
		Me.cmdSnooze = New System.Windows.Forms.Button
		Me.cboSnooze = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Button1 = New System.Windows.Forms.Button
		CType(Me.C1FlexReminder, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdDone
		'
		Me.cmdDone.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.cmdDone.Location = New System.Drawing.Point(608, 336)
		Me.cmdDone.Name = "cmdDone"
		Me.cmdDone.Size = New System.Drawing.Size(120, 23)
		Me.cmdDone.TabIndex = 70
		Me.cmdDone.Text = " &Dismiss "
		'
		'cmdDismiss
		'
		Me.cmdDismiss.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cmdDismiss.Location = New System.Drawing.Point(8, 336)
		Me.cmdDismiss.Name = "cmdDismiss"
		Me.cmdDismiss.Size = New System.Drawing.Size(120, 23)
		Me.cmdDismiss.TabIndex = 69
		Me.cmdDismiss.Text = " Dismiss &All  "
		'
		'C1FlexReminder
		'
		Me.C1FlexReminder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.C1FlexReminder.AllowEditing = False
		Me.C1FlexReminder.BackColor = System.Drawing.Color.White
		Me.C1FlexReminder.ColumnInfo = "12,1,0,0,0,85,Columns:0{Width:22;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:39;Caption:""Done"";DataType:System.Boolean;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:272;Caption" & _
				":""Reminder"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:197;Caption:""Note"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:130;Caption:""Due Date"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Width:124;Caption:""Time"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "6{Caption:""id"";Visible:Fals" & _
				"e;}" & Global.Microsoft.VisualBasic.ChrW(9)
		Me.C1FlexReminder.ExtendLastCol = True
		Me.C1FlexReminder.Location = New System.Drawing.Point(8, 32)
		Me.C1FlexReminder.Name = "C1FlexReminder"
		Me.C1FlexReminder.Rows.DefaultSize = 17
		Me.C1FlexReminder.Size = New System.Drawing.Size(728, 288)
		Me.C1FlexReminder.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexReminder.Styles"))
		Me.C1FlexReminder.TabIndex = 71
		'
		'Label14
		'
		Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!)
		Me.Label14.Location = New System.Drawing.Point(8, 376)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(560, 16)
		Me.Label14.TabIndex = 72
		Me.Label14.Text = "Click Snooze to be reminded again in:"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label14.Visible = False
		'
		'cmdSnooze
		'
		Me.cmdSnooze.Location = New System.Drawing.Point(608, 398)
		Me.cmdSnooze.Name = "cmdSnooze"
		Me.cmdSnooze.Size = New System.Drawing.Size(120, 23)
		Me.cmdSnooze.TabIndex = 73
		Me.cmdSnooze.Text = " &Snooze "
		Me.cmdSnooze.Visible = False
		'
		'cboSnooze
		'
		Me.cboSnooze.Items.AddRange(New Object() {"5 minutes", "10 minutes", "15 minutes", "30 minutes", "60 minutes", "1 day", "2 days", "3 days", "1 week"})
		Me.cboSnooze.Location = New System.Drawing.Point(8, 400)
		Me.cboSnooze.Name = "cboSnooze"
		Me.cboSnooze.Size = New System.Drawing.Size(560, 21)
		Me.cboSnooze.TabIndex = 74
		Me.cboSnooze.Visible = False
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!)
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(720, 16)
		Me.Label1.TabIndex = 75
		Me.Label1.Text = "Select a reminder below and check done if the task is finished:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Button1
		'
		Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Button1.Location = New System.Drawing.Point(608, 368)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(120, 23)
		Me.Button1.TabIndex = 76
		Me.Button1.Text = " &Cancel "
		'
		'frmReminder
		'
		Me.AutoScale = False
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(742, 397)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.cboSnooze)
		Me.Controls.Add(Me.cmdSnooze)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.C1FlexReminder)
		Me.Controls.Add(Me.cmdDone)
		Me.Controls.Add(Me.cmdDismiss)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimizeBox = False
		Me.Name = "frmReminder"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Reminders"
		CType(Me.C1FlexReminder, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
