Imports HTMLEditorControl
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports INIFileInteropVB.INIFile
Imports licX.cLicense

Imports SKCLNET
Imports System.Data.Odbc
Imports System.Environment
Imports System.Windows.Forms

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
