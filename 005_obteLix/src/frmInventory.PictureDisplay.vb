' Loads and shows the pictures of the inventory item the form is bound to, and titles the main
' window's active tab after that item. LoadInventoryPictures reads every picture row of the
' current item, fills the name list and the description combo in the same order, and writes each
' stored image to the image folder. Changing the list selection leads through
' sbShowSelectedPicture to sbDisplayInvPicture. That method shows a file from the image folder
' when one exists and otherwise reads the image bytes from the database, saving them as a file for
' next time. In its ADD mode it copies a chosen file into the folder and appends it to the lists.
' The methods share the two lists, which stay aligned by index, the picture box, origImage, the
' imgWidth and imgHeight sizes and globalClass.sInvId.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class frmInventory
	Inherits System.Windows.Forms.Form

#Region "Picture Box"

    ''' <summary>
    ''' Rebuilds both lists from the database, trying to keep the earlier selection. Any exception
    ''' ends the method through the empty outer Catch, leaving the lists filled only as far as the
    ''' loop got.
    ''' </summary>
    Public Sub LoadInventoryPictures()
        Dim bmpOld As Bitmap
        '************Initialize 2 dimensional array
        Dim Data_tbInventoryPictures(,) As String
        Dim ok As Boolean
        Dim dsPics As New DataSet
        Dim id As Long
        Dim x As Integer
        Dim b As String
        Dim a As String
        Dim sSql As String
        Dim sTable As String
        Dim s3 As String
        Dim sPictureName As String = ""
        Try
            Dim i As Integer
            Dim bits As Byte()
            Dim ms As MemoryStream

            ' A new or empty row has no id yet, so there is nothing to query and the current
            ' picture state is left as it is.
            If IsDBNull(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current) Then Exit Sub

            id = CLng(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current)

            ' The selection is read before the lists are cleared below. With nothing selected,
            ' SelectedItem is Nothing, Len gives 0 and x falls back to 0.
            If Len(pictureInvList.SelectedItem) > 0 Then
                x = pictureInvList.SelectedIndex
            Else
                x = 0
            End If

            '********************Re-load picture collection listbox
            pictureInvList.Items.Clear()
            pictureInvDescription.Items.Clear()
            pictureInvDescription.Text = ""
            If Not bmpOld Is Nothing Then
                bmpOld.Dispose()
            End If
            pictureInventory.Image = bmpOld
            If Not bmpOld Is Nothing Then
                bmpOld = Nothing
            End If

            ' GDI+ takes "/" on every system, where Mono's file functions alone also take "\".
            s3 = Replace(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString), "\", "/")

            '*******************Load Picture collection listbox
            sSql = "SELECT id, inventory_id, picture_name, picture_file, [description], pic_image " & _
                        "from tbInventoryPictures WHERE inventory_id = " & id.ToString & " ORDER BY picture_name"
            sTable = "tbInventoryPictures"

            ' The final True and the success flag are passed on. The loop reads Tables(0) whatever
            ' the result, and a failed read that leaves no table raises into the outer Catch.
            ok = globalClass.GetDataIntoDataSet(sSql, sTable, dsPics, True)

            '*********Populate 2-dimensional array with table data
            ReDim Data_tbInventoryPictures(dsPics.Tables(0).Rows.Count - 1, 2)
            For i = 0 To dsPics.Tables(0).Rows.Count - 1
                Data_tbInventoryPictures(i, 0) = dsPics.Tables(0).Rows(i).Item("picture_name").ToString
                a = Data_tbInventoryPictures(i, 0)

                Data_tbInventoryPictures(i, 1) = dsPics.Tables(0).Rows(i).Item("description").ToString
                b = Data_tbInventoryPictures(i, 1)

                Data_tbInventoryPictures(i, 2) = dsPics.Tables(0).Rows(i).Item("inventory_id").ToString

                pictureInvList.Items.Add(a)
                ' Adding the description in the same iteration keeps index i of the description
                ' combo on the same row as index i of the name list, which sbShowSelectedPicture
                ' relies on.
                pictureInvDescription.Items.Add(dsPics.Tables(0).Rows(i).Item("description").ToString)

                '**********Image file name is the picture id plus the file extension
                sPictureName = dsPics.Tables(0).Rows(i).Item("id").ToString
                ' The match ignores case, but the suffix is always the lowercase ".jpg" or ".gif".
                ' For example, id 57 with the name "Front.JPG" gives "57.jpg", and a name with
                ' neither extension gives just "57".
                If InStr(dsPics.Tables(0).Rows(i).Item("picture_name").ToString, ".jpg", CompareMethod.Text) > 0 Then
                    sPictureName = sPictureName & ".jpg"
                ElseIf InStr(dsPics.Tables(0).Rows(i).Item("picture_name").ToString, ".gif", CompareMethod.Text) > 0 Then
                    sPictureName = sPictureName & ".gif"
                End If

                ' The MemoryStream is left open because GDI+ reads from it for as long as the
                ' image lives. Each row overwrites the picture box, so after the loop it holds the
                ' last row's image until a selection shows another.
                bits = CType(dsPics.Tables(0).Rows(i).Item("pic_image"), Byte())
                ms = New MemoryStream(bits)
                pictureInventory.Image = Image.FromStream(ms)

                Try
                    ' The global sizes are copied on every row. A failure leaves the earlier
                    ' values in place.
                    imgWidth = globalClass.gQUOTEPICS_IncludeLargeImages_Width
                    imgHeight = globalClass.gQUOTEPICS_IncludeLargeImages_Height
                Catch ex As Exception

                End Try

                '****************Save the original image to the permanent image store if not there yet
                If InStr(sPictureName, ".jpg", CompareMethod.Text) > 0 Then
                    ' For the name "57.jpg" this checks and writes "57_ORIG.jpg" in the image
                    ' folder, so later displays can load the file instead of the database bytes.
                    ' An existing file is never overwritten.
                    If Not File.Exists(s3 & Replace(sPictureName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)) Then
                        pictureInventory.Image.Save(s3 & Replace(sPictureName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text), System.Drawing.Imaging.ImageFormat.Jpeg)
                    End If
                End If
                If InStr(sPictureName, ".gif", CompareMethod.Text) > 0 Then
                    If Not File.Exists(s3 & Replace(sPictureName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)) Then
                        pictureInventory.Image.Save(s3 & Replace(sPictureName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text), System.Drawing.Imaging.ImageFormat.Gif)
                    End If
                End If
            Next

            ' Setting SelectedIndex raises SelectedIndexChanged, which shows the picture. With 3
            ' items, x = 1 is kept, while x = 2 is not below Count - 1 = 2, so the selection goes
            ' to 0. A negative x also becomes 0.
            If dsPics.Tables(0).Rows.Count > 0 Then
                If x < 0 Then
                    Try
                        pictureInvList.SelectedIndex = 0
                    Catch ex As Exception

                    End Try
                ElseIf x < pictureInvList.Items.Count - 1 Then
                    Try
                        pictureInvList.SelectedIndex = x
                    Catch ex As Exception

                    End Try
                Else
                    Try
                        pictureInvList.SelectedIndex = 0
                    Catch ex As Exception

                    End Try
                    x = 0
                End If
            End If

        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Handles two modes chosen by sDirRoot, ignoring case and surrounding spaces. "ADD" treats
    ''' sPictureName as a source file path to copy in. "DISPLAY" treats it as a full image path, or
    ''' as an empty string that means the database lookup. Any other value changes only the sizes at
    ''' the end.
    ''' </summary>
    Private Sub sbDisplayInvPicture(ByVal sPictureName As String, ByVal sDirRoot As String, Optional ByVal nIndex As Integer = -1)
        Dim oldBitmap As Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim bitmap_orig As Bitmap
        Try
            Dim x As String '****File extension
            Dim sPic As String
            Dim s3 As String
            Dim s2 As String
            Dim fl As String '****full path + file name
            Dim bmp As Bitmap
            Dim ok As Boolean
            Dim ds As DataSet
            Dim n2 As Long
            Dim sSql As String
            Dim sTable As String
            Dim bits As Byte()
            Dim ms As MemoryStream

            If Not oldBitmap Is Nothing Then oldBitmap.Dispose()

            ' The nIndex argument is always replaced by the current list selection, with no
            ' selection mapped to 0.
            nIndex = Me.pictureInvList.SelectedIndex
            If nIndex = -1 Then
                nIndex = 0
            End If

            ' The id of the current inventory item is used as the file name prefix in ADD and as
            ' the numeric key of the query in DISPLAY.
            s3 = globalClass.sInvId
            '*****************************Check for 'ADD' or 'DISPLAY' mode
            Select Case Trim(UCase(sDirRoot))
                Case Is = "ADD"
                    fl = sPictureName
                    x = Strings.Right(sPictureName, 3)
                    ' Only the file name is kept from here on. For example, a path ending in
                    ' "\pics\front.jpg" becomes "front.jpg", while fl keeps the full source path
                    ' for the copy.
                    sPictureName = System.IO.Path.GetFileName(sPictureName)

                    '******************Set image path if filepath not set
                    If Len(Me.pictureInvFilePath.Text.ToString) = 0 Then
                        Me.pictureInvFilePath.Text = globalClass.gIMAGE_DEFAULT_PATH
                    End If

                    '************************Create image directory if it doesn't exist already
                    If Len(globalClass.gIMAGE_PATH.ToString) > 0 Then
                        If Not Directory.Exists(globalClass.gIMAGE_PATH.ToString) Then
                            Try
                                IO.Directory.CreateDirectory(globalClass.gIMAGE_PATH.ToString)
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    '...................................Store image file in permanent repository
                    s2 = s3 & "_" & sPictureName
                    ' The copy is named after the item and the source file with _ORIG before the
                    ' extension, so "front.jpg" of item 12 is stored as "12_front_ORIG.jpg".
                    If InStr(sPictureName, ".jpg", CompareMethod.Text) > 0 Then
                        s2 = Replace(s2.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)
                    End If
                    If InStr(sPictureName, ".gif", CompareMethod.Text) > 0 Then
                        s2 = Replace(s2.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)
                    End If

                    Try
                        ' An existing copy is deleted first, so the new source file replaces it.
                        ' DoEvents lets pending messages run between the delete and the copy.
                        If Not File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & s2) Then
                            FileCopy(fl, globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & s2)
                        Else
                            Try
                                Kill(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & s2)
                                Application.DoEvents()
                            Catch ex As Exception

                            End Try
                            FileCopy(fl, globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & s2)
                        End If
                    Catch ex As IOException

                    End Try

                    '********************Add picture to the picture collection listbox
                    pictureInvList.Items.Add(sPictureName)
                    pictureInvDescription.Items.Add("")
                    Try
                        ' Index 0 is selected, not the new entry. The Finally makes sure something
                        ' is shown when the box is empty, even if the selection raises an
                        ' exception or leaves the index unchanged, so that no change event fires.
                        pictureInvList.SelectedIndex = 0
                    Catch ex As Exception

                    Finally
                        If pictureInventory.Image Is Nothing Then
                            Call sbShowSelectedPicture()
                        End If
                    End Try

                Case Is = "DISPLAY"
                    ' A name already containing _ORIG is used as is, which is what
                    ' sbShowSelectedPicture passes. For others, "_ORIG" goes before every ".jpg"
                    ' or ".gif", ignoring case.
                    If InStr(sPictureName, "_ORIG", CompareMethod.Text) = 0 Then
                        If InStr(sPictureName, ".jpg", CompareMethod.Text) > 0 Then
                            sPictureName = Replace(sPictureName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(sPictureName, ".gif", CompareMethod.Text) > 0 Then
                            sPictureName = Replace(sPictureName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)
                        End If
                    End If

                    ' An empty name fails this test, which routes the call to the database branch.
                    If Len(sPictureName) > 0 And File.Exists(sPictureName) Then
                        bmp = New Bitmap(Replace(sPictureName, "\", "/"))
                        Me.pictureInventory.Image = bmp
                        If Not bmp Is Nothing Then
                            bmp = Nothing
                        End If
                    Else
                        ' CLng raises if the item id is not numeric, and the outer Catch then ends
                        ' the display without a change.
                        n2 = CLng(s3)
                        ds = New DataSet

                        If Not oldBitmap Is Nothing Then
                            oldBitmap.Dispose()
                        End If
                        pictureInventory.Image = oldBitmap

                        ' Apostrophes in the selected list name are doubled so they stay inside
                        ' the SQL string literal. The row is found by item id and picture name,
                        ' not by picture id.
                        sSql = "SELECT id, inventory_id, picture_name, picture_file, [description],  pic_image from tbInventoryPictures  WHERE inventory_id = " & n2.ToString & _
                                " AND picture_name = '" & Replace(CStr(pictureInvList.Items(nIndex)), "'", "''", 1, -1, CompareMethod.Text) & _
                                "' ORDER BY picture_name"
                        sTable = "tbInventoryPictures"

                        ok = globalClass.GetDataIntoDataSet(sSql, sTable, ds, True)
                        If Not ok Then
                            sPictureName = ""
                        Else
                            ' j is never assigned, so it stays 0 and the first matching row gives
                            ' the picture id and extension. An id of 57 with a .jpg name leads to
                            ' "57.jpg".
                            sPictureName = ds.Tables(0).Rows(j).Item("id").ToString
                            If InStr(ds.Tables(0).Rows(j).Item("picture_name").ToString, ".jpg", CompareMethod.Text) > 0 Then
                                sPictureName = sPictureName & ".jpg"
                            ElseIf InStr(ds.Tables(0).Rows(j).Item("picture_name").ToString, ".gif", CompareMethod.Text) > 0 Then
                                sPictureName = sPictureName & ".gif"
                            End If
                        End If

                        '********************Try to display the 'original' image if it exists
                        sPic = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & sPictureName.ToString
                        If InStr(sPic, ".jpg", CompareMethod.Text) > 0 Then
                            sPic = Replace(sPic.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)
                        End If
                        If InStr(sPic, ".gif", CompareMethod.Text) > 0 Then
                            sPic = Replace(sPic.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)
                        End If
                        ' A saved file wins over the database bytes. Exit Sub leaves before the
                        ' sizing step, so imgWidth and imgHeight keep their earlier values on this
                        ' path.
                        If File.Exists(sPic) Then
                            pictureInventory.Image = bitmap_orig
                            bitmap_orig = New Bitmap(Replace(sPic, "\", "/"))
                            pictureInventory.Image = bitmap_orig
                            If Not bitmap_orig Is Nothing Then
                                bitmap_orig = Nothing
                            End If
                            Exit Sub
                        End If

                        '********Original image control - Load picture box from byte coded data
                        If ds.Tables(0).Rows.Count > 0 Then
                            ' i is likewise 0 here. origImage is replaced by a separate Bitmap
                            ' copy of the image decoded from the bytes.
                            bits = CType(ds.Tables(0).Rows(i).Item("pic_image"), Byte())
                            ms = New System.IO.MemoryStream(bits)
                            pictureInventory.Image = Image.FromStream(ms)
                            If Not origImage Is Nothing Then
                                origImage.Dispose()
                            End If
                            origImage = New Bitmap(pictureInventory.Image)

                            '****original image does not exist then save original image to permanent image store
                            If InStr(sPictureName.ToString, ".jpg", CompareMethod.Text) > 0 Then
                                ' The bytes are written once as "<picture id>_ORIG" plus the
                                ' extension, so the next display of this picture takes the file
                                ' path above.
                                If Not File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & Replace(sPictureName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)) Then
                                    pictureInventory.Image.Save(Replace(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString), "\", "/") & Replace(sPictureName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text), System.Drawing.Imaging.ImageFormat.Jpeg)
                                End If
                            End If
                            If InStr(sPictureName.ToString, ".gif", CompareMethod.Text) > 0 Then
                                If Not File.Exists(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & Replace(sPictureName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)) Then
                                    pictureInventory.Image.Save(Replace(globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString), "\", "/") & Replace(sPictureName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text), System.Drawing.Imaging.ImageFormat.Gif)
                                End If
                            End If
                            If Not origImage Is Nothing Then
                                origImage = Nothing
                            End If
                        End If
                    End If
                Case Else
            End Select

            '********************Control the sizing of the picture to insure
            '********************adherence to webpage picture cell dimension
            Select Case Not pictureInventory.Image Is Nothing
                Case True
                    Try
                        imgWidth = globalClass.gQUOTEPICS_IncludeLargeImages_Width
                        imgHeight = globalClass.gQUOTEPICS_IncludeLargeImages_Height

                    Catch ex As Exception
                        imgWidth = 0
                        imgHeight = 0

                    End Try

                Case Else
                    imgWidth = 0
                    imgHeight = 0
            End Select

        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Disposing the previous origImage is attempted first. The display in Finally runs even when
    ''' that disposal throws.
    ''' </summary>
    Private Sub pictureInvList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureInvList.SelectedIndexChanged
        Try
            If Not origImage Is Nothing Then
                origImage.Dispose()

            End If

        Catch ex As Exception

        Finally
            Call sbShowSelectedPicture()

        End Try

    End Sub

    ''' <summary>
    ''' Shows the selected list item and keeps the description combo on the same index. The file
    ''' looked for is the item's copy (the inventory id, "_", the name), with _ORIG inserted only
    ''' before the first .jpg or .gif in the name. If that file exists it is
    ''' shown directly. Otherwise the empty name makes sbDisplayInvPicture look the picture up in
    ''' the database.
    ''' </summary>
    Private Sub sbShowSelectedPicture()
        Try
            Dim j As Integer
            Dim sItem As String
            j = Me.pictureInvList.Items.Count
            ' An empty list or no selection does nothing. This also covers the events raised while
            ' LoadInventoryPictures clears the list.
            If j > 0 AndAlso Me.pictureInvList.SelectedIndex >= 0 Then
                sItem = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & globalClass.sInvId & "_" & Me.pictureInvList.Items(Me.pictureInvList.SelectedIndex).ToString
                If InStr(sItem, ".jpg", CompareMethod.Text) > 0 Then
                    ' The count of 1 changes only the first match, so for "12_a.jpg.jpg" only the
                    ' first ".jpg" gains _ORIG.
                    sItem = Replace(sItem, ".jpg", "_ORIG.jpg", 1, 1, CompareMethod.Text)
                ElseIf InStr(sItem, ".gif", CompareMethod.Text) > 0 Then
                    sItem = Replace(sItem, ".gif", "_ORIG.gif", 1, 1, CompareMethod.Text)
                End If
                If File.Exists(sItem) Then
                    ' The path already contains _ORIG, so sbDisplayInvPicture loads it unchanged.
                    Call sbDisplayInvPicture(sItem, "DISPLAY", -1)
                Else
                    Call sbDisplayInvPicture("", "DISPLAY", -1)
                End If

                Me.pictureInvDescription.SelectedIndex = Me.pictureInvList.SelectedIndex
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same display path as sbShowSelectedPicture, but _ORIG is inserted before every
    ''' .jpg. The value e is passed through as the index, yet sbDisplayInvPicture always uses the
    ''' current selection instead.
    ''' </summary>
    Private Sub sbGetInvPicture(ByVal bDelete As Boolean, Optional ByVal e As Integer = 0)
        Try
            If Me.pictureInvList.Items.Count > 0 Then
                Dim sPath As String
                Dim sItem As String
                If Me.pictureInvList.SelectedIndex >= 0 Then
                    sPath = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & globalClass.sInvId & "_" & Me.pictureInvList.Items(Me.pictureInvList.SelectedIndex).ToString
                    ' With bDelete True, the id from txtInvId is appended to the path along with
                    ' ".jpg". CInt raises on non-numeric text, which the Catch absorbs. For
                    ' example, "…12_front.jpg" becomes "…12_front.jpg12.jpg", and both ".jpg" then
                    ' get _ORIG below.
                    If bDelete = True Then
                        Dim lInvId As Long = CInt(Me.txtInvId.Text.ToString)
                        sPath = sPath & lInvId.ToString & ".jpg"
                    End If
                    If InStr(sPath, ".jpg", CompareMethod.Text) > 0 Then
                        sItem = sPath.ToString
                        sPath = Replace(sItem, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)
                    End If
                    ' The .gif test runs after the .jpg one rather than instead of it, so a name
                    ' holding both extensions gets _ORIG before each.
                    If InStr(sPath, ".gif", CompareMethod.Text) > 0 Then
                        sPath = Replace(sPath.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)
                    End If
                    If File.Exists(sPath) Then
                        Call sbDisplayInvPicture(sPath, "DISPLAY", e)
                    Else
                        Call sbDisplayInvPicture("", "DISPLAY", e)
                    End If
                    pictureInvDescription.SelectedIndex = pictureInvList.SelectedIndex
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Titles the selected tab of the main window's active tab group after this item and copies
    ''' that title into the first status bar panel. It also records the tab's Tag as the active
    ''' inventory child number.
    ''' </summary>
    Private Sub sbSetInventoryTabTitle()
        Dim tabCtl As Crownwood.DotNetMagic.Controls.TabControl
        Try
            Dim nTab As Integer
            Dim sTitle As String
            If Not globalClass.frm_Main.TabbedGroups2.ActiveLeaf Is Nothing Then
                tabCtl = CType(globalClass.frm_Main.TabbedGroups2.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
                nTab = tabCtl.SelectedIndex
                ' The Tag of the selected tab must convert to an integer. Otherwise CInt raises
                ' and the Catch skips the rest of the titling.
                frmMain.nActiveInvChild = CInt(tabCtl.SelectedTab.Tag)
            Else
                ' With no active group the child counters are reset to 0. tabCtl then stays
                ' Nothing, so the access that follows raises into the empty Catch, and no title or
                ' status text is set.
                frmMain.nActiveInvChild = 0
                frmMain.childInvCounter = 0
            End If

            If tabCtl.SelectedIndex >= 0 Then
                nTab = tabCtl.SelectedIndex
                '**********Title the tab with the item number, or the tab position if there is none
                If Not txtItemNum.Text Is Nothing Then
                    ' For example, item number "A100" gives " Item # - A100 ". A blank number at
                    ' tab index 2 gives " Item # - 3 ", using the 1-based tab position.
                    sTitle = " Item # - " & Trim(txtItemNum.Text) & " "
                    If Len(Trim(txtItemNum.Text)) > 0 Then
                        globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(nTab).Title = sTitle
                    Else
                        sTitle = " Item # - " & CStr(nTab + 1) & " "
                        globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(nTab).Title = sTitle
                    End If
                End If
                ' The status bar always repeats the selected tab's current title, whether or not
                ' it was changed above.
                globalClass.frm_Main.StatusBar1.Panels(0).Text = globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(nTab).Title
            Else
                globalClass.frm_Main.StatusBar1.Panels(0).Text = ""
            End If
        Catch ex As Exception

        Finally
            If Not tabCtl Is Nothing Then
                tabCtl = Nothing
            End If
        End Try
    End Sub

End Class
