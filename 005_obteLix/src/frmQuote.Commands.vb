Imports System.IO

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The licence key handed to the PDF library when a document is converted. No key is held
    ''' here, so it stays empty.
    ''' </summary>
    Private Shared MasterIEEmailPlain As String = ""

    ''' <summary>
    ''' The window's settings kept in the database: the captions of the price points, and the
    ''' document numbering (refQuoteMax_Mask: the last number given and the mask of the numbers).
    ''' </summary>
    Private Sub InitQuoteSettings()
        Dim dsNumbering As DataSet

        LoadPriceLabels()
        Try
            dsNumbering = globalClass.FillParameterDataSet("SELECT TOP 1 nMax, sMask FROM refQuoteMax_Mask", "refQuoteMax_Mask")
            If dsNumbering.Tables(0).Rows.Count > 0 Then
                globalClass.gQUOTE_MAX_ID = dsNumbering.Tables(0).Rows(0)("nMax").ToString
                globalClass.gQUOTE_MASK = dsNumbering.Tables(0).Rows(0)("sMask").ToString
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the editing of the document's lines on or off: the buttons and menu entries that
    ''' add, edit and delete lines, and the quick-add button.
    ''' </summary>
    Private Sub EnableQuoteEditing(ByVal bEnable As Boolean)
        pictQuoteAdd.Enabled = bEnable
        pictQuoteMaintain.Enabled = bEnable
        pictQuoteDelete.Enabled = bEnable
        PictureBox1.Enabled = bEnable
        cmdQuickAdd.Enabled = bEnable
        MenuItem1.Enabled = bEnable
        MenuItem2.Enabled = bEnable
        MenuItem4.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' After a save: redraws the lines and, with bTotals, works the totals and footers out again.
    ''' </summary>
    Private Sub Refresh_QuoteGrid(ByVal bTotals As Boolean)
        Try
            C1QuoteView2.Refresh()
            If bTotals Then
                CalculateTotals()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a calendar reminder for this document on date d at 8:00, made like the reminder of
    ''' AddAppointment: 30 minutes, flagged, its alarm armed 10 minutes before.
    ''' </summary>
    Private Sub AddReminder(ByVal d As String)
        Dim sDate As String = frmMain.oGLOBAL_CLASS.FormatDBDate(d)
        Dim sStartTime As String = sDate & " 08:00:00"

        globalClass.ExecuteParameterSQL("INSERT INTO APPOINTMENT (alarm_allow_open, alarm_allow_snooze, alarm_is_armed, alarm_reminder, appointment_guid, cust_id, isflagged, [length], provider_guid, quote_id, start_date, start_time, [subject], [text], [visible], [priority], [maxlength], [minlength], time_stamp, employee_id) " & _
                                        "VALUES (True, True, True, -10, ?, ?, True, 30, ?, ?, ?, ?, ?, ?, True, False, -1, -1, ?, ?)", _
                                        Guid.NewGuid().ToString(), CLng(Val(lblCustId.Text)), globalClass.sUserId.ToString, bQUOTE_OPEN_ID2.ToString, sDate, sStartTime, _
                                        "Document #" & bQUOTE_OPEN_ID2.ToString & " Reminder for: " & lblCustomer.Text, "Created on " & Now.ToLongDateString, sStartTime, CLng(Val(globalClass.sUserId)))
    End Sub

    ''' <summary>
    ''' Prints the document: a changed document is saved first, then its print preview opens,
    ''' from which it prints.
    ''' </summary>
    Private Sub PrintQuote(ByVal bSaveAudit As Boolean, ByVal bSaveHistory As Boolean)
        If bDIRTY Then
            pub_SaveQuote(bSaveAudit, bSaveHistory)
        End If
        viewQUOTE(False)
    End Sub

    ''' <summary>
    ''' Both edit buttons of the document toolbar (tags 1 and 2) edit the selected line.
    ''' </summary>
    Private Sub EditQuote(ByVal nTag As Object)
        edit_quote_item()
    End Sub

    ''' <summary>
    ''' Opens an e-mail of the saved document to the customer: the document's print file as the
    ''' HTML body, its subject line, its attachments and, with checkbox_PDF, its PDF. sToEmail,
    ''' when given, replaces the address in txtEmail.
    ''' </summary>
    Private Sub send_quote_email(Optional ByVal sToEmail As String = "")
        Dim sPrintFile As String = tmpPATH & "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"
        Dim sPDFFile As String = tmpPATH & "q-" & bQUOTE_OPEN_ID2.ToString & "_PDF.pdf"
        Dim sAttachments As String = ""
        Dim frmMail As frmEmail

        Try
            If Not File.Exists(sPrintFile) Then
                MessageBox.Show("The document has not been saved yet.  Please save it and try again.", "Quote - E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Len(sToEmail) = 0 Then
                sToEmail = Trim(txtEmail.Text)
            End If

            ' The attachment box holds one path a line, the lines joined by ";".
            For Each sFile As String In Split(Replace(txtAttachment_Quote.Text, vbNewLine, ""), ";")
                If Len(Trim(sFile)) > 0 Then
                    If Len(sAttachments) > 0 Then sAttachments &= ";"
                    sAttachments &= Trim(sFile)
                End If
            Next
            If checkbox_PDF.Checked AndAlso File.Exists(sPDFFile) Then
                If Len(sAttachments) > 0 Then sAttachments &= ";"
                sAttachments &= sPDFFile
            End If

            frmEmail.bFORWARD_REPLY = ""
            frmEmail.bBULK = False
            frmEmail.gTO_NAME = lblCustomer.Text
            frmEmail.gTO_EMAIL = sToEmail
            frmEmail.gCLIENT_ID = lblCustId.Text
            frmEmail.gSUBJECT = txtQuoteSubjectLine.Text
            frmEmail.gBODY = ""
            frmEmail.gHTML = File.ReadAllText(sPrintFile)
            frmEmail.gATTACHFILE = sAttachments

            frmMail = New frmEmail
            frmMail.Show()
        Catch ex As Exception
            MessageBox.Show("Problem e-mailing the document - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote - E-mail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the PDF of the saved document from its print file; with bShow the PDF then opens.
    ''' </summary>
    Private Sub createPDF(Optional ByVal bShow As Boolean = True)
        Dim sPrintFile As String = tmpPATH & "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"

        If gbPROC_CREATE_PDF_CHILD(sPrintFile) AndAlso bShow Then
            ViewPdf(tmpPATH & "q-" & bQUOTE_OPEN_ID2.ToString & "_PDF.pdf")
        End If
    End Sub

    ''' <summary>
    ''' Converts a document's HTML file into its PDF beside it ("q-12_Print.HTM" gives
    ''' "q-12_PDF.pdf") and tells whether the PDF was written. The document preview calls it for a
    ''' revision it saved.
    ''' </summary>
    Public Function gbPROC_CREATE_PDF_CHILD(ByVal sFile As String) As Boolean
        Dim sPDFFile As String = Replace(sFile, ".htm", ".pdf", 1, 1, CompareMethod.Text)

        sPDFFile = Replace(sPDFFile, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)
        sPDFFile = Replace(sPDFFile, "_EMAIL", "_PDF", 1, 1, CompareMethod.Text)
        Try
            If File.Exists(sPDFFile) Then
                Kill(sPDFFile)
            End If
            PDF_Quote_2_or_QuoteSheet(sFile)
            Return File.Exists(sPDFFile)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prints an envelope: the company's address of the document (top left) and the customer's
    ''' (in the middle); sAddress, when given, replaces the customer's address.
    ''' </summary>
    Private Sub CustomEnvelope(ByVal sAddress As String)
        Dim oDocument As New System.Drawing.Printing.PrintDocument
        Dim dlgPrint As New PrintDialog
        Dim sReturn As String

        Try
            sReturn = txtQuoteCompany.Text & vbCrLf & txtQuoteAddress.Text & vbCrLf & Trim(txtQuoteCity.Text & " " & txtQuoteState.Text & " " & txtQuoteZip.Text)
            If Len(sAddress) = 0 Then
                sAddress = lblCustomer.Text & vbCrLf & lblCompany.Text & vbCrLf & lblAddress1.Text & vbCrLf
                If Len(lblAddress2.Text) > 0 Then sAddress &= lblAddress2.Text & vbCrLf
                sAddress &= Trim(lblCity.Text & " " & lblState.Text & " " & lblZip.Text)
            End If

            ' A #10 envelope (9.5 x 4.125 in) fed in landscape.
            oDocument.DocumentName = "Envelope - " & lblCustomer.Text
            oDocument.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Envelope #10", 412, 950)
            oDocument.DefaultPageSettings.Landscape = True
            AddHandler oDocument.PrintPage, Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                                                e.Graphics.DrawString(sReturn, Me.Font, Brushes.Black, 30, 30)
                                                e.Graphics.DrawString(sAddress, New Font(Me.Font.FontFamily, 11), Brushes.Black, 400, 170)
                                            End Sub

            dlgPrint.Document = oDocument
            If dlgPrint.ShowDialog() = DialogResult.OK Then
                oDocument.Print()
            End If
        Catch ex As Exception
            MessageBox.Show("Problem printing the envelope - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote - Envelope", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the document's lines, with every column the grid shows, to a comma-separated file.
    ''' </summary>
    Private Sub ExportDetailedGrid()
        Dim dlgSave As New SaveFileDialog
        Dim swExport As StreamWriter = Nothing
        Dim arrValues As New List(Of String)
        Dim k As Integer

        Try
            dlgSave.Filter = "Comma-separated files (*.csv)|*.csv"
            dlgSave.FileName = "q-" & lblQuoteId.Text & ".csv"
            If dlgSave.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            swExport = New StreamWriter(dlgSave.FileName)

            For Each oColumn As C1.Win.C1TrueDBGrid.C1DisplayColumn In C1QuoteView2.Splits(0).DisplayColumns
                If oColumn.Visible Then arrValues.Add("""" & Replace(oColumn.DataColumn.Caption, """", """""") & """")
            Next
            swExport.WriteLine(String.Join(",", arrValues.ToArray()))

            For k = 0 To C1QuoteView2.Splits(0).Rows.Count - 1
                arrValues.Clear()
                For Each oColumn As C1.Win.C1TrueDBGrid.C1DisplayColumn In C1QuoteView2.Splits(0).DisplayColumns
                    If oColumn.Visible Then arrValues.Add("""" & Replace(oColumn.DataColumn.CellText(k), """", """""") & """")
                Next
                swExport.WriteLine(String.Join(",", arrValues.ToArray()))
            Next
        Catch ex As Exception
            MessageBox.Show("Problem exporting the document's lines - " & ex.Message.ToString, "Quote - Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If swExport IsNot Nothing Then swExport.Close()
        End Try
    End Sub

End Class
