''' <summary>
''' The data set the report preview declares for the first sales summary report. Nothing fills or
''' reads it yet, so it holds no tables.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class Data_report_SalesSummary1
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Data_report_SalesSummary1"
    End Sub
End Class
