''' <summary>
''' The eBay setup that TApp.LoadConfiguration opens when no eBay environment or user is stored:
''' step 1 asks for the environment (application, developer and certificate IDs and the API
''' server URL), step 2 for the eBay user and its API token. Finish saves them in the eBay
''' settings store (TApp.IT.AppSettings) of pool 0, the pool LoadConfiguration reads, and answers
''' OK, after which LoadConfiguration loads them again.
''' </summary>
''' <remarks>
''' Settings saved (key: value; pool 0, no user, no site): "Pool": "0", "Application",
''' "Developer", "Certificate", "ApiServerUrl", "eBay User", "Token". The eBay data store builds the
''' environment and the user from them.
''' </remarks>
Public Class frmEbay_StartupWizard

    Private Const POOL_ID As Integer = 0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        ShowStep(1)
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If pnlKeys.Visible Then
            If Not IsFilled(txtApplication, "the application ID") OrElse Not IsFilled(txtDeveloper, "the developer ID") _
               OrElse Not IsFilled(txtCertificate, "the certificate ID") OrElse Not IsFilled(txtApiServerUrl, "the API server URL") Then
                Exit Sub
            End If
            If Not Uri.IsWellFormedUriString(Trim(txtApiServerUrl.Text), UriKind.Absolute) Then
                MessageBox.Show("The API server URL is not a valid address.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtApiServerUrl.Select()
                Exit Sub
            End If
            ShowStep(2)
        Else
            If Not IsFilled(txtUserId, "the eBay user ID") OrElse Not IsFilled(txtToken, "the API token") Then
                Exit Sub
            End If
            If SaveConfiguration() Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub ShowStep(ByVal nStep As Integer)
        pnlKeys.Visible = (nStep = 1)
        pnlUser.Visible = (nStep = 2)
        cmdBack.Enabled = (nStep = 2)
        If nStep = 2 Then
            cmdNext.Text = "&Finish"
            txtUserId.Select()
        Else
            cmdNext.Text = "&Next >"
            txtApplication.Select()
        End If
    End Sub

    Private Function IsFilled(ByVal txtBox As TextBox, ByVal sWhat As String) As Boolean
        If Len(Trim(txtBox.Text)) = 0 Then
            MessageBox.Show("Please enter " & sWhat & ".", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtBox.Select()
            Return False
        End If
        Return True
    End Function

    Private Function SaveConfiguration() As Boolean
        Dim siteAll As eBay.SDK.Model.SiteIdEnum = CType(-1, eBay.SDK.Model.SiteIdEnum)

        Try
            If TApp.IT.AppSettings Is Nothing Then
                MessageBox.Show("The eBay settings store is not available." & vbCrLf & vbCrLf & "Please try again or contact Support.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            With TApp.IT.AppSettings
                .SetString("Pool", POOL_ID.ToString(), -1, -1, siteAll)
                .SetString("Application", Trim(txtApplication.Text), POOL_ID, -1, siteAll)
                .SetString("Developer", Trim(txtDeveloper.Text), POOL_ID, -1, siteAll)
                .SetString("Certificate", Trim(txtCertificate.Text), POOL_ID, -1, siteAll)
                .SetString("ApiServerUrl", Trim(txtApiServerUrl.Text), POOL_ID, -1, siteAll)
                .SetString("eBay User", Trim(txtUserId.Text), POOL_ID, -1, siteAll)
                .SetString("Token", Trim(txtToken.Text), POOL_ID, -1, siteAll)
            End With
            Return True
        Catch ex As Exception
            globalClass.LogError("Problem saving eBay configuration data - " & ex.Message.ToString())
            MessageBox.Show("Problem saving the eBay setup - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function
End Class
