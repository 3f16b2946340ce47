#Region " Imports "
Imports System.Web.Mail

Imports System.Security.Cryptography
Imports Redemption

Imports obteLix.clsMain
#End Region

Partial Public Class frmEmailMappings : Inherits System.Windows.Forms.Form

End Class
