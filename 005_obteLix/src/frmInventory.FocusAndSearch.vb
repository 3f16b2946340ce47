Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ' A window in its tab page gets no GotFocus as it first opens (its own field takes the focus
    ' while it loads), so this also runs when it is first shown.
    Private Sub Form_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus, MyBase.Shown
        Dim sArray() As String
        Try
            If Not (DS_tmpINV Is Nothing) Then
                DS_tmpINV.Clear()
            End If
            With Me
                ' Any earlier snapshot was cleared above, and a fresh copy of the bound inventory
                ' dataset is taken each time the window gains focus or is shown.
                .DS_tmpINV = Data_tbInventory11.Copy
                ' The owner and sold-to globals and the four tab flags are reset to empty and
                ' False on every activation.
                gOwner = ""
                gOwnerId = ""
                gOwnerSoldTo = ""
                gOwnerSoldToId = ""

                bTABBOM_CLICK = False
                bTABUSERDEFINED_CLICK = False
                bTABPICTURES_CLICK = False
                bTABCOSTS_CLICK = False
            End With

            Me.pictureInvFilePath.Text = globalClass.gIMAGE_DEFAULT_PATH

            ' A first picture is selected only when the list has items. An error from that
            ' selection is ignored, and the Finally below still loads the picture if none is
            ' shown.
            If Me.pictureInvList.Items.Count > 0 Then
                Try
                    Me.pictureInvList.SelectedIndex = 0
                Catch ex As Exception

                Finally
                    If Me.pictureInventory.Image Is Nothing Then
                        ' This runs only when the selection left no image in the picture box.
                        Call sbGetInvPicture(False)
                    End If
                End Try
            End If

            'Record counter
            sArray = Split(Me.txtResults1.Text.ToString, ",")
            ' Split reads txtResults1 as "current,total", so "3,20" sets the current record to 3
            ' and the total to 20. Empty text gives one empty element and is skipped. Text with no
            ' comma, or a part that is not a number, throws. The outer Catch then skips the rest
            ' of the Try, including the menu updates below, but the Finally still runs.
            If Len(sArray(0)) > 0 Then
                With Me
                    .nINVRecords_Current = CDbl(sArray(0))
                    .nINVRecords_Total = CDbl(sArray(1))
                End With
            End If

            Dim sInvId As String
            ' The current item id is published to globalClass so other forms can read it.
            sInvId = Me.txtInvId.Text.ToString
            globalClass.sInvId = sInvId
            Dim bMode As String
            Dim user_menu As Menu
            ' The main form's menus are reached by position, so reordering those menus changes
            ' which items these lines affect.
            user_menu = globalClass.frm_Main.Menu
            With user_menu
                'Main
                .MenuItems(0).MenuItems(0).Enabled = False
                .MenuItems(0).MenuItems(3).Enabled = False
                .MenuItems(0).MenuItems(5).Enabled = False

                With .MenuItems(1).MenuItems
                    .Item(0).Enabled = True
                End With
                ' These four positions in the second top menu are the same ones that
                ' user_DisableFileMenuItems turns off.
                .MenuItems(1).MenuItems(3).Enabled = True
                .MenuItems(1).MenuItems(5).Enabled = True
                .MenuItems(1).MenuItems(7).Enabled = True

                bMode = globalClass.bINV_MODE
                ' Only "LISTED" mode acts here: criterion 0 runs the id-list search with the ids
                ' held in globalClass.sINV_LISTED.
                Select Case bMode
                    Case "LISTED"
                        Call Inventory_Search_Procedure(0, globalClass.sINV_LISTED)
                End Select

            End With
        Catch ex As Exception

        Finally
            With cboCategory
                .Select()
            End With
            ' While bLOAD is still set, the HTML originals and the control load are skipped.
            ' Inventory_Search_Procedure clears bLOAD in its Finally, so later activations run
            ' this block.
            If bLOAD = False Then
                If Not Me.Html_InvSpecs.InnerHtml Is Nothing Then
                    Try
                        gHTML_SPECS_ORIG = Me.Html_InvSpecs.InnerHtml.ToString
                    Catch ex As Exception
                        gHTML_SPECS_ORIG = ""
                    End Try
                End If
                If Not Me.HtmlEditorControl_InvDetail Is Nothing Then
                    Try
                        gHTML_DETAIL_ORIG = Me.HtmlEditorControl_InvDetail.InnerHtml.ToString
                    Catch ex As Exception
                        gHTML_DETAIL_ORIG = ""
                    End Try
                End If

                Call subDataLoadControls()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This turns off four items in the MDI parent's second menu. Any error is swallowed, including
    ''' the one thrown when the form has no MdiParent.
    ''' </summary>
    Private Sub user_DisableFileMenuItems()
        Try
            With Me.MdiParent.Menu
                .MenuItems(1).MenuItems(0).Enabled = False
                .MenuItems(1).MenuItems(3).Enabled = False
                .MenuItems(1).MenuItems(5).Enabled = False
                .MenuItems(1).MenuItems(7).Enabled = False
            End With
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' nCriteria picks the search: 0 is a comma list of ids, 1 description, 2 manufacturer, 3
    ''' model, 5 item_num, and any other value appends SearchText as a raw condition. The current
    ''' record is saved first, then the dataset is cleared, refilled, rebound, and the screen is
    ''' restored in the Finally.
    ''' </summary>
    Public Sub Inventory_Search_Procedure(ByVal nCriteria As Integer, ByVal SearchText As String)
        Dim frmLoading As frmStatus
        Try
            Dim sNewMessage As String
            Dim sMsg, sMsgTitle As String
            'Set the Wait cursor
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            'Load the form
            frmLoading = New frmStatus
            With frmLoading
                sNewMessage = "Loading Inventory-Price Book Data." & vbCrLf & _
                              "Please wait..."
                .ShowMessage(sNewMessage, False)
            End With
            frmLoading.BringToFront()
            dataInvHasChanges = False
            sMsgTitle = "Inventory - Search"

            'Hide the string form
            Try
                Call Unload_StringFind_Form()
            Catch ex As Exception
            End Try

            Dim bSaving As Boolean = False
            ' bSaving separates the two failures. If reading the current id throws, bSaving is
            ' still False and the search goes on. If subDataSave throws, the error is shown and
            ' Exit Sub leaves, but the Finally still closes the status form and resets the cursor.
            Try
                globalClass.sInvId = CStr(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current)
                bSaving = True
                Call subDataSave(True)
            Catch ex As Exception
                If bSaving Then
                    System.Windows.Forms.MessageBox.Show(ex.Message, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End Try

            ' The dataset is cleared so the fill replaces the rows instead of adding to the
            ' previous results.
            Data_tbInventory11.Clear()
            gOwner = ""
            gOwnerId = ""
            gOwnerSoldTo = ""
            gOwnerSoldToId = ""

            Select Case nCriteria

                Case 0
                    'New item num
                    ' Each number of the typed list goes in as a parameter.
                    Dim arrIds() As String = Split(SearchText, ",")
                    ' Old parameters are removed so one left from an earlier id search cannot
                    ' shift the placeholders.
                    Me.AdsDataAdapter1.SelectCommand.Parameters.Clear()
                    For Each sId As String In arrIds
                        ' Parameters are named from the running count, so "12, 15" adds p1 = "12"
                        ' and p2 = "15", each trimmed.
                        Me.AdsDataAdapter1.SelectCommand.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p" & (Me.AdsDataAdapter1.SelectCommand.Parameters.Count + 1), Trim(sId)))
                    Next
                    ' With a comma the query uses one ? per id, so "12,15" gives "id IN (?,?)". A
                    ' single id uses "id = (?)".
                    If InStr(SearchText, ",", CompareMethod.Text) > 0 Then
                        With Me.AdsDataAdapter1.SelectCommand
                            .CommandText = sSQLInv_ORIG & " AND id IN (" & String.Join(",", Enumerable.Repeat("?", arrIds.Length)) & ") " & sORDER_BY
                        End With
                    Else
                        With Me.AdsDataAdapter1.SelectCommand
                            .CommandText = sSQLInv_ORIG & " AND id = (?) " & sORDER_BY
                        End With
                    End If
                    Try
                        ' The message shows only when Fill throws, because a query that matches
                        ' nothing returns no rows without an error. After the message the full
                        ' unfiltered list is loaded. If that second fill also throws, the outer
                        ' Catch takes it.
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search for 'New Item #: " & SearchText & "' did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try

                Case 1
                    'Description
                    With Me.AdsDataAdapter1.SelectCommand
                        ' Doubling quotes keeps the LIKE literal intact, so O'Brien is sent as
                        ' O''Brien. The % on both sides matches the text anywhere in the field.
                        .CommandText = sSQLInv_ORIG & " AND [description] LIKE '%" & Replace(SearchText, "'", "''") & "%' " & sORDER_BY
                    End With
                    Try
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search for 'Description: " & SearchText & "' did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try

                Case 2
                    'Manufacturer
                    With Me.AdsDataAdapter1.SelectCommand
                        .CommandText = sSQLInv_ORIG & " AND manufacturer LIKE '%" & Replace(SearchText, "'", "''") & "%' " & sORDER_BY
                    End With
                    Try
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search for 'Manufacturer: " & SearchText & "' did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try

                Case 3
                    'Model
                    With Me.AdsDataAdapter1.SelectCommand
                        .CommandText = sSQLInv_ORIG & " AND model LIKE '%" & Replace(SearchText, "'", "''") & "%' " & sORDER_BY
                    End With
                    Try
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search for 'Model: " & SearchText & "' did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try

                Case 5
                    'Item num
                    With Me.AdsDataAdapter1.SelectCommand
                        ' Unlike the LIKE searches, the ref item number must match exactly.
                        .CommandText = sSQLInv_ORIG & " AND item_num = ('" & Replace(SearchText, "'", "''") & "') " & sORDER_BY
                    End With
                    Try
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search for 'Ref Item#: " & SearchText & "' did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try

                Case Else
                    Try
                        ' With empty SearchText the CommandText is not changed, so the previous
                        ' search's query runs again. A non-empty condition is added without
                        ' sORDER_BY.
                        If Len(SearchText) > 0 Then
                            Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & " AND " & SearchText.ToString
                        End If
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    Catch ex As Exception
                        sMsg = "The search did not return any results."
                        System.Windows.Forms.MessageBox.Show(sMsg, sMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLInv_ORIG & sORDER_BY
                        Me.AdsDataAdapter1.Fill(Data_tbInventory11, "tbInventory")
                    End Try
            End Select

            ' The snapshot is cleared in every case but refilled only when rows were found, so an
            ' empty result leaves it empty.
            If Not Me.DS_tmpINV Is Nothing Then
                Me.DS_tmpINV.Clear()
            End If

            With Me
                ' With rows, a new snapshot is taken and bindings, pictures, owner and picture
                ' info are loaded. With none, the bindings are cleared instead.
                If (.Data_tbInventory11.Tables(0).Rows.Count > 0) Then
                    .DS_tmpINV = .Data_tbInventory11.Copy
                    Call subDataBindings()
                    Call LoadInventoryPictures()
                    Call subDataLoadOwnerInfo()
                    Call subDataLoadPictureInfo()
                Else
                    Call subBindingClear()
                End If

                Call subFormControlChanged(False)
                ' The changed state is reset to False before moving to the first record, which the
                ' fields below are copied from.
                Call subRecordNavigate(1, "First")

                If Not Me.txtItemNum.Text Is Nothing Then
                    Me.txtItemNum.Text = Me.txtInvId.Text
                Else
                    Me.txtItemNum.Text = ""
                End If
                If Not Me.txtOldItemNum.Text Is Nothing Then
                    Me.txtOldItemNum.Text = Me.txtId_Old.Text
                Else
                    Me.txtOldItemNum.Text = ""
                End If
                If Not Me.txtDetail.Text Is Nothing Then
                    Me.HtmlEditorControl_InvDetail.InnerHtml = Me.txtDetail.Text
                Else
                    Me.HtmlEditorControl_InvDetail.InnerHtml = ""
                End If
                If Not Me.txtInvLastUpdated.Text Is Nothing Then
                    With Me.txtInvLastUpdated
                        ' An empty last-updated box is filled with today's date in short format.
                        If Len(.Text) = 0 Then
                            .Text = FormatDateTime(Now, DateFormat.ShortDate)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        Finally
            ' Closing happens here so the status window also goes away after Exit Sub or an error.
            If Not (frmLoading Is Nothing) Then
                frmLoading.Close()
                frmLoading = Nothing
            End If

            Me.panel_Cover_Inv.Visible = False

            Call subDataLoadControls()

            ' Clearing bLOAD lets Form_GotFocus capture the HTML originals and load the controls
            ' on later activations.
            If bLOAD Then
                bLOAD = False
            End If

            ' This reverses the load setup by enabling the tabs and putting the cover panel behind
            ' them.
            Me.tabInvMain2.Enabled = True
            Me.panel_Cover_Inv.Visible = False
            Me.panel_Cover_Inv.SendToBack()
            ' pDataOnForm is called only when txtInvId still has no data binding after the steps
            ' above.
            If Me.txtInvId.DataBindings.Count = 0 Then
                Call pDataOnForm()
            End If

            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the box replaces the description at the picture list's selected index with the typed
    ''' text, which keeps the two lists aligned by index. Clearing bINV_MODE stops a later
    ''' activation from re-running the "LISTED" search.
    ''' </summary>
    Private Sub pictureInvDescription_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictureInvDescription.Leave
        Try
            'Pictures
            globalClass.bPICTURE_CHANGES = True

            globalClass.bINV_MODE = ""

            Dim nIndex As Integer
            nIndex = Me.pictureInvList.SelectedIndex
            If nIndex >= 0 Then
                Me.pictureInvDescription.Items.RemoveAt(nIndex)
                Me.pictureInvDescription.Items.Insert(nIndex, Me.pictureInvDescription.Text)
            Else
                ' This branch runs only when the index is negative, so it copies that negative
                ' index and clears the description selection.
                Me.pictureInvDescription.SelectedIndex = Me.pictureInvList.SelectedIndex
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictureInvDescription_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictureInvDescription.TextChanged
        'Need to assign the value of the Item's description to gPICTURE_SELECTED_TEXT
        gPICTURE_SELECTED_TEXT = Me.pictureInvDescription.Text
    End Sub

    Private Sub subFormControlEnable(ByVal ctlTab As Control, ByVal bEnable As Boolean)
        Try
            Dim nIndex As Integer
            Dim nCount As Integer

            ' The loop runs over tabInvMain2.Controls but matches against TabPages at the same
            ' index, because a TabControl's child controls are its tab pages. Names are compared
            ' without case, so "tabCosts" matches "TABCOSTS". Any error is swallowed.
            nCount = Me.tabInvMain2.Controls.Count
            For nIndex = 0 To nCount - 1
                If UCase(Me.tabInvMain2.TabPages(nIndex).Name) = UCase(ctlTab.Name) Then
                    Me.tabInvMain2.Controls(nIndex).Enabled = bEnable
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

End Class
