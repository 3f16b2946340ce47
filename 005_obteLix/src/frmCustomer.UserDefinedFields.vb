' Clears the customer form, loads customer rows into a dataset, and reads and writes the user
' defined fields ud3 to ud16, which are kept in tbClientInfo_UD keyed by client id.
' FillDataSet_Cust builds its query from the shared sSQLCust_ORIG and sORDER_BY strings and fills
' DataSet_Cust461 through AdsDataAdapter1. PopulateUserDefined turns a comma separated id list
' into a numeric IN list through JoinClientIds and copies one row into text boxes txtUserDefined3
' to txtUserDefined16. Save_Cust_UserDefined writes those boxes back only while
' bTABUSERDEFINED_CLICK is set, then clears that flag.
Option Compare Text

Imports System.IO.Path
Imports System.Web.HttpServerUtility
Imports System.Data.Common
Imports C1.C1Excel
Imports Redemption

Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets every customer control to its blank or default state. The active box is checked, both
    ''' date pickers and the reminder date are set to now, and the reminder time is set to 8:00 AM.
    ''' The outer handler swallows any error, so one failing control stops the reset of every
    ''' control after it.
    ''' </summary>
    Public Sub ClearCustomerFields()
        Try
            txtClientName.Text = ""
            txtEmail.Text = ""
            txtWebsite.Text = ""

            ' Each combo gets its own empty handler, so a failure here is ignored and the reset
            ' goes on with the next control.
            Try
                Me.cboMethod.Text = ""
            Catch ex As Exception

            End Try

            ' A cleared form counts as an active customer.
            Me.chkCustActive.Checked = True
            Me.cboCompany.Text = ""

            txtAddress1.Text = ""
            txtAddress2.Text = ""
            txtCity.Text = ""
            Me.C1cboState.Text = ""
            Me.C1cboCustGrouping.Text = ""

            Try
                Me.cboContactType.Text = ""
            Catch ex As Exception
            End Try

            Try
                Me.cboContactStage.Text = ""
            Catch ex As Exception
            End Try

            Try
                Me.cboContactStatus.Text = ""
            Catch ex As Exception
            End Try

            Try
                Me.cboContact_SalesPerson.Text = ""
            Catch ex As Exception
            End Try

            Try
                Me.cboContact_LeadSource.Text = ""
            Catch ex As Exception
            End Try

            mskZip.Text = ""
            txtCountry.Text = ""

            txtShipAddress1.Text = ""
            txtShipAddress2.Text = ""
            txtShipCity.Text = ""
            Me.C1cboShipState.Text = ""
            mskShipZip.Text = ""
            txtShipCountry.Text = ""

            txtPhone.Text = ""
            txtFax.Text = ""
            txtPhoneMobile.Text = ""
            txtPager.Text = ""
            txtPhoneOther.Text = ""

            ' A DateTimePicker value cannot be blank, so the current moment is used instead.
            DateTimePicker2.Value = Now
            DateTimePicker3.Value = Now
            txtNotes.Text = ""
            lstOwnedInventory.Text = ""
            ListView1.Items.Clear()
            lstHistory.Items.Clear()
            txtTax.Text = ""
            txtUserDefined1.Text = ""
            txtUserDefined2.Text = ""
            txtUserDefined3.Text = ""
            txtUserDefined4.Text = ""
            txtUserDefined5.Text = ""
            txtUserDefined6.Text = ""
            txtUserDefined7.Text = ""
            txtUserDefined8.Text = ""
            txtUserDefined9.Text = ""
            txtUserDefined10.Text = ""
            txtUserDefined11.Text = ""
            txtUserDefined12.Text = ""
            txtUserDefined13.Text = ""
            txtUserDefined14.Text = ""
            txtUserDefined15.Text = ""
            txtUserDefined16.Text = ""

            Try
                ' Both values are formatted with the current culture's short date and short time,
                ' so the shown text can differ between machines.
                Me.Date_QuickAdd_Remind.Text = FormatDateTime(Now, DateFormat.ShortDate)
                Me.Time_QuickAdd_Reminder.Text = FormatDateTime(#8:00:00 AM#, DateFormat.ShortTime)
            Catch ex As Exception
            End Try


            Try
                ' Any error here is swallowed, including the case where _dtCustHistory is Nothing,
                ' so the file list below is still cleared.
                Me._dtCustHistory.Rows.Clear()
            Catch ex As Exception
            End Try

            lstCustFiles.Clear()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' sWhereIndex chooses the query: 0 loads all customers, 1 loads names starting with the text
    ''' in txtClientName, and any other value loads all customers. With bNoFill True, the query is
    ''' built but never run, so the dataset is left cleared and empty.
    ''' </summary>
    Private Sub FillDataSet_Cust(ByVal sWhereIndex As Integer, Optional ByVal bNoFill As Boolean = False)
        Dim sClientName = Trim(txtClientName.Text)
        Dim sSQLCust = ""

        ' Clearing first keeps rows from an earlier load out of the new fill. It also keeps them
        ' out when no fill follows.
        If Not DataSet_Cust461 Is Nothing Then
            Me.DataSet_Cust461.Clear()
        End If

        Cursor.Current = Cursors.WaitCursor

        ' send in an index to tell what / how to load the customers
        ' 0 = load ALL customers
        ' 1 = load customers by client name (using wildcard matching at end)
        '.    uses the client name text from main form
        Select Case sWhereIndex
            Case 0
                sSQLCust = sSQLCust_ORIG & sORDER_BY

            Case 1
                ' The name is trimmed, and each single quote is doubled so it stays inside the SQL
                ' literal. For example, "O'Bri" becomes LIKE 'O''Bri%', which matches any name
                ' beginning with O'Bri.
                sSQLCust = sSQLCust_ORIG & " WHERE client_name LIKE '" & Replace(sClientName, "'", "''") & "%' " & sORDER_BY

            Case Else
                sSQLCust = sSQLCust_ORIG & sORDER_BY

        End Select

        ' Finally fill the Dataset
        If bNoFill = False Then
            Try
                ' AddWithKey brings in the primary key along with the columns, so tbClientInfo has
                ' a key after the fill.
                Me.AdsDataAdapter1.MissingSchemaAction = MissingSchemaAction.AddWithKey
                Me.AdsDataAdapter1.SelectCommand.CommandText = sSQLCust
                Me.AdsDataAdapter1.Fill(Me.DataSet_Cust461, "tbClientInfo")
            Catch ex As Exception
                ' After a failed load, the method leaves before focus moves back to the name box.
                MessageBox.Show("Loading Customer Data Failed:" & vbCrLf & vbCrLf & ex.Message.ToString, "Customer Data Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        Me.txtClientName.Select()

    End Sub

    ''' <summary>
    ''' sIDs is a comma separated list of client ids, but only the first returned row is shown. When
    ''' the lookup reports failure, all fourteen boxes are blanked. Any exception, for example from
    ''' a non-numeric id in JoinClientIds, is swallowed and leaves the boxes as they were.
    ''' </summary>
    Private Sub PopulateUserDefined(ByVal sIDs As String)
        Dim bSuccess As Boolean = False
        Dim sSQLUD As String = ""
        Dim iIndex As Integer = 0
        Dim dsUD As New DataSet
        Try

            ' JoinClientIds makes sure only whole numbers reach the IN list. For example, " 12, 7"
            ' becomes "12,7".
            sSQLUD = "SELECT * from tbClientInfo_UD WHERE client_id IN (" & JoinClientIds(sIDs.ToString) & ")"

            bSuccess = globalClass.GetDataIntoDataSet(sSQLUD, "tbClientInfo_UD", dsUD, True)

            If bSuccess = True Then
                ' IIf evaluates both arguments, so the column is read even when it is DBNull. A
                ' DBNull value is shown as an empty string.
                txtUserDefined3.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud3")), "", dsUD.Tables(0).Rows(0).Item("ud3"))
                txtUserDefined4.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud4")), "", dsUD.Tables(0).Rows(0).Item("ud4"))
                txtUserDefined5.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud5")), "", dsUD.Tables(0).Rows(0).Item("ud5"))
                txtUserDefined6.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud6")), "", dsUD.Tables(0).Rows(0).Item("ud6"))
                txtUserDefined7.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud7")), "", dsUD.Tables(0).Rows(0).Item("ud7"))
                txtUserDefined8.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud8")), "", dsUD.Tables(0).Rows(0).Item("ud8"))
                txtUserDefined9.Text = IIf(IsDBNull(dsUD.Tables(0).Rows.Item(0).Item("ud9")), "", dsUD.Tables(0).Rows(0).Item("ud9"))
                txtUserDefined10.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud10")), "", dsUD.Tables(0).Rows(0).Item("ud10"))
                txtUserDefined11.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud11")), "", dsUD.Tables(0).Rows(0).Item("ud11"))
                txtUserDefined12.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud12")), "", dsUD.Tables(0).Rows(0).Item("ud12"))
                txtUserDefined13.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud13")), "", dsUD.Tables(0).Rows(0).Item("ud13"))
                txtUserDefined14.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud14")), "", dsUD.Tables(0).Rows(0).Item("ud14"))
                txtUserDefined15.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud15")), "", dsUD.Tables(0).Rows(0).Item("ud15"))
                txtUserDefined16.Text = IIf(IsDBNull(dsUD.Tables(0).Rows(0).Item("ud16")), "", dsUD.Tables(0).Rows(0).Item("ud16"))
            Else
                ' not found so clear all fields
                txtUserDefined3.Text = ""
                txtUserDefined4.Text = ""
                txtUserDefined5.Text = ""
                txtUserDefined6.Text = ""
                txtUserDefined7.Text = ""
                txtUserDefined8.Text = ""
                txtUserDefined9.Text = ""
                txtUserDefined10.Text = ""
                txtUserDefined11.Text = ""
                txtUserDefined12.Text = ""
                txtUserDefined13.Text = ""
                txtUserDefined14.Text = ""
                txtUserDefined15.Text = ""
                txtUserDefined16.Text = ""
            End If
        Catch expE As Exception

        Finally
            ' Setting dsUD to Nothing only drops this method's reference to the local dataset.
            If Not dsUD Is Nothing Then
                dsUD = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Splits on commas, trims each part, converts it with CLng and joins the parts back with
    ''' commas, so " 5, 42 ,7" becomes "5,42,7". CLng rounds fractions to the nearest even number on
    ''' a tie, so "3.6" gives 4 and "2.5" gives 2. An empty part, such as a trailing comma, throws,
    ''' and the exception goes to the caller.
    ''' </summary>
    Private Function JoinClientIds(ByVal sIDs As String) As String
        Dim sParts() As String = sIDs.Split(","c)
        Dim i As Integer
        For i = 0 To sParts.Length - 1
            sParts(i) = CLng(Trim(sParts(i))).ToString()
        Next
        Return String.Join(",", sParts)
    End Function

#Region "Cust User Defined Questions and Saving"

    ''' <summary>
    ''' Does nothing unless bTABUSERDEFINED_CLICK is True. When it is, the method checks whether the
    ''' client already has a user defined row, then updates that row or inserts a new one with all
    ''' fourteen fields, and finally clears the flag. If an exception occurs before the flag is
    ''' cleared, the flag stays set, so a later call tries the save again.
    ''' </summary>
    Private Sub Save_Cust_UserDefined()

        Dim lClientId As Long
        Dim sSQLUD As String = ""


        Dim sUD3 As String
        Dim sUD4 As String
        Dim sUD5 As String
        Dim sUD6 As String
        Dim sUD7 As String
        Dim sUD8 As String
        Dim sUD9 As String
        Dim sUD10 As String
        Dim sUD11 As String
        Dim sUD12 As String
        Dim sUD13 As String
        Dim sUD14 As String
        Dim sUD15 As String
        Dim sUD16 As String


        Dim dsUD As New DataSet
        Dim bSuccess As Boolean = False

        Try

            ' A blank or non-numeric id ends the save here, so nothing is looked up or written
            ' without a customer id.
            Try
                ' CLng throws on blank or non-numeric text, which leads to the Exit Sub below.
                lClientId = CLng(txtClientId.Text)
            Catch A_Exp As Exception
                Exit Sub
            End Try

            ' The flag is set outside these methods. It is cleared below once the write statement
            ' has run, so each setting of the flag leads to one save.
            If bTABUSERDEFINED_CLICK = True Then

                ' Determine if this customer ID has any user defined records
                sSQLUD = "SELECT client_id FROM tbClientInfo_UD WHERE client_id = " & lClientId.ToString
                ' Here bSuccess is read as "a row already exists", and it decides between UPDATE
                ' and INSERT.
                bSuccess = globalClass.GetDataIntoDataSet(sSQLUD, "tbClientInfo_UD", dsUD, True)

                ' Each box follows the same pattern. Nothing becomes an empty string. Otherwise
                ' single quotes are doubled and the text is trimmed, so " it's " becomes "it''s".
                If txtUserDefined3.Text Is Nothing Then
                    sUD3 = ""
                Else
                    sUD3 = Trim(Replace(txtUserDefined3.Text, "'", "''"))
                End If

                If txtUserDefined4.Text Is Nothing Then
                    sUD4 = ""
                Else
                    sUD4 = Trim(Replace(txtUserDefined4.Text, "'", "''"))
                End If


                If txtUserDefined5.Text Is Nothing Then
                    sUD5 = ""
                Else
                    sUD5 = Trim(Replace(txtUserDefined5.Text, "'", "''"))
                End If

                If txtUserDefined6.Text Is Nothing Then
                    sUD6 = ""
                Else
                    sUD6 = Trim(Replace(txtUserDefined6.Text, "'", "''"))
                End If

                If txtUserDefined7.Text Is Nothing Then
                    sUD7 = ""
                Else
                    sUD7 = Trim(Replace(txtUserDefined7.Text, "'", "''"))
                End If

                If txtUserDefined8.Text Is Nothing Then
                    sUD8 = ""
                Else
                    sUD8 = Trim(Replace(txtUserDefined8.Text, "'", "''"))
                End If

                If txtUserDefined9.Text Is Nothing Then
                    sUD9 = ""
                Else
                    sUD9 = Trim(Replace(txtUserDefined9.Text, "'", "''"))
                End If


                If txtUserDefined10.Text Is Nothing Then
                    sUD10 = ""
                Else
                    sUD10 = Trim(Replace(txtUserDefined10.Text, "'", "''"))
                End If

                If txtUserDefined11.Text Is Nothing Then
                    sUD11 = ""
                Else
                    sUD11 = Trim(Replace(txtUserDefined11.Text, "'", "''"))
                End If

                If txtUserDefined12.Text Is Nothing Then
                    sUD12 = ""
                Else
                    sUD12 = Trim(Replace(txtUserDefined12.Text, "'", "''"))
                End If


                If txtUserDefined13.Text Is Nothing Then
                    sUD13 = ""
                Else
                    sUD13 = Trim(Replace(txtUserDefined13.Text, "'", "''"))
                End If


                ' 16 user defined BOXES ( 3 is the first, 16 is the last ) 
                If txtUserDefined14.Text Is Nothing Then
                    sUD14 = ""
                Else
                    sUD14 = Trim(Replace(txtUserDefined14.Text, "'", "''"))
                End If

                If txtUserDefined15.Text Is Nothing Then
                    sUD15 = ""
                Else
                    sUD15 = Trim(Replace(txtUserDefined15.Text, "'", "''"))
                End If

                If txtUserDefined16.Text Is Nothing Then
                    sUD16 = ""
                Else
                    sUD16 = Trim(Replace(txtUserDefined16.Text, "'", "''"))
                End If

                ' The INSERT supplies client_id itself, so the new row is tied to the id parsed
                ' above.
                If Not bSuccess Then
                    ' record doesn't exist so insert it
                    sSQLUD = "INSERT INTO tbClientInfo_UD (client_id, ud3, ud4, ud5, ud6, ud7, ud8, ud9 " & _
                          " , ud10, ud11, ud12, ud13, ud14, ud15, ud16) VALUES (" & lClientId & ", '" & sUD3 & "', '" & sUD4 & _
                          "', '" & sUD5 & "', '" & sUD6 & "', '" & sUD7 & "', '" & sUD8 & "', '" & sUD9 & _
                          "', '" & sUD10 & "', '" & sUD11 & "', '" & sUD12 & "', '" & sUD13 & "', '" & sUD14 & _
                          "', '" & sUD15 & "', '" & sUD16 & "')"
                Else
                    ' Update the tbUserDefined table
                    sSQLUD = "UPDATE tbClientInfo_UD SET  client_id = " & lClientId & " , ud3 = '" & sUD3 & _
                    "'  , ud4 = '" & sUD4 & _
                    "'  , ud5 = '" & sUD5 & "'  , ud6 = '" & sUD6 & _
                    "'  , ud7 = '" & sUD7 & "'  , ud8 = '" & sUD8 & _
                    "'  , ud9 = '" & sUD9 & "'  , ud10 = '" & sUD10 & _
                    "'  , ud11 = '" & sUD11 & "'  , ud12 = '" & sUD12 & _
                    "'  , ud13 = '" & sUD13 & "'  , ud14 = '" & sUD14 & _
                    "'  , ud15 = '" & sUD15 & _
                    "'  , ud16 = '" & sUD16 & _
                    "' WHERE client_id = " & lClientId
                End If

                ' The flag is cleared after this statement runs, whatever value it returns.
                bSuccess = globalClass.GetDataAndUpdate(sSQLUD, 0, "", "", False)

                bTABUSERDEFINED_CLICK = False
            End If

        Catch ex As Exception
            ' lClientId always holds the parsed id here, because a failed parse has already left
            ' the method.
            MessageBox.Show("Error saving one or more User Defined fields for Customer # " & lClientId.ToString & " - " & ex.Message.ToString & ".  Please try again.", "Customer - Error saving User Defined", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Releases the local dataset reference on every path, including the early Exit Sub.
            If Not dsUD Is Nothing Then
                dsUD = Nothing
            End If

        End Try

    End Sub
#End Region

End Class
