' Declares a Windows Forms dialog that has one CheckBox, one Label and one TextBox for each of
' thirty fields: fourteen named contact fields plus UD1 to UD16. It also declares tab pages, group
' boxes, a note label, and Apply and Close buttons. State lives in three places: a Shared string
' seen by every instance, a globalClass object, and two Hashtables that each form creates for
' itself. Option Strict Off permits late binding and implicit narrowing conversions here, while
' Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On
Partial Public Class frmEmailMappings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Being Shared, one value serves all instances of the form, so assigning it anywhere changes
    ''' what every current and later instance reads, and callers can set it before any form is
    ''' constructed.
    ''' </summary>
    Public Shared sTYPE_MAP As String = ""
    ''' <summary>
    ''' Instance field initializer, so each new form builds its own globalClass object during
    ''' construction rather than reusing one across forms.
    ''' </summary>
    Private oEmailMap As New globalClass
    ''' <summary>
    ''' Both tables are per instance and start empty; a Hashtable stores keys and values as Object,
    ''' so reading entries back needs a cast or, under Option Strict Off, late-bound access.
    ''' </summary>
    Private m_Controls As Hashtable = New Hashtable
    Private m_Controls_ChkBox As Hashtable = New Hashtable

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Visual Basic runs the instance field initializers right after MyBase.New and before the rest
    ''' of this body, so oEmailMap and both hashtables already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, where disposing is
        ' True; when reached from a finalizer they may already have been collected, so they are
        ' left alone.
        If disposing Then
            ' components stays Nothing when the form has no container-managed components, and
            ' calling Dispose on it then would throw NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Form call runs on both paths, so the window handle and child controls are
        ' released even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on these fields receive their events and
    ''' rewires them whenever a field is reassigned; Friend exposes the controls to other code in
    ''' the same assembly. Declaration order carries no meaning: the three controls for one field
    ''' share the suffix after chkMap_, labelMap_ and txtMap_.
    ''' </summary>
    Friend WithEvents chkMap_Pager As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_ContactName As System.Windows.Forms.Label
    Friend WithEvents labelMap_CompanyName As System.Windows.Forms.Label
    Friend WithEvents labelMap_Address1 As System.Windows.Forms.Label
    Friend WithEvents chkMap_Fax As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_Phone As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_Website As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_Email As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_Country As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_PostalCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_State As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_City As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_Address2 As System.Windows.Forms.Label
    Friend WithEvents labelMap_City As System.Windows.Forms.Label
    Friend WithEvents labelMap_State As System.Windows.Forms.Label
    Friend WithEvents labelMap_PostalCode As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMap_Address2 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_Country As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents labelMap_Email As System.Windows.Forms.Label
    Friend WithEvents labelMap_Website As System.Windows.Forms.Label
    Friend WithEvents labelMap_Phone As System.Windows.Forms.Label
    Friend WithEvents labelMap_Fax As System.Windows.Forms.Label
    Friend WithEvents labelMap_Mobile As System.Windows.Forms.Label
    Friend WithEvents chkMap_Address1 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_Pager As System.Windows.Forms.Label
    Friend WithEvents chkMap_CompanyName As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_ContactName As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD14 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD1 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD2 As System.Windows.Forms.Label
    Friend WithEvents chkMap_UD13 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD3 As System.Windows.Forms.Label
    Friend WithEvents chkMap_UD12 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents chkMap_UD11 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD9 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD7 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD4 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD5 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD6 As System.Windows.Forms.Label
    Friend WithEvents chkMap_UD6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD3 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD7 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD8 As System.Windows.Forms.Label
    Friend WithEvents chkMap_UD2 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD9 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD10 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD11 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD12 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD13 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD14 As System.Windows.Forms.Label
    Friend WithEvents txtMap_UD1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD6 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD7 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' UD1 to UD16 each get their own checkbox, label and text box, scattered through this list;
    ''' for example, chkMap_UD1 is declared here while txtMap_UD1 and labelMap_UD1 appear earlier.
    ''' </summary>
    Friend WithEvents chkMap_UD1 As System.Windows.Forms.CheckBox
    Friend WithEvents labelMap_UD15 As System.Windows.Forms.Label
    Friend WithEvents labelMap_UD16 As System.Windows.Forms.Label
    Friend WithEvents chkMap_UD15 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMap_UD16 As System.Windows.Forms.CheckBox
    Friend WithEvents txtMap_UD15 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD16 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD8 As System.Windows.Forms.TextBox
    Friend WithEvents labelNote As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMap_UD9 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMap_Pager As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Mobile As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Fax As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Phone As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Website As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Email As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Country As System.Windows.Forms.TextBox
    Friend WithEvents chkMap_Mobile As System.Windows.Forms.CheckBox
    Friend WithEvents txtMap_PostalCode As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_State As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_City As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_Address2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD10 As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents txtMap_Address1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMap_CompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_ContactName As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD14 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD13 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD12 As System.Windows.Forms.TextBox
    Friend WithEvents txtMap_UD11 As System.Windows.Forms.TextBox
#End Region

End Class
