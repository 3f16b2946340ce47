Imports System.Data.OleDb, System.IO, System.Text, mshtml

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "


#End Region

End Class
