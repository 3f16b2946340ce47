' Manages the admin screen's editable grids: one for employee logins and one for whichever
' numbered lookup list is selected in sLookup_itemValue. populateGridTableUsers and
' populateGridTableLookup fill a dataset through AdsConnection2, bind it to the grid and give the
' adapter an update command built by a command builder. SaveGridTableLookup sends the lookup
' dataset's pending changes through daLookup and then reloads the list. For that call only, it
' attaches daLookup_RowUpdating, so each delete is first checked by IsLookupRowInUse against the
' table that references the list. setListColumnDisplay chooses the title, headings and columns
' shown for each list number.
Imports Advantage.Data.Provider
Imports System.Data.SqlTypes
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Drawing.Printing

Partial Public Class frmAdminSettings
  Inherits System.Windows.Forms.Form

#Region "Variables and Declarations"
#End Region

#Region "Validate then Delete Referenced Data"

  ''' <summary>
  ''' Decides whether a lookup entry may be deleted; True means keep it. The list number in
  ''' sLookup_itemValue picks which table and column might still hold ItemID. item2 is read only for
  ''' list 11, where references store the state abbreviation text rather than the id. Lists 12, 13,
  ''' 20 and 21, and any number without a case, return True at once, so their rows are never deleted
  ''' through the grid. ErrMsg is left as it was passed in.
  ''' </summary>
  Private Function IsLookupRowInUse(ByVal ItemID As Integer, ByRef ErrMsg As String, Optional ByVal item2 As String = "") As Boolean

    Dim tmp_ds As New DataSet
    Dim sTable2, sCommand2 As String
    ' itemvalue2 is a string tested against numeric Case values, so VB compares them as numbers:
    ' the text "9" reaches Case 9.
    Dim itemvalue2 As String = sLookup_itemValue
    Select Case itemvalue2
      Case 9 'address types
        sCommand2 = "select top 1 * from tbClientAddresses2  WHERE nType = " & ItemID
        sTable2 = "tbClientAddresses2"
      Case 3
        sCommand2 = "select top 1 * from tbClientInfo  WHERE contact_prefermethod = " & ItemID
        sTable2 = "tbClientInfo"
      Case 4
        sCommand2 = "select top 1 * from tbClientInfo  WHERE contact_type = " & ItemID
      Case 0
        sCommand2 = "select top 1 * from tbClientCategory  WHERE cat_id = " & ItemID
        sTable2 = "tbClientCategory"
      Case 1
        sCommand2 = "select top 1 * from tbClientCategory  WHERE subcat_id = " & ItemID
        sTable2 = "tbClientCategory"
      Case 10
        sCommand2 = "select top 1 * from tbClientHistory  WHERE type_id = " & ItemID
        sTable2 = "tbClientHistory"
      Case 5
        sCommand2 = "select top 1 * from tbInventory  WHERE cat_id = " & ItemID
        sTable2 = "tbInventory"
      Case 6
        sCommand2 = "select top 1 * from tbInventory  WHERE subcat_id = " & ItemID
        sTable2 = "tbInventory"
      Case 7
        sCommand2 = "select top 1 * from tbInventory  WHERE [condition] = " & ItemID
        sTable2 = "tbInventory"
      Case 8
        sCommand2 = "select top 1 * from tbInventory  WHERE [status] = " & ItemID
        sTable2 = "tbInventory"
      Case 2
        sCommand2 = "select top 1 * from tbClientInfo  WHERE contact_prefix = " & ItemID
        sTable2 = "tbClientInfo"
      Case 11 'states
        ' Doubling single quotes keeps an abbreviation such as O'X inside the SQL literal. The
        ' other cases need no quoting because ItemID is an Integer.
        sCommand2 = "select top 1 * from tbClientInfo  WHERE address_state = '" & Replace(item2, "'", "''") & "'"
        sTable2 = "tbClientInfo"
      Case 12
        Return True
      Case 13
        Return True
      Case 14 'warehouses loc codes
        sCommand2 = "select top 1 * from tbInventory  WHERE sLocWarehouse = " & ItemID
      Case 15 'quote status codes
        sCommand2 = "select top 1 * from tbQuotes  WHERE quote_status = " & ItemID
      Case 20
        Return True
      Case 21
        Return True
      Case Else
        Return True
    End Select

    ' TOP 1 limits the probe to a single row. A True result from GetDataIntoDataSet is taken to
    ' mean a row still references the item. Otherwise the function ends without a Return, yields
    ' Boolean's default False, and the delete goes ahead.
    If globalClass.GetDataIntoDataSet(sCommand2, "tbCheckForDelete", tmp_ds, True) Then
      tmp_ds = Nothing
      Return True
    End If


  End Function
  ''' <summary>
  ''' Raised by daLookup once per changed row during SaveGridTableLookup's Update, and only while
  ''' that method has it attached. Inserts and edits leave at once with their status untouched, so
  ''' only deletes can be blocked.
  ''' </summary>
  Private Sub daLookup_RowUpdating(ByVal sender As Object, ByVal e As Advantage.Data.Provider.AdsRowUpdatingEventArgs)
    Dim isrowInUse As Boolean
    Dim strErrorMsg As String
    Try
      isrowInUse = False
      If (e.Row.RowState = DataRowState.Deleted) AndAlso (e.StatementType = StatementType.Delete) Then
        If CDbl(sLookup_itemValue) = 11 Then
          ' A deleted row's Current version cannot be read, so values come from the Original
          ' version. Column 0 is passed as the id; for list 11, column 1 is passed as the state
          ' text.
          isrowInUse = IsLookupRowInUse(e.Row(0, DataRowVersion.Original), strErrorMsg, e.Row(1, DataRowVersion.Original))
        Else
          isrowInUse = IsLookupRowInUse(e.Row(0, DataRowVersion.Original), strErrorMsg)
        End If
      Else
        Exit Sub
      End If

      If isrowInUse = True Then
        'NOTE, set skip current row to true so any other updates/deletes/inserts go through
        e.Status = UpdateStatus.SkipCurrentRow
        ' IsLookupRowInUse never fills strErrorMsg, so this default text is what the user sees.
        If Len(strErrorMsg) = 0 Then strErrorMsg = "Cannot delete row with reference data that is already being used in the system."
        ' One message box appears per blocked row, so deleting three rows that are in use shows
        ' three boxes before Update returns.
        Dim msgResult As DialogResult = MessageBox.Show(strErrorMsg, "Admin Settings - Lookup data cannot be deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      Else
        Exit Sub
      End If

    Catch ex As Exception
      'just leave the row update, resulting in actual delete

    Finally
      sender = Nothing
      e = Nothing
    End Try
  End Sub
#End Region

#Region "Load Grid tables"
  ''' <summary>
  ''' Loads tbEmployees into dsGrid for grdUserAdmin. An admin (globalClass.gADMIN) gets every
  ''' employee; anyone else gets only the row whose employee_id equals lsEmployeeId.
  ''' </summary>
  Private Sub populateGridTableUsers(ByVal lsEmployeeId As Integer, Optional ByVal bLoadNewUserProfileData As Boolean = False)
    Dim iretrieved As Boolean
    Dim strDataTable, strsql As String
    Dim MyCmdBuilder As AdsCommandBuilder

    strDataTable = ""
    strsql = ""
    iretrieved = False
    Try
      grdUserAdmin.DataMember = Nothing
      grdUserAdmin.DataSource = Nothing

      dsGrid.Clear()

      strDataTable = "tbEmployees"
      If globalClass.gADMIN Then
        strsql = "SELECT t1.employee_id, t1.employee_firstname, t1.employee_lastname, t1.employee_email,  t1.login_password, t1.admin_isactive FROM " & strDataTable & " t1 "
      Else
        strsql = "SELECT t1.employee_id, t1.employee_firstname, t1.employee_lastname, t1.employee_email,  t1.login_password, t1.admin_isactive FROM " & strDataTable & " t1 WHERE t1.employee_id = " & lsEmployeeId.ToString
      End If

      ' dsGrid is filled twice: here through globalClass, and below through da2. da2's Fill passes
      ' no table name, so it uses the adapter's default table mapping. da2 is the adapter that
      ' holds the update command for later saves.
      iretrieved = globalClass.GetDataIntoDataSet(strsql, strDataTable, dsGrid, True)

      AdsConnection2.Open()
      da2 = New AdsDataAdapter(strsql, Me.AdsConnection2)
      da2.Fill(dsGrid)
      ' Edits to the first table in dsGrid go through dsGrid_ColumnChanging.
      AddHandler dsGrid.Tables(0).ColumnChanging, New System.Data.DataColumnChangeEventHandler(AddressOf dsGrid_ColumnChanging)

      ' FillSchema with AddWithKey adds the primary key, which the command builder needs to write
      ' an UPDATE aimed at a single row. AcceptChangesDuringFill only affects later fills through
      ' da2.
      da2.MissingSchemaAction = MissingSchemaAction.AddWithKey
      da2.FillSchema(dsGrid, SchemaType.Source)
      da2.AcceptChangesDuringFill = False

      If Not dsGrid Is Nothing Then
        MyCmdBuilder = New AdsCommandBuilder(da2)
        da2.UpdateCommand = MyCmdBuilder.GetUpdateCommand

        If bLoadNewUserProfileData Then
          ' Runs before the binding below, so the grid is bound after any new table style is set
          ' up.
          DataGridTableStyle1()
        End If

        ' Hiding employee_id keeps it in the table as the key for the generated UPDATE, but it is
        ' not shown. Non-admins also lose the active flag column, so the grid offers them no way
        ' to change it.
        dsGrid.Tables(0).Columns("employee_id").ColumnMapping = MappingType.Hidden

        If globalClass.gADMIN = False Then
          dsGrid.Tables(0).Columns("admin_isactive").ColumnMapping = MappingType.Hidden
        End If
        grdUserAdmin.DataSource = dsGrid
        grdUserAdmin.SetDataBinding(dsGrid, strDataTable)

        If Not MyCmdBuilder Is Nothing Then
          MyCmdBuilder = Nothing
        End If
      End If

    Catch ex As Exception
      MessageBox.Show("Problem loading all the User's information for the Admin Settings area - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin Settings - Load User data", MessageBoxButtons.OK, MessageBoxIcon.Information)

    Finally
      ' Runs after both a normal load and the error message.
      If AdsConnection2 Is Nothing = False Then AdsConnection2.Close()
    End Try

  End Sub

  ''' <summary>
  ''' Rebuilds grdLookup from strsql into a dsLookup table named by sLookup_itemText, the same name
  ''' SaveGridTableLookup passes to Update. daLookup is replaced on every call, so handlers attached
  ''' to an earlier adapter do not carry over.
  ''' </summary>
  Private Sub populateGridTableLookup(ByVal skeyid As String, ByVal strsql As String)
    Try

      Dim MyCmdBuilder As AdsCommandBuilder
      grdLookup.DataMember = Nothing
      grdLookup.DataSource = Nothing
      dsLookup.Clear()
      AdsConnection2.Open()

      daLookup = New AdsDataAdapter(strsql, Me.AdsConnection2)
      daLookup.Fill(dsLookup, sLookup_itemText)

      If Not dsLookup Is Nothing Then
        MyCmdBuilder = New AdsCommandBuilder(daLookup)
        daLookup.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' The key loaded by FillSchema lets the command builder write UPDATE commands that target
        ' single rows.
        daLookup.FillSchema(dsLookup, SchemaType.Source)

        daLookup.AcceptChangesDuringFill = False
        daLookup.UpdateCommand = MyCmdBuilder.GetUpdateCommand

        grdLookup.DataMember = sLookup_itemText 'PASSES TABLE NAME TO THE DATAGRID
        grdLookup.DataSource = dsLookup

        grdLookup.SetDataBinding(dsLookup, sLookup_itemText)

        ' Lists 1 and 6 are the sub-category lists whose rows carry a parent category id
        ' (custcat_id and invcat_id in setListColumnDisplay). They get an extra combo control in
        ' the grid. CDbl throws on non-numeric text, which lands in the Catch.
        If CDbl(sLookup_itemValue) = 1 Then
          grdLookup.Controls.Add(MyCombo)
        End If

        If CDbl(sLookup_itemValue) = 6 Then
          grdLookup.Controls.Add(MyCombo2)
        End If

        If Not MyCmdBuilder Is Nothing Then
          MyCmdBuilder = Nothing
        End If
      End If

    Catch ex As Exception
      MessageBox.Show("Problem loading Lookup data - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin - Load lookup data", MessageBoxButtons.OK, MessageBoxIcon.Information)
    Finally
      If AdsConnection2 Is Nothing = False Then AdsConnection2.Close()

    End Try

  End Sub
#End Region

#Region "Save Grid tables"
  ''' <summary>
  ''' Writes the lookup grid's pending inserts, edits and deletes to the database, then reloads the
  ''' list. GetChanges returns Nothing when nothing changed. In that case Update is skipped, but the
  ''' reload in Finally still runs.
  ''' </summary>
  Private Function SaveGridTableLookup()
    Dim recordUpdate As Integer = 0
    Dim dataset1 As New DataSet
    Dim moveForward As Boolean
    Dim skeyid, strsql As String
    Try
      Cursor.Current = Cursors.WaitCursor
      dataset1 = dsLookup.GetChanges
      If Not dataset1 Is Nothing Then
        ' Attached only for this Update and removed in Finally, so each deleted row is checked
        ' once per save. Without the RemoveHandler, a second save would run the check, and show
        ' its message, twice.
        AddHandler daLookup.RowUpdating, AddressOf daLookup_RowUpdating
        ' Update works on the change copy, not on dsLookup itself. A skipped delete stays marked
        ' deleted in dsLookup until the reload replaces its contents.
        recordUpdate = daLookup.Update(dataset1, sLookup_itemText)
      End If


    Catch ex As Exception
      ' Both branches give the same advice. They differ only in the {101} or {102} tag, which
      ' separates error number 5 from every other error.
      If Err().Number = 5 Then
        MessageBox.Show("Please make sure that all information is filled in for the fields {101} - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin Settings: Saving lookup table data", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
        MessageBox.Show("Please make sure that all information is filled in for the fields {102}- " & ex.Message.ToString & vbCrLf & vbCrLf & "Please try again or contact Support.", "Admin Settings: Saving lookup table data", MessageBoxButtons.OK, MessageBoxIcon.Information)

      End If
    Finally
      moveForward = False
      skeyid = ""
      strsql = ""
      RemoveHandler daLookup.RowUpdating, AddressOf daLookup_RowUpdating
      dataset1 = Nothing
      ' Runs even after a failed Update. Whenever Set_Dynamic_SQL returns True the grid is rebuilt
      ' from the database, so skipped deletes reappear and unsaved edits are discarded.
      moveForward = Set_Dynamic_SQL(sLookup_itemValue, skeyid, strsql)

      If moveForward = True Then
        populateGridTableLookup(skeyid, strsql)
        enableRowButtons()
      End If
      ' Restored after the reload, so the wait cursor covers the whole save.
      Cursor.Current = Cursors.Default
    End Try

  End Function
#End Region

#Region "Set Grid columns of what to display"
  ''' <summary>
  ''' For list number itemValue, picks the grid title, the column headings and the dsLookup columns
  ''' they label, and passes them to BuildTableStyle. idxsDisplay and idxsColumn are parallel:
  ''' heading i labels column i, so both arrays must keep the same length and order. A number with
  ''' no case, meaning anything outside 0 to 21, builds no style.
  ''' </summary>
  Private Sub setListColumnDisplay(ByVal itemValue As Integer)
    Dim idxsDisplay, idxsColumn As String()

    Select Case itemValue

      Case 9

        idxsDisplay = New String() {"Id", "[Description]"}
        idxsColumn = New String() {"Id", "Description"}

        Call BuildTableStyle("Address Type Description", idxsDisplay, idxsColumn, dsLookup)
      Case 14

        idxsDisplay = New String() {"Id", "[Description]"}
        idxsColumn = New String() {"Id", "desc_location"}


        Call BuildTableStyle("Warehouses - Location Codes", idxsDisplay, idxsColumn, dsLookup)

      Case 15 'quote status codes

        idxsDisplay = New String() {"Id", "Description"}
        ' The array is built with "Description" and its second heading is then replaced, so this
        ' list shows "[Description]", as lists 12 and 13 do.
        idxsDisplay(1) = "[Description]"
        idxsColumn = New String() {"Id", "desc_Status"}


        Call BuildTableStyle("Quote Status Codes", idxsDisplay, idxsColumn, dsLookup)

      ' Lists 16 to 19 have no case in IsLookupRowInUse, so their rows fall to Case Else and
      ' cannot be deleted.
      Case 16 'employees
        idxsDisplay = New String() {"Id", "[Initials]", "[First Name]", "[Last Name]", "[Active]"}
        idxsColumn = New String() {"Id", "sInitials", "sFirstName", "sLastName", "nActive"}
        Call BuildTableStyle("Sales Persons", idxsDisplay, idxsColumn, dsLookup)
      Case 17
        idxsDisplay = New String() {"Id", "[Description]", "[Active]"}
        idxsColumn = New String() {"id", "sDescription", "nActive"}
        Call BuildTableStyle("Lead Source", idxsDisplay, idxsColumn, dsLookup)
      Case 18
        idxsDisplay = New String() {"Id", "[Description]", "[Active]"}
        idxsColumn = New String() {"id", "sDescription", "nActive"}
        Call BuildTableStyle("Customer - Stage field", idxsDisplay, idxsColumn, dsLookup)

      Case 19
        ReDim idxsDisplay(2)
        idxsDisplay(0) = "Id"
        idxsDisplay(1) = "[Description]"
        idxsDisplay(2) = "[Active]"
        idxsColumn = New String() {"id", "sDescription", "nActive"}
        Call BuildTableStyle("Customer - Status field", idxsDisplay, idxsColumn, dsLookup)
      Case 20
        ReDim idxsDisplay(2)
        idxsDisplay(0) = "Id"
        idxsDisplay(1) = "[Description]"
        idxsDisplay(2) = "[Active]"
        idxsColumn = New String() {"Id", "Description", "Active"}
        Call BuildTableStyle("Customer Screen - General Label Tags", idxsDisplay, idxsColumn, dsLookup)
      Case 21
        ReDim idxsDisplay(2)
        idxsDisplay(0) = "Id"
        idxsDisplay(1) = "[Description]"
        idxsDisplay(2) = "[Active]"
        idxsColumn = New String() {"Id", "Description", "Active"}
        Call BuildTableStyle("Inventory Screen - General Label Tags", idxsDisplay, idxsColumn, dsLookup)
      Case 10
        idxsDisplay = New String() {"Id", "Single Letter Code", "[Description]"}
        idxsColumn = New String() {"Id", "sType", "sDescription"}
        Call BuildTableStyle("History Type Description", idxsDisplay, idxsColumn, dsLookup)
      Case 8

        idxsDisplay = New String() {"Id", "Single Letter Code", "[Description]"}
        idxsColumn = New String() {"Id", "short_name", "desc_status"}
        BuildTableStyle("Inventory Status", idxsDisplay, idxsColumn, dsLookup)
      Case 7

        idxsDisplay = New String() {"Id", "Single Letter Code", "[Description]"}
        idxsColumn = New String() {"Id", "short_name", "desc_condition"}
        Call BuildTableStyle("Inventory Condition", idxsDisplay, idxsColumn, dsLookup)

      Case 6

        ReDim idxsDisplay(3)
        idxsDisplay(0) = "Id"
        idxsDisplay(1) = "Inv Sub-Category Description"
        idxsDisplay(2) = "Inv Category"
        idxsDisplay(3) = "Active"

        ' List 6 puts the parent category third, after the name; list 1 below puts it second.
        idxsColumn = New String() {"Id", "invsubcat_name", "invcat_id", "nActive"}

        Call BuildTableStyle("Inventory Sub-Category", idxsDisplay, idxsColumn, dsLookup)

      Case 5

        ReDim idxsDisplay(4)
        idxsDisplay(0) = "Id"
        idxsDisplay(1) = "[Description]"
        idxsDisplay(2) = "Website Order"
        idxsDisplay(3) = "Top 15 for Website"
        idxsDisplay(4) = "Active"

        ' Five headings pair with five columns; adding a column here needs a matching heading
        ' above.
        idxsColumn = New String() {"Id", "cat_name", "nRank", "nTop", "nActive"}

        Call BuildTableStyle("Inventory Category", idxsDisplay, idxsColumn, dsLookup)


      Case 1

        idxsDisplay = New String() {"Id", "Cust Category", "Cust Sub-Category Description", "Active"}
        idxsColumn = New String() {"Id", "custcat_id", "custsubcat_name", "active"}

        Call BuildTableStyle("Customer Sub-Category", idxsDisplay, idxsColumn, dsLookup)

      Case 0
        idxsDisplay = New String() {"Id", "Category Description", "Active"}
        idxsColumn = New String() {"Id", "custcat_name", "active"}

        Call BuildTableStyle("Customer Category", idxsDisplay, idxsColumn, dsLookup)

      Case 3

        idxsDisplay = New String() {"Id", "[Description]"}
        idxsColumn = New String() {"Id", "Description"}
        Call BuildTableStyle("Customer - Preference", idxsDisplay, idxsColumn, dsLookup)

      Case 11 'states

        idxsDisplay = New String() {"Id", "State Abbr", "Long Description"}
        idxsColumn = New String() {"Id", "address_state", "long_description"}
        ' The abbreviation column holds the values that tbClientInfo.address_state stores, so
        ' IsLookupRowInUse checks state deletes by this text rather than by Id.
        Call BuildTableStyle("States", idxsDisplay, idxsColumn, dsLookup)


      Case 12 'cust user defined types

        idxsDisplay = New String() {"Id", "Description"}
        idxsDisplay(1) = "[Description]"
        idxsColumn = New String() {"Id", "Description"}

        BuildTableStyle("User Defined Fields - Customer", idxsDisplay, idxsColumn, dsLookup)

      Case 13 'inv user defined types

        idxsDisplay = New String() {"Id", "Description"}
        idxsDisplay(1) = "[Description]"
        idxsColumn = New String() {"Id", "Description"}

        BuildTableStyle("User Defined Fields - Inventory", idxsDisplay, idxsColumn, dsLookup)


      Case 4
        idxsDisplay = New String() {"Id", "[Description]"}
        idxsColumn = New String() {"Id", "Description"}
        Call BuildTableStyle("Customer - Type", idxsDisplay, idxsColumn, dsLookup)
      Case 2
        idxsDisplay = New String() {"Id", "[Description]"}
        idxsColumn = New String() {"Id", "Description"}

        Call BuildTableStyle("Customer Name Prefix", idxsDisplay, idxsColumn, dsLookup)


    End Select

  End Sub
#End Region


End Class
