' Option Compare Text makes every string comparison in this file ignore case. This part of the
' inventory form handles the components grid, the item's user-defined fields, and HTML item
' specifications with their templates. A component is deleted through InvComponentsDelete, reached
' from a picture-box click or from the grid's BeforeDeleteRow event, and costs are then summed
' again into the price fields. User-defined fields and the specification are queried through
' globalClass and copied into text boxes and the HTML editor, and the two specification panes are
' synced when the tab changes. After a template is added, deleted or saved, the template list is
' filled again from refInventorySpecTemplates.
Option Compare Text

Imports C1.Win.C1List

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

#Region " Private Sub/Function "
    ''' <summary>
    ''' Sums quantity times cost over every component row into the component cost, the purchase
    ''' price and the as-is price. Example: rows of 2 at 3.5 and 1 at 10 give 17. If any step
    ''' throws, the outer catch swallows it and nothing is updated, not even Expense_NetProfit.
    ''' </summary>
    Private Sub InvComponentsCalculateCosts()

        Dim bGOODCOMPONENT As Boolean
        Dim nSelIndex As Integer = 0
        Dim nCost As Double = 0.0
        Dim nQuantity As Double = 0.0
        Dim nTotalCost As Double = 0.0

        Try
            ' The flag is set only when at least one cost converts to a number, so an empty table
            ' or blank costs leave the three price displays untouched.
            bGOODCOMPONENT = False

            For nSelIndex = 0 To _dtInvComponents.Rows.Count - 1
                ' Both values are reset for each row, so a blank or unconvertible field counts as
                ' zero instead of carrying over the previous row's value.
                nQuantity = 0.0
                nCost = 0.0
                If Not IsDBNull(_dtInvComponents.Rows(nSelIndex)("quantity")) Then
                    ' A non-null value is measured by its string form, so an empty string skips
                    ' CDbl. Quantity has no inner Try like cost does, so a non-numeric quantity
                    ' ends the whole calculation in the outer catch.
                    If Len(_dtInvComponents.Rows(nSelIndex)("quantity")) > 0 Then
                        nQuantity = CDbl(_dtInvComponents.Rows(nSelIndex)("quantity"))
                    End If
                End If
                If Not IsDBNull(_dtInvComponents.Rows(nSelIndex)("cost")) Then
                    If Len(_dtInvComponents.Rows(nSelIndex)("cost")) > 0 Then
                        Try
                            ' A cost that CDbl rejects leaves nCost at 0, so that row adds nothing
                            ' and does not set the flag. Example: cost "abc" with quantity 4 adds
                            ' 0.
                            nCost = CDbl(_dtInvComponents.Rows(nSelIndex)("cost"))
                            bGOODCOMPONENT = True
                        Catch ex As Exception
                        End Try
                    End If
                End If
                nTotalCost = nTotalCost + (nCost * nQuantity)
            Next
            If bGOODCOMPONENT = True Then
                ' All three displays receive the same total string, so purchase price and as-is
                ' price both equal the component cost.
                Me.lblInv_Component_Cost.Text = nTotalCost.ToString
                Me.txtPurchase_HowMuch.Text = Me.lblInv_Component_Cost.Text
                Me.txtPrice_AsIs.Text = Me.lblInv_Component_Cost.Text
                ' Commits any pending edit on the current tbInventory record of Data_tbInventory11
                ' through the form's binding context.
                Me.BindingContext(Me.Data_tbInventory11, "tbInventory").EndCurrentEdit()
            End If
            ' Runs whether or not the totals were written, but is skipped if anything above
            ' throws.
            Expense_NetProfit()
        Catch ex As Exception
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when the user answers Yes. With bGRIDDELETE False it removes the grid's
    ''' current row itself; with True the grid is about to delete the row, so only the flags are
    ''' set. No and Cancel both return False.
    ''' </summary>
    Private Function InvComponentsDelete(ByVal bGRIDDELETE As Boolean) As Boolean

        Dim rFINDROW As DataRow = Nothing
        Dim nTARGETROW As Integer
        Dim i As Integer = 0
        Dim nAnswer As Integer = 0

        'INITIALIZE
        nTARGETROW = 0

        Try
            Dim sMSG As String = "You are about to delete the selected row.  Please confirm."
            Dim sCAP As String = "Delete Inventory Component"
            Dim nSTYLE As MessageBoxButtons = MessageBoxButtons.YesNoCancel

            ' The DialogResult is compared with vbYes and vbNo, whose values match
            ' DialogResult.Yes and DialogResult.No, so Cancel falls into the final Else.
            nAnswer = MessageBox.Show(sMSG, sCAP, nSTYLE, MessageBoxIcon.Information)

            If nAnswer = vbYes Then
                If bGRIDDELETE = False Then
                    nTARGETROW = Me.C1FlexInvBOM.Row
                    ' Row is -1 when no row is current. Removal is then skipped, yet the flags are
                    ' still set and True is returned.
                    If nTARGETROW >= 0 Then
                        ' The DataTable row is located by the grid's uniqueId cell, and Rows.Find
                        ' works only when _dtInvComponents has a primary key.
                        rFINDROW = Me._dtInvComponents.Rows.Find(Me.C1FlexInvBOM.Cols("uniqueId")(nTARGETROW).ToString)
                        Me._dtInvComponents.Rows.Remove(rFINDROW)
                    End If
                End If
                globalClass.bCOMPONENTS_CHANGES = True
                globalClass.bINV_MODE = ""
                '*****RESET FLAG TO REFRESH COMPONENTS GRID**********
                bTABBOM_CLICK = True
                Me.C1FlexInvBOM.Refresh()
                Return True
            ElseIf nAnswer = vbNo Then
                Return False
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any exception ends in False, which on the grid path cancels the row deletion.
            MessageBox.Show("Problem deleting one or more Components - " + ex.Message.ToString + vbNewLine + vbNewLine + "Please try again.", "Inventory - Deleting Components", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            If rFINDROW IsNot Nothing Then
                rFINDROW = Nothing
            End If
        End Try

    End Function
#End Region
#Region "PictureBox5_Click"
    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Dim bDELETE As Boolean = False
        ' Costs are recomputed whatever the answer, so the totals always reflect the table as it
        ' now stands.
        bDELETE = InvComponentsDelete(False)
        InvComponentsCalculateCosts()
    End Sub
    Private Sub C1FlexInvBOM_BeforeDeleteRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexInvBOM.BeforeDeleteRow
        Try
            ' A False result sets e.Cancel so the grid keeps the row. Costs are not recalculated
            ' on this path.
            If InvComponentsDelete(True) = False Then
                e.Cancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "LoadInventoryUDFHash"
    ''' <summary>
    ''' sInventoryIDs is placed inside an IN list, so it is expected as one id or a comma-separated
    ''' list. Only the first returned row is shown, even when several ids match.
    ''' </summary>
    Private Sub LoadInventoryUDFHash(ByVal sInventoryIDs As String, Optional ByVal bMULTIPLE As Boolean = False)

        Dim sSQL As String = ""
        Dim i As Integer = 0
        Dim bRESULT As Boolean = False
        Dim tbUDF As DataSet = New DataSet

        Try

            '**********THE FOLLOWING IS USED FOR BULK UPDATE OF UDFs for more than one invetory record
            If bMULTIPLE = True Then

                ' In bulk mode only ud3 and ud4 are selected, matching the two fields filled
                ' below.
                sSQL = "SELECT ud3, ud4 from tbInventory_UD WHERE inv_id IN (" + sInventoryIDs.ToString + ")"

            Else

                sSQL = "SELECT * from tbInventory_UD WHERE inv_id IN (" + sInventoryIDs.ToString + ")"

            End If

            bRESULT = globalClass.GetDataIntoDataSet(sSQL, "tbInventory_UD", tbUDF, True)

            ' A failed query or one with no rows clears every user-defined field so values from a
            ' previous item do not remain on screen.
            If bRESULT = False OrElse tbUDF.Tables(0).Rows.Count = 0 Then
                Me.txtInvDefined3.Text = ""
                Me.txtInvDefined4.Text = ""
                Me.txtInvDefined5.Text = ""
                Me.txtInvDefined6.Text = ""
                Me.txtInvDefined7.Text = ""
                Me.txtInvDefined8.Text = ""
                Me.txtInvDefined9.Text = ""
                Me.txtInvDefined10.Text = ""
                Me.txtInvDefined11.Text = ""
                Me.txtInvDefined12.Text = ""
                Me.txtInvDefined13.Text = ""
                Me.txtInvDefined14.Text = ""
                Me.txtInvDefined15.Text = ""
                Me.txtInvDefined16.Text = ""
                Exit Sub
            End If

            ' At least one row is present here, so Rows(0) is read directly.
            If bMULTIPLE = True Then

                ' IIf evaluates both branches, so the item is read even when null. Only the chosen
                ' result is assigned, and a null becomes an empty string. In bulk mode, fields 5
                ' through 16 keep whatever they showed before.
                Me.txtInvDefined3.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud3")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud3"))
                Me.txtInvDefined4.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud4")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud4"))

            Else

                Me.txtInvDefined3.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud3")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud3"))
                Me.txtInvDefined4.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud4")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud4"))
                Me.txtInvDefined5.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud5")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud5"))
                Me.txtInvDefined6.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud6")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud6"))
                Me.txtInvDefined7.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud7")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud7"))
                Me.txtInvDefined8.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud8")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud8"))
                Me.txtInvDefined9.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud9")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud9"))
                Me.txtInvDefined10.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud10")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud10"))
                Me.txtInvDefined11.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud11")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud11"))
                Me.txtInvDefined12.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud12")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud12"))
                Me.txtInvDefined13.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud13")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud13"))
                Me.txtInvDefined14.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud14")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud14"))
                Me.txtInvDefined15.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud15")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud15"))
                Me.txtInvDefined16.Text = IIf(IsDBNull(tbUDF.Tables(0).Rows(0).Item("ud16")) = True, "", tbUDF.Tables(0).Rows(0).Item("ud16"))

            End If

            Return

        Catch ex As Exception
            ' A failure after the empty-result check leaves any fields already set as they are.
            Return
        Finally
            If tbUDF IsNot Nothing Then
                tbUDF = Nothing
            End If
        End Try

    End Sub
