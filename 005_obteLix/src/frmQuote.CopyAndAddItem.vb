' Handles part of the quote window: toolbar actions on the current quote, launching an external
' PDF reader, copying a quote into a new tabbed window, and putting list-view items into the quote
' grid's table. A copy first writes the quote id, customer id, the COPY mode and the grid's
' inventory ids into globalClass and the shared gINV_FOR_QUOTE. Only then is a new frmQuote
' parented to the main form and added as a tab, whose control is then restyled. AddItemToQuoteGrid
' either appends a new DataRow or overwrites the selected one, depending on bEDIT. It then fills
' the row from fixed sub-item positions and a stock quantity read from tbInventory, and always
' finishes with a grid recalculation.
Imports System.IO
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports Advantage.Data.Provider

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Comma-separated inv_id values of every row in the quote being copied. It is Shared, so the
    ''' new frmQuote instance sees the value the copying instance wrote, and each copy overwrites
    ''' it.
    ''' </summary>
    Private Shared gINV_FOR_QUOTE As String

    ''' <summary>
    ''' Dispatches on the clicked button's Tag, 0 through 6, and shows the wait cursor while the
    ''' action runs.
    ''' </summary>
    Private Sub QuoteToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        ' The previous cursor is saved so the Finally block can restore it, even for the cases
        ' that leave through Exit Sub.
        Dim TempCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim strType As String = "q-"
            Dim strFileName As String = bQUOTE_OPEN_ID2
            ' Builds the file name from the open quote id, for example "105" gives
            ' "q-105_Print.HTM".
            Dim strFilePDF As String = strType & strFileName.ToString & "_Print.HTM"
            Select Case e.Button.Tag
                Case 0
                    'print quote
                    Call PrintQuote(True, True)
                    ' The name is rebuilt after printing, from bQUOTE_OPEN_ID2 as it stands once
                    ' PrintQuote has returned.
                    strFilePDF = "q-" & bQUOTE_OPEN_ID2.ToString & "_Print.HTM"
                Case 1, 2
                    'edit quote 
                    Call EditQuote(e.Button.Tag)
                Case 3
                    Call gridQUOTE_delete()
                    'delete quote
                    Exit Sub
                Case 4
                    Call send_quote_email("")
                    Exit Sub
                Case 5
                    'copy quote
                    Call COPY_QUOTE_Macro()
                Case 6
            End Select
        Catch ex As Exception
            ' Any exception from the called routines ends up here, and its message is appended to
            ' the fixed warning text.
            MessageBox.Show("There is a problem with this quote action.  Please try again or call us for Support." & vbCrLf & vbCrLf & ex.Message.ToString, "Quote", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Cursor.Current = TempCursor
        End Try
    End Sub


    ''' <summary>
    ''' Opens the given file in an external PDF reader executable. The reader folder comes from the
    ''' saved setting, or from a directory dialog when that setting is empty.
    ''' </summary>
    Public Sub ViewPdf(ByVal document As String)
        Dim strPDFPath As String = ""
        Dim strPDF_Exe As String = ""
        Try

            ' For this server type a fixed folder is used, and the saved PDF_Path setting is
            ' ignored.
            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                strPDFPath = "C:\Program Files\Adobe\Acrobat 7.0\Reader"
            Else
                ' GetSetting reads the per-user application setting, with an empty string as the
                ' default, so a first run takes the dialog branch below.
                strPDFPath = GetSetting("CEWApp", "Startup", "PDF_Path", "")
            End If

            ' AcroRd32.exe is tried before Acrobat.exe. The folder string from FilePathCheck is
            ' joined directly with the executable name.
            If strPDFPath.Length > 0 Then
                If System.IO.File.Exists(globalClass.FilePathCheck(strPDFPath.ToString) & "AcroRd32.exe") Then
                    strPDF_Exe = globalClass.FilePathCheck(strPDFPath.ToString) & "AcroRd32.exe"
                ElseIf System.IO.File.Exists(globalClass.FilePathCheck(strPDFPath.ToString) & "Acrobat.exe") Then
                    strPDF_Exe = globalClass.FilePathCheck(strPDFPath.ToString) & "Acrobat.exe"
                Else
                    ' The stored path is cleared when neither executable exists, so the next call
                    ' falls through to the directory dialog instead of failing again.
                    SaveSetting("CEWApp", "Startup", "PDF_Path", "")
                    MessageBox.Show("You must have Adobe Acrobat Reader 5.0 or greater in order to view Pdf files." & vbCrLf & vbCrLf & "Cannot find the AcroRd32.exe or Acrobat.exe application in order to launch Adobe Reader." & vbCrLf & vbCrLf & "Please locate the folder where the .EXE application resides on your computer and try again.", "Pdf Viewer {1}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
                ' The document path is wrapped in quotes so that a path containing spaces reaches
                ' the reader as a single argument.
                System.Diagnostics.Process.Start(strPDF_Exe.ToString, """" & document.ToString & """")
            Else
                ' The user picks a folder in a directory dialog, and the path from its directory
                ' list is taken as the candidate reader folder.
                Dim f As New frmDirectory
                f.Label1.Text = "Adobe PDF Reader path is usually:" & vbCrLf & "C:\Program Files\Adobe\Acrobat\Reader\"
                f.Label1.Visible = True
                f.ShowDialog()
                strPDFPath = f.DirListBox1.Path.ToString
                If strPDFPath.Length > 0 Then
                    ' The chosen folder is saved before it is checked. If no executable is found
                    ' there, the setting is reset to empty just below.
                    SaveSetting("CEWApp", "Startup", "PDF_Path", strPDFPath.ToString)
                    If System.IO.File.Exists(globalClass.FilePathCheck(strPDFPath.ToString) & "AcroRd32.exe") Then
                        strPDF_Exe = globalClass.FilePathCheck(strPDFPath.ToString) & "AcroRd32.exe"
                    ElseIf System.IO.File.Exists(globalClass.FilePathCheck(strPDFPath.ToString) & "Acrobat.exe") Then
                        strPDF_Exe = globalClass.FilePathCheck(strPDFPath.ToString) & "Acrobat.exe"
                    Else
                        SaveSetting("CEWApp", "Startup", "PDF_Path", "")
                        MessageBox.Show("You must have Adobe Acrobat Reader 5.0 or greater in order to view Pdf files." & vbCrLf & vbCrLf & "Cannot find the AcroRd32.exe or Acrobat.exe application in order to launch Adobe Reader." & vbCrLf & vbCrLf & "Please locate the folder where the .EXE application resides on your computer and try again.", "Pdf Viewer {1}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                    System.Diagnostics.Process.Start(strPDF_Exe.ToString, """" & document.ToString & """")
                Else
                    SaveSetting("CEWApp", "Startup", "PDF_Path", "")
                    MessageBox.Show("You must have Adobe Acrobat Reader 5.0 or greater in order to view Pdf files." & vbCrLf & vbCrLf & "Please download for free from http://www.Adobe.com/Reader", "Pdf Viewer {2}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
                ' The dialog form is disposed on both outcomes of this branch.
                If f IsNot Nothing Then
                    f.Dispose()
                    f = Nothing
                End If
            End If
        Catch ex As Exception
            ' Any failure, including one from Process.Start, clears the saved path so the user is
            ' asked for the folder next time.
            SaveSetting("CEWApp", "Startup", "PDF_Path", "")
            MessageBox.Show("You must have Adobe Acrobat Reader 5.0 or greater in order to view Pdf files." & vbCrLf & vbCrLf & "Please download for free from http://www.Adobe.com/Reader" & vbCrLf & vbCrLf & ex.Message.ToString, "Pdf Viewer {2}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current quote into a new frmQuote tab. The shared state is filled in first, and
    ''' then the new form is added to the active tab group.
    ''' </summary>
    Private Sub COPY_QUOTE_Macro()
        ' The new form is constructed here, before the global values below are assigned.
        Dim frmTempQuote As New frmQuote
        Dim cntr As Integer = 0
        Dim nCntr As Integer = 0
        Try
            globalClass.bQUOTE_MODE = "COPY"
            ' The open-quote id and the customer id are copied from this window's labels into
            ' globalClass for the new window to use.
            bQUOTE_OPEN_ID2 = lblQuoteId.Text

            globalClass.bQUOTE_OPEN_ID = bQUOTE_OPEN_ID2.ToString
            nCntr = C1QuoteView2.Splits(0).Rows.Count
            globalClass.arrCustQuote = lblCustId.Text.ToString

            gINV_FOR_QUOTE = ""
            ' The loop joins the inv_id of every grid row. For rows with ids 12, 15 and 20 the
            ' result is "12,15,20". An empty grid leaves the string empty.
            If nCntr = 0 Then
                gINV_FOR_QUOTE = ""
            Else
                For cntr = 0 To nCntr - 1
                    If Len(gINV_FOR_QUOTE) <> 0 Then
                        gINV_FOR_QUOTE = gINV_FOR_QUOTE & "," & C1QuoteView2(cntr, "inv_id").ToString
                    Else
                        gINV_FOR_QUOTE = C1QuoteView2(cntr, "inv_id").ToString
                    End If
                Next
            End If

            ' With no active leaf, no tab is created and the new form is never shown, but the COPY
            ' mode and ids set above remain in globalClass.
            If globalClass.frm_Main.TabbedGroups3.ActiveLeaf IsNot Nothing Then

                Dim TabPage1 As Crownwood.DotNetMagic.Controls.TabPage = globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages.Add(NewTabPage_Quote(frmTempQuote))
                Call FormatQuoteTabControl()

            End If

        Catch ex As Exception
            MessageBox.Show("There is a problem copying Document.  Please try again or call us for Support." & vbCrLf & vbCrLf & ex.Message.ToString, "Quote - Copy", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If frmTempQuote IsNot Nothing Then
                ' Only the local reference is cleared. Once added, the form stays reachable
                ' through its tab page and QuotesWinCollection.
                frmTempQuote = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Wraps the given form in a new tab page and registers it with the main form. If any step
    ''' throws, the exception is swallowed and the function returns Nothing.
    ''' </summary>
    Protected Function NewTabPage_Quote(ByVal frmTempQuote As frmQuote) As Crownwood.DotNetMagic.Controls.TabPage

        Try

            ' The shared counter is increased before the title is built, so the first copied
            ' window is titled "Document # - 1" and numbers are never reused during the session.
            frmMain.childQuoteCounter = frmMain.childQuoteCounter + 1
            'Apply the MDI parent of this instance
            'to be the parent of the newly created form.
            frmTempQuote.MdiParent = globalClass.frm_Main
            'Create new tab page with title and form
            Dim NewTabPage2 As New Crownwood.DotNetMagic.Controls.TabPage(" Document # - " & frmMain.childQuoteCounter & " ", frmTempQuote)
            'optional if you want to see how to "set" the value of custom property using the TabPage.Tag property
            NewTabPage2.Tag = NewTabPage2.Handle.ToString()
            'Make sure new tab is selected
            NewTabPage2.Selected = True
            'Add form to the collections of quote windows
            frmMain.QuotesWinCollection.Add(frmTempQuote, NewTabPage2.Tag)
            ' Setting the parameter to Nothing has no effect on the caller or on the collection,
            ' which still hold the form.
            If frmTempQuote IsNot Nothing Then
                frmTempQuote = Nothing
            End If
            Return NewTabPage2
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Styles the active leaf's tab control after a tab is added. It also locks the tab group's
    ''' layout and resize bars and fills the host with the group.
    ''' </summary>
    Private Sub FormatQuoteTabControl()

        Dim tc As Crownwood.DotNetMagic.Controls.TabControl
        Try
            If globalClass.frm_Main.TabbedGroups3.ActiveLeaf IsNot Nothing Then
                tc = globalClass.frm_Main.TabbedGroups3.ActiveLeaf.GroupControl
                globalClass.frm_Main.TabbedGroups3.Dock = DockStyle.Fill
                globalClass.frm_Main.TabbedGroups3.LayoutLock = True
                globalClass.frm_Main.TabbedGroups3.ResizeBarLock = True
                tc.AutoScroll = True
                tc.PositionTop = True
                tc.HotTrack = True
                tc.HotTextColor = Maroon
                tc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                tc.Appearance = Crownwood.DotNetMagic.Controls.VisualAppearance.MultiDocument
            End If
        Catch ex As Exception
        Finally
            ' Any styling error is swallowed, and the local reference is dropped either way.
            If tc IsNot Nothing Then
                tc = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Writes one list-view item into the quote table and returns True on success. When bEDIT is
    ''' False a new row is appended. Otherwise the grid's current row is overwritten in place.
    ''' bAdditiveFlag selects between two sub-item layouts: with it, item_num is read from index 9
    ''' and cost from 10. Without it, item_num comes from 20 and cost from 21, and index 9 is read
    ''' as the vendor. The Finally block recalculates the grid whatever the outcome.
    ''' </summary>
    Private Function AddItemToQuoteGrid(ByVal sitem As ListViewItem, Optional ByVal bAdditiveFlag As Boolean = False, Optional ByVal strTaxAdd As String = "", Optional ByVal bShip As Boolean = False, Optional ByVal nGridRowCnt As Integer = -1, Optional ByVal strSortCol As String = "") As Boolean

        Dim bAdded As Boolean = False

        Dim i As Integer = 0

        Try

            Dim rowIndex As DataRow

            ' A new row is detached until the Rows.Add at the end, so a throw before that point
            ' leaves the table without the new row.
            If bEDIT = False Then

                rowIndex = DataSet_tbQuoteGrid21.Tables(0).NewRow
                Try
                    ' Each bShipEdit write sits in its own Try, so a table without that column
                    ' does not stop the item from being added.
                    rowIndex("bShipEdit") = 1
                Catch ex As Exception
                End Try

            Else
                Try
                    If C1QuoteView2.Bookmark > 0 Then
                        ' In edit mode the grid Bookmark is used as an index into the table's
                        ' view, which the grid shows (sorted as it shows it), or Row when Bookmark
                        ' is 0 or cannot be read. The row changed is the one at that position.
                        rowIndex = DataSet_tbQuoteGrid21.Tables(0).DefaultView(C1QuoteView2.Bookmark).Row
                    Else
                        rowIndex = DataSet_tbQuoteGrid21.Tables(0).DefaultView(C1QuoteView2.Row).Row
                    End If
                Catch ex As Exception
                    rowIndex = DataSet_tbQuoteGrid21.Tables(0).DefaultView(C1QuoteView2.Row).Row
                End Try
                Try
                    ' When editing, bShipEdit is cleared unless the call is a shipping line, for
                    ' which it is left unchanged.
                    If Not bShip Then
                        rowIndex("bShipEdit") = 0
                    End If
                Catch ex As Exception
                End Try

            End If

            rowIndex("inv_id") = sitem.SubItems(0).Text.ToString

            ' A shipping line always gets quantity 1. Otherwise sub-item 6 is used, with 1 when
            ' that text is empty or the index does not exist.
            If bShip Then
                rowIndex("quantity_quote") = 1
            Else
                Try
                    If Len(sitem.SubItems(6).Text) > 0 Then
                        rowIndex("quantity_quote") = sitem.SubItems(6).Text
                    Else
                        rowIndex("quantity_quote") = 1
                    End If
                Catch ex As Exception
                    rowIndex("quantity_quote") = 1
                End Try
            End If

            Try
                ' A missing sub-item index throws and leaves item_num empty.
                If bAdditiveFlag = True Then
                    rowIndex("item_num") = sitem.SubItems(9).Text.ToString
                Else
                    rowIndex("item_num") = sitem.SubItems(20).Text.ToString
                End If
            Catch ex As Exception
                rowIndex("item_num") = ""
            End Try


            Dim query As String
            query = ""

            'Create the DbConnection
            Dim cn As AdsConnection = New AdsConnection

            'Create a DbCommand
            Dim cmd As AdsCommand = New AdsCommand

            Try

                cn.ConnectionString = oCONN
                cn.Open()

                'Configure the command object and assign the connection

                cmd.Connection = cn

                cmd.CommandType = System.Data.CommandType.Text

                ' Long.Parse means a non-numeric inv_id throws here. The Catch then stores 1 as
                ' the stock quantity, just as for a connection failure.
                query = "SELECT [quantity] FROM tbInventory WHERE id = " & Long.Parse(rowIndex("inv_id").ToString).ToString

                'Assign the SQL statement to execute to the command object
                cmd.CommandText = query

                ' ExecuteScalar is used to retrieve a single value with a query
                rowIndex("nQuantity") = cmd.ExecuteScalar()

            Catch ex2 As Exception

                rowIndex("nQuantity") = 1

            Finally

                ' Close the connection when done with it
                If cn IsNot Nothing Then
                    ' The connection is closed in Finally, so it is released whether the lookup
                    ' succeeds or fails.
                    cn.Close()
                    cn = Nothing
                End If
                If cmd IsNot Nothing Then
                    cmd = Nothing
                End If

            End Try


            ' The sub-items 2 through 5 used here have no Try of their own, so a shorter item
            ' fails the whole call through the outer Catch.
            rowIndex("description") = sitem.SubItems(2).Text.ToString
            rowIndex("detail") = sitem.SubItems(3).Text.ToString

            With sitem.SubItems : rowIndex("model") = .Item(4).Text.ToString : End With

            '5 serialnum
            With sitem.SubItems : rowIndex("serialnum") = .Item(5).Text.ToString : End With

            Try
                If Len(sitem.SubItems(7).Text.ToString) > 0 Then
                    ' The cost is converted with CDbl. Empty or unparsable text stores the string
                    ' "0.0", which the column then receives in place of a number.
                    rowIndex("nShipCost") = CDbl(sitem.SubItems(7).Text)
                Else
                    rowIndex("nShipCost") = "0.0"
                End If
            Catch ex As Exception
                rowIndex("nShipCost") = "0.0"
            End Try

            Try
                ' The price goes through currency text and back to a Double. This limits it to
                ' gQUOTEMISC_DECIMALS decimal places, and bad input is replaced by zero formatted
                ' the same way.
                rowIndex("price_as_is") = CDbl(FormatCurrency(sitem.SubItems(1).Text.ToString, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault))
            Catch ex As Exception
                rowIndex("price_as_is") = CDbl(FormatCurrency("0.00", CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault))
            End Try


            If bAdditiveFlag = True Then
                ' In the additive layout the tax flag follows the EmailTax setting and the rate is
                ' the customer rate. The extended price starts at zero.
                If globalClass.gQUOTEMISC_EmailTax = "1" Then
                    rowIndex("bTax") = 1
                Else
                    rowIndex("bTax") = 0
                End If
                Try
                    rowIndex("nTax") = nCustTax
                Catch ex As Exception
                    rowIndex("nTax") = 0.0#
                End Try
                rowIndex("nExtendPrice") = 0.0#
                Try
                    rowIndex("nPriceModifier") = DBNull.Value
                Catch ex As Exception
                End Try

                Try
                    With sitem.SubItems : rowIndex("purchase_cost") = CDbl(.Item(10).Text) : End With
                Catch ex As Exception
                    rowIndex("purchase_cost") = 0.0#
                End Try

            Else

                Try
                    If Len(sitem.SubItems(18).Text.ToString) > 0 Then
                        ' A modifier of "0" or empty text is stored as DBNull instead of zero.
                        If sitem.SubItems(18).Text.ToString = "0" Then
                            rowIndex("nPriceModifier") = DBNull.Value
                        Else
                            rowIndex("nPriceModifier") = sitem.SubItems(18).Text.ToString
                        End If
                    Else
                        Try
                            rowIndex("nPriceModifier") = DBNull.Value
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                    Try
                        rowIndex("nPriceModifier") = DBNull.Value
                    Catch ex1 As Exception
                    End Try
                End Try

                Try
                    ' A rate in sub-item 14 takes priority, with the customer rate used when that
                    ' text is empty. Any failure, such as text that is not a number, stores 0.
                    If Len(sitem.SubItems(14).Text) > 0 Then
                        rowIndex("nTax") = CDbl(sitem.SubItems(14).Text)
                    Else
                        rowIndex("nTax") = nCustTax
                    End If
                Catch ex As Exception
                    rowIndex("nTax") = 0.0#
                End Try

                '17 nExtendPrice
                Try
                    If Len(sitem.SubItems(17).Text) > 0 Then
                        rowIndex("nExtendPrice") = CDbl(sitem.SubItems(17).Text)
                    Else
                        rowIndex("nExtendPrice") = 0.0#
                    End If
                Catch ex As Exception
                    rowIndex("nExtendPrice") = 0.0#
                End Try

                Try
                    rowIndex("sVendorPartNo") = sitem.SubItems(8).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sVendorPartNo") = ""
                End Try

                Try
                    rowIndex("sVendor") = sitem.SubItems(9).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sVendor") = ""
                End Try

                Try
                    rowIndex("sManufPartNo") = sitem.SubItems(10).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sManufPartNo") = ""
                End Try

                Try
                    rowIndex("sManuf") = sitem.SubItems(11).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sManuf") = ""
                End Try

                Try
                    rowIndex("nPurchNo") = sitem.SubItems(12).Text
                Catch ex4 As Exception
                    rowIndex("nPurchNo") = ""
                End Try

                Try
                    If Len(sitem.SubItems(13).Text) > 0 Then
                        rowIndex("sOrderDate") = sitem.SubItems(13).Text
                    Else
                        ' An empty or missing order date is replaced by the current time.
                        rowIndex("sOrderDate") = Now
                    End If
                Catch ex4 As Exception
                    rowIndex("sOrderDate") = Now
                End Try

                Try
                    rowIndex("sUnitWeight") = sitem.SubItems(15).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sUnitWeight") = ""
                End Try

                Try
                    rowIndex("sExtendWeight") = sitem.SubItems(16).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sExtendWeight") = ""
                End Try

                Try
                    rowIndex("sInvPics") = sitem.SubItems(19).Text.ToString
                Catch ex4 As Exception
                    rowIndex("sInvPics") = ""
                End Try

                Try
                    'cost 
                    rowIndex("purchase_cost") = CDbl(sitem.SubItems(21).Text)
                Catch ex4 As Exception
                    rowIndex("purchase_cost") = 0.0#
                End Try

                Try

                    ' Sub-item 22 holds a Boolean string such as "True". If it is missing or
                    ' cannot be parsed, the EmailTax setting decides the flag, the same rule the
                    ' additive layout uses.
                    If CBool(sitem.SubItems(22).Text) Then
                        rowIndex("bTax") = 1
                    Else
                        rowIndex("bTax") = 0
                    End If

                Catch ex As Exception

                    If globalClass.gQUOTEMISC_EmailTax = "1" Then
                        rowIndex("bTax") = 1
                    Else
                        rowIndex("bTax") = 0
                    End If

                End Try

            End If

            'only add if no edit mode
            If bEDIT = False Then
                ' Only new rows are added here. An edited row already belongs to the table, so its
                ' changes show up without being added again.
                DataSet_tbQuoteGrid21.Tables(0).Rows.Add(rowIndex)
            End If

            ' The Finally block still runs after this return, so the grid is recalculated before
            ' the caller receives True.
            Return True

        Catch ex As Exception

            MessageBox.Show("Problem adding item to quotation grid - " & ex.Message.ToString & vbCrLf & vbCrLf & "Please contact Support.", "Adding item to quotation [Detail Quote Row]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False

        Finally

            Try
                Dim nRowSel As Integer = 0
                bLOAD = True
                ' A caller-supplied row index is used when given. Otherwise the last grid row is
                ' used: with 5 rows that is index 4, and an empty grid gives -1, so no calculation
                ' runs.
                If nGridRowCnt >= 0 Then
                    nRowSel = nGridRowCnt
                Else
                    nRowSel = C1QuoteView2.Splits(0).Rows.Count - 1
                End If
                If nRowSel >= 0 Then
                    Call Calculate_grid(nRowSel, True, strSortCol)
                End If
            Catch ex As Exception
            Finally
                ' bLOAD is True only while Calculate_grid runs, and this Finally resets it even if
                ' the calculation throws.
                bLOAD = False
            End Try

        End Try

    End Function

End Class
