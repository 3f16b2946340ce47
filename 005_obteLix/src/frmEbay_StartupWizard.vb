''' <summary>
''' The eBay setup that TApp.LoadConfiguration opens when no eBay environment or user is stored:
''' step 1 asks for the environment (application, developer and certificate IDs and the API
''' server URL), step 2 for the eBay user and its API token. Finish saves them in the eBay data
''' store (TApp.IT.DataStore) as the environment of pool 0 and a user of it, sets the setting
''' "Pool" (the pool LoadConfiguration reads) to 0 and answers OK, after which LoadConfiguration
''' loads them again.
''' </summary>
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
        Try
            Dim store As eBay.SDK.Integration.DataStore = CType(TApp.IT.DataStore, eBay.SDK.Integration.DataStore)
            Dim env As New eBay.SDK.Integration.EnvironmentImpl(store, POOL_ID)
            env.Application = Trim(txtApplication.Text)
            env.Developer = Trim(txtDeveloper.Text)
            env.Certificate = Trim(txtCertificate.Text)
            env.ApiServerUrl = Trim(txtApiServerUrl.Text)
            store.SaveEnvironment(env)

            Dim user As New eBay.SDK.Integration.AppUser
            user.EBayUserId = Trim(txtUserId.Text)
            user.Token = Trim(txtToken.Text)
            env.UserManager.SaveUser(user)

            TApp.IT.AppSettings.SetString("Pool", POOL_ID.ToString(), -1, -1, eBay.SDK.Model.SiteIdEnum.Unknown)
            Return True
        Catch ex As Exception
            globalClass.LogError("Problem saving eBay configuration data - " & ex.Message.ToString())
            MessageBox.Show("Problem saving the eBay setup - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function
End Class
