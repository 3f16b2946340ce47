''' <summary>
''' About dialog that, on load, shows the registration name, key and version from shared globalClass
''' fields, reveals a demo notice when no key is present, and points its link label at a mail
''' address opened by the shell when clicked.
''' </summary>
Public Class frmAbout

    Private Shared gAbout As New globalClass

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim szSerial As String = globalClass.gREGISTER_KEY
            lblName.Text = globalClass.gREGISTER_NAME
            lblSerial.Text = szSerial
            lblVersion.Text = "Version: " & globalClass.gAPPVERSION

            ' An empty registration key marks an unregistered copy.
            If Len(szSerial) = 0 Then
                lblDemo.Visible = True
            End If

            ' The default link is swapped so the whole label text carries the mail target as link
            ' data.
            LinkLabel1.Links.Remove(LinkLabel1.Links.Item(0))
            LinkLabel1.Links.Add(0, LinkLabel1.Text.Length, "mailto:support@vendor.example")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.Close()

        Catch ex As Exception

        End Try


    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The link data is passed to the system's default handler for that target.
            Dim psi As ProcessStartInfo = New ProcessStartInfo(e.Link.LinkData.ToString)
            Process.Start(psi)

        Catch ex As Exception

        End Try

    End Sub
End Class
