' Prepares the customer screen after its textboxes are cleared. A shared preference value may load
' the first record or start a customer search. If it started no search, a pending request in
' frmMain's shared field starts a customer or customer-type search, and that field is then
' emptied.
Partial Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    Private Sub bCLEAR_S()
        Try
            ClearTextboxes("")
            Dim bActivateSearch As Boolean = False
            Dim bClearDefault As Boolean = False

            bCLEAR = bClearDefault
            ' Preference "1" and any unrecognised value only leave the screen cleared, and bCLEAR
            ' is set True only on a search path.
            Select Case globalClass.gCUSTSCREEN_PREF
                Case "1"
                    bCLEAR = False
                Case "2"
                    bCLEAR = False
                    LOADFIRSTRECORD_S(0, bCLEAR)
                Case "3"
                    bActivateSearch = True
                    Dim bClearSearch As Boolean = True
                    bCLEAR = bClearSearch
                    btn_CustSEARCH_Click()
                Case Else
                    bCLEAR = False
            End Select

            If bActivateSearch = False Then
                If frmMain.bGLOBALSEARCH_CUST = "SEARCH_CUST" Then
                    bActivateSearch = True
                    bCLEAR = True
                    btn_CustSEARCH_Click()
                ElseIf frmMain.bGLOBALSEARCH_CUST = "SEARCH_CUST_TYPE" Then
                    bActivateSearch = True
                    bCLEAR = True
                    btn_CustTypeSEARCH_Click()
                End If
                ' The shared request is reset only on this branch, so with preference "3" any
                ' pending request stays set.
                Dim sFindGVSearch As String = ""
                frmMain.bGLOBALSEARCH_CUST = sFindGVSearch
            End If

        Catch ex As Exception
            ' Any failure is shown to the user and is not rethrown.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
