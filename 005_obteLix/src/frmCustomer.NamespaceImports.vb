Imports Microsoft.Win32
Imports Scripting
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1List

Imports EBWebBrowser
Imports eBay.Utility
Imports C1.Win.C1FlexGrid
Imports Advantage.Data.Provider

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

End Class
