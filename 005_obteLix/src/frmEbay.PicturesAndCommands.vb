' Manages the nine picture slots and the toolbar commands of the eBay item window. A right-button
' press on a slot stores its code, "C1" to "C9", in bPICTUREBOX_SELECTED. The two menu handlers
' then load an image file into that slot or empty it, so the press must come before the menu
' click. The toolbar commands do four things. They open a fresh window of the same form, open
' items by kind through OpenItem, queue every scheduler task, and copy the window's fields into
' mItem. The save then stores mItem through the eBay session, with each filled slot added as a
' JPEG row in ItemImages.
Partial Public Class frmEbay
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Globals "

    ''' <summary>
    ''' Kinds of item passed to OpenItem; the values start at 1, so a zero eBayType matches no
    ''' member.
    ''' </summary>
    Private Enum eBayType
        Listing = 1
        Pending = 2
        Template = 3
        Sold_Item = 4
        Unsold_Item = 5
    End Enum

    ''' <summary>
    ''' None is 0 and Attributes takes 1 from the implicit numbering.
    ''' </summary>
    Private Enum ItemAttrType
        None = 0
        Attributes
    End Enum

    ''' <summary>
    ''' The members take 0 to 3 in declaration order, so reordering them changes each value.
    ''' </summary>
    Private Enum ShippingServiceGridColumn
        Name
        Cost
        AdditionalCost
        ShipToLocations
    End Enum

    ''' <summary>
    ''' Describes one schema column; the ordinal and the size are kept as strings, not numbers.
    ''' </summary>
    Private Structure oSCHEMA_TYPE
        Dim ColumnName As String
        Dim DataType As Type
        Dim ColumnOrdinal As String
        Dim ColumnSize As String
    End Structure


#End Region

#Region " Item Macthing "

    ''' <summary>
    ''' The selection is cleared in Finally whether the load succeeded, failed or was cancelled, so
    ''' another right-button press is needed before the next add.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Try
            AddPictureToListing()
        Catch ex As Exception
        Finally
            bPICTUREBOX_SELECTED = ""

        End Try
    End Sub

    ''' <summary>
    ''' Empties the slot named in bPICTUREBOX_SELECTED; an empty or unknown code matches no case and
    ''' nothing changes. The selection is not reset here, so repeating the command targets the same
    ''' slot again.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Try
            Select Case bPICTUREBOX_SELECTED
                Case "C5"
                    C1PictureBox5.Image = Nothing
                    Exit Sub

                Case "C6"
                    C1PictureBox6.Image = Nothing
                    Exit Sub

                Case "C7"
                    C1PictureBox7.Image = Nothing
                    Exit Sub

                Case "C8"
                    C1PictureBox8.Image = Nothing
                    Exit Sub

                Case "C9"
                    C1PictureBox9.Image = Nothing
                    Exit Sub

                Case "C1"
                    C1PictureBox1.Image = Nothing
                    Exit Sub

                Case "C2"
                    C1PictureBox2.Image = Nothing
                    Exit Sub

                Case "C3"
                    C1PictureBox3.Image = Nothing
                    Exit Sub

                Case "C4"
                    C1PictureBox4.Image = Nothing
                    Exit Sub


            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the right button changes the selection; a left press keeps whatever slot was chosen
    ''' before. The nine handlers below follow the same pattern, each with its own code.
    ''' </summary>
    Private Sub C1PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox1.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                bPICTUREBOX_SELECTED = "C1"
            End If

        Catch ex As Exception
            ' On an error the selection is cleared, so the menu commands then act on no slot.
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox2.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                bPICTUREBOX_SELECTED = "C2"
            End If

        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox3.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                bPICTUREBOX_SELECTED = "C3"
            End If

        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox4.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                bPICTUREBOX_SELECTED = "C4"
            End If

        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox5.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then bPICTUREBOX_SELECTED = "C5"
        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox6.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                bPICTUREBOX_SELECTED = "C6"
            End If

        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try

    End Sub

    Private Sub C1PictureBox7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox7.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then bPICTUREBOX_SELECTED = "C7"
        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox8.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then bPICTUREBOX_SELECTED = "C8"
        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    Private Sub C1PictureBox9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1PictureBox9.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then bPICTUREBOX_SELECTED = "C9"
        Catch ex As Exception
            bPICTUREBOX_SELECTED = ""
        End Try
    End Sub

    ''' <summary>
    ''' Loads one image file chosen in a dialog into the slot named by bPICTUREBOX_SELECTED and
    ''' stretches it to the box.
    ''' </summary>
    Private Sub AddPictureToListing()

        Dim ofdMain As New OpenFileDialog
        Dim aFiles() As String
        Dim FileIndex As Integer
        Dim sFileName As String
        Dim bDirectoryExists As Boolean
        Dim oPicture1 As Bitmap

        Try
            With ofdMain
                .ShowReadOnly = False
                .Multiselect = False
                .Filter = "Image Files (*.BMP;*.JPG;*.GIF;*.TIF)|*.BMP;*.JPG;*.GIF;*.TIF"

                ' The folder test appends a backslash to the saved path. When it fails, the
                ' default image folder replaces pictureEbayFilePath, so later dialogs start there
                ' as well.
                bDirectoryExists = globalClass.FilePathExists(pictureEbayFilePath & "\")
                If bDirectoryExists = True Then
                    .InitialDirectory = pictureEbayFilePath
                Else
                    .InitialDirectory = globalClass.gIMAGE_DEFAULT_PATH.ToString
                    pictureEbayFilePath = globalClass.gIMAGE_DEFAULT_PATH.ToString
                End If

                ' Multiselect is off, so FileNames holds one name and the loop runs once; Cancel
                ' skips the whole block.
                If .ShowDialog = Windows.Forms.DialogResult.OK AndAlso .FileNames.Length > 0 Then

                    ReDim Preserve aFiles(.FileNames.Length - 1)
                    aFiles = .FileNames
                    For FileIndex = 0 To UBound(aFiles)
                        sFileName = aFiles(FileIndex)

                        ' The bitmap is built before the slot is checked, so with no matching code
                        ' the file is still read but shown nowhere.
                        oPicture1 = New Bitmap(sFileName)

                        Select Case bPICTUREBOX_SELECTED
                            Case "C1"
                                C1PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox1.Image = oPicture1

                            Case "C2"
                                C1PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox2.Image = oPicture1

                            Case "C3"
                                C1PictureBox3.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox3.Image = oPicture1

                            Case "C4"
                                C1PictureBox4.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox4.Image = oPicture1

                            Case "C5"
                                C1PictureBox5.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox5.Image = oPicture1

                            Case "C6"
                                C1PictureBox6.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox6.Image = oPicture1

                            Case "C7"
                                C1PictureBox7.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox7.Image = oPicture1

                            Case "C8"
                                C1PictureBox8.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox8.Image = oPicture1

                            Case "C9"
                                C1PictureBox9.SizeMode = PictureBoxSizeMode.StretchImage
                                C1PictureBox9.Image = oPicture1

                        End Select

                        ' Only the local reference is dropped; the picture box keeps the image it
                        ' was given.
                        If Not oPicture1 Is Nothing Then
                            oPicture1 = Nothing
                        End If

                    Next

                End If

            End With          'OfdMain

        Catch ex As Exception
        Finally
            ' The dialog is disposed in Finally, so it is released also when building the bitmap
            ' throws.
            If Not ofdMain Is Nothing Then
                ofdMain.Dispose()
                ofdMain = Nothing
            End If

        End Try
    End Sub

    Private Sub pictSalesTax_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictSalesTax_Clear.Click

        Try
            ' The value is set first and the text cleared afterwards. The box ends up blank even
            ' if setting the value selected an item with value 0 and showed its text.
            cboSalesTax.SelectedValue = 0
            cboSalesTax.Text = ""
        Catch ex As Exception
        End Try

    End Sub

    Private Sub C1Command1_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command1.Click

        Dim o As frmEbay

        ' The new window is built outside the Try, so an error in its constructor is not caught by
        ' this handler.
        o = New frmEbay("")

        Try
            Cursor.Current = Cursors.WaitCursor
            ' The wait cursor shows while the child window opens and is restored in Finally on
            ' every path.
            globalClass.frm_Main.OpenChildForm(o)

        Catch ex As Exception
        Finally

            Cursor.Current = Cursors.Default

        End Try
    End Sub

    Private Sub C1Command2_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command2.Click
        Try
            ' Opens with the Listing kind; the neighbouring handlers pass Pending and Template,
            ' and each returns at once while bOPEN_ITEM is empty.
            Call OpenItem(eBayType.Listing)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub C1Command3_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command3.Click
        Try
            Call OpenItem(eBayType.Pending)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Send/Receive: queues each send/receive task of the eBay module to run now. A task that is
    ''' running or queued already is left as it is.
    ''' </summary>
    Private Sub C1Command4_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command4.Click
        Try
            ' Walks an array taken from the scheduler list and queues each task by its name,
            ' passing Nothing as the second argument.
            For Each task As ScheduleTask In oTAPP.Scheduler.List.ToArray()
                oTAPP.Scheduler.QueueFromList(task.Name, Nothing)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Save Pending: stores the item as the window shows it in the eBay store as a new listing
    ''' waiting to go to eBay; the next Send/Receive lists it. Each click stores one more listing.
    ''' </summary>
    Private Sub C1Command6_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command6.Click
        Try
            ' The fields are copied into mItem on every click, so the stored item reflects the
            ' window at that moment.
            mItem.Title = txtItemTitle.Text
            mItem.SubTitle = txtSubtitle.Text
            mItem.Description = HtmlEditorControl1.InnerHtml
            ' A quantity that is not numeric makes CInt throw, which ends the save before SaveItem
            ' and shows the error message below.
            mItem.Quantity = CInt(txtQuantity.Text)
            ' Currency style, in the current culture, lets the price carry a currency symbol and
            ' group separators; under en-US "$1,234.50" parses to 1234.50.
            mItem.StartPrice = Decimal.Parse(txtStartPrice.Text, Globalization.NumberStyles.Currency)
            ' With no duration chosen, mItem keeps the Duration it had before.
            If cboDuration.SelectedValue IsNot Nothing Then mItem.Duration = CInt(cboDuration.SelectedValue)
            ' RadioButton2 checked gives a fixed-price item; in every other state the item is an
            ' auction.
            mItem.Type = If(RadioButton2.Checked, eBay.SDK.Model.Item.ItemTypes.FixedPrice, eBay.SDK.Model.Item.ItemTypes.Auction)
            ' A fresh PaymentTerms object means no payment flag from an earlier save carries over.
            mItem.PaymentTerms = New eBay.SDK.Model.Item.PaymentTerms()
            With mItem.PaymentTerms
                .PayPalAccepted = chkPayment_Paypal.Checked
                .PayPalEmailAddress = txtPaypalEmail.Text
                .VisaMaster = chkPayment_Visa.Checked
                .AmEx = chkPayment_Amex.Checked
                .Discover = chkPayment_Discover.Checked
                .MOCashiers = chkPayment_MoneyOrder.Checked
                .PersonalCheck = chkPayment_PersonalCheck.Checked
                .COD = chkPayment_COD.Checked
                .Other = chkPayment_Other.Checked
                .SeeDescription = chkPayment_SeeItemDescription.Checked
            End With

            ' New app data is made per click and tagged with the item number shown in
            ' lblItemNumber.
            mItemData = New eBay.SDK.Integration.ItemAppData()
            mItemData.AppSku = lblItemNumber.Text
            mItem.AppData = mItemData
            ' Picture rows are written only after SaveItem, and they key on mItemData.AppItemId as
            ' it stands at that point.
            CType(globalClass.EBS, eBay.SDK.Integration.EBaySession).SaveItem(mItem)
            ' The pictures go with it: the store keeps an item's pictures in ItemImages.
            For Each picItem As PictureBox In New PictureBox() {C1PictureBox1, C1PictureBox2, C1PictureBox3, C1PictureBox4, C1PictureBox5, C1PictureBox6, C1PictureBox7, C1PictureBox8, C1PictureBox9}
                If picItem.Image IsNot Nothing Then
                    Dim msPicture As New IO.MemoryStream()
                    ' Each filled slot is re-encoded as JPEG whatever its source format; empty
                    ' slots are skipped, and slots are taken in order 1 to 9.
                    picItem.Image.Save(msPicture, Imaging.ImageFormat.Jpeg)
                    globalClass.ExecuteParameterSQL("INSERT INTO ItemImages (AppItemId, ImageData) VALUES (?, ?)", mItemData.AppItemId, msPicture.ToArray())
                End If
            Next
            showMessage("The item waits to be listed: Send/Receive lists it on eBay.")

        Catch ex As Exception
            ' An exception from parsing, saving or a picture insert lands here, and its message is
            ' shown to the user.
            showMessage("Problem saving the eBay item - " & ex.Message & vbCrLf & vbCrLf & "Please try again or contact Support.")
        End Try
    End Sub

    Private Sub C1Command5_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command5.Click
        Try
            ' Opens with the Template kind, under the same bOPEN_ITEM condition as the other open
            ' commands.
            Call OpenItem(eBayType.Template)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens an item of the kind itemType (a listing, a pending item or a template). Returns at
    ''' once unless bOPEN_ITEM holds text. Errors are reported to the user rather than thrown.
    ''' </summary>
    Private Sub OpenItem(ByVal itemType As eBayType)

        Dim bEBAY_INFOGOT As Boolean = False

        Try
            ' Finally restores the cursor on every exit, including the early return below.
            Cursor.Current = Cursors.WaitCursor

            Dim iLEN As Integer
            Dim iCOUNT As Integer

            ' Len gives 0 for both an empty and a Nothing string, so either one makes the guard
            ' below return at once.
            iLEN = Len(bOPEN_ITEM)
            iCOUNT = 0

            If iLEN <= iCOUNT Then
                Exit Sub
            End If

            Dim iRECORD_NO As Integer = 0
            Dim sPICTUREPATH As String = ""
            Dim sITEM_NO As String = ""
            Dim sFILENAME As String = ""
            Dim sFILENAME2 As String = ""
            Dim sPICTURE_FILE As String = ""
            Dim sPATH As String = ""
            Dim sPictureURLCMBO1 As String = ""
            Dim sPictureURLCMBO2 As String = ""
            Dim sPictureURL_PATH As String = ""

            Dim sCategoryTitle As String = ""
            Dim sCategoryID As String = ""
            Dim sCUSTOMERID As String = ""
            Dim sLISTING_TITLE As String = ""
            Dim sSUBTITLE As String = ""
            Dim sLISTING_OPENING As String = ""
            Dim sLISTING_CLOSING As String = ""
            Dim sLISTING_STATEMENT1 As String = ""
            Dim sLISTING_STATEMENT2 As String = ""
            Dim sLISTING_NOTE As String = ""
            Dim sSTORE_PATH As String = ""

            Dim sTemp As String = sSTORE_PATH
            Dim sPictureURLCMBO3 As String = ""

            Try

            Catch ex As Exception
                globalClass.showMessage("eBay Open: Problem retrieving eBay Item - " & ex.Message.ToString() & ControlChars.CrLf & ControlChars.CrLf & "Please try again or contact Support.")
            Finally
            End Try

        Catch ex As Exception
            ' Errors outside the inner block are shown in a message box titled for opening a
            ' listing, not through showMessage.
            MessageBox.Show("Problem opening eBay Listing - " & ex.Message.ToString() & ControlChars.CrLf & ControlChars.CrLf & "Please try again or contact Support.", "SING: eBay - Open Listing", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub


#End Region

End Class
