Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    Friend WithEvents ap_chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents ap_txtAccountDescription As System.Windows.Forms.TextBox
    Friend WithEvents ap_AccountNote As System.Windows.Forms.TextBox
    Friend WithEvents ap_txtGLMapping As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents ap_txtAccountType As System.Windows.Forms.TextBox
    Friend WithEvents ap_txtAccountTaxLine As System.Windows.Forms.TextBox
    Friend WithEvents cboItemType As System.Windows.Forms.ComboBox
    Friend WithEvents C1cboInvTemplates As C1.Win.C1List.C1Combo
    Friend WithEvents C1ap_cboChartOfAccounts As C1.Win.C1List.C1Combo
    Friend WithEvents lbl_TipChartOfAccounts As System.Windows.Forms.Label
    Friend WithEvents pictUD1 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD2 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD3 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD4 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD5 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD6 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD7 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD8 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD9 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD10 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD11 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD12 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD13 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD14 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD15 As System.Windows.Forms.PictureBox
    Friend WithEvents pictUD16 As System.Windows.Forms.PictureBox
    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command3 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command4 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command5 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command6 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command7 As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command8 As C1.Win.C1Command.C1Command
    Friend WithEvents pictBreakHtmlLine2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Inv_LastUpdated As System.Windows.Forms.Label
    Friend WithEvents txtInvLastUpdated As System.Windows.Forms.TextBox
    Friend WithEvents label_ItemType As System.Windows.Forms.Label
    Friend WithEvents label_Reorder As System.Windows.Forms.Label
    Friend WithEvents label_Quantity As System.Windows.Forms.Label
    Friend WithEvents label_Status As System.Windows.Forms.Label
    Friend WithEvents label_Condition As System.Windows.Forms.Label
    Friend WithEvents label_Location As System.Windows.Forms.Label
    Friend WithEvents label_SerialNumber As System.Windows.Forms.Label
    Friend WithEvents label_Model As System.Windows.Forms.Label
    Friend WithEvents label_LeadTime As System.Windows.Forms.Label
    Friend WithEvents label_OnOrder As System.Windows.Forms.Label
    Friend WithEvents label_Manufacturer As System.Windows.Forms.Label
End Class
