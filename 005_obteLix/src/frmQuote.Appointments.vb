' Looks up or creates a calendar reminder for the open quote and reports the outcome to the caller
' as a string. AddAppointment first checks the Appointment table for a reminder tied to the
' quote's base id and this customer. If one exists, it only signals an edit. If none exists, it
' builds a reminder on a schedule control and inserts it at 8 AM, a configured number of days from
' now. saveAppointment turns any exception thrown by AddReminder into a False result.
Option Compare Text

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

#Region " Recurring Appointment "

    ''' <summary>
    ''' The SQL argument is overwritten with the lookup query, so the caller sees it afterwards. The
    ''' result is "EDIT_REMINDER", a confirmation message, or "" when the box is unchecked or any
    ''' step fails.
    ''' </summary>
    Private Function AddAppointment(ByRef SQL As String, ByVal custId As Long) As String
        Dim dsReminder As DataSet
        Dim comm As Advantage.Data.Provider.AdsDataAdapter
        Dim recFound As Boolean
        Dim editReminder As Boolean

        ' Starting from "" means every path except the two successful ones ends with an empty
        ' result.
        AddAppointment = ""
        recFound = False
        editReminder = False

        Try
            If chkReminder.Checked Then
                dsReminder = New DataSet
                ' The part of the quote id before the first dot, matched with LIKE, finds a
                ' reminder for any id with that same part followed by a dot. Quotes are doubled for the literal.
                ' An id with no dot makes Mid raise, and the outer handler then returns "".
                SQL = "SELECT * FROM Appointment WHERE quote_id LIKE '" & Replace(Mid(bQUOTE_OPEN_ID2, 1, InStr(bQUOTE_OPEN_ID2, ".", CompareMethod.Text) - 1), "'", "''") & ".%' AND cust_id = " & custId.ToString
                recFound = globalClass.GetDataIntoDataSet(SQL, "tbCalendarReminder", dsReminder, True)

                If recFound Then
                    'There is a record, update it.
                    editReminder = True
                    ' Nothing is written in this branch, so the caller must act on "EDIT_REMINDER"
                    ' itself.
                    AddAppointment = "EDIT_REMINDER"
                Else
                    editReminder = False

                    Dim calendar As Gravitybox.Controls.Schedule = New Gravitybox.Controls.Schedule
                    Dim conn As Advantage.Data.Provider.AdsConnection = New Advantage.Data.Provider.AdsConnection
                    Dim command As Advantage.Data.Provider.AdsCommand = New Advantage.Data.Provider.AdsCommand
                    Dim ds As DataSet = New DataSet
                    Dim intResults As Integer = 0
                    Dim App As Gravitybox.Objects.Appointment
                    Dim d As String
                    Dim startTime As String

                    Try
                        conn = New Advantage.Data.Provider.AdsConnection(oCONN)
                        ' The adapter reuses the lookup query from above, so any rows it loads
                        ' come from that same quote and customer filter.
                        comm = New Advantage.Data.Provider.AdsDataAdapter(SQL, conn)

                        ' The table is defined before Fill so the columns get the types and
                        ' not-null rules the schedule binding reads, and so appointment_guid is
                        ' kept unique.
                        With ds.Tables.Add("Appointment")
                            .Columns.Add("appointment_guid", GetType(String))
                            .Columns.Add("start_date", GetType(DateTime))
                            .Columns.Add("start_time", GetType(DateTime))
                            .Columns.Add("length", GetType(Int32))
                            .Columns.Add("subject", GetType(String))
                            .Columns("appointment_guid").AllowDBNull = False
                            .Columns("start_date").AllowDBNull = False
                            .Columns("start_time").AllowDBNull = False
                            .Columns("length").AllowDBNull = False
                            .Columns("appointment_guid").Unique = True
                        End With

                        comm.Fill(ds, "Appointment")
                        calendar.DataSource = ds
                        calendar.Bind()

                        ' The reminder day is Now plus the configured days, converted with CDbl.
                        ' With 3, for example, it falls three days ahead.
                        d = DateAdd(DateInterval.Day, CDbl(globalClass.gQUOTEMISC_EmailReminder_Days), Now)
                        Dim str As String = FormatDateTime(d, DateFormat.ShortDate)
                        ' Only the short date is kept. The time-only literal then converts to just
                        ' its time text, so d becomes a date string at 8 AM.
                        d = str & " " & #8:00:00 AM#

                        App = calendar.AppointmentCollection.Add("", d, #8:00:00 AM#, 30)
                        App.Length = 30
                        App.StartDate = d
                        App.StartTime = "#" & d & "#"

                        'IMP** - Alarm * * *
                        App.Alarm.IsArmed = True
                        ' This -10 matches the alarm_reminder value written literally in the
                        ' INSERT below.
                        App.Alarm.Reminder = -10

                        App.IsFlagged = True
                        App.Subject = "Document #" & bQUOTE_OPEN_ID2.ToString & " Reminder for: " & lblCustomer.Text.ToString
                        App.Text = "Created on " & Now.ToLongDateString.ToString
                        App.ToolTipText = FormatDateTime(App.StartTime, DateFormat.LongTime) & " - " & App.Subject.ToString

                        ' The insert runs only when the data set reports pending changes after the
                        ' appointment is added. If it reports none, nothing is written, yet the
                        ' confirmation message below is still returned.
                        If ds.HasChanges Then
                            conn.Open()
                            command.Connection = conn
                            ' This same text fills both start_time and time_stamp in the row.
                            startTime = oGLOBAL_QUOTE.FormatDBDate(d) & " 08:00:00"
                            ' The key, customer, user and date values are concatenated into the
                            ' statement. quote_id, subject and text go through the named
                            ' parameters added next.
                            command.CommandText = "INSERT INTO APPOINTMENT (" &
                                                       "alarm_allow_open, " &
                                                       "alarm_allow_snooze, " &
                                                       "alarm_is_armed, " &
                                                       "alarm_reminder, " &
                                                       "appointment_guid, cust_id, isflagged, [length], provider_guid, quote_id, start_date, start_time, [subject], [text], [visible], [priority], [maxlength], [minlength], time_stamp, employee_id) " &
                                                   "VALUES (" &
                                                       "True,True,True,-10,'" & App.Key.ToString & "'," & custId.ToString & ",True," & 30 & ",'" & globalClass.sUserId.ToString & "',:quote_id,'" & oGLOBAL_QUOTE.FormatDBDate(d) & "','" & startTime & "',:subject,:text,True,False," & -1 & "," & -1 & ",'" & startTime & "'," & globalClass.sUserId & ")"
                            command.Parameters.Add(New Advantage.Data.Provider.AdsParameter("quote_id", bQUOTE_OPEN_ID2.ToString))
                            command.Parameters.Add(New Advantage.Data.Provider.AdsParameter("subject", App.Subject.ToString))
                            command.Parameters.Add(New Advantage.Data.Provider.AdsParameter("text", App.Text.ToString))
                            intResults = command.ExecuteNonQuery
                        End If
                    Catch ex As Exception
                        ' Exit Function still runs the Finally blocks here and in the outer Try,
                        ' so the connection is closed before the empty result is returned.
                        MessageBox.Show("Appointment was not added - " & ex.Message.ToString, "Quote, Adding Appointment Reminder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        AddAppointment = ""
                        Exit Function
                    Finally
                        If Not calendar Is Nothing Then calendar = Nothing
                        If Not ds Is Nothing Then ds = Nothing
                        If Not comm Is Nothing Then comm = Nothing
                        If Not command Is Nothing Then command = Nothing
                        If Not conn Is Nothing Then conn.Close() : conn = Nothing
                    End Try

                    ' d is parsed back with CDate, so the short date shown to the user is the
                    ' reminder's own day.
                    AddAppointment = "Automatically added a Reminder to the calendar for " & FormatDateTime(CDate(d), DateFormat.ShortDate) & "."

                End If 'If recFound Then
            Else    'If chkReminder.Checked Then
                AddAppointment = ""
            End If

        Catch ex As Exception
            ' An error outside the inner block, such as Mid failing on an id without a dot, is
            ' dropped silently here and returns "".
            AddAppointment = ""

        Finally
            If Not dsReminder Is Nothing Then
                dsReminder = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Any exception from AddReminder is caught and turned into False. Otherwise the result is
    ''' True.
    ''' </summary>
    Public Function saveAppointment(ByVal d As String) As Boolean
        'return true if no error, false IS an error.
        Try
            AddReminder(d)
            saveAppointment = True
        Catch ex As Exception
            saveAppointment = False
        Finally

        End Try
    End Function

#End Region
End Class
