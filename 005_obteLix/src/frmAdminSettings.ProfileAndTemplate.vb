Option Compare Text

Partial Public Class frmAdminSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the email profile named in cboEmailProfiles for the current user. It first sets
    ''' nActive=0 on all of the user's rows. It then looks up a row with this user_id and trimmed
    ''' description: if the lookup succeeds it runs an UPDATE, otherwise an INSERT, either way with
    ''' nActive=1, so the saved profile ends up as the user's active one. bShowMessage controls both
    ''' the result message and the update of the global sUserEmail.
    ''' </summary>
    Private Sub _CAdminSetting_And_Options(ByVal bShowMessage As Boolean)
        Dim i As Integer = 0
        Dim sSQL As String = ""
        Dim iActiveOrFirstProfile As Integer = 0
        Dim ds As New DataSet

        'email fields
        Dim sPOPserver As String = ""
        Dim sUserEmailAdd As String = ""
        Dim sSignature As String = ""
        Dim sEmailProfileDesc As String = ""
        Dim sEmailProfileDescSQL As String = ""
        Dim sSMTP As String = ""
        Dim sEmailUser As String = ""
        Dim sEmailPassword As String = ""
        Dim sEmailPasswordPOP3 As String = ""
        Dim sEmailPOP3User As String = ""
        Dim bIsValid As Boolean = False
        Dim bNewProfile As Boolean = False
        Dim intSSL As Integer = 0
        Dim intLeavePOPonServer As Integer = 0

        Try
            'get the current user's ID
            i = CInt(sUserId)

            ' Each text box value has its single quotes doubled so it can sit inside a SQL string
            ' literal, so O'Brien becomes O''Brien. Empty text gives "".
            sPOPserver = CStr(IIf(Len(txtPOP.Text.ToString) > 0, Replace(txtPOP.Text.ToString, "'", "''"), ""))
            sSMTP = CStr(IIf(Len(txtSMTP.Text.ToString) > 0, Replace(txtSMTP.Text.ToString, "'", "''"), ""))
            sUserEmailAdd = CStr(IIf(Len(txtEmail_From.Text.ToString) > 0, Replace(txtEmail_From.Text.ToString, "'", "''"), ""))
            sEmailUser = CStr(IIf(Len(txtEmailUser.Text.ToString) > 0, Replace(txtEmailUser.Text.ToString, "'", "''"), ""))
            sEmailPassword = CStr(IIf(Len(txtEmailPassword.Text.ToString) > 0, Replace(txtEmailPassword.Text.ToString, "'", "''"), ""))
            sEmailPOP3User = CStr(IIf(Len(txtEmailUser_Pop3.Text.ToString) > 0, Replace(txtEmailUser_Pop3.Text.ToString, "'", "''"), ""))
            sEmailPasswordPOP3 = CStr(IIf(Len(txtEmailPassword_POP3.Text.ToString) > 0, Replace(txtEmailPassword_POP3.Text.ToString, "'", "''"), ""))

            ' The signature comes from the HTML editor's InnerHtml. It is checked for Nothing
            ' first, because calling ToString on a missing value would throw and land in the empty
            ' Catch, and then nothing would be saved.
            If Not HtmlEditor_Signature.InnerHtml Is Nothing Then
                sSignature = CStr(IIf(Len(Me.HtmlEditor_Signature.InnerHtml.ToString) > 0, Replace(HtmlEditor_Signature.InnerHtml.ToString, "'", "''"), ""))
            Else
                sSignature = ""
            End If

            ' Checkbox states are stored as 1 or 0 in email_Secure and email_LeavePOP.
            ' cboEmailProfiles_SelectedIndexChanged reads a stored 1 back as checked.
            If chkSecure.Checked = True Then
                intSSL = 1
            Else
                intSSL = 0
            End If

            If chkLeavePOP.Checked = True Then
                intLeavePOPonServer = 1
            Else
                intLeavePOPonServer = 0
            End If

            iActiveOrFirstProfile = CInt(cboEmailProfiles.Tag)
            sEmailProfileDesc = cboEmailProfiles.Text.ToString
            ' The raw description is kept for the combo list and the message text. The escaped
            ' copy is used only inside the SQL.
            sEmailProfileDescSQL = Replace(sEmailProfileDesc, "'", "''")

            'only the saved profile stays active
            bIsValid = GetDataAndUpdate("UPDATE zOptions SET nActive=0 WHERE user_id=" & i.ToString, 0, "", "", False)

            'does the email profile exist already
            sSQL = "SELECT t1.*  FROM zOptions t1 WHERE t1.user_id = " & i.ToString & " AND t1.profile_desc = '" & Trim(sEmailProfileDescSQL) & "'"
            ' The result of this lookup decides three later steps: UPDATE or INSERT, whether a
            ' WHERE clause is added at the end, and whether the name is added to the combo list.
            ' bIsValid keeps this result until the final statement runs.
            bIsValid = GetDataIntoDataSet(sSQL, "tbzOptions", ds, True)
            If bIsValid = True Then
                ' The UPDATE is built without a WHERE clause. The optional offlineTableNumber
                ' assignment must be added first, and the WHERE clause is added after the If
                ' block. Reversing that order would put a SET item after the WHERE.
                sSQL = "UPDATE zOptions " & _
                       "SET email_POP='" & sPOPserver.ToString & "', " & _
                       " nActive = 1, " & _
                       " profile_desc = '" & sEmailProfileDescSQL & "', " & _
                       " email_SMTP='" & sSMTP.ToString & "', " & _
                       " email_Username='" & sEmailUser.ToString & "', " & _
                       " email_Password='" & sEmailPassword.ToString & "', " & _
                       " email_POP_User='" & sEmailPOP3User.ToString & "', " & _
                       " email_POP_Pass='" & sEmailPasswordPOP3.ToString & "', " & _
                       " email_From='" & sUserEmailAdd.ToString & "', " & _
                       " email_Signature='" & sSignature.ToString & "', " & _
                       " email_Secure=" & intSSL.ToString & ", " & _
                       " email_LeavePOP=" & intLeavePOPonServer.ToString
                ' offlineTableNumber is written only when txtOfflineRows holds a numeric value,
                ' such as "50". Blank or non-numeric text leaves the stored value unchanged on
                ' update.
                If Len(txtOfflineRows.Text) > 0 Then
                    If IsNumeric(txtOfflineRows.Text) Then
                        sSQL = sSQL & ", offlineTableNumber=" & Trim(txtOfflineRows.Text.ToString)
                    End If
                End If
            Else
                ' This INSERT variant lists offlineTableNumber only when the text is numeric.
                ' Otherwise the shorter INSERT below leaves that column out of the statement.
                If Len(txtOfflineRows.Text) > 0 And IsNumeric(txtOfflineRows.Text) Then
                    sSQL = "INSERT INTO zOptions (user_id, email_POP, nActive, profile_desc, " & _
                        " email_SMTP, email_Username, email_Password, email_POP_User," & _
                        " email_POP_Pass, email_Signature, email_From, email_Secure, email_LeavePOP, offlineTableNumber) " & _
                        " VALUES (" & i.ToString & ",'" & sPOPserver.ToString & "', 1, '" & sEmailProfileDescSQL & "','" & sSMTP.ToString & "','" & sEmailUser.ToString & "','" & sEmailPassword.ToString & "','" & sEmailPOP3User.ToString & "','" & sEmailPasswordPOP3.ToString & "','" & sSignature.ToString & "','" & sUserEmailAdd.ToString & "'," & intSSL.ToString & "," & intLeavePOPonServer.ToString & "," & Trim(txtOfflineRows.Text.ToString) & ")"
                Else
                    sSQL = "INSERT INTO zOptions (user_id, email_POP, nActive, profile_desc, " & _
                        " email_SMTP, email_Username, email_Password, email_POP_User," & _
                        " email_POP_Pass, email_Signature, email_From, email_Secure, email_LeavePOP) " & _
                        " VALUES (" & i.ToString & ",'" & sPOPserver.ToString & "', 1, '" & sEmailProfileDescSQL & "','" & sSMTP.ToString & "','" & sEmailUser.ToString & "','" & sEmailPassword.ToString & "','" & sEmailPOP3User.ToString & "','" & sEmailPasswordPOP3.ToString & "','" & sSignature.ToString & "','" & sUserEmailAdd.ToString & "'," & intSSL.ToString & "," & intLeavePOPonServer.ToString & ")"
                End If
            End If

            ' bIsValid is still the lookup result here, so only the UPDATE path gets the WHERE
            ' clause, which limits it to this user and profile description. An INSERT takes no
            ' WHERE, so that path only marks the profile as new.
            If bIsValid = True Then
                sSQL = sSQL & " WHERE ( user_id=" & i.ToString & " AND profile_desc = '" & Trim(sEmailProfileDescSQL) & "')"
                bNewProfile = False
            Else
                bNewProfile = True
            End If

            ' bIsValid is overwritten with the outcome of the save. A new profile is added to the
            ' combo list only when its INSERT succeeded, which keeps the list in step with the
            ' table without reloading it.
            bIsValid = GetDataAndUpdate(sSQL, 0, "", "", False)
            If bIsValid And bNewProfile Then
                cboEmailProfiles.Items.Add(sEmailProfileDesc.ToString)
            End If

            ' When bShowMessage is False, no message is shown and sUserEmail is not changed. The
            ' global from-address changes only on a successful save with messages enabled.
            If bShowMessage = True Then
                If bIsValid = True Then
                    'set the global user email
                    sUserEmail = sUserEmailAdd.ToString
                    MessageBox.Show("Save was successful for the Email Profile " & sEmailProfileDesc.ToString & ".", "Admin: Email Profile Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Error saving Email Profile.  Save was not successful in the database.  Please try again.", "Admin: Email Profile Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
        Finally
            ''disabled controls again until they want to edit it
            txtPOP.Enabled = False
            ' These lines run after success, failure or an exception, so the fields are always
            ' locked again. txtOfflineRows and HtmlEditor_Signature are not disabled here and stay
            ' editable.
            txtSMTP.Enabled = False
            txtEmailUser.Enabled = False
            txtEmailPassword.Enabled = False
            txtEmailUser_Pop3.Enabled = False
            txtEmailPassword_POP3.Enabled = False
            txtEmail_From.Enabled = False
            chkSecure.Enabled = False
            chkLeavePOP.Enabled = False
            ' Only the local reference is cleared. The DataSet is not disposed here.
            If ds Is Nothing = False Then
                ds = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Although named SelectedIndexChanged, this handles SelectedValueChanged. It fills the email
    ''' fields from the zOptions row whose trimmed, quote-escaped description matches the combo
    ''' text, which is the same matching rule the save uses. If the lookup fails or finds no row,
    ''' the fields are cleared.
    ''' </summary>
    Private Sub cboEmailProfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEmailProfiles.SelectedValueChanged
        Dim bProfileFound As Boolean = False
        Dim ds As New DataSet
        Dim n As Integer = 0
        Dim i As Integer = 0
        Dim sSQL As String = ""
        Dim iSecure As Integer
        Dim iLeavePopEmailsOnServer As Integer

        Try
            i = CInt(sUserId)
            'choose a profile to change  data and config
            sSQL = "SELECT TOP 1 t1.*  FROM zOptions t1 WHERE t1.user_id = " & i & " AND t1.profile_desc = '" & Trim(Replace(cboEmailProfiles.Text.ToString, "'", "''")) & "'"
            ' TOP 1 limits the result to one row, so the loop below runs at most once. If several
            ' rows share a description, the one returned is whichever the database gives first.
            bProfileFound = GetDataIntoDataSet(sSQL, "tbzOptions", ds, True)
            If bProfileFound = True Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For n = 0 To ds.Tables(0).Rows.Count - 1
                        txtPOP.Text = ds.Tables(0).Rows(n).Item("email_POP").ToString
                        txtSMTP.Text = ds.Tables(0).Rows(n).Item("email_SMTP").ToString
                        txtEmailUser.Text = ds.Tables(0).Rows(n).Item("email_Username").ToString
                        txtEmailPassword.Text = ds.Tables(0).Rows(n).Item("email_Password").ToString
                        txtEmailUser_Pop3.Text = ds.Tables(0).Rows(n).Item("email_POP_User").ToString
                        txtEmailPassword_POP3.Text = ds.Tables(0).Rows(n).Item("email_POP_Pass").ToString
                        txtEmail_From.Text = ds.Tables(0).Rows(n).Item("email_From").ToString
                        ' For a column that is NULL, ToString gives "", so a profile with no
                        ' stored row count shows an empty box.
                        txtOfflineRows.Text = ds.Tables(0).Rows(n).Item("offlineTableNumber").ToString
                        ' A NULL signature is turned into "" before it is assigned to InnerHtml.
                        HtmlEditor_Signature.InnerHtml = CStr(IIf(IsDBNull(ds.Tables(0).Rows(n).Item("email_Signature")), "", ds.Tables(0).Rows(n).Item("email_Signature").ToString))

                        ' A NULL email_Secure is treated as 1, so older rows without the value
                        ' show as secure. Any stored value other than 1, for example 0 or 2,
                        ' leaves the box unchecked.
                        If IsDBNull(ds.Tables(0).Rows(n).Item("email_Secure")) = True Then
                            iSecure = 1
                        Else
                            iSecure = CInt(ds.Tables(0).Rows(n).Item("email_Secure"))
                        End If
                        If iSecure = 1 Then
                            chkSecure.Checked = True
                        Else
                            chkSecure.Checked = False
                        End If

                        ' email_LeavePOP follows the same rule: NULL counts as 1 and checks the
                        ' box, and only a stored 1 checks it otherwise.
                        If IsDBNull(ds.Tables(0).Rows(n).Item("email_LeavePOP")) = True Then
                            iLeavePopEmailsOnServer = 1
                        Else
                            iLeavePopEmailsOnServer = CInt(ds.Tables(0).Rows(n).Item("email_LeavePOP"))
                        End If
                        If iLeavePopEmailsOnServer = 1 Then
                            chkLeavePOP.Checked = True
                        Else
                            chkLeavePOP.Checked = False
                        End If
                    Next
                Else
                    ' When no row matches, the fields are cleared, including the combo text.
                    ' txtOfflineRows and the signature editor are not reset, so they keep the
                    ' previously loaded profile's values.
                    txtPOP.Text = ""
                    txtSMTP.Text = ""
                    txtEmailUser.Text = ""
                    txtEmailPassword.Text = ""
                    txtEmailUser_Pop3.Text = ""
                    txtEmailPassword_POP3.Text = ""
                    txtEmail_From.Text = ""
                    chkSecure.Checked = False
                    chkLeavePOP.Checked = False
                    cboEmailProfiles.Text = ""
                End If
            Else
                ' A failed lookup clears the same set of fields as the zero-row case.
                txtPOP.Text = ""
                txtSMTP.Text = ""
                txtEmailUser.Text = ""
                txtEmailPassword.Text = ""
                txtEmailUser_Pop3.Text = ""
                txtEmailPassword_POP3.Text = ""
                txtEmail_From.Text = ""
                chkSecure.Checked = False
                chkLeavePOP.Checked = False
                cboEmailProfiles.Text = ""
            End If
        Catch ex As Exception
        Finally
            If ds Is Nothing = False Then
                ds = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The only action is an early return for the Control key. e.Handled is never set, so the grid
    ''' still processes every key normally.
    ''' </summary>
    Private Sub grdUserAdmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdUserAdmin.KeyDown
        Try
            If e.KeyCode = Keys.ControlKey Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads one refQuoteTemplate row, chosen by the numeric id in cboQuoteTemplate.SelectedValue,
    ''' into the quote text boxes. If SelectedValue is not numeric, no query runs and the boxes keep
    ''' their contents. The bReload argument is not read in this method.
    ''' </summary>
    Private Sub LoadQuoteTemplate(Optional ByVal bReload As Boolean = False)
        Dim bOK As Boolean = False
        Dim sSQL As String = ""
        Dim ds As New DataSet

        Try
            If IsNumeric(cboQuoteTemplate.SelectedValue) Then
                sSQL = "SELECT TOP 1 sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, " & _
                       " sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite, " & _
                       " sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature " & _
                       " FROM refQuoteTemplate t1 WHERE t1.id=" & cboQuoteTemplate.SelectedValue.ToString
                ' The query result only gates the fill below. If the query fails, every field is
                ' left as it was.
                bOK = GetDataIntoDataSet(sSQL, "tbrefQuoteTemplate", ds, True)
                sSQL = ""
                If bOK = True Then
                    ' Only the path where a row is found calls LoadLogo with "DISPLAY". When no
                    ' row is found, the text boxes get default wording but the logo is not
                    ' changed.
                    If ds.Tables(0).Rows.Count > 0 Then
                        txtQuoteCompany.Text = ds.Tables(0).Rows(0).Item("sQuoteCompany").ToString
                        txtQuoteAddress.Text = ds.Tables(0).Rows(0).Item("sQuoteAddress").ToString
                        txtQuoteCity.Text = ds.Tables(0).Rows(0).Item("sQuoteCity").ToString
                        txtQuoteState.Text = ds.Tables(0).Rows(0).Item("sQuoteState").ToString
                        txtQuoteZip.Text = ds.Tables(0).Rows(0).Item("sQuoteZip").ToString
                        txtQuotePhone.Text = ds.Tables(0).Rows(0).Item("sQuotePhone").ToString
                        txtQuoteFax.Text = ds.Tables(0).Rows(0).Item("sQuoteFax").ToString
                        txtQuoteEmail.Text = ds.Tables(0).Rows(0).Item("sQuoteEmail").ToString
                        txtQuoteWebsite.Text = ds.Tables(0).Rows(0).Item("sQuoteWebsite").ToString
                        txtquoteHeader.Text = ds.Tables(0).Rows(0).Item("sQuoteHeaderComment").ToString
                        txtquoteFooter.Text = ds.Tables(0).Rows(0).Item("sQuoteFooterComment").ToString
                        txtquoteSignature.Text = ds.Tables(0).Rows(0).Item("sQuoteSignature").ToString
                        LoadLogo("", "DISPLAY")
                    Else
                        txtQuoteCompany.Text = ""
                        txtQuoteAddress.Text = ""
                        txtQuoteCity.Text = ""
                        txtQuoteState.Text = ""
                        txtQuoteZip.Text = ""
                        txtQuotePhone.Text = ""
                        txtQuoteFax.Text = ""
                        txtQuoteEmail.Text = ""
                        txtQuoteWebsite.Text = ""
                        ' These defaults are used when the id matches no template row. Contact
                        ' fields are blanked, and the header, footer and signature get standard
                        ' quote wording.
                        txtquoteHeader.Text = "In reference to our phone conversation, we are pleased to supply the following description and price quotation on the equipment we discussed."
                        txtquoteFooter.Text = "Please note that all quotations are valid for (30) days.  Equipment is subject to prior sale.  If there is any additional information you require, please do not hesitate to contact us.  We will be glad to send more information for your review or set up an inspection at your convenience.  Thank you for your consideration.  We look forward to hearing from you soon."
                        txtquoteSignature.Text = "Sincerely,"
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            If ds Is Nothing = False Then
                ds = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every change of the selected template reloads the fields right away, replacing any unsaved
    ''' edits in the quote boxes.
    ''' </summary>
    Private Sub cboQuoteTemplate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuoteTemplate.SelectedValueChanged
        Call LoadQuoteTemplate(False)

    End Sub


    ''' <summary>
    ''' The reminder labels and the reminder text box are shown only while the checkbox is checked.
    ''' Hiding them does not clear txtCalendarReminder.
    ''' </summary>
    Private Sub chkMiscQuote_CalendarReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMiscQuote_CalendarReminder.CheckedChanged
        Try
            If chkMiscQuote_CalendarReminder.Checked = True Then
                lblReminderText1.Visible = True
                lblReminderText2.Visible = True
                txtCalendarReminder.Visible = True
            Else
                lblReminderText1.Visible = False
                lblReminderText2.Visible = False
                txtCalendarReminder.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button becomes checked and when it becomes unchecked,
    ''' and the handler enables the server group and the POP3 fields either way. This re-enables
    ''' fields that the save method disabled. SMTP and the other email fields are not re-enabled
    ''' here.
    ''' </summary>
    Private Sub rdoEmail_BuiltIn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoEmail_BuiltIn.CheckedChanged
        Try
            grpEmailServerSettings.Enabled = True
            txtEmailUser_Pop3.Enabled = True
            txtEmailPassword_POP3.Enabled = True
            txtPOP.Enabled = True
        Catch ex As Exception
            MessageBox.Show("Problem enabling the Built-in Email Inbox - " & ex.Message.ToString & ControlChars.CrLf & _
                    ControlChars.CrLf & "Please try again or contact Support.", "Email Inbox - Built-in", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
