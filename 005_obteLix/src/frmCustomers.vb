Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Net.Mail


Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    '========================================================================================
    'Navigation Procedures
    '========================================================================================
    Public Sub cmdNAV_Last_Click()

        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'maintain variable to indicate tree should be updated
            If bUPDATE_TREE Then
                'save tree check boxes prior to navigation trigger
                Call Save_Categories()
            End If

            'unbind screen to verify on Rollback Click where functions don't upset controls
            Call ClearCustomerBindings()

            Try
                ' An empty table gives -1. Any failure to set the position is swallowed so that
                ' the refresh steps below still run.
                Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position = DataSet_Cust461.Tables(0).Rows.Count - 1
            Catch exPos As System.Exception
            End Try

            ' While bADD or bCOPY is set, the controls are not reloaded from the bound row.
            If (Not bADD) And (Not bCOPY) Then
                Call Display_Record(CLng(txtClientID.Text))
            End If
            Call wmSetFormCaptionCount()
            ' With "Last", the current number is set to the total, and the nNextVal of 1 is
            ' ignored.
            Call Results_Numbering(1, "Last")
            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    Public Sub cmdNAV_First_Click()

        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'maintain variable to indicate tree should be updated
            If bUPDATE_TREE Then
                'save tree check boxes prior to navigation trigger
                Call Save_Categories()
            End If

            'unbind screen to verify on Rollback Click where functions don't upset controls
            Call ClearCustomerBindings()

            If Not Me.BindingContext(DataSet_Cust461, "tbClientInfo").Count = 0 AndAlso Not Me.BindingContext(DataSet_Cust461, "tbClientInfo") Is Nothing Then
                Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position = 0
            End If

            ' CLng fails on an empty or non-numeric client id. The outer Catch then skips the
            ' preference and numbering calls.
            Call Display_Record(CLng(txtClientID.Text))
            Call wmSetFormCaptionCount()
            Call Results_Numbering(1, "First")
            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    Public Sub cmdNAV_Next_Click()
        Dim bCODE As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'maintain variable to indicate tree should be updated
            If bUPDATE_TREE Then
                'save tree check boxes prior to navigation trigger
                Call Save_Categories()
            End If

            'unbind screen to verify on Rollback Click where functions don't upset controls
            Call ClearCustomerBindings()

            bCODE = False
            If Not Me.BindingContext(DataSet_Cust461, "tbClientInfo").Count = 0 AndAlso Not Me.BindingContext(DataSet_Cust461, "tbClientInfo") Is Nothing Then
                ' Tables(0) is used as the row count for the tbClientInfo binding, so that table
                ' is expected to be first in the set. On the last row nothing moves and bCODE
                ' stays False.
                If Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position < DataSet_Cust461.Tables(0).Rows.Count - 1 Then
                    Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position() = Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position + 1
                    bCODE = True
                End If
            End If

            ' Only a real move starts the transaction check, reloads the record and renumbers. At
            ' either end of the list, the only effect is restoring the cursor.
            If bCODE Then
                'start form level transaction 
                Call Check_Transaction_Retain()
                Call Display_Record(CLng(txtClientID.Text))
                Call wmSetFormCaptionCount()
                ' This advances the shown number by one, for example 4 of 10 becomes 5 of 10.
                Results_Numbering(1)
            End If

            Exit Sub
        Catch ex As Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    Public Sub cmdNAV_Previous_Click()
        Dim bCODE As Boolean
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            'maintain variable to indicate tree should be updated
            If bUPDATE_TREE Then
                'save tree check boxes prior to navigation trigger
                Call Save_Categories()
            End If

            'unbind screen to verify on Rollback Click where functions don't upset controls
            Call ClearCustomerBindings()

            bCODE = False
            If Not Me.BindingContext(DataSet_Cust461, "tbClientInfo").Count = 0 AndAlso Not Me.BindingContext(DataSet_Cust461, "tbClientInfo") Is Nothing Then
                ' On the first row nothing moves, so the counter cannot go below 1 through this
                ' button.
                If Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position > 0 Then
                    Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position() _
                        = Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position - 1
                    bCODE = True
                End If
            End If

            If bCODE Then
                'start form level transaction 
                Call Check_Transaction_Retain()
                Call Display_Record(CLng(txtClientID.Text))
                Call wmSetFormCaptionCount()
                ' This steps the shown number back by one, for example 5 of 10 becomes 4 of 10.
                Results_Numbering(-1)
            End If

            Exit Sub
        Catch ex As Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub wmSetFormCaptionCount()
        Dim oTAB As Crownwood.DotNetMagic.Controls.TabControl
        Dim iCustomerPageNumber As Integer
        Dim Me_Caption As String
        Dim strCust_Name As String
        Try
            If globalClass.frm_Main.TabbedGroups1.ActiveLeaf Is Nothing Then
                frmMain.nActiveCustChild = 0
                frmMain.childCounter = 0

            Else
                oTAB = (globalClass.frm_Main.TabbedGroups1.ActiveLeaf.GroupControl)

                If oTAB.SelectedIndex >= 0 Then
                    iCustomerPageNumber = oTAB.SelectedIndex
                    ' The tab page Tag holds the child number of the customer form. When no index
                    ' is selected, SelectedTab.Tag is used instead.
                    frmMain.nActiveCustChild = CInt(globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(iCustomerPageNumber).Tag)
                Else
                    frmMain.nActiveCustChild = CInt(oTAB.SelectedTab.Tag)
                End If
            End If

            If oTAB.SelectedIndex >= 0 Then
                iCustomerPageNumber = oTAB.SelectedIndex()
                Me_Caption = " Customer - " & Trim(txtClientName.Text) & " "
                strCust_Name = txtClientName.Text

                ' A blank name falls back to the page position counted from 1. For example, tab
                ' index 2 gives " Customer - 3 ".
                If Len(Trim(strCust_Name)) > 0 Then
                    globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(iCustomerPageNumber).Title = Me_Caption
                Else
                    Me_Caption = " Customer - " & CStr(iCustomerPageNumber + 1) & " "
                    globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(iCustomerPageNumber).Title = Me_Caption
                End If

                ' The status bar mirrors the tab title.
                globalClass.frm_Main.StatusBar1.Panels(0).Text = globalClass.frm_Main.TabbedGroups1.ActiveLeaf.TabPages(iCustomerPageNumber).Title
            Else
                'ensure status text is set to blank so it does not impede processing
                globalClass.frm_Main.StatusBar1.Panels(0).Text = ""
            End If

            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            If Not oTAB Is Nothing Then
                'dispose info
                oTAB = Nothing
            End If
        End Try

    End Sub

    ' Also runs when the window gets the focus again (the main window focuses the window it
    ' brings back), as the inventory window's Form_GotFocus does.
    Private Sub wmClientDataset_Tables_CollectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Dim aDetails() As String
        Dim nLenResult As Integer

        Try
            'ensure navigation custom procedues are not run concurrently
            '*****************************************************
            If DS_tmpCUST Is Nothing Then
                'do nothing for first time through
            Else
                'reset again if alrealdy set once
                DS_tmpCUST.Clear()
            End If
            ' Each change replaces DS_tmpCUST with a fresh copy of the structure and data of
            ' DataSet_Cust461. The earlier copy is emptied first.
            DS_tmpCUST = DataSet_Cust461.Copy
            '*****************************************************

            aDetails = Split(txtResults1.Text.ToString, ",")

            ' txtResults1 holds "current,total" as written by Results_Numbering, for example
            ' "3,12". Empty text splits to a single empty element, so the counters keep their
            ' values. Text with no comma makes aDetails(1) fail, which skips the menu and date
            ' steps but still runs Finally.
            nLenResult = Len(aDetails(0))

            'get # of records retrieved to show on navigation bar and label on page
            '****************'
            If nLenResult > 0 Then
                nCustRecords_Current = CDbl(aDetails(0))
                nCustRecords_Total = CDbl(aDetails(1))
            End If

            ' Menu items are addressed by position. Reordering the main menu changes which
            ' commands are enabled or disabled here and in wmToolbar_Refresh.
            With globalClass.frm_Main.Menu

                .MenuItems(0).MenuItems(0).Enabled = True
                .MenuItems(0).MenuItems(3).Enabled = True
                .MenuItems(0).MenuItems(5).Enabled = True

                .MenuItems(1).MenuItems(0).Enabled = False
                .MenuItems(1).MenuItems(3).Enabled = False
                .MenuItems(1).MenuItems(5).Enabled = False

                .MenuItems(1).MenuItems(7).Enabled = False
            End With

            'format last contact date for display
            Try
                If Not txtLastContactDate.Text Is Nothing Then
                    If Len(txtLastContactDate.Text) > 0 Then
                        txtLastContactDate.Text = FormatDateTime(CDate(txtLastContactDate.Text), DateFormat.ShortDate)
                    Else
                        txtLastContactDate.Text = ""
                    End If
                Else
                    txtLastContactDate.Text = ""
                End If
            Catch exDate As System.Exception
                txtLastContactDate.Text = ""
            End Try

            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            'ensure that calling procedure is from user actions and is not system driven
            '*******************************************************************************
            If bLOAD Then
                'now we set the new caption for the sheet
                Call wmSetFormCaptionCount()
            End If
            '*******************************************************************************

            _sSEL_Value_CustGrouping = CStr(C1cboCustGrouping.SelectedValue)
            _sSEL_Value_CustCompany = CStr(cboCompany.SelectedValue)

        End Try

    End Sub

    Private Sub wmToolbar_Refresh()

        Dim oMenu As System.Windows.Forms.Menu

        Try
            ' This disables the same three items that wmClientDataset_Tables_CollectionChanged
            ' enables. When the form has no parent form, the failure is swallowed.
            oMenu = Me.ParentForm.Menu
            oMenu.MenuItems(0).MenuItems(0).Enabled = False
            oMenu.MenuItems(0).MenuItems(3).Enabled = False
            oMenu.MenuItems(0).MenuItems(5).Enabled = False

            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            oMenu = Nothing
        End Try

    End Sub

