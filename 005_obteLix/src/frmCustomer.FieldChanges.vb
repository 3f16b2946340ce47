' Handles field-level events on the customer form. Most text, combo and check-box handlers set
' dataSetHasChangesCust to True, but only when bLOAD is True, so changes made while bLOAD is False
' leave that flag as it was. Several combo handlers also copy the chosen text into a paired text
' box, and a few text boxes mirror their value into a combo or reformat a date. Both address
' picture boxes go through frmCustomer_Address. It reads the client's rows from
' tbClientAddresses2, and when that read returns False it inserts the on-screen billing or
' shipping address. It then shows the address popup as a modal dialog and copies the popup's
' result back into the matching fields. Pressing Enter in the reference-number box or in the first
' two user-defined boxes runs FillCustomerInfo with a LIKE filter. The close-tab command removes
' the form's entry from CustWinCollection before taking its tab page out of the tab control.
Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking shipping always unchecks chkBilling, while unchecking shipping leaves chkBilling
    ''' alone. The dirty flag is set in Finally, so it is raised even if the assignment throws,
    ''' though still only when bLOAD is True.
    ''' </summary>
    Private Sub chkShipping_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShipping.CheckedChanged

        Try
            If chkShipping.Checked = True Then
                chkBilling.Checked = False
            End If

        Catch ex As Exception

        Finally

            If bLOAD = True Then
                dataSetHasChangesCust = True
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The billing picture box runs the address flow in BILL_TO mode. On return, the popup's values
    ''' land in txtAddress1 through txtCountry and C1cboState.
    ''' </summary>
    Private Sub pictAddressMaintain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictAddressMaintain.Click

        Call frmCustomer_Address("BILL_TO")

    End Sub


    ''' <summary>
    ''' PictureBox5 is the shipping counterpart. SHIP_TO mode writes the popup's values into the
    ''' txtShip fields, C1cboShipState and mskShipZip.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox5.Click

        Call frmCustomer_Address("SHIP_TO")

    End Sub


    ''' <summary>
    ''' sADDRESS_TYPE chooses the branch. Only the exact string BILL_TO takes the billing fields and
    ''' nType 1. Any other value, SHIP_TO included, takes the shipping fields and nType 2.
    ''' </summary>
    Private Sub frmCustomer_Address(ByVal sADDRESS_TYPE As String)

        'opens and populates the Customer Address Maintenance Input Screen
        Dim bResult As Boolean = False
        Dim mainWin As Cursor
        Dim dsSOLD2 As DataSet
        Dim varSubWindow As frmAddAddress_Popup
        Dim sSQL As String = ""

        dsSOLD2 = New DataSet
        varSubWindow = New frmAddAddress_Popup
        ' The current cursor is saved here so Finally can restore it however the method exits.
        mainWin = Cursor.Current

        Try

            Cursor.Current = Cursors.WaitCursor

            ' These values, and bCLOSE later, are set and read through the frmAddAddress_Popup
            ' name rather than through the varSubWindow instance, and they are assigned before
            ' ShowDialog is called.
            frmAddAddress_Popup.tmpAddress_ClientId = Me.txtClientId.Text.ToString
            frmAddAddress_Popup.tmpAddress_CompanyName = Me.txtClientName.Text.ToString

            ' The numeric id is built into the WHERE clause without quotes; for example, client id
            ' 42 gives WHERE client_id = 42. CLng throws on text that is not numeric, such as an
            ' empty box, which sends control to the Catch and its {2} message.
            sSQL = "SELECT address_id, client_id, address_line_a, address_line_b, address_city, address_state, address_postalcode, address_country, nType" & _
            " FROM tbClientAddresses2 " & _
            " WHERE client_id = " & CLng(Me.txtClientId.Text)

            ' If this read returns False, the on-screen address is inserted as a new row and
            ' bResult is replaced by the result of that insert. So the popup still opens when the
            ' read fails but the insert succeeds.
            bResult = globalClass.GetDataIntoDataSet(sSQL, "tbClientAddresses2", dsSOLD2, True)

            If bResult = False Then
                ' Each value has its single quotes doubled before being wrapped in quotes. For
                ' example, O'Brien St becomes 'O''Brien St' in the statement and is stored with
                ' one quote. The final literal sets nType to 1 here and to 2 in the shipping
                ' branch.
                If sADDRESS_TYPE = "BILL_TO" Then
                    sSQL = "INSERT INTO tbClientAddresses2 (client_id, address_line_a, address_line_b, address_city, address_state, address_postalcode, address_country, nType)  " & _
                    "VALUES (" & CLng(Me.txtClientId.Text) & ",'" & Replace(Me.txtAddress1.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtAddress2.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtCity.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.C1cboState.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.mskZip.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtCountry.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "',1)"
                Else
                    sSQL = "INSERT INTO tbClientAddresses2 (client_id, address_line_a, address_line_b, address_city, address_state, address_postalcode, address_country, nType)  " & _
                    "VALUES (" & CLng(Me.txtClientId.Text) & ",'" & Replace(Me.txtShipAddress1.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtShipAddress2.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtShipCity.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.C1cboShipState.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.mskShipZip.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "','" & Replace(Me.txtShipCountry.Text.ToString, "'", "''", 1, -1, CompareMethod.Text) & "',2)"
                End If

                ' The insert's Boolean becomes bResult. A failed insert therefore skips the popup
                ' and ends at the {1} message below.
                bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
            End If

            If bResult = True Then

                ' ShowDialog blocks until the popup closes. varSubWindow can still be read
                ' afterwards because it is disposed only in Finally.
                varSubWindow.ShowDialog()

                ' Values are copied back only when the popup's first address line is non-empty and
                ' bCLOSE equals the string False; otherwise the popup's input is discarded. And
                ' does not short-circuit, so both tests are always evaluated.
                If Len(varSubWindow.txtAddress1.Text) > 0 And frmAddAddress_Popup.bCLOSE = "False" Then
                    If sADDRESS_TYPE = "BILL_TO" Then

                        ' Every value is trimmed before copying, so leading and trailing spaces
                        ' typed in the popup never reach the form. When bLOAD is True, the text
                        ' and masked-box assignments that change text also fire the TextChanged
                        ' handlers below and mark the data as changed.
                        txtAddress1.Text = Trim(varSubWindow.txtAddress1.Text)
                        txtAddress2.Text = Trim(varSubWindow.txtAddress2.Text)
                        txtCity.Text = Trim(varSubWindow.txtCity.Text)
                        C1cboState.Text = Trim(varSubWindow.cboState.Text)
                        mskZip.Text = Trim(varSubWindow.mskZip.Text)
                        txtCountry.Text = Trim(varSubWindow.txtCountry.Text)

                    Else

                        ' Shipping branch: the same popup fields are copied into the shipping
                        ' controls on this form.
                        txtShipAddress1.Text = Trim(varSubWindow.txtAddress1.Text)
                        txtShipAddress2.Text = Trim(varSubWindow.txtAddress2.Text)
                        txtShipCity.Text = Trim(varSubWindow.txtCity.Text)
                        C1cboShipState.Text = Trim(varSubWindow.cboState.Text)
                        mskShipZip.Text = Trim(varSubWindow.mskZip.Text)
                        txtShipCountry.Text = Trim(varSubWindow.txtCountry.Text)

                    End If

                End If

            Else
                ' This is reached when the read and then the insert both return False. {1} in the
                ' title tells this path apart from the exception path's {2}.
                MessageBox.Show("Problem encountered retrieving Customer's Address Information." & vbCrLf & vbCrLf & "Please contact your system administrator.", "Customer - Address Information {1}", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Problem encountered retrieving Customer's Address Information - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please contact your system administrator.", "Customer - Address Information {2}", _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Restoring the cursor in Finally keeps the wait cursor from outliving the method,
            ' even after an exception.
            Cursor.Current = mainWin


            If dsSOLD2 Is Nothing = False Then
                dsSOLD2 = Nothing
            End If

            ' ShowDialog does not dispose a form when it closes, so the popup is disposed here.
            ' This runs after the copy-back has already read its fields.
            If varSubWindow Is Nothing = False Then
                varSubWindow.Dispose()
                varSubWindow = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Enter with a non-empty box runs FillCustomerInfo with 99 and a fragment matching
    ''' orig_client_id anywhere in its text. Quotes are doubled, so abc'd becomes LIKE '%abc''d%',
    ''' and a % or _ typed by the user acts as a LIKE wildcard. Other keys, or an empty box, do
    ''' nothing, and any exception is swallowed.
    ''' </summary>
    Private Sub txtRefNum_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRefNum.KeyDown

        Try
            If eventArgs.KeyValue = Keys.Enter AndAlso Me.txtRefNum.Text Is Nothing = False AndAlso Len(Me.txtRefNum.Text.ToString) > 0 Then

                'filters only those records that are matched by the Customer Id given
                Call FillCustomerInfo(99, " orig_client_id LIKE '%" & Replace(Me.txtRefNum.Text.ToString, "'", "''") & "%'", "", False)

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a new search term replace the old one as soon as typing
    ''' starts.
    ''' </summary>
    Private Sub txtRefNum_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRefNum.Enter
        Me.txtRefNum.SelectAll()
    End Sub

    ''' <summary>
    ''' Same search pattern as txtRefNum, filtering on the ud1 column instead.
    ''' </summary>
    Private Sub txtUserDefined1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined1.KeyDown

        Try
            If eventArgs.KeyValue = Keys.Enter AndAlso Me.txtUserDefined1.Text Is Nothing = False AndAlso Len(Me.txtUserDefined1.Text.ToString) > 0 Then

                Call FillCustomerInfo(99, " ud1 LIKE '%" & Replace(Me.txtUserDefined1.Text.ToString, "'", "''") & "%'", "", False)

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtUserDefined1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined1.Enter
        Me.txtUserDefined1.SelectAll()
    End Sub

    ''' <summary>
    ''' Same search pattern as txtRefNum, filtering on the ud2 column.
    ''' </summary>
    Private Sub txtUserDefined2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUserDefined2.KeyDown

        Try
            If eventArgs.KeyValue = Keys.Enter AndAlso Me.txtUserDefined2.Text Is Nothing = False AndAlso Len(Me.txtUserDefined2.Text.ToString) > 0 Then

                Call FillCustomerInfo(99, " ud2 LIKE '%" & Replace(Me.txtUserDefined2.Text.ToString, "'", "''") & "%'", "", False)

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtUserDefined2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined2.Enter
        Me.txtUserDefined2.SelectAll()
    End Sub


    ''' <summary>
    ''' Mirrors txtLastContactDate into txtLastContactDate2 as a short date in the current culture,
    ''' so a value with a time part shows only its date part. Empty text, or text that CDate cannot
    ''' parse, leaves the mirror empty instead of raising an error.
    ''' </summary>
    Private Sub txtLastContactDate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLastContactDate.TextChanged

        Try
            If Me.txtLastContactDate.Text Is Nothing = False Then
                If Len(Me.txtLastContactDate.Text) > 0 Then
                    Me.txtLastContactDate2.Text = FormatDateTime(CDate(Me.txtLastContactDate.Text), DateFormat.ShortDate).ToString
                Else
                    Me.txtLastContactDate2.Text = ""
                End If
            Else
                Me.txtLastContactDate2.Text = ""
            End If

        Catch ex As Exception
            Me.txtLastContactDate2.Text = ""
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Keeps cboCompany's text equal to txtCompany1's. A Nothing text, or any exception, blanks the
    ''' combo instead.
    ''' </summary>
    Private Sub txtCompany1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCompany1.TextChanged

        Try
            If Me.txtCompany1.Text Is Nothing = False Then
                Me.cboCompany.Text = Me.txtCompany1.Text
            Else
                Me.cboCompany.Text = ""
            End If

        Catch ex As Exception
            Me.cboCompany.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Keeps C1cboCustGrouping's text equal to txtGrouping1's, blanking it on Nothing or on error.
    ''' </summary>
    Private Sub txtGrouping1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGrouping1.TextChanged

        Try
            If Me.txtGrouping1.Text Is Nothing = False Then
                Me.C1cboCustGrouping.Text = Me.txtGrouping1.Text
            Else
                Me.C1cboCustGrouping.Text = ""
            End If

        Catch ex As Exception
            Me.C1cboCustGrouping.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this handles SelectedValueChanged. It copies the chosen text into
    ''' txtContactType2 and calls DoEvents, which can run other pending handlers before the dirty
    ''' flag is set. Errors are swallowed.
    ''' </summary>
    Private Sub cboContactType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactType.SelectedValueChanged
        Try
            Me.txtContactType2.Text = cboContactType.Text
            System.Windows.Forms.Application.DoEvents()
            If bLOAD Then dataSetHasChangesCust = True
        Catch newError As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the contact-type handler, mirroring into txtContactStage2.
    ''' </summary>
    Private Sub cboContactStage_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactStage.SelectedValueChanged
        Try
            Me.txtContactStage2.Text = Me.cboContactStage.Text
            System.Windows.Forms.Application.DoEvents()
            If bLOAD Then dataSetHasChangesCust = True
        Catch newError As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, mirroring the status text into txtContactStatus2.
    ''' </summary>
    Private Sub cboContactStatus_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactStatus.SelectedValueChanged
        Try
            Me.txtContactStatus2.Text = Me.cboContactStatus.Text
            System.Windows.Forms.Application.DoEvents()
            If bLOAD Then dataSetHasChangesCust = True
        Catch newError As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, mirroring the salesperson text into txtContact_SalesPerson2.
    ''' </summary>
    Private Sub cboContact_SalesPerson_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContact_SalesPerson.SelectedValueChanged
        Try
            Me.txtContact_SalesPerson2.Text = Me.cboContact_SalesPerson.Text
            System.Windows.Forms.Application.DoEvents()
            If bLOAD Then dataSetHasChangesCust = True
        Catch newError As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, mirroring the lead-source text into txtContact_LeadSource2.
    ''' </summary>
    Private Sub cboContact_LeadSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContact_LeadSource.SelectedValueChanged
        Try
            Me.txtContact_LeadSource2.Text = Me.cboContact_LeadSource.Text
            System.Windows.Forms.Application.DoEvents()
            If bLOAD Then dataSetHasChangesCust = True
        Catch newError As System.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Closes the active tab. It first removes the customer's form from CustWinCollection,
    ''' using the tab page's Tag as the key. It then clears the unsaved-changes flag and
    ''' removes and disposes the page.
    ''' </summary>
    Private Sub cmdCONT_CloseTab_Click() Handles C1Command7.Click
        Dim objtabcontrol As Crownwood.DotNetMagic.Controls.TabControl
        Dim index As Integer

        Try
            ' Only the active leaf of the main window's tabbed groups is used. With no selected
            ' tab, nothing is removed from CustWinCollection.
            If globalClass.frm_Main.TabbedGroups1.ActiveLeaf Is Nothing = False Then
                objtabcontrol = globalClass.frm_Main.TabbedGroups1.ActiveLeaf.GroupControl
                If objtabcontrol.SelectedIndex >= 0 Then
                    index = objtabcontrol.SelectedIndex

                    'remove form from collection
                    frmMain.CustWinCollection.Remove(globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(index).Tag)
                End If
            End If

            ' The selected index is read a second time before the page is removed. Clearing
            ' dataSetHasChangesCust here means any unsaved-changes state is dropped as the tab
            ' closes.
            If objtabcontrol.SelectedIndex >= 0 Then
                index = objtabcontrol.SelectedIndex
                Me.dataSetHasChangesCust = False

                ' Any failure while closing is caught and ignored, so the tab may stay open
                ' with no message. The page is taken out of its tab control, then disposed.
                Dim tpClosed As Crownwood.DotNetMagic.Controls.TabPage = globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(index)
                objtabcontrol.TabPages.Remove(tpClosed)
                tpClosed.Dispose()

            End If

        Catch ex As Exception

        Finally
            If objtabcontrol Is Nothing = False Then
                objtabcontrol = Nothing
            End If

        End Try

        Return

    End Sub


    ''' <summary>
    ''' Each handler from here on only marks the customer data as changed, and only when bLOAD is
    ''' True. Changes made while bLOAD is False leave dataSetHasChangesCust unchanged.
    ''' </summary>
    Private Sub cboMethod_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMethod.SelectedValueChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub cboPrefix_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrefix.SelectedValueChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The state combos use SelectedValueChanged, so picking a different state marks the data as
    ''' changed.
    ''' </summary>
    Private Sub C1cboState_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1cboState.SelectedValueChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub C1cboShipState_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1cboShipState.SelectedValueChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The contact text boxes use TextChanged, so every keystroke that alters the text sets the
    ''' flag again. Setting it again is harmless because the value is always True.
    ''' </summary>
    Private Sub txtEmail_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmail.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtFax_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPhone.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtPhoneMobile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPhoneMobile.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtPhoneOther_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPhoneOther.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtPager_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPager.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTitle.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtWebsite_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWebsite.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The billing address boxes mark changes the same way, whether they are edited by hand or
    ''' filled from the address popup.
    ''' </summary>
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress2.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The masked zip boxes count as changed through TextChanged, just like the plain text boxes.
    ''' </summary>
    Private Sub mskZip_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskZip.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub mskShipZip_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskShipZip.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtShipCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtShipCity.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The shipping address boxes follow the same rule as the billing ones.
    ''' </summary>
    Private Sub txtShipAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtShipAddress1.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtShipAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtShipAddress2.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtShipCountry_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtShipCountry.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtCountry_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCountry.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtState_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The user-defined box handlers below are not in numeric order.
    ''' </summary>
    Private Sub txtUserDefined1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined1.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined10_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined10.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined11_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined11.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined12_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined12.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined13_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined13.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' This leaves dataSetHasChangesCust untouched, so an edit only in txtUserDefined14 does not
    ''' mark the customer as changed.
    ''' </summary>
    Private Sub txtUserDefined14_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined14.TextChanged
    End Sub

    Private Sub txtUserDefined15_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined15.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined6_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined6.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined3.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined2.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined4.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined5_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined5.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined7_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined7.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined8_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined8.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtUserDefined9_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserDefined9.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub txtTax_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTax.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' txtNextContactDate and DateTimePicker3 count as edits whenever their text changes, including
    ''' changes made in code while bLOAD is True.
    ''' </summary>
    Private Sub txtNextContactDate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNextContactDate.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

    Private Sub DateTimePicker3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DateTimePicker3.TextChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub


    ''' <summary>
    ''' Toggling the active box marks the customer as changed. Unlike chkShipping, it has no effect
    ''' on any other box.
    ''' </summary>
    Private Sub chkCustActive_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCustActive.CheckedChanged
        If bLOAD = True Then
            dataSetHasChangesCust = True
        End If
    End Sub

End Class
