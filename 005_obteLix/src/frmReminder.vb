''' <summary>
''' Shows every client history entry whose reminder is overdue and not yet done, and lets the user
''' mark some or all of them done. On load, one query fills the shared table, which gets an
''' unchecked Done column and a hidden id, and the table is bound to the grid. Clicking a grid row
''' flips its Done cell. Done marks only the ticked rows in tbClientHistory, while Dismiss marks
''' every row, and each closes the form only when the update succeeds. Snooze and Button1 close
''' without writing, so those entries stay at remind_done = 0 and come back on the next load.
''' </summary>
Public Class frmReminder
    Private Shared oGETDATA As New globalClass
	''' <summary>
	''' Because a new empty table is assigned on every load, the column setup below always runs.
	''' Being Shared, the table is held by all instances of the form.
	''' </summary>
	Private Shared _dtCustReminders As DataTable

    Private Sub frmReminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oDS As New DataSet
        Try
            Dim dtMyReminders As New DataTable("MyDataTable")
            _dtCustReminders = dtMyReminders
            If Not _dtCustReminders Is Nothing AndAlso _
                _dtCustReminders.Columns.Count = 0 Then
                _dtCustReminders.Columns.Add("Done", GetType(Boolean))
                _dtCustReminders.Columns.Add("Reminder", GetType(String))
                _dtCustReminders.Columns.Add("Reminder Note", GetType(String))
                _dtCustReminders.Columns.Add("Due Date", GetType(String))
                _dtCustReminders.Columns.Add("Time", GetType(String))
                ' In the grid this becomes column 6, because the code reads Done as column 1. It
                ' is hidden after binding and read back by name when reminders are marked done.
                _dtCustReminders.Columns.Add("id", GetType(String))
            End If
            Dim sSQL, sTempMSg As String
            Dim iCnt As Integer = 0
            Dim bNewData As Boolean = False
            Dim dtRemindDate As Date
            Dim sRemindDate, sRemindTime As String
            Dim sCurrRemindTime As String = FormatDateTime(Now(), vbLongTime)
            ' An entry is due when its date is before today, or when its date is no later than now
            ' and its time is no later than the current clock time. Values are spliced in as #...#
            ' date literals.
            sSQL = "SELECT t2.sType, " & _
                        "t1.client_id, " & _
                        "t1.employee_id, " & _
                        "t1.quote_id, " & _
                        "t1.type_id, " & _
            "t1.history_title, " & _
            "t1.history_details, " & _
            "t1.remind_date, " & _
            "t1.remind_time, " & _
            "t1.admin_datecreated, " & _
                        "t1.history_id from tbClientHistory t1 " & _
                                            " LEFT JOIN refHistory t2 ON t1.type_id = t2.id " & _
            "WHERE (t1.remind_date < #" & Today() & "# OR (t1.remind_date <= #" & Now() & "# AND t1.remind_time <= #" & sCurrRemindTime & "#))" & _
            " AND t1.remind_done = 0"

			' Results are read from oDS.Tables(0).
			bNewData = oGETDATA.GetDataIntoDataSet(sSQL, "tbCustReminders", oDS, True)

			_dtCustReminders.Clear()
			For iCnt = 0 To oDS.Tables(0).Rows.Count - 1
				Dim oRemindTime As Object

				oRemindTime = oDS.Tables(0).Rows.Item(iCnt).Item("remind_time")

				sRemindTime = FormatDateTime(CDate(CStr(oRemindTime)), vbLongTime)
				dtRemindDate = CDate(CStr(oDS.Tables(0).Rows(iCnt).Item("remind_date")))
				' With this format the month is unpadded and the day is padded, so month 3, day 5
				' shows as 3/05 followed by the year.
				sRemindDate = Format(dtRemindDate, "M/dd/yyyy")
				If Len(sRemindTime) = 0 Then
					sRemindTime = FormatDateTime(Now(), vbLongTime)
				End If
				If Len(sRemindDate) = 0 Then
					sRemindDate = Format(CDate(FormatDateTime(Now(), vbShortDate)), "M/dd/yyyy")
				End If
				' Every row starts with Done = False, so nothing is pre-selected for the Done
				' button.
				_dtCustReminders.Rows.Add(New Object() {False, _
					oDS.Tables(0).Rows.Item(iCnt).Item("history_title").ToString, _
					oDS.Tables(0).Rows.Item(iCnt).Item("history_details").ToString, _
					sRemindDate, _
					sRemindTime, _
					oDS.Tables(0).Rows(iCnt).Item("history_id").ToString})

			Next
			' Redrawing is paused while the grid rebinds and hides the id column, then turned back
			' on.
			C1FlexReminder.Redraw = False
			C1FlexReminder.DataSource = _dtCustReminders
			C1FlexReminder.Cols(6).Visible = False
			C1FlexReminder.Redraw = True
        Catch ex As Exception
            MessageBox.Show("Error loading system reminders: " & ex.Message, "Loading Reminders", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub cmdDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDone.Click
        ' Mode 0 limits the update to rows whose Done cell is ticked.
        Dim bRet As Boolean = vUpdateReminders(0)
        If bRet Then
            Me.Close()
        Else
            MessageBox.Show("Error dismissing the selected system reminders.  Please try again.", "Dismissing Reminders", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Private Sub cmdDismiss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDismiss.Click
        Dim bRet As Boolean = vUpdateReminders()
        If bRet Then
            Me.Close()
        Else
            MessageBox.Show("Error dismissing all system reminders.  Please try again.", "Dismissing Reminders", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Walks the grid from row 1, skipping the header row, and builds a comma-separated list of
    ''' ids. Each id goes through CLng, so a non-numeric id throws and the function returns False.
    ''' If no row qualifies, no SQL runs and the function returns False, so Done with nothing ticked
    ''' shows the error message.
    ''' </summary>
    Private Function vUpdateReminders(Optional ByVal iMode As Integer = 1) As Boolean
        Dim bIncludeRow As Boolean
        Dim sList As String = ""

        Try
            Dim I As Integer = 1
            For I = 1 To Me.C1FlexReminder.Rows.Count - 1
                If iMode = 0 Then
                    If CBool(Me.C1FlexReminder.Cols(1).Item(I)) = True Then
                        bIncludeRow = True
                    Else
                        bIncludeRow = False
                    End If
                Else
                    bIncludeRow = True
                End If
                If bIncludeRow Then
                    ' Only the grid's last row skips the separator. When that row is excluded, a
                    ' trailing ", " is left over. For example, ids 7, 9 and 12 with only 7 and 9
                    ' ticked give "7, 9, ", which is trimmed below to "7, 9".
                    If I = Me.C1FlexReminder.Rows.Count - 1 Then
                        sList = sList + CStr(CLng(Me.C1FlexReminder.Cols("id").Item(I)))
                    Else
                        sList = sList + (CStr(CLng(Me.C1FlexReminder.Cols("id").Item(I))) & ", ")
                    End If
                End If
            Next
            If sList.EndsWith(", ") Then
                sList = sList.Substring(0, sList.Length - 2)
            End If
            If Len(sList) > 0 Then
                Dim sSQL As String = "UPDATE tbClientHistory SET remind_done = 1 WHERE  history_id IN (" + sList + ")"
				' The Boolean returned by GetDataAndUpdate decides whether the caller closes the
				' form.
				Dim bRetVal As Boolean = oGETDATA.GetDataAndUpdate(sSQL, 0, "", "", False)
                If bRetVal Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Nothing is written here, so these reminders remain pending.
    ''' </summary>
    Private Sub cmdSnooze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub C1FlexReminder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexReminder.Click
        Dim iRow As Integer = 0
        Dim bDone As Boolean
        ' A RowSel of 0 or below is ignored, so clicking the header changes nothing. Otherwise the
        ' selected row's Done cell is flipped.
        iRow = Me.C1FlexReminder.RowSel
        If iRow > 0 Then
            bDone = CBool(Me.C1FlexReminder.Cols(1).Item(iRow).ToString)
            If bDone = True Then
                Me.C1FlexReminder.Cols(1).Item(iRow) = False
            Else
                Me.C1FlexReminder.Cols(1).Item(iRow) = True
            End If
        End If
    End Sub
End Class
