Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form


    '*******************************************************
    'MODULE 3
    '*******************************************************
    '08/08/2004
    'VIEW QUOTE HTML/PDF
    Public Sub viewQUOTE(Optional ByVal PDF_ As Boolean = False) 'Ctrl+H
        '-----------------------------------------------------------------------------
        'DESC: Presents a WebBrowser control which allows the user to view the quote document
        '-----------------------------------------------------------------------------

        Try


            Dim tmpPDF2printPATH As String = ""
            Dim tmpPDF2VIEWPATH As String

            If bSUCCESS = True Then
                Dim frmPREVIEW As New frmBrowser(Me)

                '3/26/2014
                '<-- 2000... QUOTE
                tmpPDF2printPATH = tmpPATH & "q-" & Me.lblQuoteId.Text.ToString & "_Print.HTM"
                ' The preview form reads these shared fields, so they must be set before
                ' ShowDialog.
                frmBrowser.tmpQuotePath = tmpPDF2printPATH
                frmBrowser.gQUOTE_OPEN_ID2 = bQUOTE_OPEN_ID2

                If PDF_ = True Then
                    'CHECK IF FOR CREATE PDF
                    If InStr(frmBrowser.tmpQuotePath, ".htm", CompareMethod.Text) > 0 Then
                        ' Text comparison lets ".htm" match the ".HTM" built above. Only the
                        ' first occurrence is replaced.
                        frmBrowser.tmpQuotePath = Replace(frmBrowser.tmpQuotePath, ".htm", ".pdf", , 1, CompareMethod.Text)
                    End If

                    ' "_PRINT" matches "_Print" case-insensitively. For example,
                    ' "q-12_Print.HTM" becomes "q-12_Print.pdf" and then "q-12_PDF.pdf".
                    If InStr(frmBrowser.tmpQuotePath, "_PRINT", CompareMethod.Text) > 0 Then
                        tmpPDF2VIEWPATH = Replace(frmBrowser.tmpQuotePath, "_PRINT", "_PDF", , 1, CompareMethod.Text)
                        frmBrowser.tmpQuotePath = tmpPDF2VIEWPATH
                    End If

                End If

                ' This is stored even when the file turns out to be missing.
                globalClass.sQuotePath = frmBrowser.tmpQuotePath

                'NEW VIEW MECHANISM
                If System.IO.File.Exists(frmBrowser.tmpQuotePath) Then
                    ' ShowDialog blocks, so the reset below runs only after the preview
                    ' closes.
                    frmPREVIEW.ShowDialog()
                Else
                    MessageBox.Show("The file could not be found in order to Print Preview.", "SING: Document Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If


                'RELOAD QUOTE SNAPSHOT
                frmBrowser.gQUOTE_OPEN_ID2 = 0

                frmPREVIEW.Dispose()
                frmPREVIEW = Nothing
            Else
                'NEED TO SAVE ORIGINAL
                If MessageBox.Show("You must save again because information has changed since last previewing.  Would you like to Save now?", "Save? Preview", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    'SAVE
                    'NEW 12/19/2006
                    'SHOW HOURGLASS
                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    ' The retry below previews the same version that was requested. If
                    ' the save leaves bSUCCESS false, the retry prompts again.
                    pub_SaveQuote(True, True)

                    'NEW 12/19/2006
                    'SHOW HOURGLASS
                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    'CALL ONE MORE TIME TO PREVIEW AFTER SAVING
                    viewQUOTE(PDF_)
                Else
                    ' Both No and Cancel end here, with no save and no preview.
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                End If

            End If
        Catch ex As Exception
            Cursor.Current = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "SING: Document Preview", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub CREATE_PDF_FOR_USER_SUB(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            ' Exceptions are caught and shown to the user.
            createPDF()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SING: Create PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
