' A Windows form for editing one quote line item. On load it copies the item's values from
' frmQuote's shared fields into its controls and binds the price-modifier combo. It also names the
' four price radio buttons from a reference table, caches the inventory item's four stored prices,
' and splits the item's pictures between the selected and available lists using the
' comma-separated nQuotePics. Changing price, quantity, tax, ship cost or modifier recomputes the
' extended price through Calculate_Extended. OK or Close copies the control values into the public
' shared fields for the caller to read after the form closes.
Imports Advantage.Data.Provider
Imports System.Data


Public Class frmEditQuote_Popup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by Calculate_Extended from the nCalc column of the modifier row whose description
    ''' matches the combo text. 0 means the total is multiplied by (1 - discount); any other value
    ''' means it is divided by (1 - discount).
    ''' </summary>
    Public Shared bMARK As Integer = 0
    ''' <summary>
    ''' Reset at the start of load and set whenever txtShipCost's text changes. The load itself
    ''' assigns txtShipCost.Text, so this can already be True when loading ends if the loaded text
    ''' differs from the designer text.
    ''' </summary>
    Public Shared bSHIP_EDIT As Boolean = False

    ''' <summary>
    ''' True for the whole Load handler, including its Finally block, so the radio-button handlers
    ''' leave the loaded price alone while the default radio button is checked.
    ''' </summary>
    Dim bLOAD As Boolean = False

    ''' <summary>
    ''' Copied from frmQuote.sInvQuote_Id on load and not changed anywhere else on this form.
    ''' </summary>
    Public Shared nCurId As String = ""
    ''' <summary>
    ''' The shared nQuote* fields are the form's output, written by Get_ControlStuff. Being Shared,
    ''' they outlive the form instance and keep the values from the last edit until they are
    ''' overwritten.
    ''' </summary>
    Public Shared nQuoteDescription As String
    Public Shared nQuotePrice As String
    Public Shared nQuoteModel As String
    Public Shared nQuoteSerNum As String
    Public Shared nQuoteDetail As String
    ''' <summary>
    ''' Also an input: load reads it before any rewrite to decide which pictures start in
    ''' lstSelected. Get_ControlStuff then rebuilds it from lstSelected's tags.
    ''' </summary>
    Public Shared nQuotePics As String
    Public Shared nQuote_Quantity As String = ""
    Public Shared nQuote_VendorPartNo As String = ""
    Public Shared nQuote_Vendor As String = ""
    Public Shared nQuote_ManufPartNo As String = ""
    Public Shared nQuote_Manuf As String = ""
    Public Shared nQuote_PONum As String = ""
    Public Shared nQuote_OrderDate As String = ""
    Public Shared nQuote_bTax As String = ""
    Public Shared nQuote_TaxRate As String = ""
    Public Shared nQuote_ShipCost As String = ""
    Public Shared nQuote_UnitWeight As String = ""
    Public Shared nQuote_ExtWeight As String = ""
    Public Shared nQuote_PriceMod As String = ""
    Public Shared nQuote_ExtendPrice As String = ""
    Public Shared nQuote_Cost As String = ""

    Private oEditQuote_Global As New globalClass
    ''' <summary>
    ''' The item's four tbInventory prices, cached at load and copied into txtPrice by radio buttons
    ''' 1 to 4 in this order. When the inventory lookup returns no row, they keep whatever values
    ''' they already held.
    ''' </summary>
    Private Shared nPriceAsIs As Double = 0.0
    Private Shared nPriceNew As Double = 0.0
    Private Shared nPriceGWC As Double = 0.0
    Private Shared nPriceRecondition As Double = 0.0

#Region "   EVENTS"

    Private Sub frmEditQuote_Popup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tDSInv As DataSet
        Dim oCn As AdsConnection
        Dim bOK As Boolean
        Dim tDS, tDS2 As New DataSet
        Dim oAdapt As AdsDataAdapter

        Dim strsql As String = ""
        Dim strTable As String = ""

        Try

            bLOAD = True
            bSHIP_EDIT = False
            oCn = New AdsConnection(globalClass.gCONN)

            ' The combo displays each modifier's description and uses its nPriceDiscount as
            ' SelectedValue; Calculate_Extended treats that value as a fraction.
            strsql = "SELECT id, [sPriceDescription], nPriceDiscount from refQuotePriceMods ORDER BY id"
            oAdapt = New AdsDataAdapter(strsql, oCn)
            tDS2 = New DataSet
            oAdapt.Fill(tDS2, "refPriceMods")
            Me.cboPriceMods.DataSource = tDS2.Tables("refPriceMods")
            Me.cboPriceMods.DisplayMember = "sPriceDescription"
            Me.cboPriceMods.ValueMember = "nPriceDiscount"

            Me.txtItemNum.Text = frmQuote.sInvQuote_ItemNum.ToString

            ' A blank price or quantity becomes 0 instead of going through CDbl, which would throw
            ' on an empty string.
            If Len(Trim(frmQuote.sInvQuote_Price)) > 0 Then
                Me.txtPrice.Text = CDbl(frmQuote.sInvQuote_Price)
            Else
                Me.txtPrice.Text = 0
            End If

            Me.txtDescription.Text = frmQuote.sInvQuote_Description.ToString()
            Me.txtDetail.Text = frmQuote.sInvQuote_Detail.ToString()
            Me.txtModel.Text = frmQuote.sInvQuote_Model.ToString()
            Me.txtSerNum.Text = frmQuote.sInvQuote_SerNum.ToString()

            If Len(Trim(frmQuote.sInvQuote_Quantity)) > 0 Then
                Me.C1Quantity.Value = CDbl(frmQuote.sInvQuote_Quantity)
            Else
                Me.C1Quantity.Value = 0.0
            End If

            Me.txtVendorPartNo.Text = frmQuote.sInvQuote_VendorPartNo.ToString()
            Me.txtVendor.Text = frmQuote.sInvQuote_Vendor.ToString()
            Me.txtManufPartNo.Text = frmQuote.sInvQuote_ManufPartNo.ToString()
            Me.txtManuf.Text = frmQuote.sInvQuote_Manuf.ToString()
            Me.txtPurchNo.Text = frmQuote.sInvQuote_PONum.ToString()
            ' An empty order date, or one that CDate cannot parse, falls back to today's date.
            Try
                If Len(frmQuote.sInvQuote_OrderDate.ToString()) > 0 Then
                    Me.C1OrderDate.Value = FormatDateTime(CDate(frmQuote.sInvQuote_OrderDate.ToString()), DateFormat.ShortDate)
                Else
                    Me.C1OrderDate.Value = FormatDateTime(Now(), DateFormat.ShortDate)
                End If

            Catch ex As Exception
                Me.C1OrderDate.Value = FormatDateTime(Now(), DateFormat.ShortDate)
            End Try

            ' The tax flag is used as a Boolean. When it is false the rate is shown as 0 whatever
            ' rate is stored, and an unconvertible rate also shows 0.
            If frmQuote.sInvQuote_bTax Then

                Try
                    Me.txtTax.Text = CDbl(frmQuote.sInvQuote_TaxRate.ToString())
                Catch ex As Exception
                    Me.txtTax.Text = 0
                End Try
            Else
                Me.txtTax.Text = 0.0
            End If

            Me.txtShipCost.Text = frmQuote.sInvQuote_ShipCost.ToString()
            Me.txtUnitWeight.Text = frmQuote.sInvQuote_UnitWeight.ToString()
            Me.txtExtendWeight.Text = frmQuote.sInvQuote_ExtWeight.ToString()
            Me.txtExtendPrice.Text = frmQuote.sInvQuote_ExtendPrice.ToString()
            Me.txtCost.Text = frmQuote.sInvQuote_Cost.ToString()

            ' A stored modifier of "0" means none, so the combo text is blanked instead of showing
            ' "0".
            If frmQuote.sInvQuote_PriceMod.ToString() = "0" Then
                Me.cboPriceMods.Text = ""
            Else
                Me.cboPriceMods.Text = frmQuote.sInvQuote_PriceMod.ToString()
            End If

            nCurId = frmQuote.sInvQuote_Id

            strsql = "SELECT * FROM refQuotePriceLabels "
            strTable = "refQuotePriceLabels"

            ' Label rows with id 1 to 4 rename the matching radio button, and any other id is
            ' ignored. Default labels are used only when the query fails.
            bOK = globalClass.GetDataIntoDataSet(strsql, strTable, tDS, True)
            If bOK Then
                For X As Integer = 0 To tDS.Tables(0).Rows.Count - 1
                    Select Case tDS.Tables(0).Rows(X)("id").ToString()
                        Case "1"
                            Me.RadioButton1.Text = tDS.Tables(0).Rows(X)("sPriceDescription").ToString()
                        Case "2"
                            Me.RadioButton2.Text = tDS.Tables(0).Rows(X)("sPriceDescription").ToString()
                        Case "3"
                            Me.RadioButton3.Text = tDS.Tables(0).Rows(X)("sPriceDescription").ToString()
                        Case "4"
                            Me.RadioButton4.Text = tDS.Tables(0).Rows(X)("sPriceDescription").ToString()
                    End Select
                Next
            Else
                Me.RadioButton1.Text = "Price #1"
                Me.RadioButton2.Text = "Price #2"
                Me.RadioButton3.Text = "Price #3"
                Me.RadioButton4.Text = "Price #4"
            End If

            ' Runs once every input control has been filled, so txtExtendPrice reflects the loaded
            ' values. The TextChanged handlers fired by the assignments above have already called
            ' it with partly loaded values.
            Call Calculate_Extended()

            ' Val turns the item number into a number, so non-numeric text yields 0 and the query
            ' finds no row.
            strsql = "SELECT t1.price_As_Is, t1.price_New, t1.price_GWC, price_Recondition FROM tbInventory t1 WHERE (t1.id = " & Val(Me.txtItemNum.Text.ToString()) & ")"
            strTable = "tbEditQuoteInventory"

            bOK = globalClass.GetDataIntoDataSet(strsql, strTable, tDSInv, True)
            If bOK Then

                ' Each price that is NULL, or that CDbl cannot convert, becomes 0.0. An empty
                ' result counts as a failure.
                If tDSInv.Tables(0).Rows.Count > 0 Then
                    If Not IsDBNull(tDSInv.Tables(0).Rows(0).Item("price_As_Is")) Then
                        Try
                            nPriceAsIs = CDbl(tDSInv.Tables(0).Rows(0).Item("price_As_Is"))
                        Catch ex As Exception
                            nPriceAsIs = 0.0
                        End Try
                    Else
                        nPriceAsIs = 0.0
                    End If

                    If Not IsDBNull(tDSInv.Tables(0).Rows(0).Item("price_New")) Then
                        Try
                            nPriceNew = CDbl(tDSInv.Tables(0).Rows(0).Item("price_New"))
                        Catch ex As Exception
                            nPriceNew = 0.0
                        End Try
                    Else
                        nPriceNew = 0.0
                    End If

                    If Not IsDBNull(tDSInv.Tables(0).Rows(0).Item("price_GWC")) Then
                        Try
                            nPriceGWC = CDbl(tDSInv.Tables(0).Rows(0).Item("price_GWC"))
                        Catch ex As Exception
                            nPriceGWC = 0.0
                        End Try
                    Else
                        nPriceGWC = 0.0
                    End If

                    If Not IsDBNull(tDSInv.Tables(0).Rows(0).Item("price_Recondition")) Then
                        Try
                            nPriceRecondition = CDbl(tDSInv.Tables(0).Rows(0).Item("price_Recondition"))
                        Catch ex As Exception
                            nPriceRecondition = 0.0
                        End Try
                    Else
                        nPriceRecondition = 0.0
                    End If
                Else
                    bOK = False
                End If
            End If

            ' Leaving here skips the picture lists. The outer Finally still runs, so a default
            ' radio button is still checked and bLOAD is cleared.
            If Not bOK Then
                Exit Sub
            End If

            Dim tDS_Pics As New DataSet
            Try
                Dim sTempSQL As String

                sTempSQL = "SELECT id, inventory_id, picture_name, picture_file, [description], pic_image from tbInventoryPictures " & _
                            "WHERE inventory_id = " & Val(Me.txtItemNum.Text.ToString()) & " ORDER BY picture_name"
                bOK = globalClass.GetDataIntoDataSet(sTempSQL, "tbInventoryPictures", tDS_Pics, True)

                Dim lstItmX As System.Windows.Forms.ListViewItem
                Dim imgX As System.Drawing.Bitmap
                Dim memstream As System.IO.MemoryStream
                Dim imgBytes() As Byte
                Dim sCurImg As String
                Dim sCurDesc As String

                ' Each picture's list text and tag are its id plus the extension found in
                ' picture_name, matched case-insensitively: id 17 with name "Front.JPG" gives
                ' "17.jpg". A name with neither .jpg nor .gif gives just "17".
                For X As Integer = 0 To tDS_Pics.Tables(0).Rows.Count - 1

                    sCurImg = tDS_Pics.Tables(0).Rows(X).Item("id").ToString()
                    If InStr(tDS_Pics.Tables(0).Rows(X).Item("picture_name").ToString(), ".jpg", CompareMethod.Text) > 0 Then
                        sCurImg &= ".jpg"
                    ElseIf InStr(tDS_Pics.Tables(0).Rows(X).Item("picture_name").ToString(), ".gif", CompareMethod.Text) > 0 Then
                        sCurImg &= ".gif"
                    End If

                    sCurDesc = tDS_Pics.Tables(0).Rows(X).Item("description").ToString()

                    imgBytes = tDS_Pics.Tables(0).Rows(X).Item("pic_image")
                    memstream = New System.IO.MemoryStream(imgBytes)
                    lstItmX = New ListViewItem
                    lstItmX.Text = sCurImg
                    lstItmX.Tag = sCurImg
                    imgX = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(memstream))
                    ' Images are appended to the shared fileImages list and never removed. The
                    ' recorded index therefore stays valid when the Shift_* methods copy items
                    ' between the two lists.
                    Me.fileImages.Images.Add(imgX)
                    lstItmX.ImageIndex = fileImages.Images.Count - 1

                    ' A case-insensitive match on a whole entry of the comma-separated tag list.
                    If InStr("," & nQuotePics & ",", "," & sCurImg.ToString() & ",", CompareMethod.Text) > 0 Then
                        ' Wrapping both strings in commas keeps "7.jpg" from matching inside
                        ' ",17.jpg,20.gif,", while "17.jpg" does match.
                        Me.lstSelected.Items.Add(lstItmX)
                    Else
                        Me.lstAvailable.Items.Add(lstItmX)
                    End If
                Next

            Catch ex As Exception
                ' A picture error ends the load with a message. The outer Finally still chooses
                ' the default radio button and clears bLOAD.
                MessageBox.Show("Problem retrieving pictures - " & _
                                    ex.Message.ToString() & vbNewLine & vbNewLine & _
                                    "Please try again or contact Support.", "Edit Quote, pictures {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Finally
                If Not tDS_Pics Is Nothing Then
                    tDS_Pics = Nothing
                End If
            End Try

        Catch ex As Exception
            MessageBox.Show("Problem retrieving pictures - " & _
                                ex.Message.ToString() & vbNewLine & vbNewLine & _
                                "Please try again or contact Support.", "Edit Quote, pictures {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Finally

            If Not tDSInv Is Nothing Then
                tDSInv = Nothing
            End If
            If Not tDS Is Nothing Then
                tDS = Nothing
            End If
            If Not tDS2 Is Nothing Then
                tDS2 = Nothing
            End If
            If Not oCn Is Nothing Then
                oCn = Nothing
            End If

            Try
                ' The default price option comes from gINV_PRICE_DEFAULT, and any value other than
                ' "2" to "4" checks the first button. Because bLOAD is still True here, checking a
                ' button does not replace the loaded price.
                If globalClass.gINV_PRICE_DEFAULT = "1" Then
                    Me.RadioButton1.Checked = True
                ElseIf globalClass.gINV_PRICE_DEFAULT = "2" Then
                    Me.RadioButton2.Checked = True
                ElseIf globalClass.gINV_PRICE_DEFAULT = "3" Then
                    Me.RadioButton3.Checked = True
                ElseIf globalClass.gINV_PRICE_DEFAULT = "4" Then
                    Me.RadioButton4.Checked = True
                Else
                    Me.RadioButton1.Checked = True
                End If
            Catch ex As Exception

            End Try

            ' From here on, a user's radio-button click replaces txtPrice with the cached price
            ' for that option.
            bLOAD = False

        End Try

    End Sub
    ''' <summary>
    ''' Close and OK both go through Get_ControlStuff, so either button writes the edited values to
    ''' the shared fields before closing.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Call Get_ControlStuff()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Call Get_ControlStuff()
    End Sub

    ''' <summary>
    ''' Copies every edited control into the shared output fields, rebuilds nQuotePics and then
    ''' closes the form. An exception at any step is swallowed before Close is reached, so the form
    ''' stays open with the fields partly written.
    ''' </summary>
    Private Sub Get_ControlStuff()
        Try
            nQuoteDescription = Me.txtDescription.Text

            nQuotePrice = Me.txtPrice.Text
            nQuoteModel = Me.txtModel.Text
            nQuoteSerNum = Me.txtSerNum.Text
            nQuoteDetail = Me.txtDetail.Text

            nQuote_Cost = Me.txtCost.Text
            nQuote_Quantity = Me.C1Quantity.Text
            nQuote_VendorPartNo = Me.txtVendorPartNo.Text
            nQuote_Vendor = Me.txtVendor.Text
            nQuote_ManufPartNo = Me.txtManufPartNo.Text
            nQuote_Manuf = Me.txtManuf.Text
            nQuote_PONum = Me.txtPurchNo.Text
            nQuote_OrderDate = Me.C1OrderDate.Text
            nQuote_TaxRate = Me.txtTax.Text
            nQuote_ShipCost = Me.txtShipCost.Text
            nQuote_UnitWeight = Me.txtUnitWeight.Text
            nQuote_ExtWeight = Me.txtExtendWeight.Text

            Dim DRV As DataRowView

            ' nQuote_PriceMod receives the selected row's id column, not the discount value or the
            ' displayed text. A row with an empty description is stored as 0, which load treats as
            ' no modifier.
            DRV = Me.cboPriceMods.SelectedItem
            nQuote_PriceMod = DRV("id").ToString()
            If Len(DRV("sPriceDescription").ToString()) = 0 Then
                nQuote_PriceMod = 0
            End If
            If Not DRV Is Nothing Then
                DRV = Nothing
            End If

            ' The result is the lstSelected tags joined by commas in list order, for example
            ' "17.jpg,20.gif", the same format load matches against.
            nQuotePics = ""
            For X As Integer = 0 To Me.lstSelected.Items.Count - 1

                If Len(nQuotePics) = 0 Then
                    nQuotePics = CStr(Me.lstSelected.Items(X).Tag)
                Else
                    nQuotePics += "," & Me.lstSelected.Items(X).Tag
                End If

            Next

            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on every change to Checked, whether the button is being checked or unchecked. Setting
    ''' txtPrice raises its TextChanged, which recomputes the extended price. The other three
    ''' handlers are the same apart from the cached price they copy.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Try
            If bLOAD Then
                GoTo cleanup
            End If
            Me.txtPrice.Text = nPriceAsIs.ToString()
        Catch ex As Exception

        End Try
cleanup:
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Try
            If bLOAD Then
                GoTo cleanup
            End If
            Me.txtPrice.Text = nPriceNew.ToString()
        Catch ex As Exception

        End Try
cleanup:
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Try
            If bLOAD Then
                GoTo cleanup
            End If
            Me.txtPrice.Text = nPriceGWC.ToString()
        Catch ex As Exception

        End Try
cleanup:
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        Try
            If bLOAD Then
                GoTo cleanup
            End If
            Me.txtPrice.Text = nPriceRecondition.ToString()
        Catch ex As Exception

        End Try
cleanup:
    End Sub

    ''' <summary>
    ''' Button3 and a double-click in lstAvailable move one picture to the selected list, Button1
    ''' and a double-click in lstSelected move one back, and Button4 and Button2 move them all.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call Shift_Images_Right()
    End Sub

    Private Sub lstAvailable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailable.DoubleClick
        Call Shift_Images_Right()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call Shift_Images_Left()
    End Sub

    Private Sub lstSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelected.DoubleClick
        Call Shift_Images_Left()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call Shift_AllImages_Right()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call Shift_AllImages_Left()
    End Sub

