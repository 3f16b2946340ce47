''' <summary>
''' The address popup's list of states: table refStates (id, address_state), filled by its
''' adapter and bound to the state combo as "refStates.address_state".
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class Data_refAddress_States
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Data_refAddress_States"
        Dim tbl As Global.System.Data.DataTable = Me.Tables.Add("refStates")
        tbl.Columns.Add("id", GetType(Integer))
        tbl.Columns.Add("address_state", GetType(String))
    End Sub
End Class
