' Hosts an HTML editor for a quote's output file, lets the user save edited versions as revision
' rows in tbQuotes_Ext, reload an earlier revision, and turn the quote file into a PDF for
' printing or emailing. Load fills the editor from tmpQuotePath, records that HTML in gHTML_ORIG
' as the baseline for change detection, and loads the quote's saved revisions into dsEDITS.
' PROC_CREATE_REVISION is the one path that writes: it can store the editor HTML in the database,
' then rewrites the quote file, an optional PDF and an email copy with converted image sources.
' SaveSub compares the editor with gHTML_ORIG to decide whether to prompt before closing.
' gCurEditId, gHTML_ORIG and tmpQuotePath are Shared, so every instance of this form sees the same
' values.
Imports System.IO
Imports HTML2PDFAddOn
Imports PDFCreatorPilot2

Public Class frmBrowser

    ''' <summary>
    ''' Revision rows of tbQuotes_Ext for the open quote, filled in Load and handed to the revision
    ''' picker; C1Command11_Click looks rows up by their id column.
    ''' </summary>
    Dim dsEDITS As New DataSet
    ''' <summary>
    ''' Id of the tbQuotes_Ext row that a database save UPDATEs; when it is empty the UPDATE branch
    ''' reports failure.
    ''' </summary>
    Dim gUNIQUE_ID As String = ""
    ''' <summary>
    ''' Shared quote id used as quote_id in the revision queries and in the email file name; its
    ''' quotes are doubled before it goes into SQL.
    ''' </summary>
    Public Shared gQUOTE_OPEN_ID2 As String = "0"

    ''' <summary>
    ''' The quote form passed to the constructor; PROC_CREATE_REVISION reads its PDF checkbox and
    ''' calls its PDF routine.
    ''' </summary>
    Private _mainFormLink As frmQuote
    Private Shared oFORM5 As New globalClass
    ''' <summary>
    ''' Zero means the next database save INSERTs a new revision; Load resets it to zero, and being
    ''' Shared the value holds across instances.
    ''' </summary>
    Private Shared gCurEditId As Long = 0
    Private Shared bDIRTY As Boolean = False
    ''' <summary>
    ''' HTML as last loaded or saved, the baseline SaveSub compares against; empty turns the save
    ''' prompt off.
    ''' </summary>
    Private Shared gHTML_ORIG As String = ""

    Public Sub New(ByVal mainForm As frmQuote)
        InitializeComponent()
        ' Pass reference to the formInstance property.
        Me._mainFormLink = mainForm

    End Sub

    Private Sub frmBrowser_GotFocus() Handles MyBase.GotFocus
    End Sub

    Private Sub frmBrowser_LostFocus() Handles MyBase.LostFocus
    End Sub

    ''' <summary>
    ''' Closing always runs SaveSub, so unsaved edits are offered for saving however the form is
    ''' closed, and an error in it does not cancel the close.
    ''' </summary>
    Private Sub frmBrowser_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Try
            Call SaveSub()
        Catch excET As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Path of the HTML quote file the editor opens; both PDF routines derive the PDF name from it.
    ''' Being Shared, once set it is kept for later loads.
    ''' </summary>
    Public Shared tmpQuotePath As String = ""

    Private ReadOnly Property MainFormLink() As frmQuote
        Get
            Return Me._mainFormLink
        End Get
    End Property

    ''' <summary>
    ''' Shows the quote as a PDF in the active quote window, building the PDF only when the file is
    ''' missing, so an existing PDF is shown as it is.
    ''' </summary>
    Private Sub PROC_PDF_SAVE_FOR_PRINT_EMAIL()

        Dim sNEW_PDF As String = ""
        Dim sSTRING As String = ""
        Dim sOLD_STRING As String = ""
        Dim sNEW_STRING As String = ""
        Dim nSTART_POS As Integer = 1
        Dim nLEN_COUNT As Integer = 1
        Dim nFOUND As Integer = 0
        Dim oFORM4 As frmQuote

        Try
            sSTRING = tmpQuotePath
            sOLD_STRING = ".htm"
            sNEW_STRING = ".pdf"

            ' Start 1 and Count 1 replace only the first ".htm", ignoring case:
            ' C:\Q\q-57_PRINT.HTM becomes C:\Q\q-57_PRINT.pdf, then the _PRINT step gives
            ' C:\Q\q-57_PDF.pdf. This naming must match PROC_BUILD_PDF_GLOBAL, or the viewer is
            ' given a file the builder never wrote.
            sNEW_PDF = Replace(sSTRING, sOLD_STRING, sNEW_STRING, nSTART_POS, nLEN_COUNT, CompareMethod.Text)

            If InStr(sNEW_PDF, "_PRINT", CompareMethod.Text) > 0 Then
                sNEW_PDF = Replace(sNEW_PDF, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)
            End If

            nFOUND = InStr(sNEW_PDF, "_EMAIL", CompareMethod.Text)
            If nFOUND > 0 Then
                sNEW_PDF = Replace(sNEW_PDF, "_EMAIL", "_PDF", 1, 1, CompareMethod.Text)
            End If

            If System.IO.File.Exists(sNEW_PDF) = False Then
                PROC_BUILD_PDF_GLOBAL()
            End If

            ' The active quote window is looked up with its child number as a string key.
            oFORM4 = frmMain.QuotesWinCollection(frmMain.nActiveQuoteChild.ToString)
            oFORM4.ViewPdf(sNEW_PDF.ToString)

            If Not oFORM4 Is Nothing Then oFORM4 = Nothing

        Catch excET As System.Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Converts the HTML at tmpQuotePath into a PDF named the same way as in
    ''' PROC_PDF_SAVE_FOR_PRINT_EMAIL. The order is fixed: FileName is set before BeginDoc, the HTML
    ''' converter is connected to the open document, converts everything, and is disconnected before
    ''' EndDoc.
    ''' </summary>
    Private Sub PROC_BUILD_PDF_GLOBAL()

        'PROCESS:			Build and Save PDF for Printing/Emailing for Header-Invoice-Statement forms
        'PARAMETERS:		None

        Dim oPDF As New PDFCreatorPilot2.piPDFDocument
        Dim sNEW_PDF As String = ""
        Dim sSTRING As String = ""
        Dim sOLD_STRING As String = ""

        Try

            '*** CREATE PDF DOC
            oPDF.StartEngine("licensee@vendor.example", "YOUR-PDFCREATOR-LICENSE-KEY")
            oPDF.AutoLaunch = False

            sSTRING = tmpQuotePath
            sOLD_STRING = ".htm"

            '*** FORMAT RESULT STRING, IF NECESSARY
            sNEW_PDF = Replace(sSTRING, sOLD_STRING, ".pdf", 1, 1, CompareMethod.Text)

            If InStr(sNEW_PDF, "_PRINT", CompareMethod.Text) > 0 Then
                sNEW_PDF = Replace(sNEW_PDF, "_PRINT", "_PDF", 1, 1, CompareMethod.Text)
            End If
            If InStr(sNEW_PDF, "_EMAIL", CompareMethod.Text) > 0 Then
                sNEW_PDF = Replace(sNEW_PDF, "_EMAIL", "_PDF", 1, 1, CompareMethod.Text)
            End If

            oPDF.FileName = sNEW_PDF
            oPDF.BeginDoc()

            oPDF.PDFPAGE_Width = 640

            oPDF.NonEmbeddedFonts_Add("Times New Roman")
            oPDF.NonEmbeddedFonts_Add("Arial")

            oPDF.FontEmbedStyle = TxFontEmbeddingType.fetAutomaticAll

            oPDF.PDFPAGE_SetActiveFont("Arial", False, False, False, False, 10)

            oPDF.ViewerPreferences_vpFitWindow = True

            oPDF.DocumentInfo_Title = "SING: Quote"
            oPDF.DocumentInfo_Author = "www.vendor.example"
            Dim oFORM4 As New HTML2PDF
            oFORM4.StartHTMLEngine("Jordan Avery", "YOUR-HTML2PDF-LICENSE-KEY")
            oFORM4.ConnectToPDFLibrary(oPDF)
            oFORM4.MarginLeft = 10
            oFORM4.MarginRight = 10
            oFORM4.MarginTop = 34
            oFORM4.MarginBottom = 34
            ' The converter reads the file on disk, not the editor, so only content already
            ' written to the file reaches the PDF.
            oFORM4.LoadFromFile(tmpQuotePath)
            oFORM4.ConvertAll()
            oFORM4.DisconnectFromPDFLibrary()
            If Not oFORM4 Is Nothing Then oFORM4 = Nothing

            oPDF.EndDoc()

        Catch excET As System.Exception
            ' On failure no later step here runs; PROC_PDF_SAVE_FOR_PRINT_EMAIL still goes on to
            ' call ViewPdf with the derived name.
            MessageBox.Show(excET.Message.ToString, "Problem creating PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            If Not oPDF Is Nothing Then oPDF = Nothing
        End Try

    End Sub

    Private Sub frmBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sSQL As String = ""
        Dim bValue As Boolean = False

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Each load starts with no inserted revision, so the first database save from this
            ' window INSERTs.
            gCurEditId = 0

            With Me

                .gUNIQUE_ID = ""

                ' An empty tmpQuotePath falls back to the global quote path.
                If Len(tmpQuotePath) = 0 Then
                    tmpQuotePath = globalClass.sQuotePath
                End If
                ' Every path that loads nothing leaves the baseline empty, which turns off the
                ' save prompt and skips the revision lookup below.
                If Len(tmpQuotePath) > 0 Then
                    If File.Exists(tmpQuotePath) = True Then
                        Me.HtmlEditorControl1.LoadFromFile(tmpQuotePath)
                        If Me.HtmlEditorControl1.InnerHtml IsNot Nothing Then
                            gHTML_ORIG = Me.HtmlEditorControl1.InnerHtml.ToString
                        Else
                            gHTML_ORIG = ""
                        End If
                    Else
                        gHTML_ORIG = ""
                    End If
                Else
                    gHTML_ORIG = ""
                End If

                '*** BEGIN:  Build EDIT-ABLE DataTable
                If Me.dsEDITS IsNot Nothing Then
                    Me.dsEDITS.Clear()
                End If

                ' Revisions are fetched only when HTML was loaded; otherwise the picker command
                ' keeps whatever enabled state it already had.
                If Len(gHTML_ORIG) > 0 Then
                    sSQL = "SELECT * FROM tbQuotes_Ext WHERE quote_id = '" & Replace(gQUOTE_OPEN_ID2.ToString, "'", "''") & "'"
                    bValue = globalClass.GetDataIntoDataSet(sSQL, "tbQuotes_Ext", Me.dsEDITS, True)

                    If bValue = True Then
                        Me.C1Command11.Enabled = True
                    Else
                        Me.C1Command11.Enabled = False
                    End If
                End If
                '*** END:  Build EDIT-ABLE DataTable

            End With


        Catch excIOF As System.IO.FileLoadException
            MessageBox.Show("Problem loading file for preview - " & vbCrLf & excIOF.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Load preview - File load", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Catch excET As System.Exception
            MessageBox.Show("Problem loading file for preview - " & vbCrLf & excET.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Load preview - General", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub C1Command1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command1.Click

        ' Writes the editor HTML to the database as a revision, then regenerates the output files.
        Call Me.PROC_CREATE_REVISION("", True)

    End Sub

    ''' <summary>
    ''' With param_DatabaseSave the editor HTML is stored first and inString is ignored; without it
    ''' inString replaces the editor content and the database is untouched. Both modes then rewrite
    ''' the quote file, optional PDF and email file, and the baseline is reset only when every step
    ''' succeeds.
    ''' </summary>
    Private Sub PROC_CREATE_REVISION(ByVal inString As String, Optional ByVal param_DatabaseSave As Boolean = False)
        Dim bSQL_VALUEB As Boolean = False
        Dim bEMAIL_ERROR As Boolean = False
        Dim bResult As Boolean = False
        Dim sEmailFile As String = ""
        Dim sSQL2 As String = ""
        Dim sSQL As String = ""
        Dim oFORM7 As New frmStatus
        Dim oMODULE As New obteLix.frmQuote
        Dim sCURRENT_DATE_TIME As String = ""

        Try
            Dim oNOTIFY As Form
            Dim writer As System.IO.StreamWriter
            Dim writerEmail As System.IO.StreamWriter
            Dim nFOUND1 As Integer
            Dim nFOUND2 As Integer
            Dim sSTRING As String
            Dim sIMG_NAME As String
            Dim sIMG_CONVERTED As String

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            sCURRENT_DATE_TIME = frmMain.oGLOBAL_CLASS.FormatDBDate(Now()) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(Now())

            If Me.HtmlEditorControl1.InnerHtml IsNot Nothing Then
                ' Single quotes are doubled for SQL, and the next line turns each double quote
                ' into two single quotes, so src="a.gif" is sent as src=''a.gif'' and stored as
                ' src='a.gif'.
                sSQL = Replace(Me.HtmlEditorControl1.InnerHtml.ToString, "'", "''", 1, -1, CompareMethod.Text)
            End If
            sSQL = Replace(sSQL, """", "''", 1, -1, CompareMethod.Text)

            If param_DatabaseSave = True Then
                ' With gCurEditId at zero the row is INSERTed, and gUNIQUE_ID then takes
                ' gCurEditId as it stands after GetDataAndUpdate.
                If gCurEditId = 0 Then
                    sSQL2 = "INSERT INTO tbQuotes_Ext (quote_id, employee_id, sHTML_EDIT, last_updated) " _
                        & " VALUES (" _
                        & "'" & Replace(gQUOTE_OPEN_ID2.ToString, "'", "''") & "', " _
                        & globalClass.sUserId.ToString & ", " _
                        & " '" & sSQL.ToString & "', " _
                        & " '" & sCURRENT_DATE_TIME & "')"

                    bSQL_VALUEB = globalClass.GetDataAndUpdate(sSQL2, gCurEditId, "INSERT", "tbQuotes_Ext", False)
                    Me.gUNIQUE_ID = CStr(gCurEditId)
                Else
                    ' A non-zero gCurEditId without a row id cannot UPDATE, so the save counts as
                    ' failed and the message at the end is shown.
                    If Len(Me.gUNIQUE_ID) = 0 Then
                        bSQL_VALUEB = False
                    Else
                        sSQL2 = "UPDATE tbQuotes_Ext SET " _
                                 & "sHTML_EDIT = '" & sSQL.ToString _
                              & "', last_updated = '" & sCURRENT_DATE_TIME _
                              & "'  WHERE id = " & Me.gUNIQUE_ID
                        bSQL_VALUEB = globalClass.GetDataAndUpdate(sSQL2, 0, "", "", False)
                    End If
                End If
            Else
                ' Without a database save the file steps always run.
                bSQL_VALUEB = True
            End If

            If bSQL_VALUEB = True Then

                '******************************************************
                '*** BEGIN Write to local file path that's temporary
                '******************************************************
                Try

                    ' A failed delete is caught; the File.Exists check below is what stops the
                    ' save when the file is still there, so a file that was already missing is
                    ' fine.
                    Kill(globalClass.sQuotePath)
                    System.Windows.Forms.Application.DoEvents()

                    bEMAIL_ERROR = False

                Catch excET As System.Exception

                    bEMAIL_ERROR = True

                End Try

                If param_DatabaseSave = True Then
                    ' The files get the editor HTML without SQL escaping; a loaded revision writes
                    ' inString and also shows it in the editor.
                    sSQL = Me.HtmlEditorControl1.InnerHtml.ToString
                Else
                    sSQL = inString.ToString
                    Me.HtmlEditorControl1.InnerHtml = sSQL.ToString
                End If

                If File.Exists(globalClass.sQuotePath) = True Then
                    MessageBox.Show("Problem creating revision print file." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote/Proposal - Custom Edit {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' The file goes to the global quote path, which Load uses only when tmpQuotePath
                ' is empty.
                writer = New StreamWriter(globalClass.sQuotePath)
                writer.WriteLine(sSQL.ToString)

                If writer Is Nothing = False Then
                    writer.Close()
                    writer = Nothing
                End If
                '******************************************************
                '*** END Write to local file path that's temporary
                '******************************************************

                '*** BEGIN:  CREATE PDF
                If _mainFormLink.checkbox_PDF.Checked = True Then
                    bResult = _mainFormLink.gbPROC_CREATE_PDF_CHILD(globalClass.sQuotePath)
                    If bResult = True Then
                        _mainFormLink.checkbox_PDF.Checked = True
                    Else
                        MessageBox.Show("Problem generating PDF attachment for revision #" & gQUOTE_OPEN_ID2.ToString & ".  The quote will still preview and print.  Please continue., PDF file did not generate.", "Quote - Error creating revised PDF file", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        _mainFormLink.checkbox_PDF.Checked = False
                        If Not oFORM7 Is Nothing Then
                            oFORM7.Close()
                            oFORM7 = Nothing
                        End If
                        Exit Sub
                    End If
                End If
                '*** END:  CREATE PDF

                sEmailFile = "q-" & gQUOTE_OPEN_ID2.ToString & "_Email.HTM"

                Try

                    Kill(frmQuote.gPATH & sEmailFile)
                    System.Windows.Forms.Application.DoEvents()

                    bEMAIL_ERROR = False

                Catch excET As System.Exception

                    bEMAIL_ERROR = True

                End Try

                If File.Exists(frmQuote.gPATH & sEmailFile) = True Then
                    MessageBox.Show("Problem creating revision email file." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote/Proposal - Custom Edit {4}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                sSTRING = ""
                writerEmail = New StreamWriter(frmQuote.gPATH & sEmailFile)
                nFOUND1 = 1

                ' sSTRING is the copy that gets written, while sSQL is consumed by the loop below,
                ' so replacements never disturb the scan.
                sSTRING = sSQL
                '*** REPLACE INCORRECT PATH
                sSTRING = Replace(sSTRING, "C:\Program Files\ZALLENEX Associates\torderex Office", Application.StartupPath.ToString, 1, -1, CompareMethod.Text)

                ' Each pass drops the text up to just past the found SRC=, so the loop ends once
                ' no SRC= remains.
                Do Until InStr(UCase(sSQL), "SRC=", CompareMethod.Text) <= 0

                    nFOUND1 = InStr(UCase(sSQL), "SRC=", CompareMethod.Text) '*** FIND BEGINNING OF STRING
                    '*** FIND THE END OF THE GRAPHIC'S FILE NAME: the last dot before the quote that closes it
                    nFOUND2 = InStrRev(sSQL, ".", InStr(nFOUND1 + 5, sSQL, """") - 1, CompareMethod.Text)
                    sIMG_NAME = ""
                    If nFOUND2 > nFOUND1 Then sIMG_NAME = Mid(sSQL, nFOUND1, (nFOUND2 - nFOUND1) + 5)
                    sSQL = Strings.Right(sSQL, Len(sSQL) - (nFOUND1 + 5))

                    '*** Content-ID images, and sources without a file name, stay as they are
                    If Len(sIMG_NAME) > 0 AndAlso InStr(1, UCase(sIMG_NAME), "CID:", CompareMethod.Text) = 0 Then
                        ' Each source is converted once, then every copy of that text in sSTRING
                        ' is replaced, ignoring case.
                        sIMG_CONVERTED = globalClass.GetImageSource(sIMG_NAME, frmQuote.bEMBEDLOGO, frmQuote.sEmbedLogo, frmQuote.dtIMGSRC)
                        sSTRING = Replace(sSTRING, sIMG_NAME, sIMG_CONVERTED, 1, -1, CompareMethod.Text)
                    End If

                Loop

                writerEmail.WriteLine(sSTRING)
                If writerEmail Is Nothing = False Then
                    writerEmail.Close()
                    writerEmail = Nothing
                End If

                oNOTIFY = Me.NotificationWindow1.Notify("Successfully saved revision.")
                ' The saved HTML becomes the new baseline, so closing right after a save does not
                ' prompt again.
                gHTML_ORIG = Me.HtmlEditorControl1.InnerHtml.ToString
                If Not oNOTIFY Is Nothing Then
                    oNOTIFY = Nothing
                End If
            Else
                MessageBox.Show("Problem saving custom revision." & vbCrLf & vbCrLf & "Please try again.", "Quote/Proposal - Custom Edit {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch excET As System.Exception
            MessageBox.Show("Problem saving custom revision - " & excET.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "Quote/Proposal - Custom Edit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If Not oFORM7 Is Nothing Then
                oFORM7 = Nothing
            End If

            If Not oMODULE Is Nothing Then oMODULE = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Sets the shared action flag to EMAIL before SaveSub saves or closes.
    ''' </summary>
    Private Sub C1Command2_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click

        Try
            frmQuote.bACTION = "EMAIL"

            Call SaveSub()
        Catch excET As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the email command but sets the flag to CLOSE.
    ''' </summary>
    Private Sub C1Command8_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click

        Try
            frmQuote.bACTION = "CLOSE"

            Call SaveSub()
        Catch excET As System.Exception

        End Try

    End Sub

    Private Sub C1Command11_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command11.Click

        Dim x As New frmUserSelect
        Dim bResult As Boolean = False
        Dim sBODY As String = ""
        Dim nRecord As String = ""
        Dim nLoop As Integer = 0

        Try
            ' frmUserSelect is driven through Shared fields: mode and data set go in before
            ' ShowDialog, and the chosen id comes out in sUSER_ID afterwards.
            frmUserSelect.gFORM_MODE = "FRMBROWSER"

            '-------------------------
            '* Retrieve Results
            '--------------

            frmUserSelect.dsTEMP = Me.dsEDITS
            x.ShowDialog()

            nRecord = frmUserSelect.sUSER_ID.ToString
            ' An empty id means nothing was chosen; gUNIQUE_ID is cleared so no row is targeted by
            ' a later UPDATE.
            If Len(nRecord) = 0 Then Me.gUNIQUE_ID = "" : Exit Sub
            ' The chosen row becomes the UPDATE target, but only while gCurEditId is non-zero; at
            ' zero the next database save INSERTs a new row instead.
            Me.gUNIQUE_ID = nRecord
            For nLoop = 0 To Me.dsEDITS.Tables(0).Rows.Count - 1
                ' Ids are compared as integers, so a non-numeric id throws into the outer message;
                ' sBODY stays empty when no row matches.
                If CInt(Me.dsEDITS.Tables(0).Rows(nLoop)("id")) = CInt(nRecord) Then
                    sBODY = Me.dsEDITS.Tables(0).Rows(nLoop)("sHTML_EDIT")
                    Exit For
                End If

            Next nLoop
            If sBODY Is Nothing = False Then
                If Len(sBODY) > 0 Then
                    ' Loaded without a database write, since the revision is already stored.
                    Call PROC_CREATE_REVISION(sBODY, False)

                    bResult = True
                Else
                    bResult = False
                End If
            Else
                bResult = False
            End If
            If bResult = False Then

                Dim oFORM7 As Form = NotificationWindow1.Notify("The revision was not loaded successfully.")

                If Not oFORM7 Is Nothing Then
                    oFORM7 = Nothing
                End If

            End If

            Try

                ' The shared picker fields are reset so the next use of frmUserSelect starts
                ' empty.
                frmUserSelect.sUSER_FULLNAME = ""
                frmUserSelect.sUSER_ID = ""
                frmUserSelect.gFORM_MODE = ""
                frmUserSelect.dsTEMP = Nothing

            Catch excET As System.Exception


            End Try

        Catch excET As System.Exception
            MessageBox.Show("Problem opening revision edit window - " & excET.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Quote/Proposal - Open revision edit window", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            If Not x Is Nothing Then x = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Prompts only when a baseline exists and the editor differs from it ignoring case, so
    ''' changing only Total to TOTAL is not a change. Yes saves and keeps the form open; No, or no
    ''' change, clears the baseline and closes.
    ''' </summary>
    Private Sub SaveSub()

        Try
            If Len(gHTML_ORIG) > 0 And Not (String.Compare(gHTML_ORIG.ToString, Me.HtmlEditorControl1.InnerHtml.ToString, True) = 0) Then

                Dim dlgChoice2 As DialogResult = MessageBox.Show("Would you like to save changes made?", "SING", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If dlgChoice2 = DialogResult.Yes Then
                    Call Me.PROC_CREATE_REVISION("", True)
                Else
                    ' Clearing the baseline before Close makes the Closing handler's own SaveSub
                    ' call take the no-prompt branch.
                    gHTML_ORIG = ""
                    Me.Close()
                End If

            Else
                gHTML_ORIG = ""
                Me.Close()

            End If

        Catch excET As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the PDF first, then runs SaveSub; the PDF comes from the file on disk, so unsaved
    ''' edits are not in it.
    ''' </summary>
    Private Sub C1CommandMenu1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandMenu1.Click

        '*** Default action to Print
        Try

            frmQuote.bACTION = ""

            PROC_PDF_SAVE_FOR_PRINT_EMAIL()
            SaveSub()
        Catch excET As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same sequence as the menu print command.
    ''' </summary>
    Private Sub C1Command12_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command12.Click

        Try
            frmQuote.bACTION = ""

            PROC_PDF_SAVE_FOR_PRINT_EMAIL()
            SaveSub()

        Catch excET As System.Exception

        End Try

    End Sub

    Private Sub C1Command13_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command13.Click
        Try

            ' Prints the document shown in the editor control.
            Me.HtmlEditorControl1.DocumentPrint()

        Catch excET As System.Exception

        End Try

    End Sub

    Private Sub C1Command15_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command15.Click
        Try
            Call Me.PROC_PDF_SAVE_FOR_PRINT_EMAIL()


        Catch excET As System.Exception

        End Try
    End Sub

    Private Sub C1Command16_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command16.Click

        Dim pd As New PrintDialog
        Dim oDocument As New Printing.PrintDocument

        Try
            With oDocument
                ' The quote path serves only as the print job's name.
                .DocumentName = tmpQuotePath


            End With

            pd.Document = oDocument

            Dim result As Object = pd.ShowDialog()

            If result = DialogResult.OK Then
                oDocument.Print()
            End If


        Catch excET As System.Exception

        Finally

            If Not pd Is Nothing Then pd = Nothing
            If Not oDocument Is Nothing Then oDocument = Nothing

        End Try

    End Sub

    Private Sub C1Command6_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command6.Click

        Try
            ' The div forces a page break after itself in printed output; contenteditable false
            ' keeps it from being typed into, and the grey 1px height keeps it visible in the
            ' editor.
            Me.HtmlEditorControl1.SelectedHtml = "<div title='Page Break' contenteditable='false' style='FONT-SIZE: 1px; PAGE-BREAK-AFTER: always; HEIGHT: 1px; BACKGROUND-COLOR: #c0c0c0'></div>"
        Catch excET As System.Exception
            MessageBox.Show("Problem adding Page Break to HTML - " & excET.Message.ToString & vbCrLf & vbCrLf & "Please try again.", "SING Template: Add Page Break", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

End Class
