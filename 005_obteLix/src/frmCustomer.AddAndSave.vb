' Adds an email, a website or a wanted entry to the customer form through modal popups, creates a
' blank customer record, and saves edited customer rows. Each popup routine shows its dialog and
' copies the chosen value back into a form control or into the ListView1 wanted list. It then
' disposes the dialog and restores the cursor. Email and website choices set dataSetHasChangesCust
' to mark the customer as edited. subAddInit inserts a placeholder row in tbClientInfo and loads
' it through FillCustomerInfo. subSaveClientSetup writes every changed row of DataSet_Cust461
' through AdsDataAdapter1 and merges the result into DATA_GLOBAL_CUST.
Imports System
Imports System.Net.Mail
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports DAO_EXPRESS
Imports mshtml
Imports System.Convert
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions   'Regex for ISSN and ISBN update
Imports Interop
Imports System.Runtime.InteropServices

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form


    Private Sub subAddEmail()
        Dim frm As New frmAddEmail_Popup
        Dim cs As Cursor = Cursor.Current

        ' The wait cursor stays on while the modal dialog is open, and the saved cursor cs is put
        ' back only after the dialog is disposed.
        Cursor.Current = Cursors.WaitCursor
        frm.ShowDialog()
        'UPDATE customer information
        'Alt= EMAIL
        If Len(frm.ListBox1.Text) > 0 Then
            ' Only a non-empty selection replaces the email, so closing the popup without a choice
            ' leaves txtEmail and the change flag untouched.
            txtEmail.Text = Trim(frm.ListBox1.Text)
            dataSetHasChangesCust = True
        End If
        frm.Dispose()
        frm = Nothing
        Cursor.Current = cs

    End Sub


    Private Sub subAddWanted()
        Dim frm As New frmAddWanted_Popup
        Dim cs As Cursor = Cursor.Current
        Dim nId As Long
        Dim sWantedOtherSel As String
        Dim nIndex As Integer

        Cursor.Current = Cursors.WaitCursor
        Try
            frm.ShowDialog()

            ' Nothing is added or replaced unless a category or free-text "other" value was
            ' entered.
            If Len(frm.cboWantedCategory.Text) > 0 Or Len(frm.txtWantedOther.Text) > 0 Then
                If Len(frm.txtId.Text) > 0 Then
                    ' nId stays 0 when txtId is empty, so such an entry shows "0" in its last
                    ' column.
                    nId = CInt(frm.txtId.Text)
                End If

                sWantedOtherSel = frm.cboWantedCategory.Text
                Dim AddedOnDate As Date
                Dim LastUsed As Boolean
                Dim LastUsedDate As Date
                Dim sWantedOther As String
                Dim ListViewItem As ListViewItem
                Dim WantedSubCategory As String

                WantedSubCategory = frm.cboWantedSubCategory.Text

                If Len(frm.DateTimePicker1.Value) > 0 Then
                    AddedOnDate = FormatDateTime(frm.DateTimePicker1.Value, DateFormat.ShortDate)
                Else
                    AddedOnDate = FormatDateTime(Now, DateFormat.ShortDate)
                End If
                sWantedOther = frm.txtWantedOther.Text

                ' bADD_WANTED picks the mode: "ADD" appends a row, "UPDATE" replaces the row at
                ' sINV_WANTED_SELINDEX, and any other value changes nothing. Columns are always
                ' built in the order category, subcategory, added date, other text, id.
                If bADD_WANTED = "ADD" Then
                    ListViewItem = New ListViewItem(sWantedOtherSel, 0)
                    ListViewItem.SubItems.Add(WantedSubCategory.ToString)
                    ListViewItem.SubItems.Add(AddedOnDate.ToString)
                    ListViewItem.SubItems.Add(sWantedOther)
                    ListViewItem.SubItems.Add(nId.ToString)
                    ListView1.Items.AddRange(New ListViewItem() {ListViewItem})

                ElseIf bADD_WANTED = "UPDATE" Then
                    nIndex = CInt(sINV_WANTED_SELINDEX)
                    If Len(nIndex) > 0 Then
                        With ListView1.Items(nIndex)
                            ' The old row is removed and the rebuilt one is appended, so an
                            ' updated entry moves to the end of the list instead of keeping its
                            ' place.
                            ListView1.Items.Remove(ListView1.Items(nIndex))
                        End With
                        ListViewItem = New ListViewItem(sWantedOtherSel, 0)
                        ListViewItem.SubItems.Add(WantedSubCategory.ToString)
                        ListViewItem.SubItems.Add(AddedOnDate.ToString)
                        ListViewItem.SubItems.Add(sWantedOther)
                        ListViewItem.SubItems.Add(nId.ToString)
                        ListView1.Items.AddRange(New ListViewItem() {ListViewItem})
                        ' Clearing the stored index means the next update needs a fresh selection.
                        sINV_WANTED_SELINDEX = ""
                    End If
                End If

            End If


        Catch ex As Exception

        Finally


            ' Finally disposes the popup even when reading its controls throws.
            frm.Dispose()
            Cursor.Current = cs
        End Try


    End Sub


    Private Sub subAddWebsite()
        Dim frm As New frmAddWebsite_Popup
        Dim cs As Cursor = Cursor.Current

        Cursor.Current = Cursors.WaitCursor
        frm.ShowDialog()
        'UPDATE customer information
        'Alt= WEBSITE
        If Len(frm.ListBox1.Text) > 0 Then
            ' Same rule as the email popup: an empty selection leaves txtWebsite and the change
            ' flag as they were.
            txtWebsite.Text = Trim(frm.ListBox1.Text)
            dataSetHasChangesCust = True
        End If
        frm.Dispose()
        frm = Nothing
        Cursor.Current = cs


    End Sub


    Sub subAddInit()
        Dim sSQL As String
        Dim bError As Boolean
        Dim bInsertError As Boolean
        Dim nClient_ID As Double
        bError = False
        Try
            ClearCustomerFields()
            globalClass.sClientId = "0"
            globalClass.sClientName = ""

            ' The new row starts active with bill-to on, ship-to off and orig_client_id '0'.
            sSQL = "INSERT into tbClientInfo (nActive, client_isactive, orig_client_id, billto_active, shipto_active) VALUES (1,1,'0',1,0)"
            bInsertError = GetDataAndUpdate(sSQL, nClient_ID, "INSERT", "tbClientInfo", False)

            'CUSTOMER SETUP SCREEN
            Call FillCustomerInfo(0, CStr(nClient_ID), "Advanced", True)

        Catch ex As Exception
            ' Any failure while clearing, inserting or loading only shows a warning; no rollback
            ' is attempted.
            MessageBox.Show("Adding a new Customer encountered a problem - " & ControlChars.NewLine & ControlChars.NewLine & ex.Message.ToString, "Customer - Add New [Setup new record]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub


    Private Sub ToolBarClient_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

    End Sub


    Public Sub subSaveClientSetup()
        '*************************************************************************
        'SAVE CUSTOMER INFORMATION (MAIN SHEET)
        '*************************************************************************
        'beginning 12/08/2006: when saving, all changed records in the dataset are saved
        '                     [(not just the record with the focus, as was previously done)]
        '****************************************************************

        Dim ds_save As New DataSet

        Dim i As Integer

        i = 0
        Try

            Try
                With DataSet_Cust461

                    'Clear ALL ERRORS BEFORE SAVE on entire dataset
                    For Each i_row As DataRow In .Tables(0).GetErrors
                        ' Errors left on rows by an earlier failed save are cleared so they don't
                        ' carry into this attempt.
                        i_row.ClearErrors()
                    Next

                    ' GetChanges returns Nothing when no row was added, edited or deleted, so an
                    ' unchanged dataset skips the database call.
                    ds_save = DataSet_Cust461.GetChanges
                    If Not ds_save Is Nothing Then
                        'there are changes to save
                        Dim lRecordsAffected As Integer = 0
                        ' Only the changed copy is sent, so every modified row is written to
                        ' tbClientInfo, not just the current one.
                        lRecordsAffected = AdsDataAdapter1.Update(ds_save, "tbClientInfo")
                        ' This runs only after Update succeeds; if Update throws, rows keep their
                        ' pending state and can be saved again.
                        DataSet_Cust461.AcceptChanges()

                        ' Merge with preserveChanges True copies the saved rows into the shared
                        ' DATA_GLOBAL_CUST. AddWithKey adds any missing columns and the primary
                        ' key so rows line up by key.
                        DATA_GLOBAL_CUST.Merge(DataSet_Cust461, True, MissingSchemaAction.AddWithKey)
                    End If

                End With
            Catch ex As Exception
                MessageBox.Show("Save Failed [202]:" & ControlChars.NewLine & ControlChars.NewLine & ex.ToString, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Finally
            If Not ds_save Is Nothing Then
                ds_save = Nothing
            End If
        End Try
    End Sub


End Class
