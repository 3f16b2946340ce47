Partial Class frmEmail
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private frmTempCustomer As frmCustomer

    Public Shared bBULK As Boolean = False
    Public Shared bFORWARD_REPLY As String = ""
    Public Shared gTO_NAME As String = ""
    Public Shared gTO_EMAIL As String = ""
    Public Shared gFROM_NAME As String = ""
    Public Shared gFROM_EMAIL As String = ""
    Public Shared gSUBJECT As String = ""
    Public Shared gBODY As String = ""
    Public Shared gHTML As String = ""
    Public Shared gCLIENT_ID As String = ""
    Public Shared gATTACHFILE As String = ""
    Private Shared sConnection As New globalClass()
    Private Shared bBULK_SELECT As Boolean = False
    Private Shared _dt_BULK_DataTable As New System.Data.DataTable()
    Private Shared iIndex As Integer = 0
    Private Shared iNumberOfMessages As Integer = 0
    Private Shared nBulkTries As Integer = 0
    Private Shared sSTARTUP_PATH_FOLDER As String = ""

    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoPriorityHigh As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPriorityMedium As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPriorityLow As System.Windows.Forms.RadioButton
    Friend WithEvents chkReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtBCC As System.Windows.Forms.TextBox
    Friend WithEvents txtCC As System.Windows.Forms.TextBox
    Friend WithEvents txtFromName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtToName As System.Windows.Forms.TextBox
    Friend WithEvents txtToEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pictEmailCC As System.Windows.Forms.PictureBox
    Friend WithEvents pictEmailBCC As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pictSpellCheck As System.Windows.Forms.PictureBox
    Friend WithEvents C1Spell1 As C1.Win.C1Spell.C1Spell
    Friend WithEvents pictEmailTo As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtBodyPlain As System.Windows.Forms.TextBox
    Friend WithEvents cboEmailTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtAttachment As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents grpBulk As System.Windows.Forms.GroupBox
    Friend WithEvents rdoTypeBulk1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTypeBulk2 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdBulk As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents chkIncludeLogo As System.Windows.Forms.CheckBox
    Friend WithEvents NotificationWindow1 As VbPowerPack.NotificationWindow
    Friend WithEvents pictBreakHtmlLine As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents pictHelpEmail As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSendTest As System.Windows.Forms.Button
    Friend WithEvents lblBulkSend As System.Windows.Forms.Label
    Friend WithEvents pictSwitch As System.Windows.Forms.PictureBox
    Friend WithEvents pictAttach_OpenFolder As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSaveDraft As System.Windows.Forms.Button
    Friend WithEvents Radio_Image_Right As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_Image_Center As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_Image_Left As System.Windows.Forms.RadioButton
    Friend WithEvents lstAttachFiles As System.Windows.Forms.ListView
    Friend WithEvents HtmlEditor_BulkEmail As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents RichEditHTML As System.Windows.Forms.RichTextBox
End Class
