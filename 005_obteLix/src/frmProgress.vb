' Shows progress for one file transfer and lets the user cancel it. The transfer loop calls Status
' repeatedly with bytes done and the total. Each call updates the bar and a time and rate
' estimate, then pumps the message queue so the Cancel click can run. Status returns the cancel
' flag, which stays set once clicked.
Imports System.Windows.Forms

Public Class frmProgress

    Private m_iStart As Integer = 0
    Private m_bCancel As Boolean = False

    Public Sub New(ByVal download As Boolean, ByVal remoteFile As String, ByVal server As String)
        MyBase.New()
        InitializeComponent()
        If download = True Then
            Me.Text = "Downloading " & remoteFile
            Me.lblFile.Text = remoteFile & " from " & server

        Else
            Me.Text = "Uploading " & remoteFile
            Me.lblFile.Text = remoteFile & " to " & server
        End If
        Me.lblEstimate.Text = ""
        ' The start time in whole seconds is the zero point for rate calculations.
        m_iStart = GetTimeSeconds()
    End Sub

    Public Function Status(ByVal ioByteRead As Long, ByVal ioBytesTotal As Long) As Boolean
        ' CInt fails above Integer range, and Value fails above Maximum; either way the bar is
        ' only redrawn.
        Try
            progressBar1.Maximum = CInt(ioBytesTotal)
            progressBar1.Value = CInt(ioByteRead)
        Catch
            progressBar1.Refresh()
        End Try

        Dim lKBTransfered As Double
        Dim iElapsed As Integer
        'calculate simple estimate:
        iElapsed = GetTimeSeconds() - m_iStart
        ' Clamping to one second avoids division by zero early on.
        If iElapsed <= 0 Then iElapsed = 1
        lKBTransfered = ioByteRead / 1024 / iElapsed
        If ioBytesTotal > 0 Then
            Dim lKBToTransfer As Double
            Dim iRemaining As Integer
            lKBToTransfer = (ioBytesTotal - ioByteRead) / 1024
            If lKBTransfered <= 0 Then
                Me.lblEstimate.Text = ""
            Else
                ' For example, 2048 KB left at 512 KB/s gives 4 seconds, and 61440 KB left gives
                ' 120, shown as 2 minute(s).
                iRemaining = CInt(lKBToTransfer / lKBTransfered)
                If iRemaining >= 60 Then
                    Me.lblEstimate.Text = CStr(CInt(iRemaining / 60)) + " minute(s) "
                Else
                    Me.lblEstimate.Text = iRemaining.ToString + " second(s) "
                End If
            End If

        Else
            Me.lblTime.Text = "Unknown file size"
            Me.lblEstimate.Text = CStr(ioByteRead / 1024) & " KB downloaded "
        End If
        Me.lblEstimate.Text = Me.lblEstimate.Text + CStr(CInt(lKBTransfered)) & " KB/s"

        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()

        Status = m_bCancel 'Tell the caller to cancel
    End Function

    Private Function GetTimeSeconds() As Integer

        ' Converts the tick count from milliseconds to rounded seconds.
        GetTimeSeconds = CInt(Environment.TickCount / 1000)

    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        m_bCancel = True
        Me.cmdCancel.Enabled = False
    End Sub

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
