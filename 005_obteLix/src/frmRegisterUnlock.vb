''' <summary>
''' Registration form that shows two user codes, takes two registration keys and acts on the result
''' code that pp_tcode returns. On load it reuses the session code saved in numeric variable 13 of
''' lfhandle, or makes a new one with pp_cenum. Cancel saves that code back, while OK clears it to
''' 0. bOKUnlock is Shared, so callers read it after the form closes, and only result 7 sets it
''' True.
''' </summary>
Public Class frmRegisterUnlock
    Private Shared oRegister_Unlock As New globalClass
    Private sessioncode As Integer
    Public Shared bOKUnlock As Boolean = False

    Private Sub frmRegisterUnlock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tempcode As Integer
        Try
            CheckError(pp_getvarnum(lfhandle, 13, tempcode))
            ' A stored value of 0 means no code was saved, so a new one is generated.
            If tempcode <> 0 Then
                sessioncode = tempcode
            Else
                sessioncode = pp_cenum()
            End If
            txtUserCode2.Text = Str(compno)
            txtUserCode1.Text = Str(sessioncode)

        Catch ex As Exception
            ' Any exception during loading shows "{error}" in both boxes instead of the codes.
            txtUserCode1.Text = "{error}"
            txtUserCode2.Text = "{error}"
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Saving the code makes the next opening show the same user code; an exception skips
            ' Close and leaves the form open.
            CheckError(pp_setvarnum(lfhandle, 13, sessioncode))
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim tempreg1, tempreg2 As String
            Dim compkey As Integer
            Dim decreg1 As Integer
            Dim r As Integer
            Dim registrationkey As String = ""
            bOKUnlock = False
            ' Cleared before evaluating, so the next load generates a fresh session code whatever
            ' the outcome.
            pp_setvarnum(lfhandle, 13, 0)
            tempreg1 = ""
            tempreg2 = ""
            'can now tcode normally
            tempreg1 = Trim(txtRegKey1.Text.ToString)
            tempreg2 = Trim(txtRegKey2.Text.ToString)
            ' Val reads the leading number, so "12ab" gives 12 and non-numeric text gives 0; an
            ' overflowing CInt jumps to the Catch.
            compkey = pp_tcode(CInt(Val(tempreg1)), sessioncode, compno, 446)
            ' Only case 8 uses decreg1, as the argument to ConvertToDemo.
            decreg1 = pp_ndecrypt(CInt(Val(tempreg2)), 246)
            Select Case compkey
                Case 4
                    ConvertToDemo(30)
                    bOKUnlock = False
                Case 5
                    bOKUnlock = False
                Case 8
                    ConvertToDemo(decreg1)
                    bOKUnlock = False
                Case 49
                    bOKUnlock = False
                Case 6
                    bOKUnlock = False
                Case 7
                    CheckError(pp_upddate(lfhandle, 1))
                    ' Both keys are written only after variable 9 is set, and CInt throws on text
                    ' like "12ab" that Val accepted; bOKUnlock still ends True if these writes
                    ' fail.
                    If CheckError(pp_setvarchar(lfhandle, 9, "N")) = 1 Then
                        registrationkey = Trim(txtRegKey1.Text.ToString)
                        r = pp_setvarchar(lfhandle, 8, registrationkey)
                        If CheckError(r) = 1 Then
                            r = pp_setvarnum(lfhandle, 1, CInt(registrationkey))
                            globalClass.gREGISTER_KEY = registrationkey.ToString
                            demo_ver = False
                        End If
                    End If
                    bOKUnlock = True
                Case 1
                    CheckError(pp_copyadd(lfhandle, 2, compno))
                    bOKUnlock = False
                Case 2
                    CheckError(pp_copyadd(lfhandle, 2, compno))
                    bOKUnlock = False
                Case 3
                    If CheckError(pp_copydelete(lfhandle, compno)) = 1 Then
                        MsgBox("Application de-activation complete", MsgBoxStyle.OKOnly, "Success!")
                    End If
                    bOKUnlock = False
                Case Else
                    System.Windows.Forms.MessageBox.Show("Invalid Code Entered.  Please contact Support.", "Security Error - License Registration: Step 1", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    bOKUnlock = False
            End Select
            ' Every result, including unknown codes, closes the form.
            Me.Close()
        Catch ex As Exception
            bOKUnlock = False
            Me.Close()
        End Try
    End Sub
End Class
