''' <summary>
''' The calendar module: the signed-in user's appointments (table Appointment, where the
''' customer and quote reminders are written too) and open customer reminders (tbClientHistory
''' rows with a reminder date that is not done). Days with entries are bold; the list shows the
''' chosen day. An appointment is added, changed or deleted in the box below the list; reminders
''' are only shown (the Reminders window dismisses them).
''' </summary>
Public Class frmCalendar1

    ''' <summary>
    ''' The signed-in user's appointment rows, replaced on every LoadCalendarData. List items are
    ''' tagged with these DataRow objects, so the list must be rebuilt after each reload.
    ''' </summary>
    Private dtAppointments As DataTable
    ''' <summary>
    ''' The user's open reminders (remind_done 0 and a remind_date present). They are also replaced
    ''' on each reload and are never tagged in the list.
    ''' </summary>
    Private dtReminders As DataTable
    ' appointment_guid of the appointment in the box below the list; "" for a new one.
    Private sCurrentGuid As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Order matters here: the tables must be loaded before ShowDay lists them, and
    ''' ClearAppointment sets the box to the day the calendar starts on.
    ''' </summary>
    Private Sub frmCalendar1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCalendarData()
        ClearAppointment()
        ShowDay()
    End Sub

    ''' <summary>
    ''' Shows an appointment: sAppointment is its appointment_guid, or the SELECT on Appointment
    ''' that the quote window built to find its reminder (the first row found is shown).
    ''' </summary>
    Public Sub OpenAppointment(ByVal sAppointment As String)
        Dim sGuid As String = Trim(sAppointment)
        Dim ds As DataSet
        Dim dtStart As Date

        Try
            ' Text that starts with SELECT, after trimming and in any letter case, is run as a
            ' query and the first row's appointment_guid is used. A query with no rows shows
            ' nothing.
            If sGuid.ToUpper().StartsWith("SELECT ") Then
                ds = globalClass.FillParameterDataSet(sGuid, "Appointment")
                If ds.Tables(0).Rows.Count = 0 Then Exit Sub
                sGuid = ds.Tables(0).Rows(0)("appointment_guid").ToString
            End If

            ' The guid is looked up in the loaded table, not in the database, so an unknown guid
            ' changes nothing.
            If dtAppointments Is Nothing Then LoadCalendarData()
            For Each row As DataRow In dtAppointments.Rows
                If row("appointment_guid").ToString = sGuid Then
                    If Date.TryParse(row("start_date").ToString, dtStart) Then
                        ' The calendar moves to the appointment's day, and ShowDay rebuilds the
                        ' list for that day before the matching item is searched.
                        calMonth.SetDate(dtStart)
                    End If
                    ShowDay()
                    For Each oItem As ListViewItem In lvwDay.Items
                        ' Is compares references; this works because ShowDay tags each item with
                        ' the very DataRow held in dtAppointments.
                        If oItem.Tag Is row Then
                            oItem.Selected = True
                            oItem.EnsureVisible()
                        End If
                    Next
                    ShowAppointment(row)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Problem opening the appointment - " & ex.Message.ToString, "Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub LoadCalendarData()
        Dim ds As DataSet
        Dim dtDay As Date
        Dim arrBold As New ArrayList

        Try
            ' Val turns a non-numeric user id into 0, so both queries then ask for employee 0.
            ds = globalClass.FillParameterDataSet("SELECT appointment_guid, cust_id, quote_id, start_date, start_time, [length], [subject], [text], [notes] FROM Appointment WHERE employee_id = ?", "Appointment", CInt(Val(globalClass.sUserId)))
            dtAppointments = ds.Tables(0)
            ds = globalClass.FillParameterDataSet("SELECT t1.history_id, t1.history_title, t1.remind_date, t1.remind_time, t2.client_name FROM tbClientHistory t1 LEFT JOIN tbClientInfo t2 ON (t1.client_id = t2.id) " & _
                                                  "WHERE t1.employee_id = ? AND t1.remind_done = 0 AND t1.remind_date IS NOT NULL", "tbClientHistory", CInt(Val(globalClass.sUserId)))
            dtReminders = ds.Tables(0)

            ' Bold dates come from both tables. A date that does not parse is skipped, and the
            ' same day can be added more than once.
            For Each row As DataRow In dtAppointments.Rows
                If Date.TryParse(row("start_date").ToString, dtDay) Then arrBold.Add(dtDay.Date)
            Next
            For Each row As DataRow In dtReminders.Rows
                If Date.TryParse(row("remind_date").ToString, dtDay) Then arrBold.Add(dtDay.Date)
            Next
            calMonth.BoldedDates = CType(arrBold.ToArray(GetType(Date)), Date())
        Catch ex As Exception
            ' If a query fails, any table not yet reassigned keeps its earlier rows, so the
            ' calendar goes on showing that older data.
            MessageBox.Show("Problem loading the calendar - " & ex.Message.ToString, "Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the appointments and reminders of the day chosen in the month view, by time.
    ''' </summary>
    Private Sub ShowDay()
        Dim dtDay As Date = calMonth.SelectionStart.Date
        Dim dtValue As Date
        Dim oItem As ListViewItem
        Dim sTime As String

        lvwDay.BeginUpdate()
        lvwDay.Items.Clear()
        ' Only appointments carry their DataRow in Tag. Reminders get no Tag, which is how the
        ' list selection tells the two apart.
        If dtAppointments IsNot Nothing Then
            For Each row As DataRow In dtAppointments.Rows
                If Date.TryParse(row("start_date").ToString, dtValue) AndAlso dtValue.Date = dtDay Then
                    sTime = ""
                    ' Times are written as zero-padded 24-hour HH:mm, so text order matches time
                    ' order: 09:05 sorts before 14:30. An entry whose time does not parse has
                    ' empty text and sorts first.
                    If Date.TryParse(row("start_time").ToString, dtValue) Then sTime = dtValue.ToString("HH:mm")
                    oItem = lvwDay.Items.Add(sTime)
                    oItem.SubItems.Add(row("subject").ToString)
                    oItem.SubItems.Add("Appointment")
                    oItem.Tag = row
                End If
            Next
        End If
        If dtReminders IsNot Nothing Then
            For Each row As DataRow In dtReminders.Rows
                If Date.TryParse(row("remind_date").ToString, dtValue) AndAlso dtValue.Date = dtDay Then
                    sTime = ""
                    If Date.TryParse(row("remind_time").ToString, dtValue) Then sTime = dtValue.ToString("HH:mm")
                    oItem = lvwDay.Items.Add(sTime)
                    oItem.SubItems.Add(Trim(row("history_title").ToString & " " & row("client_name").ToString))
                    oItem.SubItems.Add("Reminder")
                End If
            Next
        End If
        ' The ListView sorts on each item's first-column text, which is the time string.
        lvwDay.Sorting = SortOrder.Ascending
        lvwDay.Sort()
        lvwDay.EndUpdate()
    End Sub

    Private Sub calMonth_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calMonth.DateSelected
        ShowDay()
        ClearAppointment()
    End Sub

    Private Sub lvwDay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDay.SelectedIndexChanged
        If lvwDay.SelectedItems.Count = 0 Then Exit Sub
        ' A reminder has no DataRow Tag, so choosing one empties the box instead of loading it.
        If TypeOf lvwDay.SelectedItems(0).Tag Is DataRow Then
            ShowAppointment(CType(lvwDay.SelectedItems(0).Tag, DataRow))
        Else
            ClearAppointment()
        End If
    End Sub

    Private Sub ShowAppointment(ByVal row As DataRow)
        Dim dtStart As Date
        Dim nLength As Integer

        sCurrentGuid = row("appointment_guid").ToString
        txtSubject.Text = row("subject").ToString
        txtText.Text = row("text").ToString
        ' start_time holds the full date and time. When it does not parse, start_date is used and
        ' the time becomes midnight; if neither parses, the pickers keep their values.
        If Date.TryParse(row("start_time").ToString, dtStart) OrElse Date.TryParse(row("start_date").ToString, dtStart) Then
            dtpDate.Value = dtStart.Date
            dtpTime.Value = dtStart
        End If
        ' A length outside the spin box range is ignored and the previous value stays, because
        ' setting Value out of range would raise an error.
        If Integer.TryParse(row("length").ToString, nLength) AndAlso nLength >= numLength.Minimum AndAlso nLength <= numLength.Maximum Then
            numLength.Value = nLength
        End If
        cmdDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' An empty box for a new appointment on the chosen day at 8:00.
    ''' </summary>
    Private Sub ClearAppointment()
        ' An empty guid marks the box as a new appointment for cmdSave. Delete is disabled because
        ' nothing is stored yet.
        sCurrentGuid = ""
        txtSubject.Text = ""
        txtText.Text = ""
        dtpDate.Value = calMonth.SelectionStart.Date
        dtpTime.Value = calMonth.SelectionStart.Date.AddHours(8)
        numLength.Value = 30
        cmdDelete.Enabled = False
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        lvwDay.SelectedItems.Clear()
        ClearAppointment()
        txtSubject.Select()
    End Sub

    ''' <summary>
    ''' Dates are written as the program writes them elsewhere: start_date "M/dd/yyyy",
    ''' start_time and time_stamp the date with the time.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The date comes from the date picker and the time of day from the time picker. For 14:30,
        ' start_date holds only the date, while start_time ends in "14:30:00".
        Dim dtStart As Date = dtpDate.Value.Date.Add(dtpTime.Value.TimeOfDay)
        Dim sStartDate As String = Format(dtStart, "M/dd/yyyy")
        Dim sStartTime As String = Format(dtStart, "M/dd/yyyy HH:mm:ss")
        Dim sGuid As String

        ' A subject made only of spaces counts as empty and blocks the save.
        If Len(Trim(txtSubject.Text)) = 0 Then
            MessageBox.Show("Please enter a subject.", "Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtSubject.Select()
            Exit Sub
        End If

        Try
            ' An empty guid inserts a new row with a fresh GUID. Otherwise only date, time,
            ' time_stamp, length, subject and text of the stored row are updated. On insert the
            ' user id goes in twice: as text into provider_guid and as a number into employee_id.
            If Len(sCurrentGuid) = 0 Then
                sGuid = Guid.NewGuid().ToString()
                globalClass.ExecuteParameterSQL("INSERT INTO APPOINTMENT (alarm_allow_open, alarm_allow_snooze, alarm_is_armed, alarm_reminder, appointment_guid, cust_id, isflagged, [length], provider_guid, quote_id, start_date, start_time, [subject], [text], [notes], [visible], [priority], [maxlength], [minlength], time_stamp, employee_id) " & _
                                                "VALUES (True, True, True, -10, ?, 0, False, ?, ?, '0', ?, ?, ?, ?, '', True, False, -1, -1, ?, ?)", _
                                                sGuid, CInt(numLength.Value), globalClass.sUserId, sStartDate, sStartTime, Trim(txtSubject.Text), txtText.Text, sStartTime, CInt(Val(globalClass.sUserId)))
            Else
                sGuid = sCurrentGuid
                globalClass.ExecuteParameterSQL("UPDATE APPOINTMENT SET start_date = ?, start_time = ?, time_stamp = ?, [length] = ?, [subject] = ?, [text] = ? WHERE appointment_guid = ?", _
                                                sStartDate, sStartTime, sStartTime, CInt(numLength.Value), Trim(txtSubject.Text), txtText.Text, sGuid)
            End If
        Catch ex As Exception
            ' On failure the box keeps what was typed and nothing is reloaded.
            MessageBox.Show("Appointment was not saved - " & ex.Message.ToString, "Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' After a save, the calendar moves to the saved day and the tables reload. OpenAppointment
        ' then finds the row again by guid, so the list and the box show the stored values.
        calMonth.SetDate(dtStart.Date)
        LoadCalendarData()
        OpenAppointment(sGuid)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Deleting needs a stored appointment and a Yes answer.
        If Len(sCurrentGuid) = 0 Then Exit Sub
        If MessageBox.Show("Delete the appointment '" & txtSubject.Text & "'?", "Calendar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            globalClass.ExecuteParameterSQL("DELETE FROM APPOINTMENT WHERE appointment_guid = ?", sCurrentGuid)
        Catch ex As Exception
            MessageBox.Show("Appointment was not deleted - " & ex.Message.ToString, "Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' The tables reload, then the box is cleared, then ShowDay rebuilds the list from the new
        ' table, so no item keeps a tag to the deleted row.
        LoadCalendarData()
        ClearAppointment()
        ShowDay()
    End Sub
End Class
