' Switches the application from its offline database to the server copy and then, depending on the
' option the user picked, either stops there, synchronises selected tables or copies every
' matching offline file over the server's. Apply first checks that the offline database exists. It
' then reconnects with gCONN_SERVER_TYPE_GLOBAL and gCHECK_ONLINE on, copies the tbAlter files if
' the server lacks them and calls UpdateDatabaseStructure. After that it reconnects as server type
' "1" and runs sb_CreateInfoTables for options 2 and 3. All connection state lives in shared
' globalClass fields, which must be set before each SetConnection call. The outcome is left in
' txtOnline.Text as "True", "False" or "Close", with failures also clearing the shared bSUCCESS.
Option Strict On
Option Explicit On 
Imports System.IO
Imports System.Threading

''' <summary>
''' Every handler works through static members of globalClass, so settings changed here stay in
''' force for the rest of the application after the form closes.
''' </summary>
Public Class frmOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent builds the buttons, labels and progress bar that every handler below
    ''' reads, so it must run before any of them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'creates a new adapter
    Private WithEvents da2 As New Advantage.Data.Provider.AdsDataAdapter

    'global class instance used for online/offline copies
    Private oGLOBAL_ONLINE As New globalClass

#Region " Methods "

    ''' <summary>
    ''' Cancel leaves the application on server type "1" with the online check off, then marks the
    ''' result "Close" and closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim errcode As Boolean = False

        ' Any exception, including one from SetConnection, is swallowed here, so a failure before
        ' Me.Close leaves the form open with no message.
        Try
            'set server type to network
            globalClass.gCONN_SERVER_TYPE = "1"

            globalClass.gCHECK_ONLINE = False
            'make sure to pop the user back into the main app type
            errcode = globalClass.SetConnection()

            txtOnline.Text = "Close"

            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Apply runs the whole switch-over; the Finally block decides which server type is left
    ''' active, based on throwerr.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        ' throwerr starts False and is set True on every failure path; the Finally block reads it
        ' after any Exit Sub or exception.
        Dim errcode As Boolean = False, throwerr As Boolean = False, bret As Boolean
        Dim onlinetype As Integer
        Dim data_path As String = "", network_path As String = ""
        Dim filepath As String


        Try

            throwerr = False
            lblStatus.Visible = True
            ProgressBar1.Visible = True

            'just to process events
            System.Windows.Forms.Application.DoEvents()

            Cursor.Current = Cursors.WaitCursor
            lblStatus.Text = "Status:"
            errcode = False

            'check that the offline database exists
            filepath = globalClass.FilePathCheck(globalClass.gDATA_PATH) & globalClass.gDB_NAME
            ' Missing offline database ends Apply early with "False"; the Finally block still runs
            ' and, with throwerr True, restores the global server type.
            If Not globalClass.FilePathExists(filepath, False) Then

                'can't find database then exit
                MessageBox.Show("There is something wrong with your offline database. Please contact your system administrator.", "Online - Cannot find offline database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                errcode = False
                throwerr = True

                'return an error
                txtOnline.Text = "False"

                Me.Close()
                Exit Sub

            End If

            'get the option the user selected
            If btnOnline.Checked Then
                onlinetype = 1
            ElseIf btnOnline2.Checked Then
                onlinetype = 2
            ElseIf btnOnline3.Checked Then
                onlinetype = 3
            Else
                onlinetype = 2
            End If

            'make sure to pop the user back into the main app type
            globalClass.gCONN_SERVER_TYPE = globalClass.gCONN_SERVER_TYPE_GLOBAL 'make sure that you are back to main app type
            ' The main server type and the online check must both be set before SetConnection,
            ' which reads them to choose the connection it opens.
            globalClass.gCHECK_ONLINE = True

            bret = globalClass.SetConnection()

            'set the offline data path for later use
            data_path = globalClass.FilePathCheck(globalClass.gDATA_PATH)
            network_path = globalClass.FilePathCheck(globalClass.gNETWORK_PATH)

            'this condition will check if the adt file exists in the target online directory
            If Not File.Exists(network_path & "tbAlter.adt") Then

                Try
                    File.Copy(data_path & "tbAlter.adt", network_path & "tbAlter.adt")
                Catch ex As Exception

                End Try

            End If

            'check if the adm file exists in the target online directory, if not then just copy it over
            If Not File.Exists(network_path & "tbAlter.adm") Then
                Try
                    File.Copy(data_path & "tbAlter.adm", network_path & "tbAlter.adm")
                Catch ex As Exception

                End Try
            End If


            'just to process events
            System.Windows.Forms.Application.DoEvents()


            'need to attach it to the new directory
            bret = globalClass.UpdateDatabaseStructure("")

            'ok set server type to network for valiation and compatibility reason for code
            globalClass.gCONN_SERVER_TYPE = "1"

            ' After the structure update, the connection is reopened as server type "1" with the
            ' online check off, so the transfer below runs on that connection.
            globalClass.gCHECK_ONLINE = False
            'make sure to pop the user back into the main app type
            bret = globalClass.SetConnection()


            ' Option 1 succeeds with no data transfer; options 2 and 3 succeed only if
            ' sb_CreateInfoTables returns True.
            Select Case onlinetype
                Case 1
                    errcode = True
                Case 2
                    bret = sb_CreateInfoTables(onlinetype)
                    errcode = bret
                Case 3
                    bret = sb_CreateInfoTables(onlinetype)
                    errcode = bret
                Case Else
                    errcode = False

            End Select

            ' The text box is the result channel: "True" on success, "False" otherwise, and
            ' throwerr follows so the Finally block picks the matching server type.
            If errcode Then
                txtOnline.Text = "True"
                throwerr = False
            Else
                txtOnline.Text = "False"
                throwerr = True
            End If

            ' Exit Sub inside Try still passes through Finally, so the cursor, status label and
            ' server type are reset on this path as well.
            Me.Close()
            Exit Sub

        Catch ex As Exception
            ' An exception anywhere above is reported and counts as failure, but txtOnline.Text
            ' keeps whatever value it held.
            throwerr = True

            MessageBox.Show("Problem connecting to Online copy - " & ex.Message.ToString, "Online connect", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally

            Cursor.Current = Cursors.Default
            lblStatus.Visible = False
            ProgressBar1.Visible = False

            ' On failure the global type is restored unless it is "1"; on success the type is
            ' forced to "1". Example: with global type "2", a failure leaves "2" and a success
            ' leaves "1".
            If throwerr Then
                If globalClass.gCONN_SERVER_TYPE_GLOBAL <> "1" Then
                    globalClass.gCONN_SERVER_TYPE = globalClass.gCONN_SERVER_TYPE_GLOBAL
                End If
            Else
                globalClass.gCONN_SERVER_TYPE = "1"
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Checking the first option clears the other two by hand, so exactly one option stays
    ''' selected.
    ''' </summary>
    Private Sub btnOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnline.Click
        If btnOnline.Checked = False Then
            btnOnline.Checked = True
            btnOnline2.Checked = False
            btnOnline3.Checked = False
        End If
    End Sub

    Private Sub btnOnline2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnline2.Click
        If btnOnline2.Checked = False Then
        End If
    End Sub

    ''' <summary>
    ''' Checking the third option clears the other two, matching the handling of the first button.
    ''' </summary>
    Private Sub btnOnline3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnline3.Click
        If btnOnline3.Checked = False Then
            btnOnline.Checked = False
            btnOnline2.Checked = False
            btnOnline3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Does the data transfer for options 2 and 3 and returns True only when it finishes. It
    ''' returns False if option 3 is not confirmed, if the user declines after a failed backup, or
    ''' on any error.
    ''' </summary>
    Private Function sb_CreateInfoTables(ByVal excChoice As Integer) As Boolean

        Dim tsql As String, rcount As Integer
        Dim bErrFlag As Boolean = False, bputvalue As Boolean = False, errcode As Boolean = False
        ' flashit is a running total, and each Increment adds the whole total: 2, then 7, then 9,
        ' 11 and so on. The bar therefore advances faster each step until it stops at its Maximum.
        Dim flashit As Integer = 0
        Dim ds1 As New DataSet, ds2 As DataSet 'ds1 = info tables data, ds2 = category tables data
        Dim skey_value As String, tablename As String, descr_value As String
        Dim data_path As String, network_path As String
        Dim orig_db As String
        Dim fileEntries() As String
        Dim result As System.Windows.Forms.DialogResult

        ' Option 3 overwrites the server files, so it needs an explicit Yes; any other option goes
        ' ahead without asking.
        If excChoice = 3 Then
            If MessageBox.Show("Are you sure that you want to force upload this offline database copy?", "Online - Force apply all data", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                errcode = True
            Else
                errcode = False
            End If
        Else
            errcode = True
        End If


        If errcode Then

            Me.ProgressBar1.Visible = True
            Cursor.Current = Cursors.WaitCursor
            flashit += 2
            ProgressBar1.Increment(flashit)
            Thread.Sleep(2000)

            'get both database directories in a variable so that it could be used to verify the transfer
            '-------------------------------------------------------------------------------------------------
            data_path = globalClass.FilePathCheck(globalClass.gDATA_PATH)
            network_path = globalClass.FilePathCheck(globalClass.gNETWORK_PATH)

            tablename = globalClass.gDB_NAME
            orig_db = globalClass.gDB_NAME
            '-------------------------------------------------------------------------------------------------

            Try

                ' A backup failure does not stop the transfer on its own; the user is asked and
                ' may answer Yes to continue without a backup.
                Call globalClass.ShowBackupFolder(False)
                result = DialogResult.Yes

            Catch ex As Exception
                result = MessageBox.Show("Problem making a backup copy of the database on the server. Please contact your system administrator.", "Online - Backup copy database", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' bSUCCESS and txtOnline are marked as failed even if the user chooses to
                ' continue, and a later success does not reset them here.
                bSUCCESS = False
                txtOnline.Text = "False"
            Finally

                flashit += 5
                ProgressBar1.Increment(flashit)
                Thread.Sleep(2000)
            End Try


            If result = DialogResult.Yes Then
                Try

                    Dim offline_dataset As New DataSet
                    Dim online_dataset As New DataSet

                    'just to process events
                    System.Windows.Forms.Application.DoEvents()

                    Dim action As String
                    Dim parent As Integer
                    Dim child1 As Integer
                    Dim nstep As Integer
                    Dim child As Integer
                    Dim bpost As Boolean

                    Cursor.Current = Cursors.WaitCursor

                    If excChoice = 2 Then

                        'get the main tables that have to be synchronized
                        tsql = "SELECT t1.id, t1.sTableName, t1.sOnline_Description, t1.sOnline_Key, t1.sForeign_Key, t1.nParent FROM refOffline t1  WHERE (t1.sOnline = 1 AND t1.nParent <> 0) ORDER BY t1.id"
                        ' Only refOffline rows flagged online and having a nonzero nParent are
                        ' synchronised, in id order, so tables are processed in the order of their
                        ' ids.
                        tablename = "tbRefOfflineCategories"

                        bErrFlag = globalClass.GetDataIntoDataSet(tsql, tablename, ds2, True)
                        ' The handler sets dataSetHasChanges whenever a column in the category
                        ' table is about to change.
                        AddHandler ds2.Tables(0).ColumnChanging, AddressOf ds2_ColumnChanging

                        ' Each category table is passed through three times, once per action, and
                        ' a table with no rows leaves the loop body unrun.
                        For rcount = 0 To ds2.Tables(0).Rows.Count - 1

                            'run through add, modify and delete for each table
                            For nstep = 1 To 3

                                ' Both working datasets are emptied at the start of each pass so
                                ' that rows from the previous table or action are not carried into
                                ' the next update.
                                If Not offline_dataset Is Nothing Then
                                    offline_dataset.Clear()
                                End If
                                If Not online_dataset Is Nothing Then
                                    online_dataset.Clear()
                                End If

                                ' The step number picks the action code: 1 gives "A", 2 gives "M"
                                ' and 3 gives "D", matching add, modify and delete.
                                If nstep = 1 Then
                                    action = "A"
                                ElseIf nstep = 2 Then
                                    action = "M"
                                Else
                                    action = "D"
                                End If

                                tablename = ds2.Tables(0).Rows(rcount)("sTableName").ToString
                                parent = CInt(ds2.Tables(0).Rows(rcount)("nParent").ToString)
                                descr_value = ds2.Tables(0).Rows(rcount)("sOnline_Description").ToString
                                skey_value = ds2.Tables(0).Rows(rcount)("sOnline_Key").ToString

                                flashit += 2
                                ProgressBar1.Increment(flashit)
                                Thread.Sleep(2000)

                                ' The offline rows for this table, action and parent are fetched,
                                ' and UpdateOnlineDataSet then applies them to the online side
                                ' under the table's key column.
                                offline_dataset = oGLOBAL_ONLINE.GetOfflineDataSet(tablename, action, parent, "", 0, True)
                                bpost = False

                                '------------------------------------------------------------------------------------------------------------------
                                '                   Main function call that appends all data from the data set
                                '------------------------------------------------------------------------------------------------------------------
                                bputvalue = oGLOBAL_ONLINE.UpdateOnlineDataSet(offline_dataset, online_dataset, parent, tablename, skey_value, action)
                                If bputvalue Then
                                    bpost = True
                                End If

                                ' Modify and delete passes also process every online child table
                                ' whose nChild equals the current parent, so related tables
                                ' receive the same action.
                                If action = "M" Or action = "D" Then

                                    flashit += 2
                                    ProgressBar1.Increment(flashit)
                                    Thread.Sleep(1000)

                                    'since not main table get more refOffline information data so that we can append the right data to its right directory type
                                    tsql = "SELECT t1.id, t1.sTableName, t1.sOnline_Description, t1.sOnline_Key, t1.nChild, t1.nParent FROM refOffline t1  WHERE (t1.sOnline = 1 AND t1.nChild = " & parent & ") ORDER BY t1.id"
                                    tablename = "tbRefOfflineChildren"

                                    ' ds1 is refilled for each parent through GetDataIntoDataSet,
                                    ' and its first table is used as the child list.
                                    bErrFlag = globalClass.GetDataIntoDataSet(tsql, tablename, ds1, True)

                                    'this loop cycles through the child tables to make sure that the right data is appended in the right place
                                    For child = 0 To ds1.Tables(0).Rows.Count - 1

                                        tablename = ds1.Tables(0).Rows(child)("sTableName").ToString

                                        child1 = CInt(ds1.Tables(0).Rows(child)("nChild").ToString)

                                        descr_value = ds1.Tables(0).Rows(child)("sOnline_Description").ToString

                                        skey_value = ds1.Tables(0).Rows(child)("sOnline_Key").ToString

                                        If Not offline_dataset Is Nothing Then
                                            offline_dataset.Clear()
                                        End If
                                        If Not online_dataset Is Nothing Then
                                            online_dataset.Clear()
                                        End If

                                        offline_dataset = oGLOBAL_ONLINE.GetOfflineDataSet(tablename, action, parent, "", 0, True)

                                        bputvalue = oGLOBAL_ONLINE.UpdateOnlineDataSet(offline_dataset, online_dataset, parent, tablename, skey_value, action)

                                    Next
                                End If
                            Next
                        Next

                    Else
                        ' Option 3 copies files instead of rows, overwriting existing server files
                        ' because the overwrite flag is True.
                        Dim c As Integer = 0

                        Try
                            Thread.Sleep(2000)
                            ' The pattern "*.a*" takes every file in the offline data folder whose
                            ' extension starts with "a"; each replaces the server's copy.
                            fileEntries = Directory.GetFiles(data_path, "*.a*")
                            ' Directory.GetFiles returns an empty array when nothing matches;
                            ' UBound is then -1, the loop is skipped, and the function still
                            ' returns True.
                            For c = 0 To UBound(fileEntries)
                                File.Copy(fileEntries(c), network_path & Path.GetFileName(fileEntries(c)), True)
                            Next

                            'just to process events
                            System.Windows.Forms.Application.DoEvents()

                        Catch ex As Exception
                            MessageBox.Show("Problem copying database to the server. Please contact your system administrator.", "Online - Copy database (option 3)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bSUCCESS = False
                            txtOnline.Text = "False"
                            Cursor.Current = Cursors.Default
                            ' Exit Function returns the Boolean default, False, after the copy
                            ' error has been reported.
                            Exit Function
                        End Try
                    End If

                    ' Reaching here means the chosen transfer finished without an exception;
                    ' results from UpdateOnlineDataSet do not change this return value.
                    Return True

                Catch ex As Exception
                    ' Any exception during transfer is reported with its message and makes the
                    ' function return False.
                    MessageBox.Show("Problem attempting to upload data to server. Please contact your system administrator - " & vbCrLf & vbCrLf & ex.Message.ToString, "Online - Copy database (3001)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bSUCCESS = False
                    txtOnline.Text = "False"
                    Cursor.Current = Cursors.Default
                    Return False
                Finally

                    'destroy variables for current round
                    If Not ds1 Is Nothing Then
                        ds1 = Nothing
                    End If
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End If

        ' Reached when option 3 was not confirmed or the user declined to continue after a backup
        ' failure.
        Return False
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Exit Sub
    End Sub

#End Region

    ''' <summary>
    ''' Shared across all instances of the form; the code in this form only ever sets it to False.
    ''' </summary>
    Public Shared bSUCCESS As Boolean
    Public dataSetHasChanges As Boolean


    ''' <summary>
    ''' Signature matches DataColumnChangeEventHandler so it can be attached to ds2's first table
    ''' with AddHandler.
    ''' </summary>
    Protected Sub ds2_ColumnChanging(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        dataSetHasChanges = True
    End Sub

    ''' <summary>
    ''' Preselects the force-copy option when the server database file cannot be found. Global
    ''' server type "1" checks the network path, "2" checks the mapped path, and any other type
    ''' skips the check; errors are ignored.
    ''' </summary>
    Private Sub frmOnline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bCheckPath As Boolean = False, filepath As String = Nothing

        Try

            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "1" Then
                bCheckPath = True
                filepath = globalClass.FilePathCheck(globalClass.gNETWORK_PATH) & globalClass.gDB_NAME
            ElseIf globalClass.gCONN_SERVER_TYPE_GLOBAL = "2" Then
                bCheckPath = True
                filepath = globalClass.FilePathCheck(globalClass.gNETWORK_MAPPED) & globalClass.gDB_NAME
            Else
                bCheckPath = False
            End If

            If bCheckPath Then
                If Not globalClass.FilePathExists(filepath, False) Then
                    btnOnline.Checked = False
                    btnOnline2.Checked = False
                    btnOnline3.Checked = True
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
End Class
