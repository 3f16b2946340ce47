Option Compare Text
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

Imports DotNetMagic.Common
Imports DotNetMagic.Controls
Imports eBay.SDK.Attributes.Controls
Imports eBay.Utilities
Imports NewEbayItemExample
#End Region

Partial Public Class frmEmailMappings
    Inherits System.Windows.Forms.Form

#Region " General functions "

    ''' <summary>
    ''' Closes the form; any exception raised while closing is swallowed, so this click never
    ''' reports an error.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()

        Catch ex As Exception
        End Try
    End Sub

#Region "Create New Customer"

    ''' <summary>
    ''' Chooses the save path from sTYPE_MAP. The binary StrComp makes only an exact, upper-case
    ''' "MAP" create a customer, so "map" or "Map" falls through to Save_Mappings_Only. Exceptions
    ''' from either path are swallowed here, but both methods catch and report their own.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Try

            If StrComp(sTYPE_MAP, "MAP", CompareMethod.Binary) = 0 Then
                Create_New_Customer()
            Else
                Save_Mappings_Only()
            End If

        Catch ex As Exception
        End Try
    End Sub

#Region "New_Customer_Create"
    ''' <summary>
    ''' Builds a new customer from the mapped text boxes. A field is taken only when its chkMap_
    ''' check box is ticked; otherwise it is blank, except for the country. Every single quote is
    ''' doubled so the value can sit inside a quoted SQL literal, e.g. O'Neil becomes O''Neil. It
    ''' then writes one tbClientInfo row and, only if that succeeds, one tbClientInfo_UD row with
    ''' the remaining user-defined fields. On success the form closes; on failure or exception it
    ''' stays open with a message.
    ''' </summary>
    Private Sub Create_New_Customer()

        ' Starts at 0 and is passed to the first insert. It is then written unquoted as client_id
        ' of the tbClientInfo_UD row, so that row links to the customer only through whatever
        ' value the insert call leaves here.
        Dim ci_id As Double = 0
        Dim bSuccess As Boolean = False

        Dim sql_SELECT_States, sql_INSERT As String
        Dim sCompany_name As String = ""
        Dim sAddressLine1 As String = ""
        Dim sAddressLine2 As String = ""
        Dim sAddress_city As String = ""
        Dim sAddress_state As String = ""
        Dim sAddress_PostalCode As String = ""

        Dim sAddress_Country As String = ""
        Dim sContact_Email As String = ""
        Dim sContact_Website As String = ""
        Dim sContact_phoneNumber As String = ""
        Dim sContact_faxNumber As String = ""
        Dim sContact_phoneMobile As String = ""
        Dim sContact_phonePager As String = ""

        Dim sud1 As String
        Dim sud2 As String
        Dim sud3 As String
        Dim sud4 As String
        Dim sud5 As String
        Dim sud6 As String
        Dim sud7 As String
        Dim sud8 As String
        Dim sud9 As String
        Dim sud10 As String
        Dim sud11 As String
        Dim sud12 As String
        Dim sud13 As String
        Dim sud14 As String

        Dim sCi_Name As String = ""
        Dim ds_States As DataSet

        Try
            ' The same pattern repeats for every mapped field below. A ticked box copies the text
            ' and doubles its quotes; an unticked box forces the field to an empty string,
            ' whatever the text box holds.
            If chkMap_ContactName.Checked = True Then
                sCi_Name = txtMap_ContactName.Text.ToString
                ' The InStr test only skips the Replace when there is nothing to escape; Replace
                ' on its own would give the same result.
                If InStr(sCi_Name, "'") > 0 Then
                    sCi_Name = Replace(sCi_Name, "'", "''")
                End If
            Else
                sCi_Name = ""
            End If

            If chkMap_CompanyName.Checked = True Then
                sCompany_name = txtMap_CompanyName.Text.ToString
                If InStr(sCompany_name, "'") > 0 Then
                    sCompany_name = Replace(sCompany_name, "'", "''")
                End If
            Else : sCompany_name = ""
            End If

            If chkMap_Address1.Checked = True Then
                sAddressLine1 = txtMap_Address1.Text.ToString
                If InStr(sAddressLine1, "'") > 0 Then
                    sAddressLine1 = Replace(sAddressLine1, "'", "''")
                End If
            Else
                sAddressLine1 = ""
            End If

            If chkMap_Address2.Checked = True Then
                sAddressLine2 = txtMap_Address2.Text.ToString
                If InStr(sAddressLine2, "'") > 0 Then
                    sAddressLine2 = Replace(sAddressLine2, "'", "''")
                End If
            Else
                sAddressLine2 = ""
            End If


            If chkMap_City.Checked = True Then
                sAddress_city = txtMap_City.Text.ToString
                If InStr(sAddress_city, "'") > 0 Then
                    sAddress_city = Replace(sAddress_city, "'", "''")
                End If
            Else
                sAddress_city = ""
            End If

            If chkMap_State.Checked = True Then
                sAddress_state = txtMap_State.Text.ToString
                If InStr(sAddress_state, "'") > 0 Then
                    sAddress_state = Replace(sAddress_state, "'", "''")
                End If
            Else
                sAddress_state = ""
            End If

            ' Normalises the state. The lookup matches the entered value against both the full
            ' name and the code in refStates, and the first matching row's address_state replaces
            ' it, with its quotes doubled again. For example, if refStates has a row with
            ' long_description "Texas" and address_state "TX", entering either "Texas" or "TX"
            ' stores "TX". A value with no match is kept as typed.
            ds_States = New DataSet
            ' The value here is already quote-escaped by the step above, so it is embedded as it
            ' stands. The query runs even when the state box is unticked, and then compares
            ' against an empty string.
            sql_SELECT_States = "SELECT address_state, long_description FROM refStates WHERE long_description = '" & sAddress_state.ToString & "' OR address_state = '" & sAddress_state.ToString & "'"
            bSuccess = globalClass.GetDataIntoDataSet(sql_SELECT_States, "refStates", ds_States, True)
            If bSuccess = True Then
                If ds_States.Tables(0).Rows.Count > 0 AndAlso ds_States.Tables(0).Rows(0).Item("address_state") IsNot Nothing Then
                    sAddress_state = Replace(ds_States.Tables(0).Rows(0).Item("address_state").ToString, "'", "''")
                End If
            End If
            If Not ds_States Is Nothing Then
                ds_States = Nothing
            End If

            If chkMap_PostalCode.Checked = True Then
                sAddress_PostalCode = txtMap_PostalCode.Text.ToString
                If InStr(sAddress_PostalCode, "'") > 0 Then
                    sAddress_PostalCode = Replace(sAddress_PostalCode, "'", "''")
                End If
            Else
                sAddress_PostalCode = ""
            End If

            If chkMap_Country.Checked = True Then
                sAddress_Country = txtMap_Country.Text.ToString
                If InStr(sAddress_Country, "'") > 0 Then
                    sAddress_Country = Replace(sAddress_Country, "'", "''")
                End If
            Else
                ' Unlike the other fields, an unticked country does not become blank but defaults
                ' to "US".
                sAddress_Country = "US"
            End If

            If chkMap_Email.Checked = True Then
                sContact_Email = txtMap_Email.Text.ToString
                If InStr(sContact_Email, "'") > 0 Then
                    sContact_Email = Replace(sContact_Email, "'", "''")
                End If
            Else
                sContact_Email = ""
            End If

            If chkMap_Website.Checked = True Then
                sContact_Website = txtMap_Website.Text.ToString
                If InStr(sContact_Website, "'") > 0 Then
                    sContact_Website = Replace(sContact_Website, "'", "''")
                End If
            Else
                sContact_Website = ""
            End If

            If chkMap_Phone.Checked = True Then
                sContact_phoneNumber = txtMap_Phone.Text.ToString
                If InStr(sContact_phoneNumber, "'") > 0 Then
                    sContact_phoneNumber = Replace(sContact_phoneNumber, "'", "''")
                End If
            Else
                sContact_phoneNumber = ""
            End If

            If chkMap_Fax.Checked = True Then
                sContact_faxNumber = txtMap_Fax.Text.ToString
                If InStr(sContact_faxNumber, "'") > 0 Then
                    sContact_faxNumber = Replace(sContact_faxNumber, "'", "''")
                End If
            Else
                sContact_faxNumber = ""
            End If

            If chkMap_Mobile.Checked = True Then
                sContact_phoneMobile = txtMap_Mobile.Text.ToString
                If InStr(sContact_phoneMobile, "'") > 0 Then
                    sContact_phoneMobile = Replace(sContact_phoneMobile, "'", "''")
                End If
            Else
                sContact_phoneMobile = ""
            End If

            If chkMap_Pager.Checked = True Then
                sContact_phonePager = txtMap_Pager.Text.ToString
                If InStr(sContact_phonePager, "'") > 0 Then
                    sContact_phonePager = Replace(sContact_phonePager, "'", "''")
                End If
            Else
                sContact_phonePager = ""
            End If

            ' User-defined fields 1 and 2 go into tbClientInfo with the address data, while 3 to
            ' 14 are written later to the separate tbClientInfo_UD table.
            If chkMap_UD1.Checked = True Then
                sud1 = txtMap_UD1.Text.ToString
                If InStr(sud1, "'") > 0 Then
                    sud1 = Replace(sud1, "'", "''")
                End If
            Else
                sud1 = ""
            End If

            If chkMap_UD2.Checked = True Then
                sud2 = txtMap_UD2.Text.ToString
                If InStr(sud2, "'") > 0 Then
                    sud2 = Replace(sud2, "'", "''")
                End If
            Else
                sud2 = ""
            End If

            If chkMap_UD3.Checked = True Then
                sud3 = txtMap_UD3.Text.ToString
                If InStr(sud3, "'") > 0 Then
                    sud3 = Replace(sud3, "'", "''")
                End If
            Else
                sud3 = ""
            End If

            If chkMap_UD4.Checked = True Then
                sud4 = txtMap_UD4.Text.ToString
                If InStr(sud4, "'") > 0 Then
                    sud4 = Replace(sud4, "'", "''")
                End If
            Else
                sud4 = ""
            End If

            If chkMap_UD5.Checked = True Then
                sud5 = txtMap_UD5.Text.ToString
                If InStr(sud5, "'") > 0 Then
                    sud5 = Replace(sud5, "'", "''")
                End If
            Else
                sud5 = ""
            End If

            If chkMap_UD6.Checked = True Then
                sud6 = txtMap_UD6.Text.ToString
                If InStr(sud6, "'") > 0 Then
                    sud6 = Replace(sud6, "'", "''")
                End If
            Else
                sud6 = ""
            End If

            If chkMap_UD7.Checked = True Then
                sud7 = txtMap_UD7.Text.ToString
                If InStr(sud7, "'") > 0 Then
                    sud7 = Replace(sud7, "'", "''")
                End If
            Else
                sud7 = ""
            End If

            If chkMap_UD8.Checked = True Then
                sud8 = txtMap_UD8.Text.ToString
                If InStr(sud8, "'") > 0 Then
                    sud8 = Replace(sud8, "'", "''")
                End If
            Else
                sud8 = ""
            End If

            If chkMap_UD9.Checked = True Then
                sud9 = txtMap_UD9.Text.ToString
                If InStr(sud9, "'") > 0 Then
                    sud9 = Replace(sud9, "'", "''")
                End If
            Else
                sud9 = ""
            End If

            If chkMap_UD10.Checked = True Then
                sud10 = txtMap_UD10.Text.ToString
                If InStr(sud10, "'") > 0 Then
                    sud10 = Replace(sud10, "'", "''")
                End If
            Else
                sud10 = ""
            End If

            If chkMap_UD11.Checked = True Then
                sud11 = txtMap_UD11.Text.ToString
                If InStr(sud11, "'") > 0 Then
                    sud11 = Replace(sud11, "'", "''")
                End If
            Else
                sud11 = ""
            End If

            If chkMap_UD12.Checked = True Then
                sud12 = txtMap_UD12.Text.ToString
                If InStr(sud12, "'") > 0 Then
                    sud12 = Replace(sud12, "'", "''")
                End If
            Else
                sud12 = ""
            End If

            If chkMap_UD13.Checked = True Then
                sud13 = txtMap_UD13.Text.ToString
                If InStr(sud13, "'") > 0 Then
                    sud13 = Replace(sud13, "'", "''")
                End If
            Else
                sud13 = ""
            End If

            If chkMap_UD14.Checked = True Then
                sud14 = txtMap_UD14.Text.ToString
                If InStr(sud14, "'") > 0 Then
                    sud14 = Replace(sud14, "'", "''")
                End If
            Else
                sud14 = ""
            End If

            'Company Level Info
            sql_INSERT = "INSERT INTO tbClientInfo (contact_name, client_name, address_line_a, address_line_b, " & _
                        "address_city, address_state, address_postalcode, " & _
                        "address_country, contact_email, contact_website, " & _
                        "contact_phoneNumber, contact_faxNumber, contact_phoneMobile, " & _
                        "contact_phonePager, ud1, ud2, nActive, client_isactive, employee_id, " & _
                        "billto_active, shipto_active) " & _
                        "VALUES('" & sCi_Name.ToString & "' , '" & _
                         sCompany_name.ToString & "','" & sAddressLine1.ToString & "', '" & _
                         sAddressLine2.ToString & "', '" & sAddress_city.ToString & "', '" & _
                         sAddress_state.ToString & "', '" & sAddress_PostalCode.ToString & "', '" & _
                         sAddress_Country.ToString & "', '" & sContact_Email.ToString & "', '" & _
                         sContact_Website.ToString & "', '" & sContact_phoneNumber.ToString & "', '" & _
                         sContact_faxNumber.ToString & "', '" & sContact_phoneMobile.ToString & "', '" & _
                         sContact_phonePager.ToString & "', '" & sud1.ToString & "', '" & _
                         sud2.ToString & "', " & _
                         "1, 1, " & sUserId.ToString & ",1,0)"

            ' The customer row is stored with nActive, client_isactive and billto_active set to 1,
            ' shipto_active set to 0, and the current user as employee_id. Only this call's result
            ' chooses between the success and error branches below.
            bSuccess = globalClass.GetDataAndUpdate(sql_INSERT, ci_id, "INSERT", "tbClientInfo", False)

            If bSuccess = True Then

                ' Runs only after the customer row is written. Its quoted values come from the
                ' already escaped sud3 to sud14, and client_id comes from ci_id unquoted, so for
                ' ci_id 42 the statement begins VALUES (42, '...'.
                sql_INSERT = "INSERT INTO tbClientInfo_UD (client_id, ud3, ud4, ud5, ud6, ud7, ud8, ud9 " & _
                            " , ud10, ud11, ud12, ud13, ud14) " & _
                            "VALUES (" & CStr(ci_id) & ", '" & sud3 & "', '" & sud4 & "', '" & sud5 & "', " & _
                            "'" & sud6 & "', '" & sud7 & "', '" & sud8 & "', '" & sud9 & "', " & _
                            "'" & sud10 & "', '" & sud11 & "', '" & sud12 & "', '" & sud13 & "', '" & sud14 & "')"

                ' A failed insert of the extra fields shows its error before the customer's success.
                bSuccess = globalClass.GetDataAndUpdate(sql_INSERT, 0, "", "", True)

                MessageBox.Show("Success!  The email mapped to a New Customer." & vbCrLf & _
                                              vbCrLf, "Email mappings - Create Customer Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The dialog closes only when the customer row was written. On the error branch
                ' the form stays open, so the user can adjust the mappings and press the button
                ' again.
                Me.Close()
            Else
                MessageBox.Show("Error!  A New Customer was not created.  Please try again." & vbCrLf & _
                                              vbCrLf, "Email mappings - Create Customer Successful Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Any exception while reading controls, looking up the state or inserting lands here.
            ' The form stays open and the message includes the exception text.
            MessageBox.Show("Error!  A New Customer was not created - " & ex.Message.ToString & "." & vbCrLf & _
                                              vbCrLf, "Email mappings - Create Customer Successful Error {1005}", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

#Region "Save All Email MappingsData"
    ''' <summary>
    ''' Replaces the current user's saved email mappings. It first deletes all of the user's
    ''' tbClientEmailMappings rows, then writes one row for each active refEmailMappings entry. Each
    ''' row takes its text and "use on map" flag from the form controls whose names derive from that
    ''' entry's field_name. The delete must come first, and if it fails nothing is inserted. If an
    ''' insert fails part-way, the exception stops the loop, and the user keeps only the rows
    ''' written before it, because the earlier delete stays in effect.
    ''' </summary>
    Private Sub Save_Mappings_Only()

        Dim bSuccess As Boolean = False

        Dim ds_ClientMappingAdmin As New DataSet
        Dim iCounter As Integer
        Dim sSQL As String

        Dim lnewMapping_id As Long
        Dim sFieldName As String = CStr(0)

        Dim sThisControl_ChkBox As String = ""
        Dim sThisControl_TxtBox As String = ""

        Dim tb As TextBox = Nothing
        Dim chbx As CheckBox = Nothing
        Dim iTotalRows, iCurrentRow As Integer
        iTotalRows = 0
        iCurrentRow = 0
        lnewMapping_id = 0
        sFieldName = CStr(0)
        Dim bUseMapping As Integer
        Dim sFreeForm As String
        Dim clearSuccess As Boolean
        Try
            ' The wait cursor is shown for the whole save; the Finally block restores the default
            ' even on error.
            Cursor.Current = Cursors.WaitCursor

            sSQL = "DELETE FROM tbClientEmailMappings " & _
                         " WHERE (user_id = " & sUserId & ")"
            ' Its result gates the whole insert loop: on failure the else branch reports the
            ' problem and no inserts are attempted.
            clearSuccess = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

            If clearSuccess = True Then
                sSQL = "SELECT t2.id, t2.field_name, t2.field_desc, " & _
                       "t2.nActive FROM refEmailMappings AS t2 " & _
                       " WHERE t2.nActive = 1 "
                ' Only entries with nActive = 1 are saved, in the order the query returns them.
                ' Inactive mapping definitions get no row for this user at all.
                bSuccess = globalClass.GetDataIntoDataSet(sSQL, "tbClientMappingAdmin", ds_ClientMappingAdmin, True)

                For iCounter = 0 To ds_ClientMappingAdmin.Tables(0).Rows.Count - 1
                    'LOGIC:  Find the value of the textbox matching "txt" + field_name
                    tb = New TextBox
                    chbx = New CheckBox
                    sThisControl_TxtBox = ds_ClientMappingAdmin.Tables(0).Rows(iCounter).Item("field_name")
                    'Find value of the textbox that is linked to this by name:
                    sThisControl_TxtBox = Replace(sThisControl_TxtBox, "label", "txt", 1, -1, CompareMethod.Binary)
                    ' Control names are derived from field_name by replacing "label" with "txt"
                    ' and with "chk". The binary Replace is case-sensitive and replaces every
                    ' occurrence. So a field_name "labelMap_City" gives "txtMap_City" and
                    ' "chkMap_City", while "LabelMap_City" would be left unchanged.
                    sThisControl_ChkBox = Replace(ds_ClientMappingAdmin.Tables(0).Rows(iCounter).Item("field_name"), "label", "chk", 1, -1, CompareMethod.Binary)

                    ' The controls are looked up by the derived name in the form's m_Controls and
                    ' m_Controls_ChkBox collections; the Nothing checks below cover names that
                    ' give no control.
                    tb = m_Controls.Item(sThisControl_TxtBox)
                    chbx = m_Controls_ChkBox.Item(sThisControl_ChkBox)

                    'LOGIC:  Extract the Value and the Is "Use on Map" checked value

                    If Not tb Is Nothing Then
                        sFreeForm = tb.Text.ToString
                        If InStr(sFreeForm, "'") > 0 Then
                            sFreeForm = Replace(sFreeForm, "'", "''")
                        End If
                    Else
                        ' A missing text box stores empty free-form text rather than skipping the
                        ' row, so every active mapping still gets a row.
                        sFreeForm = ""
                    End If

                    ' The flag is 1 only for an existing, ticked check box; a missing check box
                    ' and an unticked one both store 0.
                    If Not chbx Is Nothing Then
                        If chbx.Checked = True Then
                            bUseMapping = 1
                        Else : bUseMapping = 0
                        End If
                    Else : bUseMapping = 0
                    End If
                    'SAVE

                    lnewMapping_id = CLng(ds_ClientMappingAdmin.Tables(0).Rows(iCounter).Item("id"))
                    ' Example: for mapping id 7, text O''Neil and flag 1, the values read (7 ,
                    ' 'O''Neil' ,<user id>, 1), which stores O'Neil.
                    sSQL = "INSERT INTO tbClientEmailMappings " & _
                            "(email_map_id, free_form_text, user_id, nActive) " & _
                            "VALUES(" & lnewMapping_id.ToString & " , '" & sFreeForm.ToString & "' ," & _
                            sUserId.ToString & ", " & bUseMapping.ToString & ")"
                    bSuccess = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    ' A failed insert throws with the mapping's field_desc. The Catch below then
                    ' shows which mapping was not saved, and the remaining mappings are skipped.
                    If Not bSuccess Then Throw New ApplicationException("The mapping " & ds_ClientMappingAdmin.Tables(0).Rows(iCounter).Item("field_desc").ToString & " was not saved.")

                    ' Reset so the next row never reuses this row's control names or control
                    ' references.
                    sThisControl_ChkBox = ""
                    sThisControl_TxtBox = ""
                    If Not tb Is Nothing Then
                        tb = Nothing
                    End If
                    If Not chbx Is Nothing Then
                        chbx = Nothing
                    End If
                Next

                ' Reached only after every active mapping was inserted; the form then closes.
                MessageBox.Show("Success!  The email mappings data have been saved." & vbCrLf & _
                                              vbCrLf, "Email mappings - Save Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()

            Else
                ' Shown when the delete failed; the form stays open and this call has written no
                ' mapping rows.
                Dim result1 As DialogResult = MessageBox.Show("Saving the email mappings data has encountered problems." & vbCrLf & vbCrLf & _
                                "Please contact Support.", "Email mappings - unable to save data", 0, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' The message from the throw above, or from any other exception, is appended under the
            ' generic heading.
            MessageBox.Show("Saving the email mappings data has encountered problems." & vbCrLf & vbCrLf & _
                                             ex.Message.ToString, "Email mappings - error {1009}", 0, MessageBoxIcon.Information)
        Finally
            ' Runs after success, error and exception alike, so the wait cursor never outlives the
            ' save.
            Cursor.Current = Cursors.Default
            If Not ds_ClientMappingAdmin Is Nothing Then
                ds_ClientMappingAdmin = Nothing
            End If
        End Try
    End Sub

#End Region

#End Region

#End Region


End Class
