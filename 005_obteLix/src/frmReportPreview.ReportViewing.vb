' Builds a two-level tree of report groups and reports from refREPORT_GROUPS and refREPORTS, and
' shows the selected report in the C1PrintPreview with its definition from Reports.xml and its
' rows from the database. A tree selection stores the node's report name in sReportName, and
' fnCREATE_REPORTS then loads that report through fnREPORT_CONTROL. Every preview toolbar click,
' and the e-mail button, goes through fn_SAVE_REPORT_TO_DISK. That function renders the form's
' report control to a file and returns the path, which EmailReport hands to frmEmail as the
' attachment. bDOUBLECLICK_TREE links AfterSelect and DoubleClick so that one gesture opens a
' report once, and bONCLOSE limits the no-data message to one showing.
Imports System.IO

Partial Public Class frmReportPreview
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Load attaches this handler to PreviewButtonClick, so every preview toolbar button arrives
    ''' here with its ImageIndex. Only an index of 1 leads to a save; any other index returns
    ''' without doing anything.
    ''' </summary>
    Private Sub c1pBtnFileSave1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1PrintPreview.PreviewToolBarButtonClickEventArgs)
        fn_SAVE_REPORT_TO_DISK(e.Button.ImageIndex)
    End Sub
    ''' <summary>
    ''' Returns the full path of the file written. It returns "" after an error, and Nothing when
    ''' the dialog is cancelled or iCase is not 1. Callers test the result with Len, which counts
    ''' Nothing as 0.
    ''' </summary>
    Private Function fn_SAVE_REPORT_TO_DISK(ByVal iCase As Integer) As String
        Dim rptTEMP As C1.Win.C1Report.C1Report
        Dim rptSAVE As C1.Win.C1Report.C1Report
        Dim SaveD As SaveFileDialog

        Dim strFilePath As String

        ' This fresh report is what the Finally block disposes when no form control replaces it,
        ' as happens when the report name is not in the list below.
        rptSAVE = New C1.Win.C1Report.C1Report
        Try

            Select Case iCase
                Case 1  ' ****************************************************************************
                    SaveD = New SaveFileDialog()

                    ' The name match ignores case because both sides are upper-cased. Some names
                    ' share a control: C1REPORT23, C1REPORT24 and C1REPORT25 all render
                    ' C1Report23.
                    If UCase(sReportName) = "C1REPORT1" Then
                        rptTEMP = C1Report1
                    ElseIf UCase(sReportName) = "C1REPORT2" Then
                        rptTEMP = C1Report2
                    ElseIf UCase(sReportName) = "C1REPORT3" Then
                        rptTEMP = C1Report3
                    ElseIf UCase(sReportName) = "C1REPORT4" Then
                        rptTEMP = C1Report4
                    ElseIf UCase(sReportName) = "C1REPORT5" Then
                        rptTEMP = C1Report5
                    ElseIf UCase(sReportName) = "C1REPORT6" Then
                        rptTEMP = C1Report6
                    ElseIf UCase(sReportName) = "C1REPORT7" Then
                        rptTEMP = C1Report7
                    ElseIf UCase(sReportName) = "C1REPORT8" Then
                        rptTEMP = C1Report7
                    ElseIf UCase(sReportName) = "C1REPORT9" Then
                        rptTEMP = C1Report9
                    ElseIf UCase(sReportName) = "C1REPORT11" Then
                        rptTEMP = C1Report11
                    ElseIf UCase(sReportName) = "C1REPORT12" Then
                        rptTEMP = C1Report12
                    ElseIf UCase(sReportName) = "C1REPORT14" Then
                        rptTEMP = C1Report14
                    ElseIf UCase(sReportName) = "C1REPORT15" Then
                        rptTEMP = C1Report15
                    ElseIf UCase(sReportName) = "C1REPORT16" Then
                        rptTEMP = C1Report16
                    ElseIf UCase(sReportName) = "C1REPORT17" Then
                        rptTEMP = C1Report17
                    ElseIf UCase(sReportName) = "C1REPORT18" Then
                        rptTEMP = C1Report7
                    ElseIf UCase(sReportName) = "C1REPORT19" Then
                        rptTEMP = C1Report19
                    ElseIf UCase(sReportName) = "C1REPORT20" Then
                        rptTEMP = C1Report20
                    ElseIf UCase(sReportName) = "C1REPORT21" Then
                        rptTEMP = C1Report21
                    ElseIf UCase(sReportName) = "C1REPORT22" Then
                        rptTEMP = C1Report22
                    ElseIf UCase(sReportName) = "C1REPORT23" Then
                        rptTEMP = C1Report23
                    ElseIf UCase(sReportName) = "C1REPORT24" Then
                        rptTEMP = C1Report23
                    ElseIf UCase(sReportName) = "C1REPORT25" Then
                        rptTEMP = C1Report23
                    Else
                        ' A name not listed, such as C1REPORT10, leaves the Try before any dialog
                        ' appears. The function then returns Nothing, and Finally disposes both
                        ' the dialog and the fresh report.
                        Exit Try
                    End If

                    rptSAVE = rptTEMP
                    SaveD.DefaultExt = "html"
                    SaveD.Title = "SING: Reports - Save file"
                    SaveD.AddExtension = True
                    ' The four filters appear in the same order as the FilterIndex cases below,
                    ' starting from 1. The FilterIndex value is 1-based, so Html is the default.
                    SaveD.Filter = "Html files (*.html,*.htm)|*.html;*htm|Adobe PDF (*.pdf)|*.pdf|Microsoft Excel (*.xls)|*.xls|Microsoft Rich-Text Document (*.rtf)|*.rtf"
                    SaveD.FilterIndex = 1
                    If (SaveD.ShowDialog(Me) = DialogResult.OK) Then
                        ' The output format follows the filter the user chose, not the extension
                        ' typed. For example, choosing "Adobe PDF (*.pdf)" gives FilterIndex 2, so
                        ' the file is rendered as Pdf.
                        Select Case SaveD.FilterIndex
                            Case 1
                                rptSAVE.RenderToFile((SaveD.FileName), (C1.Win.C1Report.FileFormatEnum.Html))
                            Case 2
                                rptSAVE.RenderToFile((SaveD.FileName), (C1.Win.C1Report.FileFormatEnum.Pdf))
                            Case 3
                                rptSAVE.RenderToFile((SaveD.FileName), (C1.Win.C1Report.FileFormatEnum.Excel))
                            Case 4
                                rptSAVE.RenderToFile((SaveD.FileName), (C1.Win.C1Report.FileFormatEnum.Rtf))
                            Case Else
                                strFilePath = ""
                        End Select


                        ' After OK, the chosen path is returned whenever it is non-empty. This
                        ' assignment replaces the "" set in Case Else.
                        If Len(SaveD.FileName) > 0 Then
                            strFilePath = SaveD.FileName.ToString
                        End If
                    End If

                    ' The dialog is set to Nothing after disposal so the Finally block does not
                    ' dispose it a second time.
                    If SaveD IsNot Nothing Then
                        SaveD.Dispose()
                        SaveD = Nothing
                    End If

                Case Else


            End Select


        Catch ex As Exception
            ' On a render or dialog error, the function returns "". EmailReport then skips the
            ' e-mail.
            strFilePath = ""
            MessageBox.Show(ex.Message, "SING: Reports - Save file", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' The report created above is released unless it was replaced by the form's control.
            If rptSAVE IsNot Nothing AndAlso rptSAVE IsNot rptTEMP Then
                rptSAVE.Dispose()
            End If
            If SaveD IsNot Nothing Then
                SaveD.Dispose()
            End If
            If rptTEMP IsNot Nothing Then
                rptTEMP = Nothing
            End If

        End Try

        Return strFilePath
    End Function
    Private Sub c1pBtnFileSave1_Class(ByVal sender As System.Object, ByVal e As C1.Win.C1PrintPreview.PreviewToolBarButtonClickEventArgs)

    End Sub
    ''' <summary>
    ''' Steps run in a fixed order: build the tree, route the preview toolbar clicks to the save
    ''' code, compact the database, and then show the report named by the caller, if any. A failure
    ''' at any step silently skips the steps after it.
    ''' </summary>
    Private Sub frmReportPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Cursor.Current = Cursors.WaitCursor
            fnBUILT_REPORT_TREEVIEW()

            ' - save preview document
            c1pBtnFileSave1.Action = C1.Win.C1PrintPreview.ToolBarButtonActionEnum.FileSave

            ' - using print preview button --- [ SAVE AS ] --- save the file to disk
            AddHandler C1PrintPreview1.PreviewButtonClick, AddressOf Me.c1pBtnFileSave1_Click

            fn_COMPACT_AND_REPAIR_DATABASE()

            ' A report the caller named (the customer window's reports) shows at once.
            If Len(sReportName) > 0 Then
                fnCREATE_REPORTS(fnREPORT_CONTROL(sReportName))
            End If

        Catch ex As Exception
        Finally
            ' This runs even when a step above has failed, so the form still comes to the front.
            Me.BringToFront()

        End Try

    End Sub
    ''' <summary>
    ''' The tree is rebuilt from scratch on each call. Groups are ordered by nOrder, and each
    ''' group's reports by description. Each group node's Tag holds its id, and each report node's
    ''' Tag holds its sC1REPORT name. m_Reports collects every sC1REPORT name in the order the tree
    ''' shows them.
    ''' </summary>
    Private Sub fnBUILT_REPORT_TREEVIEW()

        Dim dsTREE_SUBSET As DataSet

        Dim dsTMP As DataSet

        Dim tmpNODE As TreeNode
        Dim SQLSTRING As String
        Dim SELECTFROM As String
        Dim isDATAAVAILABLE As Boolean

        Dim iGROUPID As Integer


        Try

            '   *** Configure the REPORT MGR module - - - - - - - - - - - - - - - - - - - - - - - - - - - -
            dsTREE_SUBSET = New DataSet

            dsTMP = New DataSet

            m_Reports = New ArrayList

            ' - CREATE de MAIN Nodes of the report groups
            ' -------------------------------------------------------------------------
            SQLSTRING = "SELECT t1.id, t1.sDescription, t1.nOrder FROM refREPORT_GROUPS t1  ORDER BY t1.nOrder"
            SELECTFROM = "refREPORT_GROUPS"
            isDATAAVAILABLE = globalClass.GetDataIntoDataSet(SQLSTRING, SELECTFROM, dsTMP, True)

            ' Repainting is held off while nodes are added; EndUpdate below, or in Catch, releases
            ' it.
            treeReportViewer.BeginUpdate()
            treeReportViewer.Nodes.Clear()

            ' - GET THE VALUE IN THE DESCRIPTION FIELD
            For i As Integer = 0 To dsTMP.Tables(0).Rows.Count - 1

                ' The id goes through CInt, so a non-numeric id raises an error and ends the build
                ' in Catch. A numeric id is then placed into the child query as a number.
                iGROUPID = CInt(dsTMP.Tables(0).Rows.Item(i)("id").ToString())

                ' populate the first level of nodes
                tmpNODE = New TreeNode(dsTMP.Tables(0).Rows.Item(i)("sDescription").ToString())
                tmpNODE.ForeColor = Color.Blue
                tmpNODE.BackColor = Color.LightGreen

                ' get the SUB REPORTS based on the group ID [MASTER FOREIGN KEY]
                SQLSTRING = "SELECT t2.id, t2.sREPORTDESCRIPTION, t2.sC1REPORT, t2.sREPORTNAME FROM refREPORTS t2 " & _
                            " WHERE (t2.nGROUP = " & CStr(iGROUPID) & ")" & _
                            " ORDER BY t2.sREPORTDESCRIPTION"
                SELECTFROM = "refREPORTS"
                isDATAAVAILABLE = globalClass.GetDataIntoDataSet(SQLSTRING, SELECTFROM, dsTREE_SUBSET, True)

                ' - create the children nodes from the subrecords of the group
                For x As Integer = 0 To dsTREE_SUBSET.Tables(0).Rows.Count - 1
                    tmpNODE.Nodes.Add(dsTREE_SUBSET.Tables(0).Rows.Item(x)("sREPORTDESCRIPTION").ToString())
                Next x

                treeReportViewer.Nodes.Add(tmpNODE)
                ' Nodes(i) is the node just added, because the tree was cleared and groups are
                ' added in row order.
                treeReportViewer.Nodes(i).Tag = iGROUPID

                For x As Integer = 0 To dsTREE_SUBSET.Tables(0).Rows.Count - 1

                    ' This Tag string is what PROCESS_TREE_REPORTS copies into sReportName when
                    ' the node is selected.
                    treeReportViewer.Nodes(i).Nodes(x).Tag = dsTREE_SUBSET.Tables(0).Rows.Item(x)("sC1REPORT").ToString()

                    ' - make an array list ? [easier for future use]
                    m_Reports.Add(dsTREE_SUBSET.Tables(0).Rows.Item(x)("sC1REPORT").ToString())

                Next x

            Next i


            ' - expand the tree
            treeReportViewer.ExpandAll()
            treeReportViewer.EndUpdate()

        Catch ex As Exception
            ' EndUpdate is repeated here so that a failed build does not leave the tree unable to
            ' repaint.
            treeReportViewer.EndUpdate()
            MessageBox.Show(ex.Message.ToString(), "Error, failed to load report information into Tree control", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Plots one series from a list data source, with the point index as X and the parsed field
    ''' value as Y. The optional X field gives each index a text label on the axis.
    ''' </summary>
    Private Sub PaintChart(ByVal C As C1.Win.C1Chart.C1Chart, _
            ByVal i As Integer, _
            ByVal ds As Object, _
            ByVal field As String, _
            ByVal xfield As String)


        ' get chart group/data collection
        Dim g As C1.Win.C1Chart.ChartDataSeriesCollection

        ' handle different datasource types...
        Dim tl As ComponentModel.ITypedList
        Dim il As IList

        ' get typelist and/or list interfaces
        tl = TryCast(ds, ComponentModel.ITypedList)
        il = TryCast(ds, IList)
        ' The source must implement both IList, for the rows, and ITypedList, for the field
        ' descriptors; a DataView implements both.
        If il Is Nothing OrElse tl Is Nothing Then Throw New ApplicationException("Invalid DataSource object.")

        ' get pointer to chart data array for this series
        g = C.ChartGroups(0).ChartData.SeriesList
        ' Series are added until index i exists. For example, i = 2 on a chart with one series
        ' adds two series.
        While i >= g.Count
            g.AddNewSeries()
        End While

        ' An empty list leaves the series that was created or found above with its existing data.
        If il.Count = 0 Then Exit Sub

        ' allocate Y data
        Dim a() As PointF
        a = CType(Array.CreateInstance(GetType(PointF), il.Count), PointF())

        Dim ypd As ComponentModel.PropertyDescriptor
        Dim pdc As ComponentModel.PropertyDescriptorCollection
        pdc = tl.GetItemProperties(Nothing)

        ypd = pdc(field)

        If ypd Is Nothing Then _
            Throw New ApplicationException( _
                        String.Format("Invalid field name used for Y values ({0}).", field))

        ' fill the data arrays for each item
        For k As Integer = 0 To il.Count - 1
            ' X is the row position, so rows plot at 0, 1, 2 and so on, in the list's order.
            a(k).X = k
            Try
                a(k).Y = _
                    Single.Parse(ypd.GetValue(il(k)).ToString())
            Catch
                ' A value that cannot be parsed becomes NaN. For example, Sum_Status values 5,
                ' empty and 7 give the points (0,5), (1,NaN) and (2,7).
                a(k).Y = Single.NaN
            End Try
        Next

        ' assign our array to the chart data
        g(i).PointData.CopyDataIn(a)
        g(i).Label = field

        Dim xpd As ComponentModel.PropertyDescriptor

        ' add X value labels
        If Not xfield Is Nothing AndAlso xfield.Length > 0 Then
            ' The X field is looked up in the same descriptor set as the Y field and must also
            ' exist.
            xpd = pdc(xfield)
            If xpd Is Nothing Then _
                Throw New ApplicationException(String.Format("Invalid field name used for X values ({0}).", xfield))

            With C.ChartArea.AxisX
                .ValueLabels.Clear()
                Dim s As String
                For k As Integer = 0 To il.Count - 1
                    s = xpd.GetValue(il(k)).ToString
                    ' Each label is keyed by the same index used as that point's X value, so label
                    ' k sits under point k.
                    .ValueLabels.Add(k, s)
                Next
                .ForeColor = Color.Blue
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
            End With

        End If


    End Sub


    ''' <summary>
    ''' Overload for a chart with no X-axis labels.
    ''' </summary>
    Private Sub PaintChart(ByVal C As C1.Win.C1Chart.C1Chart, _
            ByVal i As Integer, _
            ByVal ds As Object, _
            ByVal field As String)
        PaintChart(C, i, ds, field, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the report sReportName in c1rptMAIN: its definition from Reports.xml (beside the
    ''' program), its rows from the definition's query and its pages in the preview. The customer
    ''' history (C1REPORT3) keeps the rows of the contact sCustViewHistory when one is named; the
    ''' sales summary (C1REPORT21) fills the typed summary table and draws the sales chart from it.
    ''' </summary>
    Private Sub fnCREATE_REPORTS(ByVal c1rptMAIN As C1.Win.C1Report.C1Report)
        ' dsReport starts as Nothing. GetDataIntoDataSet below receives it, and the code then
        ' reads Tables(0) from it.
        Dim dsReport As DataSet = Nothing
        Dim dvReport As DataView
        Dim adpSummary As Advantage.Data.Provider.AdsDataAdapter

        Try
            ' A Nothing control, as fnREPORT_CONTROL may return, shows nothing.
            If c1rptMAIN Is Nothing Then Exit Sub
            ' The definition loaded is the one named by sReportName, whichever control receives
            ' it.
            c1rptMAIN.Load(Application.StartupPath & "\Reports.xml", sReportName)

            If UCase(sReportName) = "C1REPORT21" Then
                ' The typed table is cleared first so that Fill does not add these rows to rows
                ' from an earlier showing.
                Data_report_SalesSummary11.tbClientInfo.Clear()
                adpSummary = New Advantage.Data.Provider.AdsDataAdapter(c1rptMAIN.DataSource.RecordSource, New Advantage.Data.Provider.AdsConnection(globalClass.gCONN))
                adpSummary.Fill(Data_report_SalesSummary11.tbClientInfo)
                dvReport = Data_report_SalesSummary11.tbClientInfo.DefaultView
                ' The chart plots Sum_Status per row and labels each point with its ContactStatus.
                PaintChart(C1Chart1, 0, dvReport, "Sum_Status", "ContactStatus")
                C1Chart1.Visible = True
            Else
                globalClass.GetDataIntoDataSet(c1rptMAIN.DataSource.RecordSource, "tbReport", dsReport, True)
                dvReport = dsReport.Tables(0).DefaultView
                If UCase(sReportName) = "C1REPORT3" AndAlso Len(sCustViewHistory) > 0 Then
                    ' Quotes are doubled for the filter expression. For example, O'Neil becomes
                    ' contact_name = 'O''Neil'.
                    dvReport.RowFilter = "contact_name = '" & Replace(sCustViewHistory, "'", "''") & "'"
                End If
                ' The chart is shown only for the sales summary and is hidden for every other
                ' report.
                C1Chart1.Visible = False
            End If

            ' The view, with any row filter, becomes the report's data before the preview receives
            ' the rendered document.
            c1rptMAIN.DataSource.Recordset = dvReport
            C1PrintPreview1.Document = c1rptMAIN.Document
        Catch ex As Exception
            MessageBox.Show("Problem showing the report [" & sReportName & "] - " & ex.Message.ToString, "SING: Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Marks apostrophes with asterisks. Every apostrophe after the first becomes *'*, and the
    ''' first one becomes '*. For example, "a'b'c" becomes "a'*b*'*c". Text with no apostrophe comes
    ''' back unchanged. After an error, the result is the Function's default value.
    ''' </summary>
    Private Function c1510_ReplaceApostrophe2(ByVal sTEXT As String) As String

        Dim newString As String
        Dim position As Integer

        Try

            position = InStr(sTEXT, "'", CompareMethod.Text)

            newString = Replace(sTEXT, "'", "'*")
            ' Trace of "a'b'c": newString is "a'*b'*c" and position is 2, so the kept prefix is
            ' "a'". VB's Replace with a start of 3 returns only the text from the 3rd character
            ' on, "*b'*c". That text becomes "*b*'*c", which is appended to the prefix.
            newString = newString.Substring(0, position) & Replace(newString, "'", "*'", position + 1)
            If (Len(newString) > 0) Then
                c1510_ReplaceApostrophe2 = newString

            Else
                c1510_ReplaceApostrophe2 = ""

            End If


        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' When C1Report5 has no rows, the first event cancels the rendering and tells the user. Once
    ''' bONCLOSE is True, later NoData events neither cancel nor show the message.
    ''' </summary>
    Private Sub C1Report5_RDS(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Report5.NoData
        Try

            If bONCLOSE = False Then
                Dim rpt As C1.Win.C1Report.C1Report = DirectCast(sender, C1.Win.C1Report.C1Report)
                rpt.Cancel = True     ' to STOP the report processing
                MessageBox.Show("The report [" & sReportName & "] did not return any data.  Please try again.", "SING: Report, No Data [2]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bONCLOSE = True
            End If

        Catch errSQL As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Opens the report for a report node. bPROCESS_TREE_REPORTS ends True on completion and False
    ''' if anything throws, including a Nothing node.
    ''' </summary>
    Private Sub PROCESS_TREE_REPORTS(ByVal node As TreeNode)

        bPROCESS_TREE_REPORTS = False


        Dim bErr As Boolean = False
        Try
            Cursor.Current = Cursors.WaitCursor


            ' Group nodes have no parent and open nothing, but the flag is still set to True.
            If node.Parent IsNot Nothing Then
                ' Get the selected Value
                sReportName = node.Tag.ToString()

                fnOPEN_RDLC_REPORT()

            End If

            bPROCESS_TREE_REPORTS = True

            ' Finally still runs after this Exit Sub, so the cursor is restored.
            Exit Sub

        Catch errSQL As Exception
            bPROCESS_TREE_REPORTS = False
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Resets frmQuote.bQUOTE_OPEN_ID2 to 0, compacts the database, then shows the report in
    ''' sReportName. All errors here are swallowed.
    ''' </summary>
    Private Sub fnOPEN_RDLC_REPORT()

        Try

            frmQuote.bQUOTE_OPEN_ID2 = 0
            fn_COMPACT_AND_REPAIR_DATABASE()
            fnCREATE_REPORTS(fnREPORT_CONTROL(sReportName))


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the current report to a file of the user's choosing and opens an e-mail form with that
    ''' file attached.
    ''' </summary>
    Private Sub cmdViewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewReport.Click
        EmailReport(True, "EMAIL")
    End Sub

#Region ""
    ''' <summary>
    ''' Only the "EMAIL" action does anything: it saves the report, then opens frmEmail with the
    ''' saved file as the attachment.
    ''' </summary>
    Private Sub EmailReport(ByVal bSHOW As Boolean, ByVal sACTION As String)

        Dim asREPORTFILENAME As String

        Dim errSTATUS As Long = 0

        Dim iSaveCURSOR As Cursor = Cursor.Current


        Try

            Cursor.Current = Cursors.WaitCursor
            errSTATUS = 0

            If sACTION = "EMAIL" Then

                asREPORTFILENAME = ""
                ' The save dialog always runs, in Case 1. A cancel returns Nothing, which Len
                ' treats as 0, so no e-mail form opens.
                asREPORTFILENAME = fn_SAVE_REPORT_TO_DISK(1)

                If Len(asREPORTFILENAME) > 0 Then

                    Cursor.Current = Cursors.WaitCursor

                    Dim frmMAIL As frmEmail

                    frmMAIL = New frmEmail
                    ' These are shared fields set on the class, not on frmMAIL. They are
                    ' cleared first so values from an earlier e-mail are not carried over.
                    frmEmail.gSUBJECT = ""
                    frmEmail.gBODY = ""
                    frmEmail.gHTML = ""
                    frmEmail.gATTACHFILE = ""
                    frmEmail.bBULK = False
                    frmEmail.bFORWARD_REPLY = "FALSE"
                    frmEmail.gCLIENT_ID = ""
                    frmEmail.gTO_NAME = ""
                    frmEmail.gTO_EMAIL = ""
                    frmEmail.gFROM_NAME = ""
                    frmEmail.gFROM_EMAIL = ""

                    ' The file is attached only if it exists on disk at this point.
                    If File.Exists(asREPORTFILENAME) Then
                        frmEmail.gATTACHFILE = asREPORTFILENAME
                    End If

                    frmEmail.bBULK = False

                    ' Show does not wait for the e-mail form to close, so the code below runs
                    ' while the form is open.
                    frmMAIL.Show()

                    Try
                        C1PrintPreview1.Reflow()
                        C1PrintPreview1.Refresh()
                    Catch errCR As Exception
                    End Try

                    Cursor.Current = Cursors.Default

                    If frmMAIL IsNot Nothing Then
                        frmMAIL = Nothing
                    End If

                End If

            End If

        Catch ex As Exception

        Finally

            ' The cursor that was active before the call is put back, whatever path was taken.
            Cursor.Current = iSaveCURSOR

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' After any selection, the flag stays set until the next double-click, which only clears it. A
    ''' further double-click on the same, already selected node then reopens its report.
    ''' </summary>
    Private Sub treeReportViewer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeReportViewer.DoubleClick

        Try

            ' The first click of a double-click on a node not yet selected has already raised
            ' AfterSelect, which processed it and set the flag, so it is not processed again.
            If bDOUBLECLICK_TREE Then
                bDOUBLECLICK_TREE = False
                Exit Try
            End If

            Dim tr As TreeView = CType(sender, TreeView)

            Dim aNode As TreeNode

            ' A double-click on empty space leaves the earlier selection in place, so that node is
            ' processed again.
            aNode = tr.SelectedNode
            ' - Handle the Reloading of the Tree control
            PROCESS_TREE_REPORTS(aNode)

        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Every selection is processed and sets the flag, so a double-click that follows the
    ''' selecting click opens the report a single time.
    ''' </summary>
    Private Sub treeReportViewer_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeReportViewer.AfterSelect
        '** handles the double click event as well as the single click event, KEY UP, DOWN, LEFT, RIGHT

        PROCESS_TREE_REPORTS(e.Node)
        bDOUBLECLICK_TREE = True
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        MyClass.Close()
    End Sub

End Class
