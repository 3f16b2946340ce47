Option Compare Text

Public Class frmRegister
    Public Shared bOK As Boolean = False
    Private Shared oRegisterGlobal As New globalClass
    Public Shared nDays As Integer
    Public Shared sName As String
    Public Shared sSerial_String As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each time the form loads, the shared trial counter drops by one, so a value of 3 becomes
        ' 2. That lowered value is what the trial branch of registerSoftware writes back and
        ' reports as uses left.
        nDays = (nDays - 1)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Dim nRes As Integer
        Try
            ' Cancel drops the trial: bOK and nDays are cleared first, and the licence slots are
            ' then reset in a chain that stops at the first write CheckError does not map to 1.
            bOK = False
            nDays = 0
            ' Slot 8 is cleared and numeric slot 1 zeroed only after the slot 9 write succeeds.
            ' The form closes only on that path, so a failed slot 9 write leaves it open.
            If CheckError(pp_setvarchar(lfhandle, 9, "D")) = 1 Then
                nRes = pp_setvarchar(lfhandle, 8, "")
                If CheckError(nRes) = 1 Then
                    nRes = pp_setvarnum(lfhandle, 1, 0)
                    demo_ver = True
                End If
                Me.Close()
            End If
        Catch er As Exception
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        Dim nRes As Integer
        Dim strValue As String = ""
        Dim strAddress As String = ""
        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strZip As String = ""
        Dim strPhone As String = ""
        Dim strCompanyName As String = ""
        Dim strEmail As String = ""

        Try
            bOK = False
            ' Each field is trimmed and its apostrophes are doubled, so "O'Neil" becomes
            ' "O''Neil". That escaped form is what goes into the licence slots.
            strCompanyName = Replace(Trim(txtRegister_CompanyName.Text.ToString), "'", "''")
            strValue = Replace(Trim(txtRegister_UserName.Text.ToString), "'", "''")
            strAddress = Replace(Trim(txtRegister_Address.Text.ToString), "'", "''")
            strCity = Replace(Trim(txtRegister_City.Text.ToString), "'", "''")
            strState = Replace(Trim(txtRegister_State.Text.ToString), "'", "''")
            strZip = Replace(Trim(txtRegister_PostalCode.Text.ToString), "'", "''")
            strPhone = Replace(Trim(txtRegister_Phone.Text.ToString), "'", "''")
            strEmail = Replace(Trim(txtRegister_Email.Text.ToString), "'", "''")
            ' Error text comes only from the Validated handlers below. A required box the user
            ' never left has no error recorded and does not block the save.
            If Len(ErrorProvider1.GetError(txtRegister_CompanyName)) > 0 Then Exit Sub
            If Len(ErrorProvider1.GetError(txtRegister_UserName)) > 0 Then Exit Sub
            If Len(ErrorProvider1.GetError(txtRegister_Email)) > 0 Then Exit Sub

            ' The return codes in nRes are overwritten and not checked. Only an exception diverts
            ' to the Catch branch.
            nRes = pp_setvarchar(lfhandle, 1, IIf(Len(strCompanyName) > 0, strCompanyName, ""))
            nRes = pp_setvarchar(lfhandle, 2, IIf(Len(strValue) > 0, strValue, ""))
            ' The escaped user name is also kept in the shared globalClass field, besides being
            ' written to slot 2.
            globalClass.gREGISTER_NAME = (strValue.ToString)
            nRes = pp_setvarchar(lfhandle, 3, IIf(Len(strAddress) > 0, strAddress, ""))
            nRes = pp_setvarchar(lfhandle, 4, IIf(Len(strCity) > 0, strCity, ""))
            nRes = pp_setvarchar(lfhandle, 5, IIf(Len(strState) > 0, strState, ""))
            nRes = pp_setvarchar(lfhandle, 7, IIf(Len(strZip) > 0, strZip, ""))
            nRes = pp_setvarchar(lfhandle, 6, IIf(Len(strPhone) > 0, strPhone, ""))
            nRes = pp_setvarchar(lfhandle, 10, IIf(Len(strEmail) > 0, strEmail, ""))

            ' bOK becomes True only when all eight slot writes ran without throwing.
            bOK = True
            MessageBox.Show("Registration completed successfully.  Thank you.", "SING: " & "Registration Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
            demo_ver = False
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("The registration information was not saved properly - " & vbCrLf & vbCrLf & ex.Message.ToString & vbCrLf & vbCrLf & "Please call for support.", "SING: " & "Registration - Step 2", MessageBoxButtons.OK, MessageBoxIcon.Information)
            nDays = 0
            ' The fallback repeats the Cancel reset, returning the licence to demo state. The
            ' whole application exits, but only if the slot 9 write reports 1.
            If CheckError(pp_setvarchar(lfhandle, 9, "D")) = 1 Then
                nRes = pp_setvarchar(lfhandle, 8, "")
                If CheckError(nRes) = 1 Then
                    nRes = pp_setvarnum(lfhandle, 1, 0)
                    demo_ver = True
                End If
                Application.Exit()
            End If
        End Try
    End Sub

    Private Function registerSoftware() As Boolean

        Dim bResult As Boolean
        Dim strSQL As String
        Dim sMessage As String
        Try
            ' With Select Case True, the first case whose condition is True wins. For example,
            ' nDays 0 with a 10-character serial hits the expiry case, and any 24-character serial
            ' registers whatever nDays is. nDays 4 with no serial falls to Case Else.
            Select Case True
                Case (nDays < 1) And (Len(sSerial_String) <> 24)
                    MessageBox.Show("The free trial period has expired. Please contact us at sales@licensing.example to obtain a valid license registration number.", "Registration expired", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function

                Case (Len(sSerial_String) = 24)

                    If Len(sName) = 0 Then
                        MessageBox.Show("Please enter in your name for registration. ", "Registration name", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End If
                    ' Both values have their apostrophes doubled before being placed in the SQL
                    ' text. Setting nDays to -1 marks the copy as registered.
                    strSQL = "UPDATE tbRegister SET sName='" + Replace(sName, "'", "''") + "',sSerial='" + Replace(sSerial_String, "'", "''")
                    strSQL = strSQL + "', nDays=-1"
                    sMessage = "Successfully registered SING."

                Case Else

                    ' The decremented count is concatenated as a number, so nDays 4 yields "UPDATE
                    ' tbRegister SET nDays = 4". The serial is cleared so a short entry is not
                    ' kept.
                    strSQL = "UPDATE tbRegister SET nDays = " & nDays
                    sSerial_String = ""
                    sMessage = "You are continuing in trial mode and you will have " & nDays & " uses left next time that you run SING."

            End Select
            ' The Boolean result chooses between the case's message plus closing the form, and an
            ' error box that leaves the form open.
            bResult = globalClass.GetDataAndUpdate(strSQL, 0, "", "", False)
            If bResult Then
                MessageBox.Show(sMessage, "Registration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                MessageBox.Show("Unlocking registration information was not successful. Please contact your administrator.", "Registration error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' This line is reached after both outcomes of the update. The Exit Function paths
            ' above leave bOK unchanged.
            bOK = True

        Catch ex As Exception
        End Try
    End Function

    Private Sub txtRegister_CompanyName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegister_CompanyName.Validated
        Try
            ' A blank or whitespace-only name sets the error and sends focus back to the box. Any
            ' other text clears the error.
            If Len(Trim(txtRegister_CompanyName.Text)) = 0 Then
                ErrorProvider1.SetError(txtRegister_CompanyName, "Company Name is Required")
                txtRegister_CompanyName.Focus()
            Else
                ErrorProvider1.SetError(txtRegister_CompanyName, "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtRegister_UserName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegister_UserName.Validated
        Try
            If Len(Trim(txtRegister_UserName.Text)) = 0 Then
                ErrorProvider1.SetError(txtRegister_UserName, "User Name is Required")
                txtRegister_UserName.Focus()
            Else
                ErrorProvider1.SetError(txtRegister_UserName, "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtRegister_Email_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegister_Email.Validated
        Try
            ' The unanchored pattern needs at least one non-@ character, then @, then at least one
            ' more character anywhere in the text. So "a@b" passes, while "abc" and "@b" fail and
            ' keep focus in the box.
            If System.Text.RegularExpressions.Regex.IsMatch(Me.txtRegister_Email.Text, "(?<user>[^@]+)@(?<host>.+)") Then
                ErrorProvider1.SetError(txtRegister_Email, "")
            Else
                ErrorProvider1.SetError(txtRegister_Email, "Valid Email Address is Required")
                txtRegister_Email.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
