' Handlers on a partial form that start QuickBooks imports through modQuickBooks and close the
' form. The chart-of-accounts handler asks for confirmation, opens a session, runs the import and
' records a sync time only when the import reports no error. Inventory and customer imports are
' delegated to helper routines. Every handler catches exceptions and shows a message box instead
' of rethrowing.
Imports C1.Win.C1Command
Imports Microsoft.Office.Interop

Partial Public Class frmQBManager

    Private Sub C1Command2_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click

        Try
            ' Any exception raised while closing is swallowed, so the form simply stays open.
            Me.Close()

        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    Private Sub ImageButton1_Click() Handles ImageButton1.Click

        Dim msg As String
        ' MessageBox.Show returns a DialogResult stored here as MsgBoxResult. The comparisons
        ' below still hold because Yes and No have the same numeric values in both enums.
        Dim result As MsgBoxResult = 0
        Dim qbSession As QBFC4Lib.IMsgSetRequest
        msg = ""

        Try

            msg = "Are you sure that you want to Import Chart of Accounts list from QuickBooks?" + Constants.vbCrLf + Constants.vbCrLf + _
            "Note:  Please make sure that QuickBooks is open with a company file selected."

            result = MessageBox.Show(msg.ToString(), "QuickBooks - Chart of Accounts", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If result = MsgBoxResult.Yes Then

                Cursor.Current = Cursors.WaitCursor

                ' The import runs only if a session was opened; it receives the same qbSession
                ' that was passed here.
                If modQuickBooks.OpenConnectionBeginSession(qbSession) = True Then

                    Dim TimeSyncRequestID As Long = 0
                    Dim dtCurrentSyncTime As Date
                    ' The time is taken before the import starts, so the saved sync time marks the
                    ' start of the import rather than its end.
                    dtCurrentSyncTime = Date.Now
                    Dim hasError As Boolean = False
                    modQuickBooks.DoImportChartofAccounts(hasError, qbSession)

                    If hasError = False Then
                        ' The sync time is saved only when DoImportChartofAccounts left hasError
                        ' False.
                        modQuickBooks.SetLastTimeSync(dtCurrentSyncTime)
                        Dim sDates() As String
                        sDates = dtCurrentSyncTime.GetDateTimeFormats("G"c)
                    End If
                End If

            ElseIf result = MsgBoxResult.No Then
                ' Exit Sub inside Try still runs Finally, so EndSessionCloseConnection is called
                ' even though no session was opened.
                Exit Sub
            Else
                ' Cancel and closing the dialog land here and are treated the same as No.
                Exit Sub
            End If


        Catch ex As Exception
            MessageBox.Show("There were problems retrieving Chart of Accounts.  Please try again - " & ex.Message.ToString() & Constants.vbNewLine + Constants.vbNewLine + "If the problem persists, please contact Support.", "QB Manager - Chart of Accounts", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Runs on every path, including a failed open or an exception during the import.
            EndSessionCloseConnection()
        End Try

    End Sub

    Private Sub ImageButton2_Click() Handles ImageButton2.Click

        Try

            ' Only shows a notice; no invoices are read or sent.
            MessageBox.Show("Not active during demo period." + Constants.vbCrLf + _
                            Constants.vbCrLf + _
                            "You may send over Single Invoice at a time from Quote Module.", "QB Manager - Batch Invoices", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("There were problems retrieving Invoices from QuickBooks.  Please try again - " & ex.Message.ToString() & Constants.vbNewLine + Constants.vbNewLine + "If the problem persists, please contact Support.", "QB Manager - View Invoices", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Imports the five kinds of items from QuickBooks (parts, services, non-parts, assemblies,
    ''' other charges), one after the other; each kind asks first, so No skips it.
    ''' </summary>
    Private Sub C1Command3_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command3.Click
        Dim nTYPE As Integer

        Try
            ' The Try wraps the whole loop, so an exception in one item type skips every later
            ' type.
            For nTYPE = 1 To 5
                Import_InventoryFromQuickBooks(nTYPE)
            Next
        Catch ex As Exception
            MessageBox.Show("There were problems retrieving Inventory Items from QuickBooks.  Please try again - " & ex.Message.ToString() & Constants.vbNewLine + Constants.vbNewLine + "If the problem persists, please contact Support.", "QB Manager - Import Inventory Items", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub ImageButton3_Click() Handles ImageButton3.Click

        Try

            Import_CustomersFromQuickBooks()

        Catch ex As Exception
            MessageBox.Show("There were problems retrieving Customers from QuickBooks.  Please try again - " & ex.Message.ToString() & Constants.vbNewLine + Constants.vbNewLine + "If the problem persists, please contact Support.", "QB Manager - Import Customers", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

End Class
