''' <summary>
''' The address popup's list of address types: table ref_AddressType (id, description), filled by
''' its adapter and bound to the type combo as "ref_AddressType.description".
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class Data_refAddress_Type
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Data_refAddress_Type"
        Dim tbl As Global.System.Data.DataTable = Me.Tables.Add("ref_AddressType")
        tbl.Columns.Add("id", GetType(Integer))
        tbl.Columns.Add("description", GetType(String))
    End Sub
End Class
