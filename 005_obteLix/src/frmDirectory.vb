''' <summary>
''' Shows a drive list and a directory list kept in step; choosing a drive repoints the directory
''' list, and both buttons only close the form.
''' </summary>
Public Class frmDirectory
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        Me.Close()
    End Sub

    Private Sub DriveListBox1_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DriveListBox1.SelectedValueChanged
        Try
            DirListBox1.Path = DriveListBox1.Drive
        Catch ex As System.IO.IOException
            ' The directory list keeps its old path when the new drive fails, so the drive list is
            ' set back from that path to make the two agree again.
            DriveListBox1.Drive = DirListBox1.Path
        End Try
    End Sub
End Class
