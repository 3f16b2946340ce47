' Handles the picture-editing buttons and several lookups on the inventory form. The sharpen,
' rotate and flip handlers change the image shown in pictureInventory and set
' globalClass.bPICTURE_CHANGES so the picture counts as modified. Sharpen first stores a copy in
' undoImage, and undo puts that copy back along with the flag value saved in
' bPictureChangesBeforeSharpen. loadDetailsByTab runs when the main tab strip is clicked: it first
' saves or resets whichever tabs were flagged as visited, then loads data for the newly selected
' tab. The remaining handlers run inventory searches, retitle the document tab in the main window
' and spell check the details text.
Imports System.Data.SqlClient 'libraries used to connect to MS SQL
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds globalClass.bPICTURE_CHANGES as it was just before the last sharpen, so undo can
    ''' restore the pending-change state along with the image.
    ''' </summary>
    Private bPictureChangesBeforeSharpen As Boolean

    ''' <summary>
    ''' Sharpens the picture by pushing each inner pixel's channels away from the pixel diagonally
    ''' above-left, clamping to 0..255, and writing the result into a fresh copy that is already on
    ''' display while it is filled.
    ''' </summary>
    Private Sub pictSharpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictSharpen.Click
        Dim redValue As Integer
        Dim greenValue As Integer
        Dim blueValue As Integer
        Dim firstImage As Bitmap
        Dim nextImage As Bitmap
        Dim xOffset As Integer
        Dim yOffset As Integer
        Dim x, y As Integer
        Dim iNewId As Long
        Dim tmpImage As Bitmap
        Dim bm As Bitmap
        Dim y_filepath As String


        Try

            ' Converting the item id throws on empty or non-numeric text, which jumps to the outer
            ' Catch before the picture is touched.
            iNewId = CInt(Me.txtInvId.Text.ToString)

            ' Only one undo level is kept, so the previous copy is released before a new one is
            ' taken.
            If Not (undoImage Is Nothing) Then
                undoImage.Dispose()
            End If

            Try
                undoImage = New Bitmap(pictureInventory.Image)


            Catch ex As Exception


                ' If copying the displayed image fails, the file for the entry selected in
                ' pictureInvList is loaded from the image folder and used both as the displayed
                ' picture and as the undo copy.
                y_filepath = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & Me.pictureInvList.Items(Me.pictureInvList.SelectedIndex).ToString

                If System.IO.File.Exists(y_filepath) = True Then
                    tmpImage = New Bitmap(y_filepath)

                    'reload the original picture when this error arises
                    Me.pictureInventory.Image = tmpImage
                    undoImage = New Bitmap(tmpImage)

                    If Not (tmpImage Is Nothing) Then
                        tmpImage = Nothing
                    End If
                End If
            End Try


            pictUndo.Enabled = True
            ' Captured before the flag is set to True at the end, so undo can return it to its
            ' earlier value.
            bPictureChangesBeforeSharpen = globalClass.bPICTURE_CHANGES

            ' The displayed image is replaced by a new Bitmap copy and the old one is disposed;
            ' nextImage is the image that receives the sharpened pixels, so the user sees the
            ' change appear row by row.
            Dim prevImage As Image = pictureInventory.Image
            nextImage = New Bitmap(pictureInventory.Image)
            Me.pictureInventory.Image = nextImage
            prevImage.Dispose()

            ' bm is a second copy that is only read from, so every neighbour value comes from
            ' unsharpened data rather than from pixels already rewritten in nextImage.
            bm = New Bitmap(pictureInventory.Image) 'sets the image to the new bitmap image

            xOffset = 1
            yOffset = 1

            firstImage = bm


            'scan every pixel inside a one pixel border so that the
            'neighbouring pixel read is never outside the image.
            For y = xOffset To firstImage.Height - xOffset - 1

                For x = yOffset To firstImage.Width - yOffset - 1

                    'strengthen each channel by its difference to the pixel
                    'above and to the left
                    redValue = CInt(firstImage.GetPixel(x, y).R + 0.5 * (CInt(firstImage.GetPixel(x, y).R) - firstImage.GetPixel(x - xOffset, y - yOffset).R))
                    ' Worked example for green, weight 0.7: a value of 100 whose upper-left
                    ' neighbour is 80 gives 100 + 0.7 * 20 = 114, while red and blue use weight
                    ' 0.5, so the same values give 110 there.
                    greenValue = CInt(firstImage.GetPixel(x, y).G + 0.7 * (CInt(firstImage.GetPixel(x, y).G) - firstImage.GetPixel(x - xOffset, y - yOffset).G))
                    blueValue = CInt(firstImage.GetPixel(x, y).B + 0.5 * (CInt(firstImage.GetPixel(x, y).B) - firstImage.GetPixel(x - xOffset, y - yOffset).B))

                    'new way by using Math.Min() and Math.Max()
                    redValue = Math.Min(Math.Max(redValue, 0), 255)
                    ' Large differences leave the byte range, e.g. green 250 next to 20 gives 250
                    ' + 0.7 * 230 = 411, clamped to 255; a brighter neighbour pulls the value down
                    ' and can go below 0.
                    greenValue = Math.Min(Math.Max(greenValue, 0), 255)
                    blueValue = Math.Min(Math.Max(blueValue, 0), 255)

                    ' FromArgb with three arguments makes an opaque colour, so any transparency in
                    ' the source is dropped.
                    nextImage.SetPixel(x, y, Color.FromArgb(redValue, greenValue, blueValue))

                Next x

                ' Every tenth row the box is repainted and a progress percentage is drawn over it,
                ' since the pixel loop is slow.
                If y Mod 10 = 0 Then

                    Me.pictureInventory.Invalidate()
                    Me.pictureInventory.Refresh()

                    Dim g As Graphics
                    Dim f As New Font("Verdana", 12, FontStyle.Bold)
                    g = pictureInventory.CreateGraphics
                    ' The percentage divides by the height less the two border rows: on a
                    ' 102-pixel tall image, row 50 shows Int(100 * 50 / 100) = 50%.
                    g.DrawString("Now Processing... " & Int((100 * y) / (pictureInventory.Image.Height - 2)).ToString & "%", f, Brushes.White, 10, 25)
                    g.Dispose()
                    f.Dispose()
                End If

            Next y

            ' Only the read-only copy is disposed; nextImage stays as the displayed image.
            bm.Dispose()
            firstImage = Nothing

            pictureInventory.Refresh()

            globalClass.bPICTURE_CHANGES = True


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rotates the displayed image a quarter turn with both axes flipped, which equals a 270-degree
    ''' clockwise turn, the opposite direction to pictRotate2.
    ''' </summary>
    Private Sub pictRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictRotate.Click

        Dim iNewId As Long
        Dim nOldWidth As Integer

        Try
            ' As in the other editing handlers, a non-numeric item id ends the handler in the
            ' Catch before the image changes.
            iNewId = CInt(Me.txtInvId.Text.ToString)

            ' RotateFlip changes the Image object in place and undoImage is not updated, so undo
            ' still returns the image as it was before the last sharpen.
            Me.pictureInventory.Image.RotateFlip(RotateFlipType.Rotate90FlipXY)

            Me.pictureInventory.Invalidate()

            ' Swapping the box's width and height keeps its shape matching the turned image.
            nOldWidth = Me.pictureInventory.Width
            Me.pictureInventory.Width = Me.pictureInventory.Height
            Me.pictureInventory.Height = nOldWidth

            globalClass.bPICTURE_CHANGES = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rotates the displayed image 90 degrees clockwise and swaps the box dimensions the same way
    ''' as pictRotate.
    ''' </summary>
    Private Sub pictRotate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictRotate2.Click

        Dim iNewId As Long
        Dim nOldWidth As Integer

        Try
            iNewId = CInt(Me.txtInvId.Text.ToString)

            Me.pictureInventory.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Me.pictureInventory.Invalidate()

            nOldWidth = Me.pictureInventory.Width
            Me.pictureInventory.Width = Me.pictureInventory.Height
            Me.pictureInventory.Height = nOldWidth

            globalClass.bPICTURE_CHANGES = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the displayed image left to right in place and marks the picture changed.
    ''' </summary>
    Private Sub pictFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictFlip.Click

        Dim iNewId As Long

        Try
            iNewId = CInt(Me.txtInvId.Text.ToString)

            Me.pictureInventory.Image.RotateFlip(RotateFlipType.RotateNoneFlipX)

            Me.pictureInventory.Invalidate()
            globalClass.bPICTURE_CHANGES = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the displayed image top to bottom in place and marks the picture changed.
    ''' </summary>
    Private Sub pictFlip2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictFlip2.Click

        Dim iNewId As Long

        Try
            iNewId = CInt(Me.txtInvId.Text.ToString)

            Me.pictureInventory.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
            Me.pictureInventory.Invalidate()
            globalClass.bPICTURE_CHANGES = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Restores the copy taken by the last sharpen together with the change flag saved with it; the
    ''' button is disabled because the single stored copy can be used once.
    ''' </summary>
    Private Sub pictUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUndo.Click

        Dim bm As Bitmap
        Dim iNewId As Long

        Try
            iNewId = CInt(Me.txtInvId.Text.ToString)

            Me.pictUndo.Enabled = False

            If Not (bm Is Nothing) Then
                bm.Dispose()
            End If

            Me.pictureInventory.Image = bm

            ' undoImage is handed to the picture box and the field cleared, so the next sharpen
            ' does not dispose the image now on display.
            Me.pictureInventory.Image = undoImage
            undoImage = Nothing
            Me.pictureInventory.Refresh()

            ' Restoring the copy puts back the pending-change flag as it was before the sharpen.
            globalClass.bPICTURE_CHANGES = bPictureChangesBeforeSharpen


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the box to Normal size mode and reloads the item's picture through sbGetInvPicture.
    ''' </summary>
    Private Sub pictReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictReset.Click

        Try

            Me.pictureInventory.SizeMode = PictureBoxSizeMode.Normal

            Call sbGetInvPicture(False, 0)


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Saves the displayed image to a file chosen in a save dialog, in the format of the selected
    ''' filter entry.
    ''' </summary>
    Private Sub pictSaveToFile_Click(sender As System.Object, e As System.EventArgs) Handles pictSaveToFile.Click
        Dim SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
        Dim sfilename As String = ""


        Try

            SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()

            SaveFileDialog1.DefaultExt = "jpg"

            With SaveFileDialog1
                .Title = "SING: Inventory Picture - Save file"
                .AddExtension = True
                .Filter = "JPEG files (*.jpg)|*.jpg|GIF files (*.gif)|*.gif|BMP files (*.bmp)|*.bmp"
                .FilterIndex = 1

                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    If Len(.FileName) > 0 Then
                        sfilename = .FileName.ToString
                    End If

                    If Len(sfilename) > 0 Then

                        ' The format comes from FilterIndex, not the typed extension: 1 gives
                        ' JPEG, 2 GIF, 3 BMP, so a name ending in .gif saved with the first filter
                        ' still holds JPEG data.
                        Select Case .FilterIndex
                            Case 1
                                Me.pictureInventory.Image.Save(sfilename, Imaging.ImageFormat.Jpeg)

                            Case 2
                                Me.pictureInventory.Image.Save(sfilename, Imaging.ImageFormat.Gif)

                            Case 3
                                Me.pictureInventory.Image.Save(sfilename, Imaging.ImageFormat.Bmp)

                            Case Else
                                sfilename = ""

                        End Select

                        MessageBox.Show("Successfully saved image to file named, '" & sfilename.ToString & "'.", "Inventory Picture - Save file", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Else

                        MessageBox.Show("Problem saving image to file, '" & sfilename.ToString & "'." & vbCrLf & vbCrLf & "Please try again.", "Inventory Picture - Saving file problem", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If
            End With

        Catch ex As Exception
            ' Errors from writing the file are reported to the user instead of being ignored.
            MessageBox.Show(ex.Message.ToString, "Inventory Picture - Save error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If Not SaveFileDialog1 Is Nothing Then
                SaveFileDialog1 = Nothing
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Tab clicks are ignored while bLOAD is True.
    ''' </summary>
    Private Sub tabInvMain2_Click(sender As System.Object, e As System.EventArgs) Handles tabInvMain2.Click
        If bLOAD = False Then
            Call loadDetailsByTab()
        End If
    End Sub

    ''' <summary>
    ''' The bTAB*_CLICK flags record which tabs were opened earlier; each flagged tab is saved or
    ''' reset and its flag cleared first, then the branch for the selected tab loads its data and
    ''' sets its own flag.
    ''' </summary>
    Private Sub loadDetailsByTab()

        Dim iCtr As Integer = 0
        Dim sSQL As String = ""
        Dim dsData As DataSet
        Dim lngItemId As Long
        Dim bHistoryLoaded As Boolean

        dsData = New DataSet
        bHistoryLoaded = False

        Try

            Cursor.Current = Cursors.WaitCursor

            ' Id of the current bound tbInventory row, used by the history query.
            lngItemId = CLng(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current)

            If bTABPICTURES_CLICK Then
                Call resetPicturesTab()
                bTABPICTURES_CLICK = False
            End If

            If bTABUSERDEFINED_CLICK Then
                Call resetUserDefinedTab()
                bTABUSERDEFINED_CLICK = False
            End If

            If bTABBOM_CLICK Then
                Call SaveInvComponents()
                bTABBOM_CLICK = False
            End If

            ' A failure while committing expenses is ignored so the tab switch still goes ahead.
            If bTABCOSTS_CLICK Then
                Try
                    Call Expense_Commit_Data()
                Catch ex As Exception

                End Try
                bTABCOSTS_CLICK = False
            End If

            ' Tab names are compared in upper case, so the designer's casing of the names does not
            ' matter.
            If UCase(tabInvMain2.SelectedTab.Name) = "TABCOSTS2" Then

                Call SetExpenseGridStyle()
                Call loadCostsDetails()
                Call Expense_Total()
                ' CLng on the item number throws on empty or non-numeric text, which ends the load
                ' in the outer Catch.
                Call LoadInventoryUDFHash(CStr(CLng(txtItemNum.Text)), True)
                bTABCOSTS_CLICK = True

                ' Owner values are copied only when non-empty, so existing text in these boxes is
                ' not blanked.
                If Len(gOwnerId) > 0 Then
                    txtOwnerId2.Text = gOwnerId.ToString
                End If

                If Len(gOwner) > 0 Then
                    txtOwner2.Text = gOwner.ToString
                End If

                If Len(gOwnerSoldToId) > 0 Then
                    txtOwnerSoldToId2.Text = gOwnerSoldToId.ToString
                End If

                If Len(gOwnerSoldTo) > 0 Then
                    txtOwnerSoldTo2.Text = gOwnerSoldTo.ToString
                End If

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABSPECS2" Then

                Call LoadHtmlSpecification(CLng(txtItemNum.Text))
                bTABSPECS_CLICK = True

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABCOMPONENTS2" Then
                'components

                If Not (_dtInvComponents.Rows Is Nothing) AndAlso _dtInvComponents.Rows.Count > 0 Then
                    ' The components table is emptied before reloading so rows are not listed
                    ' twice.
                    _dtInvComponents.Rows.Clear()
                End If

                Call Me.addInventoryComponents(CStr(CLng(txtItemNum.Text)), 1, True)
                bTABBOM_CLICK = True

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABHISTORY2" Then

                iCtr = 0
                ' History rows are those whose quote belongs to this item; the LEFT JOIN keeps
                ' entries with no matching refHistory type, whose sType then shows as empty text.
                sSQL = "SELECT refHistory.sType, tbQuotes.client_id, tbClientHistory.employee_id, tbQuotes.quote_id, tbClientHistory.type_id, tbClientHistory.history_title, tbClientHistory.history_details, tbClientHistory.admin_datecreated " & _
                       " FROM tbClientHistory INNER JOIN tbQuotes " & _
                       " ON (tbClientHistory.quote_id = tbQuotes.quote_id) " & _
                       " LEFT JOIN refHistory ON (tbClientHistory.type_id = refHistory.id) " & _
                       " WHERE tbQuotes.inv_id IN (" & lngItemId.ToString & ")"

                bHistoryLoaded = globalClass.GetDataIntoDataSet(sSQL, "tbInvHistory", dsData, True)

                'added to show listview
                Dim lvwItem As ListViewItem


                lstInventoryHistory.Items.Clear()

                ' Each row becomes one list entry: type as the main text, then title, details,
                ' creation date and quote id as sub-items.
                For iCtr = 0 To dsData.Tables(0).Rows.Count - 1

                    lvwItem = New ListViewItem(dsData.Tables(0).Rows(iCtr).Item("sType").ToString, 0)

                    lvwItem.SubItems.Add(dsData.Tables(0).Rows(iCtr).Item("history_title").ToString)

                    lvwItem.SubItems.Add(dsData.Tables(0).Rows(iCtr).Item("history_details").ToString)

                    lvwItem.SubItems.Add(dsData.Tables(0).Rows(iCtr).Item("admin_datecreated").ToString)

                    With dsData.Tables
                        lvwItem.SubItems.Add(.Item(0).Rows(iCtr).Item("quote_id").ToString)
                    End With


                    lstInventoryHistory.Items.AddRange(New ListViewItem() {lvwItem})
                Next iCtr

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABUD2" Then
                'User defined

                bTABUSERDEFINED_CLICK = True
                Call LoadInventoryUDFHash(CStr(CLng(txtItemNum.Text)), False)

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABGENERAL2" Then
                'do nothing

            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABPICTURES2" Then

                Me.bTABPICTURES_CLICK = True
                Call loadPicturesTab()

            Else

                ' Every other tab except TABAP2 sets bTABCOSTS_CLICK, so leaving it later runs the
                ' expense commit.
                Select Case UCase(tabInvMain2.SelectedTab.Name)

                    Case "TABAP2"
                        'do nothing
                        Exit Sub

                    Case Else
                        Me.bTABCOSTS_CLICK = True

                End Select

            End If


        Catch ex As Exception

        Finally
            If Not dsData Is Nothing Then
                dsData = Nothing
            End If

            ' Exit Sub on TABAP2 still passes through this Finally, so the wait cursor is always
            ' cleared.
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Runs the category search with whatever text is in the category box.
    ''' </summary>
    Private Sub pictInvCatSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictInvCatSearch.Click

        Call showCatInList(cboCategory.Text.ToString)

    End Sub

    Private Sub pictItemNumFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictItemNumFind.Click


        ' The first argument selects the search kind, with 0 used for the item number box, 5 the
        ' old item number, 3 model, 1 description and 2 manufacturer; afterwards both number boxes
        ' are refilled from txtInvId and txtId_Old.
        Call Inventory_Search_Procedure(0, txtItemNum.Text)

        txtItemNum.Text = txtInvId.Text

        txtOldItemNum.Text = txtId_Old.Text

    End Sub

    Private Sub pictOldItemFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictOldItemFind.Click

        Call Inventory_Search_Procedure(5, txtOldItemNum.Text)

        txtItemNum.Text = txtInvId.Text

        txtOldItemNum.Text = txtId_Old.Text

    End Sub

    Private Sub pictModelFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictModelFind.Click

        Call Inventory_Search_Procedure(3, txtModel.Text)

    End Sub

    Private Sub pictDescripFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictDescripFind.Click

        Call Inventory_Search_Procedure(1, txtDescription.Text)

    End Sub

    Private Sub pictManufacturerFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictManufacturerFind.Click

        Call Inventory_Search_Procedure(2, txtManufacturer.Text)

    End Sub


    ''' <summary>
    ''' Pressing Enter in the box runs the same search as its find button.
    ''' </summary>
    Private Sub txtModel_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtModel.KeyDown

        If e.KeyValue = Keys.Enter Then

            Call Inventory_Search_Procedure(3, txtModel.Text)

        End If

    End Sub


    Private Sub txtManufacturer_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtManufacturer.KeyDown

        If e.KeyValue = Keys.Enter Then

            Call Inventory_Search_Procedure(2, txtManufacturer.Text)

        End If

    End Sub

    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDescription.KeyDown

        If e.KeyValue = Keys.Enter Then

            Call Inventory_Search_Procedure(1, txtDescription.Text)

        End If

    End Sub

    Private Sub txtItemNum_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtItemNum.KeyDown

        If e.KeyValue = Keys.Enter Then

            Call Inventory_Search_Procedure(0, txtItemNum.Text)

            txtItemNum.Text = txtInvId.Text

            txtOldItemNum.Text = txtId_Old.Text

        End If

    End Sub

    Private Sub txtOldItemNum_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtOldItemNum.KeyDown

        If e.KeyValue = Keys.Enter Then

            Call Inventory_Search_Procedure(5, txtOldItemNum.Text)

            txtItemNum.Text = txtInvId.Text

            txtOldItemNum.Text = txtId_Old.Text

        End If

    End Sub

    ''' <summary>
    ''' Retitles the active document tab in the main window after the item number and mirrors that
    ''' title on the status bar.
    ''' </summary>
    Private Sub txtItemNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNum.TextChanged

        Dim selectedTabGroup As Crownwood.DotNetMagic.Controls.TabControl
        Dim i As Integer 'used to keep track of the selected tab

        Try

            ' With no active leaf the group stays Nothing and the handler ends in the Catch
            ' without setting a title.
            If globalClass.frm_Main.TabbedGroups2.ActiveLeaf Is Nothing Then 'if there is no tab group opened

            Else
                selectedTabGroup = CType(globalClass.frm_Main.TabbedGroups2.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl) 'the tab control inside the active tab group
            End If

            If selectedTabGroup.SelectedIndex >= 0 Then ' if there is a tab selected
                i = selectedTabGroup.SelectedIndex ' get index from the currently selected tab page

                Dim sPrefix As String
                Dim sSuffix As String
                ' Example: item 1234 gives " Item # - 1234 "; in LISTED mode the text after the
                ' dash is sINV_LISTED instead, and an empty box falls back to the tab position, so
                ' the third tab reads " Item # - 3 ".
                Dim sFinal As String = " Item # - " & Trim(txtItemNum.Text) & " "

                If Len(Trim(txtItemNum.Text)) > 0 Then

                    If globalClass.bINV_MODE = "LISTED" Then
                        sPrefix = " Item # - "
                        sSuffix = Trim(globalClass.sINV_LISTED)
                        sFinal = sPrefix & sSuffix & " "
                    End If
                Else
                    sFinal = " Item # - " & CStr(i + 1) & " "
                End If

                globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(i).Title = sFinal

                globalClass.frm_Main.StatusBar1.Panels(0).Text = globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(i).Title

            End If

            selectedTabGroup = Nothing

        Catch ex As Exception

        End Try

    End Sub


    Private Sub pictInvSpellCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictInvSpellCheck.Click
        'spell check on details
        Try

            ' The wait cursor shows while the dictionary loads and the check runs, and Finally
            ' restores it.
            Cursor.Current = Cursors.WaitCursor

            'update new criteria
            C1Spell1.MainDictFile = System.Windows.Forms.Application.StartupPath.ToString & "\C1SP_AE.dct"

            ' The check runs over the details text box; BadWordCount afterwards gives the number
            ' of words reported.
            C1Spell1.CheckControl(Me.txtDetail)

            If C1Spell1.BadWordCount > 0 Then
                MessageBox.Show("Done spell checking. " & C1Spell1.BadWordCount & " typing errors reported.", "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Done spell checking. No spelling errors.", "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If


        Catch ex As Exception
            MessageBox.Show("Spell Check Error: " & ex.Message.ToString, "SING: Spell Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally

            Cursor.Current = Cursors.Default

        End Try


    End Sub


    ''' <summary>
    ''' Keeps txtId_Old in step with the old item number box and marks the record changed.
    ''' </summary>
    Private Sub txtOldItemNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOldItemNum.TextChanged

        Try
            txtId_Old.Text = txtOldItemNum.Text.ToString

        Catch ex As Exception

        Finally

            ' Set in Finally so the record is marked changed even if the copy fails, but not while
            ' the form is loading.
            If bLOAD = False Then
                dataInvHasChanges = True
            End If

        End Try

    End Sub



End Class
