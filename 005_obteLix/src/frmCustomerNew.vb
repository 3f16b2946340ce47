' Copies the row that is current in the form's binding of tbClientInfo (in DataSet_Cust461) into
' the customer form's text boxes, combos, date pickers and check boxes. The client name and id are
' also published to globalClass.sClientName and globalClass.sClientId, where other code can read
' them. Because every value is read through BindingContext(...).Current, show_client_record
' reflects whichever row the currency manager is positioned on, so it is meant to run after that
' position moves to the wanted record. A key handler lets PageUp start a customer search and
' PageDown start adding a customer.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports System.Net.Mail
Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is read as BindingContext(DataSet_Cust461, "tbClientInfo.column").Current, which
    ''' gives that column's value in the row at the current position. IsDBNull is tested before CStr
    ''' or CBool because converting DBNull throws InvalidCastException, which would jump to the
    ''' Catch block and leave the remaining controls unfilled.
    ''' </summary>
    Public Sub show_client_record()
        ' An exception anywhere stops the fill part-way. Controls assigned before the failure show
        ' the new record, and later ones keep whatever they held for the previous record.
        Try
            ' Email and website are read into locals here and are only written to their text boxes
            ' after the address and check box fields have been filled.
            Dim sEmail, sWebsite As String

            ' The quick-add subject and details are cleared so that text typed for the previous
            ' record does not stay on screen beside the new one.
            txt_QuickAdd_Details.Text = ""
            txt_QuickAdd_Subject.Text = ""

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_name").Current) Then
                txtClientName.Text = ""
            Else
                txtClientName.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_name").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_email").Current) Then
                sEmail = ""
            Else
                sEmail = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_email").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.client_name").Current) Then
                cboCompany.Text = ""
                ' A null client name clears both the combo and the shared global, so code reading
                ' globalClass.sClientName sees an empty string rather than the previous client's
                ' name.
                globalClass.sClientName = ""
            Else
                cboCompany.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.client_name").Current)
                globalClass.sClientName = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.client_name").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.parent_ref").Current) Then
                C1cboCustGrouping.Text = ""
            Else
                C1cboCustGrouping.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.parent_ref").Current)
            End If

            ' A null id becomes "0" in both the global and txtClientId. This keeps the
            ' CLng(txtClientId.Text) at the end of the method from failing on an empty string.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.id").Current) Then
                globalClass.sClientId = "0"
                txtClientId.Text = CStr(0)
            Else
                globalClass.sClientId = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.id").Current)
                txtClientId.Text = globalClass.sClientId
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneNumber").Current) Then
                txtPhone.Text = ""
            Else
                txtPhone.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneNumber").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_website").Current) Then
                sWebsite = ""
            Else
                sWebsite = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_website").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_otherNumber").Current) Then
                txtPhoneOther.Text = ""
            Else
                txtPhoneOther.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_otherNumber").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneMobile").Current) Then
                txtPhoneMobile.Text = ""
            Else
                txtPhoneMobile.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneMobile").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_faxNumber").Current) Then
                txtFax.Text = ""
            Else
                txtFax.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_faxNumber").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phonePager").Current) Then
                txtPager.Text = ""
            Else
                txtPager.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phonePager").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current) Then
                cboMethod.Text = ""
            Else
                cboMethod.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.orig_client_id").Current) Then
                txtRefNum.Text = ""
            Else
                txtRefNum.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.orig_client_id").Current)
            End If

            ' A non-empty string assigned to a DateTimePicker's Text is parsed back into a date in
            ' the current culture. A value whose CStr form cannot be parsed raises an exception,
            ' which ends the fill in the Catch block.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactDate").Current) Then
                DateTimePicker2.Text = ""
            Else
                DateTimePicker2.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactDate").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactTime").Current) Then
                DateTimePicker3.Text = ""
            Else
                DateTimePicker3.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactTime").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nTaxRate").Current) Then
                txtTax.Text = ""
            Else
                ' CStr of a numeric tax rate follows the current culture, so 7.5 is shown as "7.5"
                ' under en-US and as "7,5" under de-DE.
                txtTax.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nTaxRate").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_line_a").Current) Then
                txtShipAddress1.Text = ""
            Else
                txtShipAddress1.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_line_a").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_line_b").Current) Then
                txtShipAddress2.Text = ""
            Else
                txtShipAddress2.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_line_b").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_city").Current) Then
                txtShipCity.Text = ""
            Else
                txtShipCity.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_city").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_state").Current) Then
                C1cboShipState.Text = ""
            Else
                C1cboShipState.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_state").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_PostalCode").Current) Then
                mskShipZip.Text = ""
            Else
                ' The stored postal code is assigned through the masked box's mask, so characters
                ' that do not fit the mask may not appear as stored.
                mskShipZip.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_PostalCode").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_country").Current) Then
                txtShipCountry.Text = ""
            Else
                txtShipCountry.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_country").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_a").Current) Then
                txtAddress1.Text = ""
            Else
                txtAddress1.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_a").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_b").Current) Then
                txtAddress2.Text = ""
            Else
                txtAddress2.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_b").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_city").Current) Then
                txtCity.Text = ""
            Else
                txtCity.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_city").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current) Then
                C1cboState.Text = ""
            Else
                C1cboState.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_PostalCode").Current) Then
                mskZip.Text = ""
            Else
                mskZip.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_PostalCode").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_country").Current) Then
                txtCountry.Text = ""
            Else
                txtCountry.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_country").Current)
            End If

            ' CBool turns any nonzero number, or the string "True", into a checked box. A null
            ' column leaves the box unchecked rather than keeping the previous record's state.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.billto_active").Current) Then
                chkBilling.Checked = False
            Else
                chkBilling.Checked = CBool(Me.BindingContext(DataSet_Cust461, "tbClientInfo.billto_active").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.shipto_active").Current) Then
                chkShipping.Checked = False
            Else
                chkShipping.Checked = CBool(Me.BindingContext(DataSet_Cust461, "tbClientInfo.shipto_active").Current)
            End If

            ' The locals collected above are written here. An empty string stands in for a null
            ' email or website.
            txtEmail.Text = sEmail
            txtWebsite.Text = sWebsite

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefix").Current) Then
                cboPrefix.Text = ""
            Else
                cboPrefix.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefix").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current) Then
                cboMethod.Text = ""
            Else
                cboMethod.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current) Then
                C1cboState.Text = ""
            Else
                C1cboState.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current)
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_state").Current) Then
                C1cboShipState.Text = ""
            Else
                C1cboShipState.Text = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ship_state").Current)
            End If

            ' The contact type combo is cleared only when the stored value is 0. A null or nonzero
            ' value leaves the combo's current text untouched. The comparison with 0 is made on an
            ' Object value through late binding.
            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type").Current) Then
                If Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type").Current = 0 Then
                    cboContactType.Text = ""
                End If
            End If

            ' AndAlso stops the comparison with 0 from running on a DBNull value. The same
            ' guard-then-compare pattern is used for the stage, status, salesperson and lead
            ' source combos that follow.
            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_id").Current) AndAlso Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_id").Current = 0 Then
                cboContactStage.Text = ""
            End If

            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_id").Current) AndAlso Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_id").Current = 0 Then
                cboContactStatus.Text = ""
            End If

            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_id").Current) AndAlso Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_id").Current = 0 Then
                cboContact_SalesPerson.Text = ""
            End If

            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_id").Current) AndAlso Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_id").Current = 0 Then
                cboContact_LeadSource.Text = ""
            End If

            ' A null last-contact date leaves txtLastContactDate blank. A
            ' value is shown as a short date in the current culture, for example 3/7/2024 under
            ' en-US.
            If Not IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.lastContactDate").Current) Then
                txtLastContactDate.Text = FormatDateTime(CDate(Me.BindingContext(DataSet_Cust461, "tbClientInfo.lastContactDate").Current), DateFormat.ShortDate)
            Else
                txtLastContactDate.Text = ""
            End If

            ' If the id conversion above produced an empty string, the shared id is forced to "0",
            ' so readers of globalClass.sClientId always get a numeric string.
            If Len(globalClass.sClientId) = 0 Then
                globalClass.sClientId = "0"
            End If

            ' CLng throws if txtClientId holds non-numeric text. That exception is reported
            ' through the message box below, like any other failure in this method.
            Dim nClientId As Long = CLng(txtClientId.Text)
        Catch ex As Exception
            ' Only the exception message is shown. The method then returns normally, so the caller
            ' cannot tell that the fill stopped part-way.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub refresh_client()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only for controls it is attached to with
    ''' AddHandler. KeyValue is the plain key code, so Shift+PageUp or Ctrl+PageDown trigger the
    ''' same actions as the bare keys.
    ''' </summary>
    Private Sub FlexGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Any exception raised by the search or add routines is discarded here, and the key press
        ' simply has no visible result.
        Try
            If e.KeyValue = Keys.PageUp Then
                btn_CustSEARCH_Click()
            End If

            ' Each event carries one key value, so at most one of the two calls runs per key
            ' press, even though the tests are separate Ifs rather than ElseIf.
            If e.KeyValue = Keys.PageDown Then
                Add_Customer()
            End If
        Catch
        End Try
    End Sub
End Class