#Region "Event Handles Tree_View"
    ''' <summary>
    ''' Setting Checked in code raises AfterCheck again, so bPROCESS_TREE_CLICKS is turned off here
    ''' and those nested events are ignored by treeCustomer_AfterCheck. For the same reason only one
    ''' level is handled: a parent sets its direct children, and grandchildren are not visited.
    ''' </summary>
    Private Sub ProcessCheckChildNodes(ByVal oNode As System.Windows.Forms.TreeNode)
        Dim bChecked As Boolean
        Dim i As Integer

        'stop processing of tree clicks while nodes are being changed
        bPROCESS_TREE_CLICKS = False
        bChecked = False

        Try
            ' A child node checks its parent when any node at its level, itself included, is
            ' checked, and unchecks the parent only when none are. A parent node pushes its own
            ' state down to every direct child.
            If Not oNode.Parent Is Nothing Then
                'child node - check parent if any sibling is checked
                For i = 0 To oNode.Parent.Nodes.Count - 1
                    If oNode.Parent.Nodes(i).Checked Then
                        bChecked = True
                        Exit For
                    End If
                Next i

                If bChecked Then
                    oNode.Parent.Checked = True
                Else
                    oNode.Parent.Checked = False
                End If
            ElseIf oNode.Checked Then
                'parent node checked - check all child nodes
                For i = 0 To oNode.Nodes.Count - 1
                    oNode.Nodes(i).Checked = True
                Next i
            Else
                'parent node unchecked - uncheck all child nodes
                For i = 0 To oNode.Nodes.Count - 1
                    oNode.Nodes(i).Checked = False
                Next i
            End If

            bPROCESS_TREE_CLICKS = True
        Catch ex As System.Exception
            bPROCESS_TREE_CLICKS = False
        End Try

    End Sub

    Private Sub treeCustomer_AfterCheck( _
        ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
         Handles treeCustomer.AfterCheck
        Try

            ' Nested AfterCheck events raised by ProcessCheckChildNodes arrive while this flag is
            ' off and are skipped. bUPDATE_TREE makes the next navigation save the checkboxes
            ' before it moves.
            If bPROCESS_TREE_CLICKS Then

                'maintain variable to indicate tree should be updated
                bUPDATE_TREE = True

                'set the beginupdate method so that it stops processing while updated items in the treeview
                treeCustomer.BeginUpdate()

                'if checked, then change 2nd level parent item
                Call ProcessCheckChildNodes(e.Node)

                'set the beginupdate method so that it STARTS processing while updated items in the treeview
                treeCustomer.EndUpdate()
            End If

            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            'turn on dataset save option
            If bLOAD Then
                ' This runs for every AfterCheck while bLOAD is set, including the nested ones
                ' that are otherwise skipped.
                dataSetHasChangesCust = True
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' The total is recounted from Tables(0) on every call. With an empty sFirstLast_Next the
    ''' current number moves by nNextVal, "Last" (any case) jumps to the total, and any other text
    ''' resets it to 1. Example: 12 rows, current 3, nNextVal 1 gives "Results: 4 of 12" and
    ''' txtResults1 "4,12".
    ''' </summary>
    Public Sub Results_Numbering(ByVal nNextVal As Integer, Optional ByVal sFirstLast_Next As String = "")

        Try
            'reset total # of records for statistics field
            '---------------------------------------------
            With Me
                .nCustRecords_Total = DataSet_Cust461.Tables(0).Rows.Count
            End With

            ' When the table is empty and the preference is "1", the total shows as 1 rather than
            ' 0.
            If nCustRecords_Total = 0 And globalClass.gCUSTSCREEN_PREF = "1" Then
                nCustRecords_Total += 1
            End If

            ' The current number is not bounded here. The shown callers pass +1 or -1 only after
            ' the position has actually moved.
            If Len(sFirstLast_Next) = 0 Then
                nCustRecords_Current = nCustRecords_Current + nNextVal
            Else
                If UCase(sFirstLast_Next) = "LAST" Then
                    nCustRecords_Current = nCustRecords_Total
                Else
                    nCustRecords_Current = 1
                End If
            End If
            'reset current row # for statistics field
            '-----------------------------------------
            Me.txtResults.Text = "Results: " & CStr(nCustRecords_Current) & " of " & CStr(nCustRecords_Total)

            Me.txtResults1.Text = Me.nCustRecords_Current.ToString & "," & Me.nCustRecords_Total.ToString

        Catch ex As System.Exception
            'do nothing on the error
        End Try

    End Sub

    Private Sub lstHistory_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstHistory.ColumnClick

        ' Determine if clicked column is already the column that is 
        ' being sorted. 
        Try
            ' Clicking the sorted column again reverses its order, while a new column always
            ' starts ascending.
            If (e.Column = lvwColumnSorter.SortColumn) Then
                ' Reverse the current sort direction for this column. 
                If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
                Else
                    lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to 
                ' ascending. 
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options. 
            lstHistory.Sort()

            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        End Try

    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        ' The mode is held globally so the shared add routine can tell ADD from UPDATE.
        globalClass.bADD_WANTED = "ADD"
        Call subAddWanted()
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        Dim sSQL As String
        Dim bResult As Boolean
        Dim nWantCode As Long
        Dim sInv_Desc As String
        Dim objLVitem As System.Windows.Forms.ListViewItem


        ' The mode is set to "DELETE" even when nothing is selected.
        globalClass.bADD_WANTED = "DELETE"

        'delete selected item from the LV and mark row as inactive in tbClientWanted SQL Table
        'If selected then trigger SQL command
        '============================================================================
        Dim iItemsSelected1 As System.Windows.Forms.ListView.SelectedListViewItemCollection = Me.ListView1.SelectedItems
        Dim iItemsSelected_Index1 As System.Windows.Forms.ListView.SelectedIndexCollection = Me.ListView1.SelectedIndices

        If iItemsSelected1.Count > 0 Then
            Dim nRow As Integer = iItemsSelected_Index1(0)  'retrieve index value of first row selected

            objLVitem = iItemsSelected1(0)
            sInv_Desc = iItemsSelected1(0).Text
            ' The fifth column holds the numeric wanted-item id (as the update reads it). It is
            ' converted with CInt before it is placed in the SQL text.
            nWantCode = CInt(iItemsSelected1(0).SubItems(4).Text)

            ' The row is marked inactive, not deleted. The list item is removed only when the
            ' command reports success.
            sSQL = "UPDATE tbClientWanted SET sActive=0 WHERE id = " & CStr(CInt(nWantCode))

            'execute sql command
            bResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

            If bResult Then
                'SUCCESS - removed from list view and mark data as inactive
                ListView1.Items.Remove(objLVitem)
            Else
                'FAILURE - issue with marking as inactive
                MessageBox.Show("Error deleting Wanted Inventory item in database for this customer.  " _
                                & "Please try again.", _
                                "Deleting Wanted Inventory item", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Dim bResult1 As System.Windows.Forms.DialogResult = _
            MessageBox.Show("Please select Wanted Inventory item from the list view.", _
            "Wanted Inventory - Delete", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        Exit Sub

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Call Update_Wanted_Inventory_Item_Clicked()
    End Sub
    Private Sub Update_Wanted_Inventory_Item_Clicked()
        'retrieve selected row in row collection and store in global variable
        'then redirect user into Inventory Tab to automate that pages code.
        Try
            globalClass.bADD_WANTED = "UPDATE"

            'If selected then trigger update of wanted item
            '============================================================================
            Dim iItemsSelected1 As System.Windows.Forms.ListView.SelectedListViewItemCollection = Me.ListView1.SelectedItems
            Dim iItemsSelected_Index1 As System.Windows.Forms.ListView.SelectedIndexCollection = Me.ListView1.SelectedIndices

            If iItemsSelected1.Count > 0 Then
                Dim nRow As Integer = iItemsSelected_Index1(0)  'retrieve index value of first row selected

                Dim sWantedId As String = iItemsSelected1(0).Text   'grab value from first column of LV
                ' This overwrites the first-column value, so only the fifth column reaches
                ' sINV_WANTED.
                sWantedId = iItemsSelected1(0).SubItems(4).Text     'grab value from 5th column of LV

                globalClass.sINV_WANTED = sWantedId
                ' Only the first selected row is used, and its index is stored as text.
                globalClass.sINV_WANTED_SELINDEX = CStr(nRow)

                Call subAddWanted()

                ' Leaving here means the prompt below appears only when nothing is selected.
                Exit Sub
            End If

            MessageBox.Show("Please select Wanted Inventory item from the list view.", _
                "Wanted Inventory - Update", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub pictListInventory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictListInventory.Click
        Dim bResult As Boolean

        bResult = False
        'retrieve selected row in row collection and store in global variable
        If Len(lstOwnedInventory.Text) > 0 Then
            Dim nValStart As Integer
            Dim sInv_ID As String

            sInv_ID = lstOwnedInventory.Text  'grab value from first column of LV
            ' The list text is expected as "id - description", and the id is the trimmed text
            ' before the first hyphen. For example, "1042 - Oak table" gives "1042". The text must
            ' contain a hyphen, because nValStart 0 would give Mid a length of -1.
            nValStart = InStr(sInv_ID, "-", CompareMethod.Text)
            sInv_ID = Trim(Mid(sInv_ID, 1, nValStart - 1))

            'now redirect to inventory screen

            Try

                ' These shared values are set before the inventory form is opened or reused, so
                ' that form can read them on activation.
                globalClass.bINV_MODE = "LISTED"  'indicator routine that conversion/modification to screen is comming from Customer Screen Listed Items
                globalClass.sINV_LISTED = sInv_ID

                Dim frmViewWantedInv As frmInventory

                ' An existing inventory child is reused when one is active. The collection is
                ' keyed by the child number as a string.
                If frmMain.nActiveInvChild = 0 Then
                    frmViewWantedInv = CType(globalClass.frm_Main.OpenChildForm("Inventory", "OPEN", "", ""), frmInventory)
                Else
                    frmViewWantedInv = frmMain.InvWinCollection.Item(frmMain.nActiveInvChild.ToString)
                End If
                globalClass.frm_Main.ShowChildForm("frmInventory", True)

                Call frmMain.SetInputBoxFocus()
                frmViewWantedInv.BringToFront()

                bResult = True

                If Not frmViewWantedInv Is Nothing Then
                    ' This clears only the local reference; the inventory form stays open.
                    frmViewWantedInv = Nothing
                End If
                Exit Sub
            Catch ex As Exception
                MessageBox.Show("Error retrieving inventory item # from the listed section.  Please contact your system administrator.", _
                    "Customer - retrieve wanted inventory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                If bResult = False Then
                    'left here as placeholder
                End If
            End Try
        Else
            MessageBox.Show("Please select an inventory item in order to view.", _
                "Listed Inventory for Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub cmdReport2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim saved As Cursor
        Dim _rptPvw As New frmReportPreview
        saved = System.Windows.Forms.Cursor.Current

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' sReportName is shared across the type, so it is set before the dialog and blanked
            ' after it closes. Otherwise a later preview would pick up this report.
            frmReportPreview.sReportName = "C1REPORT2"
            _rptPvw.ShowDialog()
            frmReportPreview.sReportName = ""

            If Not _rptPvw Is Nothing Then
                _rptPvw = Nothing
            End If
            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            ' The cursor saved on entry is restored here, not forced back to Default.
            System.Windows.Forms.Cursor.Current = saved
        End Try
    End Sub
    Private Function wmFillDataSet_CustomerDetails(ByRef nCustID As Long) As Boolean
    End Function
    Private Sub cmdReport3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictHistoryView.Click
        Call Run_Report3()
    End Sub
    Private Sub Run_Report3()
        Dim _rptPvw As New frmReportPreview

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            frmReportPreview.sReportName = "C1REPORT3"
            ' The customer name is passed through a shared field as well, and is cleared after the
            ' dialog.
            frmReportPreview.sCustViewHistory = txtClientName.Text.ToString
            _rptPvw.ShowDialog()
            frmReportPreview.sReportName = ""
            frmReportPreview.sCustViewHistory = ""

            If Not _rptPvw Is Nothing Then
                _rptPvw = Nothing
            End If
            Exit Sub
        Catch ex As System.Exception
            Exit Sub
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub PictureBox_MsgNote1_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictHistoryAdd.Click
        Call History_Clear()
    End Sub

    Private Sub History_Clear()
        Dim bDeleteResult As Boolean
        Dim nClientID As Long
        Dim sSQL As String = ""

        bDeleteResult = False

        'move data to archive table
        '------------------------------------
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' An empty sClientId is stored back as "0" and treated as no customer. A non-numeric
            ' value makes CLng fail, and the Catch below shows the message instead.
            Select Case Len(globalClass.sClientId)
                Case 0
                    globalClass.sClientId = "0"
                    nClientID = 0
                Case Else
                    nClientID = CLng(globalClass.sClientId)
            End Select


            If nClientID > 0 Then
                ' The rows are copied before they are deleted, and the DELETE runs only when the
                ' INSERT reports success, so history is not removed unless it has first been
                ' archived. SELECT * needs tbClientHistory_Archive to have the same columns in the
                ' same order as tbClientHistory.
                sSQL = "INSERT INTO tbClientHistory_Archive " _
                    & "SELECT * FROM tbClientHistory WHERE client_id = " _
                    & nClientID.ToString

                bDeleteResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

                If bDeleteResult Then
                    'remove archived activity from the history table
                    sSQL = "DELETE FROM tbClientHistory WHERE client_id = " & nClientID.ToString

                    bDeleteResult = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)

                    MessageBox.Show("Success!  Archived customer's activity data." _
                                    & vbCrLf & vbCrLf _
                                    & "If the data is not cleared, please try closing and re-opening Customer record.", _
                        "Customer - View History", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' The record is reloaded so the history list reflects the archive.
                    Call Display_Record(nClientID)
                End If

            Else
                ' This is reached when no customer id is held.
                MessageBox.Show("Problem archiving customer's activity data {1}." _
                                    & vbCrLf & vbCrLf _
                                    & "Any questions, please contact your system administrator.", _
                            "Customer - View History", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception

            MessageBox.Show("Problem archiving customer's activity data - " _
                & ex.Message.ToString _
                & vbCrLf & vbCrLf _
                & "Any questions, please contact your system administrator.", _
                "Customer - View History", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End Try

    End Sub
    Private Sub pnlContact_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub label_Website_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label_Website.Click
        Dim oBrowser As frmWebBrowser
        Dim sWebStart As String

        If Len(txtWebsite.Text.ToString) > 0 Then
            sWebStart = Trim(txtWebsite.Text.ToString)
        Else
            sWebStart = ""
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try

            ' The start address is shared and set before the browser is opened or reused. An empty
            ' website still opens the browser with an empty start address.
            frmWebBrowser.sWebStart = sWebStart

            ' An existing browser child is reused when one is active, keyed by its number as a
            ' string.
            If frmMain.nActiveBrowserChild = 0 Then
                oBrowser = CType(globalClass.frm_Main.OpenChildForm("WEB BROWSER", "OPEN BROWSER", "", ""), frmWebBrowser)
            Else
                oBrowser = frmMain.BrowserWinCollection.Item(frmMain.nActiveBrowserChild.ToString)
            End If

            globalClass.frm_Main.ShowChildForm("frmBrowser", True)

            Call frmMain.SetInputBoxFocus()
            oBrowser.BringToFront()

        Catch ex As Exception
            MessageBox.Show("Error trying to open Web Browser from Customer web address link.  Please contact your system administrator.", _
                "Customer - open web browser", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            oBrowser = Nothing
        End Try


    End Sub

    Private Sub txtAddress1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress1.Enter
        txtAddress1.SelectAll()
    End Sub
    Private Sub txtAddress2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress2.Enter
        txtAddress2.SelectAll()
    End Sub
    Private Sub txtCity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCity.Enter
        txtCity.SelectAll()
    End Sub
    Private Sub txtCountry_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountry.Enter
        txtCountry.SelectAll()
    End Sub
    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNotes.TextChanged
        ' The record is marked as changed only while bLOAD is set, as in the tree handler.
        If Me.bLOAD Then
            'trigger save process
            dataSetHasChangesCust = True
        End If
    End Sub
End Class
