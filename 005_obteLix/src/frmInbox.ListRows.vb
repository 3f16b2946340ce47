' Fills the form's list view and the DataTables behind it from Outlook mail, contact, appointment
' and task items, and from Chilkat POP emails. The Add...Columns methods give a table its string
' columns and the list view its headers, each only while that collection is still empty. The
' Fill...Row functions copy one item's fields into a DataRow the caller supplies, turning missing
' values into display text or empty strings. LoadTaskList then turns task rows into list items.
' Every method swallows exceptions: the column and load methods just stop, and the Fill...Row
' functions return Nothing instead of the row.
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one ListViewItem per task row and appends it to lstViewInbox without clearing
    ''' existing items, so a second call shows the tasks twice. Rows need the Status, Subject, Due
    ''' Date, % Complete, EntryID and bNEW columns that AddTaskColumns creates, and the subitem
    ''' order matches the headers that method adds. An exception in any row silently ends the loop
    ''' and leaves the earlier rows in the list.
    ''' </summary>
    Private Sub LoadTaskList(ByVal dtTasks As DataTable)

        Try
            Dim intLoop As Integer = 0, itm As ListViewItem
            For intLoop = 0 To dtTasks.Rows.Count - 1
                ' Status becomes the first column's text, and every item uses image index 0.
                itm = New ListViewItem(dtTasks.Rows(intLoop).Item("Status").ToString, 0)
                With itm.SubItems
                    .Add(dtTasks.Rows(intLoop).Item("Subject").ToString)
                End With
                itm.SubItems.Add(dtTasks.Rows(intLoop).Item("Due Date").ToString)
                itm.SubItems.Add(dtTasks.Rows(intLoop).Item("% Complete").ToString)

                ' The Tag holds the Outlook EntryID so a selected item can be matched back to its
                ' task.
                itm.Tag = dtTasks.Rows(intLoop).Item("EntryID").ToString

                lstViewInbox.Items.AddRange(New ListViewItem() {itm})

                ' A new bold font is created for each row. It is kept only when the item takes it
                ' and is disposed at once otherwise, so each row leaves at most one live Font,
                ' owned by its item.
                Dim fontStyleBold As Font = New Font(lstViewInbox.Font, FontStyle.Bold)

                ' A bNEW value of "1" marks the task as new and shows it in bold; any other value
                ' keeps the list's normal font.
                If dtTasks.Rows(intLoop).Item("bNEW") = "1" Then
                    itm.Font = fontStyleBold
                End If

                If fontStyleBold IsNot Nothing Then
                    ' The identity check keeps a font that the item still references from being
                    ' disposed.
                    If itm.Font IsNot fontStyleBold Then fontStyleBold.Dispose()
                    fontStyleBold = Nothing
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives an empty mail table its seven string columns and an empty list view its four visible
    ''' headers. Each half checks its own count, so a table or list view that already has columns,
    ''' even from another item type, is left as it is. bATTACH, FileName and bNEW stay in the table
    ''' but get no header.
    ''' </summary>
    Private Sub AddMailColumns(ByRef dtMail As DataTable)
        Try

            If dtMail.Columns.Count = 0 Then
                dtMail.Columns.Add("bATTACH", GetType(System.String))
                dtMail.Columns.Add("From", GetType(System.String))
                dtMail.Columns.Add("Subject", GetType(System.String))
                dtMail.Columns.Add("Received", GetType(System.String))
                dtMail.Columns.Add("Size", GetType(System.String))
                dtMail.Columns.Add("FileName", GetType(System.String))
                dtMail.Columns.Add("bNEW", GetType(System.String))
            End If

            ' Widths are in pixels, and these headers line up with the From, Subject, Received and
            ' Size columns of the table.
            If lstViewInbox.Columns.Count = 0 Then
                lstViewInbox.Columns.Add("From", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Subject", 300, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Received", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Size", 75, HorizontalAlignment.Left)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern for appointments: seven table columns and five headers, with
    ''' EntryID and bNEW kept hidden.
    ''' </summary>
    Private Sub AddAppointmentColumns(ByRef dtAppointments As DataTable)
        Try

            If dtAppointments.Columns.Count = 0 Then
                dtAppointments.Columns.Add("Date", GetType(System.String))
                dtAppointments.Columns.Add("Subject", GetType(System.String))
                dtAppointments.Columns.Add("Start Time", GetType(System.String))
                dtAppointments.Columns.Add("End Time", GetType(System.String))
                dtAppointments.Columns.Add("Location", GetType(System.String))
                dtAppointments.Columns.Add("EntryID", GetType(System.String))
                dtAppointments.Columns.Add("bNEW", GetType(System.String))
            End If

            If lstViewInbox.Columns.Count = 0 Then
                lstViewInbox.Columns.Add("Date", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Subject", 300, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Start Time", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("End Time", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Location", 150, HorizontalAlignment.Left)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern for tasks. LoadTaskList and FillTaskRow read and write these exact
    ''' column names, so renaming one here means renaming it there too.
    ''' </summary>
    Private Sub AddTaskColumns(ByRef dtTasks As DataTable)
        Try

            If dtTasks.Columns.Count = 0 Then
                dtTasks.Columns.Add("Status", GetType(System.String))
                dtTasks.Columns.Add("Subject", GetType(System.String))
                dtTasks.Columns.Add("Due Date", GetType(System.String))
                dtTasks.Columns.Add("% Complete", GetType(System.String))
                dtTasks.Columns.Add("EntryID", GetType(System.String))
                dtTasks.Columns.Add("bNEW", GetType(System.String))
            End If

            If lstViewInbox.Columns.Count = 0 Then
                lstViewInbox.Columns.Add("Status", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Subject", 300, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("Due Date", 150, HorizontalAlignment.Left)
                lstViewInbox.Columns.Add("% Complete", 75, HorizontalAlignment.Left)
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies one Outlook mail item into drRow, whose table must have the columns AddMailColumns
    ''' creates, and returns that same row object; it does not add the row to any table. Any
    ''' exception, including a missing column, makes it return Nothing, so callers must check the
    ''' result.
    ''' </summary>
    Private Function FillMailRow(ByVal drRow As DataRow, ByVal olMail As Outlook.MailItem, ByVal strNew As String) As DataRow
        Try
            ' Len returns 0 for Nothing as well as for an empty string. A missing sender name
            ' therefore falls back to the sender address, and to "" when both are absent.
            Select Case Len(olMail.SenderName)
                Case 0
                    Select Case Len(olMail.SenderEmailAddress)
                        Case 0
                            drRow.Item("From") = ""
                        Case Else
                            drRow.Item("From") = (olMail.SenderEmailAddress.ToString)
                    End Select
                Case Else
                    drRow.Item("From") = (olMail.SenderName.ToString)
            End Select

            With drRow
                Select Case Len(olMail.Subject)
                    Case 0
                        drRow.Item("Subject") = ""
                    Case Else
                        drRow.Item("Subject") = (olMail.Subject.ToString)
                End Select
            End With
            ' Received joins the short date and short time of the current culture with one space,
            ' so its text depends on the machine's regional settings.
            Select Case Len(olMail.ReceivedTime.ToString)
                Case 0
                    drRow("Received") = ""
                Case Else

                    With drRow
                        .Item("Received") = _
                          (olMail.ReceivedTime.ToShortDateString.ToString) & " " & _
                          (olMail.ReceivedTime.ToShortTimeString.ToString)
                    End With
            End Select

            ' A size of 0 is shown blank rather than as "0"; any other byte count is stored as
            ' plain text.
            Select Case olMail.Size
                Case 0
                    drRow("Size") = ""
                Case Else

                    With drRow
                        .Item("Size") = (olMail.Size.ToString)
                    End With
            End Select

            With drRow
                ' For Outlook mail the FileName column stores the item's EntryID, while
                ' FillPopMailRow puts a file name there. Code that reads this column must know
                ' which source filled the row.
                .Item("FileName") = olMail.EntryID.ToString
            End With

            ' Only unread mail takes the caller's strNew flag, and read mail is always "0". strNew
            ' therefore sets the marker's value but not whether a marker is set.
            Select Case olMail.UnRead
                Case True
                    drRow.Item("bNEW") = strNew.ToString

                Case Else
                    drRow.Item("bNEW") = "0"
            End Select

            Return drRow

        Catch ex As Exception
            Return Nothing
        Finally
            If drRow IsNot Nothing Then
                ' Clearing the local parameter does not change the returned value, which VB has
                ' already taken from the Return statement. Because drRow is passed ByVal, the
                ' caller's reference is also untouched.
                drRow = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies one Outlook contact into drRow. The table must already have the Name, Company, Bus.
    ''' Phone, Mobile Phone, Home Phone, Email, EntryID and bNEW columns; if one is missing the
    ''' indexer throws and the function returns Nothing.
    ''' </summary>
    Private Function FillContactRow(ByVal drRow As DataRow, ByVal olContact As Outlook.ContactItem, ByVal strNew As String) As DataRow
        Try
            With olContact
                ' Every text field follows the same rule: Nothing or empty becomes "", and
                ' anything else is copied as it is.
                If .FullName Is Nothing Then
                    drRow.Item("Name") = ""
                Else
                    Select Case Len(olContact.FullName)
                        Case 0
                            drRow.Item("Name") = ""
                        Case Else
                            With drRow
                                .Item("Name") = (olContact.FullName.ToString)
                            End With
                    End Select
                End If
            End With

            If olContact.CompanyName Is Nothing Then
                drRow.Item("Company") = ""
            Else
                Select Case Len(olContact.CompanyName)
                    Case 0
                        drRow.Item("Company") = ""
                    Case Else
                        With drRow
                            .Item("Company") = (olContact.CompanyName.ToString)
                        End With
                End Select
            End If

            If olContact.BusinessTelephoneNumber Is Nothing Then
                drRow.Item("Bus. Phone") = ""
            Else
                Select Case Len(olContact.BusinessTelephoneNumber)
                    Case 0
                        drRow.Item("Bus. Phone") = ""
                    Case Else
                        With drRow
                            .Item("Bus. Phone") = (olContact.BusinessTelephoneNumber.ToString)
                        End With
                End Select
            End If

            If olContact.MobileTelephoneNumber Is Nothing Then
                drRow.Item("Mobile Phone") = ""
            Else
                Select Case Len(olContact.MobileTelephoneNumber)
                    Case 0
                        drRow.Item("Mobile Phone") = ""
                    Case Else
                        With drRow
                            .Item("Mobile Phone") = (olContact.MobileTelephoneNumber.ToString)
                        End With
                End Select
            End If

            If olContact.HomeTelephoneNumber Is Nothing Then
                drRow.Item("Home Phone") = ""
            Else
                Select Case Len(olContact.HomeTelephoneNumber)
                    Case 0
                        drRow.Item("Home Phone") = ""
                    Case Else
                        With drRow
                            .Item("Home Phone") = (olContact.HomeTelephoneNumber.ToString)
                        End With
                End Select
            End If

            ' Only the contact's first email address is taken.
            If olContact.Email1Address Is Nothing Then
                drRow.Item("Email") = ""
            Else
                With drRow
                    Select Case Len(olContact.Email1Address)
                        Case 0
                            drRow.Item("Email") = ""
                        Case Else
                            drRow.Item("Email") = (olContact.Email1Address.ToString)
                    End Select
                End With
            End If

            If olContact.EntryID Is Nothing Then
                drRow.Item("EntryID") = ""
            Else
                Select Case Len(olContact.EntryID)
                    Case 0
                        drRow.Item("EntryID") = ""
                    Case Else
                        With drRow
                            .Item("EntryID") = olContact.EntryID.ToString
                        End With
                End Select
            End If

            ' Unlike mail, a contact's bNEW comes from strNew without any read-state check. If
            ' strNew is Nothing, ToString throws and the function returns Nothing.
            drRow.Item("bNEW") = (strNew.ToString)

            Return drRow
        Catch ex As Exception
            Return Nothing
        Finally
            If drRow IsNot Nothing Then
                drRow = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies one Outlook appointment into drRow for a table built by AddAppointmentColumns, and
    ''' returns the same row or Nothing on any exception.
    ''' </summary>
    Private Function FillAppointmentRow(ByVal drRow As DataRow, ByVal olAppointment As Outlook.AppointmentItem, ByVal strNew As String) As DataRow
        Try

            ' Date and Start Time both come from Start: the first takes only its short date and
            ' the second only its short time.
            Select Case IsDBNull(olAppointment.Start)
                Case False
                    Select Case Len(olAppointment.Start)
                        Case 0
                            drRow.Item("Date") = ""
                        Case Else
                            drRow.Item("Date") = (olAppointment.Start.ToShortDateString.ToString)
                    End Select
                Case Else
                    drRow.Item("Date") = ""
            End Select

            'subject
            If olAppointment.Subject Is Nothing Then
                drRow.Item("Subject") = ""
            Else
                Select Case Len(olAppointment.Subject)
                    Case 0
                        drRow.Item("Subject") = ""
                    Case Else
                        drRow.Item("Subject") = olAppointment.Subject.ToString
                End Select
            End If

            'start time
            Select Case IsDBNull(olAppointment.Start)
                Case False
                    Select Case Len(olAppointment.Start)
                        Case 0
                            drRow.Item("Start Time") = ""
                        Case Else
                            drRow.Item("Start Time") = (olAppointment.Start.ToShortTimeString.ToString)
                    End Select
                Case Else
                    drRow.Item("Start Time") = ""
            End Select

            ' End gives only its time of day, so an appointment that ends on a later day shows no
            ' sign of that here.
            Select Case IsDBNull(olAppointment.End)
                Case False
                    Select Case Len(olAppointment.End)
                        Case 0
                            drRow.Item("End Time") = ""
                        Case Else
                            drRow.Item("End Time") = (olAppointment.End.ToShortTimeString.ToString)
                    End Select
                Case Else
                    drRow.Item("End Time") = ""
            End Select

            ' The Location column takes the appointment's Location text.
            If olAppointment.Location Is Nothing Then
                drRow.Item("Location") = ""
            Else
                Select Case Len(olAppointment.Location)
                    Case 0
                        drRow.Item("Location") = ""
                    Case Else
                        drRow.Item("Location") = olAppointment.Location.ToString
                End Select
            End If

            ' EntryID has no list view header, so it stays hidden while still identifying the
            ' appointment.
            If olAppointment.EntryID Is Nothing Then
                drRow.Item("EntryID") = ""
            Else
                Select Case Len(olAppointment.EntryID)
                    Case 0
                        drRow.Item("EntryID") = ""
                    Case Else
                        drRow.Item("EntryID") = olAppointment.EntryID.ToString
                End Select
            End If

            drRow.Item("bNEW") = (strNew.ToString)

            Return drRow
        Catch ex As Exception
            Return Nothing
        Finally
            If drRow IsNot Nothing Then
                drRow = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Copies one Outlook task into drRow for a table built by AddTaskColumns; LoadTaskList
    ''' displays the result. Returns the same row, or Nothing on any exception.
    ''' </summary>
    Private Function FillTaskRow(ByVal drRow As DataRow, ByVal olTask As Outlook.TaskItem, ByVal strNew As String) As DataRow
        Try
            If IsDBNull(olTask.Status) = False Then
                Select Case Len(CInt(olTask.Status))
                    Case 0
                        drRow.Item("Status") = ""
                    Case Else
                        ' The status enum becomes fixed English text, so olTaskComplete gives
                        ' "Complete". A value outside the five listed gives "".
                        Select Case olTask.Status
                            Case Outlook.OlTaskStatus.olTaskInProgress
                                drRow.Item("Status") = "In Progress"
                            Case Outlook.OlTaskStatus.olTaskComplete
                                drRow.Item("Status") = "Complete"
                            Case Outlook.OlTaskStatus.olTaskWaiting
                                drRow.Item("Status") = "Waiting"
                            Case Outlook.OlTaskStatus.olTaskDeferred
                                drRow.Item("Status") = "Deferred"
                            Case Outlook.OlTaskStatus.olTaskNotStarted
                                drRow.Item("Status") = "Not Started"
                            Case Else
                                drRow.Item("Status") = ""
                        End Select
                End Select
            Else
                drRow.Item("Status") = ""
            End If

            If olTask.Subject Is Nothing Then
                drRow.Item("Subject") = ""
            Else
                Select Case Len(olTask.Subject)
                    Case 0
                        drRow.Item("Subject") = ""
                    Case Else
                        drRow.Item("Subject") = olTask.Subject.ToString
                End Select
            End If

            If IsDBNull(olTask.DueDate) Then
                drRow.Item("Due Date") = ""
            Else
                Select Case Len(olTask.DueDate)
                    Case 0
                        drRow.Item("Due Date") = ""
                    Case Else
                        With drRow
                            ' Due Date holds the short date and short time joined by a space,
                            ' whereas appointments split these into separate columns.
                            .Item("Due Date") = (olTask.DueDate.ToShortDateString.ToString) & " " & _
                                                (olTask.DueDate.ToShortTimeString.ToString)
                        End With
                End Select
            End If

            Select Case IsDBNull(olTask.Complete)
                Case False
                    Select Case Len(olTask.Complete)
                        Case 0
                            drRow.Item("% Complete") = ""
                        Case Else
                            ' The text is PercentComplete as a whole number without a percent
                            ' sign, so 50 gives "50".
                            drRow.Item("% Complete") = olTask.PercentComplete.ToString
                    End Select
                Case Else
                    drRow.Item("% Complete") = ""
            End Select

            If olTask.EntryID Is Nothing Then
                drRow.Item("EntryID") = ""
            Else
                Select Case Len(olTask.EntryID)
                    Case 0
                        drRow.Item("EntryID") = ""
                    Case Else
                        drRow.Item("EntryID") = olTask.EntryID.ToString
                End Select
            End If

            ' LoadTaskList compares this bNEW value with "1" to choose the bold font.
            drRow.Item("bNEW") = (strNew.ToString)

            Return drRow

        Catch ex As Exception
            Return Nothing
        Finally
            If drRow IsNot Nothing Then
                drRow = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Copies one Chilkat POP email into drRow for a table built by AddMailColumns. FileName gets
    ''' strFileName as given rather than an EntryID, and this is the only fill function here that
    ''' sets bATTACH. Returns the same row, or Nothing on any exception.
    ''' </summary>
    Private Function FillPopMailRow(ByVal drRow As DataRow, ByVal popEmail As Chilkat.Email, ByVal strFileName As String, ByVal strNew As String) As DataRow
        Try
            ' The GoTo pair gives the same fallback as FillMailRow: FromName, then FromAddress,
            ' then "" when Len finds both empty or Nothing.
            If Len(popEmail.FromName) = 0 Then
                GoTo lblNoSenderName
            Else
                drRow.Item("From") = (popEmail.FromName.ToString)
            End If

            GoTo lblBypassNoSender
lblNoSenderName:
            Select Case Len(popEmail.FromAddress)
                Case 0
                    drRow.Item("From") = ""
                Case Else
                    drRow.Item("From") = (popEmail.FromAddress.ToString)
            End Select
lblBypassNoSender:

            With popEmail
                Select Case Len(.Subject)
                    Case 0
                        drRow.Item("Subject") = ""
                    Case Else
                        drRow.Item("Subject") = popEmail.Subject.ToString
                End Select
            End With

            Select Case Len(popEmail.EmailDate.ToString)
                Case 0
                    drRow("Received") = ""
                Case Else

                    With drRow
                        ' Received is the email date in local time, formatted by the default
                        ' ToString, so its text differs from FillMailRow's short date plus short
                        ' time.
                        .Item("Received") = popEmail.EmailDate.ToLocalTime.ToString
                    End With
            End Select

            Select Case popEmail.Size
                Case 0
                    drRow("Size") = ""
                Case Else
                    drRow.Item("Size") = popEmail.Size.ToString
            End Select

            drRow.Item("FileName") = (strFileName.ToString)

            ' bNEW is taken from strNew as it is, with no read-state check like FillMailRow's.
            drRow.Item("bNEW") = (strNew.ToString)

            ' Only the first attachment's file name is checked. A non-empty name gives "Y", while
            ' an empty name or Nothing gives "N", because Len treats Nothing as 0.
            Select Case Len(popEmail.GetAttachmentFilename(0))
                Case Is > 0
                    drRow.Item("bATTACH") = "Y"
                Case Else
                    drRow.Item("bATTACH") = "N"
            End Select

            Return drRow

        Catch ex As Exception
            Return Nothing
        Finally
            If drRow IsNot Nothing Then
                drRow = Nothing
            End If
        End Try
    End Function
End Class
