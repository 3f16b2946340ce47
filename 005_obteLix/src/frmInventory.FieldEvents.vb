' Reacts to user input on the inventory form in three ways: it runs filtered searches, keeps
' companion text boxes and HTML editors in step with other controls, and flags the record as
' edited. Each user-defined field search builds a LIKE clause on its matching column from the
' box's text, doubling single quotes, and passes it with the code 99 to
' Inventory_Search_Procedure. Combo and text handlers copy values into companion boxes and set the
' shared dataInvHasChanges flag, but only while bLOAD is False. Close_Current_TabPage works on the
' main window's active tab group, dropping an entry from InvWinCollection before it removes and
' disposes the selected page. Most handlers swallow exceptions, so a failing step ends the handler
' without any message.
Imports System.Data.SqlClient
Imports System.Exception
Imports Microsoft.ConsultingServices.HtmlEditor
Imports Advantage.Data.Provider
Imports obteLix.clsUtilities


Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets Enter in the sixteenth-but-one box trigger the same search as clicking pictUD15, so
    ''' both entry points produce an identical filter on the ud15 column.
    ''' </summary>
    Private Sub txtInvDefined15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined15.KeyDown
        Try
            ' Only Enter (KeyValue 13) starts a search, so ordinary typing just edits the box and
            ' raises the TextChanged handler that marks the record dirty.
            If e.KeyValue = Keys.Enter Then
                ' Both guards are needed: Nothing is checked first so Len is never asked about a
                ' missing value, and a length of 0 skips the search so a blank box never sends a
                ' bare '%%' pattern.
                If Not txtInvDefined15.Text Is Nothing Then
                    If Len(txtInvDefined15.Text.ToString) > 0 Then
                        ' Single quotes are doubled so the text stays inside the quoted literal;
                        ' typing it's yields the clause " ud15 LIKE '%it''s%'", a substring match
                        ' anywhere in the column.
                        Inventory_Search_Procedure(99, " ud15 LIKE '%" & Replace(txtInvDefined15.Text.ToString, "'", "''") & "%'")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selecting all text on entry means the first keystroke replaces the old value, which suits
    ''' typing a fresh search term before pressing Enter.
    ''' </summary>
    Private Sub txtInvDefined16_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined16.Enter
        txtInvDefined16.SelectAll()
    End Sub

    ''' <summary>
    ''' Same Enter-to-search pattern as the ud15 box, pointed at the ud16 column; the leading space
    ''' in the clause keeps it separate from whatever Inventory_Search_Procedure puts before it.
    ''' </summary>
    Private Sub txtInvDefined16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined16.KeyDown
        Try
            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined16.Text Is Nothing Then
                    If Len(txtInvDefined16.Text.ToString) > 0 Then
                        Inventory_Search_Procedure(99, " ud16 LIKE '%" & Replace(txtInvDefined16.Text.ToString, "'", "''") & "%'")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each pictUD picture box is the mouse route to the search for its numbered field; unlike the
    ''' KeyDown handlers there is no key test, so every click with non-empty text searches.
    ''' </summary>
    Private Sub pictUD1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD1.Click
        Try
            If Not txtInvDefined1.Text Is Nothing Then
                If Len(txtInvDefined1.Text.ToString) > 0 Then
                    ' The column number in the clause must match the text box number; pictUD1
                    ' reads txtInvDefined1 and filters ud1, and so on through 16.
                    Inventory_Search_Procedure(99, " ud1 LIKE '%" & Replace(txtInvDefined1.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same click-to-search pattern for field 2; the empty Catch means an error raised inside
    ''' Inventory_Search_Procedure ends the click silently.
    ''' </summary>
    Private Sub pictUD2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD2.Click
        Try
            If Not txtInvDefined2.Text Is Nothing Then
                If Len(txtInvDefined2.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud2 LIKE '%" & Replace(txtInvDefined2.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD3.Click
        Try
            If Not txtInvDefined3.Text Is Nothing Then
                If Len(txtInvDefined3.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud3 LIKE '%" & Replace(txtInvDefined3.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD4.Click
        Try
            If Not txtInvDefined4.Text Is Nothing Then
                If Len(txtInvDefined4.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud4 LIKE '%" & Replace(txtInvDefined4.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD5.Click
        Try
            If Not txtInvDefined5.Text Is Nothing Then
                If Len(txtInvDefined5.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud5 LIKE '%" & Replace(txtInvDefined5.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for field 6; copying a handler to add a field means changing the control name
    ''' in three places and the column name once.
    ''' </summary>
    Private Sub pictUD6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD6.Click
        Try
            If Not txtInvDefined6.Text Is Nothing Then
                If Len(txtInvDefined6.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud6 LIKE '%" & Replace(txtInvDefined6.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD7.Click
        Try
            If Not txtInvDefined7.Text Is Nothing Then
                If Len(txtInvDefined7.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud7 LIKE '%" & Replace(txtInvDefined7.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD8.Click
        Try
            If Not txtInvDefined8.Text Is Nothing Then
                If Len(txtInvDefined8.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud8 LIKE '%" & Replace(txtInvDefined8.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD9.Click
        Try
            If Not txtInvDefined9.Text Is Nothing Then
                If Len(txtInvDefined9.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud9 LIKE '%" & Replace(txtInvDefined9.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD10.Click
        Try
            If Not txtInvDefined10.Text Is Nothing Then
                If Len(txtInvDefined10.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud10 LIKE '%" & Replace(txtInvDefined10.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD11.Click
        Try
            If Not txtInvDefined11.Text Is Nothing Then
                If Len(txtInvDefined11.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud11 LIKE '%" & Replace(txtInvDefined11.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD12.Click
        Try
            If Not txtInvDefined12.Text Is Nothing Then
                If Len(txtInvDefined12.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud12 LIKE '%" & Replace(txtInvDefined12.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD13.Click
        Try
            If Not txtInvDefined13.Text Is Nothing Then
                If Len(txtInvDefined13.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud13 LIKE '%" & Replace(txtInvDefined13.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pictUD14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD14.Click
        Try
            If Not txtInvDefined14.Text Is Nothing Then
                If Len(txtInvDefined14.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud14 LIKE '%" & Replace(txtInvDefined14.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Duplicates the Enter handler of txtInvDefined15, so a change to the clause format has to be
    ''' made in both places to keep click and key searches identical.
    ''' </summary>
    Private Sub pictUD15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD15.Click
        Try
            If Not txtInvDefined15.Text Is Nothing Then
                If Len(txtInvDefined15.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud15 LIKE '%" & Replace(txtInvDefined15.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Click counterpart of txtInvDefined16_KeyDown, with the same quote doubling and empty-text
    ''' guard.
    ''' </summary>
    Private Sub pictUD16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictUD16.Click
        Try
            If Not txtInvDefined16.Text Is Nothing Then
                If Len(txtInvDefined16.Text.ToString) > 0 Then
                    Inventory_Search_Procedure(99, " ud16 LIKE '%" & Replace(txtInvDefined16.Text.ToString, "'", "''") & "%'")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends a line break to the specifications editor by reading its whole HTML and writing it
    ''' back with &lt;BR&gt; on the end, so the break always lands after existing content, not at
    ''' the caret.
    ''' </summary>
    Private Sub pictBreakHtmlLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictBreakHtmlLine.Click
        Try
            Html_InvSpecs.InnerHtml = Html_InvSpecs.InnerHtml & "<BR>"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same append-at-end behaviour as above, for the detail editor.
    ''' </summary>
    Private Sub pictBreakHtmlLine2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pictBreakHtmlLine2.Click
        Try
            HtmlEditorControl_InvDetail.InnerHtml = HtmlEditorControl_InvDetail.InnerHtml & "<BR>"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the chosen category into txtInv_CatName2 and, when bInvSubCat_CHANGE is set,
    ''' refreshes the subcategory list once.
    ''' </summary>
    Private Sub cboCategory_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.SelectedValueChanged
        Try
            ' The inner Try isolates the copy step, so a failure there still lets the subcategory
            ' refresh below run.
            Try
                txtInv_CatName2.Text = cboCategory.Text
                ' DoEvents processes pending window messages before continuing, so other event
                ' handlers may run here before the subcategory refresh.
                System.Windows.Forms.Application.DoEvents()
            Catch
            End Try
            ' bInvSubCat_CHANGE is a one-shot switch: the list is repopulated and the flag reset,
            ' so later category changes do not repopulate until something sets the flag again.
            If bInvSubCat_CHANGE = True Then
                populate_cboCatSubForSelectedCategory(True)
                bInvSubCat_CHANGE = False
            End If
        Catch ex As Exception
        Finally
            ' Placed in Finally so the record is marked edited even when the copy or refresh
            ' fails, unless bLOAD is True.
            If Not bLOAD Then dataInvHasChanges = True
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the detail HTML editor showing whatever is in txtDetail, replacing its content on
    ''' every text change rather than merging.
    ''' </summary>
    Private Sub txtDetail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDetail.TextChanged
        Try
            If Not txtDetail.Text Is Nothing Then
                ' The text is assigned as HTML, so markup typed into txtDetail is rendered rather
                ' than shown literally.
                HtmlEditorControl_InvDetail.InnerHtml = txtDetail.Text
            Else
                HtmlEditorControl_InvDetail.InnerHtml = ""
            End If
        Catch
            ' Any error while assigning leaves the editor empty instead of half-updated.
            HtmlEditorControl_InvDetail.InnerHtml = ""
        End Try
    End Sub

    ''' <summary>
    ''' Puts keyboard focus back into the HTML editor that belongs to the tab currently selected in
    ''' tabInvMain2.
    ''' </summary>
    Private Sub SetFocus()
        Try
            ' UCase makes the tab-name match case-insensitive, so a page named tabDetail2 compares
            ' equal to TABDETAIL2; any other selected tab leaves focus where it is.
            If UCase(tabInvMain2.SelectedTab.Name) = "TABDETAIL2" Then
                HtmlEditorControl_InvDetail.Select()
            ElseIf UCase(tabInvMain2.SelectedTab.Name) = "TABSPECS2" Then
                Html_InvSpecs.Select()
            End If
        Catch
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Button1 to Button4 all hand focus back to the active editor when they lose it, so the caret
    ''' returns to the editor after one of them has taken focus.
    ''' </summary>
    Private Sub Button1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.LostFocus
        SetFocus()
    End Sub

    Private Sub Button2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.LostFocus
        SetFocus()
    End Sub

    Private Sub Button3_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.LostFocus
        SetFocus()
    End Sub

    Private Sub Button4_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.LostFocus
        SetFocus()
    End Sub

    ''' <summary>
    ''' Removes this window's entry from InvWinCollection, then removes and disposes the selected
    ''' tab page of the active group.
    ''' </summary>
    Private Sub Close_Current_TabPage()

        ' Closes the current selected TabPage in the(Active)TabbedGroup
        Dim tcGeneric As Crownwood.DotNetMagic.Controls.TabControl

        ' tcGeneric is declared outside the Try so the Finally block can still reach it.
        Try
            Dim iSelectedTab As Integer
            If Not globalClass.frm_Main.TabbedGroups2.ActiveLeaf Is Nothing Then
                tcGeneric = CType(globalClass.frm_Main.TabbedGroups2.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
                ' SelectedIndex is -1 when no page is selected, so both blocks are skipped and
                ' nothing is removed from the collection or the control.
                If tcGeneric.SelectedIndex >= 0 Then
                    iSelectedTab = tcGeneric.SelectedIndex
                    ' The selected page's Tag is the key into InvWinCollection; it is read while
                    ' the page still exists, which is why this step comes before the page is
                    ' removed and disposed.
                    frmMain.InvWinCollection.Remove(globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(iSelectedTab).Tag)
                End If
            End If
            ' The index is read again from the same control, so it names the same page whose Tag
            ' was used above.
            If tcGeneric.SelectedIndex >= 0 Then
                iSelectedTab = tcGeneric.SelectedIndex
                ' The unsaved-changes flag is cleared before the page goes away, so the discarded
                ' edits are no longer counted as pending.
                dataInvHasChanges = False
                ' The page is taken out of the control's TabPages, then disposed.
                Dim tpClosed As Crownwood.DotNetMagic.Controls.TabPage = globalClass.frm_Main.TabbedGroups2.ActiveLeaf.TabPages(iSelectedTab)
                tcGeneric.TabPages.Remove(tpClosed)
                tpClosed.Dispose()
            End If
        Catch ex As Exception

        Finally
            ' Clearing the local variable only drops this method's reference; the tab control
            ' itself stays on the main window.
            If Not tcGeneric Is Nothing Then
                tcGeneric = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the chosen location into txtInv_Location2; the Finally block marks the record edited
    ''' whether or not the copy succeeds, unless bLOAD is True.
    ''' </summary>
    Private Sub cboLocation_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLocation.SelectedValueChanged
        Try
            txtInv_Location2.Text = cboLocation.Text
            System.Windows.Forms.Application.DoEvents()
        Catch
        Finally
            If Not bLOAD Then dataInvHasChanges = True
        End Try
    End Sub


    ''' <summary>
    ''' Same mirror-and-flag pattern for status, copying into txtInv_Status2.
    ''' </summary>
    Private Sub cboStatus_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboStatus.SelectedValueChanged
        Try
            txtInv_Status2.Text = cboStatus.Text
            System.Windows.Forms.Application.DoEvents()
        Catch
        Finally
            If Not bLOAD Then dataInvHasChanges = True
        End Try
    End Sub

    Private Sub cboItemType_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboItemType.SelectedValueChanged
        Try
            txtInv_APType2.Text = C1ap_cboChartOfAccounts.Text
            System.Windows.Forms.Application.DoEvents()
        Catch
        Finally
            ' As in the other combo handlers, the dirty flag is set in Finally so it survives a
            ' failed copy.
            If Not bLOAD Then dataInvHasChanges = True
        End Try
    End Sub

    ''' <summary>
    ''' Same mirror-and-flag pattern for condition, copying into txtInv_Condition2.
    ''' </summary>
    Private Sub cboCondition_SelectedValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCondition.SelectedValueChanged
        Try
            txtInv_Condition2.Text = cboCondition.Text
            System.Windows.Forms.Application.DoEvents()
        Catch
        Finally
            If Not bLOAD Then dataInvHasChanges = True
        End Try
    End Sub

    ''' <summary>
    ''' From here on, each handler only sets dataInvHasChanges, and only while bLOAD is False, so
    ''' values written into the controls while bLOAD is True leave the record unmarked.
    ''' </summary>
    Private Sub ap_AccountNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ap_AccountNote.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub


    Private Sub ap_txtGLMapping_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ap_txtGLMapping.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txt_GL_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' The user-defined boxes mark the record edited on every keystroke, so typing a search term
    ''' into one of them and pressing Enter also counts as an edit.
    ''' </summary>
    Private Sub txtInvDefined10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined10.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined11.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined12.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined13.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined14.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined15_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined15.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined16_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined16.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined1.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined2.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined3.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined4.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined5.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined6.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined7.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvDefined8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined8.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Quantity, ordering and lead-time fields set the flag on any text change, whether or not the
    ''' text is a valid number.
    ''' </summary>
    Private Sub txtOnOrder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOnOrder.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtLeadTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLeadTime.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtReorder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReorder.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Unlike cboCategory, the subcategory combo does not mirror its text anywhere; it only flags
    ''' the record.
    ''' </summary>
    Private Sub cboSubCategory_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubCategory.SelectedValueChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Each of the four price boxes flags the record independently; nothing here checks or
    ''' recalculates the other prices.
    ''' </summary>
    Private Sub txtPrice_AsIs_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice_AsIs.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub


    Private Sub txtPrice_GWC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice_GWC.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtPrice_New_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice_New.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtPrice_Recondition_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice_Recondition.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvNotes.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Check boxes use CheckedChanged, so both checking and unchecking count as an edit.
    ''' </summary>
    Private Sub chkInvActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInvActive.CheckedChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub chkWebsite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWebsite.CheckedChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub chkWSpecials_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWSpecials.CheckedChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Even a change to the id box only sets the flag; nothing here reloads or searches for the new
    ''' id.
    ''' </summary>
    Private Sub txtInvId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvId.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtInvoiceNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvoiceNumber.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtManufacturer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturer.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtModel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModel.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtSerial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerial.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Date boxes flag on raw text changes, so a partly typed date already marks the record edited.
    ''' </summary>
    Private Sub txtSoldTo_Date_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSoldTo_Date.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub txtPurchase_Date_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPurchase_Date.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    ''' <summary>
    ''' Same dirty-flag rule for the ownership percentage box, with no range or format check here.
    ''' </summary>
    Private Sub C1percentowned_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1percentowned.TextChanged
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

    Private Sub cboFolderLink_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bLOAD Then dataInvHasChanges = True
    End Sub

End Class