#End Region
#Region "LoadHtmlSpecification"
    ''' <summary>
    ''' Loads the specification of one item into both the rendered pane and the source editor.
    ''' </summary>
    Private Sub LoadHtmlSpecification(ByVal nINVENTORYID As Long)

        Dim bRESULT As Boolean = False
        Dim tbSPECIFICATION As New DataSet
        Dim sSQL As String = ""
        Dim nCOUNT As Integer = 0
        Dim sHTML As String = ""

        Try

            sSQL = "SELECT t1.inv_spec  FROM tbInventorySpecs AS t1  WHERE t1.inventory_id IN (" + nINVENTORYID.ToString + ")"
            bRESULT = globalClass.GetDataIntoDataSet(sSQL, "tbInvSpecs", tbSPECIFICATION, True)

            If bRESULT = True Then

                ' Rows(0) is read without a count check. When the item has no specification row
                ' this throws, so the catch clears both panes and shows the message.
                sHTML = tbSPECIFICATION.Tables(0).Rows(0).Item("inv_spec").ToString
                ' An empty spec clears both panes. A failed query returns without touching the
                ' editor, so the previous content stays visible.
                If Len(sHTML) > 0 Then
                    ' Pairs of single quotes become a double quote, matching how templates are
                    ' stored below. For example, a stored value of class=''x'' displays as
                    ' class="x".
                    sHTML = Replace(sHTML.ToString, "''", """")
                    Me.Html_InvSpecs.InnerHtml = sHTML.ToString
                    Me.RichEditHTML.Text = sHTML.ToString
                    Return
                Else
                    Me.Html_InvSpecs.InnerHtml = ""
                    Me.RichEditHTML.Text = ""
                    Return
                End If

            Else

                Return

            End If

        Catch ex As Exception
            Me.Html_InvSpecs.InnerHtml = ""
            Me.RichEditHTML.Text = ""
            MessageBox.Show("Problem retrieving Specifications - " + ex.Message.ToString + vbNewLine + vbNewLine + "Please try again.", "Inventory - Add Specifications [1]", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        Finally
            If tbSPECIFICATION IsNot Nothing Then
                tbSPECIFICATION = Nothing
            End If
        End Try

    End Sub
#End Region
#Region "SpecificationPaneMode"
    ''' <summary>
    ''' Page 0 shows the rendered HTML and any other page shows the source. Each switch copies the
    ''' trimmed content from the pane being left into the pane being shown, so edits in either pane
    ''' survive the switch.
    ''' </summary>
    Private Sub SpecificationPaneMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab_Specs.SelectedIndexChanged

        Try

            Dim nPAGE As Integer = Me.Tab_Specs.SelectedIndex
            Select Case nPAGE

                Case 0
                    Me.Html_InvSpecs.InnerHtml = Trim(Me.RichEditHTML.Text)

                Case Else
                    Me.RichEditHTML.Text = Trim(Me.Html_InvSpecs.InnerHtml)
                    ' The source editor is made writable each time it is shown.
                    Me.RichEditHTML.ReadOnly = False

            End Select

        Catch ex As Exception
        End Try

    End Sub
