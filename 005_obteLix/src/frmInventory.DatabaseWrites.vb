' Writes the inventory form's edits back to the Advantage database: its component rows, its
' pictures, and the adding and deleting of inventory records. SaveInvComponents compares
' tbInventoryComponents with the in-memory _dtInvComponents table. It deletes stored rows that are
' gone, then updates or inserts each remaining row through ExecuteComponentSQL. SaveInvPictures
' does the same for tbInventoryPictures against the names in pictureInvList, re-encoding each
' displayed image as JPEG to compare it with the stored blob. Both read the item id from
' globalClass.sInvId and act only when their change flags are set, while AddInventory and
' DeleteInventory branch on globalClass.gCHECK_ONLINE.
Imports Advantage.Data.Provider
Imports System.IO
Imports System.Drawing.Image
Imports System.Drawing.Printing

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs only while bTABBOM_CLICK is set and clears it at the end, so a second call does nothing
    ''' until the flag is set again. Any exception stops the remaining rows and is shown in a single
    ''' message box; in that case the flag stays set.
    ''' </summary>
    Private Sub SaveInvComponents()
        Dim nInvId As Long
        Dim rowFound As DataRow
        Dim bExists, bResult As Boolean
        Dim nRow, nDbRow As Integer
        Dim sDate, sDescription, sSQL As String
        Dim sZero As String = "0"
        nRow = 0
        nDbRow = 0
        sDate = ""
        bResult = False
        bExists = False
        sSQL = ""
        Dim dsComponents As New DataSet
        sDescription = ""
        Try
            ' If globalClass.sInvId does not convert, the exception is swallowed and nInvId keeps
            ' its default of 0, so every query below then targets inventory_id 0.
            Try
                nInvId = CInt(globalClass.sInvId)
            Catch ex As Exception
            End Try
            If bTABBOM_CLICK Then
                sSQL = "SELECT * FROM tbInventoryComponents WHERE inventory_id = " & nInvId.ToString
                ' First pass loads every stored component row for this item. Rows.Find needs a
                ' primary key on _dtInvComponents, because each stored id is looked up as that
                ' key.
                bResult = globalClass.GetDataIntoDataSet(sSQL, "tbInvComponents", dsComponents, True)
                If bResult Then
                    For nDbRow = 0 To dsComponents.Tables(0).Rows.Count - 1
                        rowFound = _dtInvComponents.Rows.Find(dsComponents.Tables(0).Rows(nDbRow)("id"))
                        If rowFound Is Nothing Then
                            ' A stored row whose id no longer appears in the in-memory table is
                            ' deleted from the database.
                            sSQL = "DELETE FROM tbInventoryComponents WHERE id = " & dsComponents.Tables(0).Rows(nDbRow)("id").ToString
                            bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                        End If
                    Next
                    If Not rowFound Is Nothing Then
                        rowFound = Nothing
                    End If
                End If
                ' Second pass: each in-memory row is either updated or inserted. An InvCompId
                ' above 0 marks a row that already has a database id, and a successful SELECT on
                ' it sets bResult to choose UPDATE.
                For nRow = 0 To _dtInvComponents.Rows.Count - 1
                    If _dtInvComponents.Rows(nRow)("InvCompId") > 0 Then
                        sSQL = "SELECT * FROM tbInventoryComponents WHERE id = " & _dtInvComponents.Rows(nRow)("InvCompId").ToString
                        bResult = globalClass.GetDataIntoDataSet(sSQL, "tbInvComponents", dsComponents, True)
                    Else
                        ' Rows with InvCompId of 0 or less skip the lookup and go to the INSERT
                        ' branch.
                        bResult = False
                    End If
                    ' A missing or DBNull date is stamped with today's short date; either value is
                    ' passed through FormatDBDate before it is bound.
                    If _dtInvComponents.Rows(nRow)("Date") Is Nothing OrElse IsDBNull(_dtInvComponents.Rows(nRow)("Date")) Then
                        sDate = FormatDateTime(Now, DateFormat.ShortDate)
                    Else
                        sDate = FormatDateTime(CDate(_dtInvComponents.Rows(nRow)("Date")), DateFormat.ShortDate)
                    End If
                    ' CStr throws on a DBNull description, which ends the whole save through the
                    ' outer Catch.
                    sDescription = CStr(_dtInvComponents.Rows(nRow)("Description"))
                    If bResult Then
                        ' An update changes only cost, quantity and date; the stored component
                        ' link and description are kept.
                        sSQL = "UPDATE tbInventoryComponents SET purch_cost = :nCost, inv_quantity = :nQuantity, txn_date = :sTxnDate WHERE id = " & dsComponents.Tables(0).Rows(0)("id")
                        bResult = ExecuteComponentSQL(sSQL, New String() {"nCost", "nQuantity", "sTxnDate"}, New Object() {_dtInvComponents.Rows(nRow)("Cost"), _dtInvComponents.Rows(nRow)("Quantity"), frmMain.oGLOBAL_CLASS.FormatDBDate(sDate)})
                    Else
                        ' The insert stores the row's Id column as inv_component_id. The new
                        ' database id is not read back, so InvCompId in memory stays unchanged.
                        sSQL = "INSERT INTO tbInventoryComponents (inventory_id, inv_component_id, inv_description, purch_cost, inv_quantity, txn_date)  VALUES (:nInvId, :nCompId, :sDescription, :nCost, :nQuantity, :sTxnDate)"
                        bResult = ExecuteComponentSQL(sSQL, New String() {"nInvId", "nCompId", "sDescription", "nCost", "nQuantity", "sTxnDate"}, New Object() {nInvId, _dtInvComponents.Rows(nRow)("Id"), sDescription, _dtInvComponents.Rows(nRow)("Cost"), _dtInvComponents.Rows(nRow)("Quantity"), frmMain.oGLOBAL_CLASS.FormatDBDate(sDate)})
                    End If
                Next
                ' Clearing the flag marks the components as saved until the bill-of-materials tab
                ' sets it again.
                bTABBOM_CLICK = False
            End If
        Catch ex As Exception
            MessageBox.Show("Error saving one or more Components for inventory item# " & nInvId.ToString & " - " & ex.Message.ToString & ".  Please try again.", "Inventory - Error saving Components", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not dsComponents Is Nothing Then
                dsComponents = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterized statement on its own connection. Names and values are paired by
    ''' index, so arrValues needs at least as many entries as arrNames. Any failure is passed on
    ''' to the caller.
    ''' </summary>
    Private Function ExecuteComponentSQL(ByVal sSQL As String, ByVal arrNames() As String, ByVal arrValues() As Object) As Boolean
        Dim cnn As New AdsConnection(globalClass.gCONN)
        Dim cmd As New AdsCommand
        Dim nParam As Integer
        Try
            ' A timeout of 0 lets the statement run with no time limit.
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.Text
            cmd.Connection = cnn
            cmd.CommandText = sSQL
            ' Each parameter carries only a name and a value, so its type is inferred from the
            ' value. Names match the colon-prefixed markers in sSQL, without the colon.
            For nParam = 0 To arrNames.Length - 1
                Dim prm As New AdsParameter
                prm.ParameterName = arrNames(nParam)
                prm.Value = arrValues(nParam)
                cmd.Parameters.Add(prm)
            Next
            cnn.Open()
            cmd.ExecuteNonQuery()
            ' This is the only return path, so the function never returns False; failure always
            ' arrives as an exception.
            Return True
        Catch ex As Exception
            ' Rethrown so the caller's handler reports it; the Finally still closes the connection
            ' first.
            Throw
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Matches pictures by name, compared case-insensitively against the trimmed stored name. Runs
    ''' only when bPICTURE_CHANGES is true and bINV_MODE is not "LOAD". It walks the list by setting
    ''' SelectedIndex, which changes the selection and the picture controls as a side effect;
    ''' BeginUpdate and EndUpdate bracket this.
    ''' </summary>
    Private Sub SaveInvPictures()
        Dim nInvId As Long
        Dim arrImage() As Byte
        Dim bSaveOk, bDeletePicture, bError As Boolean
        Dim bChanged As Boolean = False
        bDeletePicture = False
        bSaveOk = False
        Dim bResult As Boolean
        Dim cnn As AdsConnection
        Dim dsPictures As DataSet
        Dim sError As String
        Dim nPictCount As Integer
        Dim nPictId As Long = 0
        Dim sSQL, sPictDescription, sPictName As String
        Dim sUpdatedDate As String = ""
        sSQL = ""
        dsPictures = New DataSet
        sError = ""
        ' A single connection serves every insert and update in the loop. It is opened for each
        ' statement and closed in each iteration's Finally.
        cnn = New AdsConnection(globalClass.gCONN)
        Try
            Dim nPict, nRow As Integer
            Dim ms As MemoryStream
            Dim cmd As AdsCommand
            Dim nAffected As Integer
            Dim prmInvId, prmPictName, prmUpdatedDate, prmPictDescription, prmImage As AdsParameter
            pictureInvList.BeginUpdate()
            bError = False
            Try
                ' As in the component save, a failed conversion leaves nInvId at 0.
                nInvId = CInt(globalClass.sInvId)
            Catch ex As Exception
            End Try
            If CBool(globalClass.bPICTURE_CHANGES) And Not globalClass.bINV_MODE = "LOAD" Then
                sSQL = "SELECT * FROM tbInventoryPictures where inventory_id = " & nInvId.ToString
                bResult = globalClass.GetDataIntoDataSet(sSQL, "tbInventoryPics", dsPictures, True)
                nPictCount = pictureInvList.Items.Count
                nPict = 0
                nRow = 0
                ' Delete pass: a stored row is deleted unless some list entry has the same name.
                ' Example: with stored names A and B and a list holding only A, the check for A
                ' exits early with False, while the check for B ends True.
                For nRow = 0 To dsPictures.Tables(0).Rows.Count - 1
                    bDeletePicture = False
                    For nPict = 0 To nPictCount - 1
                        pictureInvList.SelectedIndex = nPict
                        sPictName = pictureInvList.Text
                        If UCase(sPictName) = UCase(Trim(dsPictures.Tables(0).Rows(nRow)("picture_name").ToString)) Then
                            bDeletePicture = False
                            Exit For
                        End If
                        bDeletePicture = True
                    Next
                    ' With an empty list the inner loop never runs, so this branch forces the
                    ' delete and widens it to all of the item's pictures. Each later repeat of the
                    ' statement finds nothing left to remove.
                    If nPictCount = 0 And dsPictures.Tables(0).Rows.Count > 0 Then
                        bDeletePicture = True
                        sSQL = "DELETE FROM tbInventoryPictures where inventory_id = " & nInvId.ToString
                    Else
                        ' Single quotes in the name are doubled so the string literal stays valid
                        ' SQL.
                        sSQL = "DELETE FROM tbInventoryPictures where inventory_id = " & nInvId.ToString & " AND picture_name = '" & Replace(dsPictures.Tables(0).Rows(nRow)("picture_name").ToString, "'", "''") & "'"
                    End If
                    If bDeletePicture Then
                        bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    End If
                Next
                nPict = 0
                ' Save pass: each entry is selected, its description is read from
                ' pictureInvDescription, and sbGetInvPicture(False, nPict) loads its image into
                ' pictureInventory.
                For nPict = 0 To nPictCount - 1
                    bChanged = False
                    bSaveOk = False
                    nPictId = 0
                    pictureInvList.SelectedIndex = nPict
                    sPictName = pictureInvList.Text
                    sPictDescription = pictureInvDescription.Text
                    sbGetInvPicture(False, nPict)
                    Try
                        ms = New MemoryStream
                        ' Entries with no image are skipped entirely, so nothing is written for
                        ' them.
                        If Not pictureInventory.Image Is Nothing Then
                            ' The JPEG bytes are used both for the comparison with the stored blob
                            ' and as the value written to pic_image.
                            pictureInventory.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                            If Not ms Is Nothing Then
                                ' ReDim to Length-1 gives exactly Length bytes; for example, a
                                ' 5,000-byte stream gives indices 0 to 4999. Position is reset
                                ' because Save leaves it at the end of the stream.
                                ReDim arrImage(CInt(ms.Length - 1))
                                ms.Position = 0
                                ms.Read(arrImage, 0, CInt(ms.Length))
                            End If
                            nRow = 0
                            For nRow = 0 To dsPictures.Tables(0).Rows.Count - 1
                                If UCase(sPictName) = UCase(Trim(dsPictures.Tables(0).Rows(nRow)("picture_name").ToString)) Then
                                    If UCase(sPictDescription) = UCase(Trim(dsPictures.Tables(0).Rows(nRow)("description").ToString)) Then
                                        bChanged = False
                                        nPictId = 0
                                    Else
                                        bChanged = True
                                    End If
                                    ' With chkResendPictures checked, the byte comparison is
                                    ' skipped and the images count as different, which forces an
                                    ' update of every matched picture.
                                    If Not chkResendPictures.Checked Then
                                        bResult = ComparePictures(arrImage, CType(dsPictures.Tables(0).Rows(nRow)("pic_image"), Array))
                                    Else
                                        bResult = False
                                    End If
                                    If bResult AndAlso Not bChanged Then
                                        bChanged = False
                                        nPictId = 0
                                    Else
                                        bChanged = True
                                    End If
                                    ' nPictId ends nonzero only when the stored image or description
                                    ' differs or resend is checked.
                                    If bChanged Then
                                        nPictId = CLng(dsPictures.Tables(0).Rows(nRow)("id"))
                                    End If
                                    ' From here on, bChanged means the name was found in the
                                    ' database, so the insert branch is skipped even when nothing
                                    ' differs; nPictId alone decides whether an UPDATE runs.
                                    bChanged = True
                                    Exit For
                                Else
                                    ' A stored row that does not match resets the state. If no row
                                    ' matches, or there are no stored rows, bChanged stays False
                                    ' and the entry is inserted.
                                    bChanged = False
                                    nPictId = 0
                                End If
                            Next
                            ' Outcome: a found and changed picture is updated by id, a found and
                            ' unchanged picture is skipped because bSaveOk is False, and an
                            ' unfound picture is inserted.
                            If bChanged Then
                                sUpdatedDate = frmMain.oGLOBAL_CLASS.FormatDBDate(CStr(Now))
                                If nPictId > 0 Then
                                    sSQL = "UPDATE tbInventoryPictures SET inventory_id=:nInvId, picture_name=:sText_PictName,  last_updated=:sUpdatedDate,   [description]=:sText_PictDescription, pic_image=:BLOBData WHERE id = " & nPictId.ToString
                                    bSaveOk = True
                                Else
                                    bSaveOk = False
                                End If
                            Else
                                sSQL = "INSERT INTO tbInventoryPictures (inventory_id, picture_name, last_updated, [description], pic_image) VALUES (:nInvId, :sText_PictName, :sUpdatedDate, :sText_PictDescription, :BLOBData)"
                                bSaveOk = True
                            End If
                            If Len(nInvId) > 0 And bSaveOk Then
                                cmd = New AdsCommand
                                cmd.CommandTimeout = 0
                                cmd.CommandType = CommandType.Text
                                cmd.Connection = cnn
                                cmd.CommandText = sSQL
                                ' Parameters use explicit types and sizes: the name is 200
                                ' characters, the date 10, the description its current length and
                                ' the image its byte count.
                                prmInvId = New AdsParameter("nInvId", DbType.Int32, 0, ParameterDirection.Input, False, 0, 0, "inventory_id", DataRowVersion.Current, Nothing)
                                cmd.Parameters.Add(prmInvId)
                                cmd.Parameters("nInvId").Value = CInt(nInvId)
                                If Len(sPictName) = 0 Then
                                    sPictName = ""
                                End If
                                prmPictName = New AdsParameter("sText_PictName", DbType.String, 200, ParameterDirection.Input, False, 0, 0, "picture_name", DataRowVersion.Current, Nothing)
                                cmd.Parameters.Add(prmPictName)
                                cmd.Parameters("sText_PictName").Value = sPictName
                                If Len(sUpdatedDate) = 0 Then
                                    sUpdatedDate = frmMain.oGLOBAL_CLASS.FormatDBDate(CStr(Now))
                                End If
                                prmUpdatedDate = New AdsParameter("sUpdatedDate", DbType.String, 10, ParameterDirection.Input, False, 0, 0, "last_updated", DataRowVersion.Current, Nothing)
                                cmd.Parameters.Add(prmUpdatedDate)
                                cmd.Parameters("sUpdatedDate").Value = sUpdatedDate
                                If Len(sPictDescription) = 0 Then
                                    sPictDescription = ""
                                End If
                                prmPictDescription = New AdsParameter("sText_PictDescription", DbType.String, sPictDescription.Length, ParameterDirection.Input, True, 0, 0, "[description]", DataRowVersion.Current, Nothing)
                                cmd.Parameters.Add(prmPictDescription)
                                cmd.Parameters("sText_PictDescription").Value = sPictDescription
                                prmImage = New AdsParameter
                                ' Within this branch arrImage has just been filled, so BLOBData is
                                ' bound here.
                                If Not arrImage Is Nothing Then
                                    prmImage = New AdsParameter("BLOBData", DbType.Binary, arrImage.Length, ParameterDirection.Input, True, 0, 0, "pic_image", DataRowVersion.Current, Nothing)
                                    cmd.Parameters.Add(prmImage)
                                    cmd.Parameters("BLOBData").Value = arrImage
                                End If
                                nAffected = 0
                                cnn.Open()
                                nAffected = cmd.ExecuteNonQuery()
                                If Not cnn Is Nothing Then
                                    cnn.Close()
                                End If
                                If Not cmd Is Nothing Then
                                    cmd = Nothing
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' A failure on one picture is reported and the loop moves on to the next
                        ' entry.
                        bError = True
                        sError = ex.ToString
                        MessageBox.Show("Error saving one or more of the pictures for inventory item# " & nInvId.ToString & " - " & ex.Message.ToString & ".  " & vbCrLf & vbCrLf & "Please try again.", "Inventory - Error saving pictures [1]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Finally
                        cnn.Close()
                    End Try
                Next
                ' Resend is a one-time option and is unchecked after a full pass.
                If chkResendPictures.Checked Then
                    chkResendPictures.Checked = False
                End If
            End If
        Catch ex As Exception
            ' Failures outside a single picture's save, for example in the delete pass, end the
            ' whole method here.
            MessageBox.Show("Error saving one or more of the pictures for inventory item# " & nInvId.ToString & " - " & ex.Message.ToString & ".  Please try again.", "Inventory - Error saving pictures [2]", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not cnn Is Nothing Then
                cnn = Nothing
            End If
            If Not dsPictures Is Nothing Then
                dsPictures = Nothing
            End If
            ' EndUpdate always runs, matching the BeginUpdate call made before any work.
            pictureInvList.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Offline, CheckOfflineTable must return an empty message before a record can be added.
    ''' Online, the check is skipped. Exceptions here are shown to the user.
    ''' </summary>
    Public Sub AddInventory()
        Try
            Dim sMessage As String = ""
            If Not globalClass.gCHECK_ONLINE Then
                ' Offline mode asks whether tbInventory has room for another record; any returned
                ' text blocks the add and is shown to the user instead.
                sMessage = globalClass.CheckOfflineRecordSpace("tbInventory")
            End If
            If Len(sMessage) = 0 Then
                NewInventoryRecord()
            Else
                MessageBox.Show(sMessage, "Inventory: Adding data offline mode", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The cursor is reset because no new record is created on this path.
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            MessageBox.Show("Error adding a new inventory record - " & ex.Message.ToString & ".  Please try again.", "Inventory - Error adding record", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the item shown in txtInvId after confirmation; only a Yes answer continues, while No
    ''' and Cancel change nothing. bDELETE is True for the whole call and is reset in Finally
    ''' whatever happens.
    ''' </summary>
    Public Sub DeleteInventory()
        Dim bResult As Boolean
        Dim nInvId As Long
        Dim sSQL As String = ""
        bResult = False
        Try
            Dim nAnswer As Integer
            bDELETE = True
            With Me
                ' A non-numeric txtInvId throws here, before the prompt, and ends in the Catch
                ' warning about an invalid number.
                nInvId = CLng(.txtInvId.Text)
            End With
            nAnswer = MessageBox.Show("Would you like to Delete Inventory item selected?", "Delete Inventory Data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If nAnswer = DialogResult.Yes Then
                sSQL = "DELETE FROM tbInventory WHERE id = " & nInvId
                ' Offline, no row is deleted; the record is only marked with status "D" and
                ' flagged as changed.
                If Not globalClass.gCHECK_ONLINE Then
                    txtOfflineStatus.Text = "D"
                    dataInvHasChanges = True
                Else
                    bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    If bResult Then
                        RemoveInvRecord()
                        dataInvHasChanges = True
                        ' Example: deleting the last record turns "5 of 5" into "4 of 4", while
                        ' deleting at position 2 turns "2 of 5" into "2 of 4".
                        If nINVRecords_Current = nINVRecords_Total Then
                            nINVRecords_Current -= 1
                        End If
                        nINVRecords_Total -= 1
                        txtResults.Text = "Results: " & nINVRecords_Current & " of " & nINVRecords_Total
                        ' txtResults1 holds the same two counts as "current,total".
                        txtResults1.Text = nINVRecords_Current.ToString & "," & nINVRecords_Total.ToString
                    End If
                End If
                ' Runs after any Yes answer, online or offline, whether or not the delete
                ' succeeded, so the display is refreshed.
                DisplayInvRecord()
            End If
        Catch ex As Exception
            nInvId = 0
            MessageBox.Show("There is not a valid Inventory-Price Book number selected in order to delete.  Error description - " & ex.ToString, "Error deleting inventory", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bDELETE = False
        End Try
    End Sub

End Class
