''' <summary>
''' Shows an image downloaded from a URL in pictureBox1, or a bordered cover label over the picture
''' box when nothing can be loaded. ImageUrl assignments made before UrlPictureBox_Load runs are
''' only stored; that handler loads the stored URL once and sets mLoadDone. After that, each
''' non-empty assignment reloads at once through InitializePhotoWell.
''' </summary>
Public Class UrlPictureBox
    Private mImageUrl As String = ""
    Private mLoadDone As Boolean = False

    Public Property ImageUrl() As String
        Get
            Return mImageUrl
        End Get
        Set(ByVal Value As String)
            mImageUrl = Value
            ' Empty or Nothing values set after load are stored but leave the current picture and
            ' cover unchanged.
            If mLoadDone AndAlso Not Value Is Nothing AndAlso Value.Length > 0 Then
                InitializePhotoWell(Me, pictureBox1, Value)
            End If
        End Set
    End Property

    Public Sub New()
        ' This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
    End Sub

    Public Overloads Shared Function DownloadImage(ByVal url As String) As System.Drawing.Image
        Dim image As System.Drawing.Image = Nothing
        ' Every exception is swallowed, so a failed request or undecodable data yields Nothing.
        Try

            Dim webrequest As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(url), System.Net.HttpWebRequest)
            Using response As System.Net.WebResponse = webrequest.GetResponse()
                Dim stream As System.IO.Stream = response.GetResponseStream()
                ' The image keeps reading from its stream, so it gets a copy that outlives the response.
                Dim memory As New System.IO.MemoryStream()
                stream.CopyTo(memory)
                ' Rewinds the copy so that FromStream reads from the first byte rather than from
                ' the end.
                memory.Position = 0
                image = System.Drawing.Image.FromStream(memory)
            End Using
        Catch e As System.Exception
        End Try

        Return image
    End Function

    Public Overloads Shared Sub InitializePhotoWell(ByVal parent As System.Windows.Forms.Control, ByVal pic As PictureBox, ByVal picUrl As String)

        If Not picUrl = "" Then
            pic.Image = DownloadImage(picUrl)
            If Not pic.Image Is Nothing Then
                pic.BorderStyle = BorderStyle.None
            End If
        Else
            pic.Image = Nothing
        End If

        ' Loops until no control with that name is left, disposing each one so that repeated loads
        ' do not stack covers.
        Do While parent.Controls.ContainsKey("label88")
            Dim oldCover As Control = parent.Controls("label88")
            parent.Controls.Remove(oldCover)
            oldCover.Dispose()
        Loop

        If pic.Image Is Nothing Then
            Dim lbl As Label

            ' Length acts as a Boolean here, so a non-empty URL that produced no image gets the
            ' invalid-URL text.
            If picUrl.Length Then
                lbl = CreatePhotoCover(pic, "Invalid photo URL")
            Else
                lbl = CreatePhotoCover(pic, "No stock photo available")
            End If

            parent.Controls.Add(lbl)

            'place label at Zorder of 0 so that the calling application can bring any other user control or dialog to front without
            'being blocked by the PhotoHolder (label)
            lbl.BringToFront()
        End If
    End Sub

    Public Overloads Shared Function CreatePhotoCover(ByVal toBeCovered As Control, ByVal text As String) As System.Windows.Forms.Label
        Dim label88 As New System.Windows.Forms.Label()
        '
        'label88
        '
        label88.Location = New System.Drawing.Point(0, 0)
        ' InitializePhotoWell looks for this name when it removes old covers, so the two must stay
        ' in step.
        label88.Name = "label88"
        label88.Size = New System.Drawing.Size(68, 68)
        label88.TabIndex = 0
        label88.Text = text
        label88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        label88.BorderStyle = BorderStyle.FixedSingle
        ' These replace the fixed 68 by 68 size and origin set above, so the cover matches the
        ' covered control's bounds.
        label88.Size = toBeCovered.Size
        label88.Location = toBeCovered.Location
        Return label88
    End Function

    Private Sub UrlPictureBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not mImageUrl Is Nothing Then
            InitializePhotoWell(Me, pictureBox1, mImageUrl)
        End If
        mLoadDone = True
    End Sub
End Class
