' Shows a trial-or-register dialog and reports the user's choice through shared fields that other
' code reads after the form closes. On load it reads the stored trial date and calls
' ConvertToDemo(30) when none is set, then checks for expiry. An expired trial disables the
' evaluate option and forces the register choice; otherwise the form shows the days and runs left.
' OK either calls licMain(True) to evaluate or opens frmRegisterUnlock and reads its shared
' bOKUnlock flag, while Cancel clears every flag. Callers should read bOKEval, bREGISTER and nDays
' only after the dialog has closed.
Option Strict On
Public Class frmRegisterEval
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True only when OK runs to the end without exiting early; Cancel resets it to False.
    ''' </summary>
    Public Shared bOKEval As Boolean = False
    ''' <summary>
    ''' Copied from the days-left value on load, so it is 0 for an expired trial; Cancel also sets
    ''' it to 0.
    ''' </summary>
    Public Shared nDays As Integer
    Public Shared bREGISTER As Boolean = False
    Private Shared oRegisterGlobal As New globalClass
    Public Shared sName As String
    Public Shared sSerial_String As String
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            bOKEval = False
            bREGISTER = False
            nDays = 0
            Me.Close()
        Catch ex As Exception


        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim bUnlockedOK As Boolean = False
        Dim o As frmRegisterUnlock
        Try

            bREGISTER = False
            If rdoEvaluate.Checked = True Then
                'Ok to evaluate code

                licMain(True)

            ElseIf rdoRegister.Checked = True Then
                'Manually register

                o = New frmRegisterUnlock
                o.ShowDialog()
                ' Read from the shared field after ShowDialog returns, because the unlock form
                ' reports its outcome there rather than through a return value.
                bUnlockedOK = frmRegisterUnlock.bOKUnlock

                If Not o Is Nothing Then o = Nothing
                ' A failed unlock exits before Me.Close, so this form stays open and the user can
                ' choose again.
                If bUnlockedOK = False Then
                    bREGISTER = False
                    Exit Sub
                Else
                    bREGISTER = True
                    StatusChanged()

                End If
            Else
                bUnlockedOK = False

                nDays = 0
                Me.Close()
            End If

            bOKEval = True
            Me.Close()
        Catch ex As Exception


        End Try
    End Sub

    Private Sub frmRegisterEval_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iResult As Integer
        Dim iTarget As Integer
        Dim taryear As Integer
        Dim tarmonth As Integer
        Dim tarday As Integer
        Dim nTimes As Integer
        Try
            Dim bReRun As Boolean = True

            Dim lptemp As Integer = lfhandle

            pp_getvardate(lptemp, 2, taryear, tarmonth, tarday)
            ' An all-zero date counts as no stored date, so the demo is set up before expiry is
            ' checked.
            If taryear = 0 And tarmonth = 0 And tarday = 0 Then
                pp_getvardate(lfhandle, 2, taryear, tarmonth, tarday)
                ConvertToDemo(30)
            End If

            iResult = pp_expired(lfhandle)
            CheckError(iResult)
            ' Only a result of 1 counts as expired; any other value takes the trial branch.
            If iResult = 1 Then bReRun = True Else bReRun = False

            If bReRun = True Then
                rdoEvaluate.Enabled = False
                rdoEvaluate.Checked = False
                rdoRegister.Checked = True
                nTimes = 0

                iTarget = 0
                lblTrialVersion.Text = "The demo of this application has expired!  You must purchase the application to continue using it."
            Else
                rdoEvaluate.Enabled = True
                pp_daysleft(lfhandle, iTarget)
                pp_getvarnum(lfhandle, 3, nTimes)

                ' A negative run count leaves the runs label unchanged.
                If Not nTimes < 0 Then
                    lblTimeToRun.Text = "You have " & nTimes & " runs left after this execution."
                End If

                lblTrialVersion.Text = "This is a Trial Version of the software."
            End If

            ' For example, 1 gives "1 day left", 5 gives "5 days left after today", and 0, which
            ' every expired trial produces, gives "0 days left".
            If iTarget = 0 Then
                lblDaysLeft.Text = "You have " & iTarget & " days left."
            ElseIf iTarget = 1 Then
                lblDaysLeft.Text = "You have " & iTarget & " day left."
            Else
                lblDaysLeft.Text = "You have " & iTarget & " days left after today."
            End If

            'Check for number of times in demo version
            lblDaysLeft.Visible = True
            If Not nTimes < 0 Then
                lblTimeToRun.Text = "You have " & nTimes & " runs left after this execution."
            End If

            nDays = iTarget

        Catch ex As Exception
            ' Any failure while reading the licence state ends the application instead of showing
            ' the form.
            Application.Exit()
        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try


            ' The link's own text is passed as the target to Process.Start.
            Dim psi As New System.Diagnostics.ProcessStartInfo(LinkLabel1.Text.ToString)
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception


        End Try
    End Sub
End Class
