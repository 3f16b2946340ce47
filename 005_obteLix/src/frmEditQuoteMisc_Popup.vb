''' <summary>
''' Asks for a miscellaneous quote line (one that is not an inventory item). OK hands the values
''' to the quote through the shared fields; Cancel leaves them empty, and the quote then adds no
''' line.
''' </summary>
Public Class frmEditQuoteMisc_Popup

    Public Shared nQuoteDescription_Misc As String = ""
    Public Shared nQuotePrice_Misc As String = ""
    Public Shared nQuoteDetail_Misc As String = ""
    Public Shared nQuoteModel_Misc As String = ""
    Public Shared nQuoteSerNum_Misc As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmEditQuoteMisc_Popup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nQuoteDescription_Misc = ""
        nQuotePrice_Misc = ""
        nQuoteDetail_Misc = ""
        nQuoteModel_Misc = ""
        nQuoteSerNum_Misc = ""
    End Sub

    ''' <summary>
    ''' A line needs a description; a price, when given, must be a number.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Len(Trim(txtDescription.Text)) = 0 Then
            MessageBox.Show("Please enter a description.", "Miscellaneous Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtDescription.Select()
            Exit Sub
        End If
        If Len(Trim(txtPrice.Text)) > 0 AndAlso Not IsNumeric(Trim(txtPrice.Text)) Then
            MessageBox.Show("The price must be a number.", "Miscellaneous Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtPrice.Select()
            Exit Sub
        End If

        nQuoteDescription_Misc = Trim(txtDescription.Text)
        nQuotePrice_Misc = Trim(txtPrice.Text)
        nQuoteDetail_Misc = Trim(txtDetail.Text)
        nQuoteModel_Misc = Trim(txtModel.Text)
        nQuoteSerNum_Misc = Trim(txtSerNum.Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
