' Hosts an ActiveX web browser control in a form with an address box, Go and Close buttons, and a
' C1 command toolbar. A caller passes a start address to LoadWeb, which stores it in the shared
' sWebStart and then shows the form. The Load handler navigates to that address, or to the home
' page when it is empty. Addresses typed by the user go through LoadSite, and toolbar commands
' call navigation methods or ExecWB. Navigation events copy the control's LocationURL back into
' the address box.
Imports C1.Win.C1Command

Public Class frmWebBrowser

    ''' <summary>
    ''' Shared, so the last address given to LoadWeb persists across every instance of the form
    ''' until overwritten.
    ''' </summary>
    Public Shared sWebStart As String = ""
    ''' <summary>
    ''' Never assigned, so it holds the default VariantType.Empty, which is passed for the four
    ''' optional Navigate2 arguments.
    ''' </summary>
    Private Shared vEMPTY As Microsoft.VisualBasic.VariantType

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Sub LoadWeb(ByVal e As String)

        ' Len returns 0 for Nothing as well as "", so both leave sWebStart empty and the form
        ' opens on the home page.
        If Len(e) > 0 Then
            sWebStart = e
        Else
            sWebStart = ""
        End If

        ' sWebStart must be set before Show, because the first Show raises Load, which reads it.
        ' Load does not fire again for a form already shown, so calling LoadWeb on an open form
        ' does not navigate.
        Me.Show()

        ' Pumps pending window messages so the form paints before the caller continues.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub frmWebBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Cursor.Current = Cursors.WaitCursor

            Select Case sWebStart
                ' A non-empty string compares greater than "". For example, "news" > "" is True
                ' and navigates, while "" falls to Case Else and goes home.
                Case Is > ""
                    browserWeb.Navigate2(sWebStart, vEMPTY, vEMPTY, vEMPTY, vEMPTY)
                    ' Navigation is asynchronous, so this may still read the previous location
                    ' until the navigation event handlers refresh the box.
                    txtAddress.Text = browserWeb.LocationURL.ToString
                Case Else
                    browserWeb.GoHome()
            End Select

        Catch ex As Exception

            browserWeb.Navigate("about:blank")

        Finally

            Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub C1Command6_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command6.Click

        Try

            browserWeb.GoHome()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Used by both the Go button and the Enter key. Text that is blank or only spaces, such as "
    ''' ", trims to length 0 and does nothing.
    ''' </summary>
    Private Sub LoadSite()

        Try

            If Len(Trim(txtAddress.Text.ToString)) > 0 Then

                browserWeb.Navigate2(Trim(txtAddress.Text.ToString), vEMPTY, vEMPTY, vEMPTY, vEMPTY)
                ' Writes the trimmed text back so stray spaces vanish even before the navigation
                ' events replace the text with the loaded URL.
                txtAddress.Text = Trim(txtAddress.Text.ToString)

            End If

        Catch ex As Exception

            ' Only exceptions thrown by Navigate2 itself reach here. The user is told, and the
            ' control is reset to a blank page.
            MessageBox.Show("The website address '" + Trim(txtAddress.Text.ToString) + "' could not be found.  Please try again.", "Web Browser - cannot find web address", MessageBoxButtons.OK, MessageBoxIcon.Information)
            browserWeb.Navigate("about:blank")

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        LoadSite()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub C1Command2_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click

        Try

            ' DODEFAULT leaves it to the control whether to show its own prompt or dialog. Cut,
            ' save as, print, properties, page setup and print preview below follow the same
            ' pattern, with failures discarded.
            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_COPY, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command1.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_CUT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try


    End Sub

    Private Sub C1Command3_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command3.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_SAVEAS, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command4_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command4.Click

        Try

            browserWeb.GoBack()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command5_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command5.Click

        Try

            browserWeb.GoForward()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command8_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click

        Try

            browserWeb.Stop()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same navigation as LoadSite, but silent on failure, and it writes LocationURL rather than
    ''' the typed text.
    ''' </summary>
    Private Sub C1Command7_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command7.Click

        Try

            If Len(Trim(txtAddress.Text.ToString)) > 0 Then
                browserWeb.Navigate2(Trim(txtAddress.Text.ToString), vEMPTY, vEMPTY, vEMPTY, vEMPTY)
                txtAddress.Text = browserWeb.LocationURL.ToString
            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command9_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command9.Click

        Try

            ' Fixed search page; the box is refreshed again by the navigation events.
            browserWeb.Navigate2("http://www.Google.com", vEMPTY, vEMPTY, vEMPTY, vEMPTY)
            txtAddress.Text = browserWeb.LocationURL.ToString

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command10_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command10.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command11_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command11.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_PROPERTIES, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try


    End Sub

    Private Sub C1Command12_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command12.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_PAGESETUP, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub C1Command13_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command13.Click

        Try

            browserWeb.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINTPREVIEW, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enter acts like the Go button; other keys reach the text box unchanged.
    ''' </summary>
    Private Sub txtAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddress.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                LoadSite()

        End Select

    End Sub

    ''' <summary>
    ''' Fires once the page finishes loading and gives the box its final value. Reading failures are
    ''' ignored.
    ''' </summary>
    Private Sub browserWeb_ReadyStateComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles browserWeb.ReadyStateComplete

        Try

            txtAddress.Text = browserWeb.LocationURL.ToString

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fires as each navigation is reached, ahead of ReadyStateComplete, giving the box an early
    ''' update.
    ''' </summary>
    Private Sub browserWeb_NavigateComplete2(ByVal sender As System.Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_NavigateComplete2Event) Handles browserWeb.NavigateComplete2

        Try

            txtAddress.Text = browserWeb.LocationURL.ToString

        Catch ex As Exception

        End Try

    End Sub

End Class
