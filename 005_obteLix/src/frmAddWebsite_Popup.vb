Option Strict Off
Option Explicit On
Public Class frmAddWebsite_Popup
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks the typed address, looks for a matching row for the current client in
    ''' tbClientWebsites, and then inserts, updates or deletes according to
    ''' globalClass.bADD_WEBSITE. ListBox1 is changed only when the database call reports success.
    ''' Every exit path jumps to EventExitSub so that the saved cursor is restored.
    ''' </summary>
    Private Sub fcnDoWebsiteEntry()

        Dim lClientId As Long
        Dim sNewText As String
        Dim sCurText As String
        Dim sNewWebsite As String
        Dim sCurWebsite As String

        Dim answer As DialogResult

        Dim sAction As String

        ' The current cursor is kept here so EventExitSub can put it back after the wait cursor is
        ' shown.
        Dim oPointer As System.Windows.Forms.Cursor
        oPointer = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The trimmed text is kept unescaped for the list box and the messages, while the escaped
        ' copies below go into SQL.
        sNewText = Trim(txtAdd.Text)
        sCurText = Trim(ListBox1.Text)

        ' Doubling each apostrophe lets the value sit inside a single-quoted SQL literal, so
        ' O'Neil.com becomes O''Neil.com.
        sNewWebsite = Trim(Replace(sNewText, "'", "''", 1, -1, CompareMethod.Text))
        sCurWebsite = Trim(Replace(sCurText, "'", "''", 1, -1, CompareMethod.Text))

        ' The only format check is for a dot: "example" is rejected and "a.b" passes. It also runs
        ' in DELETE mode, where txtAdd is hidden but still filled from the list selection.
        If InStr(sNewWebsite, ".", CompareMethod.Text) = 0 Then
            MessageBox.Show("A valid Website address needs to be typed.", "Customer website address", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo EventExitSub
        End If

        Dim dsWebsite As New DataSet
        Dim oGlobal As New globalClass
        lClientId = CLng(globalClass.sClientId)
        Dim existsWebsite As Boolean = False
        sAction = globalClass.bADD_WEBSITE

        Dim strSQL As String

        ' UPDATE and DELETE look up the old address selected in the list, while ADD looks up the
        ' new address to detect a duplicate.
        If sAction = "UPDATE" Or sAction = "DELETE" Then
            ' An empty selection is turned into a condition matching rows whose address is empty
            ' or NULL.
            If Len(sCurWebsite) = 0 Then
                sCurWebsite = "t1.website_address = '' or t1.website_address is NULL"
            Else
                sCurWebsite = "t1.website_address = '" & sCurWebsite & "'"

            End If

            strSQL = "SELECT id, client_id, website_address from tbClientWebsites t1 " & _
                " WHERE t1.client_id = " & CStr(lClientId) & " AND " & sCurWebsite
        Else
            strSQL = "SELECT id, client_id, website_address from tbClientWebsites t1 " & _
                " WHERE t1.client_id = " & CStr(lClientId) & " AND t1.website_address = '" & sNewWebsite & "'"
        End If

        Dim bResults As Boolean

        bResults = globalClass.GetDataIntoDataSet(strSQL, "tbWebsite", dsWebsite, True)

        Dim existingIDWebsite As Long

        ' The loop stops after the first row, so only the first match's id is kept, and
        ' existsWebsite is True exactly when the query returned at least one row.
        For i As Integer = 0 To dsWebsite.Tables(0).Rows.Count - 1
            existingIDWebsite = CLng(dsWebsite.Tables(0).Rows(i).Item("id").ToString)
            existsWebsite = True
            Exit For
        Next

        ' The branches pair the lookup result with the mode: UPDATE needs an existing row, ADD
        ' needs none, and DELETE removes by the id found above.
        If Not existsWebsite And sAction = "UPDATE" Then
            MessageBox.Show("Website address: " & sCurText & " does not exist.  Cannot update website address contact.", "Updating Website Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

            GoTo EventExitSub

        ElseIf existsWebsite And sAction = "UPDATE" Then

            ' The row is addressed by its id, so only the first match found by the lookup is
            ' changed.
            strSQL = "UPDATE tbClientWebsites SET website_address = '" & sNewWebsite & "' WHERE id = " & CStr(CInt(existingIDWebsite))

            bResults = globalClass.GetDataAndUpdate(strSQL, 0, "", "", False)
            If bResults Then

                ' The selected entry is removed and the new text is put at the top, so the list
                ' order changes after an update. This step needs a valid SelectedIndex.
                ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                ListBox1.Items.Insert(0, sNewText)
                GoTo EventExitSub
            Else
                MessageBox.Show("Error updating website address in database.  Please try again.", "Updating Website Address", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GoTo EventExitSub
            End If

        ElseIf existsWebsite And sAction = "ADD" Then
            MessageBox.Show("Website address: " & sNewWebsite & " already exists.  Cannot insert duplicate website address for same contact.", "Inserting Duplicate Website Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

            GoTo EventExitSub

        ElseIf Not existsWebsite And sAction = "ADD" Then

            strSQL = "INSERT INTO tbClientWebsites (" & _
            "client_id, " & _
            "website_address" & _
            ") VALUES (" & CStr(CInt(lClientId)) & " , '" & sNewWebsite & "')"

            bResults = globalClass.GetDataAndUpdate(strSQL, 0, "", "", False)
            If bResults Then
                ' New addresses go to the top of the list instead of being placed in order.
                ListBox1.Items.Insert(0, sNewText)
            Else
                MessageBox.Show("Error inserting website address into database.  Please try again.", "Inserting Website Address", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            GoTo EventExitSub

        ElseIf sAction = "DELETE" Then
            strSQL = "DELETE FROM tbClientWebsites WHERE id = " & CStr(CInt(existingIDWebsite))

            bResults = globalClass.GetDataAndUpdate(strSQL, 0, "", "", False)
            If bResults Then
                ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                GoTo EventExitSub
            Else
                answer = MessageBox.Show("Error deleting website address in database.  Please try again.", "Deleting Website Address", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GoTo EventExitSub
            End If

        End If
' Every branch ends here so the cursor is reset once, whatever the outcome.
EventExitSub:

        System.Windows.Forms.Cursor.Current = oPointer

    End Sub


	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

        fcnDoWebsiteEntry()

	End Sub

	''' <summary>
	''' The form closes only when an entry is selected, which is how a choice is confirmed in SELECT
	''' mode.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		If Len(ListBox1.Text) = 0 Then
			MessageBox.Show("Please select a website address in the list box.", "Selecting website address", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.Close()
        End If


	End Sub

	''' <summary>
	''' Fills the list with the client's saved addresses, then sets the captions and visible
	''' controls for the mode in globalClass.bADD_WEBSITE.
	''' </summary>
	Private Sub frmAddWebsite_Popup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        Dim ds As New DataSet
        Dim bResults As Boolean
        Dim oGlobal As New globalClass

        Dim lClientId As Long
        lClientId = CLng(globalClass.sClientId)

        Dim strSQL As String = "SELECT id, client_id, website_address from tbClientWebsites " & _
            " WHERE client_id = " & CStr(lClientId)

        bResults = globalClass.GetDataIntoDataSet(strSQL, "tbWebsite", ds, True)

        ListBox1.Items.Clear()

        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            ' Rows with an empty or NULL address are skipped, because DBNull converts to an empty
            ' string.
            If Len(ds.Tables(0).Rows(i).Item("website_address").ToString) > 0 Then
                ListBox1.Items.Add(ds.Tables(0).Rows(i).Item("website_address").ToString)
            End If
        Next

        ' Only these four mode strings are handled, and any other value leaves the designer's
        ' captions unchanged.
        Select Case globalClass.bADD_WEBSITE
            Case "ADD"
                Me.Text = "Add Website address..."
                Button1.Text = "Add"
                lblAdd.Text = "Add Website address"

            Case "UPDATE"
                Me.Text = "Update Website address..."
                Button1.Text = "Update"
                lblAdd.Text = "Update Website Address"

            ' In DELETE mode the text box and cmdOK are hidden, so Button1 is the only way to
            ' carry out the delete on the selected entry.
            Case "DELETE"
                Me.Text = "Delete Website address..."
                Button1.Text = "Delete"
                txtAdd.Visible = False
                Button1.Visible = True
                cmdOK.Text = "Delete"
                cmdOK.Visible = False
                lblAdd.Text = "Delete Website Address"

            ' In SELECT mode both entry controls are hidden, leaving the list plus cmdOK or a
            ' double-click to make the choice.
            Case "SELECT"
                Me.Text = "Select Website address..."
                Button1.Visible = False
                txtAdd.Visible = False
                Button1.Visible = False
                cmdOK.Text = "Select"
                lblAdd.Text = "Click Website Address in listbox below"

        End Select

    End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

		Me.Close()

	End Sub

	''' <summary>
	''' Copying the selection into txtAdd gives UPDATE its starting text and gives the dot check
	''' something to test in DELETE mode.
	''' </summary>
	Private Sub ListBox1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.SelectedIndexChanged

		txtAdd.Text = ListBox1.Text

	End Sub

	''' <summary>
	''' A double-click acts like cmdOK, closing the form only when an entry is selected.
	''' </summary>
	Private Sub ListBox1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.DoubleClick

        If Len(ListBox1.Text) = 0 Then
			MessageBox.Show("There are not any website addresses selected.  Please try again.", "Selecting website address", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Me.Close()
        End If


	End Sub

	Private Sub txtAdd_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtAdd.KeyDown

        ' Pressing Enter in the text box submits the entry the same way Button1 does.
        If eventArgs.KeyValue = Keys.Enter Then
            fcnDoWebsiteEntry()
        End If

	End Sub
End Class
