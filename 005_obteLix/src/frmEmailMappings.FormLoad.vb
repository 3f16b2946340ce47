Partial Public Class frmEmailMappings
    Inherits System.Windows.Forms.Form

    Private Sub frmEmailMappings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bHasRows As Boolean = False
        Dim i As Integer = 0
        Dim ssql As String = ""
        Dim sTest As String = ""
        Dim iActive As String = ""
        Dim sFieldDesc As String = ""
        Dim tmpDS As New DataSet
        Dim tmpDS_UD As New DataSet
        Dim iUDID As Integer
        Dim sUDDesc As String

        Try
            ' sTYPE_MAP picks the form's mode here and again inside the row loop, where "MAP"
            ' fills each field from search_data and any other value fills it from free_form_text.
            If sTYPE_MAP = "MAP" Then
                Me.labelNote.Text = "Please verify information to map for New Customer Data."
                Me.cmdApply.Text = " Save "
            Else
                Me.labelNote.Text = "Note:  Application will map free form email data text within a single row from an email message."
                Me.cmdApply.Text = " Apply "
            End If
            sUDDesc = ""
            iUDID = 0
            ssql = "SELECT t1.id, t1.[description] FROM refUserDefined AS t1 "
            ' User-defined descriptions are copied into refEmailMappings before the mapping query
            ' below reads field_desc, so each udN field shows its current description. For
            ' example, id 3 with description Owner's Name updates the row whose db_field is ud3 to
            ' Owner''s Name, with the quote doubled for the SQL literal.
            bHasRows = globalClass.GetDataIntoDataSet(ssql, "tbClientMappings_UD", tmpDS_UD, True)
            If bHasRows Then
                For i = 0 To tmpDS_UD.Tables(0).Rows.Count - 1
                    sUDDesc = tmpDS_UD.Tables(0).Rows(i).Item("description")
                    iUDID = tmpDS_UD.Tables(0).Rows(i).Item("id")
                    ssql = "UPDATE refEmailMappings SET field_desc = '" & sUDDesc.ToString.Replace("'", "''") & "' WHERE db_field = 'ud" & iUDID.ToString & "'"
                    bHasRows = globalClass.GetDataAndUpdate(ssql, 0, "", "", False)
                Next
            End If

            ' Loads the current user's saved mappings, joined to the reference field list, keeping
            ' only fields whose reference row has nActive = 1.
            ssql = "SELECT t2.id, t2.field_name, t2.field_desc, t1.free_form_text, t1.search_data, t1.nActive FROM tbClientEmailMappings AS t1 LEFT JOIN refEmailMappings AS t2 " & _
         " ON t1.email_map_id = t2.id WHERE t2.nActive=1 AND (t1.user_id = " & globalClass.sUserId & ")"
            bHasRows = globalClass.GetDataIntoDataSet(ssql, "tbClientMappings", tmpDS, True)
            If Not bHasRows Then
                ' Used when the user has no saved mappings: every active reference field is listed
                ' with free_form_text 1, search_data NULL and nActive 0. Later in the loop, 1
                ' turns into an empty text, so each field starts blank and inactive.
                ssql = "SELECT t2.id, t2.field_name, t2.field_desc, 1 AS free_form_text, NULL AS search_data, 0 as nActive FROM refEmailMappings AS t2 WHERE (t2.nActive = 1)"
                bHasRows = globalClass.GetDataIntoDataSet(ssql, "tbClientMappings", tmpDS, True)
            End If
            ' If even the fallback returns no rows, the fields stay unset; the Finally block still
            ' runs.
            If Not bHasRows Then Exit Sub

            i = 0
            For i = 0 To tmpDS.Tables(0).Rows.Count - 1
                If IsDBNull(tmpDS.Tables(0).Rows(i).Item("field_desc")) Then
                    sFieldDesc = ""

                Else 'check user defined fields
                    sFieldDesc = tmpDS.Tables(0).Rows(i).Item("field_desc").ToString

                End If

                ' A NULL nActive is passed on as "0", so SetMappingFields always gets a string.
                If IsDBNull(tmpDS.Tables(0).Rows(i).Item("nActive")) Then
                    iActive = "0"
                Else
                    iActive = tmpDS.Tables(0).Rows(i).Item("nActive").ToString
                End If

                If sTYPE_MAP = "MAP" Then
                    If IsDBNull(tmpDS.Tables(0).Rows(i).Item("search_data")) Then
                        sTest = ""
                    Else
                        sTest = tmpDS.Tables(0).Rows(i).Item("search_data").ToString
                        'this is set to just the value to look for
                        ''dossier reads the single quote to be a file load instead of string replace.
                        If InStr(sTest, "'", CompareMethod.Text) > 0 Then
                            ' Doubled single quotes in the saved search value are collapsed back
                            ' to one, so the field shows the value as typed.
                            sTest = Replace(sTest, "''", "'", 1, -1, CompareMethod.Text)
                        End If
                    End If
                Else
                    'free form mapping to the receiving account name
                    If IsDBNull(tmpDS.Tables(0).Rows(i).Item("free_form_text")) Then
                        sTest = ""
                    ElseIf tmpDS.Tables(0).Rows(i).Item("free_form_text") = "1" Then
                        ' A free_form_text of "1" is treated the same as NULL and gives an empty
                        ' field.
                        sTest = ""
                    Else
                        sTest = tmpDS.Tables(0).Rows(i).Item("free_form_text").ToString
                    End If
                End If
                ' field_name is converted with CStr, so a NULL field_name here throws, and the
                ' empty Catch then leaves the remaining rows unset.
                Me.SetMappingFields(CStr(tmpDS.Tables(0).Rows(i).Item("field_name")), sFieldDesc, sTest, iActive)

                sFieldDesc = ""
                sTest = ""
                iActive = ""

            Next

        Catch ex As Exception 'didn't work since information wasn't found on closing frmMap.
        Finally
            ' Runs after a normal finish, an early Exit Sub or a swallowed exception. The Catch
            ' discards errors, so a failure while loading never leaves this handler.
            If Not tmpDS Is Nothing Then
                tmpDS = Nothing
            End If
            If Not tmpDS_UD Is Nothing Then
                tmpDS_UD = Nothing
            End If
        End Try

    End Sub

End Class
