' Builds substring filters for the customer list from the user-defined fields, and opens items
' from the activity history grid on double-click. A filter runs when Enter is pressed in a textbox
' or a picture box is clicked. Each filter handler doubles single quotes in the text, wraps it as
' a LIKE '%...%' clause on the matching udN column, and passes it to FillCustomerInfo with 99, an
' empty string and False. The history handler reads the selected row's type_id and either opens
' the quote through frm_Main, or rebuilds a logged email and shows it in Outlook or in a new
' frmEmail. A flag set by ColResize is read and cleared by the double-click handler, so one
' double-click after a column resize does nothing.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Imports System.Resources
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic.Compatibility


Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region " Controls "
#End Region

#Region " Filter Textboxes "

    ''' <summary>
    ''' Runs the ud10 filter only on Enter and only when the box holds at least one character, so an
    ''' empty box leaves the current list as it is. Any exception, including one from
    ''' FillCustomerInfo, is swallowed, so a failed filter shows no message.
    ''' </summary>
    Private Sub txtUserDefined10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined10.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined10.Text Is Nothing Then
                    If Len(txtUserDefined10.Text.ToString) > 0 Then
                        ' Doubling each single quote keeps the typed text inside the SQL string
                        ' literal: typing O'Brien yields " ud10 LIKE '%O''Brien%'". The percent
                        ' signs on both sides match the text anywhere in the column.
                        Call FillCustomerInfo(99, " ud10 LIKE '%" & Replace(txtUserDefined10.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a new search term replace the previous one with the first
    ''' keystroke.
    ''' </summary>
    Private Sub txtUserDefined11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined11.Enter
        txtUserDefined11.SelectAll()
    End Sub
    ''' <summary>
    ''' Same Enter-triggered filter as ud10, applied to column ud11; the Nothing and length checks
    ''' stop a blank search.
    ''' </summary>
    Private Sub txtUserDefined11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined11.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined11.Text Is Nothing Then
                    If Len(txtUserDefined11.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud11 LIKE '%" & Replace(txtUserDefined11.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub


    Private Sub txtUserDefined12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined12.Enter
        txtUserDefined12.SelectAll()
    End Sub
    ''' <summary>
    ''' Filters on ud12 with the same quote doubling and LIKE pattern.
    ''' </summary>
    Private Sub txtUserDefined12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined12.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined12.Text Is Nothing Then
                    If Len(txtUserDefined12.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud12 LIKE '%" & Replace(txtUserDefined12.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub
    Private Sub txtUserDefined13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined13.Enter
        txtUserDefined13.SelectAll()
    End Sub
    ''' <summary>
    ''' Filters on ud13 when Enter is pressed with non-empty text.
    ''' </summary>
    Private Sub txtUserDefined13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined13.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined13.Text Is Nothing Then
                    If Len(txtUserDefined13.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud13 LIKE '%" & Replace(txtUserDefined13.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub
    Private Sub txtUserDefined14_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined14.Enter
        txtUserDefined14.SelectAll()
    End Sub
    ''' <summary>
    ''' Filters on ud14; errors are ignored as in the other handlers.
    ''' </summary>
    Private Sub txtUserDefined14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined14.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined14.Text Is Nothing Then
                    If Len(txtUserDefined14.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud14 LIKE '%" & Replace(txtUserDefined14.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub

    Private Sub txtUserDefined15_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined15.Enter
        txtUserDefined15.SelectAll()
    End Sub
    ''' <summary>
    ''' Filters on ud15 with the same clause shape.
    ''' </summary>
    Private Sub txtUserDefined15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined15.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined15.Text Is Nothing Then
                    If Len(txtUserDefined15.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud15 LIKE '%" & Replace(txtUserDefined15.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub
    Private Sub txtUserDefined16_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDefined16.Enter
        txtUserDefined16.SelectAll()
    End Sub
    ''' <summary>
    ''' Filters on ud16 with the same clause shape.
    ''' </summary>
    Private Sub txtUserDefined16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined16.KeyDown
        Try : If e.KeyValue = Keys.Enter Then
                If Not txtUserDefined16.Text Is Nothing Then
                    If Len(txtUserDefined16.Text.ToString) > 0 Then
                        Call FillCustomerInfo(99, " ud16 LIKE '%" & Replace(txtUserDefined16.Text.ToString, "'", "''") & "%'", "", False)
                    End If
                End If
            End If : Catch ex As Exception : End Try

    End Sub

#End Region

#Region " Filter ByPress "
    ''' <summary>
    ''' Clicking the picture filters by the picture box's own Text rather than by a textbox; when
    ''' that Text is empty nothing happens, and errors are swallowed as in the textbox handlers.
    ''' </summary>
    Private Sub pictUD3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD3.Click
        Try
            If Not pictUD3.Text Is Nothing Then
                If Len(pictUD3.Text.ToString) > 0 Then
                    ' Text a'b becomes the clause " ud3 LIKE '%a''b%'".
                    Call FillCustomerInfo(99, " ud3 LIKE '%" & Replace(pictUD3.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud4, read from pictUD4.Text.
    ''' </summary>
    Private Sub pictUD4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD4.Click
        Try
            If Not pictUD4.Text Is Nothing Then
                If Len(pictUD4.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud4 LIKE '%" & Replace(pictUD4.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud5, read from pictUD5.Text.
    ''' </summary>
    Private Sub pictUD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD5.Click
        Try
            If Not pictUD5.Text Is Nothing Then
                If Len(pictUD5.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud5 LIKE '%" & Replace(pictUD5.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud6, read from pictUD6.Text.
    ''' </summary>
    Private Sub pictUD6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD6.Click
        Try
            If Not pictUD6.Text Is Nothing Then
                If Len(pictUD6.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud6 LIKE '%" & Replace(pictUD6.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud7, read from pictUD7.Text.
    ''' </summary>
    Private Sub pictUD7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD7.Click
        Try
            If Not pictUD7.Text Is Nothing Then
                If Len(pictUD7.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud7 LIKE '%" & Replace(pictUD7.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud8, read from pictUD8.Text.
    ''' </summary>
    Private Sub pictUD8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD8.Click
        Try
            If Not pictUD8.Text Is Nothing Then
                If Len(pictUD8.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud8 LIKE '%" & Replace(pictUD8.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud9, read from pictUD9.Text.
    ''' </summary>
    Private Sub pictUD9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD9.Click
        Try
            If Not pictUD9.Text Is Nothing Then
                If Len(pictUD9.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud9 LIKE '%" & Replace(pictUD9.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same click filter on ud10, read from pictUD10.Text.
    ''' </summary>
    Private Sub pictUD10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD10.Click
        Try
            If Not pictUD10.Text Is Nothing Then
                If Len(pictUD10.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud10 LIKE '%" & Replace(pictUD10.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' From ud11 upward the click handlers read the matching txtUserDefined textbox, so clicking
    ''' pictUD11 gives the same filter as pressing Enter in txtUserDefined11.
    ''' </summary>
    Private Sub pictUD11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD11.Click
        Try
            If Not txtUserDefined11.Text Is Nothing Then
                If Len(txtUserDefined11.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud11 LIKE '%" & Replace(txtUserDefined11.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses txtUserDefined12 text for the ud12 filter.
    ''' </summary>
    Private Sub pictUD12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD12.Click
        Try
            If Not txtUserDefined12.Text Is Nothing Then
                If Len(txtUserDefined12.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud12 LIKE '%" & Replace(txtUserDefined12.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses txtUserDefined13 text for the ud13 filter.
    ''' </summary>
    Private Sub pictUD13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD13.Click
        Try
            If Not txtUserDefined13.Text Is Nothing Then
                If Len(txtUserDefined13.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud13 LIKE '%" & Replace(txtUserDefined13.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses txtUserDefined14 text for the ud14 filter.
    ''' </summary>
    Private Sub pictUD14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD14.Click
        Try
            If Not txtUserDefined14.Text Is Nothing Then
                If Len(txtUserDefined14.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud14 LIKE '%" & Replace(txtUserDefined14.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses txtUserDefined15 text for the ud15 filter.
    ''' </summary>
    Private Sub pictUD15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD15.Click
        Try
            If Not txtUserDefined15.Text Is Nothing Then
                If Len(txtUserDefined15.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud15 LIKE '%" & Replace(txtUserDefined15.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses txtUserDefined16 text for the ud16 filter.
    ''' </summary>
    Private Sub pictUD16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD16.Click
        Try
            If Not txtUserDefined16.Text Is Nothing Then
                If Len(txtUserDefined16.Text.ToString) > 0 Then
                    Call FillCustomerInfo(99, " ud16 LIKE '%" & Replace(txtUserDefined16.Text.ToString, "'", "''") & "%'", "", False)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " C1True_FlexActivityHistory "
    ''' <summary>
    ''' A column resize sets the flag that the next double-click consumes, so a double-click that
    ''' follows a resize does not open a history item.
    ''' </summary>
    Private Sub C1True_FlexActivity_ColResize(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1True_FlexActivity.ColResize
        bFlexCustHistory_COLUMNHEADER = True
    End Sub
    ''' <summary>
    ''' Opens the history row under the grid bookmark according to its type_id: 4 opens the quote
    ''' form, 6 rebuilds a logged email from the row text, 7 loads a bulk email from
    ''' tbClientBulkEmail, and any other value shows a message. Every failure ends in one message
    ''' box, and the cursor is reset in Finally.
    ''' </summary>
    Private Sub C1True_FlexActivity_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1True_FlexActivity.DoubleClick
        Dim oNS As Outlook.NameSpace
        Dim oApp As Outlook.Application
        Dim oMsg As Outlook._MailItem
        Dim bRead As Boolean = False
        Try

            Dim oEmail As frmEmail
            ' While a grid filter is active the double-click does nothing.
            If C1True_FlexActivity.FilterActive = True Then Exit Sub

            ' The flag is cleared here, so only the first double-click after a resize is ignored
            ' and the next one proceeds.
            If bFlexCustHistory_COLUMNHEADER = True Then
                bFlexCustHistory_COLUMNHEADER = False
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor

            Dim i As Integer = 0
            ' Bookmark is the selected row index; a negative value means no row is selected, so
            ' nothing opens.
            i = C1True_FlexActivity.Bookmark
            If i < 0 Then
                Exit Sub
            End If

            Dim sLetterId As String = ""
            ' quote_id is read as text; for type 4 a value of "0" or an empty string counts as no
            ' quote.
            sLetterId = C1True_FlexActivity.Columns("quote_id").CellValue(i).ToString

            Dim bSend_By_Outlook As Boolean = False
            ' Outlook is used only when both gOUTLOOK and gOUTLOOK_SMTP are "1"; any other pair,
            ' such as "1" and "0", falls back to frmEmail.
            If gOUTLOOK = "0" And gOUTLOOK_SMTP = "0" Then
                bSend_By_Outlook = False
            ElseIf gOUTLOOK = "1" And gOUTLOOK_SMTP = "1" Then
                bSend_By_Outlook = True
            Else
                bSend_By_Outlook = False
            End If

            If C1True_FlexActivity.Columns("type_id").CellValue(i) = 4 Then
                If sLetterId = "0" Or Len(sLetterId) = 0 Then
                    MessageBox.Show("You may only select a valid 'Quote' or 'Letter' item in the list in order to view." + ControlChars.NewLine + ControlChars.NewLine + "Any questions, please contact your system administrator.", "Customer - View History {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Cursor.Current = Cursors.WaitCursor
                Dim oquote As New frmQuote()
                Try

                    ' OpenChildForm receives the quote id and the client id and returns the quote
                    ' form, frm_Main then shows it, and the back-order status check runs
                    ' afterwards.
                    oquote = frm_Main.OpenChildForm("Quotes", "OPEN...", sLetterId.ToString, txtClientId.Text.ToString)
                    frm_Main.ShowChildForm("frmQuote", True)
                    Call frmMain.Check_BackOrder_SO_Status()

                Catch ex As Exception
                    ' Rethrowing sends the error to the outer Catch, which shows the history
                    ' message, while this Finally still resets the cursor.
                    Throw
                Finally
                    Cursor.Current = Cursors.Default
                    If Not oquote Is Nothing Then oquote = Nothing

                End Try

            ElseIf C1True_FlexActivity.Columns("type_id").CellValue(i) = 6 Or C1True_FlexActivity.Columns("type_id").CellValue(i) = 7 Then
                ' A new frmEmail is created for both types 6 and 7, even when Outlook later shows
                ' the message instead.
                oEmail = New frmEmail
                Dim lQuoteHistoryID As Long = 0
                Dim lHistoryID As Long = 0
                Dim sSubject As String = ""
                Dim sBodyText As String = ""
                Dim pad As Integer = 1
                Dim padEND As Integer = 1
                Dim padHTML As Integer = 1

                Cursor.Current = Cursors.WaitCursor
                ' The client id text must convert to Integer; non-numeric text raises here and
                ' reaches the outer error message before any email is built.
                Dim lClientID As Long = CType(txtClientId.Text, Integer)

                ' Clears earlier attachment files from the temp folder before a new email is
                ' prepared; Kill raises when no file matches, and that is ignored here.
                Try : Kill(Application.StartupPath + "\Temp\AttachmentDir\*.*") : Catch ex As Exception : End Try

                If C1True_FlexActivity.Columns("type_id").CellValue(i) = 7 Then 'Bulk Email
                    Dim ds As New System.Data.DataSet
                    Dim drNew As DataRow
                    Dim sSQLCmd As String

                    oEmail.bBULK = True
                    oEmail.bFORWARD_REPLY = "FALSE"
                    ' For bulk rows the bulk_id column keys the tbClientBulkEmail query, while the
                    ' subject and recipient come from the grid row and the form's client fields.
                    lQuoteHistoryID = CLng(C1True_FlexActivity.Columns("bulk_id").CellValue(i).ToString)
                    lHistoryID = CLng(C1True_FlexActivity.Columns("history_id").CellValue(i).ToString)
                    oEmail.gTO_NAME = txtClientName.Text.ToString
                    oEmail.gTO_EMAIL = txtEmail.Text.ToString
                    oEmail.gFROM_EMAIL = ""
                    oEmail.gFROM_NAME = ""
                    oEmail.gSUBJECT = C1True_FlexActivity.Columns("history_title").CellValue(i).ToString
                    sSQLCmd = "SELECT * FROM tbClientBulkEmail  WHERE bulk_id=" + lQuoteHistoryID.ToString

                    ' When the read fails, the email opens with an empty body, HTML and
                    ' attachment. When it succeeds, row 0 of the first table supplies bulk_plain,
                    ' bulk_html and bulk_attached; an empty table raises at Rows(0) and lands in
                    ' the outer handler.
                    bRead = GetDataIntoDataSet(sSQLCmd, "BulkEmail", ds, True)
                    If bRead = False Then
                        oEmail.gBODY = ""
                        oEmail.gHTML = ""
                        oEmail.gATTACHFILE = ""
                    Else
                        'Need to get the full Bulk Email message and then place it into the email message to forward
                        oEmail.gBODY = ds.Tables(0).Rows(0)("bulk_plain").ToString
                        With ds.Tables(0).Rows
                            oEmail.gHTML = .Item(0)("bulk_html").ToString
                        End With
                        With ds.Tables
                            drNew = .Item(0).Rows(0)
                            'GET Attachments
                            oEmail.gATTACHFILE = drNew("bulk_attached").ToString
                        End With
                    End If
                    If Not ds Is Nothing Then ds = Nothing
                    ' Bulk emails always go through frmEmail, whatever the Outlook settings.
                    bSend_By_Outlook = False

                Else
                    oEmail.bBULK = False
                    oEmail.bFORWARD_REPLY = "FALSE"
                    sSubject = C1True_FlexActivity.Columns("history_title").CellValue(i).ToString
                    sBodyText = C1True_FlexActivity.Columns("history_details").CellValue(i).ToString

                    If bSend_By_Outlook Then
                        Try
                            oApp = New Outlook.Application
                            oNS = oApp.GetNamespace("MAPI")
                            oMsg = CType(oApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook._MailItem)
                            oMsg.To = txtClientName.Text.ToString + " (" + txtEmail.Text.ToString + ")"
                            ' The stored history_details text is split at the labels Attachment:,
                            ' Body: and Html:, searched case-insensitively; InStr returns a
                            ' 1-based position, or 0 when the label is absent.
                            padEND = InStr(sBodyText, "Attachment:", CompareMethod.Text)
                            pad = InStr(sBodyText, "Body:", CompareMethod.Text)
                            padHTML = InStr(sBodyText, "Html:", CompareMethod.Text)
                            ' Without Body: the grid title becomes the subject and no body is set;
                            ' otherwise the text before Body: becomes the subject. For example,
                            ' "Hi Body:Text Attachment:a.pdf" gives pad 4 and padEND 14, so the
                            ' subject is "Hi " and Mid(s, 4, 9) gives "Body:Text", keeping the
                            ' label and dropping the character just before Attachment:.
                            If pad = 0 Then
                                oMsg.Subject = sSubject
                            Else
                                oMsg.Subject = Mid(sBodyText, 1, pad - 1)
                                If padHTML = 0 Then
                                    If padEND > 0 Then
                                        oMsg.Body = Mid(sBodyText, pad, padEND - 1 - pad)
                                    Else
                                        oMsg.Body = Mid(sBodyText, pad)
                                    End If
                                    oMsg.HTMLBody = ""
                                    oMsg.BodyFormat = Outlook.OlBodyFormat.olFormatPlain
                                Else
                                    ' With Html: present, the body runs from Body: to just before
                                    ' Html:, and the HTML runs from Html: to just before
                                    ' Attachment:, or to the end. If Html: comes before Body:, the
                                    ' length is negative and Mid raises, which lands in the Catch
                                    ' below.
                                    oMsg.Body = Mid(sBodyText, pad, padHTML - 1 - pad)
                                    If padEND > 0 Then
                                        oMsg.HTMLBody = Mid(sBodyText, padHTML, padEND - 1 - padHTML)
                                    Else
                                        oMsg.HTMLBody = Mid(sBodyText, padHTML)
                                    End If
                                    oMsg.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                                End If
                            End If
                            ' Display opens the message for the user to edit and send; nothing is
                            ' sent here.
                            oMsg.Display()
                        Catch ex As Exception
                            MessageBox.Show("Problem opening Outlook message - " + ex.Message.ToString + ControlChars.NewLine + ControlChars.NewLine + "Please try again or contact Support.", "View email via Outlook {2.1001}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Finally
                            ' Logoff runs only if the namespace was obtained, and the references
                            ' are then released by setting them to Nothing.
                            If Not oNS Is Nothing Then oNS.Logoff()
                            If Not oMsg Is Nothing Then oMsg = Nothing
                            If Not oApp Is Nothing Then oApp = Nothing
                            If Not oNS Is Nothing Then oNS = Nothing
                        End Try
                    Else
                        oEmail.gTO_NAME = txtClientName.Text.ToString
                        oEmail.gTO_EMAIL = txtEmail.Text.ToString
                        ' Uses the same label parsing as the Outlook branch, but the parts go into
                        ' frmEmail fields, and the attachment part is kept as well.
                        padEND = InStr(sBodyText, "Attachment:", CompareMethod.Text)
                        pad = InStr(sBodyText, "Body:", CompareMethod.Text)
                        padHTML = InStr(sBodyText, "Html:", CompareMethod.Text)
                        If pad = 0 Then
                            oEmail.gSUBJECT = sSubject
                        Else
                            oEmail.gSUBJECT = Mid(sBodyText, 1, pad - 1)
                            If padHTML = 0 Then
                                If padEND > 0 Then
                                    oEmail.gBODY = Mid(sBodyText, pad, padEND - 1 - pad)
                                Else
                                    oEmail.gBODY = Mid(sBodyText, pad)
                                End If
                                oEmail.gHTML = ""
                            Else
                                If pad <> 0 Then
                                    oEmail.gBODY = Mid(sBodyText, pad, padHTML - 1 - pad)
                                Else
                                    oEmail.gBODY = sBodyText
                                End If
                                If padEND > 0 Then
                                    oEmail.gHTML = Mid(sBodyText, padHTML, padEND - 1 - padHTML)
                                Else
                                    oEmail.gHTML = Mid(sBodyText, padHTML)
                                End If
                            End If
                        End If
                        ' The attachment text starts at the Attachment: label and includes it; in
                        ' the example above it is "Attachment:a.pdf".
                        If padEND > 0 Then
                            oEmail.gATTACHFILE = Mid(sBodyText, padEND)
                        Else
                            oEmail.gATTACHFILE = ""
                        End If
                    End If
                End If

                ' frmEmail is shown only when Outlook was not used. bBULK is reset to False and
                ' the client id is set before Show, so even a bulk row opens as an ordinary email
                ' form.
                If bSend_By_Outlook = False Then
                    oEmail.gCLIENT_ID = txtClientId.Text.ToString
                    oEmail.bBULK = False
                    oEmail.Show()
                End If
                Cursor.Current = Cursors.Default
                If Not oEmail Is Nothing Then oEmail = Nothing

            Else
                ' Any other type_id lands here and only shows a message.
                MessageBox.Show("You may only select a valid 'Quote' or 'Letter' item in the list in order to view." + ControlChars.NewLine + ControlChars.NewLine + "Any questions, please contact your system administrator.", "Customer - View History {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Catches errors from every branch, including the rethrown quote error and conversion
            ' failures, and reports them in one message.
            MessageBox.Show("Problem opening Customer History item - " + ex.Message.ToString + ControlChars.NewLine + ControlChars.NewLine + "Please try again or contact Support.", "View history for Customer {2.1003}", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


#End Region

End Class
