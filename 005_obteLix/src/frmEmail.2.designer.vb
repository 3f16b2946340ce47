Partial Class frmEmail
    Inherits System.Windows.Forms.Form

End Class
