' Splash screen that fills its labels on load, then chains timers: timerStart fires once to start
' timer1, which counts a percentage in labelLoad, and timerDisappear, which disposes the splash
' and opens the login form. How far the count gets before the splash closes depends on the
' designer's timer intervals.
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmSplash
	Inherits System.Windows.Forms.Form
	
	Private gGLOBAL As New globalClass
	''' <summary>
	''' Progress counter for timer1; starts at zero and grows by 5 per tick.
	''' </summary>
	Private i As Integer
	
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "EventProc Splash Init"
    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try


            labelVersion.Text = "Version " & globalClass.gAPPVERSION
            labelName.Text = globalClass.sCompanyName
            labelSerial.Text = "Serial #:"
            labelBSD.Text = "Redistribution and use, without a valid licensing agreement, are not permitted." _
                        & vbCrLf & Chr(169) & " Sing (Contoso Software, Ltd.) - All rights reserved."
            ' Only this starts the timer chain, so without it the splash never closes.
            timerStart.Enabled = True


        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message.ToString, "Splash Load[1]", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region
    Private Sub timerDisappear_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerDisappear.Tick
        Try
            ' Stopped first so the teardown runs only once.
            Me.timerDisappear.Enabled = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            labelLoad.Text = "Initializing data... please wait"
            ' Lets the new label text and cursor repaint before the form is disposed.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Try
                Dispose(True)
            Catch ex As System.Exception
            End Try

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message.ToString, "Splash Load[3]", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs in Finally, so the login form opens even if disposing or an earlier step
            ' throws.
            Dim fLogin As New frmLogin
            Try
                With fLogin
                    .WindowState = System.Windows.Forms.FormWindowState.Normal
                    .Show()
                End With
            Catch ex As System.Exception
            Finally
                If Not fLogin Is Nothing Then fLogin = Nothing
            End Try
        End Try
    End Sub
    Private Sub timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timer1.Tick
        Try

            ' An interval of 1000 serves as the counting-finished flag; if the designer already
            ' sets 1000, the percentage branch never runs.
            If Not timer1.Interval = 1000 Then
                labelLoad.Text = "Loading... " & i.ToString & "% completed..."
                i = i + 5
                ' The label shows i before incrementing, so ticks show 0, 5, … 100; i then reaches
                ' 105 and counting ends.
                If i = 105 Then
                    Me.timer1.Interval = 1000
                End If
            Else
                labelLoad.Text = "Initializing... please wait"
            End If
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message.ToString, "Splash Load[4]", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub timerStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerStart.Tick
        Try

            Me.timerStart.Enabled = False
            Me.timerDisappear.Enabled = True
            Me.timer1.Enabled = True

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message.ToString, "Splash Load[5]", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
