' Handles the customer and quote-state side of the quote form: picking a customer and filling the
' contact, address and tax fields, tracking which quote, invoice or purchase order is open,
' titling the active tab, and adding a miscellaneous line item. SelectCustomer and
' UpdateQuoteState both set the form-level flags bSAVE_cust and bSAVE_inv, and the save toolbar is
' enabled only when both are True. Values pass between forms through shared fields: the search
' form's mode and result, the popup's misc-item fields, and gCUST_FOR_QUOTE. UpdateQuoteState runs
' whenever the form is entered after loading, and its cleanup deletes the quote's temporary print
' file.
Imports System.Timers
Imports System.IO
Imports System.Math
Imports System.Drawing.Printing

Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1List
Imports C1.Win.C1Input
Imports C1.Win.C1Command

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Text.RegularExpressions


Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every open quote form, so it holds the customer id from whichever form last ran
    ''' SelectCustomer, including "0" after a failed pick.
    ''' </summary>
    Private Shared gCUST_FOR_QUOTE As String


    ''' <summary>
    ''' With e empty, replaces the quote's customer, address and tax rate; with "EMAIL1" or
    ''' "EMAIL2", only appends the chosen customer's address to the matching email box. The search
    ''' form returns its pick through a shared field rather than a return value.
    ''' </summary>
    Private Sub SelectCustomer(Optional ByVal e As String = "")
        Dim frm_SearchCustomer As New frmSearch_Customer 'used to let user pick an account
        Dim ds As New DataSet
        Dim bRtn As Boolean = False
        Dim rtn As Boolean = True

        Dim sVAL As String = ""
        Dim sSQL As String
        Dim sTABLE As String
        Dim sSQL2 As String
        Dim ds2 As DataSet
        Dim sEMAIL As String
        Dim s_cust_email1 As String
        Dim s_cust_email2 As String
        Dim sMSG As String
        Dim frmNotify As System.Windows.Forms.Form

        Dim oldCursor As System.Windows.Forms.Cursor
        oldCursor = System.Windows.Forms.Cursor.Current
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' The search form reads this shared mode while its dialog is open, so it must be set
            ' before ShowDialog, and the Finally block clears it again.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = "SINGLE"

            frm_SearchCustomer.ShowDialog()
            ' An empty result means the dialog was closed without a pick, and the method then does
            ' nothing more.
            sVAL = frmSearch_Customer.sCustSearch_ITEMS
            If Len(sVAL) > 0 Then
                sSQL = "SELECT t1.id, t1.contact_name, t1.client_name" &
                        ", t1.contact_email" &
                        ", t1.address_line_a, t1.address_line_b, t1.address_city" &
                        ", t1.address_state" &
                        ", t1.address_postalcode" &
                        ", t1.nTaxRate" &
                        ", t1.nActive" &
                        ", t1.billto_active" &
                        ", t1.shipto_active" &
                        " FROM tbClientInfo t1 " &
                        " WHERE t1.id = " & Trim(sVAL)
                sTABLE = "tbCustQuote"

                ' The id is joined into the SQL text, so the query runs only for a numeric value.
                ' A non-numeric pick leaves bRtn False and goes down the error path below.
                If IsNumeric(Trim(sVAL)) Then
                    bRtn = globalClass.GetDataIntoDataSet(sSQL, sTABLE, ds, True)
                End If

                '***bRtn True means the query executed successfully
                If bRtn = True Then
                    ' No row for the id counts as a failure, reported through bRtn just as a
                    ' failed query is.
                    If ds.Tables(0).Rows.Count > 0 Then
                        sEMAIL = Trim(ds.Tables(0).Rows(0)("contact_email").ToString)
                        Try
                            ' The pattern is unanchored and needs at least one non-@ character, an
                            ' @, and at least one further character. "a@b" passes, while "ab" and
                            ' an empty address fail. A failure only shows a notice; the address is
                            ' still used.
                            If Not Regex.IsMatch(sEMAIL, "(?<user>[^@]+)@(?<host>.+)") Then
                                sMSG = ""
                                sMSG = "The email address for the customer is not valid." & vbCrLf & vbCrLf & "Please make sure their is a valid email address for the customer."
                                frmNotify = Me.NotificationWindow1.Notify(sMSG.ToString)
                                If Not (frmNotify Is Nothing) Then frmNotify = Nothing
                            End If
                        Catch ex2 As Exception
                        End Try

                        ' The comparison ignores case, so "email1" selects the same branch as
                        ' "EMAIL1".
                        If UCase(e) = "EMAIL1" Then
                            s_cust_email1 = Trim(Me.txtEmail.Text.ToString)
                            Dim nLEN As Integer = Len(sEMAIL)
                            If nLEN > 0 Then
                                If Len(s_cust_email1) = 0 Then
                                    s_cust_email1 = sEMAIL
                                Else
                                    s_cust_email1 = s_cust_email1 & ";" & sEMAIL
                                End If

                                Me.txtEmail.Text = s_cust_email1
                            Else
                                ' An account without an address leaves the box's addresses.
                                Me.txtEmail.Text = s_cust_email1
                            End If
                        ElseIf UCase(e) = "EMAIL2" Then
                            s_cust_email2 = Trim(Me.txtEmail2.Text.ToString)
                            If Len(sEMAIL) > 0 Then
                                If Len(s_cust_email2) = 0 Then
                                    s_cust_email2 = sEMAIL
                                Else
                                    s_cust_email2 = s_cust_email2 & ";" & sEMAIL
                                End If

                                Me.txtEmail2.Text = s_cust_email2
                            Else
                                Me.txtEmail2.Text = s_cust_email2
                            End If
                        Else
                            ' A full pick overwrites the first email box with the customer's
                            ' address and empties the second box.
                            Me.lblCustId.Text = ds.Tables(0).Rows(0)("id").ToString
                            Me.lblCustomer.Text = ds.Tables(0).Rows(0)("contact_name").ToString
                            Me.lblCompany.Text = ds.Tables(0).Rows(0)("client_name").ToString
                            Me.txtEmail.Text = ds.Tables(0).Rows(0)("contact_email").ToString
                            Me.txtEmail2.Text = ""

                            'get billto or shipto (rtn will be False when the shipping address is used)
                            If Not (IsDBNull(ds.Tables(0).Rows(0)("billto_active"))) Then
                                If ds.Tables(0).Rows(0)("billto_active") = 1 Then
                                    rtn = True
                                ElseIf Not (IsDBNull(ds.Tables(0).Rows(0)("shipto_active"))) Then
                                    If ds.Tables(0).Rows(0)("shipto_active") = 1 Then
                                        rtn = False
                                    Else
                                        rtn = True
                                    End If
                                Else
                                    rtn = True
                                End If
                            Else
                                rtn = True
                            End If

                            If rtn = False Then
                                sSQL2 = ""
                                ds2 = New DataSet
                                ' Uses the id just written to lblCustId and picks address rows
                                ' whose type description is SHIPPING. Only the first returned row
                                ' is read.
                                sSQL2 = "SELECT * FROM tbClientAddresses2 t1 " &
                                        " INNER JOIN ref_AddressType t2 on t2.id = t1.nType " &
                                        " WHERE (t1.client_id = " & Me.lblCustId.Text & ") " &
                                        " AND UCase(t2.[description]) = 'SHIPPING'"

                                ' If the shipping query fails, rtn goes back to True so the
                                ' billing address from the main record is shown instead.
                                If globalClass.GetDataIntoDataSet(sSQL2, "tbClientAddresses2", ds2, True) = False Then
                                    rtn = True
                                Else
                                    rtn = False
                                    If IsDBNull(ds2.Tables(0).Rows(0)("address_line_a")) Then
                                        Me.lblAddress1.Text = ""
                                    Else
                                        Me.lblAddress1.Text = ds2.Tables(0).Rows(0)("address_line_a")
                                    End If
                                    If IsDBNull(ds2.Tables(0).Rows(0)("address_line_b")) Then
                                        Me.lblAddress2.Text = ""
                                    Else
                                        Me.lblAddress2.Text = ds2.Tables(0).Rows(0)("address_line_b")
                                    End If
                                    If IsDBNull(ds2.Tables(0).Rows(0)("address_city")) Then
                                        Me.lblCity.Text = ""
                                    Else
                                        Me.lblCity.Text = ds2.Tables(0).Rows(0)("address_city")
                                    End If
                                    If IsDBNull(ds2.Tables(0).Rows(0)("address_state")) = False Then
                                        Me.lblState.Text = ds2.Tables(0).Rows(0)("address_state")
                                    Else
                                        Me.lblState.Text = ""
                                    End If
                                    If IsDBNull(ds2.Tables(0).Rows(0)("address_postalcode")) = False Then
                                        Me.lblZip.Text = ds2.Tables(0).Rows(0)("address_postalcode")
                                    Else
                                        Me.lblZip.Text = ""
                                    End If
                                End If
                                If Not (ds2 Is Nothing) Then ds2 = Nothing
                            Else
                                rtn = True
                            End If

                            ' Fills the labels from the main record in two cases: billing was
                            ' chosen, or the shipping lookup failed.
                            If rtn = True Then
                                Me.lblAddress1.Text = ds.Tables(0).Rows(0)("address_line_a").ToString
                                Me.lblAddress2.Text = ds.Tables(0).Rows(0)("address_line_b").ToString
                                Me.lblCity.Text = ds.Tables(0).Rows(0)("address_city").ToString
                                Me.lblState.Text = ds.Tables(0).Rows(0)("address_state").ToString
                                Me.lblZip.Text = ds.Tables(0).Rows(0)("address_postalcode").ToString
                            End If

                            ' A null or non-numeric tax rate makes CDbl throw, so the tax rate
                            ' falls back to 0.
                            Try
                                nCustTax = CDbl(ds.Tables(0).Rows(0)("nTaxRate"))
                            Catch ex3 As Exception
                                nCustTax = 0
                            End Try
                        End If

                        ' Every successful pick resets bSUCCESS, including the email-only modes.
                        bSUCCESS = False
                    Else
                        bRtn = False
                    End If
                End If

                ' bRtn is True only when the query ran and returned a row.
                If bRtn = True Then
                    bSAVE_cust = True
                Else
                    ' On failure the customer fields are cleared and the id is set to "0". The
                    ' Finally block then copies that "0" into gCUST_FOR_QUOTE.
                    MessageBox.Show("Error assigning customer selected for document.  Please contact your administrator.", "Quote - error selecting customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.lblCustId.Text = "0"
                    Me.lblCustomer.Text = ""
                    Me.lblCompany.Text = ""
                    Me.txtEmail.Text = ""
                    Me.txtEmail2.Text = ""
                    Me.lblAddress1.Text = ""
                    Me.lblAddress2.Text = ""
                    Me.lblCity.Text = ""
                    Me.lblState.Text = ""
                    Me.lblZip.Text = ""
                    nCustTax = 0
                    bSAVE_cust = False
                End If

                ' The four toolbar commands and the dirty flag follow both flags together. A quote
                ' with a customer but no inventory lines stays disabled.
                If bSAVE_cust And bSAVE_inv Then
                    bDIRTY = True
                    Me.C1ToolBar1.CommandLinks.Item(0).Command.Enabled = True
                    Me.C1ToolBar1.CommandLinks.Item(1).Command.Enabled = True
                    Me.C1ToolBar1.CommandLinks.Item(2).Command.Enabled = True
                    Me.C1ToolBar1.CommandLinks.Item(3).Command.Enabled = True
                Else
                    bDIRTY = False
                    Me.C1ToolBar1.CommandLinks.Item(0).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks.Item(1).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks.Item(2).Command.Enabled = False
                    Me.C1ToolBar1.CommandLinks.Item(3).Command.Enabled = False
                End If

                If Not (ds Is Nothing) Then ds = Nothing
            End If
        Catch ex As Exception
            ' On an exception, fields filled so far stay as they are. The Finally block still
            ' runs, clearing the search mode, recording the current customer id and restoring the
            ' cursor.
            Exit Sub
        Finally
            ' Clearing the mode stops a later search from another caller from inheriting SINGLE.
            frmSearch_Customer.gFRM_CUSTSEARCH_MODE = ""
            gCUST_FOR_QUOTE = Me.lblCustId.Text.ToString
            System.Windows.Forms.Cursor.Current = oldCursor
        End Try
    End Sub
    ''' <summary>
    ''' While bLOAD is True the form is still loading, and the quote state is left alone.
    ''' </summary>
    Private Sub frmQuote_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If bLOAD = True Then
            Exit Sub
        End If
        Call UpdateQuoteState()
    End Sub
    ''' <summary>
    ''' Reads the quote's state from this form's controls into the shared open-quote fields and the
    ''' save flags, or resets them all to 0 and False when the main form has no active tab group.
    ''' </summary>
    Private Sub UpdateQuoteState()
        Dim sAccountName As String
        Dim oTAB As Crownwood.DotNetMagic.Controls.TabControl
        Try
            If Not globalClass.frm_Main.TabbedGroups3.ActiveLeaf Is Nothing Then
                Dim oLEAF As System.Windows.Forms.Control
                oLEAF = globalClass.frm_Main.TabbedGroups3.ActiveLeaf.GroupControl
                oTAB = CType(oLEAF, Crownwood.DotNetMagic.Controls.TabControl)
                With oTAB
                    ' The selected tab's Tag must hold an integer. If it does not, or no tab is
                    ' selected, the exception skips the rest of the method except the Finally
                    ' block.
                    frmMain.nActiveQuoteChild = CInt(.SelectedTab.Tag)
                    If bLOAD = False Then
                        ' The label text decides what the number box holds. "P.O." is checked
                        ' first, so a label containing both words is treated as a purchase order.
                        ' Either match requires the label to be visible and the box to be numeric.
                        If InStr(Me.lblInvoiced.Text, "P.O.") > 0 And Me.lblInvoiced.Visible Then
                            bQUOTE_OPEN_PURCHORDER = CInt(Me.txtInvoiceNumber.Text)
                            bQUOTE_OPEN_INVOICE = 0
                        ElseIf InStr(Me.lblInvoiced.Text, "Invoice") > 0 And Me.lblInvoiced.Visible Then
                            bQUOTE_OPEN_PURCHORDER = 0
                            bQUOTE_OPEN_INVOICE = CInt(Me.txtInvoiceNumber.Text)
                        Else
                            bQUOTE_OPEN_PURCHORDER = 0
                            bQUOTE_OPEN_INVOICE = 0
                        End If

                        ' The label text is converted implicitly to the numeric fields, so an
                        ' empty label maps to 0.
                        If Len(Me.lblQuoteId.Text) > 0 Then
                            bQUOTE_OPEN_ID2 = Me.lblQuoteId.Text
                            nQuoteId = bQUOTE_OPEN_ID2
                        Else
                            bQUOTE_OPEN_ID2 = 0
                            nQuoteId = 0
                        End If

                        ' A customer counts as present when the customer name label is not empty.
                        sAccountName = Me.lblCustomer.Text
                        If Len(sAccountName) = 0 Then
                            bSAVE_cust = False
                        Else
                            bSAVE_cust = True
                        End If

                        ' Zero rows means no inventory. A single row counts only when its inv_id
                        ' is neither Nothing nor DBNull. Two or more rows always count as
                        ' inventory.
                        If Me.C1QuoteView2.Splits(0).Rows.Count = 0 Then
                            bSAVE_inv = False
                        ElseIf Me.C1QuoteView2.Splits(0).Rows.Count = 1 Then
                            If Not (Me.C1QuoteView2.Columns("inv_id").CellValue(0) Is Nothing) Then
                                If IsDBNull(Me.C1QuoteView2.Columns("inv_id").CellValue(0)) Then
                                    bSAVE_inv = False
                                Else
                                    bSAVE_inv = True
                                End If
                            Else
                                bSAVE_inv = False
                            End If
                        Else
                            bSAVE_inv = True
                        End If
                    End If
                End With
            Else
                ' With no active leaf, every open-quote field and save flag is reset, so no quote
                ' is treated as open.
                frmMain.nActiveQuoteChild = 0
                frmMain.childQuoteCounter = 0
                bQUOTE_OPEN_ID2 = 0
                nQuoteId = 0
                bQUOTE_OPEN_INVOICE = 0
                bQUOTE_OPEN_PURCHORDER = 0
                bSAVE_cust = False
                bSAVE_inv = False
            End If

            ' Focusing the grid shows the open item. Any failure here is ignored so that it cannot
            ' abort the state update.
            Try          'Added to show the open item on the grid
                Me.C1QuoteView2.Select()
            Catch ex2 As Exception
            End Try
            If Not oTAB Is Nothing Then oTAB = Nothing

        Catch ex As Exception
            Exit Sub
        Finally
            If bLOAD = False Then
                ' The file name comes from whatever bQUOTE_OPEN_ID2 holds at this point. For quote
                ' id 57 it is "q-57_Print.HTM" under tmpPATH.
                Dim sFILE As String = "q-" & bQUOTE_OPEN_ID2 & "_Print.HTM"

                If System.IO.File.Exists(tmpPATH & sFILE) Then
                    bDIRTY = True ' this will prompt user even thought no change, but if someone opens again within same session (not updated) and then closes (no save), the same file name will be applied to the quote's html document ( we added a second quote so they can have a new html file for the second quote) and this throws an error if open because we are not allowed to delete
                    'or re-create a file while open
                    Try
                        Kill(tmpPATH & sFILE)
                    Catch exKill As Exception
                    End Try
                    ' DoEvents lets pending UI messages run after the delete attempt, whether or
                    ' not the delete succeeded.
                    Application.DoEvents()
                End If
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Whenever the quote id label changes, retitles the active tab and copies the title to the
    ''' main status bar.
    ''' </summary>
    Private Sub lblQuoteId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuoteId.TextChanged
        Dim sItem As String = ""
        Dim oTAB As Crownwood.DotNetMagic.Controls.TabControl
        Try
            If Not globalClass.frm_Main.TabbedGroups3.ActiveLeaf Is Nothing Then
                ' If the main form has no active leaf, oTAB stays Nothing, the next line throws,
                ' and the empty Catch leaves the title unchanged.
                Dim oLEAF As Crownwood.DotNetMagic.Controls.TabbedGroups = globalClass.frm_Main.TabbedGroups3
                oTAB = CType(oLEAF.ActiveLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
            End If

            If oTAB.SelectedIndex >= 0 Then
                Dim index As Integer
                index = oTAB.SelectedIndex

                ' The spaces before and after are part of the tab title, so the title reads like "
                ' Quote # - 57 ".
                sItem = " Quote # - " & Trim(Me.lblQuoteId.Text) & " "
                If Len(Trim(Me.lblQuoteId.Text)) > 0 Then 'this is used to show open items correctly in tab
                    globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(index).Title = sItem
                Else
                    ' An unsaved quote is numbered by its tab position. The third tab (index 2)
                    ' becomes " Quote # - 3 ".
                    sItem = " Quote # - " & CStr(index + 1) & " "
                    globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(index).Title = sItem
                End If

                globalClass.frm_Main.StatusBar1.Panels(0).Text = globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(index).Title
            End If
            oTAB = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the misc-item popup, reads its result from the popup's shared fields, and adds a
    ''' single misc line to the quote grid. An empty description adds nothing and clears bSAVE_inv.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim bRESPONSE As Boolean = False
        Dim sQ_id As String
        Dim sQ_id_old As String

        Dim frm_Edit As frmEditQuoteMisc_Popup
        frm_Edit = New frmEditQuoteMisc_Popup
        Dim sDescription As String
        Try
            Dim sDescript As String
            Dim sPrice As String
            Dim sDetail As String
            Dim sModel As String
            Dim sSerial As String
            sQ_id_old = Me.lblQuoteId.Text
            frm_Edit.ShowDialog()

            sDescription = frmEditQuoteMisc_Popup.nQuoteDescription_Misc
            Dim nLEN As Integer = Len(sDescription)

            If nLEN > 0 Then
                sDescript = frmEditQuoteMisc_Popup.nQuoteDescription_Misc
            Else
                sDescript = ""
            End If

            If Len(frmEditQuoteMisc_Popup.nQuotePrice_Misc) > 0 Then
                sPrice = frmEditQuoteMisc_Popup.nQuotePrice_Misc
            Else
                sPrice = ""
            End If

            If Len(frmEditQuoteMisc_Popup.nQuoteDetail_Misc) > 0 Then
                sDetail = frmEditQuoteMisc_Popup.nQuoteDetail_Misc
                ' Line breaks in the detail text become spaces, so the detail fits into a single
                ' list subitem.
                If InStr(sDetail, vbCrLf, CompareMethod.Text) > 0 Then sDetail = Replace(sDetail, vbCrLf, " ", , , CompareMethod.Text)
            Else
                sDetail = ""
            End If

            If Len(frmEditQuoteMisc_Popup.nQuoteModel_Misc) > 0 Then
                sModel = frmEditQuoteMisc_Popup.nQuoteModel_Misc
            Else
                sModel = ""
            End If

            If Len(frmEditQuoteMisc_Popup.nQuoteSerNum_Misc) > 0 Then
                sSerial = frmEditQuoteMisc_Popup.nQuoteSerNum_Misc
            Else
                sSerial = ""
            End If

            ' Every misc line carries the item number "9999" and an empty second item number.
            sInvQuote_ItemNum_Misc = "9999"
            sInvQuote_ItemNum_Misc2 = ""

            sQ_id = ""
            If Len(sDescript) > 0 Then
                Dim oItm As System.Windows.Forms.ListViewItem

                ' Subitems are positional: price, description, detail, model, serial and quantity
                ' come first, then six blanks, the order date, seven blanks, and two "0" values.
                ' Adding or removing any subitem shifts every later value that AddItemToQuoteGrid
                ' receives.
                oItm = New ListViewItem(sInvQuote_ItemNum_Misc, 0)
                oItm.SubItems.Add(sPrice)
                oItm.SubItems.Add(sDescript)
                oItm.SubItems.Add(sDetail)
                oItm.SubItems.Add(sModel)
                oItm.SubItems.Add(sSerial)
                oItm.SubItems.Add(sInvQuote_Quantity)
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add(sInvQuote_OrderDate)
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("")
                oItm.SubItems.Add("0")
                oItm.SubItems.Add("0")

                bEDIT = False
                ' The call passes False for edit and -1 as the row index. The returned value is
                ' not checked, and bSAVE_inv is set True either way.
                bRESPONSE = AddItemToQuoteGrid(oItm, False, "", False, -1, "")
                bSUCCESS = False
                bSAVE_inv = True
                Exit Sub
            Else
                ' A cancelled or blank popup clears bSAVE_inv even when the grid already has
                ' lines.
                bSAVE_inv = False
            End If

        Catch ex As Exception
            bSAVE_inv = False
        End Try
    End Sub

    Private Sub pictQuoteMaintain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictQuoteMaintain.Click
        edit_quote_item()
    End Sub
    Private Sub pictQuoteDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictQuoteDelete.Click
        gridQUOTE_delete()
    End Sub

    ''' <summary>
    ''' Pairs each row of the grid's first DataSet table with the grid's "id" cell at the same
    ''' index, so it relies on both having the same row order.
    ''' </summary>
    Private Function FindQuoteRow(ByVal nId As Integer, ByRef nRow As Integer) As DataRow
        'Function purpose:      This searches the grid for the row whose id column holds the given value
        'Variables: Input: a single integer holding the id value to search for.  Output: the matching DataRow (Nothing if not found)
        Dim drow As DataRow
        Try
            ' nRow is ByRef and doubles as the loop counter. On a match it holds the matching
            ' index. With no match it ends one past the last row, so with 3 rows it returns 3 and
            ' the result is Nothing.
            For nRow = 0 To DataSet_tbQuoteGrid21.Tables(0).Rows.Count - 1
                If nId = Me.C1QuoteView2.Columns("id").CellValue(nRow) Then
                    drow = Me.DataSet_tbQuoteGrid21.Tables(0).Rows(nRow)
                    Exit For
                End If
            Next
        Catch ex As Exception
            drow = Nothing
        End Try
        ' drow is never assigned when nothing matches, so it returns Nothing then. A cell value
        ' that cannot be compared with an integer throws, and the Catch also gives Nothing.
        Return drow
    End Function
End Class
