''' <summary>
''' The quote window's price modifiers: one table, refQuotePriceMods (Tables(0)), with the columns
''' of its adapter's query (id, sPriceDescription, nPriceDiscount, nCalc). The adapter maps its
''' fill onto this table, and the window's modifier drop-down shows it from the start; the window
''' then makes id its primary key.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DataSet_QuotePriceMods
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "DataSet_QuotePriceMods"
        With Me.Tables.Add("refQuotePriceMods")
            .Columns.Add("id", GetType(Integer))
            .Columns.Add("sPriceDescription", GetType(String))
            .Columns.Add("nPriceDiscount", GetType(Double))
            .Columns.Add("nCalc", GetType(Integer))
        End With
    End Sub
End Class
