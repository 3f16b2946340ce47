Option Explicit On

Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Advantage.Data.Provider
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports office = Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Soap
Imports Microsoft.Vbe.Interop.Forms
Imports System.Text.RegularExpressions.Regex
Imports System.Net.Mail
Imports System.Web.Mail
Imports System.Security.Cryptography
Imports mshtml

Partial Public Class frmInbox

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
