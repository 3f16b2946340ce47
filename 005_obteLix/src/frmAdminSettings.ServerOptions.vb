Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This handler does not test Checked, so it runs both when the option is checked and when it
    ''' is unchecked. It enables the email server settings group and locks the three POP3 fields.
    ''' Any exception is shown as a message tagged {1}.
    ''' </summary>
    Private Sub rdoEmail_Outlook1_CheckedChanged(sender As Object, e As EventArgs) Handles rdoEmail_Outlook1.CheckedChanged
        Try
            grpEmailServerSettings.Enabled = True

            txtEmailUser_Pop3.Enabled = False
            txtEmailPassword_POP3.Enabled = False
            txtPOP.Enabled = False

        Catch ex As Exception
            MessageBox.Show("Problem enabling the Outlook Integrated Email Inbox {1} - " & ex.Message.ToString & _
                         vbNewLine & vbNewLine & "Please try again or contact Support.", "Email Inbox - Outlook Integrated ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the handler above, also run on both check and uncheck. It disables the server
    ''' settings group and unlocks the POP3 user, password and host fields, with errors tagged {2}.
    ''' </summary>
    Private Sub rdoEmail_Outlook2_CheckedChanged(sender As Object, e As EventArgs) Handles rdoEmail_Outlook2.CheckedChanged
        Try
            grpEmailServerSettings.Enabled = False

            txtEmailUser_Pop3.Enabled = True
            txtEmailPassword_POP3.Enabled = True
            txtPOP.Enabled = True

        Catch ex As Exception
            MessageBox.Show("Problem enabling the Outlook Integrated Email Inbox {2} - " & ex.Message.ToString & _
                         vbNewLine & vbNewLine & "Please try again or contact Support.", "Email Inbox - Outlook Integrated ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    ''' <summary>
    ''' Tests the entered mail settings with a Chilkat MailMan. SMTP is tested first and needs both
    ''' a user and a password. POP3 is tested only when its host, user and password are all filled
    ''' in. Each failure shows its own message and stops the test; the success message appears only
    ''' when every test that ran passed. For example, a good SMTP login with the POP3 host left
    ''' blank reports success without any POP3 check.
    ''' </summary>
    Private Sub cmdEmailTest_Click(sender As Object, e As EventArgs) Handles cmdEmailTest.Click
        ' A Boolean given Nothing starts as False; the three flags are set False again explicitly
        ' before the Try.
        Dim boolTestSuccess As Boolean = Nothing
        Dim bHasSmtpUser As Boolean = Nothing
        Dim bHasSmtpPassword As Boolean = Nothing

        Dim oMailman As New Chilkat.MailMan
        Dim oEmail As New Chilkat.Email

        boolTestSuccess = False
        bHasSmtpUser = False
        bHasSmtpPassword = False

        Try
            ' The wait cursor covers the blocking network checks. Finally sets the default cursor
            ' back on every way out, including the early Exit Sub returns inside the Try.
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            oMailman.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")

            'Set server, first this is for the SMTP server with the server, username and password
            oMailman.SmtpHost = txtSMTP.Text.ToString
            oMailman.SmtpUsername = txtEmailUser.Text.ToString
            oMailman.SmtpPassword = txtEmailPassword.Text.ToString
            ' The SMTP port is fixed at 25 whatever server is entered, so a server that listens
            ' only on another port fails the connection check below.
            oMailman.SmtpPort = 25

            ' Len of an empty text is 0, so only a non-empty user name sets the flag; text made
            ' only of spaces still counts as present.
            If Not txtEmailUser.Text Is Nothing Then
                If Len(txtEmailUser.Text) = 0 Then
                    bHasSmtpUser = False
                Else
                    bHasSmtpUser = True
                End If
            Else
                bHasSmtpUser = False
            End If

            If Not txtEmailPassword.Text Is Nothing Then
                If Len(txtEmailPassword.Text) = 0 Then
                    bHasSmtpPassword = False
                Else
                    bHasSmtpPassword = True
                End If
            Else
                bHasSmtpPassword = False
            End If

            ' The user is checked before the password, so with both blank only the user message
            ' shows and focus moves to the user box.
            If bHasSmtpUser = False Then
                MessageBox.Show("The SMTP user name cannot be blank.  Please enter SMTP user and try again." _
                                & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin SMTP User {1101} - Cannot be empty", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmailUser.Select()
                Exit Sub
            End If

            If bHasSmtpPassword = False Then
                MessageBox.Show("The SMTP password cannot be blank.  Please enter SMTP password and try again." _
                                & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin SMTP password {1102} - Cannot be empty", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmailPassword.Select()
                Exit Sub
            End If

            ' Chilkat takes these timeouts in seconds: up to 60 to connect and 120 for each read.
            ' An unreachable host can therefore keep the form busy for about a minute.
            oMailman.ConnectTimeout = 60
            oMailman.ReadTimeout = 120

            ' The connection check only shows that the host answers; the login check then tests
            ' the credentials. A failed connection and a failed login get different messages, and
            ' both end the test.
            If oMailman.VerifySmtpConnection() Then

                If oMailman.VerifySmtpLogin() Then
                    boolTestSuccess = True
                Else
                    boolTestSuccess = False
                    MessageBox.Show("Invalid Username & Password for SMTP settings.  Email server could not authenticate." _
                                    & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin Email Profile {1} - Cannot connect to e-mail server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                boolTestSuccess = False
                MessageBox.Show("Unable to connect to the e-mail server.  Please recheck your settings." _
                                & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin Email Profile {1} - Cannot connect to e-mail server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            ' The POP3 test runs only when all three POP3 fields have text; if any is empty, the
            ' SMTP result alone decides the outcome. And evaluates every Len call, which does no
            ' harm because Len of an empty value is 0.
            If Len(txtPOP.Text) > 0 And Len(txtEmailUser_Pop3.Text) > 0 And Len(txtEmailPassword_POP3.Text) > 0 Then

                oMailman.MailHost = txtPOP.Text.ToString
                oMailman.PopUsername = txtEmailUser_Pop3.Text.ToString
                oMailman.PopPassword = txtEmailPassword_POP3.Text.ToString
                ' POP3 uses the fixed port 110 and its own three fields, not the SMTP values.
                oMailman.MailPort = 110

                If oMailman.VerifyPopConnection() Then

                    If oMailman.VerifyPopLogin() Then

                        boolTestSuccess = True

                    Else

                        boolTestSuccess = False
                        MessageBox.Show("Invalid Username & Password for POP3 settings.  Email server could not authenticate." _
                                        & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin Email Profile {1} - Cannot connect to e-mail server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub

                    End If

                Else
                    ' Unlike the other failures this branch does not exit. The flag is False,
                    ' though, so the success message below is skipped and the user sees only this
                    ' error.
                    boolTestSuccess = False
                    MessageBox.Show("Unable to connect to the e-mail server.  Please recheck your settings." _
                              & vbNewLine & vbNewLine & "Please recheck your settings.", "Admin Email Profile {1} - Cannot connect to e-mail server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' The flag is True here only after SMTP passed and POP3 either passed or was not
            ' tested; it is reset before the message.
            If boolTestSuccess = True Then

                boolTestSuccess = False
                MessageBox.Show("Successfully connected to email server." _
                                & vbNewLine & vbNewLine, "Admin Email Profile - Settings o.k.", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            ' Any exception from the mail checks lands here, tagged {2}, with the exception text
            ' in the message.
            MessageBox.Show("Unable to connect to the e-mail server - " & ex.Message.ToString & _
                        vbNewLine & vbNewLine & "Please recheck your settings.", "Admin Email Profile {2} - Cannot connect to e-mail server", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default

            If Not oMailman Is Nothing Then
                oMailman = Nothing
            End If

            If Not oEmail Is Nothing Then
                oEmail = Nothing
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Keeps the two view options exclusive: checking this one clears the other. Clearing it raises
    ''' the other handler, but with Checked False that handler does nothing, so the pair cannot
    ''' loop. Errors are ignored.
    ''' </summary>
    Private Sub rdoEmailDefaultView_Html_CheckedChanged(sender As Object, e As EventArgs) Handles rdoEmailDefaultView_Html.CheckedChanged
        Try
            If rdoEmailDefaultView_Html.Checked = True Then
                rdoEmailDefaultView_Text.Checked = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rule in the other direction: checking Text clears Html.
    ''' </summary>
    Private Sub rdoEmailDefaultView_Text_CheckedChanged(sender As Object, e As EventArgs) Handles rdoEmailDefaultView_Text.CheckedChanged
        Try
            If rdoEmailDefaultView_Text.Checked = True Then
                rdoEmailDefaultView_Html.Checked = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts only when Local becomes checked. The path box shows the global network path when the
    ''' global server type string is "1" and is emptied otherwise. The path stays read-only, and the
    ''' remote server and mapping fields are hidden and locked with their labels. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub rdoDB_Local_CheckedChanged(sender As Object, e As EventArgs) Handles rdoDB_Local.CheckedChanged
        Try
            If rdoDB_Local.Checked = True Then
                If gCONN_SERVER_TYPE_GLOBAL = "1" Then
                    txtNetworkPath.Text = gNETWORK_PATH
                Else
                    txtNetworkPath.Text = ""
                End If

                Button2.Visible = True
                label_DBOnline.Visible = False

                txtNetworkPath.ReadOnly = True

                txtNetworkRemoteServer.Visible = False
                txtNetworkRemoteServer.ReadOnly = True
                lblRemoteServer.Visible = False

                txtNetworkRemoteMapping.Visible = False
                txtNetworkRemoteMapping.ReadOnly = True
                lblRemoteAliasMapping.Visible = False
                lblRemoteAliasMapping2.Visible = False
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When Remote becomes checked, the stored server and folder are first read into the boxes. The
    ''' path is then made editable, the remote server and alias mapping fields are shown and
    ''' unlocked with their labels, and the label shows a server-and-folder example.
    ''' </summary>
    Private Sub rdoDB_Remote_CheckedChanged(sender As Object, e As EventArgs) Handles rdoDB_Remote.CheckedChanged
        Dim MyDataSet As New DataSet
        Dim boolTEMP As Boolean = Nothing

        boolTEMP = False

        Try
            'KLUDGE
            If rdoDB_Remote.Checked = True Then
                Call get_connection_information()

                Button2.Visible = False
                label_DBOnline.Visible = True
                label_DBOnline.Text = "Example: {Server Name\Shared_Data_Path}"
                txtNetworkPath.ReadOnly = False


                txtNetworkRemoteServer.Visible = True
                txtNetworkRemoteServer.ReadOnly = False
                lblRemoteServer.Visible = True

                txtNetworkRemoteMapping.Visible = True
                txtNetworkRemoteMapping.ReadOnly = False
                lblRemoteAliasMapping.Visible = True
                lblRemoteAliasMapping2.Visible = True
            End If

        Catch ex As Exception

        Finally
            If Not MyDataSet Is Nothing Then
                MyDataSet = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Internet loads the same stored values as Remote but shows only the editable path box.
    ''' get_connection_information fills the remote server box, yet it stays hidden and read-only,
    ''' as do the mapping fields.
    ''' </summary>
    Private Sub rdoDB_Internet_CheckedChanged(sender As Object, e As EventArgs) Handles rdoDB_Internet.CheckedChanged
        Dim MyDataSet As New DataSet
        Dim boolTEMP As Boolean = Nothing

        boolTEMP = False

        Try
            'KLUDGE
            If rdoDB_Internet.Checked = True Then
                Call get_connection_information()

                Button2.Visible = False

                label_DBOnline.Text = "Example: {Shared_Data_Path}"
                label_DBOnline.Visible = True

                txtNetworkPath.ReadOnly = False

                txtNetworkRemoteServer.Visible = False
                txtNetworkRemoteServer.ReadOnly = True
                lblRemoteServer.Visible = False

                txtNetworkRemoteMapping.Visible = False
                txtNetworkRemoteMapping.ReadOnly = True
                lblRemoteAliasMapping.Visible = False
                lblRemoteAliasMapping2.Visible = False
            End If

        Catch ex As Exception

        Finally
            If Not MyDataSet Is Nothing Then
                MyDataSet = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored server and folder from the refIP row with id 1 into the remote server and
    ''' path boxes. A failed read writes an error text into both boxes, and a DBNull column shows as
    ''' an empty box. If the table has no rows, Rows(0) raises and the empty Catch leaves both boxes
    ''' as they were.
    ''' </summary>
    Private Sub get_connection_information()
        '*****************************************************
        'PULL AND DIPLAY DB CONNECT INFO
        '*****************************************************
        Dim MyDataSet As New DataSet
        Dim SQL As String = ""
        Dim bool_RecordSet As Boolean = Nothing

        bool_RecordSet = False

        Try

            SQL = "SELECT id, sINTERNET_IP, sINTERNET_FOLDER FROM refIP WHERE id = 1 "

            If Not MyDataSet Is Nothing Then
                MyDataSet.Clear()
            End If

            bool_RecordSet = GetDataIntoDataSet(SQL, "refIP", MyDataSet, True)
            If bool_RecordSet = False Then

                txtNetworkPath.Text = "<ERROR retrieving connection info>"
                txtNetworkRemoteServer.Text = "<ERROR retrieving connection info>"

            Else

                ' IIf evaluates both branches, so ToString runs even on a DBNull value; that does
                ' no harm because DBNull gives an empty string as well.
                txtNetworkPath.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0).Item("sINTERNET_FOLDER")), "", _
                                                  MyDataSet.Tables(0).Rows(0).Item("sINTERNET_FOLDER").ToString)

                txtNetworkRemoteServer.Text = IIf(IsDBNull(MyDataSet.Tables(0).Rows(0).Item("sINTERNET_IP")), "", _
                                                  MyDataSet.Tables(0).Rows(0).Item("sINTERNET_IP").ToString)

            End If
        Catch ex As Exception

        Finally
            If Not MyDataSet Is Nothing Then
                MyDataSet = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the template wizard as a modal dialog; this form waits until it closes, and any
    ''' exception from it is reported as a copy problem.
    ''' </summary>
    Private Sub pictCopyTemplateInfo_Click(sender As Object, e As EventArgs) Handles pictCopyTemplateInfo.Click
        Dim UserForm As frmWizardTemplate = New frmWizardTemplate

        Try
            UserForm.ShowDialog()

        Catch ex As Exception
            MessageBox.Show("Problem copying selected template - " & ex.Message.ToString & _
                       vbNewLine & vbNewLine & "Please try again or contact Support.", "Copy template", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If Not UserForm Is Nothing Then
                UserForm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the shared picture folder. The dialog starts at the folder in the box
    ''' when FilePathExists finds it (checked with a trailing backslash added); otherwise it starts
    ''' at C:\TEMP, which is also written back to the box. The dialog's result is not checked, so
    ''' whatever folder it shows on close is taken, and the FilePathCheck form of that folder
    ''' becomes gIMAGE_SHARED_PATH.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim UserForm As frmDirectory = New frmDirectory
        Dim bool_result As Boolean = Nothing
        Dim TEMP_PATH As String = Nothing
        Dim temp_string As String = Nothing

        Dim currCursor As Cursor    '//5/22/2015

        ' The cursor in effect before the click is saved so that Finally restores exactly that
        ' cursor, not the default one.
        currCursor = Cursor.Current    '//5/22/2015
        Cursor.Current = Cursors.WaitCursor

        Try

            bool_result = FilePathExists(txtPictureImageShared.Text.ToString & "\")

            If bool_result = True Then
                UserForm.DirListBox1.Path = txtPictureImageShared.Text.ToString
            Else
                UserForm.DirListBox1.Path = "C:\TEMP"
                txtPictureImageShared.Text = "C:\TEMP"
            End If

            temp_string = Trim(txtPictureImageShared.Text)
            temp_string = FilePathCheck(temp_string)

            ' The drive list is set from the directory path, so it matches the folder the dialog
            ' opens at.
            UserForm.DriveListBox1.Drive = UserForm.DirListBox1.Path
            UserForm.ShowDialog()

            ' The box gets the raw dialog path, while the global gets the form returned by
            ' FilePathCheck.
            txtPictureImageShared.Text = UserForm.DirListBox1.Path   '5/14/2013
            TEMP_PATH = FilePathCheck(txtPictureImageShared.Text)

            gIMAGE_SHARED_PATH = TEMP_PATH

        Catch ex As Exception

        Finally
            Cursor.Current = currCursor    '//5/22/2015
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Button4 for the online picture folder box, with the same C:\TEMP fallback; the
    ''' result is stored in gIMAGE_SHARED_PATH_ONLINE.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim UserForm As frmDirectory = New frmDirectory
        Dim bool_result As Boolean = Nothing
        Dim TEMP_PATH As String = Nothing
        Dim temp_string As String = Nothing

        Dim currCursor As Cursor    '//5/22/2015

        currCursor = Cursor.Current    '//5/22/2015
        Cursor.Current = Cursors.WaitCursor

        Try

            bool_result = FilePathExists(txtPictureImageShared_Online.Text.ToString & "\")

            If bool_result = True Then
                UserForm.DirListBox1.Path = txtPictureImageShared_Online.Text.ToString
            Else
                UserForm.DirListBox1.Path = "C:\TEMP"
                txtPictureImageShared_Online.Text = "C:\TEMP"
            End If

            temp_string = Trim(txtPictureImageShared_Online.Text)
            temp_string = FilePathCheck(temp_string)

            UserForm.DriveListBox1.Drive = UserForm.DirListBox1.Path
            UserForm.ShowDialog()

            txtPictureImageShared_Online.Text = UserForm.DirListBox1.Path
            TEMP_PATH = FilePathCheck(txtPictureImageShared_Online.Text)

            gIMAGE_SHARED_PATH_ONLINE = TEMP_PATH


        Catch ex As Exception

        Finally
            Cursor.Current = currCursor    '//5/22/2015
        End Try
    End Sub

End Class
