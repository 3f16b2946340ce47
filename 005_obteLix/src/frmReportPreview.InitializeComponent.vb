Partial Public Class frmReportPreview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report window: the report tree with its buttons on the left, the preview of the picked
    ''' report (its toolbar prints it and saves it to a file) and, under it, the sales chart. The
    ''' preview's other buttons stand unused: its stand-in pages and zooms by itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportPreview))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.treeReportViewer = New System.Windows.Forms.TreeView
        Me.cmdPrintChart = New System.Windows.Forms.Button
        Me.cmdViewReport = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.C1Chart1 = New C1.Win.C1Chart.C1Chart
        Me.C1PrintPreview1 = New C1.Win.C1PrintPreview.C1PrintPreview
        Me.c1pBtnDocInfo1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnFileOpen1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnFilePrint1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnFileSave1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnFindText1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnGoFirst1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnGoLast1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnGoNext1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnGoPrev1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnHelp1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnHistoryNext1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnHistoryPrev1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnMouseHand1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnMouseSelect1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnMouseZoom1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnMouseZoomOut1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnPageSetup1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnReflow1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator2 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator3 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator4 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator5 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator6 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnSeparator7 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnShowNavigationBar1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnStop1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnViewActualSize1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnViewFourPages1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnViewFullPage1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnViewPageWidth1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnViewTwoPages1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnZoomIn1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.c1pBtnZoomOut1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton1 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton2 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton3 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton4 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton5 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton6 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton7 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton8 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton9 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton10 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton11 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton12 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton13 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton14 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton15 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton16 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton17 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton18 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton19 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton20 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton21 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton22 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton23 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton24 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton25 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton26 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton27 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton28 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton29 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton30 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton31 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton32 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.PreviewToolBarButton33 = New C1.Win.C1PrintPreview.PreviewToolBarButton
        Me.C1Report1 = New C1.Win.C1Report.C1Report
        Me.C1Report2 = New C1.Win.C1Report.C1Report
        Me.C1Report3 = New C1.Win.C1Report.C1Report
        Me.C1Report4 = New C1.Win.C1Report.C1Report
        Me.C1Report5 = New C1.Win.C1Report.C1Report
        Me.C1Report6 = New C1.Win.C1Report.C1Report
        Me.C1Report7 = New C1.Win.C1Report.C1Report
        Me.C1Report9 = New C1.Win.C1Report.C1Report
        Me.C1Report10 = New C1.Win.C1Report.C1Report
        Me.C1Report11 = New C1.Win.C1Report.C1Report
        Me.C1Report12 = New C1.Win.C1Report.C1Report
        Me.C1Report14 = New C1.Win.C1Report.C1Report
        Me.C1Report15 = New C1.Win.C1Report.C1Report
        Me.C1Report16 = New C1.Win.C1Report.C1Report
        Me.C1Report17 = New C1.Win.C1Report.C1Report
        Me.C1Report19 = New C1.Win.C1Report.C1Report
        Me.C1Report20 = New C1.Win.C1Report.C1Report
        Me.C1Report21 = New C1.Win.C1Report.C1Report
        Me.C1Report22 = New C1.Win.C1Report.C1Report
        Me.C1Report23 = New C1.Win.C1Report.C1Report
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.DataView1 = New System.Data.DataView
        Me.Data_report_SalesSummary11 = New Data_report_SalesSummary2
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.treeReportViewer)
        Me.Panel1.Controls.Add(Me.cmdPrintChart)
        Me.Panel1.Controls.Add(Me.cmdViewReport)
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(250, 700)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(234, 16)
        Me.Label1.Text = "Pick a report:"
        '
        'treeReportViewer
        '
        Me.treeReportViewer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeReportViewer.HideSelection = False
        Me.treeReportViewer.Location = New System.Drawing.Point(8, 28)
        Me.treeReportViewer.Name = "treeReportViewer"
        Me.treeReportViewer.Size = New System.Drawing.Size(234, 560)
        Me.treeReportViewer.TabIndex = 0
        '
        'cmdPrintChart
        '
        Me.cmdPrintChart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrintChart.Location = New System.Drawing.Point(8, 600)
        Me.cmdPrintChart.Name = "cmdPrintChart"
        Me.cmdPrintChart.Size = New System.Drawing.Size(234, 26)
        Me.cmdPrintChart.TabIndex = 1
        Me.cmdPrintChart.Text = "Print Chart"
        '
        'cmdViewReport
        '
        Me.cmdViewReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdViewReport.Location = New System.Drawing.Point(8, 634)
        Me.cmdViewReport.Name = "cmdViewReport"
        Me.cmdViewReport.Size = New System.Drawing.Size(114, 26)
        Me.cmdViewReport.TabIndex = 2
        Me.cmdViewReport.Text = "E-mail..."
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(128, 634)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(114, 26)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(250, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 700)
        Me.Splitter1.TabStop = False
        '
        'C1Chart1
        '
        Me.C1Chart1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1Chart1.Location = New System.Drawing.Point(254, 480)
        Me.C1Chart1.Name = "C1Chart1"
        Me.C1Chart1.Size = New System.Drawing.Size(746, 220)
        Me.C1Chart1.Visible = False
        '
        'c1pBtnFilePrint1
        '
        Me.c1pBtnFilePrint1.Action = C1.Win.C1PrintPreview.ToolBarButtonActionEnum.FilePrint
        Me.c1pBtnFilePrint1.ImageIndex = 2
        Me.c1pBtnFilePrint1.Text = "Print..."
        '
        'c1pBtnFileSave1
        '
        Me.c1pBtnFileSave1.ImageIndex = 1
        Me.c1pBtnFileSave1.Text = "Save As..."
        '
        'C1PrintPreview1
        '
        Me.C1PrintPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1PrintPreview1.Location = New System.Drawing.Point(254, 0)
        Me.C1PrintPreview1.Name = "C1PrintPreview1"
        Me.C1PrintPreview1.Size = New System.Drawing.Size(746, 480)
        Me.C1PrintPreview1.TabIndex = 1
        Me.C1PrintPreview1.ToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.c1pBtnFilePrint1, Me.c1pBtnFileSave1})
        '
        'frmReportPreview
        '
        Me.AutoScale = False
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.C1PrintPreview1)
        Me.Controls.Add(Me.C1Chart1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReportPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reports"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
