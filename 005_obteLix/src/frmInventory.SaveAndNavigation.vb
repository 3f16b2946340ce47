' Saves the inventory record shown on the form, moves the detail view between records, and adds or
' removes item pictures. SaveInventory checks the category, stamps the offline status and date,
' copies the HTML editor and combo texts into text boxes, ends the binding edit, and then either
' reports row errors or accepts the changes and resets the change flags. The four detail
' navigation methods mostly share one order of steps: copy the editor HTML into txtDetail, run
' CheckHtmlChanges, move the "tbInventory" binding position, refill the editor, and reload the
' related data and position display. The picture handlers set globalClass.bPICTURE_CHANGES, and
' pictAdd_Click also raises dataInvHasChanges; a successful save clears both. The editor's key
' handler sends PageUp and PageDown to the paging methods and Tab to the next control.
Imports System.IO

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    'Inventory change indicator

    Public Function SaveInventory() As Boolean

        ' myRow and data are declared outside the Try so the Finally block can clear them on every
        ' exit path, including the early returns.
        Dim myRow As DataRow
        Dim data As StringWriter

        'validation before saving goes here
        Try

            'save the changes to the dataset 
            If dataInvHasChanges Then

                ' This uses And, not AndAlso, so both sides are evaluated. A category is demanded
                ' only when bDELETE is not set. Returning here leaves dataInvHasChanges set, so
                ' the edits stay pending for another try.
                If cboCategory.SelectedValue Is Nothing And Not bDELETE Then

                    MessageBox.Show("Please select a Category to add an item to the Price/Book." & vbCrLf & vbCrLf & _
                                    "Please try again.", "Inventory - Add item before saving", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cboCategory.Select()
                    Return False

                End If

                'mark the record as modified while working offline; added and deleted ones keep their mark
                If Not globalClass.gCHECK_ONLINE AndAlso txtOfflineStatus.Text <> "A" AndAlso txtOfflineStatus.Text <> "D" Then

                    ' When online, the status field is not touched. Offline, a blank or "M" status
                    ' becomes "M".
                    txtOfflineStatus.Text = "M"

                End If

                'Save standard admin fields: Last Updated before edits

                txtInvLastUpdated.Text = FormatDateTime(Now, DateFormat.ShortDate)

                'Description info includes the long html based description

                'Save the additional Description info here
                Try

                    ' The HTML is copied before EndCurrentEdit below, so the text is in place when
                    ' the current edit is committed. If reading the editor throws, txtDetail keeps
                    ' its previous text.
                    txtDetail.Text = HtmlEditorControl_InvDetail.InnerHtml

                    ' Every single quote is doubled (start 1, count -1), so it's becomes it''s.
                    ' Because the text is read fresh from the editor on each save, repeated saves
                    ' do not double it again.
                    txtDetail.Text = Replace(txtDetail.Text, "'", "''", 1, -1, CompareMethod.Text)

                Catch exInvDetail As Exception

                    'Some error - nothing done here

                End Try

                'Save the Classification information here
                If cboCategory.Text Is Nothing = False Then

                    ' Each combo's display text is copied into its matching "2" text box. The Is
                    ' Nothing test only excludes a null Text, so an empty string is still copied.
                    txtInv_CatName2.Text = cboCategory.Text

                End If
                If cboCondition.Text Is Nothing = False Then

                    txtInv_Condition2.Text = cboCondition.Text

                End If
                If cboLocation.Text Is Nothing = False Then

                    txtInv_Location2.Text = cboLocation.Text

                End If
                If cboStatus.Text Is Nothing = False Then

                    txtInv_Status2.Text = cboStatus.Text

                End If
                If C1ap_cboChartOfAccounts.Text Is Nothing = False Then

                    txtInv_APType2.Text = C1ap_cboChartOfAccounts.Text

                End If

                'Save updates to records here

                BindingContext(Data_tbInventory11, "tbInventory").EndCurrentEdit()

                Me.pregSave()

                'Validate for Data Integrity - if this dataset has errors, show the errors

                If Data_tbInventory11.HasErrors() Then

                    data = New StringWriter
                    Dim rows() As DataRow

                    ' GetErrors returns only the rows of the first table that have errors set.
                    rows = Data_tbInventory11.Tables(0).GetErrors()

                    data.WriteLine("Your changes were not saved. " & _
                                   "Examine the individual records for detailed information. " & _
                                   "Errors occurred in the following records:" & vbCrLf)

                    For Each myRow In rows

                        ' Each report line reads "<id> - <RowError>". If the table has no "id"
                        ' column this throws, and the outer Catch turns that into a Save Failed
                        ' message and False.
                        data.Write(myRow.Item("id"))
                        data.Write(" - ")
                        data.WriteLine(myRow.RowError)

                    Next

                    Dim sMsg As String
                    sMsg = data.ToString

                    ' Show the error report

                    MessageBox.Show(sMsg, "Inventory Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Nothing was saved: the screen keeps its changes.
                    Return False

                Else

                    ' All rows are marked unchanged and the flag is cleared before
                    ' rInventoryModule is called with False. The navigation methods call the same
                    ' routine with True.
                    Data_tbInventory11.Tables(0).AcceptChanges()
                    dataInvHasChanges = False

                    'save inventory changes back to database
                    rInventoryModule(False)

                    Try

                        ' Any exception from CheckHtmlChanges is ignored, so the save still counts
                        ' as successful after the data was accepted.
                        Me.CheckHtmlChanges()

                    Catch exFirstTime As Exception
                    End Try

                    ' These flags are strings. The picture handlers set them to "True" through
                    ' CStr(True), and a successful save resets them to "False".
                    globalClass.bPICTURE_CHANGES = "False"
                    globalClass.bSPECS_CHANGES = "False"
                    globalClass.bCOMPONENTS_CHANGES = "False"

                    Dim nw As Form
                    ' The form returned by Notify is used only for a null check and then dropped.
                    nw = NotificationWindow1.Notify("Inventory-Price Book Updates" & Chr(13) & Chr(10) & _
                     "have been applied successfully.")
                    If nw Is Nothing = False Then
                        nw = Nothing
                    End If

                End If

            End If

            ' The picture list is reloaded even when nothing was changed.
            LoadInventoryPictures()

            ' return the user to the first picture of the item
            If pictureInvList.Items.Count > 0 Then

                Try
                    ' Any error from selecting the first picture is ignored.
                    pictureInvList.SelectedIndex = 0
                Catch exSelect As Exception
                End Try

            End If

            ' True is returned even when there was nothing to save. Only the category check, row
            ' errors and an exception return False.
            SaveInventory = True
            dataInvHasChanges = False

        Catch exSave As Exception

            'Some error in the save process - display the message and abort
            MessageBox.Show("Save Failed:" & vbCrLf & vbCrLf & exSave.ToString, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' exSave.ToString shows the exception type and stack trace, not only the message.
            Return False

        Finally

            ' Finally runs on every return, including the category, row-error and exception
            ' returns.
            If Not data Is Nothing Then
                data = Nothing
            End If
            If Not myRow Is Nothing Then
                myRow = Nothing
            End If

        End Try

    End Function

    Public Sub InvItemKeyTrigger(ByVal nItemTriggerKey As Integer)

    End Sub

    Public Sub InvTabKeyTrigger(ByVal nItemTriggerKey As Integer)

        ' have to test for specific triggers - Tab and next field control

        Try

            If nItemTriggerKey = Keys.Tab Then

                ' Arguments: forward, tabStopOnly False (controls with TabStop off are included),
                ' nested True, wrap False (stops at the last control instead of going back to the
                ' first).
                Me.SelectNextControl(Me.ActiveControl, True, False, True, False)

            End If

        Catch exSaveUpdate As Exception

            'Some error in moving to the next field - display the message
            MessageBox.Show("The application was not able to move Tab to the next field.  Please try again.", _
                            "Inventory - Tab next field", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Exit Sub still runs the Finally, so bINV_MODE is cleared on both the success and the
            ' error path.
            Exit Sub

        Finally

            'Blank out each time so that it only applies to the tb field item that needs it 
            ' and the sub-forms can depend on it
            globalClass.bINV_MODE = ""

        End Try

    End Sub

    ''' <summary>
    ''' The three Ifs are separate, but a key code matches at most one of them. Any error from the
    ''' paging methods or the focus move is swallowed.
    ''' </summary>
    Private Sub InvDetailKeyTrigger(ByVal nItemTriggerKey As Integer)

        ' have to test for specific triggers - PageUp, PageDown, Tab and next field control

        Try

            If nItemTriggerKey = Keys.PageUp Then ' User entered PageUp Key

                btnDetailPageUp()

            End If

            If nItemTriggerKey = Keys.PageDown Then ' User entered PageDown Key

                btnDetailPageDn()

            End If

            If nItemTriggerKey = Keys.Tab Then

                ' Same focus move as InvTabKeyTrigger, but without its error message and bINV_MODE
                ' reset.
                Me.SelectNextControl(Me.ActiveControl, True, False, True, False)

            End If

        Catch exSaveUpdate As Exception

            'nothing done here ignore and carry on

        End Try

    End Sub

    Private Sub InvDetail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HtmlEditorControl_InvDetail.KeyDown

        ' e.KeyValue is the integer key code that InvDetailKeyTrigger compares with Keys members.
        ' e.Handled is not set, so the editor still processes the key itself.
        InvDetailKeyTrigger(e.KeyValue)

    End Sub

    Private Sub btnDetailPageUp()

        Try
            ' The wait cursor is restored in Finally, even when a step throws.
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' The editor's HTML is captured while the record being left is still current, so
            ' CheckHtmlChanges runs before the position moves.
            txtDetail.Text = HtmlEditorControl_InvDetail.InnerHtml

            ' Count is read before the Is Nothing test. At Position 0 nothing moves, and from
            ' Position 3 the move goes to 2.
            If Me.BindingContext(Data_tbInventory11, "tbInventory").Count <> 0 AndAlso _
            Me.BindingContext(Data_tbInventory11, "tbInventory") Is Nothing = False AndAlso _
            Me.BindingContext(Data_tbInventory11, "tbInventory").Position > 0 Then

                Try
                    Me.CheckHtmlChanges()
                Catch exUpdate As Exception
                End Try

                ' The editor is refilled from txtDetail only after the move.
                Me.BindingContext(Data_tbInventory11, "tbInventory").Position -= 1

                If txtDetail.Text Is Nothing = False Then HtmlEditorControl_InvDetail.InnerHtml = txtDetail.Text

                'save inventory changes back to database
                rInventoryModule(True)
                ' The reload order is module, tab details, history page 1, components, then the
                ' position display. History and components take the new record's txtItemNum.
                loadDetailsByTab()
                ' CLng throws on an empty or non-numeric item number. The outer Catch swallows it,
                ' so UpdateRecordPosition, CmdStop_inv and NAVIGATION_SHOW_RECORD_NO are then skipped.
                LoadHistoryLog(CStr(CLng(txtItemNum.Text)), 1, False)
                LoadComponents(CLng(txtItemNum.Text))
                UpdateRecordPosition()

                ' NAVIGATION_SHOW_RECORD_NO gets -1 here and 1 when paging down, with an empty
                ' label in both cases.
                Me.CmdStop_inv(False)

                'move to a specified record number

                NAVIGATION_SHOW_RECORD_NO(-1, "")

            End If

        Catch ex As Exception

        Finally

            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Mirrors btnDetailPageUp, moving one record forward.
    ''' </summary>
    Private Sub btnDetailPageDn()


        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            txtDetail.Text = HtmlEditorControl_InvDetail.InnerHtml

            ' The upper bound is the table's Rows.Count - 1. With 10 rows, Position 9 is the last,
            ' so PageDown there does nothing.
            If Me.BindingContext(Data_tbInventory11, "tbInventory").Count <> 0 AndAlso _
            Me.BindingContext(Data_tbInventory11, "tbInventory") Is Nothing = False AndAlso _
            Me.BindingContext(Data_tbInventory11, "tbInventory").Position < Data_tbInventory11.Tables(0).Rows.Count - 1 Then

                Try
                    CheckHtmlChanges()
                Catch exUpdate As Exception
                End Try

                Me.BindingContext(Data_tbInventory11, "tbInventory").Position += 1

                If txtDetail.Text Is Nothing = False Then HtmlEditorControl_InvDetail.InnerHtml = txtDetail.Text

                'save inventory changes back to database
                rInventoryModule(True)
                loadDetailsByTab()
                LoadHistoryLog(CStr(CLng(txtItemNum.Text)), 1, False)
                LoadComponents(CLng(txtItemNum.Text))
                UpdateRecordPosition()

                CmdStop_inv(False)

                'move to a specified record number
                NAVIGATION_SHOW_RECORD_NO(1, "")

            End If

        Catch ex As Exception

        Finally

            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' There is no position check, so First on record 0 still reloads all the data for that record.
    ''' </summary>
    Private Sub btnDetailFirst()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            txtDetail.Text = HtmlEditorControl_InvDetail.InnerHtml

            If Me.BindingContext(Data_tbInventory11, "tbInventory").Count <> 0 AndAlso _
                Me.BindingContext(Data_tbInventory11, "tbInventory") Is Nothing = False Then

                Try
                    CheckHtmlChanges()
                Catch exUpdate As Exception
                End Try

                ' After this move, NAVIGATION_SHOW_RECORD_NO receives the "First" label, where the
                ' paging methods pass an empty one.
                Me.BindingContext(Data_tbInventory11, "tbInventory").Position = 0

                If txtDetail.Text Is Nothing = False Then HtmlEditorControl_InvDetail.InnerHtml = txtDetail.Text

                'save inventory changes back to database
                rInventoryModule(True)
                loadDetailsByTab()
                LoadHistoryLog(CStr(CLng(txtItemNum.Text)), 1, False)
                LoadComponents(CLng(txtItemNum.Text))
                UpdateRecordPosition()

                CmdStop_inv(False)
                'move to a specified record number
                NAVIGATION_SHOW_RECORD_NO(1, "First")

            End If

        Catch ex As Exception


        Finally

            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub btnDetailLast()

        'take the text from the detail and load to the html editor
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Unlike the other three methods, this one runs CheckHtmlChanges and refills the
            ' editor before the move, and it has no Count check.
            txtDetail.Text = HtmlEditorControl_InvDetail.InnerHtml

            Try
                CheckHtmlChanges()
            Catch exUpdate As Exception
            End Try

            If txtDetail.Text Is Nothing = False Then HtmlEditorControl_InvDetail.InnerHtml = txtDetail.Text

            ' make sure that the getting the last row in the dataset does not throw an error
            Try
                ' For an empty table this is -1. Any exception from the assignment is swallowed
                ' and the method carries on.
                Me.BindingContext(Data_tbInventory11, "tbInventory").Position = Data_tbInventory11.Tables(0).Rows.Count - 1
            Catch exLast As Exception
            End Try

            ' This uses And, so both flags are read. While bADD or bCOPY is set, the record data
            ' is not reloaded, but the position display, CmdStop_inv and the "Last" navigation
            ' still run.
            If bADD = False And bCOPY = False Then

                'save inventory changes back to database
                rInventoryModule(True)
                loadDetailsByTab()
                LoadHistoryLog(CStr(CLng(txtItemNum.Text)), 1, False)
                LoadComponents(CLng(txtItemNum.Text))

            End If

            UpdateRecordPosition()

            CmdStop_inv(False)

            'move to a specified record number
            NAVIGATION_SHOW_RECORD_NO(1, "Last")

        Catch ex As Exception


        Finally

            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub pictAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictAdd.Click

        Dim sFiles() As String
        Dim sFileName As String
        Dim bFolderExists As Boolean
        Dim i As Integer

        Try
            OpenFileDialog1.ShowReadOnly = False
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.Filter = "Image Files (*.BMP;*.JPG;*.GIF;*.TIF)|*.BMP;*.JPG;*.GIF;*.TIF"

            ' When gCONN_SERVER_TYPE_GLOBAL is "4", the start folder is a fixed root plus the
            ' Windows user name, or the root alone if building that throws. The path box then
            ' shows that folder.
            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then

                Try
                    OpenFileDialog1.InitialDirectory = "D:\SINGFiles\" & SystemInformation.UserName & "\"
                Catch exDir As Exception
                    OpenFileDialog1.InitialDirectory = "D:\SINGFiles\"
                End Try
                pictureInvFilePath.Text = OpenFileDialog1.InitialDirectory

            Else

                ' Otherwise the folder in the path box is reused if it exists (checked with a
                ' trailing backslash). If it does not, the default image path is used and shown
                ' instead.
                bFolderExists = globalClass.FilePathExists(pictureInvFilePath.Text.ToString & "\")
                If bFolderExists Then
                    OpenFileDialog1.InitialDirectory = pictureInvFilePath.Text.ToString
                Else
                    OpenFileDialog1.InitialDirectory = globalClass.gIMAGE_DEFAULT_PATH.ToString
                    pictureInvFilePath.Text = globalClass.gIMAGE_DEFAULT_PATH.ToString
                End If

            End If

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

                If OpenFileDialog1.FileNames.Length > 0 Then

                    ReDim Preserve sFiles(OpenFileDialog1.FileNames.Length - 1)
                    sFiles = OpenFileDialog1.FileNames

                    ' Each selected file is handled on its own, so one rejected name does not stop
                    ' the others.
                    For i = 0 To UBound(sFiles, 1)

                        sFileName = sFiles(i)

                        ' The whole path is measured. A length of 201 or more is rejected, and
                        ' exactly 200 passes.
                        If Len(sFileName) > 200 Then

                            MessageBox.Show("The following picture's file name must be less than 200 characters in length - " & vbCrLf & sFileName & _
                                            vbCrLf & vbCrLf & "Please rename the file and try again.", _
                                            "Inventory-Price Book: Adding pictures, file name too long", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Else

                            Dim bConvert As Boolean = False
                            Dim sJpgName As String = ""
                            Dim pictConvert As New PictureBox

                            bConvert = False
                            sJpgName = sFileName

                            'tif and bmp pictures are converted to jpg
                            If InStr(sJpgName, ".tif", CompareMethod.Text) > 0 Then
                                ' Only the first ".tif" or ".bmp" in the path is replaced,
                                ' ignoring case, and ".tif" is tested first. For example,
                                ' C:\Pics\Scan.BMP becomes C:\Pics\Scan.jpg, which is written next
                                ' to the source.
                                sJpgName = Replace(sJpgName, ".tif", ".jpg", 1, 1, CompareMethod.Text)
                                bConvert = True
                            ElseIf InStr(sJpgName, ".bmp", CompareMethod.Text) > 0 Then
                                sJpgName = Replace(sJpgName, ".bmp", ".jpg", 1, 1, CompareMethod.Text)
                                bConvert = True
                            End If

                            If bConvert Then

                                Try
                                    ' If loading or saving the image throws, sJpgName is emptied
                                    ' and the original TIF or BMP path is added instead.
                                    Dim bmpConvert As New Bitmap(sFileName)
                                    pictConvert.Image = bmpConvert
                                    pictConvert.Image.Save(sJpgName, System.Drawing.Imaging.ImageFormat.Jpeg)
                                    If Not bmpConvert Is Nothing Then
                                        bmpConvert = Nothing
                                    End If
                                    If Not pictConvert Is Nothing Then
                                        pictConvert = Nothing
                                    End If
                                Catch exConvert As Exception
                                    sJpgName = ""
                                End Try

                                If Len(sJpgName) > 0 Then
                                    sFileName = sJpgName
                                End If

                            End If

                            If Len(sFileName) > 0 Then
                                ' Each accepted file is passed to sbDisplayInvPicture with "ADD"
                                ' and -1.
                                sbDisplayInvPicture(sFileName, "ADD", -1)
                            Else
                                MessageBox.Show("Problem selecting picture(s) to add for Item." & vbCrLf & vbCrLf & _
                                                "Please try again or contact Support.", _
                                                "Inventory-Price Book: Adding pictures [1008]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If

                            ' This is set for every file that passed the length check, even when
                            ' the conversion fell back to the original.
                            globalClass.bPICTURE_CHANGES = CStr(True)

                        End If

                        globalClass.bINV_MODE = ""

                    Next

                    'remember the folder for the next pictures
                    Dim parentFolder As DirectoryInfo = Directory.GetParent(sFileName)
                    ' The parent of the last file handled becomes the default image path for the
                    ' next add, even if that file was rejected for length.
                    globalClass.gIMAGE_DEFAULT_PATH = parentFolder.FullName.ToString

                End If

                ' The change flag is raised only when the dialog was confirmed and the form is not
                ' loading.
                If bLOAD = False Then
                    dataInvHasChanges = True
                End If

            End If

        Catch ex As Exception

            MessageBox.Show("Problem selecting picture(s) to add for Item - " & ex.Message.ToString & _
                            vbCrLf & vbCrLf & "Please try again or contact Support.", _
                            "Inventory-Price Book: Adding pictures [1009]", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If bLOAD = False Then
                ' Outside form loading, a failure clears the change flag, including any mark set
                ' earlier.
                dataInvHasChanges = False
            End If

        End Try

    End Sub

    Private Sub pictDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictDelete.Click

        Dim imgRelease As Image
        Dim imgBlank As Image

        Try
            ' Without a selected picture the handler does nothing.
            If pictureInvList.SelectedIndex >= 0 Then

                Dim sFileName As String
                Dim sImagePath As String
                Dim nPictIndex As Integer = pictureInvList.SelectedIndex

                sFileName = pictureInvList.Items(pictureInvList.SelectedIndex).ToString
                ' Files are looked up in the image folder under a prefix of the item id and an
                ' underscore.
                sImagePath = globalClass.FilePathCheck(globalClass.gIMAGE_PATH.ToString) & globalClass.sInvId & "_"

                ' The list entry is removed before the file is checked, so a missing file still
                ' drops the picture from the list. Its description has the same index.
                pictureInvList.Items.RemoveAt(nPictIndex)
                Try
                    pictureInvDescription.Items.RemoveAt(nPictIndex)
                Catch exDescription As Exception
                End Try

                'the original picture file is kept with an _ORIG suffix
                If InStr(sFileName, ".jpg", CompareMethod.Text) > 0 Then
                    ' Deletion targets the item's _ORIG copy: Part.jpg becomes 12_Part_ORIG.jpg. The -1
                    ' count replaces every ".jpg" in the name.
                    sFileName = Replace(sFileName.ToString, ".jpg", "_ORIG.jpg", 1, -1, CompareMethod.Text)
                End If
                If InStr(sFileName, ".gif", CompareMethod.Text) > 0 Then
                    sFileName = Replace(sFileName.ToString, ".gif", "_ORIG.gif", 1, -1, CompareMethod.Text)
                End If

                ' Only this one path is checked and deleted. Names that are neither .jpg nor .gif
                ' are used unchanged.
                If File.Exists(sImagePath & sFileName) Then

                    'release the picture before deleting the file
                    Try
                        ' The picture box is cleared and the list deselected, with DoEvents
                        ' letting pending UI work run, before Kill removes the file.
                        If Not imgRelease Is Nothing Then
                            imgRelease.Dispose()
                        End If
                        pictureInventory.Image = imgRelease
                        If Not imgRelease Is Nothing Then
                            imgRelease = Nothing
                        End If
                        Try
                            pictureInvList.SelectedIndex = -1
                        Catch exIndex As Exception
                        End Try
                        Application.DoEvents()
                    Catch exRelease As Exception
                    End Try

                    Try
                        ' Kill errors, such as a file that is still open, are ignored. The list
                        ' entry is already gone by then.
                        Kill(sImagePath & sFileName)
                        Application.DoEvents()
                    Catch exKill As Exception
                    End Try

                End If

                ' Picture changes are flagged even if no file was found or deleted.
                globalClass.bPICTURE_CHANGES = CStr(True)
                globalClass.bINV_MODE = ""

                ' The first remaining picture is selected. With none left, the picture box is
                ' cleared.
                If pictureInvList.Items.Count > 0 Then
                    Try
                        pictureInvList.SelectedIndex = 0
                    Catch exSelect As Exception
                    End Try
                Else
                    If Not imgBlank Is Nothing Then
                        imgBlank.Dispose()
                    End If
                    pictureInventory.Image = imgBlank
                    If Not imgBlank Is Nothing Then
                        imgBlank = Nothing
                    End If
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub


End Class
