Partial Class frmCalendar1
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

    Friend WithEvents calMonth As System.Windows.Forms.MonthCalendar
    Friend WithEvents lvwDay As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents colKind As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpAppointment As System.Windows.Forms.GroupBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents numLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.calMonth = New System.Windows.Forms.MonthCalendar
        Me.lvwDay = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colSubject = New System.Windows.Forms.ColumnHeader
        Me.colKind = New System.Windows.Forms.ColumnHeader
        Me.grpAppointment = New System.Windows.Forms.GroupBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.txtSubject = New System.Windows.Forms.TextBox
        Me.lblStart = New System.Windows.Forms.Label
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.dtpTime = New System.Windows.Forms.DateTimePicker
        Me.lblLength = New System.Windows.Forms.Label
        Me.numLength = New System.Windows.Forms.NumericUpDown
        Me.lblText = New System.Windows.Forms.Label
        Me.txtText = New System.Windows.Forms.TextBox
        Me.cmdNew = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.grpAppointment.SuspendLayout()
        Me.SuspendLayout()
        '
        'calMonth
        '
        Me.calMonth.Location = New System.Drawing.Point(12, 12)
        Me.calMonth.MaxSelectionCount = 1
        Me.calMonth.TabIndex = 0
        Me.calMonth.Name = "calMonth"
        '
        'lvwDay
        '
        Me.lvwDay.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colSubject, Me.colKind})
        Me.lvwDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDay.FullRowSelect = True
        Me.lvwDay.HideSelection = False
        Me.lvwDay.Location = New System.Drawing.Point(250, 12)
        Me.lvwDay.MultiSelect = False
        Me.lvwDay.Size = New System.Drawing.Size(430, 180)
        Me.lvwDay.TabIndex = 1
        Me.lvwDay.View = System.Windows.Forms.View.Details
        Me.lvwDay.Name = "lvwDay"
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 70
        '
        'colSubject
        '
        Me.colSubject.Text = "Subject"
        Me.colSubject.Width = 270
        '
        'colKind
        '
        Me.colKind.Text = "Kind"
        Me.colKind.Width = 80
        '
        'grpAppointment
        '
        Me.grpAppointment.Controls.Add(Me.cmdDelete)
        Me.grpAppointment.Controls.Add(Me.cmdSave)
        Me.grpAppointment.Controls.Add(Me.cmdNew)
        Me.grpAppointment.Controls.Add(Me.txtText)
        Me.grpAppointment.Controls.Add(Me.lblText)
        Me.grpAppointment.Controls.Add(Me.numLength)
        Me.grpAppointment.Controls.Add(Me.lblLength)
        Me.grpAppointment.Controls.Add(Me.dtpTime)
        Me.grpAppointment.Controls.Add(Me.dtpDate)
        Me.grpAppointment.Controls.Add(Me.lblStart)
        Me.grpAppointment.Controls.Add(Me.txtSubject)
        Me.grpAppointment.Controls.Add(Me.lblSubject)
        Me.grpAppointment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAppointment.Location = New System.Drawing.Point(12, 200)
        Me.grpAppointment.Size = New System.Drawing.Size(668, 200)
        Me.grpAppointment.TabIndex = 2
        Me.grpAppointment.TabStop = False
        Me.grpAppointment.Text = "Appointment"
        Me.grpAppointment.Name = "grpAppointment"
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(10, 24)
        Me.lblSubject.Size = New System.Drawing.Size(70, 16)
        Me.lblSubject.TabIndex = 0
        Me.lblSubject.Text = "Subject:"
        Me.lblSubject.Name = "lblSubject"
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(86, 21)
        Me.txtSubject.Size = New System.Drawing.Size(566, 20)
        Me.txtSubject.TabIndex = 1
        Me.txtSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Name = "txtSubject"
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(10, 52)
        Me.lblStart.Size = New System.Drawing.Size(70, 16)
        Me.lblStart.TabIndex = 2
        Me.lblStart.Text = "Starts:"
        Me.lblStart.Name = "lblStart"
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDate.Location = New System.Drawing.Point(86, 49)
        Me.dtpDate.Size = New System.Drawing.Size(110, 20)
        Me.dtpDate.TabIndex = 3
        Me.dtpDate.Name = "dtpDate"
        '
        'dtpTime
        '
        Me.dtpTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpTime.Location = New System.Drawing.Point(202, 49)
        Me.dtpTime.ShowUpDown = True
        Me.dtpTime.Size = New System.Drawing.Size(100, 20)
        Me.dtpTime.TabIndex = 4
        Me.dtpTime.Name = "dtpTime"
        '
        'lblLength
        '
        Me.lblLength.Location = New System.Drawing.Point(320, 52)
        Me.lblLength.Size = New System.Drawing.Size(100, 16)
        Me.lblLength.TabIndex = 5
        Me.lblLength.Text = "Length (minutes):"
        Me.lblLength.Name = "lblLength"
        '
        'numLength
        '
        Me.numLength.Increment = New Decimal(15)
        Me.numLength.Location = New System.Drawing.Point(426, 49)
        Me.numLength.Maximum = New Decimal(1440)
        Me.numLength.Size = New System.Drawing.Size(70, 20)
        Me.numLength.TabIndex = 6
        Me.numLength.Value = New Decimal(30)
        Me.numLength.Name = "numLength"
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(10, 80)
        Me.lblText.Size = New System.Drawing.Size(70, 16)
        Me.lblText.TabIndex = 7
        Me.lblText.Text = "Text:"
        Me.lblText.Name = "lblText"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(86, 77)
        Me.txtText.Size = New System.Drawing.Size(566, 80)
        Me.txtText.TabIndex = 8
        Me.txtText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtText.Multiline = True
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Name = "txtText"
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(415, 166)
        Me.cmdNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdNew.TabIndex = 9
        Me.cmdNew.Text = "&New"
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.Name = "cmdNew"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(496, 166)
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Name = "cmdSave"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(577, 166)
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 11
        Me.cmdDelete.Text = "&Delete"
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Name = "cmdDelete"
        '
        'frmCalendar1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(692, 412)
        Me.Controls.Add(Me.grpAppointment)
        Me.Controls.Add(Me.lvwDay)
        Me.Controls.Add(Me.calMonth)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmCalendar1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calendar"
        Me.grpAppointment.ResumeLayout(False)
        Me.grpAppointment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
