Imports obteLix.HTMLEditorControl
Imports eBay.Service.Util
Imports System.Drawing
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports System.Web.Mail
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Advantage.Data.Provider
Imports VB = Microsoft.VisualBasic

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

End Class
