' Covers part of an admin settings form: choosing local and network folders for the database and
' copying database files into them, picking, showing and saving a quote template logo, and
' switching which lookup reference table is edited in a grid. Both folder buttons follow the same
' flow. They check the path in the text box, open a folder dialog, then copy the "*.a*" files from
' the previous folder to the chosen one unless gDB_NAME already exists there. A logo reaches the
' picture box through cmdQuoteBrowse_Click and LoadLogo, and Save_LogoImage later writes that
' picture both to refQuoteTemplate and to a jpg on disk. Switching lookups gets a query pair from
' Set_Dynamic_SQL, keyed by the combo's selected index, and hands it to the grid loading routines.
Imports System.Configuration
Imports Advantage.Data.Provider
Imports obteLix.globalClass
Imports System.Drawing.Imaging.ColorMatrix
Imports System.IO

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the local database folder and seeds it with database files. The folder shown before the
    ''' dialog is the copy source, and the folder picked in the dialog is the destination.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim PathExist As Boolean
        Dim objForm As New frmDirectory
        ' The cursor in effect on entry is kept here so the Finally can restore it on every exit
        ' path, including Exit Try and exceptions.
        Dim myCursor As Cursor = System.Windows.Forms.Cursor.Current
        Cursor.Current = Cursors.WaitCursor


        Try

            'Does the current directory path exist? 
            PathExist = FilePathExists(txtLocalPath.Text.ToString & "\")
            'No? Set it to 'C:\TEMP'
            If PathExist = False Then
                ' If the current text is not an existing folder, the dialog cannot open there, so
                ' both the dialog and the text box fall back to C:\TEMP. That fallback then also
                ' becomes the copy source.
                objForm.DirListBox1.Path = "C:\TEMP"
                txtLocalPath.Text = "C:\TEMP"
            Else
                'Yes? Then have it open the folder the user already selected before.
                objForm.DirListBox1.Path = txtLocalPath.Text.ToString
            End If

            'trim the trailing space before setting the path
            Dim LocalPath_Trimmed As String = Trim(txtLocalPath.Text)
            ' Captured before the dialog opens, so after the user picks a new folder this still
            ' holds the old one, and files are copied from it.
            LocalPath_Trimmed = FilePathCheck(LocalPath_Trimmed)

            ' The drive list is set from the directory path so the drive and folder lists open in
            ' agreement.
            objForm.DriveListBox1.Drive = objForm.DirListBox1.Path()

            'Show the directory dialog - user navigates to the selected folder
            objForm.ShowDialog()

            ' Whatever folder the dialog ends on becomes the new path, even if the user did not
            ' navigate anywhere.
            txtLocalPath.Text = objForm.DirListBox1.Path()

            Dim DBname As String = gDB_NAME
            Dim DestinationPath As String = FilePathCheck(txtLocalPath.Text)
            ' Only the single database file gDB_NAME is tested. If it is already at the
            ' destination, nothing is copied at all, even when other files are missing.
            Dim bDB_exists_AtDestination As Boolean = FilePathExists(DestinationPath & DBname, False)

            If bDB_exists_AtDestination = True Then
                ' Exit Try skips the copy but still runs the Finally, so the cursor is restored.
                Exit Try
            Else
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                'Copy all .adt .ad? files
                Dim intFileCounter As Integer = 0
                ' The pattern matches any extension starting with "a". For example "data.adt",
                ' "data.adi" and "data.adm" all match, while "data.txt" does not.
                Dim find() As String = Directory.GetFiles(LocalPath_Trimmed, "*.a*")
                Dim lngCounter As Integer
                ' When no file matches, UBound returns -1 and the loop body never runs.
                For lngCounter = 0 To UBound(find)
                    ' File.Copy does not overwrite. If any destination file already exists it
                    ' throws, the Catch shows it, and the later files are not copied.
                    File.Copy(find(lngCounter), DestinationPath & System.IO.Path.GetFileName(find(lngCounter)))
                Next lngCounter

                Application.DoEvents()
            End If

        Catch ex As Exception
            ' Any failure lands here, such as a missing source folder, an existing destination
            ' file or denied access. Files copied before the failure stay at the destination.
            MessageBox.Show("Problem copying the database files - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin - Local database path", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = myCursor
        End Try


    End Sub
    ''' <summary>
    ''' Same flow as Button1_Click, but for txtNetworkPath, with its own message title. A change to
    ''' one flow usually needs the same change in the other.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim PathExist As Boolean
        Dim objForm As New frmDirectory
        Dim myCursor As Cursor = System.Windows.Forms.Cursor.Current
        Cursor.Current = Cursors.WaitCursor


        Try

            'Does the current directory path exist? 
            Dim networkpath As String = Me.txtNetworkPath.Text.ToString & "\"
            ' The backslash is appended only for the existence test. The dialog path below uses
            ' the text as typed.
            PathExist = FilePathExists(networkpath)
            'No? Set it to 'C:\TEMP'
            If PathExist = False Then
                objForm.DirListBox1.Path = "C:\TEMP"
                txtNetworkPath.Text = "C:\TEMP"
            Else
                'Yes? Then have it open the folder the user already selected before.
                objForm.DirListBox1.Path = txtNetworkPath.Text.ToString
            End If

            'trim the trailing space before setting the path
            Dim LocalPath_Trimmed As String = Trim(txtNetworkPath.Text)
            ' Despite its name, this holds the previous network folder, which serves as the copy
            ' source after the dialog.
            LocalPath_Trimmed = FilePathCheck(LocalPath_Trimmed)

            objForm.DriveListBox1.Drive = objForm.DirListBox1.Path()

            'Show the directory dialog - user navigates to the selected folder
            objForm.ShowDialog()

            Me.txtNetworkPath.Text = objForm.DirListBox1.Path

            Dim DBname As String = gDB_NAME
            Dim DestinationPath As String = FilePathCheck(txtNetworkPath.Text)
            ' As with the local path, an existing gDB_NAME at the chosen folder means no files are
            ' copied.
            Dim bDB_exists_AtDestination As Boolean = FilePathExists(DestinationPath & DBname, False)

            If bDB_exists_AtDestination = True Then
                Exit Try
            Else
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                'Copy all .adt .ad? files
                Dim intFileCounter As Integer = 0

                Dim find() As String = Directory.GetFiles(LocalPath_Trimmed, "*.a*")
                Dim lngCounter As Integer
                For lngCounter = 0 To UBound(find)
                    ' Destination names are built by appending each file name directly to the
                    ' FilePathCheck result.
                    File.Copy(find(lngCounter), DestinationPath & System.IO.Path.GetFileName(find(lngCounter)))
                Next lngCounter

                Application.DoEvents()
            End If

        Catch ex As Exception
            MessageBox.Show("Problem copying the database files - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin - Network database path", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = myCursor
        End Try

    End Sub

    ''' <summary>
    ''' Marks the lookup data as changed on any column change event. It does not compare the old and
    ''' new values.
    ''' </summary>
    Protected Sub dsGrid_ColumnChanging(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        dataSetHasChanges = True
    End Sub
    Private Sub cmdQuoteBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuoteBrowse.Click
        Try

            OpenFileDialog1.ShowReadOnly = False
            With OpenFileDialog1
                .Multiselect = False
                ' The filter limits the dialog to BMP, JPG, GIF and TIF files. Multiselect is off,
                ' so at most one file comes back.
                .Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.TIF)|*.BMP;*.JPG;*.GIF;*.TIF"

                ' For server type "4", the dialog starts in a per-user folder under D:\SINGFiles.
                ' If building that path throws, it falls back to the shared D:\SINGFiles folder.
                If gCONN_SERVER_TYPE_GLOBAL = "4" Then

                    Try
                        .InitialDirectory = "D:\SINGFiles\" & SystemInformation.UserName & "\"
                    Catch ex As Exception
                        .InitialDirectory = "D:\SINGFiles\"
                    End Try

                End If

                If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If .FileNames.Length > 0 Then
                        Dim sImageLocations() As String
                        ' With Multiselect off, FileNames holds one path. The ReDim size is
                        ' replaced by the assignment on the next line anyway.
                        ReDim Preserve sImageLocations(.FileNames.Length - 1)
                        sImageLocations = .FileNames

                        Dim k As Integer
                        For k = 0 To UBound(sImageLocations)

                            Dim sImage As String = sImageLocations(k)

                            ' A non-empty path makes LoadLogo load the file itself and skip the
                            ' database.
                            Call LoadLogo(sImage, "DISPLAY")

                        Next k
                    End If
                End If
            End With

        Catch ex As Exception
        Finally
            ' This runs on Cancel too, so the size boxes show the dimensions of whatever image the
            ' picture box holds, whether newly chosen or already present.
            If Me.pictQuoteLogo.Image IsNot Nothing Then
                Me.txtLogo_Width.Text = Me.pictQuoteLogo.Image.Width
                Me.txtLogo_Height.Text = Me.pictQuoteLogo.Image.Height
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Puts a logo in pictQuoteLogo. A non-empty vLogo loads that file. An empty vLogo reads
    ''' pictLogo for the template selected in cboQuoteTemplate from refQuoteTemplate, and clears the
    ''' picture when no row or no image data is found.
    ''' </summary>
    Private Sub LoadLogo(ByVal vLogo As String, ByVal sOption_DISPLAY As String)
        Try
            Dim Logo_BitMap As Bitmap
            If (Logo_BitMap Is Nothing) = False Then
                Logo_BitMap.Dispose()
            End If

            If Len(vLogo) > 0 Then
                ' A Bitmap built from a file path keeps that file open for as long as the bitmap
                ' is alive.
                Logo_BitMap = New Bitmap(vLogo)

                Me.pictQuoteLogo.Image = Logo_BitMap
                Exit Sub
            End If

            Dim dsQuoteLogo As DataSet = New DataSet

            Dim bllLogoImage As New globalClass
            Dim img_arr As System.IO.MemoryStream

            If Not Logo_BitMap Is Nothing Then
                Logo_BitMap.Dispose()
            End If

            ' The picture box is cleared before the query, so a failed or empty lookup leaves no
            ' stale logo on screen.
            Me.pictQuoteLogo.Image = Logo_BitMap

            ' The template id comes from the combo's SelectedValue. If nothing is selected,
            ' ToString throws and the Catch shows the message.
            Dim asSQL As String = "SELECT pictLogo from refQuoteTemplate " & _
            " WHERE ID = " & Me.cboQuoteTemplate.SelectedValue.ToString()
            Dim asTableName As String = "refQuoteTemplateLogo"
            Dim bSuccess As Boolean

            ' The outcome is judged from Tables(0) rather than from bSuccess. If no table was
            ' filled, indexing Tables(0) throws and the Catch reports it.
            bSuccess = bllLogoImage.GetDataIntoDataSet(asSQL, asTableName, dsQuoteLogo, True)

            If dsQuoteLogo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsQuoteLogo.Tables(0).Rows(0)("pictLogo")) Then
                    Dim btQuoteLogo As Byte() = CType(dsQuoteLogo.Tables(0).Rows(0)("pictLogo"), Byte())
                    ' The stream is left open because Image.FromStream needs its stream to stay
                    ' open for as long as the image is used.
                    img_arr = New MemoryStream(btQuoteLogo)
                    Me.pictQuoteLogo.Image = Image.FromStream(img_arr)
                Else
                    ' no image buffer in the database
                    Me.pictQuoteLogo.Image = Nothing
                    Exit Sub
                End If
            Else
                'no row exists for this id
                Me.pictQuoteLogo.Image = Nothing
                Exit Sub
            End If
            Exit Sub

        Catch dbEx As Exception
            ' Every failure in this method, from a bad file path to a database error, is reported
            ' with the same message and leaves the method.
            MessageBox.Show("The default logo image is not being loaded.  Please contact your systems administrator - " & dbEx.Message.ToString, "Admin Settings: Cannot load logo image", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the picture box image to nWidth by nHeight and stores it as JPEG in two places. It
    ''' first updates pictLogo for the selected template through AdsConnection2, then writes
    ''' csuitelogo.jpg, keeping the previous copy as csuitelogo.bak1.jpg.
    ''' </summary>
    Private Sub Save_LogoImage(ByVal nWidth As Integer, ByVal nHeight As Integer)
        Dim sSQL As String = ""
        Dim x As Integer = 0
        ' fWidth and fHeight stay zero and are passed to ResizeImage as its first size pair. The
        ' requested size is nWidth and nHeight.
        Dim fWidth As Single = 0
        Dim fHeight As Single = 0

        Dim stream As New System.IO.MemoryStream
        Try
            ' Scale the image to the requested size
            Me.pictQuoteLogo.Image = ResizeImage(CType(Me.pictQuoteLogo.Image, Bitmap), CInt(fWidth), CInt(fHeight), nWidth, nHeight)

            'Saves the image via a memory stream and saves the buffer
            '  into the database
            Me.pictQuoteLogo.Image.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg)

            ' The array covers the whole encoded stream. A 20,000-byte JPEG gives indices 0
            ' through 19,999.
            Dim pictLogo_Data(0 To stream.Length - 1) As Byte

            ' Saving leaves the stream position at the end, so without this rewind Read would
            ' return no bytes.
            stream.Position = 0
            stream.Read(pictLogo_Data, 0, stream.Length)

            sSQL = "UPDATE refQuoteTemplate SET pictLogo = :BLOBData" & _
            " WHERE ID = :TemplateID"

            Dim cmd As AdsCommand = New AdsCommand(sSQL, Me.AdsConnection2)
            ' The binary parameter is sized to the encoded byte count and bound to the pictLogo
            ' column.
            Dim p1 As AdsParameter = New AdsParameter("BLOBData", DbType.Binary, pictLogo_Data.Length, ParameterDirection.Input, True, 0, 0, "pictLogo", DataRowVersion.Current, Nothing)
            cmd.Parameters.Add(p1)
            cmd.Parameters("BLOBData").Value = pictLogo_Data
            Dim pTemplateID As AdsParameter = New AdsParameter
            pTemplateID.ParameterName = "TemplateID"
            ' The template id is passed as a parameter taken from the combo's current selection.
            ' If no row has that id, the update changes nothing.
            pTemplateID.Value = Me.cboQuoteTemplate.SelectedValue
            cmd.Parameters.Add(pTemplateID)
            ' The connection is opened only here and is closed in the Finally whether or not the
            ' update succeeds.
            Me.AdsConnection2.Open()
            x = cmd.ExecuteNonQuery()

            Dim sAppStartUpPath As String = ""

            ' For server type "4", the local logo copy goes to the user's folder under
            ' D:\SINGFiles. Otherwise it goes next to the application.
            If gCONN_SERVER_TYPE_GLOBAL = "4" Then
                'individual user directory SINGFiles/username
                sAppStartUpPath = FilePathCheck("D:\SINGFiles\" & SystemInformation.UserName)
            Else
                'copy the logo to startup path of application
                sAppStartUpPath = FilePathCheck(Application.StartupPath)
            End If

            'copy existing logo to a older version jpg file, then save the newly selected logo to csuitelogo.jpg also.
            If File.Exists(sAppStartUpPath & "csuitelogo.jpg") Then
                'if there is an older version of this file, clean it up first
                If File.Exists(sAppStartUpPath & "csuitelogo.bak1.jpg") Then
                    Try
                        ' A failed delete is ignored so the new logo can still be saved.
                        Kill(sAppStartUpPath & "csuitelogo.bak1.jpg")          'clean the trash...
                    Catch ex As Exception
                    End Try
                End If
                Try
                    ' File.Copy does not overwrite. If the old backup could not be deleted, this
                    ' copy throws, the error is ignored, and the old backup stays.
                    File.Copy(sAppStartUpPath & "csuitelogo.jpg", sAppStartUpPath & "csuitelogo.bak1.jpg")
                Catch ex As Exception
                End Try
            End If


            ' The database row was already updated above, so if this write fails, the Catch
            ' reports an error while the database already holds the new logo.
            Me.pictQuoteLogo.Image.Save(sAppStartUpPath & "csuitelogo.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

            If (cmd Is Nothing) = False Then
                cmd = Nothing
            End If

        Catch ex As Exception
            ' Without a logo (none chosen) there is nothing to save, and nothing is said.
            If Not Me.pictQuoteLogo.Image Is Nothing Then
                MessageBox.Show("Problem saving the logo image - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin Settings: Save logo image", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Finally
            If (stream Is Nothing) = False Then
                stream = Nothing
            End If
            ' Close runs on every path through the Try, including when Open was never reached.
            If (AdsConnection2 Is Nothing) = False Then
                Me.AdsConnection2.Close()
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Switching the lookup table first offers to save pending grid edits. It then loads the chosen
    ''' table into the grid and sets its column display, or warns when the selection has no table.
    ''' </summary>
    Private Sub cboLookup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLookup.SelectedValueChanged
        Dim bUserWantsToSaveData As Boolean = False
        Dim bHasChanges As Boolean = False

        Dim _sSQL As String
        Dim _sCommandText As String
        Dim bSuccess As Boolean

        _sSQL = ""
        _sCommandText = ""
        Dim dsChanges As DataSet = New DataSet
        ' GetChanges returns Nothing when no rows were added, changed or deleted, so the prompt
        ' appears only when edits are pending.
        dsChanges = dsLookup.GetChanges()

        ' Both helper combos are hidden on every switch, and setListColumnDisplay runs afterwards.
        Me.MyCombo.Visible = False
        Me.MyCombo2.Visible = False

        If dsChanges Is Nothing = False Then
            Dim retval As Integer = MessageBox.Show("Would you like to apply changes made to the Lookup reference data?", "Admin - Lookup Data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' MessageBox.Show returns a DialogResult, and Yes equals vbYes (6). No and Cancel are
            ' both treated as declining, and neither restores the previous combo selection.
            If retval = vbYes Then
                Call SaveGridTableLookup()         'do the save
            Else
                bHasChanges = True
            End If
        End If

        ' The item text is kept only for the warning message below.
        sLookup_itemText = Me.cboLookup.SelectedItem.ToString

        ' The list position, not a value, becomes the key for Set_Dynamic_SQL. Selecting the third
        ' item gives "2", which maps to refNamePrefix.
        sLookup_itemValue = Me.cboLookup.SelectedIndex.ToString

        bSuccess = Set_Dynamic_SQL(sLookup_itemValue, _sSQL, _sCommandText)

        ' When the user declined to save, populateGridTableLookup runs even if no table matched, and it then
        ' receives the empty SQL strings.
        If bSuccess = True Or bHasChanges = True Then

            'Open Sql Statement and load based on the selected index value in the lookup combobox object 
            Call populateGridTableLookup(_sSQL, _sCommandText)

            'Trigger the loading of the grid
            Call setListColumnDisplay(CInt(sLookup_itemValue))

        Else
            ' The warning names the table by its display text, since only that identifies the
            ' choice to the user.
            Dim sErrorMessage As String = "Error retrieving data for reference table - "
            Dim sItemText As String = sLookup_itemText
            MessageBox.Show(sErrorMessage & sItemText, "Admin Settings: Error maintaining Lookup data", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        dsChanges = Nothing

    End Sub

    ''' <summary>
    ''' Maps a lookup combo position, as a string "0" to "21", to two SELECT statements for one
    ''' reference table. _sSql carries bracketed display aliases that become grid column headers,
    ''' while _sCommandText names the raw columns. It returns True for those 22 keys and False
    ''' otherwise.
    ''' </summary>
    Private Function Set_Dynamic_SQL(ByVal sLookupValue As String, ByRef _sSql As String, ByRef _sCommandText As String) As Boolean
        Dim bHasRecordset As Boolean = True

        ' The case keys must stay in the same order as the items in cboLookup, because the caller
        ' passes SelectedIndex and reuses the same number for setListColumnDisplay.
        Select Case sLookupValue

            Case "0"    'refCustCategory

                _sSql = "SELECT refCustomerCategory.id as [Id], refCustomerCategory.custcat_name as [Category Description], [active] as [Active] " & _
                   " FROM refCustomerCategory"
                _sCommandText = "SELECT refCustomerCategory.id , refCustomerCategory.custcat_name, [active] " & _
                    " FROM refCustomerCategory"

            Case "1"    'refCustSubCategory

                _sSql = "select id as [Id], custcat_id as [Cust Category], custsubcat_name as [Cust Sub-Category Description], [active] as [Active] " & _
                            " from refCustomerSubCategory"
                _sCommandText = "select id , custcat_id , custsubcat_name, [active]  " & _
                            " from refCustomerSubCategory"

            Case "2"    'refNamePrefix

                _sSql = "select id as [Id], [description] as [Description] " & _
                            " from refNamePrefix"
                _sCommandText = "select id , [description] as [Description] " & _
                            " from refNamePrefix"

            Case "3"    'refContactMethod

                _sSql = "select id as [Id], [description] as [Description] " & _
                            " from refContactMethod"
                _sCommandText = "select id , [description] as [Description] " & _
                            " from refContactMethod"

            Case "4"    'refContactType

                _sSql = "select id as [Id], [description] as [Description] " & _
                            " from refContactType"
                _sCommandText = "select id , [description] as [Description] " & _
                            " from refContactType"

            Case "5"    'refInventoryCategory

                _sSql = "select id as [Id], cat_name as [Description], nRank as [Website Order], nTop as [Top 15 for Website], nActive as [Active] " & _
                           " from refInventoryCategory"
                _sCommandText = "select id , cat_name , nRank , nTop , nActive  " & _
                           " from refInventoryCategory"

            Case "6"    'refInventorySubCategory

                _sSql = "select id as [Id], invsubcat_name as [Inv Sub-Category Description], invcat_id as [Inv Category], nActive as [Active] " & _
                           " from refInventorySubCategory"
                _sCommandText = "select id , invsubcat_name, invcat_id , nActive " & _
                           " from refInventorySubCategory"

            Case "7"    'refInvCondition

                _sSql = "select id as [Id], short_name as [Single Letter Code], desc_condition as [Description] " & _
                           " from refInventoryCondition"
                _sCommandText = "select id , short_name , desc_condition  " & _
                           " from refInventoryCondition"

            Case "8"    'refInvStatus
                _sSql = "select id as [Id], short_name as [Single Letter Code], desc_status as [Description] " & _
                           " from refInventoryStatus"
                _sCommandText = "select id , short_name , desc_status  " & _
                           " from refInventoryStatus"

            Case "9"    'ref_AddressType
                _sSql = "select id as [Id], [description] as [Description] " & _
                            " from ref_AddressType"
                _sCommandText = "select id , [description] as [Description] " & _
                            " from ref_AddressType"

            Case "10"    'refHistory

                ' The ID filter appears in both strings, so the rows shown and the rows covered by
                ' the command text stay the same set.
                _sSql = "select id as [Id], sType as [Single Letter Code], sDescription as [Description] " & _
                           " from refHistory WHERE ID NOT IN (4,6,7)"
                _sCommandText = "select id , sType , sDescription " & _
                           " from refHistory WHERE ID NOT IN (4,6,7)"

            Case "11"    'refStates
                _sSql = "select id as [Id], address_state as [State Abbr], long_description as [Long Description] " & _
                            " from refStates"
                _sCommandText = "select id , address_state , long_description  " & _
                            " from refStates"

            Case "12"    'refUserDefined
                _sSql = "select id as [Id], [description] as [Description] " & _
                            " from refUserDefined"
                _sCommandText = "select id , [description] as [Description] " & _
                            " from refUserDefined"

            Case "13"    'refInvDefined
                _sSql = "select id as [Id], [description] as [Description] " & _
                    " from refInvDefined"
                _sCommandText = "select id , [description] as [Description] " & _
                    " from refInvDefined"

            Case "14"    'refInventoryLocation
                _sSql = "select id as [Id], desc_location as [Description] " & _
                    " from refInventoryLocation"
                _sCommandText = "select id , desc_location " & _
                    " from refInventoryLocation"

            Case "15"    'refQuoteStatus
                ' As with refHistory, both statements carry the same ID exclusion so that they
                ' agree.
                _sSql = "select id as [Id], desc_status as [Description] " & _
                    " from refQuoteStatus WHERE ID NOT IN (4,5)"
                _sCommandText = "select id , desc_status " & _
                    " from refQuoteStatus WHERE ID NOT IN (4,5)"

            Case "16"        'salespersons
                ' Only this case and the case for key "17" read from tb tables rather than ref
                ' tables. The column order here has to match the order expected by the grid
                ' display for key "16".
                _sSql = "select id as [Id], sInitials as [Initials], sFirstName as [First Name], sLastName as [Last Name], nActive as [Active] " & _
                    " from tbSalesPersons"
                _sCommandText = "select id , sInitials , sFirstName , sLastName , nActive " & _
                    " from tbSalesPersons "

            Case "17"   'Lead Source
                _sSql = "select id as [Id], sDescription as [Description], nActive as [Active]" & _
                    " from tbSalesLeadSource "
                _sCommandText = "select id , sDescription, nActive " & _
                    " from tbSalesLeadSource "

            Case "18"   'Contact Stage
                _sSql = "select id as [Id], sDescription as [Description], nActive as [Active]" & _
                    " from refContactStage "
                _sCommandText = "select id , sDescription, nActive " & _
                    " from refContactStage "

            Case "19"   'Contact Status
                _sSql = "select id as [Id], sDescription as [Description], nActive as [Active]" & _
                    " from refContactStatus "
                _sCommandText = "select id , sDescription, nActive " & _
                    " from refContactStatus "

            Case "20"   'User Defined
                _sSql = "select id as [Id], [description] as [Description], [active] as [Active] " & _
                    " from refUserDefined_General "
                _sCommandText = "select id , [description] , [active] " & _
                    " from refUserDefined_General"

            Case "21"    'refInvDefined_General
                _sSql = "select id as [Id], [description] as [Description], [active] as [Active] " & _
                            " from refInvDefined_General "
                _sCommandText = "select id , [description] , [active] " & _
                            " from refInvDefined_General "

            ' For an unknown key, both ByRef strings keep whatever the caller passed in, which is
            ' empty in cboLookup_SelectedValueChanged.
            Case Else
                ' no reference table for this item
                bHasRecordset = False
        End Select


        Return bHasRecordset
    End Function

End Class