#End Region
#Region "   FUNCTIONS"

    ''' <summary>
    ''' Moves only the first selected picture from lstAvailable to lstSelected. It does this by
    ''' adding a new item with the same text, tag and image index and then removing the original.
    ''' </summary>
    Private Sub Shift_Images_Right()

        Dim Index As Integer
        Dim iImgIdx As Integer

        Dim lstX As System.Windows.Forms.ListViewItem
        lstX = New System.Windows.Forms.ListViewItem

        Try

            If Me.lstAvailable.Items.Count = 0 Then
                MessageBox.Show("There are not any images to move from the Available Pictures area.", "Edit Quote - Select Pictures [Single]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Me.lstAvailable.SelectedItems.Count = 0 Then
                MessageBox.Show("Please click on an image to move to the Selected Pictures area.", "Edit Quote - Select Pictures", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The position is captured before the selection is cleared, because clearing empties
            ' SelectedItems.
            Index = Me.lstAvailable.SelectedItems(0).Index
            iImgIdx = Me.lstAvailable.SelectedItems(0).ImageIndex

            lstX.Text = Me.lstAvailable.SelectedItems(0).Text
            lstX.Tag = Me.lstAvailable.SelectedItems(0).Tag
            lstX.ImageIndex = iImgIdx

            Me.lstSelected.Items.Add(lstX)
            Me.lstAvailable.SelectedItems.Clear()
            Me.lstAvailable.Items(Index).Remove()

        Catch ex As Exception
            ' On any error the first available item is selected; if the list is empty, this line
            ' throws.
            Me.lstAvailable.Items(0).Selected = True
        Finally
            If Not lstX Is Nothing Then
                lstX = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of Shift_Images_Right: moves the first selected picture from lstSelected back to
    ''' lstAvailable.
    ''' </summary>
    Private Sub Shift_Images_Left()

        Dim Index As Integer
        Dim iImgIdx As Integer

        Dim lstX As System.Windows.Forms.ListViewItem
        lstX = New System.Windows.Forms.ListViewItem

        Try

            If Me.lstSelected.Items.Count = 0 Then
                MessageBox.Show("There are not any images to remove from the Selected Pictures area.", "Edit Quote - Select Pictures [Single]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Me.lstSelected.SelectedItems.Count = 0 Then
                MessageBox.Show("Please click on an image to remove from the Selected Pictures area.", "Edit Quote - Select Pictures", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Index = Me.lstSelected.SelectedItems(0).Index
            iImgIdx = Me.lstSelected.SelectedItems(0).ImageIndex
            lstX.Text = Me.lstSelected.SelectedItems(0).Text
            lstX.Tag = Me.lstSelected.SelectedItems(0).Tag
            lstX.ImageIndex = iImgIdx

            Me.lstAvailable.Items.Add(lstX)
            Me.lstSelected.SelectedItems.Clear()

            Me.lstSelected.Items(Index).Remove()

        Catch ex As Exception
            Me.lstSelected.Items(0).Selected = True
        Finally
            If Not lstX Is Nothing Then
                lstX = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Repeats iCnt times, with the count taken before the loop, and always moves item 0. Each
    ''' removal promotes the next item, so A, B, C arrive in lstSelected in the same order after any
    ''' existing entries.
    ''' </summary>
    Private Sub Shift_AllImages_Right()

        Dim Index As Integer
        Dim iImgIdx As Integer
        Dim iCnt As Integer
        Dim lstX As System.Windows.Forms.ListViewItem

        Try

            iCnt = Me.lstAvailable.Items.Count
            If iCnt = 0 Then
                MessageBox.Show("There are not any images to move from the Available Pictures area.", "Edit Quote - Select Pictures [All]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            For X As Integer = 0 To iCnt - 1
                lstX = New System.Windows.Forms.ListViewItem
                Index = Me.lstAvailable.Items(0).Index
                iImgIdx = Me.lstAvailable.Items(0).ImageIndex
                lstX.Text = Me.lstAvailable.Items(0).Text
                lstX.Tag = Me.lstAvailable.Items(0).Tag
                lstX.ImageIndex = iImgIdx
                Me.lstSelected.Items.Add(lstX)
                Me.lstAvailable.SelectedItems.Clear()
                Me.lstAvailable.Items(0).Remove()
                If Not lstX Is Nothing Then
                    lstX = Nothing
                End If
            Next

        Catch ex As Exception
            Me.lstAvailable.Items(0).Selected = True
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of Shift_AllImages_Right, moving every picture from lstSelected back to lstAvailable
    ''' in order.
    ''' </summary>
    Private Sub Shift_AllImages_Left()

        Dim Index As Integer
        Dim iImgIdx As Integer
        Dim iCnt As Integer
        Dim lstX As System.Windows.Forms.ListViewItem

        Try

            iCnt = Me.lstSelected.Items.Count
            If iCnt = 0 Then
                MessageBox.Show("There are not any images to move from the Selected Pictures area.", "Edit Quote - Select Pictures [All]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            For X As Integer = 0 To iCnt - 1
                lstX = New System.Windows.Forms.ListViewItem
                Index = Me.lstSelected.Items(0).Index
                iImgIdx = Me.lstSelected.Items(0).ImageIndex
                lstX.Text = Me.lstSelected.Items(0).Text
                lstX.Tag = Me.lstSelected.Items(0).Tag
                lstX.ImageIndex = iImgIdx
                Me.lstAvailable.Items.Add(lstX)
                Me.lstSelected.SelectedItems.Clear()
                Me.lstSelected.Items(0).Remove()
                If Not lstX Is Nothing Then
                    lstX = Nothing
                End If
            Next

        Catch ex As Exception
            Me.lstSelected.Items(0).Selected = True
        End Try

    End Sub

    ''' <summary>
    ''' Extended price = price × quantity, plus tax as a percentage when the rate is positive. A
    ''' modifier below 1.0 is then applied, followed by shipping. Example: price 100, quantity 2 and
    ''' tax 8 give 16 tax and 216; a discount of 0.1 with nCalc 0 gives 194.40; adding ship 25 gives
    ''' 219.40.
    ''' </summary>
    Private Sub Calculate_Extended()

        Dim nExtended, nPriceMod As Double
        Dim nRows As Integer = 0
        Dim nExt_Shipping As Double
        Dim nExt_Adjust As Double = 0.0

        nExtended = 0.0
        nPriceMod = 0.0
        nExt_Shipping = 0.0

        Try
            Try
                ' SelectedValue is the nPriceDiscount of the bound row. When nothing is selected,
                ' or the value cannot be converted, the discount is 0.0.
                nPriceMod = Me.cboPriceMods.SelectedValue
            Catch ex As Exception
                nPriceMod = 0.0
            End Try

            ' Non-numeric tax text makes CDbl throw. The outer Catch then leaves txtExtendPrice
            ' unchanged.
            Dim nTaxVal As Double = CDbl(Me.txtTax.Text)

            If nTaxVal > 0.0 And IsNumeric(Me.txtTax.Text) Then

                Try
                    nExt_Adjust = CDbl(Me.txtPrice.Text * Me.C1Quantity.Value * (CDbl(Me.txtTax.Text) / 100))
                Catch ex As Exception
                    nExt_Adjust = 0.0
                End Try

                Try
                    nExtended = CDbl(Me.txtPrice.Text * Me.C1Quantity.Value + nExt_Adjust)
                Catch ex As Exception
                    nExtended = 0.0
                End Try

            Else

                Try
                    nExtended = CDbl(Me.txtPrice.Text * Me.C1Quantity.Value)
                Catch ex As Exception
                    nExtended = 0.0
                End Try

            End If

            ' The modifier and shipping are applied only on this path. A modifier value of 1.0 or
            ' more leaves the total at price × quantity plus tax.
            If nPriceMod < 1.0 Then
                Dim dt1 As New DataSet
                Dim strSQL As String = ""

                Dim olocCN As New AdsConnection(globalClass.gCONN)
                ' Single quotes in the description are doubled so that text containing an
                ' apostrophe stays one SQL string literal.
                strSQL = "SELECT id, [sPriceDescription], nPriceDiscount, nCalc from refQuotePriceMods WHERE sPriceDescription = '" & Replace(Me.cboPriceMods.Text.ToString(), "'", "''") & "' ORDER BY id"
                Dim Adapt1 As New AdsDataAdapter(strSQL, olocCN)
                dt1 = New DataSet
                Adapt1.Fill(dt1, "refPriceMods")

                nRows = dt1.Tables(0).Rows.Count
                If nRows > 0 Then
                    bMARK = dt1.Tables(0).Rows(0).Item("nCalc")
                Else
                    bMARK = 0
                End If

                If bMARK = 0 Then
                    Try
                        nExtended *= (1 - nPriceMod)
                    Catch ex As Exception
                        nExtended = 0.0
                    End Try
                Else
                    Try
                        ' With nCalc nonzero, the total is divided instead of multiplied: 216 / (1
                        ' - 0.1) = 240.
                        nExtended /= (1 - nPriceMod)
                    Catch ex As Exception
                        nExtended = 0.0
                    End Try
                End If

                Try
                    ' Blank or non-numeric ship cost counts as 0 and adds nothing.
                    nExt_Shipping = CDbl(Me.txtShipCost.Text)
                Catch ex As Exception
                    nExt_Shipping = 0.0
                End Try

                If nExt_Shipping <> 0.0 Then
                    nExtended += nExt_Shipping
                End If

                If Not dt1 Is Nothing Then
                    dt1 = Nothing
                End If
                If Not olocCN Is Nothing Then
                    olocCN = Nothing
                End If

            End If

            ' Rounded to gQUOTEMISC_DECIMALS digits. Fractions have no leading zero (.50), and
            ' negative totals appear in parentheses.
            Me.txtExtendPrice.Text = FormatCurrency(nExtended, CInt(globalClass.gQUOTEMISC_DECIMALS), TriState.False, TriState.True, TriState.UseDefault)

        Catch ex As Exception

        End Try

    End Sub

#End Region
    ''' <summary>
    ''' Each input that feeds the total recomputes it as soon as it changes, including the changes
    ''' made during load.
    ''' </summary>
    Private Sub txtTax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTax.TextChanged
        Call Calculate_Extended()
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        Call Calculate_Extended()
    End Sub

    Private Sub C1Quantity_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Quantity.ValueChanged
        Call Calculate_Extended()
    End Sub

    Private Sub cboPriceMods_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPriceMods.SelectedValueChanged
        Call Calculate_Extended()
    End Sub

    ''' <summary>
    ''' Also records that the ship cost has been edited before recomputing.
    ''' </summary>
    Private Sub txtShipCost_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShipCost.TextChanged
        Try
            bSHIP_EDIT = True
            Call Calculate_Extended()
        Catch ex As Exception

        End Try
    End Sub

End Class
