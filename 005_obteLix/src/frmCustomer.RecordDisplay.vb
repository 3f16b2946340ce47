Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

#Region " Start-up, status and refresh "

    ''' <summary>
    ''' Empties the entry fields before the start-up preference applies; "" is the only mode the
    ''' form asks for.
    ''' </summary>
    Private Sub ClearTextboxes(ByVal sMode As String)
        ClearCustomerFields()
    End Sub

    ''' <summary>
    ''' Start-up preference "2": fills the customers of the list query (FillDataSet_Cust) and shows
    ''' the first one, bound, as a search does; the tabs are then enabled and uncovered.
    ''' </summary>
    Private Sub LOADFIRSTRECORD_S(ByVal sWhereIndex As Integer, ByVal bNoFill As Boolean)
        Try
            FillDataSet_Cust(sWhereIndex, bNoFill)
            If DataSet_Cust461.Tables.Count > 0 Then
                Display_Record(0)
                Results_Numbering(1, "First")
            End If
        Catch ex As Exception
        Finally
            cboCompany_SET_CUST()
            Me.tabCustMain2.Enabled = True
            panel_Cover.Visible = False
            panel_Cover.SendToBack()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the text in the main window's status bar (the panel that holds the page title).
    ''' </summary>
    Private Sub SetStatusMessage(ByVal sMessage As String)
        Try
            globalClass.frm_Main.StatusBar1.Panels(0).Text = sMessage
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the customers of the last search (the adapter's current query) again, after a
    ''' customer was deleted.
    ''' </summary>
    Private Sub Form_Refresh()
        DataSet_Cust461.Clear()
        AdsDataAdapter1.Fill(DataSet_Cust461, "tbClientInfo")
    End Sub

    ''' <summary>
    ''' After a delete: shows the customer at the counted position, or empties the fields when
    ''' none is left.
    ''' </summary>
    Private Sub Update_Record_Display()
        Try
            If DataSet_Cust461.Tables(0).Rows.Count > 0 Then
                If nCustRecords_Current > 0 Then
                    Me.BindingContext(DataSet_Cust461, "tbClientInfo").Position = CInt(nCustRecords_Current) - 1
                End If
                Display_Record(0)
            Else
                ClearCustomerFields()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Record display and saving "

    ''' <summary>
    ''' Shows the customer at the binding's position (the navigation moved it, or it is the one
    ''' the caller names): binds the fields when they are unbound, copies the row into the combos
    ''' and globals (show_client_record) and loads the selected tab's data for that customer.
    ''' </summary>
    Private Sub Display_Record(ByVal lClientId As Long)
        If txtClientId.DataBindings.Count = 0 Then
            BindCustomerFields()
        End If
        show_client_record()

        _sSEL_Value_CustCompany = ""
        _sSEL_Value_CustGrouping = ""
        bCHANGE_Value_CustGrouping = False
        bCHANGE_Value_CustCompany = False

        Load_Tab_Data_Fields()
    End Sub

    ''' <summary>
    ''' Blanks the boxes bound to the customer rows when a search leaves none: Windows blanks a
    ''' bound box once its list is empty, Mono's binding leaves the last customer's values in it
    ''' (its number, which the toolbar's Quote and the tabs then use).
    ''' </summary>
    Private Sub BlankBoundFields()
        For Each oBinding As Binding In Me.BindingContext(DataSet_Cust461, "tbClientInfo").Bindings
            If TypeOf oBinding.Control Is TextBoxBase Then oBinding.Control.Text = ""
        Next
    End Sub

    ''' <summary>
    ''' Keeps the changes made to the record left behind: they stay in the data set, marked to be
    ''' saved with the next save (which sends every changed row).
    ''' </summary>
    Private Sub Check_Transaction_Retain()
        If DataSet_Cust461.HasChanges() Then
            dataSetHasChangesCust = True
        End If
    End Sub

    ''' <summary>
    ''' The form's data: the customer rows, then the user-defined fields 3-16 of the shown customer.
    ''' Each bound field's value is written to the row first: Mono's EndCurrentEdit writes none,
    ''' so values set in code and the field still being edited would not reach the row.
    ''' </summary>
    Private Sub Save_Form_Data()
        For Each oBinding As Binding In Me.BindingContext(DataSet_Cust461, "tbClientInfo").Bindings
            Try
                oBinding.WriteValue()
            Catch ex As Exception
            End Try
        Next
        subSaveClientSetup()
        Save_Cust_UserDefined()
    End Sub

    ''' <summary>
    ''' Loads the company and grouping lists once and sets both boxes to the shown customer's
    ''' values.
    ''' </summary>
    Private Sub cboCompany_SET_CUST()
        Try
            If cboCompany.DataSource Is Nothing Then
                Set_Combo_CustCompany()
            End If
            If C1cboCustGrouping.DataSource Is Nothing Then
                Set_Combo_CustGrouping()
            End If
            cboCompany.Text = txtCompany1.Text
            C1cboCustGrouping.Text = txtGrouping1.Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After an e-mail to the customer: the last contact date (the one the customer lists filter
    ''' on) becomes today.
    ''' </summary>
    Private Sub UpdateLastEmailDate(ByVal lClientId As Long)
        globalClass.ExecuteParameterSQL("UPDATE tbClientInfo SET lastContactDate = ? WHERE id = ?", frmMain.oGLOBAL_CLASS.FormatDBDate(Now), lClientId)
    End Sub

    ''' <summary>
    ''' Saves the user's layout of the activity grid (column widths and order) to the file it is
    ''' loaded from; a grid that was never filled keeps the file as it is.
    ''' </summary>
    Private Sub SaveUserScreenSettings()
        Try
            If Not C1True_FlexActivity.DataSource Is Nothing Then
                C1True_FlexActivity.SaveLayout(Application.StartupPath.ToString & "\CustActivity.xml")
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Context menu "

    ''' <summary>
    ''' Removes the shown grouping from the grouping list (as its delete picture does).
    ''' </summary>
    Private Sub ToolBar_Select_Remove()
        pictGroupingDelete_Click(MenuItem6, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Removes the shown company from the company list (as its delete picture does).
    ''' </summary>
    Private Sub ToolBar_Select_Remove_Company()
        pictCompanyDelete_Click(MenuItem4, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Adds an activity for the shown customer in the activity dialog; after a save the activity
    ''' list is read again.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim frm As frmEditHistory
        Try
            If Len(Trim(txtClientId.Text)) = 0 Then Exit Sub
            globalClass.sClientId = Trim(txtClientId.Text)

            frm = New frmEditHistory
            frm.ShowDialog()
            If Not frmEditHistory.bDONE Then
                AddToActivityGrid(CLng(txtClientId.Text))
            End If
        Catch ex As Exception
        Finally
            frm = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The window's date and time pickers: their Text takes any date text, as the Windows control
    ''' does (the bound next-contact dates are stored in more than one form). Mono's picker reads
    ''' only its own display format and fails on the others; text that is no date in the picker's
    ''' range leaves the value as it is.
    ''' </summary>
    Friend Class LenientDateTimePicker
        Inherits System.Windows.Forms.DateTimePicker

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Dim dValue As Date
                If Len(value) = 0 Then
                    MyBase.Text = value
                ElseIf Date.TryParse(value, dValue) AndAlso dValue >= Me.MinDate AndAlso dValue <= Me.MaxDate Then
                    Me.Value = dValue
                End If
            End Set
        End Property
    End Class

End Class
