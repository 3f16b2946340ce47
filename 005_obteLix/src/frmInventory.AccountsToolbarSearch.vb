' Code in this part of the inventory form loads the chart-of-accounts drop-down and shows the
' chosen account's details. It also applies an item-specification template, runs the toolbar
' commands, keeps a comma-separated quote list and starts a search on a user-defined field when
' Enter is pressed. loaddata_Inventory_Chart_Of_Accounts binds a DataSet to
' C1ap_cboChartOfAccounts, and each change of its selected value runs load_ap_ChartOfAccounts,
' which queries that one account by id. The handlers share form state: bLOAD decides whether
' dataInvHasChanges is raised, and arrInvQuote keeps the quote ids between calls. Option Strict
' Off permits the implicit conversions used below, such as DialogResult to Integer and binding
' Object to String.
Option Strict Off
Option Explicit On

Partial Public Class frmInventory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the account query into a table named refInventoryAccounts, empties and unbinds the
    ''' combo, then either rebinds it or shows the tip label, and finally sets column captions and
    ''' widths by position. Every exception is caught and dropped, so a failure at any step leaves
    ''' the combo as far as it had got.
    ''' </summary>
    Private Sub loaddata_Inventory_Chart_Of_Accounts()
        Dim bSuccess As Boolean = False
        Dim iCount As Integer
        Dim sSQL As String = ""
        iCount = 0

        Dim ds As DataSet = New DataSet
        Try
            ' The SELECT order fixes the column positions used below: 0 name, 1 full name, 2 type,
            ' 3 id, 4 active. Reordering these columns means changing the caption and width
            ' indexes too.
            sSQL = "SELECT t1.ap_AccountName AS sDescription, " & _
                     "t1.ap_AccountFullName AS Category, " & _
                      "t1.ap_TypeName AS [Type], " & _
                      "t1.id, t1.ap_Active " & _
                      " FROM ap_ChartOfAccounts AS t1 ORDER BY t1.ap_AccountName"

            bSuccess = GetDataIntoDataSet(sSQL, "refInventoryAccounts", ds, True)
            C1ap_cboChartOfAccounts.ClearSelected()
            C1ap_cboChartOfAccounts.ClearItems()
            ' Unbinding before the result is checked means a failed or empty query leaves the list
            ' empty, not showing the previous rows.
            C1ap_cboChartOfAccounts.DataSource = Nothing
            If bSuccess = False Then
                ' A failed query and an empty result are treated alike: the tip label is shown and
                ' the combo stays unbound.
                lbl_TipChartOfAccounts.Visible = True
            ElseIf ds.Tables(0).Rows.Count <= 0 Then
                lbl_TipChartOfAccounts.Visible = True
            Else
                ' The "refInventoryAccounts." prefix matches the table name given to GetDataIntoDataSet
                ' above. Change both together.
                C1ap_cboChartOfAccounts.DisplayMember = "refInventoryAccounts.sDescription"
                C1ap_cboChartOfAccounts.ValueMember = "refInventoryAccounts.id"
                C1ap_cboChartOfAccounts.DataSource = ds.Tables(0)
                lbl_TipChartOfAccounts.Visible = False
            End If
            C1ap_cboChartOfAccounts.Text = ""

            ' With no DataSource bound, the column indexes may not exist; the resulting exception
            ' lands in the empty Catch and the remaining layout steps are skipped.
            C1ap_cboChartOfAccounts.Columns(0).Caption = "Description"
            C1ap_cboChartOfAccounts.Columns(1).Caption = "Category"
            C1ap_cboChartOfAccounts.Columns(2).Caption = "Type"
            C1ap_cboChartOfAccounts.Columns(3).Caption = "Id"
            C1ap_cboChartOfAccounts.Columns(4).Caption = "Active"

            With C1ap_cboChartOfAccounts
                .Splits(0).DisplayColumns(0).Width = 200
                .Splits(0).DisplayColumns(1).Width = 200
                .Splits(0).DisplayColumns(2).Width = 100
                .Splits(0).DisplayColumns(3).AutoSize()
                .Splits(0).DisplayColumns(3).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
                ' Id stays in the data as the ValueMember that the selection handler reads, but is
                ' hidden from the user; Active is hidden the same way.
                .Splits(0).DisplayColumns(3).Visible = False

                .Splits(0).DisplayColumns(4).AutoSize()
                .Splits(0).DisplayColumns(4).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
                .Splits(0).DisplayColumns(4).Visible = False
            End With

        Catch ex As Exception

        Finally
            ' Only the local reference is dropped; the combo still holds ds.Tables(0) as its
            ' DataSource, so the bound rows stay in use.
            If Not ds Is Nothing Then
                ds = Nothing

            End If

        End Try

    End Sub

    ''' <summary>
    ''' On a template pick, fetches that template's text, checks whether the editor already holds a
    ''' specification, asks before overwriting one, and writes the template into Html_InvSpecs. The
    ''' Finally block runs on every path, including the early Exit Sub calls, so the change flag,
    ''' the cleared combo text and the editor focus happen even when nothing was replaced.
    ''' </summary>
    Private Sub Load_Inv_Template(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1cboInvTemplates.SelectedValueChanged
        Dim sInvSpecs As String = ""
        Dim sTempItemEnd As String = ""
        Dim sMsg As String = "", nAnswer As Integer = 0
        Dim bContinue As Boolean = False

        Try
            Try

                ' When no value is selected, SelectedValue is Nothing and ToString throws; the
                ' inner Catch exits quietly, and the outer Finally still runs.
                sInvSpecs = Me.GetInventorySpecBase(C1cboInvTemplates.SelectedValue.ToString)

                'if no text in backend clear out front end
                If Len(Trim(Html_InvSpecs.InnerText)) = 0 Then
                    Html_InvSpecs.InnerHtml = ""
                    RichEditHTML.Text = ""
                End If

                If Html_InvSpecs.InnerHtml Is Nothing Then
                    sTempItemEnd = ""
                Else

                    sTempItemEnd = Trim(Html_InvSpecs.InnerHtml.ToString)

                    ' sTempItemEnd feeds only the length test below, so these replacements matter
                    ' only in keeping non-empty text non-empty; for example it's becomes it''''s,
                    ' length 5 to 8.
                    sTempItemEnd = Replace(sTempItemEnd.ToString, "'", "''''", 1, -1, CompareMethod.Text)

                    ' Replace gives Nothing for an empty specification, which has no ToString.
                    Dim sTempString As String = sTempItemEnd
                    sTempItemEnd = Replace(sTempString, Chr(34), "''''", 1, -1, CompareMethod.Text) 'replace double quotes

                End If

            Catch ex As Exception
                sTempItemEnd = ""
                bContinue = False
                Exit Sub
            End Try

            If Len(sTempItemEnd) > 0 Then
                sMsg = "Are you sure that you want to replace the Item Specification that exists?"
                nAnswer = MessageBox.Show(sMsg.ToString, "Item Specification Template", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' With a Yes/No box, Yes continues and No leaves bContinue False, which sets
                ' bTABSPECS_CLICK to False without touching the editor; any other result leaves at
                ' once. vbYes and vbNo compare equal to the DialogResult values through Option
                ' Strict Off.
                If nAnswer = vbYes Then
                    bContinue = True
                ElseIf nAnswer <> vbNo Then
                    Exit Sub
                End If
            Else
                bContinue = True
            End If

            If bContinue = True Then
                ' The stored template writes a double quote as two apostrophes; this turns each
                ' pair back, so 5''x7'' becomes 5"x7".
                Html_InvSpecs.InnerHtml = Replace(sInvSpecs, Chr(39) & Chr(39), Chr(34), 1, -1, CompareMethod.Text)
                bTABSPECS_CLICK = True
            Else
                bTABSPECS_CLICK = False
            End If

        Catch ex As Exception
            MessageBox.Show("Problem retrieving Inventory Specification template.  Please try again - " & ex.Message.ToString & vbCrLf & vbCrLf & "If the problem persists, please contact Support.", "Inventory Specification template retreive data", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' While the form is loading (bLOAD True) a template change is not counted as a user
            ' edit.
            If bLOAD = False Then
                dataInvHasChanges = True
            End If
            C1cboInvTemplates.Text = ""
            Html_InvSpecs.Select()
        End Try

    End Sub

    Private Sub C1cboInvReference_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On each change of the selected account, reads its id, blanks the fields when there is none,
    ''' otherwise loads that account's row by id and copies five columns into the detail text boxes.
    ''' The no-id and failed-query paths clear only type, description and tax line; GL mapping and
    ''' note keep whatever they showed before.
    ''' </summary>
    Private Sub load_ap_ChartOfAccounts(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1ap_cboChartOfAccounts.SelectedValueChanged
        Dim bContinue As Boolean = False
        Dim ds As DataSet = New DataSet
        Dim sID As String

        Try
            Try
                ' A missing selection makes SelectedValue Nothing and ToString throw, which
                ' becomes an empty id and takes the blank-and-exit path.
                sID = Me.C1ap_cboChartOfAccounts.SelectedValue.ToString
            Catch ex As Exception
                sID = ""
            End Try

            If Len(sID) <= 0 Then
                ap_txtAccountType.Text = ""
                ap_txtAccountDescription.Text = ""
                ap_txtAccountTaxLine.Text = ""
                Exit Sub
            End If
            Dim strBegin As String
            Dim strEnd As String = ""

            ' The id comes from the combo's ValueMember column, and is appended as it stands to
            ' give, for example, SELECT * FROM ap_ChartOfAccounts WHERE id = 42.
            strBegin = "SELECT * FROM ap_ChartOfAccounts WHERE id = "
            strEnd = sID.ToString
            Dim sSQL As String = strBegin & strEnd

            bContinue = GetDataIntoDataSet(sSQL, "tbInvAccounts", ds, True)
            If bContinue = False Then
                ap_txtAccountType.Text = ""
                ap_txtAccountDescription.Text = ""
                ap_txtAccountTaxLine.Text = ""
            Else
                ' Rows(0) needs at least one row; with none, the exception goes to the outer Catch
                ' and its message box. A database null arrives as DBNull.Value rather than
                ' Nothing, so these Else branches do not run for nulls; DBNull's ToString gives an
                ' empty string, which leaves the same blank field.
                If Not ds.Tables(0).Rows(0).Item("ap_TypeName") Is Nothing Then
                    ap_txtAccountType.Text = ds.Tables(0).Rows(0).Item("ap_TypeName").ToString
                Else
                    ap_txtAccountType.Text = ""
                End If
                If Not ds.Tables(0).Rows(0).Item("ap_Description") Is Nothing Then
                    ap_txtAccountDescription.Text = ds.Tables(0).Rows(0).Item("ap_Description").ToString
                Else
                    ap_txtAccountDescription.Text = ""
                End If
                If Not ds.Tables(0).Rows(0).Item("ap_TaxLineName") Is Nothing Then
                    ap_txtAccountTaxLine.Text = ds.Tables(0).Rows(0).Item("ap_TaxLineName").ToString
                Else
                    ap_txtAccountTaxLine.Text = ""
                End If

                If Not ds.Tables(0).Rows(0).Item("ap_GLMapping") Is Nothing Then
                    ap_txtGLMapping.Text = ds.Tables(0).Rows(0).Item("ap_GLMapping").ToString
                Else
                    ap_txtGLMapping.Text = ""
                End If
                If Not ds.Tables(0).Rows(0).Item("ap_Note") Is Nothing Then
                    ap_AccountNote.Text = ds.Tables(0).Rows(0).Item("ap_Note").ToString
                Else
                    ap_AccountNote.Text = ""
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Problem retrieving Inventory Chart Of Accounts data.  Please try again - " & ex.Message.ToString & vbCrLf & vbCrLf & "If the problem persists, please contact Support.", "Inventory Chart Of Accounts retreive data", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' As in the template handler, the change flag is raised only outside form loading, and
            ' this also runs after the early Exit Sub.
            If bLOAD = False Then
                dataInvHasChanges = True
            End If
            If Not ds Is Nothing Then
                ds = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Any exception from AddInventory is caught and dropped with no message.
    ''' </summary>
    Private Sub C1Command1_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command1.Click
        Try
            AddInventory()

        Catch ex As Exception

        End Try
    End Sub


    Private Sub C1Command2_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click
        'save
        Try
            ' The flag is raised before SaveInventory is called, so the form counts as changed
            ' whatever its state was.
            dataInvHasChanges = True
            SaveInventory()

        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Reads the current record's id, then in offline mode asks CheckOfflineRecordSpace for a
    ''' message; an empty message lets the copy go ahead, and with no rows loaded a new record is
    ''' added instead of copying.
    ''' </summary>
    Private Sub C1Command3_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command3.Click
        'copy
        Dim sTemp As String
        Dim iInventory_id As Long
        Try
            ' CType fails when there is no current row or the id will not convert; the Catch then
            ' uses 1 and writes it to txtInvId.
            iInventory_id = CType(Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current, Long)

        Catch ex As Exception
            iInventory_id = 1
            txtInvId.Text = iInventory_id.ToString
        End Try

        Try
            sTemp = ""
            'online /offline mode
            If gCHECK_ONLINE = False Then
                ' A non-empty result from this call is a message for the user and blocks the copy;
                ' in online mode sTemp stays empty.
                sTemp = CheckOfflineRecordSpace("tbInventory")
            End If
            If Len(sTemp) = 0 Then
                If Data_tbInventory11.Tables(0).Rows.Count = 0 Then
                    'adding a record here
                    AddInventory()
                    Exit Sub
                End If
                'load defaults or copy
                CopyInventoryRecord()
            Else
                MessageBox.Show(sTemp, "Inventory: Copy record, data offline mode", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ' The cursor is reset here because the copy is abandoned at this point.
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub C1Command4_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command4.Click
        Try
            ' A failure in DeleteInventory is caught and dropped silently.
            DeleteInventory()

        Catch
        End Try
    End Sub

    Private Sub C1Command6_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command6.Click
        'Move
        Try

            ' Runs first. The two assignments below copy whatever Inventory_Search_Procedure leaves in
            ' txtInvId and txtId_Old.
            Inventory_Search_Procedure(0, txtItemNum.Text)

            txtItemNum.Text = txtInvId.Text
            txtOldItemNum.Text = txtId_Old.Text

        Catch

        End Try
    End Sub
    ''' <summary>
    ''' No Try here; AddToQuote catches its own exceptions.
    ''' </summary>
    Private Sub C1Command8_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click
        'Add to Quote
        AddToQuote()
    End Sub

    ''' <summary>
    ''' Adds the current inventory id to arrInvQuote, a comma-separated string, unless it is already
    ''' listed, then shows a notification and writes the whole list to the main form's status bar.
    ''' For example, with "12,15" and current id 15, the split finds 15 and nothing is added; with
    ''' "12" and id 20, the list becomes "12,20".
    ''' </summary>
    Public Sub AddToQuote()

        Dim bAddItem As Boolean = False
        Dim iCount As Integer = 0
        Dim myRows() As String
        Dim sValue As String = ""

        Try
            ' Current is an Object; Option Strict Off lets it convert to String, and a failure
            ' such as no current row gives an empty value.
            sValue = Me.BindingContext(Data_tbInventory11, "tbInventory.id").Current
        Catch ex As Exception
            sValue = ""

        End Try

        Dim form1 As System.Windows.Forms.Form
        Try

            ' An empty list takes the id as its first entry without any duplicate check.
            If Len(arrInvQuote) = 0 Then
                arrInvQuote = sValue
                bAddItem = True
            Else
                myRows = Split(arrInvQuote, ",", -1)
                bAddItem = True
                ' Matching is exact string equality, so "7" and "07" count as different ids; the
                ' one-entry branch compares the whole string in the same way.
                If myRows.Length > 1 Then
                    For iCount = 0 To UBound(myRows)
                        If sValue = myRows(iCount) Then
                            bAddItem = False
                            Exit For
                        End If
                    Next
                    If bAddItem = True Then
                        arrInvQuote = String.Concat(arrInvQuote, ",", sValue.ToString)
                    End If
                Else
                    If arrInvQuote <> sValue.ToString Then
                        arrInvQuote = arrInvQuote & "," & sValue.ToString
                        bAddItem = True
                    Else
                        bAddItem = False
                    End If
                End If
            End If

            If bAddItem = False Then

                form1 = NotificationWindow1.Notify("Not Added to Quote Bucket " & vbCrLf & vbCrLf & "Inventory # " & sValue.ToString & vbCrLf & vbCrLf & "already exists.")

            Else
                form1 = NotificationWindow1.Notify("Successfully Added " & vbCrLf & vbCrLf & "Inventory # " & sValue.ToString & vbCrLf & vbCrLf & "to Quote Bucket.")

            End If

            ' Only the local reference is cleared; the notification window returned by Notify is
            ' left as it is.
            If Not form1 Is Nothing Then
                form1 = Nothing
            End If

            ' The status text reads the shared main form through globalClass, so this form must be
            ' running inside that main form.
            With globalClass.frm_Main.StatusBar1
                .Panels(1).Text = "Added Inventory to Quote: " & arrInvQuote.ToString
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtInvDefined1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined1.Enter
        ' Selecting all on entry means typed text replaces the previous value.
        txtInvDefined1.SelectAll()
    End Sub

    ''' <summary>
    ''' On Enter with non-empty text, runs a search with mode 99 and a LIKE clause on column ud1;
    ''' apostrophes are doubled so the text stays one SQL string literal, for example O'Neil gives "
    ''' ud1 LIKE '%O''Neil%'". Other keys and empty text do nothing.
    ''' </summary>
    Private Sub txtInvDefined1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined1.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined1.Text Is Nothing Then
                    If Len(txtInvDefined1.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud1" & " LIKE " & "'%" & Replace(txtInvDefined1.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined2.Enter
        txtInvDefined2.SelectAll()
    End Sub

    ''' <summary>
    ''' Same Enter-to-search behaviour as the ud1 handler, built on column ud2.
    ''' </summary>
    Private Sub txtInvDefined2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined2.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined2.Text Is Nothing Then
                    If Len(txtInvDefined2.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud2" & " LIKE " & "'%" & Replace(txtInvDefined2.Text.ToString, "'", "''") & "%'")


                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined3.Enter
        txtInvDefined3.SelectAll()
    End Sub
    ''' <summary>
    ''' Enter with text builds a contains-match on ud3, with apostrophes doubled.
    ''' </summary>
    Private Sub txtInvDefined3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined3.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined3.Text Is Nothing Then
                    If Len(txtInvDefined3.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud3" & " LIKE " & "'%" & Replace(txtInvDefined3.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined4.Enter
        txtInvDefined4.SelectAll()
    End Sub
    ''' <summary>
    ''' Searches ud4 in mode 99 when Enter is pressed on non-empty text.
    ''' </summary>
    Private Sub txtInvDefined4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined4.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined4.Text Is Nothing Then
                    If Len(txtInvDefined4.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud4" & " LIKE " & "'%" & Replace(txtInvDefined4.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined5.Enter
        txtInvDefined5.SelectAll()
    End Sub
    ''' <summary>
    ''' Enter on non-empty text searches ud5 with a %text% pattern.
    ''' </summary>
    Private Sub txtInvDefined5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined5.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined5.Text Is Nothing Then
                    If Len(txtInvDefined5.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud5" & " LIKE " & "'%" & Replace(txtInvDefined5.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined6.Enter
        txtInvDefined6.SelectAll()
    End Sub
    ''' <summary>
    ''' Same pattern for ud6; any exception simply ends the handler.
    ''' </summary>
    Private Sub txtInvDefined6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined6.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined6.Text Is Nothing Then
                    If Len(txtInvDefined6.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud6" & " LIKE " & "'%" & Replace(txtInvDefined6.Text.ToString, "'", "''") & "%'")
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined7.Enter
        txtInvDefined7.SelectAll()
    End Sub
    ''' <summary>
    ''' Enter with text runs a LIKE search on ud7.
    ''' </summary>
    Private Sub txtInvDefined7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined7.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined7.Text Is Nothing Then
                    If Len(txtInvDefined7.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud7" & " LIKE " & "'%" & Replace(txtInvDefined7.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined8.Enter
        txtInvDefined8.SelectAll()
    End Sub
    ''' <summary>
    ''' Enter with text runs a LIKE search on ud8.
    ''' </summary>
    Private Sub txtInvDefined8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined8.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined8.Text Is Nothing Then
                    If Len(txtInvDefined8.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud8" & " LIKE " & "'%" & Replace(txtInvDefined8.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub
    Private Sub txtInvDefined9_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined9.Enter
        txtInvDefined9.SelectAll()
    End Sub
    ''' <summary>
    ''' Enter with text runs a LIKE search on ud9.
    ''' </summary>
    Private Sub txtInvDefined9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined9.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined9.Text Is Nothing Then
                    If Len(txtInvDefined9.Text.ToString) > 0 Then


                        Inventory_Search_Procedure(99, " ud9" & " LIKE " & "'%" & Replace(txtInvDefined9.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub
    End Sub



    Private Sub txtInvDefined10_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined10.Enter
        txtInvDefined10.SelectAll()
    End Sub

    ''' <summary>
    ''' Column name ud10 is written with no space before LIKE's leading space, giving " ud10 LIKE
    ''' '%...%'".
    ''' </summary>
    Private Sub txtInvDefined10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined10.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined10.Text Is Nothing Then
                    If Len(txtInvDefined10.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud10" & " LIKE " & "'%" & Replace(txtInvDefined10.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub

    End Sub

    Private Sub txtInvDefined11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined11.Enter
        txtInvDefined11.SelectAll()
    End Sub


    ''' <summary>
    ''' Enter with text runs a LIKE search on ud11.
    ''' </summary>
    Private Sub txtInvDefined11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined11.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined11.Text Is Nothing Then
                    If Len(txtInvDefined11.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud11" & " LIKE " & "'%" & Replace(txtInvDefined11.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub

    End Sub


    Private Sub txtInvDefined12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined12.Enter
        txtInvDefined12.SelectAll()
    End Sub


    ''' <summary>
    ''' Enter with text runs a LIKE search on ud12.
    ''' </summary>
    Private Sub txtInvDefined12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined12.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined12.Text Is Nothing Then
                    If Len(txtInvDefined12.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud12" & " LIKE " & "'%" & Replace(txtInvDefined12.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub

    End Sub


    Private Sub txtInvDefined13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined13.Enter
        txtInvDefined13.SelectAll()
    End Sub


    ''' <summary>
    ''' Enter with text runs a LIKE search on ud13.
    ''' </summary>
    Private Sub txtInvDefined13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined13.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined13.Text Is Nothing Then
                    If Len(txtInvDefined13.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud13" & " LIKE " & "'%" & Replace(txtInvDefined13.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub

    End Sub


    Private Sub txtInvDefined14_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined14.Enter
        txtInvDefined14.SelectAll()
    End Sub


    ''' <summary>
    ''' Enter with text runs a LIKE search on ud14.
    ''' </summary>
    Private Sub txtInvDefined14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDefined14.KeyDown

        Try

            If e.KeyValue = Keys.Enter Then
                If Not txtInvDefined14.Text Is Nothing Then
                    If Len(txtInvDefined14.Text.ToString) > 0 Then

                        Inventory_Search_Procedure(99, " ud14" & " LIKE " & "'%" & Replace(txtInvDefined14.Text.ToString, "'", "''") & "%'")

                        Exit Sub

                    End If
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Exit Sub

    End Sub


    Private Sub txtInvDefined15_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInvDefined15.Enter
        ' As with the other user-defined fields, entering the box selects its whole text so typing
        ' overwrites it.
        txtInvDefined15.SelectAll()
    End Sub


End Class
