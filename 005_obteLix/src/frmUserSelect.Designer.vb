<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserSelect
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
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents labelCaption As System.Windows.Forms.Label
    Friend WithEvents lstUserSelect As System.Windows.Forms.ListView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmUserSelect))
        Me.labelCaption = New System.Windows.Forms.Label()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lstUserSelect = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'labelCaption
        '
        Me.labelCaption.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.labelCaption.Location = New System.Drawing.Point(8, 5)
        Me.labelCaption.Name = "labelCaption"
        Me.labelCaption.Size = New System.Drawing.Size(272, 16)
        Me.labelCaption.TabIndex = 88
        Me.labelCaption.Text = "Please select User:"
        Me.labelCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.Location = New System.Drawing.Point(88, 244)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(88, 23)
        Me.cmdApply.TabIndex = 89
        Me.cmdApply.Text = "Apply"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Location = New System.Drawing.Point(192, 244)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(88, 23)
        Me.cmdClose.TabIndex = 90
        Me.cmdClose.Text = "Close"
        '
        'lstUserSelect
        '
        Me.lstUserSelect.FullRowSelect = True
        Me.lstUserSelect.Location = New System.Drawing.Point(8, 24)
        Me.lstUserSelect.MultiSelect = False
        Me.lstUserSelect.Name = "lstUserSelect"
        Me.lstUserSelect.Size = New System.Drawing.Size(272, 208)
        Me.lstUserSelect.TabIndex = 91
        '
        'frmUserSelect
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(286, 273)
        Me.Controls.Add(Me.lstUserSelect)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.labelCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select User"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
