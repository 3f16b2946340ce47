Imports obteLix.ELibrary

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    Private Sub abo()

    End Sub
End Class
