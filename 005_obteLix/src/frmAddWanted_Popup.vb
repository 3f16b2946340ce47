Imports System.Math
Imports System.Data
Imports System.Data.SqlClient

Public Class frmAddWanted_Popup

    Private Shared g_GETDATA As New globalClass

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Dim x As New globalClass

        ' Marks the shared mode as "DONE", a value that matches neither "ADD" nor "UPDATE" in the
        ' Select Case blocks of the Load and OK handlers.
        globalClass.bADD_WANTED = "DONE"

        Me.Close()

    End Sub

    ''' <summary>
    ''' Fills the category list first, then sets the captions from the shared mode in
    ''' globalClass.bADD_WANTED; in "UPDATE" mode it also reads the wanted row picked by sClientId
    ''' and sINV_WANTED and copies its values into the controls. Any exception is shown in a message
    ''' box and the form stays open with whatever had been filled so far.
    ''' </summary>
    Private Sub frmAddWanted_Popup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bSuccess As Boolean
        Dim ds As New DataSet
        Dim lCustomerId As Long
        Dim sSQL As String
        Dim sTable As String
        Dim i As Integer = 0

        Dim sDescription As String
        Dim sDateNeeded As Date
        Dim sCategory As String
        Dim lWantedInventoryId As Long
        Dim sPartialCatId As String

        Try

            ' A non-numeric client id makes CInt throw, which lands in the Catch below before any
            ' control is changed.
            lCustomerId = CInt(globalClass.sClientId)

            'Populate Category ComboBox
            sSQL = "SELECT id, cat_name FROM refInventoryCategory WHERE nACTIVE = 1 order by id"
            i = 0
            sTable = "tbInvCat_Ref"
            bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, ds, True)
            cboWantedCategory.Items.Clear()
            ' The blank first item lets the user pick no category; the OK handler turns empty
            ' category text into id 0.
            cboWantedCategory.Items.Add("")
            For i = 0 To ds.Tables(0).Rows.Count - 1 Step 1
                ' Items read "id - name", for example "12 - Hand-tools"; other handlers read the
                ' id back as the text before the first hyphen ("12 "), so a hyphen inside the name
                ' does no harm.
                cboWantedCategory.Items.Add(ds.Tables(0).Rows(i).Item("id").ToString & " - " & ds.Tables(0).Rows(i).Item("cat_name").ToString)
            Next
            Me.cboWantedCategory.Text = ""
            i = 0

            Select Case globalClass.bADD_WANTED

                Case "ADD"

                    Me.Text = "Add Wanted Inventory for Customer"
                    cmdOK.Text = " Add "
                    Label2.Text = "Add Wanted Inventory"

                    txtId.Text = ""
                    Me.txtWantedOther.Text = ""

                    Exit Sub

                Case "UPDATE"

                    Me.Text = "Maintain Wanted Inventory for Customer"
                    cmdOK.Text = " Update "
                    Label2.Text = "Update Wanted Inventory"

                    ' Joins both reference tables so the category and subcategory names can be
                    ' shown in the same "id - name" form the combos use, and filters by client as
                    ' well as by wanted id.
                    sSQL = "SELECT t1.[id], t1.client_id," _
                                & " t1.cat_id, t2.cat_name," _
                                & " t3.invsubcat_name, t1.subcat_id," _
                                & " t1.date_needed, t1.[description]" _
                          & " FROM tbClientWanted t1 " _
                                & " LEFT JOIN refInventoryCategory t2 ON (t1.cat_id = t2.id)" _
                                & " LEFT JOIN refInventorySubCategory t3 ON (t1.subcat_id = t3.id)" _
                          & " WHERE t1.client_id = " & lCustomerId.ToString _
                                & " AND t1.id = " & globalClass.sINV_WANTED.ToString

                    sTable = "tbWantedInventory"

                    bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, ds, True)

                    ' Each row overwrites the same controls, so if more than one row comes back
                    ' the last row's values are the ones left showing.
                    For i = 0 To ds.Tables(0).Rows.Count - 1 Step 1

                        lWantedInventoryId = CLng(ds.Tables(0).Rows(i).Item("id").ToString)

                        If IsDBNull(lWantedInventoryId) Then

                            lWantedInventoryId = 0

                        End If

                        txtId.Text = CStr(lWantedInventoryId)

                        ' With no matching category the joined name is null, and the text is
                        ' blanked instead of leaving something like "0 - ".
                        sCategory = ds.Tables(0).Rows(i).Item("cat_id").ToString & " - " & ds.Tables(0).Rows(i).Item("cat_name").ToString

                        If IsDBNull(ds.Tables(0).Rows(i).Item("cat_name")) Then

                            sCategory = ""

                        End If

                        ' Setting this text can select the matching item and raise
                        ' cboWantedCategory_SelectedValueChanged, which reloads the subcategory
                        ' list and blanks its text; that is why the subcategory is set after this
                        ' line.
                        cboWantedCategory.Text = sCategory

                        'Start SubCategory
                        sPartialCatId = ds.Tables(0).Rows(i).Item("subcat_id").ToString & " - " & ds.Tables(0).Rows(i).Item("invsubcat_name").ToString

                        If IsDBNull(ds.Tables(0).Rows(i).Item("invsubcat_name")) Then

                            sPartialCatId = ""

                        End If

                        cboWantedSubCategory.Text = sPartialCatId

                        ' A null date_needed puts 1 Jan 1800 into the picker instead of a stored
                        ' date.
                        If IsDBNull(ds.Tables(0).Rows(i).Item("date_needed")) Then

                            sDateNeeded = "1/1/1800"

                        Else
                            sDateNeeded = ds.Tables(0).Rows(i).Item("date_needed").ToString
                        End If
                        DateTimePicker1.Value = sDateNeeded

                        'Start Description
                        sDescription = ds.Tables(0).Rows(i).Item("description").ToString

                        If IsDBNull(ds.Tables(0).Rows(i).Item("description").ToString) Then

                            sDescription = ""

                        End If

                        txtWantedOther.Text = sDescription

                    Next

                    Exit Sub

                ' Any other mode, such as "DONE" left from an earlier close, gets the Add captions
                ' but keeps the id and description boxes as they are.
                Case Else

                    Me.Text = "Add Wanted Inventory for Customer"
                    cmdOK.Text = " Add "
                    Label2.Text = "Add Wanted Inventory"

            End Select

        Catch ex As Exception
            MessageBox.Show("Problem loading Wanted Inventory." & vbCrLf & vbCrLf & ex.Message, "Wanted Inventory", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that something was entered, reads the category and subcategory ids back out of the
    ''' combo text, builds an INSERT or an UPDATE from the shared mode, and closes the form only
    ''' when that statement succeeded.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim dDoNothing As Double
        ' The cursor seen on entry is kept so it can be put back once the database work ends.
        Dim ct As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim iResponse As DialogResult
        Dim bSuccess, bFlag As Boolean
        Dim ds As New DataSet
        Dim sSQL, ssqlb As String
        Dim lWantedInventoryId, lCustomerId As Long
        Dim nStart, iWantedCatId, iLenCat, iWantedSubCatId As Integer
        Dim sWantedCategory, sWantedSubCategoryArr As String

        Dim sDateNeeded, sDescription As String
        Dim lLastModUpdate As Integer

        bFlag = False

        ' With both the category and the description empty, no statement is built and the form
        ' stays open.
        If Len(cboWantedCategory.Text) = 0 And Len(txtWantedOther.Text) = 0 Then

            MessageBox.Show("Please select a category or enter information into 'Other Description' area.", "Customer - Wanted Inventory [Add]", MessageBoxButtons.OK, MessageBoxIcon.Information)
            bFlag = False
            GoTo bottomB

        End If

        Dim oClass As New globalClass

        lCustomerId = CLng(globalClass.sClientId)

        ' The current user's id is written to lastupdated_userid by both the insert and the
        ' update.
        lLastModUpdate = CInt(globalClass.sUserId)

        lWantedInventoryId = CLng(globalClass.sINV_WANTED)

        sWantedCategory = cboWantedCategory.Text
        iLenCat = Len(sWantedCategory)
        If iLenCat > 0 Then
            ' Takes the id before the first hyphen: "7 - Books" gives nStart 3, Mid(…, 1, 2) gives
            ' "7 ", and Trim plus CInt give 7.
            nStart = InStr((sWantedCategory), "-", CompareMethod.Text)
            iWantedCatId = CInt(Trim(Mid((sWantedCategory), 1, nStart - 1)))
        Else
            iWantedCatId = 0
        End If

        sWantedSubCategoryArr = cboWantedSubCategory.Text
        If Len(sWantedSubCategoryArr) > 0 Then
            nStart = InStr((sWantedSubCategoryArr), "-", CompareMethod.Text)
            iWantedSubCatId = CInt(Trim(Mid((sWantedSubCategoryArr), 1, nStart - 1)))
        Else
            iWantedSubCatId = 0
        End If

        If Len(DateTimePicker1.Value) > 0 Then
            ' The short-date string is passed through FormatDBDate before it goes into the SQL
            ' text.
            sDateNeeded = FormatDateTime(DateTimePicker1.Value, DateFormat.ShortDate)
        Else
            sDateNeeded = FormatDateTime(Now(), DateFormat.ShortDate)
        End If

        ' Single quotes are doubled so the text fits inside a quoted SQL literal, e.g. O'Brien
        ' becomes O''Brien; Trim drops outer spaces.
        sDescription = Trim(Replace(Me.txtWantedOther.Text, "'", "''", 1, -1, CompareMethod.Text))

        Select Case globalClass.bADD_WANTED

            Case "ADD"

                ' A new row is always written with sActive = 1 for the current client.
                ssqlb = "INSERT INTO tbClientWanted" _
                        & " (client_id, cat_id, subcat_id, date_needed, [description], sActive, lastupdated_userid)" _
                        & " VALUES(" _
                          & CInt(lCustomerId) & " , " & iWantedCatId & " , " & iWantedSubCatId _
                          & " , '" & frmMain.oGLOBAL_CLASS.FormatDBDate(sDateNeeded) & "' , '" & sDescription & "', 1, " & lLastModUpdate & ")"

                bSuccess = globalClass.GetDataAndUpdate(ssqlb, dDoNothing, "INSERT", "tbClientWanted", False)

                ' Success needs both a True return and dDoNothing above zero after the call; that
                ' value is then shown in txtId.
                If bSuccess And dDoNothing > 0 Then

                    bFlag = True
                    txtId.Text = CStr(dDoNothing)
                Else
                    MessageBox.Show("Error inserting Wanted Inventory into database.  Please try again.", "Inserting Wanted Inventory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Case "UPDATE"

                ' The update is keyed only by the id taken from sINV_WANTED and leaves client_id
                ' and sActive as they were.
                sSQL = "UPDATE tbClientWanted" _
                       & " SET cat_id = " & iWantedCatId & ", subcat_id = " & iWantedSubCatId _
                            & ", date_needed='" & frmMain.oGLOBAL_CLASS.FormatDBDate(sDateNeeded) & "', [description]='" & sDescription & "'," _
                            & " lastupdated_userid=" & lLastModUpdate _
                       & " WHERE id = " & CInt(lWantedInventoryId)

                bSuccess = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

                If bSuccess Then
                    bFlag = True
                Else
                    MessageBox.Show("Error updating Wanted Inventory in database.  Please try again.", "Updating Wanted Inventory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bFlag = False
                End If

            ' With no "ADD" or "UPDATE" mode no statement runs; the error is shown and the form
            ' stays open.
            Case Else

                iResponse = MessageBox.Show("Error trying to connect with database.  Please try again.", "Wanted Inventory - Customer [DB error]", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bFlag = False

        End Select

        Cursor.Current = ct

bottomB:

        ' bFlag is True only after a successful insert or update, so any failed or skipped save
        ' leaves the dialog open for another try.
        If bFlag = True Then Me.Close()

    End Sub

    ''' <summary>
    ''' Reloads the subcategory list for the chosen category and always ends by blanking the
    ''' subcategory text, so changing the category clears any earlier subcategory choice.
    ''' </summary>
    Private Sub cboWantedCategory_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWantedCategory.SelectedValueChanged

        Dim sSQL As String = ""
        Dim start As Integer = 0
        Dim bSuccess As Boolean = False
        Dim ds As New DataSet
        Dim sQuery As String = ""
        Dim iWantedCatId As Integer = 0
        Dim nStart As Integer = 0

        Try

            If cboWantedCategory.Text Is Nothing Then

                sQuery = ""

            Else

                sQuery = cboWantedCategory.Text.ToString

            End If

            If Len(sQuery) > 0 Then

                ' Non-empty text with no hyphen gives nStart 0, so Mid gets a length of -1 and
                ' throws; the Catch then shows the sub-category message.
                nStart = InStr((sQuery), "-", CompareMethod.Text)
                iWantedCatId = CInt(Trim(Mid((sQuery), 1, nStart - 1)))

            Else

                iWantedCatId = 0

            End If

            If Len(sQuery) > 0 Then

                sSQL = "SELECT id, invsubcat_name" _
                           & " FROM refInventorySubCategory" _
                           & " WHERE nACTIVE = 1 AND invcat_id IN (" & iWantedCatId & ")" _
                           & " ORDER BY id"

                start = 0

                bSuccess = globalClass.GetDataIntoDataSet(sSQL, "tbInvSubCat_Ref", ds, True)

                cboWantedSubCategory.Items.Clear()

                ' A blank first item lets the user choose no subcategory, which the OK handler
                ' stores as 0.
                Me.cboWantedSubCategory.Items.Add("")

                For start = 0 To ds.Tables(0).Rows.Count - 1 Step 1

                    cboWantedSubCategory.Items.Add(ds.Tables(0).Rows(start).Item("id").ToString & " - " & ds.Tables(0).Rows(start).Item("invsubcat_name").ToString)

                Next

            Else

                ' A blank category leaves the subcategory list empty, with no blank item.
                cboWantedSubCategory.Items.Clear()

            End If

            cboWantedSubCategory.Text = ""

        Catch ex As Exception
            MessageBox.Show("Problem retrieving sub-categories." & vbCrLf & vbCrLf & "Please try again.", "Wanted / sub-categories", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The Finally drops the DataSet reference whether or not the load succeeded.
            If Not (ds Is Nothing) Then

                ds = Nothing

            End If
        End Try

    End Sub

End Class
