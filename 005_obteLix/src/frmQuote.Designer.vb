Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    Friend WithEvents pictBreakHtmlLine2 As System.Windows.Forms.PictureBox
    Friend WithEvents pictBreakHtmlLine3 As System.Windows.Forms.PictureBox
    Friend WithEvents C1TrueDBDropdown_Discount As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents OleDbDataAdapter_Quote2 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtAttachment_Quote As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents DataSet_QuotePriceMods1 As obteLix.DataSet_QuotePriceMods
    Friend WithEvents C1cboSalesPerson As C1.Win.C1List.C1Combo
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblNetProfit As System.Windows.Forms.Label
    Friend WithEvents AdsConnection1 As Advantage.Data.Provider.AdsConnection
    Friend WithEvents txtQuoteCity As System.Windows.Forms.TextBox
    Friend WithEvents pictQuickRemovePicture As System.Windows.Forms.PictureBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents pictQuickAddPicture As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_QuickAdd As System.Windows.Forms.PictureBox
    Friend WithEvents txt_PictQuickAdd_FileName As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents OleDbDataAdapter_Quote1 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents adsSelectCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsInsertCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsDeleteCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsUpdateCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents lblDateCreated As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblQuote_Title As System.Windows.Forms.Label
    Friend WithEvents txtQuote_Title As System.Windows.Forms.TextBox
    Friend WithEvents chkPrice4_Show As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrice3_Show As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrice2_Show As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrice1_Show As System.Windows.Forms.CheckBox
    Friend WithEvents pictPriceOverrideHelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblPriceOverride As System.Windows.Forms.Label

End Class
