Partial Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtPictureImageShared As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents txtPictureImageShared_Online As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoteAliasMapping As System.Windows.Forms.Label
    Friend WithEvents txtNetworkRemoteMapping As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoteAliasMapping2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents HtmlEditor_Signature As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFTPFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPUser As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents adsSelectCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsInsertCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsDeleteCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsUpdateCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents rdoQuote_Decimal_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoQuote_Decimal_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoQuote_Decimal_4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
End Class
