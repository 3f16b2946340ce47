''' <summary>
''' The default QuickBooks accounts (ap_ChartOfAccounts.ap_AccountType_Setting: 1 inventory
''' asset, 2 cost of goods sold, 3 income) that the QuickBooks item export uses when an item's
''' own accounts are missing. OK marks the chosen account of each kind and answers OK.
''' </summary>
Public Class frmQBBuckets

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmQBBuckets_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet

        Try
            ds = globalClass.FillParameterDataSet("SELECT id, ap_AccountName, ap_AccountType_Setting FROM ap_ChartOfAccounts ORDER BY ap_AccountName", "ap_ChartOfAccounts")
            FillAccounts(cboAsset, ds.Tables(0), 1)
            FillAccounts(cboCOGS, ds.Tables(0), 2)
            FillAccounts(cboIncome, ds.Tables(0), 3)
        Catch ex As Exception
            MessageBox.Show("Problem loading the chart of accounts - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every account in cbo and selects the one that is the default of kind nSetting.
    ''' </summary>
    Private Sub FillAccounts(ByVal cbo As ComboBox, ByVal dtAccounts As DataTable, ByVal nSetting As Integer)
        cbo.DataSource = dtAccounts.Copy()
        cbo.DisplayMember = "ap_AccountName"
        cbo.ValueMember = "id"
        cbo.SelectedIndex = -1
        For Each row As DataRow In dtAccounts.Rows
            If row("ap_AccountType_Setting").ToString = nSetting.ToString Then
                cbo.SelectedValue = row("id")
            End If
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cboAsset.SelectedIndex < 0 Or cboCOGS.SelectedIndex < 0 Or cboIncome.SelectedIndex < 0 Then
            MessageBox.Show("Please choose an account for each default.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            SaveDefault(1, cboAsset.SelectedValue)
            SaveDefault(2, cboCOGS.SelectedValue)
            SaveDefault(3, cboIncome.SelectedValue)
        Catch ex As Exception
            MessageBox.Show("Problem saving the default accounts - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each kind has one default account: the old one loses the mark.
    ''' </summary>
    Private Sub SaveDefault(ByVal nSetting As Integer, ByVal oAccountId As Object)
        globalClass.ExecuteParameterSQL("UPDATE ap_ChartOfAccounts SET ap_AccountType_Setting = 0 WHERE ap_AccountType_Setting = ?", nSetting)
        globalClass.ExecuteParameterSQL("UPDATE ap_ChartOfAccounts SET ap_AccountType_Setting = ? WHERE id = ?", nSetting, CInt(oAccountId))
    End Sub
End Class
