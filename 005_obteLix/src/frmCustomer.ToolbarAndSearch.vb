' Connects the customer form's list, search boxes and toolbar to routines defined elsewhere in the
' class. Search inputs pass their text to FillCustomerInfo with a mode number: 0 for name or id, 1
' for company, and 99 for a ready-built WHERE fragment on one column. Toolbar commands call the
' add, save, copy, delete, quote and e-mail routines. AddAppointmentReminder adds a thirty-minute
' flagged reminder for a customer to the Appointment table through the Advantage provider and
' returns a status sentence. Handlers share form-level state such as lvwColumnSorter, bLOAD,
' dataSetHasChangesCust, arrCustQuote and arrInvQuote, and Option Compare Text makes plain string
' comparisons here case-insensitive.
Option Compare Text
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports DDOUtils
Imports System.IO.StringWriter
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports myUtility
Imports myUtility.ado_helper
Imports C1.Win.C1TrueDBGrid
Imports Advantage
Imports Gravitybox.Controls
Imports Gravitybox.Objects
Imports obteLix.globalClass
#End Region

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region "Windows Minimize/Maximize/Control"
    ''' <summary>
    ''' lvwColumnSorter keeps the sort column and direction between clicks. For example, clicking
    ''' column 2 twice sorts it ascending and then descending, and clicking column 3 next starts
    ''' that column ascending again. Any exception is swallowed, so a failed sort leaves the list in
    ''' its current order.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Try
            ' Determine whether the column is the same as the last column clicked.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
                Else
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            ListView1.Sort()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A double-click on a list row hands off to the wanted-inventory update routine.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Update_Wanted_Inventory_Item_Clicked()
    End Sub

    ''' <summary>
    ''' Returns a sentence naming the reminder date when the INSERT reports at least one row, and ""
    ''' when an exception is caught. Because strIdIn is ByRef, the caller's variable is overwritten
    ''' with the SELECT text. strDateIn supplies both the date and the time of the appointment;
    ''' strSubject and strNotes are optional and are treated as absent when empty.
    ''' </summary>
    Private Function AddAppointmentReminder(ByRef strIdIn As String, ByVal iCustId As Long, ByVal strDateIn As String, Optional ByVal strSubject As String = "", Optional ByVal strNotes As String = "") As String
        Dim sbReturn As String
        Dim tmpAdapterCalendar As Advantage.Data.Provider.AdsDataAdapter
        Dim bHasRows As Boolean = False
        Dim bRet As Boolean = False

        ' The outer Catch only handles failures that the inner block does not catch, and it also
        ' resets the result to "".
        Try
            bHasRows = False
            Dim tmpCalendar As New Gravitybox.Controls.Schedule()
            Dim tmpConn As New Advantage.Data.Provider.AdsConnection
            Dim tmpCmd As New Advantage.Data.Provider.AdsCommand
            Dim tmpDs As New DataSet
            Dim tmpTable As DataTable
            Dim iCurrId As Integer = 0
            Dim sDate As String = ""
            Dim NewApt As Gravitybox.Objects.Appointment

            Try
                ' Loads the customer's existing appointments. iCustId is a Long, so only digits
                ' are appended to the query.
                strIdIn = "SELECT * FROM Appointment WHERE cust_id = " & iCustId.ToString
                tmpConn = New Advantage.Data.Provider.AdsConnection(gCONN)
                tmpAdapterCalendar = New Advantage.Data.Provider.AdsDataAdapter(strIdIn, tmpConn)

                ' The schema is declared before Fill so the loaded rows must satisfy it. Duplicate
                ' or missing guids, dates or lengths raise a constraint error, which the inner
                ' Catch reports in a message box.
                tmpTable = tmpDs.Tables.Add("Appointment")

                tmpTable.Columns.Add("appointment_guid", GetType(System.String))
                tmpTable.Columns.Add("start_date", GetType(System.DateTime))
                tmpTable.Columns.Add("start_time", GetType(System.DateTime))
                tmpTable.Columns.Add("length", GetType(System.Int32))
                tmpTable.Columns.Add("subject", GetType(System.String))
                tmpTable.Columns("appointment_guid").AllowDBNull = False
                tmpTable.Columns("start_date").AllowDBNull = False
                tmpTable.Columns("start_time").AllowDBNull = False
                tmpTable.Columns("length").AllowDBNull = False
                tmpTable.Columns("appointment_guid").Unique = True

                tmpAdapterCalendar.Fill(tmpDs, "Appointment")

                ' The INSERT below runs only when tmpDs.HasChanges is true, so it depends on this
                ' binding carrying the newly added appointment into the dataset.
                tmpCalendar.DataSource = tmpDs
                tmpCalendar.Bind()

                'CREATE APPOINTMENT
                sDate = FormatDateTime(strDateIn, DateFormat.ShortDate) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(strDateIn)

                ' Add creates the appointment with an empty key, and the properties below then
                ' overwrite its length, date and time. sDate is the short date followed by the
                ' DB-formatted time of strDateIn.
                NewApt = tmpCalendar.AppointmentCollection.Add("", CDate(sDate), sDate, 30)
                NewApt.Length = 30
                NewApt.StartDate = CDate(FormatDateTime(CDate(sDate), DateFormat.ShortDate))
                NewApt.StartTime = CDate("#" & sDate & "#")
                NewApt.Alarm.IsArmed = True
                ' The alarm, reminder, flag and length values set here match the literals written
                ' into the INSERT: armed True, reminder -10, flagged True, length 30.
                NewApt.Alarm.Reminder = -10
                NewApt.IsFlagged = True
                ' For example, strSubject "Call" with client "Smith" gives "Call: Smith", and an
                ' empty strSubject gives "Reminder for: Smith".
                If Len(strSubject) > 0 Then
                    NewApt.Subject = strSubject.ToString & ": " & txtClientName.Text
                Else
                    NewApt.Subject = "Reminder for: " & txtClientName.Text
                End If
                NewApt.Text = "Company: " & cboCompany.Text & vbCrLf & vbCrLf & "Phone Number: " & txtPhone.Text

                If Len(strNotes) > 0 Then
                    NewApt.Notes = strNotes.ToString
                End If

                ' The tooltip combines the long-time form of the start time with the subject.
                NewApt.ToolTipText = FormatDateTime(NewApt.StartTime, DateFormat.LongTime) & " - " & NewApt.Subject.ToString

                If tmpDs.HasChanges Then
                    tmpConn.Open()
                    tmpCmd.Connection = tmpConn
                    ' The ? markers are matched by position, so the Add calls below must stay in
                    ' this order: guid, cust_id, provider_guid, start_date, start_time, subject,
                    ' text, notes, time_stamp, employee_id. The other columns are literals:
                    ' quote_id '0', visible True, priority False, and maxlength and minlength -1.
                    tmpCmd.CommandText = "INSERT INTO APPOINTMENT (alarm_allow_open, alarm_allow_snooze, alarm_is_armed, alarm_reminder, appointment_guid, cust_id, isflagged, [length], provider_guid, quote_id, start_date, start_time, [subject], [text], [notes], [visible], [priority], [maxlength], [minlength], time_stamp, employee_id) " & _
                    "VALUES (True,True,True,-10,?,?,True," & 30 & "" & ",?,'0',?,?,?,?,?,True,False," & -1 & "," & -1 & ",?,?)"
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("appointment_guid", NewApt.Key.ToString))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("cust_id", iCustId))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("provider_guid", sUserId.ToString))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("start_date", frmMain.oGLOBAL_CLASS.FormatDBDate(sDate)))
                    ' start_time stores the DB-formatted date and time of strDateIn, and
                    ' time_stamp below stores the same value rather than the current clock.
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("start_time", frmMain.oGLOBAL_CLASS.FormatDBDate(strDateIn) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(strDateIn)))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("subject", NewApt.Subject.ToString))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("text", NewApt.Text.ToString))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("notes", strNotes.ToString))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("time_stamp", frmMain.oGLOBAL_CLASS.FormatDBDate(strDateIn) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(strDateIn)))
                    tmpCmd.Parameters.Add(New Advantage.Data.Provider.AdsParameter("employee_id", sUserId))

                    ' ExecuteNonQuery returns the number of rows affected, and only a positive
                    ' count produces the confirmation text.
                    iCurrId = tmpCmd.ExecuteNonQuery()

                    If iCurrId > 0 Then
                        sbReturn = "Automatically added a Reminder to the calendar for " & frmMain.oGLOBAL_CLASS.FormatDBDate(sDate) & "."
                    End If

                End If

            Catch ex As Exception
                ' Failures show a message box and return "" instead of raising to the caller.
                MessageBox.Show("Appointment was not added - " & ex.Message.ToString, "Customer, Adding Next Contact Reminder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                sbReturn = ""
            Finally
                If Not tmpCalendar Is Nothing Then
                    tmpCalendar = Nothing
                End If
                If Not tmpDs Is Nothing Then
                    tmpDs = Nothing
                End If
                If Not tmpAdapterCalendar Is Nothing Then
                    tmpAdapterCalendar = Nothing
                End If
                If Not tmpCmd Is Nothing Then
                    tmpCmd = Nothing
                End If
                ' Of the objects released here, only the connection is closed before it is
                ' dropped.
                If Not tmpConn Is Nothing Then
                    tmpConn.Close()
                    tmpConn = Nothing
                End If
            End Try

        Catch ex As Exception
            sbReturn = ""
        End Try

        Return sbReturn
    End Function

    ''' <summary>
    ''' Puts the short date and ": " in front of the existing notes, followed by two line breaks.
    ''' The caret is then placed right after that prefix, so the user types on the stamp line. For
    ''' example, a ten-character date puts the caret at position 12.
    ''' </summary>
    Private Sub cmdNotes_DateStamp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNotes_DateStamp.Click
        Try
            txtNotes.Text = FormatDateTime(Now, DateFormat.ShortDate).ToString & ": " & vbCrLf & vbCrLf & txtNotes.Text.ToString

            If txtNotes.Text.Length > 0 Then
                txtNotes.SelectionStart = Len(FormatDateTime(Now, DateFormat.ShortDate).ToString & ": ")
            End If

            txtNotes.Select()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs only once bLOAD is true. It renames the selected tab in the main window to " Customer -
    ''' name ", or, when the name is blank, to the tab's 1-based position: tab index 2 gives "
    ''' Customer - 3 ". The same title is copied to status panel 0.
    ''' </summary>
    Private Sub frmInfoClientAddress_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bLOAD = True Then
            Try
                If Not frm_Main.TabbedGroups1.ActiveLeaf Is Nothing Then
                    Dim tbTabs As Crownwood.DotNetMagic.Controls.TabControl = CType(frm_Main.TabbedGroups1.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
                    If tbTabs.SelectedIndex >= 0 Then
                        Dim intTabIndex As Integer = tbTabs.SelectedIndex
                        Dim strNewCaption As String = " Customer - " & Trim(txtClientName.Text) & " "

                        If Len(Trim(txtClientName.Text)) > 0 Then
                            frm_Main.TabbedGroups1.ActiveLeaf.TabPages(intTabIndex).Title = strNewCaption
                        Else
                            frm_Main.TabbedGroups1.ActiveLeaf.TabPages(intTabIndex).Title = " Customer - " & (intTabIndex + 1).ToString + " "
                        End If

                        frm_Main.StatusBar1.Panels(0).Text = frm_Main.TabbedGroups1.ActiveLeaf.TabPages(intTabIndex).Title

                        tbTabs = Nothing
                    End If
                End If
            Catch ex As Exception

            Finally
                ' Runs on every activation, even when the retitle fails, so the shared change flag
                ' is raised each time the form is activated.
                dataSetHasChangesCust = True
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Selecting the whole text on entry lets typed input replace the old value.
    ''' </summary>
    Private Sub txtClientName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClientName.Enter
        txtClientName.SelectAll()
    End Sub

    ''' <summary>
    ''' Pressing Enter searches by name in "Simple" mode, the same call pictClientFind makes.
    ''' </summary>
    Private Sub txtClientName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClientName.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then

                FillCustomerInfo(0, txtClientName.Text, "Simple", False)

            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub txtClientId_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClientId.Enter
        txtClientId.SelectAll()
    End Sub

    Private Sub cboCompany_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCompany.Enter
        cboCompany.SelectAll()
    End Sub

    ''' <summary>
    ''' Pressing Enter searches by company with mode 1 and an empty third argument, matching
    ''' pictCompanyFind.
    ''' </summary>
    Private Sub cboCompany_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCompany.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                FillCustomerInfo(1, cboCompany.Text, "", False)

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictClientFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictClientFind.Click
        FillCustomerInfo(0, txtClientName.Text, "Simple", False)
    End Sub

    Private Sub pictCompanyFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictCompanyFind.Click
        FillCustomerInfo(1, cboCompany.Text, "", False)
    End Sub

    ''' <summary>
    ''' Pressing Enter searches by id text in "Advanced" mode, the same call the filter toolbar
    ''' command makes.
    ''' </summary>
    Private Sub txtClientId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClientId.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                FillCustomerInfo(0, txtClientId.Text, "Advanced", False)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Toolbar, Menu & Sort"

    Private Sub C1Command1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command1.Click
        Try
            Add_Customer()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Raises the shared change flag before saving, whatever the user actually edited.
    ''' </summary>
    Private Sub C1Command2_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click
        Try
            dataSetHasChangesCust = True
            Save_Customer()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A copy is allowed only when the check is skipped (gCHECK_ONLINE is true) or
    ''' CheckOfflineRecordSpace returns "". With no customer row loaded, there is nothing to copy,
    ''' so a new customer is added instead. Otherwise the returned text is shown as an error and the
    ''' cursor is restored.
    ''' </summary>
    Private Sub C1Command3_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command3.Click
        Dim strOnline As String = ""
        Try
            strOnline = ""
            If gCHECK_ONLINE = False Then 'make sure we have an active online connection
                strOnline = CheckOfflineRecordSpace("tbClientInfo") '( "" is good - can use it, "msg" = locked - can't use)
            End If
            If Len(strOnline) = 0 Then
                If DataSet_Cust461.Tables(0).Rows.Count = 0 Then

                    Add_Customer()

                Else

                    CopyCustomerRecord()

                End If

            Else
                MessageBox.Show(strOnline, "Customer: Copy record, data offline mode", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Cursor.Current = currentCursor
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub C1Command4_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command4.Click
        Try
            Delete_Customer()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Re-runs the id search and then reloads the tab fields unless the selected tab is
    ''' tabCustDash2 or tabInfo2. CompareMethod.Binary makes these name checks case-sensitive
    ''' despite Option Compare Text, and And evaluates both comparisons.
    ''' </summary>
    Private Sub C1cmd_FilterCustomer_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1cmd_FilterCustomer.Click
        Try
            Me.FillCustomerInfo(0, Me.txtClientId.Text, "Advanced", False)
            If (StrComp(Me.tabCustMain2.SelectedTab.Name, "tabCustDash2", CompareMethod.Binary) <> 0 And StrComp(tabCustMain2.SelectedTab.Name, "tabInfo2", CompareMethod.Binary) <> 0) Then
                Load_Tab_Data_Fields()
            End If

        Catch ex As Exception

        End Try

    End Sub



    ''' <summary>
    ''' The inventory quote string and its status text are cleared first, inside their own Try, so a
    ''' status-bar failure does not stop the rest. A non-blank customer id is stored in arrCustQuote
    ''' for PutCustomerWithInvItemToLine, and a blank id clears arrCustQuote without calling it.
    ''' </summary>
    Private Sub C1Command8_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click
        Try
            Try
                frm_Main.StatusBar1.Panels(1).Text = "Added Inventory to Quote: {EMPTY}"
                arrInvQuote = ""
            Catch ex As Exception
            End Try

            If Len(Trim(txtClientId.Text.ToString)) > 0 Then
                arrCustQuote = txtClientId.Text.ToString
                Cursor.Current = Cursors.WaitCursor

                frm_Main.PutCustomerWithInvItemToLine()

                Cursor.Current = Cursors.Default
            Else
                arrCustQuote = ""
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the bound id of the current customer row, falling back to 1 when no row is loaded or
    ''' the lookup throws.
    ''' </summary>
    Private Sub C1Command9_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command9.Click
        Dim frm_CustEmail As New frmEmail
        Dim clientid As Long = 0
        Try
            If DataSet_Cust461.Tables(0).Rows.Count > 0 Then
                clientid = Me.BindingContext.Item(DataSet_Cust461, "tbClientInfo.id").Current
            Else
                clientid = 1
            End If
        Catch ex As Exception
            clientid = 1
        End Try

        Try
            Cursor.Current = Cursors.WaitCursor

            ' The recipient and message fields are assigned through frmEmail itself rather than
            ' through the frm_CustEmail instance, and the body, HTML, attachment and subject are
            ' reset before the dialog opens.
            frmEmail.gTO_NAME = Me.txtClientName.Text.ToString
            frmEmail.gTO_EMAIL = Me.txtEmail.Text.ToString
            frmEmail.gCLIENT_ID = Me.txtClientId.Text.ToString
            frmEmail.gSUBJECT = ""
            frmEmail.gBODY = ""
            frmEmail.gHTML = ""
            frmEmail.gATTACHFILE = ""
            frmEmail.bFORWARD_REPLY = "FALSE"

            frm_CustEmail.ShowDialog()

            'update the last email date field for filtering
            Me.UpdateLastEmailDate(CLng(Me.txtClientId.Text))


            Cursor.Current = Cursors.Default
        Catch ex As Exception

        Finally
            ' The dialog instance is disposed whether or not an exception occurred.
            If Not frm_CustEmail Is Nothing Then
                frm_CustEmail.Dispose()
                frm_CustEmail = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "Advanced Filter"

    ''' <summary>
    ''' Builds a mode-99 WHERE fragment with the single quotes in the input doubled. For example,
    ''' O'Neil becomes parent_ref LIKE '%O''Neil%'. Empty or Nothing text starts no search.
    ''' </summary>
    Private Sub pictGroupingFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictGroupingFind.Click
        Try
            If Not C1cboCustGrouping.Text Is Nothing Then
                If Len(C1cboCustGrouping.Text.ToString) > 0 Then
                    Me.FillCustomerInfo(99, " parent_ref LIKE '%" & Replace(C1cboCustGrouping.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The Enter key runs the same grouping search as the find picture.
    ''' </summary>
    Private Sub C1cboCustGrouping_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1cboCustGrouping.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not C1cboCustGrouping.Text Is Nothing Then
                    If Len(C1cboCustGrouping.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " parent_ref LIKE '%" & Replace(C1cboCustGrouping.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each user-defined box selects all of its text on entry so a new search term replaces the old
    ''' one.
    ''' </summary>
    Private Sub txtUserDefined3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined3.Enter
        txtUserDefined3.SelectAll()
    End Sub

    ''' <summary>
    ''' Pressing Enter with non-empty text filters on ud3 containing the text, using the same quote
    ''' doubling as the grouping search.
    ''' </summary>
    Private Sub txtUserDefined3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined3.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined3.Text Is Nothing Then
                    If Len(txtUserDefined3.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud3 LIKE '%" & Replace(txtUserDefined3.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined4.Enter
        txtUserDefined4.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern as ud3, against the ud4 column.
    ''' </summary>
    Private Sub txtUserDefined4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined4.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined4.Text Is Nothing Then
                    If Len(txtUserDefined4.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud4 LIKE '%" & Replace(txtUserDefined4.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined5.Enter
        txtUserDefined5.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern, against ud5.
    ''' </summary>
    Private Sub txtUserDefined5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined5.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined5.Text Is Nothing Then
                    If Len(txtUserDefined5.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud5 LIKE '%" & Replace(txtUserDefined5.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined6.Enter
        txtUserDefined6.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern, against ud6.
    ''' </summary>
    Private Sub txtUserDefined6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined6.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined6.Text Is Nothing Then
                    If Len(txtUserDefined6.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud6 LIKE '%" & Replace(txtUserDefined6.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined7.Enter
        txtUserDefined7.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern, against ud7.
    ''' </summary>
    Private Sub txtUserDefined7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined7.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined7.Text Is Nothing Then
                    If Len(txtUserDefined7.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud7 LIKE '%" & Replace(txtUserDefined7.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined8.Enter
        txtUserDefined8.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern, against ud8.
    ''' </summary>
    Private Sub txtUserDefined8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined8.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined8.Text Is Nothing Then
                    If Len(txtUserDefined8.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud8 LIKE '%" & Replace(txtUserDefined8.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtUserDefined9_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined9.Enter
        txtUserDefined9.SelectAll()
    End Sub

    ''' <summary>
    ''' Same pattern, against ud9.
    ''' </summary>
    Private Sub txtUserDefined9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined9.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined9.Text Is Nothing Then
                    If Len(txtUserDefined9.Text.ToString) > 0 Then
                        Me.FillCustomerInfo(99, " ud9 LIKE '%" & Replace(txtUserDefined9.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The ud10 box selects its text on entry like the other user-defined boxes.
    ''' </summary>
    Private Sub txtUserDefined10_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined10.Enter
        txtUserDefined10.SelectAll()
    End Sub
#End Region


End Class
