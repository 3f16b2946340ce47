''' <summary>
''' The data set the inventory window declares for an item's owning customer. Nothing fills or
''' reads it yet, so it holds no tables.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class Data_refCustOwner
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Data_refCustOwner"
    End Sub
End Class
