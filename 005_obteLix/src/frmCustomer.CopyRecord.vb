Option Compare Text

#Region "Imports"
Imports System.Math
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Net.Mail
Imports C1.Win.C1Excel
Imports System.Text.RegularExpressions

#End Region

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the record currently shown in the tbClientInfo binding into a new customer row, then
    ''' shows that new row. The steps run in a fixed order. Every field is read into a local with
    ''' its quotes doubled. Then the form is cleared and the global client id is reset. The
    ''' tbClientInfo row is inserted, user-defined fields 3 to 16 go into tbClientInfo_UD under the
    ''' id held in i, and FillCustomerInfo loads the copy.
    ''' </summary>
    Private Sub CopyCustomerRecord()
        '-------------------------------------------------------- 
        'copy currently active record 
        'note - define new primary key ("client_id") for copied record 
        '-------------------------------------------------------- 

        Dim sQuery As String

        Dim loRow As DataRow

        Dim bExt As Boolean = False

        ' Holds the result of each GetDataAndUpdate call. Only the first call's result decides
        ' whether the tbClientInfo_UD row is written.
        Dim bOk As Boolean

        ' Lookup ids are kept as strings. A DBNull id stays empty here and is written as 0 by the
        ' IIf calls when the INSERT is built.
        Dim sClientStageID As String
        Dim sContactStatusID As String
        Dim sContactSalesID As String
        Dim sContactLeadSourceID As String

        ' Starts at 0 and is passed to GetDataAndUpdate with the tbClientInfo INSERT. Whatever it
        ' holds after that call is used as client_id for the tbClientInfo_UD row and as the record
        ' FillCustomerInfo loads.
        Dim i As Double = 0

        Dim sTranType As String = ""

        ' Each text value starts empty, so a DBNull column ends up in the INSERT as an empty
        ' string literal rather than NULL.
        Dim sPrefix As String = ""
        Dim sName As String = ""
        Dim sContactName As String = ""
        Dim sTitle As String = ""
        Dim sEmail As String = ""
        Dim sWebsite As String = ""
        Dim sPreferMeth As String = ""
        Dim sAddressA As String = ""
        Dim sAddressB As String = ""
        Dim sCity As String = ""
        Dim sAddressState As String = ""
        Dim sZip As String = ""
        Dim sCountry As String = ""
        Dim sPhoneNumber As String = ""

        'copy more fields   7/26/2007 
        Dim sFax As String = ""
        Dim sMobile As String = ""
        Dim sOtherPhone As String = ""
        Dim sPager As String = ""
        Dim sContactType As String = ""
        Dim sNotes As String = ""

        'added 4-10-08 to capture new user-defined fields 
        Dim sUDF1 As String
        ' These have no initial value, but each one is assigned in an If/Else below before the
        ' INSERT reads it.
        Dim sUDF2 As String
        Dim sUDF3 As String
        Dim sUDF4 As String
        Dim sUDF5 As String
        Dim sUDF6 As String
        Dim sUDF7 As String
        Dim sUDF8 As String
        Dim sUDF9 As String
        Dim sUDF10 As String
        Dim sUDF11 As String
        Dim sUDF12 As String
        Dim sUDF13 As String
        Dim sUDF14 As String
        Dim sUDF15 As String
        Dim sUDF16 As String

        ' An exception from reading a field, building the SQL or calling the database jumps to the
        ' Catch below. The remaining steps, including resetting bCOPY, are then skipped.
        Try

            If globalClass.gCHECK_ONLINE Then

                sTranType = "U"

            Else

                sTranType = "A"

            End If

            ' Rows is tested for Nothing before Count is read. The history table and lstCustFiles
            ' are both emptied before the new record is created, so the form shows the copy with
            ' no history rows and no file entries.
            If Not _dtCustHistory.Rows Is Nothing Then
                If _dtCustHistory.Rows.Count > 0 Then
                    _dtCustHistory.Rows.Clear()
                End If
            End If

            lstCustFiles.Clear()

            ' Each bound value is read from Current of the binding for that tbClientInfo column,
            ' so every value comes from the row the form is showing. DBNull is tested first
            ' because CStr raises on DBNull.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefix").Current) Then
                sPrefix = ""
            Else
                ' Single quotes are doubled so the value stays inside its SQL string literal:
                ' O'Brien becomes O''Brien and is written as 'O''Brien'. Prefix, preferred method,
                ' state and the five description fields are not trimmed, while the other text
                ' fields are.
                sPrefix = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefix").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.client_name").Current) Then
                sName = ""
            Else
                ' Trim runs after Replace, so only outer spaces are removed. For example, "  Acme
                ' Co " becomes "Acme Co".
                sName = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.client_name").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_name").Current) Then
                sContactName = ""
            Else
                sContactName = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_name").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_title").Current) Then
                sTitle = ""
            Else
                sTitle = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_title").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_website").Current) Then
                sWebsite = ""
            Else
                sWebsite = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_website").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_email").Current) Then
                sEmail = ""
            Else
                sEmail = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_email").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current) Then
                sPreferMeth = ""
            Else
                sPreferMeth = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_prefermethod").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_a").Current) Then
                sAddressA = ""
            Else
                sAddressA = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_a").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_b").Current) Then
                sAddressB = ""
            Else
                sAddressB = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_line_b").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_city").Current) Then
                sCity = ""
            Else
                sCity = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_city").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current) Then
                sAddressState = ""
            Else
                sAddressState = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_state").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_PostalCode").Current) Then
                sZip = ""
            Else
                sZip = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_PostalCode").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_country").Current) Then
                sCountry = ""
            Else
                sCountry = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.address_country").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneNumber").Current) Then
                sPhoneNumber = ""
            Else
                sPhoneNumber = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneNumber").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_faxNumber").Current) Then
                sFax = ""
            Else
                sFax = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_faxNumber").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneMobile").Current) Then
                sMobile = ""
            Else
                sMobile = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phoneMobile").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phonePager").Current) Then
                sPager = ""
            Else
                sPager = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_phonePager").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_otherNumber").Current) Then
                sOtherPhone = ""
            Else
                sOtherPhone = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_otherNumber").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_notes").Current) Then
                sNotes = ""
            Else
                sNotes = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_notes").Current), "'", "''"))
            End If

            ' ud1 and ud2 come from the bound row and go into tbClientInfo. ud3 to ud16 are taken
            ' from the text boxes below and go into tbClientInfo_UD instead.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ud1").Current) Then
                sUDF1 = ""
            Else
                sUDF1 = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ud1").Current), "'", "''"))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ud2").Current) Then
                sUDF2 = ""
            Else
                sUDF2 = Trim(Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.ud2").Current), "'", "''"))
            End If

            ' When Text is Nothing the value becomes an empty string. Otherwise the text box value
            ' is quoted and trimmed the same way as the bound fields.
            If Me.txtUserDefined3.Text Is Nothing Then
                sUDF3 = ""
            Else
                sUDF3 = Trim(Replace(Me.txtUserDefined3.Text, "'", "''"))
            End If

            If Me.txtUserDefined4.Text Is Nothing Then
                sUDF4 = ""
            Else
                sUDF4 = Trim(Replace(Me.txtUserDefined4.Text, "'", "''"))
            End If

            If Me.txtUserDefined5.Text Is Nothing Then
                sUDF5 = ""
            Else
                sUDF5 = Trim(Replace(Me.txtUserDefined5.Text, "'", "''"))
            End If

            If Me.txtUserDefined6.Text Is Nothing Then
                sUDF6 = ""
            Else
                sUDF6 = Trim(Replace(Me.txtUserDefined6.Text, "'", "''"))
            End If

            If Me.txtUserDefined7.Text Is Nothing Then
                sUDF7 = ""
            Else
                sUDF7 = Trim(Replace(Me.txtUserDefined7.Text, "'", "''"))
            End If

            If Me.txtUserDefined8.Text Is Nothing Then
                sUDF8 = ""
            Else
                sUDF8 = Trim(Replace(Me.txtUserDefined8.Text, "'", "''"))
            End If

            If Me.txtUserDefined9.Text Is Nothing Then
                sUDF9 = ""
            Else
                sUDF9 = Trim(Replace(Me.txtUserDefined9.Text, "'", "''"))
            End If

            If Me.txtUserDefined10.Text Is Nothing Then
                sUDF10 = ""
            Else
                sUDF10 = Trim(Replace(Me.txtUserDefined10.Text, "'", "''"))
            End If

            If Me.txtUserDefined11.Text Is Nothing Then
                sUDF11 = ""
            Else
                sUDF11 = Trim(Replace(Me.txtUserDefined11.Text, "'", "''"))
            End If

            If Me.txtUserDefined12.Text Is Nothing Then
                sUDF12 = ""
            Else
                sUDF12 = Trim(Replace(Me.txtUserDefined12.Text, "'", "''"))
            End If

            If Me.txtUserDefined13.Text Is Nothing Then
                sUDF13 = ""
            Else
                sUDF13 = Trim(Replace(Me.txtUserDefined13.Text, "'", "''"))
            End If

            If Me.txtUserDefined14.Text Is Nothing Then
                sUDF14 = ""
            Else
                sUDF14 = Trim(Replace(Me.txtUserDefined14.Text, "'", "''"))
            End If

            If Me.txtUserDefined15.Text Is Nothing Then
                sUDF15 = ""
            Else
                sUDF15 = Trim(Replace(Me.txtUserDefined15.Text, "'", "''"))
            End If

            If Me.txtUserDefined16.Text Is Nothing Then
                sUDF16 = ""
            Else
                sUDF16 = Trim(Replace(Me.txtUserDefined16.Text, "'", "''"))
            End If

            ' CLng followed by CStr turns the bound value into a whole-number string, so 7.0
            ' becomes "7". A value that CLng cannot convert raises an exception and goes to the
            ' Catch.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_id").Current) Then
                sClientStageID = ""
            Else
                sClientStageID = CStr(CLng(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_id").Current))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_id").Current) Then
                sContactStatusID = ""
            Else
                sContactStatusID = CStr(CLng(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_id").Current))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_id").Current) Then
                sContactSalesID = ""
            Else
                sContactSalesID = CStr(CLng(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_id").Current))
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_id").Current) Then
                sContactLeadSourceID = ""
            Else
                sContactLeadSourceID = CStr(CLng(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_id").Current))
            End If

            ' Unlike the other ids, a DBNull contact type becomes "0" here. The contact type is
            ' written into the INSERT without quotes.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type").Current) Then
                sContactType = CStr(0)
            Else
                sContactType = CStr(CLng(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type").Current))
            End If

            ' Dates are held as strings so that the bound values and the Now fallbacks both reach
            ' FormatDBDate and FormatDBTime in the same form.
            Dim sLastContactDate As String = ""
            Dim sNextContactDate As String = ""
            Dim sNextContactTime As String = ""

            Dim sContactTypeDesc As String = ""
            Dim sContactStageDesc As String = ""
            Dim sContactStatusDesc As String = ""
            Dim sContactSalesDesc As String = ""
            Dim sContactLeadSourceDesc As String = ""

            ' A missing next contact date falls back to the current date and time, so the copy
            ' gets the present moment instead of an empty date.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactDate").Current) Then
                sNextContactDate = Now.ToString()
            Else
                sNextContactDate = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactDate").Current)
            End If

            ' nextContactTime follows the same rule. In the INSERT, nextContactDate and
            ' nextContactTime are each written as FormatDBDate of their own value, then a space,
            ' then FormatDBTime of that value.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactTime").Current) Then
                sNextContactTime = Now.ToString()
            Else
                sNextContactTime = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.nextContactTime").Current)
            End If

            ' A missing last contact date also becomes the current moment. lastContactDate is
            ' written with FormatDBDate only and has no time part.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.lastContactDate").Current) Then
                sLastContactDate = Now.ToString()
            Else
                sLastContactDate = CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.lastContactDate").Current)
            End If

            ' Description fields are quoted but not trimmed, and are copied as they stand
            ' alongside their ids.
            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type_desc").Current) Then
                sContactTypeDesc = ""
            Else
                sContactTypeDesc = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_type_desc").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_desc").Current) Then
                sContactStageDesc = ""
            Else
                sContactStageDesc = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_stage_desc").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_desc").Current) Then
                sContactStatusDesc = ""
            Else
                sContactStatusDesc = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_status_desc").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_desc").Current) Then
                sContactSalesDesc = ""
            Else
                sContactSalesDesc = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_salesperson_desc").Current), "'", "''")
            End If

            If IsDBNull(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_desc").Current) Then
                sContactLeadSourceDesc = ""
            Else
                sContactLeadSourceDesc = Replace(CStr(Me.BindingContext(DataSet_Cust461, "tbClientInfo.contact_leadsource_desc").Current), "'", "''")
            End If

            ' bCOPY stays True from here until FillCustomerInfo has returned.
            bCOPY = True

            ' All values were already captured into locals above, so clearing the form here cannot
            ' change the INSERT, which is built only from those copies.
            ClearCustomerFields()

            ' The global client id and name are reset before the insert. The id is set to the
            ' string "0", the same value Set_Tree and Save_Categories substitute for an empty id.
            globalClass.sClientId = "0"
            globalClass.sClientName = ""

            '---------------------------------------------------------------------- 
            'create new customer record (autonumber 'client_id' field) 
            '---------------------------------------------------------------------- 
            sQuery = "INSERT into tbClientInfo (nActive, client_isactive, orig_client_id, " _
                   & " contact_prefix, client_name, contact_name, contact_title, contact_email, contact_website, " _
                   & " contact_prefermethod, address_line_a, address_line_b, address_city, address_state, " _
                   & " address_PostalCode, address_country, contact_phoneNumber, contact_faxNumber, contact_phoneMobile, " _
                   & " contact_phonePager, contact_otherNumber, contact_type, contact_notes, lastUpdated, " _
                   & " lastContactDate, nextContactDate, nextContactTime, " _
                   & " ud1, ud2, " _
                   & " contact_stage_id, contact_status_id, contact_salesperson_id, contact_leadsource_id, " _
                   & " contact_type_desc, " _
                   & " contact_stage_desc, contact_status_desc, contact_salesperson_desc, contact_leadsource_desc, " _
                   & " billto_active, shipto_active) " _
                   & " VALUES ( 1" _
                   & "," _
                   & "1" _
                   & "," _
                   & "'" & "0" & "'" _
                   & ", " _
                   & "'" & sPrefix & "'" _
                   & ", " _
                   & "'" & sName & "'" _
                   & ", " _
                   & "'" & sContactName & "'" _
                   & ", " _
                   & "'" & sTitle & "'" _
                   & ", " _
                   & "'" & sEmail & "'" _
                   & ", " _
                   & "'" & sWebsite & "'" _
                   & ", " _
                   & "'" & sPreferMeth & "'" _
                   & ", " _
                   & "'" & sAddressA & "'" _
                   & ", " _
                   & "'" & sAddressB & "'" _
                   & ", " _
                   & "'" & sCity & "'" _
                   & ", " _
                   & "'" & sAddressState & "'" _
                   & ", " _
                   & "'" & sZip & "'" _
                   & ", " _
                   & "'" & sCountry & "'" _
                   & ", " _
                   & "'" & sPhoneNumber & "'" _
                   & ", " _
                   & "'" & sFax & "'" _
                   & ", " _
                   & "'" & sMobile & "'" _
                   & ", " _
                   & "'" & sPager & "'" _
                   & ", " _
                   & "'" & sOtherPhone & "'" _
                   & ", " _
                   & sContactType _
                   & ", " _
                   & "'" & sNotes & "'" _
                   & ", " _
                   & "'" & frmMain.oGLOBAL_CLASS.FormatDBDate(Now) & "'" _
                   & ", " _
                   & "'" & frmMain.oGLOBAL_CLASS.FormatDBDate(sLastContactDate) & "'" _
                   & ", " _
                   & "'" & frmMain.oGLOBAL_CLASS.FormatDBDate(sNextContactDate) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(sNextContactDate) & "'" _
                   & ", " _
                   & "'" & frmMain.oGLOBAL_CLASS.FormatDBDate(sNextContactTime) & " " & frmMain.oGLOBAL_CLASS.FormatDBTime(sNextContactTime) & "'" _
                   & ", " _
                   & "'" & sUDF1 & "'" _
                   & ", " _
                   & "'" & sUDF2 & "'" _
                   & ", " _
                   & IIf(Len(sClientStageID) = 0, "0", sClientStageID) & ", " _
                   & IIf(Len(sContactStatusID) = 0, "0", sContactStatusID) & ", " _
                   & IIf(Len(sContactSalesID) = 0, "0", sContactSalesID) & ", " _
                   & IIf(Len(sContactLeadSourceID) = 0, "0", sContactLeadSourceID) & ", " _
                   & "'" & sContactTypeDesc & "'" _
                   & ", " _
                   & "'" & sContactStageDesc & "'" _
                   & ", " _
                   & "'" & sContactStatusDesc & "'" _
                   & ", " _
                   & "'" & sContactSalesDesc & "'" _
                   & ", " _
                   & "'" & sContactLeadSourceDesc & "'" _
                   & ",  1,0)"

            ' The INSERT sets nActive, client_isactive and billto_active to 1, shipto_active to 0,
            ' orig_client_id to '0' and lastUpdated to the current moment, and does not supply
            ' client_id. Ids are written as unquoted numbers, and an empty id string becomes 0
            ' through IIf, so a stage id of "" gives 0 while "12" gives 12.
            bOk = globalClass.GetDataAndUpdate(sQuery, i, "INSERT", "tbClientInfo", False)

            ' The user-defined row is written only when the main insert reports success, because
            ' that row is keyed by the id held in i.
            If bOk = True Then

                ' client_id is the value of i, written as an unquoted number, followed by ud3 to
                ' ud16 as quoted strings in column order.
                sQuery = "INSERT INTO tbClientInfo_UD (client_id, ud3, ud4, ud5, ud6, ud7, ud8, ud9 " _
                       & " , ud10, ud11, ud12, ud13, ud14, ud15, ud16) " _
                       & "VALUES (" _
                       & i _
                       & ", " _
                       & "'" & sUDF3 & "'" _
                       & ", " _
                       & "'" & sUDF4 & "'" _
                       & ", " _
                       & "'" & sUDF5 & "'" _
                       & ", " _
                       & "'" & sUDF6 & "'" _
                       & ", " _
                       & "'" & sUDF7 & "'" _
                       & ", " _
                       & "'" & sUDF8 & "'" _
                       & ", " _
                       & "'" & sUDF9 & "'" _
                       & ", " _
                       & "'" & sUDF10 & "'" _
                       & ", " _
                       & "'" & sUDF11 & "'" _
                       & ", " _
                       & "'" & sUDF12 & "'" _
                       & ", " _
                       & "'" & sUDF13 & "'" _
                       & ", " _
                       & "'" & sUDF14 & "'" _
                       & ", " _
                       & "'" & sUDF15 & "'" _
                       & ", " _
                       & "'" & sUDF16 & "')"

                ' FillCustomerInfo runs next no matter what this call returns.
                bOk = globalClass.GetDataAndUpdate(sQuery, 0, "", "", False)

            End If

            'done - must display new customer record 
            FillCustomerInfo(0, i, "Advanced", False)

            ' FillCustomerInfo has just run with 0 as its first argument and i as its second,
            ' whether or not the inserts succeeded. Only after it returns is bCOPY set back to
            ' False.
            bCOPY = False

        Catch ex As System.Exception

            ' Shows the exception message with an Information icon and a suggestion to retry. If
            ' the failure came after ClearCustomerFields, the form has already been cleared at
            ' this point.
            System.Windows.Forms.MessageBox.Show("Problem copying Customer record - " & ex.Message.ToString() & vbNewLine & vbNewLine & _
                                                 "Please try again or contact Support.", "Customer - Copy", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            If loRow IsNot Nothing Then
                loRow = Nothing
            End If

        End Try

    End Sub

End Class
