' Saves the quote when the suggested-actions button is clicked, showing a wait cursor while
' saving.
Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    Private Sub cmdSuggestedActions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor.Current = Cursors.WaitCursor
        pub_SaveQuote(True, True)
        Cursor.Current = Cursors.Default
    End Sub

End Class
