' Event handlers and helpers for the quote form. They save a quick-add picture as a JPEG database
' row, toggle the quick-add panel and reorder quote grid rows by mouse drag. They also append HTML
' breaks to the header, footer and signature boxes, build an Outlook message through Redemption,
' pick attachment files, and refresh the quote tab title and revision ID. Row dragging is a chain
' over shared form fields: MouseDown records _ptStartDrag and _dragRow, MouseMove starts
' DoDragDrop once the pointer leaves a small box around that point, and DragDrop shifts the
' dataset rows and then calls uSub_Grid_DragDrop_Reset from its Finally to clear those fields.
' up_GetQuoteRev builds the revised quote ID and then calls uSub_OpenTab_Refresh to retitle the
' active tab. Most handlers catch exceptions and either show a message box or ignore them.
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form
#Region " Drag-and-Drop Row Variables "
#End Region

    ''' <summary>
    ''' Inserts one row into tbInventoryPictures for inventory id fInvID, holding the quick-add
    ''' picture encoded as JPEG, the file name text box value and the current date; nothing is
    ''' written when PictureBox_QuickAdd has no image, and the connection is closed in Finally
    ''' whether or not the insert succeeds.
    ''' </summary>
    Private Sub uSub_Quote_QuickAdd_Picture_Save(ByVal fInvID As Double)
        Dim fileImage As System.IO.MemoryStream
        Dim sSQL As String = ""
        Dim TotalRows As Integer = 0
        Dim sPictureName, sPictureDesc, sNow As String
        sPictureName = "" : sPictureDesc = "" : sNow = ""

        fileImage = New System.IO.MemoryStream()

        Try
            'save document image as JPEG into stream
            If Not PictureBox_QuickAdd.Image Is Nothing Then
                ' The image is saved to the stream, then the array is sized with upper bound
                ' Length - 1 so it holds exactly Length bytes (VB bounds are inclusive), and the
                ' stream is rewound before Read because Save leaves its position at the end, where
                ' Read would copy nothing.
                With PictureBox_QuickAdd.Image
                    Dim cmdImageCe As Advantage.Data.Provider.AdsCommand
                    Dim pInvID, pFilename, pLastUpdate, pDescription As Advantage.Data.Provider.AdsParameter

                    'create image byte array
                    Dim byData() As Byte = Nothing

                    'save graphic image to stream
                    .Save(fileImage, System.Drawing.Imaging.ImageFormat.Jpeg)

                    'redim Byte array to stream size
                    ReDim byData(CType(fileImage.Length - 1, Int32))

                    'rewind stream
                    fileImage.Position = 0

                    'read stream into byte array
                    fileImage.Read(byData, 0, CType(fileImage.Length, Int32))

                    'create new Advantage command
                    sSQL = "INSERT INTO tbInventoryPictures " & _
                            "(inventory_id, picture_name, last_updated, [description], pic_image) " & _
                            "VALUES (:nInvId, :sText_PictName, :sUpdatedDate, :sText_PictDescription, :BLOBData)"
                    ' Parameters appear with a leading colon in the SQL and are bound by name
                    ' without it; each AdsParameter is added to the command before its Value is
                    ' set through the Parameters collection.
                    cmdImageCe = New Advantage.Data.Provider.AdsCommand(sSQL, AdsConnection1)

                    'create the parameter objects (bind from parameters to respective command columns)
                    pInvID = New Advantage.Data.Provider.AdsParameter("nInvId", DbType.Int32, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "inventory_id", DataRowVersion.Current, Nothing)
                    With cmdImageCe
                        .Parameters.Add(pInvID)
                        ' CInt rounds the Double to the nearest integer with halves going to even,
                        ' so 12.5 becomes 12 and 13.5 becomes 14.
                        .Parameters("nInvId").Value = CInt(fInvID)

                        sPictureName = Me.txt_PictQuickAdd_FileName.Text

                        If Len(sPictureName) = 0 Then sPictureName = ""

                        pFilename = New Advantage.Data.Provider.AdsParameter("sText_PictName", DbType.String, 200, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "picture_name", DataRowVersion.Current, Nothing)
                        .Parameters.Add(pFilename)
                        .Parameters("sText_PictName").Value = sPictureName

                        ' sNow is still empty here, so this always takes the current time; the
                        ' formatted text is parsed back with CDate so the Date parameter gets the
                        ' value as FormatDBDate renders it.
                        If Len(sNow) = 0 Then sNow = oGLOBAL_QUOTE.FormatDBDate(Now())

                        pLastUpdate = New Advantage.Data.Provider.AdsParameter("sUpdatedDate", DbType.Date, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "last_updated", DataRowVersion.Current, Nothing)
                        .Parameters.Add(pLastUpdate)
                        .Parameters("sUpdatedDate").Value = CDate(sNow)

                        If Len(sPictureDesc) = 0 Then sPictureDesc = ""
                        ' The declared size is the description's length, which is 0 for the empty
                        ' description used here, and the parameter is marked nullable.
                        pDescription = New Advantage.Data.Provider.AdsParameter("sText_PictDescription", DbType.String, sPictureDesc.Length, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "[description]", DataRowVersion.Current, Nothing)
                        .Parameters.Add(pDescription)
                        .Parameters("sText_PictDescription").Value = sPictureDesc

                        'bind parameter to command
                        Dim pImage As Advantage.Data.Provider.AdsParameter
                        pImage = New Advantage.Data.Provider.AdsParameter

                        If Not (byData Is Nothing) Then
                            pImage = New Advantage.Data.Provider.AdsParameter("BLOBData", DbType.Binary, byData.Length, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "pic_image", DataRowVersion.Current, Nothing)
                            .Parameters.Add(pImage)
                            .Parameters("BLOBData").Value = byData
                        End If

                        'open Advantage Data Dictionary connection
                        AdsConnection1.Open()

                        'execute INSERT command
                        TotalRows = cmdImageCe.ExecuteNonQuery()

                        'clean up
                        If Not cmdImageCe Is Nothing Then
                            cmdImageCe = Nothing
                        End If
                    End With

                    ' Finally closes the connection as well, so a failure between Open and
                    ' ExecuteNonQuery still releases it.
                    If Not AdsConnection1 Is Nothing Then
                        'close the Advantage Data Dictionary connection
                        AdsConnection1.Close()
                    End If

                End With
            End If

        Catch ex As Exception

            MessageBox.Show("Problem Saving quick picture - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Saving quick picture", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If Not AdsConnection1 Is Nothing Then
                AdsConnection1.Close()
            End If
            If Not fileImage Is Nothing Then
                fileImage = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Hides or shows C1DockingTab1 and moves its height to or from C1QuoteView2 so the grid fills
    ''' the freed space; a 300-pixel grid with a 120-pixel tab grows to 420 when checked and returns
    ''' to 300 when cleared.
    ''' </summary>
    Private Sub chk_HideQuickItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_HideQuickItem.CheckedChanged
        Try
            If chk_HideQuickItem.Checked = True Then
                chk_HideQuickItem.Text = "Unhide 'Add Quick Item' area"
                Me.C1DockingTab1.Visible = False
                Me.C1QuoteView2.Height = (Me.C1QuoteView2.Height + C1DockingTab1.Height)
            Else
                chk_HideQuickItem.Text = "Hide 'Add Quick Item' area"
                Me.C1DockingTab1.Visible = True
                Me.C1QuoteView2.Height = (Me.C1QuoteView2.Height - C1DockingTab1.Height)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the drag state shared by the mouse and drag handlers: an empty start point stops
    ''' MouseMove from beginning a drag, -1 marks no source or release row, and the marquee returns
    ''' from the row highlight set in MouseMove to a cell border.
    ''' </summary>
    Private Sub uSub_Grid_DragDrop_Reset()
        Try
            'for drag-and-drop
            _ptStartDrag = Point.Empty
            _dragRow = -1
            _dragRelease = -1
            C1QuoteView2.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.SolidCellBorder

            C1QuoteView2.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.SolidCellBorder

        Catch ex As Exception

            MessageBox.Show("Problem moving rows for the Quote - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Drag [Reset]", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

    ''' <summary>
    ''' Runs on each press in the grid; when the press lands on a cell it records the point and row
    ''' so MouseMove can start a drag and sets flags by column index, while a press outside any cell
    ''' leaves _ptStartDrag empty and _dragRow at -1 so no drag can start.
    ''' </summary>
    Private Sub C1QuoteView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1QuoteView2.MouseDown
        Dim bVal As Boolean = False
        Dim nRow, nCurrentCol As Integer
        Try
            _ptStartDrag = Point.Empty

            _dragRow = -1
            If C1QuoteView2.CellContaining(e.X, e.Y, nRow, nCurrentCol) Then

                _ptStartDrag = New Point(e.X, e.Y)
                _dragRow = nRow

                If nCurrentCol = 9 Then  '-ship item
                    ' Column 9 clears bShipEdit on the current row to 0.
                    Me.C1QuoteView2.Columns("bShipEdit").Value = 0
                ElseIf nCurrentCol = 4 Or nCurrentCol = 6 Then  '-if unit price or qty is being changed
                    ' For columns 4 and 6 a DBNull bShipEdit is first defaulted to 1, so the test
                    ' that follows sees 1 and sets bSHIP_CALCULATE; an explicit 0 leaves that flag
                    ' as it was.
                    If IsDBNull(Me.C1QuoteView2.Columns("bShipEdit").Value) Then Me.C1QuoteView2.Columns("bShipEdit").Value = 1
                    If Me.C1QuoteView2.Columns("bShipEdit").Value = 1 Then  'test for shipping edit column
                        bSHIP_CALCULATE = True
                    End If
                End If

                ' bCHANGE_TAX is True only for presses on column 10 or 12 and is cleared for any
                ' other cell; for those two columns in-cell editing is also switched off.
                If nCurrentCol = 10 Or nCurrentCol = 12 Then 'tax, am tax, var tax rate or var tax rate im
                    bCHANGE_TAX = True
                    bVal = Me.C1QuoteView2.EditActive
                    'reset
                    Me.C1QuoteView2.EditActive = False
                Else
                    bCHANGE_TAX = False
                End If
            End If

        Catch ex As Exception

            MessageBox.Show("Problem moving rows for the Quote - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Drag [Mouse Down]", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Clearing the start point on release means later mouse moves without the button held cannot
    ''' start a drag.
    ''' </summary>
    Private Sub C1QuoteView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1QuoteView2.MouseUp
        Try
            _ptStartDrag = Point.Empty
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Inflate(2, 2) on a zero-size rectangle at the press point gives a 4 by 4 box starting two
    ''' pixels left of and above it; with a press at (100, 50) the box covers x 98 to 101 and y 48
    ''' to 51, so a move to (102, 50) starts the drag.
    ''' </summary>
    Private Sub C1QuoteView2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1QuoteView2.MouseMove
        Try

            If Not _ptStartDrag.IsEmpty Then
                Dim r As New Rectangle(_ptStartDrag, System.Drawing.Size.Empty)
                r.Inflate(2, 2)

                If Not r.Contains(e.X, e.Y) Then
                    ' The source row is made current and highlighted as a whole row; DoDragDrop
                    ' carries _dragRow as data, but DragDrop reads the source row from the field
                    ' instead.
                    Me.C1QuoteView2.Row = _dragRow
                    Me.C1QuoteView2.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
                    Me.C1QuoteView2.DoDragDrop(_dragRow, DragDropEffects.Move)
                End If
            End If
        Catch ex As Exception

            MessageBox.Show("Problem moving rows for the Quote - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Drag [Move]", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub
    ''' <summary>
    ''' Accepts any drag over the grid as a move, whatever data it carries.
    ''' </summary>
    Private Sub C1QuoteView2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles C1QuoteView2.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            MessageBox.Show("Problem moving rows for the Quote - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Drag [Enter]", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the dragged row's values to the drop position by copying ItemArray values between rows
    ''' of table 0 in DataSet_tbQuoteGrid21, shifting the rows in between by one; the DataRow
    ''' objects stay where they are, and bDRAG_DROP is True while the copying runs.
    ''' </summary>
    Private Sub C1QuoteView2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles C1QuoteView2.DragDrop
        Dim i_ As Integer = 0
        Dim nRow As Integer = 0
        Dim N As Integer = 0
        Dim pt As Point
        Dim aDraggedValues, aShiftedValues As Array

        Try
            bDRAG_DROP = True

            ' Drag event coordinates are screen pixels, so they are converted to grid client
            ' coordinates before the row lookup.
            pt = New Point(e.X, e.Y)

            pt = C1QuoteView2.PointToClient(pt)

            nRow = C1QuoteView2.RowContaining(pt.Y)
            _dragRelease = nRow

            ' The dragged row's values are saved first because the shifting loops overwrite that
            ' row.
            aDraggedValues = DataSet_tbQuoteGrid21.Tables(0).Rows(_dragRow).ItemArray

            N = _dragRow

            ' A negative row from RowContaining skips the move, and the grid is only refreshed.
            If _dragRelease >= 0 Then
                _dragRow = _dragRelease - 1

                ' Moving down, the values land one row above the drop row: dragging row 1 onto row
                ' 4 copies rows 2 and 3 into rows 1 and 2 and writes the dragged values into row
                ' 3.
                If N < _dragRelease Then
                    _dragRelease = _dragRelease - 1
                    For i_ = N To _dragRelease
                        If i_ = _dragRelease Then
                            DataSet_tbQuoteGrid21.Tables(0).Rows(i_).ItemArray = aDraggedValues
                        Else
                            aShiftedValues = DataSet_tbQuoteGrid21.Tables(0).Rows(i_ + 1).ItemArray
                            DataSet_tbQuoteGrid21.Tables(0).Rows(i_).ItemArray = aShiftedValues
                        End If
                    Next

                Else
                    ' Moving up, the values land on the drop row: dragging row 5 onto row 2 copies
                    ' rows 4, 3 and 2 into rows 5, 4 and 3, then writes row 2; dropping a row on
                    ' itself rewrites it with its own values.
                    For i_ = N To _dragRelease Step -1

                        If i_ = _dragRelease Then
                            With DataSet_tbQuoteGrid21.Tables(0)
                                .Rows(i_).ItemArray = aDraggedValues
                            End With
                        Else
                            aShiftedValues = DataSet_tbQuoteGrid21.Tables(0).Rows(i_ - 1).ItemArray
                            DataSet_tbQuoteGrid21.Tables(0).Rows(i_).ItemArray = aShiftedValues
                        End If
                    Next
                End If
            End If

            'Force refresh
            C1QuoteView2.Refresh()

            bDRAG_DROP = False

        Catch ex As Exception
            MessageBox.Show("Problem moving rows for the Quote - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - Drag/Drop", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Finally

            'for drag-and-drop
            bDRAG_DROP = False
            ' The reset runs after every drop, successful or not, so the next press starts from
            ' cleared drag state.
            Call uSub_Grid_DragDrop_Reset()

        End Try

    End Sub

    '   insert HTML editor line break into Header, Footer and Signature text
    Private Sub pictBreakHtmlLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictBreakHtmlLine.Click
        ' Appends an HTML break tag and a newline to the header text, then puts the caret at the
        ' end and focuses the box so typing continues after the break; the length test always
        ' passes because the text was just extended.
        Try
            Me.txtquoteHeader.Text = Me.txtquoteHeader.Text & "<BR>" & vbNewLine
            If Me.txtquoteHeader.Text.Length > 0 Then Me.txtquoteHeader.SelectionStart = Me.txtquoteHeader.Text.Length
            Me.txtquoteHeader.Select()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the header handler, applied to the footer box.
    ''' </summary>
    Private Sub pictBreakHtmlLine2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictBreakHtmlLine2.Click
        Try
            Me.txtquoteFooter.Text = Me.txtquoteFooter.Text & "<BR>" & vbNewLine
            If Me.txtquoteFooter.Text.Length > 0 Then Me.txtquoteFooter.SelectionStart = Me.txtquoteFooter.Text.Length
            Me.txtquoteFooter.Select()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the header handler, applied to the signature box.
    ''' </summary>
    Private Sub pictBreakHtmlLine3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictBreakHtmlLine3.Click
        Try
            Me.txtquoteSignature.Text = Me.txtquoteSignature.Text & "<BR>" & vbNewLine
            If Me.txtquoteSignature.Text.Length > 0 Then Me.txtquoteSignature.SelectionStart = Me.txtquoteSignature.Text.Length
            Me.txtquoteSignature.Select()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a new HTML mail item in the default Sent Mail folder, wraps it in a Redemption
    ''' SafeMailItem, and imports sSource with import type 1024. It then sets two properties by tag,
    ''' saves the item and returns its EntryID so the stored message can be found later; on error it
    ''' shows a message and returns an empty string.
    ''' </summary>
    Private Function fExtractOutlookEmbeddedImages(ByVal sSource As String, ByVal oApp As Outlook.Application, ByVal oNameSpace As Outlook.NameSpace) As String
        '   Redemption.SafeMailItem (use interop references)
        Dim oMsg As Object
        ' oMsg and these property values are declared as Object, so calls made through oMsg are
        ' late-bound and resolved at run time.
        Dim lBODY_ENCODING_TEXT_AND_HTML, lEDITOR_FORMAT_HTML As Object
        Dim lENCODING_MIME, lENCODING_PREFERENCE As Object
        Dim oNewMail As Outlook.MailItem
        Dim lPR_INETMAIL_OVERRIDE_FORMAT, lPR_MSG_EDITOR_FORMAT As Object
        Dim sEntryID As String = ""
        Dim oUt As New Redemption.MAPIUtils
        Try
            oMsg = New Redemption.SafeMailItem
            Dim oFolder As Outlook.MAPIFolder = oNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail) 'mail folder

            'open new email
            oNewMail = oFolder.Items.Add(0)
            oNewMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
            ' The Outlook item is attached to the wrapper before Import, so the imported content
            ' goes into that new item.
            oMsg.Item = oNewMail
            oMsg.Import(sSource, 1024)

            'set the body encoding and editor format
            lPR_INETMAIL_OVERRIDE_FORMAT = &H59020003
            lENCODING_PREFERENCE = &H20000
            lBODY_ENCODING_TEXT_AND_HTML = &H100000
            lENCODING_MIME = &H40000
            lPR_MSG_EDITOR_FORMAT = &H59090003
            lEDITOR_FORMAT_HTML = 2

            ' The three encoding flags are combined with Or into one value for the override
            ' property, and the editor-format property gets lEDITOR_FORMAT_HTML; Save comes next
            ' so both are stored before EntryID is read.
            oMsg.Fields(lPR_INETMAIL_OVERRIDE_FORMAT) = lENCODING_PREFERENCE Or lENCODING_MIME Or lBODY_ENCODING_TEXT_AND_HTML
            oMsg.Fields(lPR_MSG_EDITOR_FORMAT) = lEDITOR_FORMAT_HTML
            oMsg.Save()
            sEntryID = oMsg.EntryID

            Return sEntryID

        Catch ex As Exception
            MessageBox.Show("Problem saving email in Outlook with embedded images - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again or contact Support.", "Embed image for Outlook Email", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return ""
        Finally
            'clear cached item, otherwise Outlook won't release its RCW
            ' so it won't go away until you end your application
            ' also frees memory used by MAPIUtils
            oUt.Cleanup()
            If Not oMsg Is Nothing Then
                oMsg = Nothing
            End If
        End Try

    End Function

    'add attachment function button
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Lets the user pick one or more files and appends each full path to txtAttachment_Quote;
        ' with an empty box and picks a.pdf and b.doc the text becomes "a.pdf;" then a newline and
        ' "b.doc", a later pick continues after that, and cancelling changes nothing.
        Dim sFILE(), sTXT As String

        Dim file As New OpenFileDialog

        Try
            file.ShowReadOnly = False

            With file
                .Multiselect = True
                'on OPEN button, check if files were selected
                If file.ShowDialog = DialogResult.OK Then
                    If (file.FileNames.Length > 0) Then
                        ReDim Preserve sFILE(file.FileNames.Length - 1)
                        sFILE = file.FileNames
                        Dim i As Integer
                        For i = 0 To UBound(sFILE)
                            sTXT = sFILE(i)
                            If Len(txtAttachment_Quote.Text) = 0 Then
                                txtAttachment_Quote.Text = sTXT.ToString
                            Else
                                txtAttachment_Quote.Text &= ";" & vbNewLine & sTXT.ToString
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            MessageBox.Show("Problem selecting files to include as attachments - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again or contact Support.", "Quote - Attachments", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            If Not file Is Nothing Then file = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Not binds tighter than And, so the follow-up runs only when bLOAD is False and either the
    ''' Enter or Tab flag is set; VB's And and Or evaluate every operand.
    ''' </summary>
    Private Sub C1QuoteView2_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1QuoteView2.AfterColUpdate
        If Not bLOAD And (bENTER_KEY Or bTAB_KEY) Then
            Call Tab_Enter_and_Exit(e)
        End If
    End Sub

    ''' <summary>
    ''' Sets frmMain.nActiveQuoteChild from the Tag of the selected tab in the active leaf of
    ''' TabbedGroups3, then retitles that tab and copies the title to the first status bar panel.
    ''' Without an active leaf it zeroes nActiveQuoteChild and childQuoteCounter. Exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub uSub_OpenTab_Refresh(ByVal sID As String)
        Dim oTabControl As Crownwood.DotNetMagic.Controls.TabControl
        Dim sMessage As String
        Dim nTabIndexID As Integer
        Try
            If Not globalClass.frm_Main.TabbedGroups3.ActiveLeaf Is Nothing Then
                Dim TabLeaf As Crownwood.DotNetMagic.Controls.TabGroupLeaf = globalClass.frm_Main.TabbedGroups3.ActiveLeaf

                oTabControl = CType(TabLeaf.GroupControl, Crownwood.DotNetMagic.Controls.TabControl)
                ' When no index is selected the child id comes from SelectedTab's Tag instead.
                If oTabControl.SelectedIndex >= 0 Then
                    nTabIndexID = oTabControl.SelectedIndex
                    frmMain.nActiveQuoteChild = CInt(globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(nTabIndexID).Tag)
                Else
                    frmMain.nActiveQuoteChild = CInt(oTabControl.SelectedTab.Tag)
                End If

            Else
                frmMain.nActiveQuoteChild = 0
                frmMain.childQuoteCounter = 0
            End If
            If oTabControl.SelectedIndex >= 0 Then
                'keep existing tab title format using ID number - this sub prevents the rev number from changing
                nTabIndexID = oTabControl.SelectedIndex
                sMessage = " Quote # - " & sID & " "
                ' An empty sID or "0" titles the tab by position; since + binds tighter than &,
                ' index 2 gives " Quote # - 3 ".
                If Len(sID) = 0 Or sID = "0" Then
                    'newly added form
                    sMessage = " Quote # - " & nTabIndexID + 1 & " "
                    globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(nTabIndexID).Title = sMessage
                Else
                    'update form changes
                    globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(nTabIndexID).Title = sMessage
                End If

                'reset the global/main screen tab name
                With globalClass.frm_Main.StatusBar1.Panels(0)
                    .Text = globalClass.frm_Main.TabbedGroups3.ActiveLeaf.TabPages(nTabIndexID).Title
                End With

            End If

        Catch ex As Exception

        Finally
            If Not oTabControl Is Nothing Then
                oTabControl = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the revised quote ID as GetNextQuoteRevision's result followed by bREV_NUMBER as two
    ''' digits, writes it back through the ByRef iQuote_id, stores it in bQUOTE_OPEN_ID2, shows it
    ''' in lblQuoteId and retitles the tab; exceptions are ignored.
    ''' </summary>
    Private Sub up_GetQuoteRev(ByVal bEnableRevNumbers As Boolean, ByRef iQuote_id As String)
        'QUOTES tab - add revision number (QuoteID-## base 2 decimal place for max 99 revisions
        Dim sRevQuoteID As String = ""
        Try

            sRevQuoteID = GetNextQuoteRevision(bREV_NUMBER, iQuote_id)

            'add string to show 00.01, 00.19 or 10.35
            '-single digit (9 or less) values will need to show the leading 0
            If bREV_NUMBER < 10 Then
                ' Revisions below 10 get a leading zero unless the text already starts with one: 7
                ' becomes "07" while "05" is left alone, so a result of "1200" with revision 7
                ' gives "120007".
                If Strings.Left(bREV_NUMBER, 1) <> "0" Then
                    bREV_NUMBER = "0" & bREV_NUMBER   'can assume here that the number will max be 99
                End If
            End If

            'reset SourceInventoryID value for the tab to new inv_id number
            iQuote_id = sRevQuoteID & bREV_NUMBER
            bQUOTE_OPEN_ID2 = iQuote_id


            Me.lblQuoteId.Text = iQuote_id.ToString()

            Call uSub_OpenTab_Refresh(iQuote_id)

            bEnableRevNumbers = True

        Catch ex As Exception

        End Try
    End Sub

End Class