#End Region
#Region "GetInventorySpec"
    ''' <summary>
    ''' Returns a template's HTML, or an empty string when the query fails, no row matches or the id
    ''' is not numeric. Callers therefore cannot tell an empty template from a missing one.
    ''' </summary>
    Private Function GetInventorySpecBase(ByVal sLNHEADERTEMPLATEID As String) As String

        Dim bRESULT As Boolean
        Dim tbHTML As New DataSet
        Dim sSQL As String

        Try

            'IF RECORD FROM refInventarySpecTemplates AND UPLOAD HYPERTEXT
            sSQL = "SELECT t1.id, t1.inv_spec AS sHTML  FROM refInventorySpecTemplates AS t1 WHERE t1.id = (" + CLng(sLNHEADERTEMPLATEID).ToString + ")"
            bRESULT = globalClass.GetDataIntoDataSet(sSQL, "tbTemplateHTML", tbHTML, True)

            If bRESULT = True Then
                If tbHTML.Tables(0).Rows.Count > 0 Then
                    Return tbHTML.Tables(0).Rows(0).Item("sHTML").ToString
                Else
                    Return ""
                End If
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ""
        Finally
        End Try

    End Function
#End Region
#Region "PopulateRef...Templates"
    ''' <summary>
    ''' Refills the template list with active templates sorted by description.
    ''' </summary>
    Private Sub PopulatecboInv_Templates()

        Dim bRESULT As Boolean = False
        Dim sSelect As String = ""
        Dim RS As New DataSet
        Dim nX As Integer = 0

        Try

            sSelect = "SELECT t1.inv_description AS sDescription, t1.id, t1.nActive " & _
                " FROM refInventorySpecTemplates AS t1" & _
                " WHERE t1.nActive=1" & _
                " ORDER BY t1.inv_description"

            bRESULT = globalClass.GetDataIntoDataSet(sSelect, "refInventorySpecs", RS, True)
            With Me.C1cboInvTemplates
                ' Selection, items and data source are cleared first, so a failed or empty query
                ' leaves an empty list rather than stale entries.
                .ClearSelected()
                .ClearItems()
                .DataSource = Nothing
                If bRESULT = True Then

                    If RS.Tables(0).Rows.Count > 0 Then

                        .DataSource = RS.Tables(0)
                        ' The table-name prefix must match the name passed to GetDataIntoDataSet
                        ' above.
                        .DisplayMember = "refInventorySpecs.sDescription"
                        .ValueMember = "refInventorySpecs.id"

                    End If

                End If
                ' Column indexes follow the SELECT order: description, id, nActive. Only the
                ' description column stays visible.
                .Columns(0).Caption = "Description"
                .Columns(1).Caption = "Id"
                .Columns(2).Caption = "Active"
                .Splits(0).DisplayColumns(0).Width = 200
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = AlignHorzEnum.Center
                .Splits(0).DisplayColumns(1).Visible = False
                .Splits(0).DisplayColumns(2).AutoSize()
                .Splits(0).DisplayColumns(2).Style.HorizontalAlignment = AlignHorzEnum.Center
                .Splits(0).DisplayColumns(2).Visible = False
                ' Clearing Text leaves no template shown as chosen after a refill.
                .Text = ""
            End With

        Catch ex As Exception
        Finally
            If RS IsNot Nothing Then
                RS = Nothing
            End If
        End Try

    End Sub
#End Region
#Region "Add, Remove, Save Spec Templates"
    Private Sub cmdNEW_TEMPLATE_CLICK(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Dim fTEMPLATE As New frmTemplate

        Try

            Cursor.Current = Cursors.WaitCursor

            ' The form type is set on frmTemplate by type name before the modal dialog opens and
            ' cleared after it closes, so the value applies only while this dialog is shown.
            frmTemplate.gFORMTYPE = "SPECS"
            fTEMPLATE.ShowDialog()
            frmTemplate.gFORMTYPE = ""
            ' The list is reloaded whatever happened in the dialog, so any template added there
            ' appears.
            PopulatecboInv_Templates()

        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
            If fTEMPLATE IsNot Nothing Then
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                fTEMPLATE.Dispose()
                fTEMPLATE = Nothing
            End If
        End Try

    End Sub
    Private Sub cmdDELETE_TEMPLATE_CLICK(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        Dim bRESULT As Boolean = False
        Dim sMSG As String = ""
        Dim sSQL As String = ""
        Dim sID As String = ""
        Dim nREPLY As Integer = 0

        Try

            Try
                ' With nothing selected, SelectedValue is Nothing and ToString throws, so an empty
                ' id means "no selection".
                sID = Me.C1cboInvTemplates.SelectedValue.ToString
            Catch ex As Exception
                sID = ""
            End Try
            If Len(sID) > 0 Then
                sMSG = "Are you sure that you want to delete the Item Specification - " + Me.C1cboInvTemplates.SelectedText.ToString + "?"
                nREPLY = MessageBox.Show(sMSG.ToString, "Delete Item Specification Template", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If nREPLY = vbYes Then
                    ' CLng limits the id to a number before it is put into the SQL. A non-numeric
                    ' value reaches the outer catch and its message.
                    sSQL = "DELETE FROM refInventorySpecTemplates WHERE id = (" + CLng(sID).ToString + ")"
                    bRESULT = globalClass.GetDataAndUpdate(sSQL, 0, "", "", False)
                    ' The list is reloaded whatever GetDataAndUpdate returned.
                    PopulatecboInv_Templates()
                    Exit Sub
                ElseIf nREPLY = vbNo Then
                    Exit Sub
                End If
            Else
                MessageBox.Show("There is not an Item Specification selected." + vbNewLine + vbNewLine + "Please try again.", "Inventory - Delete Specification [1]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("Problem deleting Specification - " + ex.Message.ToString + vbNewLine + vbNewLine + "Please try again.", "Inventory - Delete Specification [2]", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
    ''' <summary>
    ''' Stores the specification in the editor as the chosen template's, or, with none chosen, as
    ''' a new template named by the text typed in the template list; the list is then filled again.
    ''' </summary>
    Private Sub cmdLNHEADERTEMPLATEINSERTUPDATE(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        Dim sID As String = ""
        ' The typed text is used only when no template is selected, as the name of a new template.
        Dim sName As String = Trim(Me.C1cboInvTemplates.Text)
        Dim sSpecs As String

        Try

            Try
                sID = Me.C1cboInvTemplates.SelectedValue.ToString
            Catch ex As Exception
                sID = ""
            End Try
            ' A name is required only for a new template; with a selected id the name is not used.
            If Len(sID) = 0 And Len(sName) = 0 Then
                MessageBox.Show("Please type a name for the new Item Specification template.", "Inventory - Save Specification template", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The source view holds the latest edits while it is the one shown.
            If Me.Tab_Specs.SelectedIndex <> 0 Then Me.Html_InvSpecs.InnerHtml = Trim(Me.RichEditHTML.Text)
            ' Stored as Load_Inv_Template reads it: each double quote as two single quotes.
            sSpecs = Replace(Trim(Me.Html_InvSpecs.InnerHtml), Chr(34), "''")
            If Len(sID) > 0 Then
                ' Placeholders are filled in argument order: the spec text, then the numeric id.
                globalClass.ExecuteParameterSQL("UPDATE refInventorySpecTemplates SET inv_spec = ? WHERE id = ?", sSpecs, CLng(sID))
            Else
                ' New templates are stored as active (nActive 1), which is the filter
                ' PopulatecboInv_Templates uses, so the new entry shows in the refilled list.
                globalClass.ExecuteParameterSQL("INSERT INTO refInventorySpecTemplates (inv_description, inv_spec, nActive) VALUES (?, ?, 1)", sName, sSpecs)
            End If
            PopulatecboInv_Templates()

        Catch ex As Exception
            MessageBox.Show("Problem saving Specification template - " + ex.Message.ToString + vbNewLine + vbNewLine + "Please try again.", "Inventory - Save Specification template", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
#End Region
End Class
