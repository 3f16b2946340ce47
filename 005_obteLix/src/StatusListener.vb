''' <summary>
''' Receives the status messages of the eBay sessions and of the scheduled tasks (TApp passes it
''' to each session's status publisher, which takes the eBay SDK's listener, and calls Notify for
''' task errors) and shows each one in the status window it was given.
''' </summary>
Public Class StatusListener
    Inherits eBay.SDK.Integration.StatusListener

    Private mStatusForm As frmStatus
    ' The failures of a run, shown under each progress message until the user closes the window.
    Private mFailures As String = ""

    Public Sub New(ByVal statusForm As frmStatus)
        MyBase.New()

        mStatusForm = statusForm
        ' The window's handle is made now, on the thread that made the window, so that the
        ' messages of the task threads reach it through BeginInvoke.
        Dim hWnd As IntPtr = statusForm.Handle
        ' The user's Close hides the window, which the next message shows again.
        AddHandler statusForm.FormClosing, AddressOf StatusForm_FormClosing
    End Sub

    Private Sub StatusForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            mStatusForm.Hide()
            mFailures = ""
        End If
    End Sub

    ''' <summary>
    ''' action is the progress in percent that the session reports with the message; 0 when there
    ''' is none. A job that reaches 100% gives the window its Close button.
    ''' </summary>
    Public Overrides Sub Notify(ByVal msg As String, ByVal action As Integer)
        Dim sText As String = msg

        If action > 0 Then
            sText = msg & vbCrLf & action.ToString() & "%"
        End If

        If msg.IndexOf("fail", StringComparison.OrdinalIgnoreCase) >= 0 OrElse msg.StartsWith("[Task error]") Then
            mFailures = mFailures & vbCrLf & msg
        End If
        sText = sText & mFailures

        If mStatusForm Is Nothing OrElse mStatusForm.IsDisposed Then
            Exit Sub
        End If

        ' Task messages come from the task's own thread; the window is updated on its own.
        If mStatusForm.InvokeRequired Then
            mStatusForm.BeginInvoke(New Action(Of String, Boolean)(AddressOf mStatusForm.ShowMessage), sText, action >= 100)
        Else
            mStatusForm.ShowMessage(sText, action >= 100)
        End If
    End Sub
End Class
