Partial Class UrlPictureBox
    Inherits System.Windows.Forms.UserControl

    Private pictureBox1 As System.Windows.Forms.PictureBox

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UrlPictureBox))
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'pictureBox1
        '
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Bitmap)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(68, 70)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox1.TabIndex = 1
        Me.pictureBox1.TabStop = False
        '
        'UrlPictureBox
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pictureBox1})
        Me.Name = "UrlPictureBox"
        Me.Size = New System.Drawing.Size(68, 70)
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.UrlPictureBox_Load)
        Me.ResumeLayout(False)

    End Sub
End Class
