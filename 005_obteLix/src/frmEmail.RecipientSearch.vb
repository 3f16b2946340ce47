' Adds a customer's email address to the To, CC or BCC box of the email form after the user picks
' one customer in a search dialog. The dialog is opened modally in single-selection mode through a
' shared mode field, and the chosen id is read back from a shared field. The matching tbClientInfo
' row is then loaded through globalClass.GetDataIntoDataSet. The address must contain an "@"
' before it is added, and the mode field is cleared and the cursor restored on every exit path.
Imports System
Imports System.Text
Imports System.Web
Imports System.Web.Mail
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Text.RegularExpressions
Imports System.Media 'sound
Imports System.Runtime.InteropServices
Imports System.Net.Mail


Partial Public Class frmEmail
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region
    ''' <summary>
    ''' The e argument picks the target box, compared case-insensitively: "EMAIL0" is To, "EMAIL1"
    ''' is CC and "EMAIL2" is BCC. Any other value, including the default empty string, clears CC
    ''' and BCC instead of adding an address.
    ''' </summary>
    Private Sub CALL_srSearch_Customer(Optional e As String = "")
        'populate To clientinfo id as gCLIENT_ID
        Dim frm As frmSearch_Customer = New frmSearch_Customer
        Dim ds As DataSet = New DataSet

        Dim ByPassSearch As Boolean = False
        Dim sSql, sArr, strTable, sEmail As String
        Dim bFound As Boolean
        Dim crsrWait As Cursor
        Dim sCustSearch_ITEMS As String
        ' Saved so the Finally block can restore whatever cursor was showing before the wait
        ' cursor.
        crsrWait = Cursor.Current

        Try

            Cursor.Current = Cursors.WaitCursor
            ' Set before ShowDialog so the dialog opens for a single pick, and reset in Finally so
            ' later openings do not inherit this mode.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "SINGLE"
            frm.ShowDialog()
            sCustSearch_ITEMS = frmSearch_Customer.sCustSearch_ITEMS

            sArr = sCustSearch_ITEMS
            ' An empty result means the dialog closed without a selection, so the boxes are left
            ' unchanged.
            If Len(sArr) > 0 Then
                ' CLng turns the selected id into a whole number before it is concatenated into
                ' the query, so " 42 " becomes "42". A non-numeric selection throws and is handled
                ' by the outer Catch.
                sSql = "SELECT t1.id, t1.contact_name, t1.client_name," & _
                      " t1.contact_email, t1.address_line_a, t1.address_line_b," & _
                      " t1.address_city, t1.address_state, t1.address_postalcode, t1.nActive" & _
                      " FROM tbClientInfo t1 " & _
                      " WHERE t1.id = " & CLng(Trim(sArr)).ToString()

                strTable = "tbCustEmail"
                bFound = globalClass.GetDataIntoDataSet(sSql, strTable, ds, True)
                If bFound = True Then
                    If ds.Tables(0).Rows.Count > 0 Then

                        sEmail = Trim(ds.Tables(0).Rows(0).Item("contact_email").ToString) 'contact email

                        Try
                            ' The pattern only needs some non-@ text, an @, and at least one more
                            ' character, so "a@b" passes while "name.example.com" and an empty
                            ' address fail and end the method here.
                            If Not System.Text.RegularExpressions.Regex.IsMatch(sEmail, "(?<user>[^@]+)@(?<host>.+)") Then
                                MessageBox.Show("The email address for the customer selected is not valid." & vbCrLf & _
                                    "Please correct the email address in the customer record and then try again.  " & _
                                    "If the problem  continues, please contact Support.", "Send Email - adding email address", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        Catch ex As System.Exception
                        End Try

                        Select Case UCase(e)
                            Case "EMAIL0"
                                If Len(sEmail) > 0 Then
                                    If Len(Trim(txtToEmail.Text)) = 0 Then
                                        txtToEmail.Text = sEmail
                                    Else
                                        txtToEmail.Text = txtToEmail.Text & ";" & sEmail
                                    End If
                                End If

                                txtToName.Text = Trim(ds.Tables(0).Rows(0).Item("contact_name").ToString)

                                ' Only the To case also replaces the contact name and records the
                                ' client id in gCLIENT_ID.
                                gCLIENT_ID = ds.Tables(0).Rows(0).Item("id") 'clientinfo table id, not contact id

                            Case "EMAIL1"
                                If Len(sEmail) > 0 Then
                                    If Len(Trim(txtCC.Text)) = 0 Then
                                        txtCC.Text = sEmail
                                    Else
                                        txtCC.Text = txtCC.Text & ";" & sEmail
                                    End If
                                End If

                            Case "EMAIL2"
                                If Len(sEmail) > 0 Then
                                    If Len(Trim(txtBCC.Text)) = 0 Then
                                        txtBCC.Text = sEmail
                                    Else
                                        txtBCC.Text = txtBCC.Text & ";" & sEmail
                                    End If
                                End If

                            Case Else
                                txtCC.Text = ""
                                txtBCC.Text = ""
                        End Select

                        ByPassSearch = False
                    Else
                        ' A query that returns no rows is treated like a failed one, so the error
                        ' message below is shown.
                        bFound = False
                    End If
                End If

                If bFound Then
                    ByPassSearch = True
                Else
                    MessageBox.Show("Error assigning customer selected for quote.  Please contact your administrator.", _
                        "Quote - error selecting customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCC.Text = ""
                    Me.txtBCC.Text = ""
                    ByPassSearch = False
                End If

                If Not ds Is Nothing Then ds = Nothing
            End If

            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            Exit Sub

        Catch ex As System.Exception
            MessageBox.Show("Error assigning customer selected for quote.  Please contact your administrator." & vbCrLf & ex.Message, _
                "Quote - error selecting customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Finally
            ' Finally also runs after the Exit Sub in Try and Catch, so the dialog is disposed and
            ' the cursor restored on every path.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            frm.Dispose()
            Cursor.Current = crsrWait
        End Try
    End Sub
End Class
