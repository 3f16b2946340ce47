' Supports the quote form. It sets captions for the four price checkboxes from the
' refQuotePriceLabels table, and it works out the next revision suffix for a quote ID from the
' highest matching ID in tbQuotes. It also fills a quote template's total tokens and turns its
' special characters into HTML character references. Both database reads go through
' globalClass.GetDataIntoDataSet. Two icons that swap visibility attach or clear one quick-add
' picture, and two menu items set or clear the current grid row's shipping-edit flag before
' recalculating that row.
Imports System.IO

Partial Public Class frmQuote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the chkPrice1_Show to chkPrice4_Show captions from refQuotePriceLabels rows. Each row
    ''' is matched by sFieldName after trimming and upper-casing, so " price_new " maps to
    ''' chkPrice2_Show, and names outside the four cases are ignored. Any exception is swallowed, so
    ''' captions from the failing row onward keep whatever text they already had.
    ''' </summary>
    Private Sub LoadPriceLabels()
        Dim bResult As Boolean = False
        Dim iRow As Integer = 0
        Dim strSQL As String = ""

        Dim DS1 As DataSet = New DataSet
        Dim ID As Long = 0
        Dim strFieldName As String = ""
        Dim strDescription As String = ""

        Try
            iRow = 0

            If Not DS1 Is Nothing Then
                DS1.Clear()
            End If

            ' Rows come back ordered by id, so if two rows carry the same field name, the caption
            ' from the higher id is the one that stays.
            strSQL = "SELECT t1.id, t1.sFieldName, sPriceDescription  FROM refQuotePriceLabels t1  ORDER BY t1.id"
            bResult = globalClass.GetDataIntoDataSet(strSQL, "tbInventoryUD", DS1, True)

            ' iRow counts from 1 here, so each row index is iRow - 1; with zero rows the loop body
            ' never runs.
            For iRow = 1 To DS1.Tables(0).Rows.Count
                ID = CInt(DS1.Tables(0).Rows((iRow - 1))("id").ToString)

                'handle the price labels for this selected item
                strFieldName = DS1.Tables(0).Rows((iRow - 1))("sFieldName").ToString
                If DS1.Tables(0).Rows((iRow - 1))("sPriceDescription") Is Nothing Then
                    strDescription = ""
                Else
                    Dim objResult As Object = DS1.Tables(0).Rows((iRow - 1))("sPriceDescription")

                    If Len(objResult) > 0 Then
                        strDescription = DS1.Tables(0).Rows((iRow - 1))("sPriceDescription")
                    Else
                        strDescription = ""
                    End If
                End If

                ' A missing or empty description falls back to a default "Base Price #n" caption
                ' for the matching checkbox.
                Select Case UCase(Trim(strFieldName))
                    Case "PRICE_AS_IS"

                        If Len(strDescription) = 0 Then
                            strDescription = "Base Price #1"
                        End If
                        chkPrice1_Show.Text = strDescription

                    Case "PRICE_NEW"
                        If Len(strDescription) = 0 Then
                            strDescription = "Base Price  #2"
                        End If
                        chkPrice2_Show.Text = strDescription

                    Case "PRICE_GWC"
                        If Len(strDescription) = 0 Then
                            strDescription = "Base Price  #3"
                        End If
                        chkPrice3_Show.Text = strDescription

                    Case "PRICE_RECONDITION"
                        If Len(strDescription) = 0 Then
                            strDescription = "Base Price  #4"
                        End If
                        chkPrice4_Show.Text = strDescription

                End Select
            Next

        Catch ex As Exception

        Finally

            If Not DS1 Is Nothing Then
                DS1 = Nothing
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Returns the quote ID prefix up to and including its last dot, and puts the next revision
    ''' number in strRevision. For "Q100" with a stored "Q100.02", the lookup swaps in "Q100.02",
    ''' the result is "Q100." and strRevision becomes "3". If the ID it parses has no dot, the
    ''' result is that ID plus "." and strRevision is "01". On error it returns "0" and leaves
    ''' strRevision unchanged.
    ''' </summary>
    Private Function GetNextQuoteRevision(ByRef strRevision As String, ByVal strQuoteID As String) As String
        Dim iStart As Integer = 1
        Dim iPos As Integer = 0
        Dim iLastPos As Integer = 0
        Dim strSQL As String = ""
        Dim dsQuote As New DataSet
        Dim bFound As Boolean = False

        Try
            ' If the ID contains a dot, everything up to and including the first dot forms the
            ' LIKE prefix, so "Q100.02" searches "Q100.%". Without a dot, either the bare ID or
            ' any dotted revision of it matches. Single quotes are doubled for the SQL literal,
            ' and the descending order picks the highest ID by string comparison.
            If InStr(1, strQuoteID, ".", vbTextCompare) > 0 Then
                strSQL = "SELECT TOP 1 quote_id, last_updated FROM tbQuotes WHERE quote_id LIKE '" & Replace(Microsoft.VisualBasic.Left(strQuoteID, InStr(1, strQuoteID, ".", vbTextCompare)), "'", "''") & "%' ORDER BY quote_id DESC "
            Else
                strSQL = "SELECT TOP 1 quote_id, last_updated FROM tbQuotes WHERE quote_id = '" & Replace(strQuoteID, "'", "''") & "' OR quote_id LIKE '" & Replace(strQuoteID, "'", "''") & ".%' ORDER BY quote_id DESC "
            End If
            bFound = globalClass.GetDataIntoDataSet(strSQL, "tbCount_REV", dsQuote, True)
            ' Only when the lookup reports success does the top row's quote_id replace the
            ' caller's ID; otherwise the passed ID is parsed as it is.
            If bFound Then
                strQuoteID = dsQuote.Tables(0).Rows(0)("quote_id")
            End If

            ' Scans from dot to dot. When no further dot is found, iLastPos is the position just
            ' after the last dot, or 1 when the ID has no dot at all.
            Do
                iPos = InStr(iStart, strQuoteID, ".", vbTextCompare)
                If (iPos = 0) Then
                    iLastPos = iStart
                    Exit Do
                Else
                    iStart = (iPos + 1)
                End If

            Loop
            If (iLastPos = 1) Then
                GetNextQuoteRevision = (strQuoteID & ".")
                strRevision = "01"
            Else
                GetNextQuoteRevision = Mid(strQuoteID, 1, (iLastPos - 1))
                Dim strLastRevision As String = Mid(strQuoteID, iLastPos)
                ' The trailing segment is parsed as a Double and incremented, so "02" gives "3"
                ' without the leading zero. A non-numeric segment throws and sends control to the
                ' Catch.
                strRevision = CType((CType(strLastRevision, Double) + 1), String)
            End If

        Catch ex As Exception
            GetNextQuoteRevision = "0"

        Finally

            If Not dsQuote Is Nothing Then
                dsQuote = Nothing
            End If

        End Try
        Return GetNextQuoteRevision
    End Function

    ''' <summary>
    ''' Fills the five [QUOTE_...] tokens case-insensitively, strips the product description
    ''' markers, then rewrites the listed characters as numeric HTML character references. Because
    ''' the totals are substituted first, symbols inside them are encoded too: a strTotal of "€5"
    ''' ends up as "&amp;#8364;5". If anything throws, the untouched template is returned with no
    ''' tokens filled.
    ''' </summary>
    Private Function ReplaceQuoteTemplateTokens(ByVal strTemplate As String, ByVal strTotal As String, ByVal strTax As String, ByVal strSubTotal As String, ByVal strDiscount As String, ByVal strFreight As String) As String
        Dim strOriginal As String = ""

        Try
            strOriginal = strTemplate

            strTemplate = Replace(strTemplate, "[QUOTE_TOTAL]", strTotal, 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "[QUOTE_TAX]", strTax, 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "[QUOTE_SUBTOTAL]", strSubTotal, 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "[QUOTE_DISCOUNT]", strDiscount, 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "[QUOTE_FREIGHT]", strFreight, 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "<--Begin Product Description-->", "", 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "<--End Product Description-->", "", 1, -1, vbTextCompare)

            strTemplate = Replace(strTemplate, "©", "&#169;", 1, -1, vbTextCompare) 'copyright
            strTemplate = Replace(strTemplate, "™", "&#153;", 1, -1, vbTextCompare) 'trademark
            strTemplate = Replace(strTemplate, "•", "&#149;", 1, -1, vbTextCompare) 'bullet

            'Template level 3 fix 3/19/2012
            strTemplate = Replace(strTemplate, "®", "&#174;", 1, -1, vbTextCompare)

            'Copy & Paste from Word issues on Quote Notes

            'Single curly quotes
            strTemplate = Replace(strTemplate, "‘", "&#8216;", 1, -1, vbTextCompare)  'Left
            strTemplate = Replace(strTemplate, "’", "&#8217;", 1, -1, vbTextCompare)  'Right

            ' Each ChrW replacement sits in its own Try, so a failure there skips only that one
            ' character and the remaining conversions still run.
            Try
                strTemplate = Replace(strTemplate, ChrW(8226), "&#8226;", 1, -1, vbTextCompare)
            Catch ex As Exception

            End Try

            'Double curly quotes
            Try
                strTemplate = Replace(strTemplate, ChrW(8220), "&#8220;", 1, -1, vbTextCompare)
            Catch ex As Exception

            End Try
            Try
                strTemplate = Replace(strTemplate, ChrW(8221), "&#8221;", 1, -1, vbTextCompare)
            Catch ex As Exception

            End Try

            'Ellipsis
            strTemplate = Replace(strTemplate, "...", "&#8230;", 1, -1, vbTextCompare)

            strTemplate = Replace(strTemplate, "€", "&#8364;", 1, -1, vbTextCompare) 'euro
            strTemplate = Replace(strTemplate, "¢", "&#162;", 1, -1, vbTextCompare) 'cent
            strTemplate = Replace(strTemplate, "£", "&#163;", 1, -1, vbTextCompare) 'pound
            strTemplate = Replace(strTemplate, "¥", "&#165;", 1, -1, vbTextCompare) 'yen
            strTemplate = Replace(strTemplate, "¼", "&#188;", 1, -1, vbTextCompare) '1/4 single char
            strTemplate = Replace(strTemplate, "½", "&#189;", 1, -1, vbTextCompare) '1/2 single char
            strTemplate = Replace(strTemplate, "¾", "&#190;", 1, -1, vbTextCompare) '3/4 single char
            strTemplate = Replace(strTemplate, "±", "&#177;", 1, -1, vbTextCompare) 'plus-minus

            'misc symbols
            strTemplate = Replace(strTemplate, "{", "&#123;", 1, -1, vbTextCompare)
            ' Braces are encoded after the token pass, so the square-bracket tokens have already
            ' been filled, and none of the inserted references contain braces, tildes or grave
            ' accents.
            strTemplate = Replace(strTemplate, "}", "&#125;", 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "~", "&#126;", 1, -1, vbTextCompare)
            strTemplate = Replace(strTemplate, "`", "&#8216;", 1, -1, vbTextCompare) 'grave accent

            ReplaceQuoteTemplateTokens = strTemplate

        Catch ex As Exception

            ReplaceQuoteTemplateTokens = strOriginal

        End Try

    End Function

    ''' <summary>
    ''' Lets the user pick one image file, shows its name in txt_PictQuickAdd_FileName and the image
    ''' in PictureBox_QuickAdd, then hides this icon and shows pictQuickRemovePicture. The chosen
    ''' file's parent folder is stored in gIMAGE_DEFAULT_PATH so that the next dialog opens there. A
    ''' failure to set the start folder is ignored; any other error is shown in a message box.
    ''' </summary>
    Private Sub pictQuickAddPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictQuickAddPicture.Click

        Dim dlgOpen As New OpenFileDialog
        Dim bResult As Boolean = False

        Try
            dlgOpen.ShowReadOnly = False

            With dlgOpen
                .Multiselect = False
            End With

            Dim strFileName As String
            dlgOpen.Filter = "Image Files (*.BMP;*.JPG;*.GIF;*.TIF)|*.BMP;*.JPG;*.GIF;*.TIF"
            Try
                dlgOpen.InitialDirectory = gIMAGE_DEFAULT_PATH.ToString
            Catch ex As Exception

            End Try

            If dlgOpen.ShowDialog = DialogResult.OK Then
                If dlgOpen.FileName.Length > 0 Then

                    strFileName = dlgOpen.FileName

                    ' From here strFileName holds only the name part, and both the Bitmap load and
                    ' Directory.GetParent work from that name.
                    strFileName = System.IO.Path.GetFileName(strFileName)

                    txt_PictQuickAdd_FileName.Text = strFileName


                    Dim bmpImage As New Bitmap(strFileName)
                    PictureBox_QuickAdd.Image = bmpImage
                    If Not bmpImage Is Nothing Then
                        bmpImage = Nothing
                    End If

                    Dim objParentInfo As DirectoryInfo = Directory.GetParent(strFileName)

                    gIMAGE_DEFAULT_PATH = objParentInfo.FullName.ToString

                    pictQuickAddPicture.Visible = False
                    pictQuickRemovePicture.Visible = True

                    pictQuickRemovePicture.BringToFront()

                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Problem Adding quick picture - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - quick add picture", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally

            If Not dlgOpen Is Nothing Then
                dlgOpen = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Undoes the quick-add: clears the picture and file name, then swaps the two icons back so the
    ''' add icon is visible and on top.
    ''' </summary>
    Private Sub pictQuickRemovePicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictQuickRemovePicture.Click

        Try
            PictureBox_QuickAdd.Image = Nothing
            txt_PictQuickAdd_FileName.Text = ""

            pictQuickAddPicture.Visible = True
            pictQuickRemovePicture.Visible = False

            pictQuickAddPicture.BringToFront()

        Catch ex As Exception
            MessageBox.Show("Problem Removing quick picture - " & ex.Message.ToString & vbNewLine & vbNewLine & "Please try again.", "Quote - quick remove picture", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    ''' <summary>
    ''' Marks the current grid row for shipping edit (bShipEdit = 1) before Calculate_grid is called for that
    ''' row. Errors are ignored.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click

        Dim iRow As Integer = 0

        Try
            ' The current row is read before the flag is written, so the same row both gets the
            ' flag and is passed to Calculate_grid.
            iRow = C1QuoteView2.Row
            C1QuoteView2.Columns("bShipEdit").Value = 1
            bEDIT = False

            Calculate_grid(iRow, False, "")


        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Clears the shipping-edit mark (bShipEdit = 0) on the current row, then calls Calculate_grid the same
    ''' way as MenuItem9.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim iRow As Integer = 0

        Try
            iRow = C1QuoteView2.Row
            C1QuoteView2.Columns("bShipEdit").Value = 0
            bEDIT = False

            Calculate_grid(iRow, False, "")


        Catch ex As Exception


        End Try

    End Sub


End Class
