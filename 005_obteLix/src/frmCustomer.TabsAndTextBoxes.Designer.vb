Partial Class frmCustomer
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtPhoneOther As System.Windows.Forms.TextBox
    Friend WithEvents txtPhoneMobile As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents mskZip As System.Windows.Forms.TextBox
    Friend WithEvents mskShipZip As System.Windows.Forms.TextBox
    Friend WithEvents txtOfflineStatus As System.Windows.Forms.TextBox
    Friend WithEvents tabCustMain2 As Crownwood.DotNetMagic.Controls.TabControl
    Friend WithEvents tabCustDash2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabInfo2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabListed2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabDocuments2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabCustCat2 As Crownwood.DotNetMagic.Controls.TabPage
    Friend WithEvents tabUD2 As Crownwood.DotNetMagic.Controls.TabPage
End Class
