Imports C1.Win.C1Input

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "

    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents pictDescripFind As System.Windows.Forms.PictureBox
    Friend WithEvents txtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents pictManufacturerFind As System.Windows.Forms.PictureBox
    Friend WithEvents pictModelFind As System.Windows.Forms.PictureBox
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents chkWebsite As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvActive As System.Windows.Forms.CheckBox
    Friend WithEvents lblPrice1 As System.Windows.Forms.Label
    Friend WithEvents lblPrice2 As System.Windows.Forms.Label
    Friend WithEvents lblPrice3 As System.Windows.Forms.Label
    Friend WithEvents lblPrice4 As System.Windows.Forms.Label
    Friend WithEvents cboCondition As System.Windows.Forms.ComboBox
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblInvDefined1 As System.Windows.Forms.Label
    Friend WithEvents txtInvDefined1 As System.Windows.Forms.TextBox
    Friend WithEvents lblInvDefined2 As System.Windows.Forms.Label
    Friend WithEvents txtInvDefined2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtLeadTime As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents txtQuantity As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents pictInvSpellCheck As System.Windows.Forms.PictureBox
    Friend WithEvents txtReorder As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents txtOnOrder As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents chkWSpecials As System.Windows.Forms.CheckBox
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider_Form3 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtInvDefined16 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined15 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined14 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined13 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined12 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined11 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined10 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined9 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined8 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined7 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined6 As System.Windows.Forms.TextBox
    Friend WithEvents txtInvDefined5 As System.Windows.Forms.TextBox
    Friend WithEvents txtExpenseNetProfit As System.Windows.Forms.TextBox
    Friend WithEvents lblInvDefined16 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined15 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined14 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined13 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined12 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined11 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined10 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined9 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined8 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined7 As System.Windows.Forms.Label
    Friend WithEvents lblInvDefined6 As System.Windows.Forms.Label
#End Region
End Class
