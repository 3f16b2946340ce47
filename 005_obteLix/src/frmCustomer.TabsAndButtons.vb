Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlTypes
Imports System.Runtime
Imports System.Data.Odbc
Imports eBay.SDK.Attributes
Imports eBay.SDK
Imports eBay.SDK.Attributes.Controls
Imports System.Web

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    Private Sub pict_Delete_Documents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pict_Delete_Documents.Click
        Call remove_Selected_Document()
    End Sub

    ''' <summary>
    ''' The Delete key does the same as the delete button.
    ''' </summary>
    Private Sub lstDocuments_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstCustFiles.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call remove_Selected_Document()
        End If
    End Sub

    Private Sub remove_Selected_Document()
        'Detail Item Listview - single item remove selection, delete from database
        Dim bREMOVE_ITEM As Boolean = False
        Dim sFileId As String = ""
        Dim dele_value As String = ""

        Try

            ' With nothing selected, SelectedItems(0) throws, and the catch below reports it as a
            ' delete problem.
            sFileId = lstCustFiles.Items(lstCustFiles.SelectedItems(0).Index).Tag

            dele_value = "DELETE FROM tbClientFiles WHERE id = " & sFileId.ToString
            bREMOVE_ITEM = GetDataAndUpdate(dele_value, 0, "", "", False)

            ' The item leaves the list only after the database reports success, so the list never
            ' drops a file that is still stored.
            If bREMOVE_ITEM = True Then                                                                  'successful delete
                Me.lstCustFiles.Items(lstCustFiles.SelectedItems(0).Index).Remove()
            Else
                MessageBox.Show("Problem deleting document files for Customer." & vbNewLine & vbNewLine & "Please try again or contact Support.", "Customer - Delete Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("Problem deleting document files for Customer - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again or contact Support.", "Customer - Delete Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub

    Private Sub select_Customer_Files(ByVal lclient_id As Long)

        Dim ext As String = ""
        Dim file_name As String = ""
        Dim bSuccess As Boolean = False
        Dim SQL As String = ""
        Dim i As Integer = 0
        Dim ds As New DataSet
        Dim lvFileItem As ListViewItem

        Try
            ' The list is emptied before the query, so a failed load leaves it empty, or partly
            ' filled if a row fails.
            lstCustFiles.Clear()

            ' Only files for this client that belong to the current user are listed.
            SQL = "SELECT id, file_desc, file_name FROM tbClientFiles WHERE client_id = " & lclient_id.ToString & " AND user_id = " & sUserId.ToString
            bSuccess = GetDataIntoDataSet(SQL, "tbClientFiles", ds, True)

            If bSuccess = True Then
                For i = 0 To ds.Tables(0).Rows.Count - 1
                    lvFileItem = New ListViewItem
                    file_name = ds.Tables(0).Rows(i)("file_name")
                    lvFileItem.Text = file_name
                    ' Only the exact upper-case strings HTML and JPEG keep four characters; every
                    ' other name is cut to its last three. So "PHOTO.JPEG" gives "JPEG" and icon
                    ' 7, and "memo.doc" gives "doc", then "DOC" and icon 0.
                    If Microsoft.VisualBasic.Right(file_name, 4) = "HTML" Or Microsoft.VisualBasic.Right(file_name, 4) = "JPEG" Then       'just added HTML CONTENT FROM A EMAIL HERE
                        ext = Microsoft.VisualBasic.Right(file_name, 4)
                    Else
                        ext = Microsoft.VisualBasic.Right(file_name, 3)
                    End If

                    Dim sExtension As String = UCase(ext)

                    ' Each case is a position in the list view's image list, so reordering those
                    ' images changes every icon here. Index 10 is the fallback for any unknown
                    ' extension.
                    Select Case sExtension
                        Case "DOC", "RTF"
                            lvFileItem.ImageIndex = 0
                        Case "XLS"
                            lvFileItem.ImageIndex = 1
                        Case "PPT"
                            lvFileItem.ImageIndex = 2
                        Case "PDF"
                            lvFileItem.ImageIndex = 3
                        Case "HTM", "HTML"
                            lvFileItem.ImageIndex = 4
                        Case "TXT"
                            lvFileItem.ImageIndex = 5
                        Case "ZIP"
                            lvFileItem.ImageIndex = 6
                        Case "JPG", "JPEG"
                            lvFileItem.ImageIndex = 7
                        Case "GIF"
                            lvFileItem.ImageIndex = 8
                        Case "BMP"
                            lvFileItem.ImageIndex = 9
                        Case Else
                            lvFileItem.ImageIndex = 10
                    End Select

                    ' The row id stored in Tag is what remove_Selected_Document reads to build its
                    ' DELETE, so every item added here must carry it.
                    lvFileItem.Tag = ds.Tables(0).Rows(i)("id")
                    Me.lstCustFiles.Items.Add(lvFileItem)
                Next
            End If

        Catch ex As Exception
            MessageBox.Show("Problem loading document files for Customer - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again or contact Support.", "Customer - Load Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally
            If Not (ds Is Nothing) Then
                ds = Nothing
            End If
            If Not (lvFileItem Is Nothing) Then
                lvFileItem = Nothing
            End If
        End Try

    End Sub

    Private Sub C1cboCustGrouping_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1cboCustGrouping.TextChanged       '(CATEGORY GROUPINGS) CUSTOMER
        ' Changes raised while the form is still loading are not marked as user edits.
        If bLOAD = True Then
            bCHANGE_Value_CustGrouping = True          'Variable used to indicate which index value from dropdown combo ws changed
            dataSetHasChangesCust = True                  'FORM-LEVEL VARIABLE SET IND. WHEN BOUND VALUE WAS CHANGED FROM LISTBOX SELECTION        
        End If
    End Sub

    Private Sub cboCompany_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCompany.TextChanged
        'COMPANY
        If bLOAD = True Then
            bCHANGE_Value_CustCompany = True          'Variable used to indicate which index value from dropdown combo ws changed
            dataSetHasChangesCust = True                  'FORM-LEVEL VARIABLE SET IND. WHEN BOUND VALUE WAS CHANGED FROM LISTBOX SELECTION        
        End If
    End Sub

    Private Sub cboCompany_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCompany.SelectedValueChanged
        Try
            ' This contains the code that runs when the selected item in the combo
            ' box is changed.
            If bLOAD = True And bLOAD_Value_CustCompany = False Then
                If Not cboCompany.SelectedValue Is Nothing And Len(cboCompany.Text) > 0 Then   'condition added to avoid empty combo value
                    _sSEL_Value_CustCompany = cboCompany.SelectedValue
                End If
            Else        'change made to combo - set flags
                If bLOAD = True Then 'Load dropdown combo of list of OWNING Listbox        
                    bLOAD_Value_CustCompany = False
                End If
            End If         'bLOAD = true
        Catch ex As Exception
            ' A failed read clears the stored value, so a stale company is not saved.
            _sSEL_Value_CustCompany = ""
        Finally
            ' DoEvents lets queued messages, including other handlers, run before the dirty flag
            ' below is set.
            Application.DoEvents()

            If bLOAD = True Then
                dataSetHasChangesCust = True                  'FORM-LEVEL VARIABLE SET IND. WHEN BOUND VALUE WAS CHANGED FROM LISTBOX SELECTION        
            End If
        End Try
    End Sub

    Private Sub C1cboCustGrouping_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1cboCustGrouping.SelectedValueChanged
        Try
            ' This contains the code that runs when the selected item in the combo
            ' box is changed.
            If bLOAD = True And bLOAD_Value_CustGrouping = False Then
                If Not C1cboCustGrouping.SelectedValue Is Nothing And Len(C1cboCustGrouping.Text) > 0 Then   'condition added to avoid empty combo value
                    _sSEL_Value_CustGrouping = C1cboCustGrouping.SelectedValue
                End If
            Else        'change made to combo - set flags
                If bLOAD = True Then 'Load dropdown combo of list of OWNING Listbox        
                    bLOAD_Value_CustGrouping = False
                End If
            End If         'bLOAD = true
        Catch ex As Exception
            _sSEL_Value_CustGrouping = ""
        Finally
            Application.DoEvents()

            If bLOAD = True Then
                dataSetHasChangesCust = True                  'FORM-LEVEL VARIABLE SET IND. WHEN BOUND VALUE WAS CHANGED FROM LISTBOX SELECTION        
            End If
        End Try
    End Sub

    Private Sub select_custom_field_captions()
        'THIS FUNCTION SELECTS THE CONTENTS OF USERDEFINED CAPTIONS AND SETS THE LABELS AND TOOLTIPS ACCORDINGLY
        Dim i As Integer
        Dim id As Long
        Dim bSuccess As Boolean
        Dim SQL As String
        Dim sTableName As String
        Dim sFieldDesc As String
        Dim ds As New DataSet

        Try
            SQL = "SELECT t1.id, t1.[description] FROM refUserDefined t1  ORDER BY t1.id"
            sTableName = "tbCustomerUD"
            bSuccess = GetDataIntoDataSet(SQL, sTableName, ds, True)

            'SET THE TOOLTIPS/CAPTIONS FOR THE USERDEFINED FIELDS ON FORM

            For i = 1 To ds.Tables(0).Rows.Count
                ' CInt throws on a non-numeric id. The catch then leaves this and all later labels
                ' with their current text.
                id = CInt(ds.Tables(0).Rows(i - 1)("id").ToString)
                sFieldDesc = ds.Tables(0).Rows(i - 1)("description").ToString
                ' An empty description falls back to a numbered caption; id 3 gives "User Defined
                ' #3".
                If Len(sFieldDesc) = 0 Then
                    sFieldDesc = "User Defined #" & id
                End If

                ' Only ids 1 to 16 have a label and search button; other ids are ignored.
                Select Case id
                    Case 1
                        lblUserDefined1.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD1, "Search " & sFieldDesc)
                    Case 2
                        lblUserDefined2.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD2, "Search " & sFieldDesc)
                    Case 3
                        lblUserDefined3.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD3, "Search " & sFieldDesc)
                    Case 4
                        lblUserDefined4.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD4, "Search " & sFieldDesc)
                    Case 5
                        lblUserDefined5.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD5, "Search " & sFieldDesc)
                    Case 6
                        lblUserDefined6.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD6, "Search " & sFieldDesc)
                    Case 7
                        lblUserDefined7.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD7, "Search " & sFieldDesc)
                    Case 8
                        lblUserDefined8.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD8, "Search " & sFieldDesc)
                    Case 9
                        lblUserDefined9.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD9, "Search " & sFieldDesc)
                    Case 10
                        lblUserDefined10.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD10, "Search " & sFieldDesc)
                    Case 11
                        lblUserDefined11.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD11, "Search " & sFieldDesc)
                    Case 12
                        lblUserDefined12.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD12, "Search " & sFieldDesc)
                    Case 13
                        lblUserDefined13.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD13, "Search " & sFieldDesc)
                    Case 14
                        lblUserDefined14.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD14, "Search " & sFieldDesc)
                    Case 15
                        lblUserDefined15.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD15, "Search " & sFieldDesc)
                    Case 16
                        lblUserDefined16.Text = sFieldDesc
                        ToolTip1.SetToolTip(pictUD16, "Search " & sFieldDesc)
                End Select
            Next

        Catch ex As Exception
            'do nothing
        Finally
            If Not (ds Is Nothing) Then
                ds = Nothing
            End If
        End Try
    End Sub

    Private Sub TabCustomerInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCustMain2.Click
        ' Clicks before loading finishes are ignored, so tab queries never run on a half-filled
        ' form.
        If bLOAD = True Then 'Makes sure form is done loading
            Call Load_Tab_Data_Fields()
        End If
    End Sub

    Private Sub tabCustInfo2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCustMain2.GotFocus
        Try
            ' Gaining focus on the tab always clears the email-history flag.
            If bEMAILHISTORY = True Then
                bEMAILHISTORY = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Load_Tab_Data_Fields()
        'SELECT THE VALUES CONNECTED WITH CLIENT CONTACT RECORD FOR DISPLAY ON (TAB) SECOND PAGE OF FORM
        Dim SQL As String = ""
        Dim i As Integer = 0
        Dim ds As DataSet
        Dim bSuccess As Boolean = False

        Try

            Cursor.Current = Cursors.WaitCursor

            'Check on what TAB is currently selected
            Dim id_tabCustomer As String = txtClientId.Text


            ' With no client id in the box, no tab data is loaded.
            If Len(id_tabCustomer) > 0 Then

                'LOAD USER DEFINED VALUES TO THE PROPER FIELDS ON THE FORM
                If bTABUSERDEFINED_CLICK = True Then             'load only once
                    Call select_custom_field_captions()
                    bTABUSERDEFINED_CLICK = False
                End If

                If tabCustMain2.SelectedTab.Name = "tabDocuments2" Then
                    Call select_Customer_Files(CLng(txtClientId.Text))

                ElseIf tabCustMain2.SelectedTab.Name = "tabCustCat2" Then
                    ' The category tree is built only once, but the customer's selections are
                    ' refreshed on every visit.
                    If treeCustomer.GetNodeCount(False) = 0 Then
                        Call Set_Tree()
                    End If
                    Call treeview_SelectSubCatObjects()

                ElseIf tabCustMain2.SelectedTab.Name = "tabUD2" Then
                    bTABUSERDEFINED_CLICK = True
                    Call PopulateUserDefined(CStr(CLng(txtClientId.Text)))

                ElseIf tabCustMain2.SelectedTab.Name = "tabCustDash2" Then
                    'Select Customer Activities:
                    Call AddToActivityGrid(CLng(txtClientId.Text))

                ElseIf tabCustMain2.SelectedTab.Name = "tabListed2" Then        'NEW CODE ADDED 5/28/09
                    ds = New DataSet        'making sure dataset is destroyed before every recordset call "refresh" later
                    SQL = "SELECT id, item_num, [description] from tbInventory t1  WHERE t1.cust_owner_id = " & CLng(Me.txtClientId.Text).ToString

                    bSuccess = GetDataIntoDataSet(SQL, "tbListedInventory", ds, True)

                    'Add INVENTORY Item NUMBER and DESCRIPTION TO LISTBOX
                    lstOwnedInventory.Items.Clear()
                    For i = 0 To ds.Tables(0).Rows.Count - 1        'populate listbox directly from Recordset
                        lstOwnedInventory.Items.Add(ds.Tables(0).Rows(i)("id").ToString & " - " & ds.Tables(0).Rows(i)("description").ToString)
                    Next

                    ' The same DataSet is reused for the wanted query, so the listed rows are
                    ' cleared first.
                    If Not ds Is Nothing Then
                        ds.Clear()
                    End If
                    i = 0
                    ' The INNER JOIN hides wanted rows whose category is missing. The LEFT JOIN
                    ' keeps rows with no subcategory, which then show as " - ". Only rows with
                    ' sActive = 1 are loaded.
                    SQL = "SELECT t1.id, t1.id, t1.cat_id, t2.cat_name, t3.invsubcat_name, t1.subcat_id, t1.date_needed, t1.[description] from tbClientWanted t1  INNER JOIN refInventoryCategory t2 on (t1.cat_id = t2.id) LEFT JOIN refInventorySubCategory t3 on (t1.subcat_id = t3.id) WHERE t1.client_id = " & CLng(Me.txtClientId.Text).ToString & " AND t1.sActive = 1"

                    bSuccess = GetDataIntoDataSet(SQL, "tbWantedInventory", ds, True)

                    'POPULATE LISTVIEW WITH WANTED INVENTORY
                    ListView1.Items.Clear()
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        Dim item As New ListViewItem(ds.Tables(0).Rows(i)("cat_id").ToString & " - " & ds.Tables(0).Rows(i)("cat_name").ToString, 0)
                        item.SubItems.Add(ds.Tables(0).Rows(i)("subcat_id").ToString & " - " & ds.Tables(0).Rows(i)("invsubcat_name").ToString)
                        ' A row with an empty date_needed makes CDate throw. The catch then ends
                        ' the fill, keeping only the rows already added.
                        item.SubItems.Add(FormatDateTime(CDate(ds.Tables(0).Rows(i)("date_needed").ToString), DateFormat.ShortDate))
                        item.SubItems.Add(ds.Tables(0).Rows(i)("description").ToString)
                        ' The last subitem holds the wanted row id, after the category,
                        ' subcategory, date and description columns.
                        item.SubItems.Add(ds.Tables(0).Rows(i)("id").ToString)

                        ' Add the ListViewItems to the Items property.
                        Me.ListView1.Items.AddRange(New ListViewItem() {item})
                    Next

                    If Not ds Is Nothing Then
                        ds = Nothing
                    End If
                End If

            End If            '(txtClientId.Text)

        Catch ex As Exception
            MessageBox.Show("Problem loading Customer tab data - " & ex.Message.ToString & vbNewLine & vbNewLine & "The data shown may be incomplete. Please try again or contact Support.", "Customer - Load Tab Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The cursor is reset here so an error cannot leave the wait cursor showing.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#Region " CUSTOMER EMAILS"
    Private Sub pictEmailHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailSelect.Click
        ' subAddEmail reads bADD_EMAIL to choose its action, so the mode must be set
        ' before the call.
        bADD_EMAIL = "SELECT"

        Call subAddEmail()

    End Sub
    Private Sub pictEmailAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailAdd.Click
        bADD_EMAIL = "ADD"
        Call subAddEmail()

    End Sub

    Private Sub pictEmail_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailDelete.Click
        bADD_EMAIL = "DELETE"
        Call subAddEmail()

    End Sub

    Private Sub pictEmailMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEmailMaintain.Click
        bADD_EMAIL = "UPDATE"   'Button on form used to open email address table
        Call subAddEmail()

    End Sub
#End Region
    Private Sub pictWebsiteMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictWebsiteMaintain.Click
        ' subAddWebsite reads bADD_WEBSITE to choose its action, so the mode must be set
        ' before the call.
        bADD_WEBSITE = "UPDATE"        'update information button
        Call subAddWebsite()

    End Sub

    Private Sub pictWebsiteSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictWebsiteSelect.Click
        bADD_WEBSITE = "SELECT"

        Call subAddWebsite()

    End Sub

    Private Sub pictWebsiteAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictWebsiteAdd.Click
        bADD_WEBSITE = "ADD"

        Call subAddWebsite()

    End Sub

    Private Sub pictWebsiteDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictWebsiteDelete.Click
        bADD_WEBSITE = "DELETE"

        Call subAddWebsite()

    End Sub

    Private Sub pictNextContact_Calendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictNextContact_Calendar.Click
        'PICTURE BOX BUTTON TO CREATE A NEW REMINDER=EVENT ON THE CALENDAR
        Dim ClientName As String = ""      'the routine now asks for Lead Source Reference Name
        Dim sDate As String = ""
        Dim t As String = ""
        Dim sResult As String = ""
        Dim msg As String = ""
        Dim client_id As Long = 0       'This is the unique client (or contact) id

        Try

            sDate = DateTimePicker2.Text.ToString
            t = DateTimePicker3.Text.ToString
            ' A blank or non-numeric client id makes CLng throw; the catch ends the click
            ' silently.
            client_id = CLng(Me.txtClientId.Text)
            ' Date and time text are joined with one space, as "<date> <time>". The client name is
            ' passed empty.
            sResult = AddAppointmentReminder(ClientName, client_id, sDate & " " & t, "", "")

            ' An empty result means no reminder was saved, and nothing is shown.
            If Microsoft.VisualBasic.Len(sResult) = 0 Then
                Exit Sub
            Else
                msg = "Successfully saved reminder for Next Contact Date " & sDate.ToString & "."

                Dim msgSuccess As Form = NotificationWindow1.Notify(msg.ToString)        'make a system call, instead of msgbox
                If Not msgSuccess Is Nothing Then
                    msgSuccess = Nothing
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictRefNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictRefNum.Click
        'SEARCH BUTTON OPEN 
        Try
            ' Single quotes are doubled so the text stays inside the SQL literal: AB'12 becomes
            ' AB''12. The % on both sides matches the text anywhere in the reference.
            If Me.txtRefNum.Text Is Nothing = False AndAlso Len(Me.txtRefNum.Text.ToString) > 0 Then
                'setup a criteria string to send to SQL statement - and then run search and load to data grid
                Call FillCustomerInfo(99, " orig_client_id LIKE '%" & Replace(txtRefNum.Text.ToString, "'", "''") & "%'", "", False)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD1.Click
        'SEARCH BUTTON OPEN 
        Try
            ' Same substring search as the reference button, applied to ud1.
            If Me.txtUserDefined1.Text Is Nothing = False AndAlso Len(Me.txtUserDefined1.Text.ToString) > 0 Then
                'setup a criteria string to send to SQL statement - and then run search and load to data grid
                Call FillCustomerInfo(99, " ud1 LIKE '%" & Replace(Me.txtUserDefined1.Text.ToString, "'", "''") & "%'", "", False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pictUD2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD2.Click
        'SEARCH BUTTON OPEN 
        Try
            ' Same substring search, applied to ud2.
            If Me.txtUserDefined2.Text Is Nothing = False AndAlso Len(Me.txtUserDefined2.Text.ToString) > 0 Then
                'setup a criteria string to send to SQL statement - and then run search and load to data grid
                Call FillCustomerInfo(99, " ud2 LIKE '%" & Replace(Me.txtUserDefined2.Text.ToString, "'", "''") & "%'", "", False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtShipAddress1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShipAddress1.Enter
        ' Selecting all on entry lets typing replace the whole field.
        Me.txtShipAddress1.SelectAll()
    End Sub

    Private Sub txtShipAddress2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShipAddress2.Enter
        Me.txtShipAddress2.SelectAll()
    End Sub

    Private Sub txtShipCity_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShipCity.Enter
        Me.txtShipCity.SelectAll()
    End Sub

    Private Sub txtShipCountry_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShipCountry.Enter
        Me.txtShipCountry.SelectAll()
    End Sub

    Private Sub chkBilling_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBilling.CheckedChanged
        Try
            ' Billing and shipping cannot both be checked; checking billing clears shipping.
            If chkBilling.Checked = True Then
                Me.chkShipping.Checked = False
            End If
            ' Exit Sub still runs the Finally block, so the dirty flag is always set once loading
            ' is done.
            Exit Sub
        Catch ex As Exception
            'do nothing
        Finally
            If bLOAD = True Then
                dataSetHasChangesCust = True           'VARIABLE SET TO TRUE - USED TO INDICATE IF UPDATES SHOULD BE MADE
            End If
        End Try
    End Sub

End Class
