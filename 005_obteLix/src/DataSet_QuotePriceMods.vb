''' <summary>
''' The quote window's price modifiers. Its adapter fills it without a table name, so the filled
''' table is Tables(0) with the query's columns (id, sPriceDescription, nPriceDiscount, nCalc);
''' the window then makes id its primary key.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DataSet_QuotePriceMods
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "DataSet_QuotePriceMods"
    End Sub
End Class
