Partial Class frmReportPreview
    Inherits System.Windows.Forms.Form

    Friend WithEvents c1pBtnSeparator7 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents c1pBtnHelp1 As C1.Win.C1PrintPreview.PreviewToolBarButton
    Friend WithEvents C1Report17 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report19 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report20 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report21 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report22 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Report23 As C1.Win.C1Report.C1Report
    Friend WithEvents C1Chart1 As C1.Win.C1Chart.C1Chart
    Friend WithEvents Data_report_SalesSummary11 As Data_report_SalesSummary2
    Friend WithEvents DataView1 As System.Data.DataView

    Friend WithEvents cmdPrintChart As System.Windows.Forms.Button

End Class
