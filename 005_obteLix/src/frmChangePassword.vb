''' <summary>
''' Sets the signed-in employee's password (globalClass.sUserId) in tbEmployees. The login opens
''' it when the stored password is empty and goes on to the main window only on OK.
''' </summary>
Public Class frmChangePassword

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The password is stored trimmed, as the login compares the trimmed entry. The dialog stays
    ''' open on an empty entry, a mismatch or a failed update.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sPassword As String = Trim(txtNewPassword.Text)
        Dim nRows As Integer = 0

        If Len(sPassword) = 0 Then
            MessageBox.Show("Please enter a password.", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNewPassword.Select()
            Exit Sub
        End If
        If sPassword <> Trim(txtConfirmPassword.Text) Then
            MessageBox.Show("The passwords do not match.", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtConfirmPassword.ResetText()
            txtConfirmPassword.Select()
            Exit Sub
        End If

        Try
            nRows = globalClass.ExecuteParameterSQL("UPDATE tbEmployees SET login_password = ? WHERE employee_id = ?", sPassword, CInt(globalClass.sUserId))
        Catch ex As Exception
            MessageBox.Show("Problem saving the password - " & ex.Message.ToString, "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If nRows = 0 Then
            MessageBox.Show("The user could not be found.", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
