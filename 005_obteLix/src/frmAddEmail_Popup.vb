Option Compare Text

Imports System.Windows.Forms
Imports System.Data.OleDb
Public Class frmAddEmail_Popup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmAddPhone_Popup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'LOAD ALREADY SAVED EMAIL ADDRESSES

        'CREATE DATASET
        Dim ds As New DataSet
        ' dictates the return from the subroutine
        Dim b_Return As Boolean

        'ESTABLISH GLOBAL CLASS TO ACCESS VARIABLES
        Dim oGlobal As New globalClass

        'ESTABLISH RecordID
        Dim sSelectId As String = globalClass.sClientId

        'GET THE SAVED EMAIL ADDRESSES OF THE CLIENT FROM THE DB
        Dim sSql As String = "SELECT client_id, client_id, email_address from tbClientEmails t1  WHERE t1.client_id = " & CLng(sSelectId)
        b_Return = oGlobal.GetDataIntoDataSet(sSql, "tbEmail", ds, True)

        'CLEAR LISTBOX
        Me.ListBox1.Items.Clear()

        'LOOP THROUGH DATASET AND ADD EMAILS TO LISTBOX
        For x As Integer = 0 To ds.Tables(0).Rows.Count - 1 Step 1
            If Len(ds.Tables(0).Rows(x).Item("email_address").ToString) > 0 Then
                ListBox1.Items.Add(ds.Tables(0).Rows(x).Item("email_address").ToString)
            End If
        Next

        'SET CAPTION AND CONTROLS FOR THE REQUESTED ACTION
        Select Case globalClass.bADD_EMAIL

            Case "ADD"

                'SET FORM CAPTION
                Me.Text = "Add Email..."

                'SET CONTROLS AND LABELS
                Button1.Text = "Add"
                lblAdd.Text = "Add Email Address"

            Case "UPDATE"

                'SET FORM CAPTION
                Me.Text = "Update Email..."

                'SET CONTROLS AND LABELS
                Button1.Text = "Update"
                lblAdd.Text = "Update Email Address"

            Case "DELETE"

                'SET FORM CAPTION
                Me.Text = "Delete Email..."

                'SET CONTROLS AND LABELS
                Button1.Text = "Delete"
                Me.txtAdd.Visible = False
                Button1.Visible = True
                cmdOK.Text = "Delete"
                cmdOK.Visible = False
                lblAdd.Text = "Delete Email Address"

            Case "SELECT"

                'SET FORM CAPTION
                Me.Text = "Select Email..."

                'SET CONTROLS AND LABELS
                Me.Button1.Visible = False

                'HIDE acontrols
                txtAdd.Visible = False
                Button1.Visible = False

                Me.cmdOK.Text = "Select"
                lblAdd.Text = "Click Email Address in listbox below"

        End Select

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'MAKE SURE THAT AN EMAIL ADDRESS IS SELECTED
        If Len(Me.ListBox1.Text) = 0 Then

            MessageBox.Show("Please select an email address in the list box.", "Selecting email address", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'CLOSE THE FORM
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ProcessEmail()
    End Sub

    Private Sub ProcessEmail()
        'INSERT/UPDATE/DELETE SELECTED CLIENT EMAIL RECORD

        'ESTABLISH RECORD ID
        Dim lRecordId As Long

        'SET CURSOR
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        'ESTABLISH NEW AND OLD EMAIL ADDRESSES
        Dim sEmailGroup, sEmail As String
        Dim sOldEmail As String

        'ESTABLISH SQL STATEMENT
        Dim sSql As String
        ' dictates the return from the subroutine
        Dim b_Return As Boolean

        'ESTABLISH DATASET FOR THE LOOKUP OF THE EXISTING RECORD
        Dim ds As DataSet

        'ESTABLISH GLOBAL CLASS TO ACCESS VARIABLES
        Dim oGlobal As globalClass
        Dim lClientId As Long

        'INDICATES WHETHER THE EMAIL ADDRESS EXISTS IN THE DATABASE
        Dim bFound As Boolean

        'GET NEW AND OLD EMAIL FROM EMAIL TEXTBOX AND LISTBOX
        sEmailGroup = Trim(Me.txtAdd.Text)
        sOldEmail = Trim(Me.ListBox1.Text)

        'REPLACE ' CHARACTERS WITH '' TO ELIMINATE SQL STATEMENT ERRORS
        sEmail = Trim(Replace(sEmailGroup, "'", "''"))
        sOldEmail = Trim(Replace(sOldEmail, "'", "''"))

        'TEST FOR PROPER FORMAT OF THE EMAIL ADDRESS
        If InStr(sEmail, "@") = 0 Then

            'DISPLAY MESSAGE
            MessageBox.Show("A valid email address needs to be typed.", "Customer email address", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Else

            ds = New DataSet
            oGlobal = New globalClass

            'GET CLIENT ID
            lClientId = CLng(globalClass.sClientId)
            bFound = False

            'LOOK UP THE EXISTING RECORD OF THE EMAIL ADDRESS
            If globalClass.bADD_EMAIL = "UPDATE" Or globalClass.bADD_EMAIL = "DELETE" Then

                'SEARCH FOR THE EMAIL ADDRESS SELECTED IN THE LISTBOX
                If Len(sOldEmail) = 0 Then
                    sOldEmail = "(t1.email_address = '' or t1.email_address is NULL)"
                Else
                    sOldEmail = "t1.email_address = '" & sOldEmail & "'"
                End If
                sSql = "SELECT id, client_id, email_address from tbClientEmails t1  WHERE t1.client_id = " & lClientId & " AND " & sOldEmail

            Else

                'SEARCH FOR THE TYPED EMAIL ADDRESS
                sSql = "SELECT id, client_id, email_address from tbClientEmails t1  WHERE t1.client_id = " & lClientId & " AND t1.email_address = '" & sEmail & "'"

            End If

            b_Return = oGlobal.GetDataIntoDataSet(sSql, "tbEmail", ds, True)

            'GET RECORD ID OF THE FIRST MATCHING RECORD
            For x As Integer = 0 To ds.Tables(0).Rows.Count - 1
                lRecordId = CLng(ds.Tables(0).Rows(x).Item("id").ToString)
                bFound = True
                Exit For
            Next

            If Not bFound And globalClass.bADD_EMAIL = "UPDATE" Then

                'DISPLAY MESSAGE
                MessageBox.Show("Email address: " & Trim(Me.ListBox1.Text) & " does not exist.  Cannot update email address contact.", "Updating Email Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf bFound And globalClass.bADD_EMAIL = "UPDATE" Then

                'SET UPDATE SQL STATEMENT
                sSql = "UPDATE tbClientEmails SET email_address = '" & sEmail & "' WHERE id = " & CInt(lRecordId)

                'EXECUTE QUERY
                b_Return = oGlobal.GetDataAndUpdate(sSql, 0, "", "", False)

                'IF SQL STATEMENT WAS SUCCESSFUL        
                If b_Return = True Then

                    'REMOVE AND RE-INSERT EMAIL ADDRESS INTO LISTBOX
                    If ListBox1.SelectedIndex >= 0 Then
                        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                    End If
                    ListBox1.Items.Insert(0, sEmailGroup)

                Else
                    'DISPLAY MESSAGE
                    MessageBox.Show("Error updating email address in database.  Please try again.", "Updating Email Address", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            ElseIf bFound And globalClass.bADD_EMAIL = "ADD" Then

                'DISPLAY MESSAGE
                MessageBox.Show("Email address: " & sEmail & " already exists.  Cannot insert duplicate email address for same contact.", "Inserting Duplicate Email Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf Not bFound And globalClass.bADD_EMAIL = "ADD" Then

                'SET INSERT SQL STATEMENT
                sSql = "INSERT INTO tbClientEmails (client_id, email_address) VALUES (" & CInt(lClientId) & " , '" & sEmail & "')"

                'EXECUTE QUERY
                b_Return = oGlobal.GetDataAndUpdate(sSql, 0, "", "", False)

                'IF SQL STATEMENT WAS SUCCESSFUL        
                If b_Return = True Then

                    'ADD EMAIL ADDRESS TO LISTBOX
                    ListBox1.Items.Insert(0, sEmailGroup)

                Else
                    'DISPLAY MESSAGE
                    MessageBox.Show("Error inserting email address into database.  Please try again.", "Inserting Email Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            ElseIf bFound And globalClass.bADD_EMAIL = "DELETE" Then

                'SET DELETE SQL STATEMENT
                sSql = "DELETE FROM tbClientEmails WHERE id = " & CInt(lRecordId)

                'EXECUTE QUERY
                b_Return = oGlobal.GetDataAndUpdate(sSql, 0, "", "", False)

                'IF SQL STATEMENT WAS SUCCESSFUL        
                If b_Return = True Then

                    'DELETE ITEM FROM LISTBOX
                    ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)

                Else

                    'DISPLAY MESSAGE
                    MessageBox.Show("Error deleting email address in database.  Please try again.", "Deleting Email Address", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

        End If

        'RESET CURSOR
        Cursor.Current = currentCursor

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        'SET EMAIL ADDRESS TEXTBOX TO EMAIL ADDRESS WHEN LISTBOX IS SELECTED

        Me.txtAdd.Text = ListBox1.Text

        Exit Sub

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        'CLOSE THE FORM WHEN AN EMAIL ADDRESS IS DOUBLE-CLICKED

        'MAKE SURE THAT AN EMAIL ADDRESS IS SELECTED
        If Len(Me.ListBox1.Text) = 0 Then

            MessageBox.Show("There are not any email addresses selected.  Please try again.", "Selecting email address", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'CLOSE THE FORM
        Me.Close()

    End Sub


    Private Sub txtAdd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAdd.KeyDown

        'TEST IF THE ENTER KEY WAS HIT AND RUN THE ADD TO LIST ROUTINE
        If e.KeyValue = Keys.Enter Then
            ProcessEmail()

        End If

        Exit Sub

    End Sub

End Class
