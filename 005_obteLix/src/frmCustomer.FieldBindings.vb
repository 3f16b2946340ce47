' Binds the customer form's controls to the columns of tbClientInfo in DataSet_Cust461 and tracks
' edits to that table. BindCustomerFields adds one binding per control, and ClearCustomerBindings
' removes them so the binding method can run again without adding a second binding for the same
' property. While bound, tbClientInfo_ColumnChanging sets dataSetHasChangesCust on each column
' change and, when globalClass.gCHECK_ONLINE is False, stamps an offline status. Four buttons
' forward to record navigation routines, and txtTax_Parse turns an empty tax box into DBNull
' before the value reaches the table.
#Region "Imports"

Imports System.Net.Mail
Imports System.Web.HttpUtility
Imports System.Data.SqlClient
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1List
Imports C1.Win.C1Command
Imports System.Windows.Forms
Imports System.Net.NetworkInformation

#End Region


Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form


#Region "Variables"

#End Region

    ''' <summary>
    ''' Bindings are added one at a time inside a single Try, so a failure part way leaves the
    ''' earlier controls bound and skips the rest, including reattaching the ColumnChanging handler
    ''' at the end.
    ''' </summary>
    Public Sub BindCustomerFields()
        Try
            With DataSet_Cust461.Tables

                ' Detaching first means that after any number of calls the handler is attached
                ' exactly once by the AddHandler at the end. It also stays detached while the
                ' bindings are being added.
                RemoveHandler .Item(0).ColumnChanging, New System.Data.DataColumnChangeEventHandler(AddressOf Me.tbClientInfo_ColumnChanging)

            End With
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Every path starts with "tbClientInfo", so all these controls share one currency
            ' manager from the form's BindingContext and show the same row when the position
            ' moves.
            txtClientId.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.id")

            Try

                If DataSet_Cust461.Tables(0).Rows.Count = 0 Then

                    Dim iClientId As Long = 0
                Else

                    Dim iClientId As Long = Me.BindingContext(DataSet_Cust461, "tbClientInfo.id").Current
                End If

            Catch
                Dim iClientId As Long = 0

            End Try

            txtClientName.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_name")

            Me.txtGrouping1.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.parent_ref")

            txtRefNum.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.orig_client_id")

            txtTitle.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_title")

            txtEmail.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_email")
            txtWebsite.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_website")
            ' Binding SelectedValue stores the combo's value member in the column rather than its
            ' displayed text, so the combo's list must hold values of the column's type.
            cboMethod.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_prefermethod")

            txtCompany1.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.client_name")

            Me.txtAddress1.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_line_a")

            txtAddress2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_line_b")
            txtCity.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_city")
            C1cboState.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_state")

            mskZip.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_PostalCode")
            Me.txtCountry.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.address_country")

            txtPhone.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_phoneNumber")
            txtFax.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_faxNumber")
            Me.txtPhoneMobile.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_phoneMobile")
            txtPager.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_phonePager")
            txtPhoneOther.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_othernumber")

            cboPrefix.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_prefix")

            txtLastContactDate.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.lastContactDate")
            DateTimePicker2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.nextContactDate")
            DateTimePicker3.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.nextContactTime")

            ' Add returns the Binding object, which is the only place to hook a Parse handler for
            ' this one box. The other boxes are bound without one.
            Dim txtTaxBind As System.Windows.Forms.Binding = Me.txtTax.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.nTaxRate")
            AddHandler txtTaxBind.Parse, AddressOf txtTax_Parse

            txtShipAddress1.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_line_a")
            txtShipAddress2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_line_b")
            txtShipCity.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_city")
            C1cboShipState.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_state")
            mskShipZip.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_PostalCode")

            txtShipCountry.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ship_country")

            ' Each lookup below is bound twice: the combo holds the id column and the text box
            ' next to it holds the matching description column.
            cboContactType.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_type")
            txtContactType2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_type_desc")

            cboContactStage.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_stage_id")
            txtContactStage2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_stage_desc")

            cboContactStatus.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_status_id")
            txtContactStatus2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_status_desc")

            cboContact_SalesPerson.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_salesperson_id")
            txtContact_SalesPerson2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_salesperson_desc")

            cboContact_LeadSource.DataBindings.Add("SelectedValue", DataSet_Cust461, "tbClientInfo.contact_leadsource_id")
            txtContact_LeadSource2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_leadsource_desc")

            txtUserDefined1.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ud1")
            txtUserDefined2.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.ud2")

            ' Checked bindings need columns whose values convert to Boolean.
            chkCustActive.DataBindings.Add("Checked", DataSet_Cust461, "tbClientInfo.nActive")

            chkBilling.DataBindings.Add("Checked", DataSet_Cust461, "tbClientInfo.billto_active")
            chkShipping.DataBindings.Add("Checked", DataSet_Cust461, "tbClientInfo.shipto_active")

            txtNotes.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.contact_notes")

            txtOfflineStatus.DataBindings.Add("Text", DataSet_Cust461, "tbClientInfo.sOfflineStatus")

            ' Reattached only after every binding above has been added, so column changes from
            ' this point on set the dirty flag.
            With DataSet_Cust461.Tables(0)
                AddHandler .ColumnChanging, New _
                 System.Data.DataColumnChangeEventHandler(AddressOf Me.tbClientInfo_ColumnChanging)
            End With

        Catch objException As Exception
            ' Any exception from the binding steps ends up here, for example a column name that
            ' tbClientInfo lacks or a property that is already bound. The full exception text is
            ' shown in the message box.
            System.Windows.Forms.MessageBox.Show(objException.ToString, "Error, failed to establish connection for customer information", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Must run before BindCustomerFields is called again, because adding a binding for a property
    ''' that already has one throws. Clearing a control that has no bindings does nothing, so the
    ''' list can include controls that BindCustomerFields does not bind.
    ''' </summary>
    Private Sub ClearCustomerBindings()
        txtClientId.DataBindings.Clear()
        txtClientName.DataBindings.Clear()


        txtEmail.DataBindings.Clear()
        txtWebsite.DataBindings.Clear()
        cboMethod.DataBindings.Clear()
        cboCompany.DataBindings.Clear()

        txtAddress1.DataBindings.Clear()
        txtAddress2.DataBindings.Clear()
        txtCity.DataBindings.Clear()
        C1cboState.DataBindings.Clear()
        C1cboCustGrouping.DataBindings.Clear()

        mskZip.DataBindings.Clear()
        txtCountry.DataBindings.Clear()

        txtShipAddress1.DataBindings.Clear()

        txtShipAddress2.DataBindings.Clear()
        txtShipCity.DataBindings.Clear()
        C1cboShipState.DataBindings.Clear()
        mskShipZip.DataBindings.Clear()
        txtShipCountry.DataBindings.Clear()

        txtPhone.DataBindings.Clear()
        txtFax.DataBindings.Clear()
        txtPhoneMobile.DataBindings.Clear()
        txtPager.DataBindings.Clear()
        txtPhoneOther.DataBindings.Clear()
        cboPrefix.DataBindings.Clear()


        txtLastContactDate.DataBindings.Clear()
        txtNextContactDate.DataBindings.Clear()
        DateTimePicker2.DataBindings.Clear()
        DateTimePicker3.DataBindings.Clear()

        cboContactType.DataBindings.Clear()

        cboContactStage.DataBindings.Clear()
        cboContactStatus.DataBindings.Clear()

        cboContact_SalesPerson.DataBindings.Clear()

        cboContact_LeadSource.DataBindings.Clear()

        txtTax.DataBindings.Clear()

        txtUserDefined1.DataBindings.Clear()
        txtUserDefined2.DataBindings.Clear()
        txtUserDefined3.DataBindings.Clear()
        txtUserDefined4.DataBindings.Clear()
        txtUserDefined5.DataBindings.Clear()
        txtUserDefined6.DataBindings.Clear()
        txtUserDefined7.DataBindings.Clear()
        txtUserDefined8.DataBindings.Clear()
        txtUserDefined9.DataBindings.Clear()
        txtUserDefined10.DataBindings.Clear()
        txtUserDefined11.DataBindings.Clear()
        txtUserDefined12.DataBindings.Clear()
        txtUserDefined13.DataBindings.Clear()
        txtUserDefined14.DataBindings.Clear()
        txtUserDefined15.DataBindings.Clear()
        txtUserDefined16.DataBindings.Clear()

        chkCustActive.DataBindings.Clear()

        txtNotes.DataBindings.Clear()


        txtOfflineStatus.DataBindings.Clear()

        ' The rest of the fields that BindCustomerFields binds, so that it can bind them again.
        txtGrouping1.DataBindings.Clear()
        txtRefNum.DataBindings.Clear()
        txtTitle.DataBindings.Clear()
        txtCompany1.DataBindings.Clear()
        txtContactType2.DataBindings.Clear()
        txtContactStage2.DataBindings.Clear()
        txtContactStatus2.DataBindings.Clear()
        txtContact_SalesPerson2.DataBindings.Clear()
        txtContact_LeadSource2.DataBindings.Clear()
        chkBilling.DataBindings.Clear()
        chkShipping.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' The four buttons only forward to the navigation routines: Button1 goes to the first record,
    ''' Button2 to the previous, Button3 to the next and Button4 to the last.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        cmdNAV_Next_Click()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        cmdNAV_First_Click()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        cmdNAV_Last_Click()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        cmdNAV_Previous_Click()
    End Sub

    ''' <summary>
    ''' Raised by Tables(0) before any column value changes, for edits from the bound controls and
    ''' from code alike.
    ''' </summary>
    Protected Sub tbClientInfo_ColumnChanging(ByVal sender As Object, _
                                 ByVal e As System.Data.DataColumnChangeEventArgs)
        ' Set on every change, so the flag stays True after a value is edited and then put back.
        dataSetHasChangesCust = True

        ' The status is only maintained when globalClass.gCHECK_ONLINE is False. Online edits
        ' leave txtOfflineStatus untouched.
        If (globalClass.gCHECK_ONLINE = False) Then

            ' A status of "A" or "D" is left as it is. Any other value, including empty, is
            ' replaced by "M".
            If Not (txtOfflineStatus.Text = "A" Or txtOfflineStatus.Text = "D") Then
                ' Written through the text box, so the "M" reaches sOfflineStatus through that
                ' box's own binding rather than by writing the row directly.
                txtOfflineStatus.Text = "M"
            End If
        End If

    End Sub

    ' Mono writes each bound box back at every validation, edited or not: an empty tax box is no
    ' tax rate, which a number column takes as DBNull.
    Private Sub txtTax_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' Both Nothing and "" count as empty; a box holding "0" passes through unchanged as a rate
        ' of zero.
        If e.Value Is Nothing OrElse e.Value.ToString = "" Then
            e.Value = DBNull.Value
        End If
    End Sub
End Class
