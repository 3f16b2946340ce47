''' <summary>
''' A small window that shows one message while the program works ("please wait") or, with its
''' Close button, a notice the user dismisses. Callers create it, call ShowMessage and close it
''' when the work is done.
''' </summary>
Public Class frmStatus

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shows the window (if it is not shown yet) with sMessage. bShowClose True shows the Close
    ''' button for a notice the user reads and dismisses; False is a "please wait" message with
    ''' the wait cursor. The window is painted at once, because the callers go on working on the
    ''' same thread.
    ''' </summary>
    Public Sub ShowMessage(ByVal sMessage As String, ByVal bShowClose As Boolean)
        lblMessage.Text = sMessage
        ' A message longer than the label (such as a run's failures under its progress) makes the window taller.
        Dim iNeeded As Integer = TextRenderer.MeasureText(sMessage, lblMessage.Font, New Size(lblMessage.Width, 0), TextFormatFlags.WordBreak).Height
        If iNeeded > lblMessage.Height Then
            Me.Height += iNeeded - lblMessage.Height
        End If
        If bShowClose Then
            cmdClose.Visible = True
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.WaitCursor
        End If
        If Not Me.Visible Then
            Me.Show()
        End If
        Me.BringToFront()
        Me.Refresh()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
