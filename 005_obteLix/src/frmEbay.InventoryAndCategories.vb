' Fills an eBay listing form from a stored inventory item and manages the listing's primary and
' secondary eBay categories. The add-inventory handler opens an inventory search dialog in single
' mode and reads the selection back through that dialog's class. It then queries one inventory
' row, using a price column picked by a global setting, and copies title, price, quantity,
' shipping and HTML detail into the form. Category names and up to nine stored pictures are loaded
' after that. The category handlers show a selection dialog, keep the item's two category ids
' distinct, and drop any attribute set tied to the newly chosen category.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Color
Imports System.Web
Imports System.Web.Mail
Imports C1.Win.C1Input
Imports DevPower
Imports C1.Win.C1Preview
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports vb = Microsoft.VisualBasic
Imports eBay.SDK
Imports eBay.SDK.Model
Imports eBay.SDK.Controls
Imports ADP = Advantage.Data.Provider
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports eBay.SDK.Model.Attributes
Partial Public Class frmEbay
    Inherits System.Windows.Forms.Form

#Region " Buttons - Add Item To eBay Listing "

#Region " Add Item - Add Inventory Item "
    ''' <summary>
    ''' Add Inventory Item To eBay
    ''' </summary> 
    Private Sub pictEbay_AddInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEbay_AddInventory.Click
        ' These arrays receive the search dialog's result arrays; only index 0 of the item ids is
        ' read below.
        Dim x_search_descriptions(), x_search_details(), x_search_items(), x_sn_models(), x_search_prices(), x_sn_serials() As String
        Dim frmSearchInv As frmSearch_InvCategory
        Dim f_sel As Boolean = False
        Dim n_ds As New DataSet
        Dim l_total As Double
        Dim l_search_str, s_mfg_str, l_sn_model, l_sn_serial As String
        Dim psi_sql_str As String = ""

        l_search_str = ""
        l_total = 0
        l_sn_model = ""
        l_sn_serial = ""

        Try
            Dim l_price_use, l_ship_cost As String
            Dim i As Integer
            Dim l_cat_id, l_description, l_detail, l_id, l_price, l_quantity, l_shipping, l_subcat_id As String

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' A new dialog is created on each click, but its results are read through the class
            ' name frmSearch_InvCategory rather than through this variable.
            frmSearchInv = New frmSearch_InvCategory

            ' SET PRICE COLUMN TO USE
            l_price_use = ""
            ' l_ship_cost and l_total are spliced into the SQL below as text, so their values at
            ' query time decide the computed shipping column.
            l_ship_cost = ""

            ' Setting "1" to "4" picks one of four price columns; any other value, including
            ' empty, falls back to price_as_is, the same as "1". The "t1." prefix stays because
            ' the name goes into the SELECT; it is stripped later to index the result row.
            If gINV_PRICE_DEFAULT = "1" Then
                l_price_use = "t1.price_as_is"
            ElseIf gINV_PRICE_DEFAULT = "2" Then
                l_price_use = "t1.price_new"
            ElseIf gINV_PRICE_DEFAULT = "3" Then
                l_price_use = "t1.price_gwc"
            ElseIf gINV_PRICE_DEFAULT = "4" Then
                l_price_use = "t1.price_recondition"
            Else
                l_price_use = "t1.price_as_is"
            End If

            ' GET PART SEARCH OPTIONS
            f_sel = globalClass.GetUnitPrice(l_ship_cost, l_search_str, l_total)

            ' GET PART NUMBER & OTHER INFO
            gFRM_INVSEARCH_MODE = "SINGLE"
            ' The global search mode is set to SINGLE just before the modal dialog opens, and the
            ' Finally block resets it to empty. It therefore holds only while this handler runs,
            ' on both success and failure.
            frmSearchInv.ShowDialog()

            ' A non-empty ITEMS2 string is taken to mean a selection was made; an empty one skips
            ' all loading and hides the item-number label instead.
            s_mfg_str = frmSearch_InvCategory.sInvCatSearch_ITEMS2

            If Len(s_mfg_str) > 0 Then
                ReDim Preserve x_search_items(UBound(frmSearch_InvCategory.sInvCatSearch_ITEMS))
                ReDim Preserve x_search_descriptions(UBound(frmSearch_InvCategory.sInvCatSearch_DESCRIPTION))
                ReDim Preserve x_search_prices(UBound(frmSearch_InvCategory.sInvCatSearch_PRICE))
                ReDim Preserve x_sn_models(UBound(frmSearch_InvCategory.sInvCatSearch_MODEL))
                ReDim Preserve x_sn_serials(UBound(frmSearch_InvCategory.sInvCatSearch_SERNUM))
                ReDim Preserve x_search_details(UBound(frmSearch_InvCategory.sInvCatSearch_DETAIL))

                ' Assigning an array copies the reference, so these locals end up pointing at the
                ' dialog's own arrays.
                x_search_items = frmSearch_InvCategory.sInvCatSearch_ITEMS
                x_search_descriptions = frmSearch_InvCategory.sInvCatSearch_DESCRIPTION
                x_search_prices = frmSearch_InvCategory.sInvCatSearch_PRICE
                x_sn_models = frmSearch_InvCategory.sInvCatSearch_MODEL
                x_sn_serials = frmSearch_InvCategory.sInvCatSearch_SERNUM
                x_search_details = frmSearch_InvCategory.sInvCatSearch_DETAIL
            Else
                s_mfg_str = ""
            End If

            i = 0

            If Len(s_mfg_str) > 0 Then

                ' RUN COMMAND TO GET PRICE, QUANTITY & SHIPPING IN 1 ROW
                psi_sql_str = "SELECT TOP 1 t1.cat_id, t1.subcat_id, t1.id, t1.item_num, t1.[quantity], t1.[description], t1.[detail], t1.manufacturer, " & _
                              l_price_use & ", ((t1.quantity * " & l_ship_cost & ") * " & l_total / 100 & _
                              ") AS nShipCost, soldto_cost, purchase_cost FROM tbInventory t1 WHERE t1.id = " & x_search_items(i).ToString

                ' The query returns at most one row, for the first selected item id. nShipCost is
                ' quantity × ship cost × (l_total / 100); for example, quantity 3, ship cost 5 and
                ' l_total 20 give (3 × 5) × 0.2 = 3. When no data comes back, the handler exits
                ' before touching any control, but Finally still resets the mode and the cursor.
                f_sel = GetDataIntoDataSet(psi_sql_str, "tbQuotes", n_ds, True)

                If f_sel = False Then Exit Sub

                l_id = ""
                l_price = ""
                l_description = ""
                l_shipping = ""
                l_quantity = ""
                l_detail = ""
                l_cat_id = ""
                l_subcat_id = ""

                ' SET INVENTORY ITEM VALUES
                If IsDBNull(n_ds.Tables(0).Rows(0).Item(Replace(l_price_use, "t1.", "", 1, 1, CompareMethod.Text))) Then
                    ' A null price leaves the start price blank. Otherwise the row is indexed by
                    ' l_price_use with its first "t1." removed, so "t1.price_gwc" becomes
                    ' "price_gwc". The value is then formatted as currency with two decimals in
                    ' the current culture.
                    l_price = ""
                Else
                    l_price = FormatCurrency(n_ds.Tables(0).Rows(0).Item(Replace(l_price_use, "t1.", "", 1, 1, CompareMethod.Text)), 2)
                End If

                If n_ds.Tables(0).Rows(0).Item("id") Is Nothing Then
                    l_id = ""
                Else
                    l_id = CStr(n_ds.Tables(0).Rows(0).Item("id"))
                End If

                If Not IsDBNull(n_ds.Tables(0).Rows(0).Item("description")) Then
                    l_description = CStr(n_ds.Tables(0).Rows(0).Item("description"))
                Else
                    l_description = ""
                End If

                If Not IsDBNull(n_ds.Tables(0).Rows(0).Item("detail")) Then
                    l_detail = CStr(n_ds.Tables(0).Rows(0).Item("detail"))
                Else
                    l_detail = ""
                End If

                ' In SQL, a null quantity makes the whole nShipCost product null, which leaves the
                ' shipping box blank.
                If IsDBNull(n_ds.Tables(0).Rows(0).Item("nShipCost")) Then
                    l_shipping = ""
                Else
                    l_shipping = CStr(n_ds.Tables(0).Rows(0).Item("nShipCost"))
                End If

                If IsDBNull(n_ds.Tables(0).Rows(0).Item("quantity")) Then
                    l_quantity = ""
                Else
                    l_quantity = CStr(n_ds.Tables(0).Rows(0).Item("quantity"))
                End If

                ' A category id of zero or below is treated like a missing one: l_cat_id stays
                ' empty and no category lookup happens.
                If IsDBNull(n_ds.Tables(0).Rows(0).Item("cat_id")) Then
                    l_cat_id = ""
                Else
                    If n_ds.Tables(0).Rows(0).Item("cat_id") > 0 Then
                        l_cat_id = CStr(n_ds.Tables(0).Rows(0).Item("cat_id"))
                    Else
                        l_cat_id = ""
                    End If
                End If

                If IsDBNull(n_ds.Tables(0).Rows(0).Item("subcat_id")) Then
                    l_subcat_id = ""
                Else
                    If n_ds.Tables(0).Rows(0).Item("subcat_id") > 0 Then
                        l_subcat_id = CStr(n_ds.Tables(0).Rows(0).Item("subcat_id"))
                    Else
                        l_subcat_id = ""
                    End If
                End If

                ' SHOW CATEGORY & SUB CATEGORY
                If Len(l_cat_id) > 0 Then
                    ' l_cat_id is reused to hold the category name. GetCategoryName returns an
                    ' empty string on any failure, which leaves the label blank.
                    l_cat_id = GetCategoryName(l_cat_id)
                    lbl_Sing_Category.Text = l_cat_id

                    ' The subcategory is shown only when a category exists, giving a label such as
                    ' "Category : Subcategory".
                    If Len(l_subcat_id) > 0 Then
                        l_subcat_id = GetSubCategoryName(l_subcat_id)
                        lbl_Sing_Category.Text = lbl_Sing_Category.Text & " : " & l_subcat_id
                    End If
                End If

                lblItemNum.Visible = True
                lblItemNumber.Visible = True

                ' LOAD INVENTORY ITEM INTO EBAY ITEM
                lblItemNumber.Text = l_id.ToString
                ' The inventory description fills both the title and the quick description, while
                ' the detail column feeds the HTML editor below.
                txtItemTitle.Text = l_description.ToString
                txtStartPrice.Text = l_price.ToString
                rtfQuickDescription.Text = l_description.ToString
                txtShipping.Text = l_shipping.ToString
                txtQuantity.Text = l_quantity

                ' The item's stored pictures are loaded last, keyed by the inventory id read from
                ' the row.
                Me.HtmlEditorControl1.InnerHtml = l_detail.ToString

                ' LOAD ITEM PICTURES
                LoadInventoryPictures(l_id)

            Else
                ' With no selection, only the item-number label is hidden; the title, price and
                ' other fields keep what they held before.
                lblItemNumber.Visible = False
            End If

        Catch ex As Exception
            MessageBox.Show("Problem adding item to eBay item - " & ex.Message.ToString & vbCrLf & vbCrLf & _
                            "Please try again or contact Support.", "Adding item to eBay Listing", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Runs after success, early exit or error alike, so the global mode never stays at
            ' SINGLE.
            gFRM_INVSEARCH_MODE = ""
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            If Not frmSearchInv Is Nothing Then
                frmSearchInv = Nothing
            End If
        End Try

    End Sub
#End Region

#Region " Add Item - Add Item Pictures "


    ''' <summary>
    ''' Add Item Pictures To eBay Listing
    ''' </summary>
    ''' <remarks>Add All Inventory Pictures To eBay Listings</remarks>
    ''' 
    Private Sub LoadInventoryPictures(ByVal _inventory_id As String)

        ' Fills picture boxes 1 to 9 by row position: row 0 goes to box 1, row 8 to box 9.
        Dim ff_sel As Boolean = False
        Dim i As Integer = 0
        Dim pict_sql_str As String = ""
        Dim x_ds_pict As New DataSet

        Dim x_pict_bytes() As Byte
        Dim x_ImageStream As MemoryStream

        Try

            ' TOP 9 matches the nine picture boxes, and ordering by picture_name decides which
            ' picture lands in which box.
            pict_sql_str = "SELECT TOP 9 id, inventory_id, picture_name, " & _
                                         "picture_file, [description], pic_image from tbInventoryPictures WHERE inventory_id = " & _
                                          _inventory_id.ToString & " ORDER BY picture_name"

            ff_sel = GetDataIntoDataSet(pict_sql_str, "tbInventoryPictures", x_ds_pict, True)

            ' CLEAR EBAY POSITIONS FOR PICTURES
            rdoPicture1.Checked = False
            ' Checking rdoPicture2 raises its CheckedChanged handler, which enables the eBay
            ' Picture Service group. This reset and the clearing of the boxes happen before the
            ' query result is tested, so a failed query still leaves all boxes empty.
            rdoPicture2.Checked = True

            C1PictureBox1.Image = Nothing
            C1PictureBox2.Image = Nothing
            C1PictureBox3.Image = Nothing
            C1PictureBox4.Image = Nothing
            C1PictureBox5.Image = Nothing
            C1PictureBox6.Image = Nothing
            C1PictureBox7.Image = Nothing
            C1PictureBox8.Image = Nothing
            C1PictureBox9.Image = Nothing

            If ff_sel = False Then Exit Sub

            ' LOAD INVENTORY PICTURES

            For i = 0 To x_ds_pict.Tables(0).Rows.Count - 1

                ' If pic_image cannot be cast to a byte array, the exception ends the loop in the
                ' empty Catch. Boxes already filled keep their images.
                x_pict_bytes = CType(x_ds_pict.Tables(0).Rows(i).Item("pic_image"), Byte())

                ' SET IMAGE CONTROL
                x_ImageStream = New MemoryStream(x_pict_bytes)

                ' LOAD TO PICTURE CONTROL
                Select Case i

                    ' Case index i maps to picture box i + 1. Each image is stretched to fill its
                    ' box.
                    Case 0

                        C1PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox1.Image = Image.FromStream(x_ImageStream)

                    Case 1

                        C1PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox2.Image = Image.FromStream(x_ImageStream)

                    Case 2

                        C1PictureBox3.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox3.Image = Image.FromStream(x_ImageStream)

                    Case 3

                        C1PictureBox4.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox4.Image = Image.FromStream(x_ImageStream)

                    Case 4

                        C1PictureBox5.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox5.Image = Image.FromStream(x_ImageStream)

                    Case 5

                        C1PictureBox6.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox6.Image = Image.FromStream(x_ImageStream)

                    Case 6

                        C1PictureBox7.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox7.Image = Image.FromStream(x_ImageStream)

                    Case 7

                        C1PictureBox8.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox8.Image = Image.FromStream(x_ImageStream)

                    Case 8

                        C1PictureBox9.SizeMode = PictureBoxSizeMode.StretchImage
                        C1PictureBox9.Image = Image.FromStream(x_ImageStream)

                End Select

            Next


        Catch ex As Exception

        Finally

            If Not x_ds_pict Is Nothing Then
                x_ds_pict = Nothing
            End If

        End Try

    End Sub

#End Region

#End Region

#Region " Lookup eBay Category "

    ' LOOK UP eBay CATEGORY

    Private Function GetCategoryName(ByVal cat_id As String) As String

        Dim ff_sel As Boolean = False
        Dim f_ds As New DataSet
        Dim l_sql_str As String

        ' GET & DISPLAY eBay CATEGORY
        l_sql_str = ""
        ff_sel = False

        Try

            ' The category id is concatenated into the SQL as text. On a failed query or any
            ' exception the function returns String.Empty, never Nothing.
            l_sql_str = "SELECT cat_name FROM refInventoryCategory WHERE id = " & _
                         cat_id

            ff_sel = GetDataIntoDataSet(l_sql_str, "refCategory", f_ds, True)

            If ff_sel Then
                ' A successful query is taken to have at least one row; only the first row's
                ' cat_name is returned.
                Return CStr(f_ds.Tables(0).Rows(0).Item("cat_name"))
            Else
                ' NO eBay CATEGORY NAME FOUND
                Return String.Empty
            End If


        Catch ex As Exception
            Return String.Empty
        Finally
            If Not f_ds Is Nothing Then
                f_ds = Nothing
            End If
        End Try

    End Function

    ' LOOK UP eBay SUB CATEGORY

    Private Function GetSubCategoryName(ByVal subcat_id As String) As String

        Dim ff_sel As Boolean = False
        Dim f_ds As New DataSet
        Dim l_sql_str As String

        ' GET & DISPLAY eBay SUB CATEGORY
        l_sql_str = ""
        ff_sel = False

        Try

            ' Mirrors GetCategoryName against the subcategory table. It returns String.Empty on a
            ' failed query or an exception.
            l_sql_str = "SELECT invsubcat_name FROM refInventorySubCategory WHERE id = " & _
                         subcat_id

            ff_sel = GetDataIntoDataSet(l_sql_str, "refSubCategory", f_ds, True)

            If ff_sel Then
                Return CStr(f_ds.Tables(0).Rows(0).Item("invsubcat_name"))
            Else
                ' NO eBay SUB CATEGORY NAME FOUND
                Return String.Empty
            End If


        Catch ex As Exception
            Return String.Empty
        Finally
            If Not f_ds Is Nothing Then
                f_ds = Nothing
            End If
        End Try

    End Function

#End Region

#Region " Select Category "

    Private Function SelectCategory(ByVal existingCatId As Integer, ByRef catName As String) As Integer

        ' -1 tells the caller to do nothing. It is returned when the dialog is not confirmed with
        ' OK, or when the chosen id equals existingCatId (for example, existing 123 and chosen 123
        ' also give -1).
        Dim result As Integer = -1
        Dim frmCatSelect As frmEbay_CategorySelect

        Try

            ' The dialog is built for the application's current eBay site id.
            frmCatSelect = New frmEbay_CategorySelect(oTAPP.SiteId, False)

            ' 0 means the item has no category yet, so nothing is preselected.
            If existingCatId <> 0 Then
                frmCatSelect.setSelectedCategory(existingCatId)
            End If

            If frmCatSelect.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                result = frmCatSelect.SelectedCategory.CategoryId
                ' catName is written only after OK; on cancel the caller's string keeps its value.
                If Not frmCatSelect.txtCatName.Text Is Nothing Then
                    catName = frmCatSelect.txtCatName.Text
                Else
                    catName = ""
                End If
                If result = existingCatId Then
                    result = -1
                End If
            End If

            Return result

        Catch ex As Exception
        Finally
            ' The dialog is disposed on every path, including after an exception.
            If Not frmCatSelect Is Nothing Then
                frmCatSelect.Dispose()
                frmCatSelect = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' When the given site has no category with this id, the lookup is retried against the eBay
    ''' Motors site. Whatever that second lookup returns is passed back, even if empty.
    ''' </summary>
    Private Shared Function LoadCategoryOrDefault(ByVal siteId As SiteIdEnum, ByVal categoryId As Integer) As ICategoryCollection

        Dim categories As ICategoryCollection = LoadCategory(siteId, categoryId)

        If categories.Count = 0 Then

            categories = LoadCategory(SiteIdEnum.eBayMotors, categoryId)

        End If

        Return categories

    End Function

    '/// <summary>
    '/// Loads a eBay Category
    '/// </summary>
    Private Shared Function LoadCategory(ByVal siteId As SiteIdEnum, ByVal categoryId As Integer) As ICategoryCollection

        ' Collects the category and then each parent until level 1, leaf first; a level-3 category
        ' yields three entries. If the first lookup returns Nothing, the collection comes back
        ' empty.
        Dim result As ICategoryCollection = New CategoryCollection
        Dim category As ICategory

        category = TApp.IT.Environment.LoadCategory(siteId, categoryId)

        If category IsNot Nothing Then
            result.Add(category)

            While category.CategoryLevel > 1
                category = TApp.IT.Environment.LoadCategory(category.SiteId, category.CategoryParentId)
                result.Add(category)
            End While

        End If

        Return result

    End Function

    Private Sub UpdateItemSpecifics(ByVal item As eBay.SDK.Model.Item.IItem)


    End Sub

    ''' <summary>
    ''' Removes at most one attribute set, the one GetAttributeSet returns for templateCategoryId. Returns True
    ''' only when one was removed.
    ''' </summary>
    Private Shared Function RemoveAttributeSet(ByVal attributeSets As IAttributeSetCollection, ByVal templateCategoryId As Integer) As Boolean

        Dim found As Boolean = False


        Dim attributeSet As IAttributeSet = GetAttributeSet(attributeSets, templateCategoryId)

        If attributeSet IsNot Nothing Then
            attributeSets.Remove(attributeSet)
            found = True
        End If

        Return found


    End Function

    ''' <summary>
    ''' The attribute set given for the category categoryId, Nothing when there is none.
    ''' </summary>
    Private Shared Function GetAttributeSet(ByVal attributeSets As IAttributeSetCollection, ByVal categoryId As Integer) As IAttributeSet

        ' Returns the first set whose CategoryId matches, so any later sets with the same id are
        ' neither returned nor removed.
        For Each attributeSet As IAttributeSet In attributeSets
            If attributeSet.CategoryId = categoryId Then
                Return attributeSet
            End If
        Next

        Return Nothing

    End Function

    Private Sub pictEbay_Category1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEbay_Category1.Click
        Dim cat1Name As String = ""
        Try

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' The current primary id is passed so the dialog preselects it; -1 means the selection
            ' was cancelled or unchanged.
            Dim catId As Integer = Me.SelectCategory(Me.mItem.CategoryId, cat1Name)

            If catId = -1 Then
                Exit Sub
            End If

            ' Keeps the primary and secondary categories distinct. Picking the current secondary
            ' id as primary shows a message and leaves the item unchanged.
            If catId = Me.mItem.Category2Id Then
                showMessage("Your primary category must be different than your second one.")
                Exit Sub
            End If

            ' The id is stored on the item before the text box and attributes are updated, so it
            ' stays changed even if a later step throws.
            Me.mItem.CategoryId = catId

            Me.txtCategory1.Text = cat1Name

            ' Attribute cleanup needs both Attributes and AttributeSets; if either is missing, the
            ' handler ends with the new category already stored.
            If Me.mItem.Attributes Is Nothing OrElse Me.mItem.Attributes.AttributeSets Is Nothing Then
                Exit Sub
            End If

            ' Drops the attribute set tied to the newly chosen primary category; the Boolean
            ' result is not used.
            RemoveAttributeSet(Me.mItem.Attributes.AttributeSets, Me.mItem.CategoryId)

        Catch ex As Exception
            showMessage("Problem retrieving eBay category #1 - " & ex.Message.ToString & vbCrLf & vbCrLf & _
"Please try again or contact Support.")
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    Private Sub pictEbay_Category2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictEbay_Category2.Click
        Dim cat2Name As String = ""
        Try

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim categoryId1 As Integer = Me.mItem.CategoryId

            ' A secondary category can only be chosen after a primary one exists, since CategoryId
            ' 0 means none is set.
            If categoryId1 = 0 Then
                showMessage("Please select primary category first.")
                Exit Sub
            Else

                Dim catId As Integer = Me.SelectCategory(Me.mItem.Category2Id, cat2Name)

                If catId = -1 Then
                    Exit Sub
                End If

                ' The same distinctness rule as for the primary category, checked from the
                ' secondary side.
                If catId = Me.mItem.CategoryId Then
                    showMessage("Your second category must be different than your primary one.")
                    Exit Sub
                End If

                Me.mItem.Category2Id = catId

                ' A chosen id of 0 is stored and shown as an empty secondary category; any other
                ' id shows its name.
                If catId = 0 Then
                    Me.txtCategory2.Text = ""
                Else
                    Me.txtCategory2.Text = cat2Name

                End If

                UpdateItemSpecifics(Me.mItem)

                If Me.mItem.Attributes Is Nothing OrElse Me.mItem.Attributes.AttributeSets Is Nothing Then
                    Exit Sub
                End If

                ' Drops the attribute set tied to the new secondary category, using the id just
                ' stored on the item.
                RemoveAttributeSet(Me.mItem.Attributes.AttributeSets, Me.mItem.Category2Id)

            End If

        Catch ex As Exception
            showMessage("Problem retrieving eBay category #2 - " & ex.Message.ToString & vbCrLf & vbCrLf & _
"Please try again or contact Support.")
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' This handler and rdoPicture2's mirror each other by setting the same two group boxes, so
    ''' whichever fires last decides the state. Checked here enables Quick Picture and disables the
    ''' eBay Picture Service group, and the captions mark the disabled one.
    ''' </summary>
    Private Sub rdoPicture1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPicture1.CheckedChanged

        Try

            If rdoPicture1.Checked = True Then

                ' QUICK PICTURE OVERVIEW
                GroupBox1.Enabled = True
                GroupBox2.Enabled = False

                GroupBox1.Text = "Quick Picture"

                GroupBox2.Text = "eBay Picture Service (Disabled)"

            Else
                ' SELECT eBay PICTURES
                GroupBox1.Enabled = False
                GroupBox2.Enabled = True

                GroupBox1.Text = "Quick Picture (Disabled)"

                GroupBox2.Text = "eBay Picture Service"

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The reverse of rdoPicture1's handler: checked here enables the eBay Picture Service group
    ''' and disables Quick Picture.
    ''' </summary>
    Private Sub rdoPicture2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPicture2.CheckedChanged

        Try

            If rdoPicture2.Checked = True Then

                ' SELECT eBay PICTURES
                GroupBox1.Enabled = False
                GroupBox2.Enabled = True

                GroupBox1.Text = "Quick Picture (Disabled)"

                GroupBox2.Text = "eBay Picture Service"

            Else
                ' QUICK PICTURE OVERVIEW
                GroupBox1.Enabled = True
                GroupBox2.Enabled = False

                GroupBox1.Text = "Quick Picture"

                GroupBox2.Text = "eBay Picture Service (Disabled)"

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears all nine picture boxes but leaves the radio buttons, group boxes and item fields as
    ''' they are.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        Try

            C1PictureBox1.Image = Nothing
            C1PictureBox2.Image = Nothing
            C1PictureBox3.Image = Nothing
            C1PictureBox4.Image = Nothing
            C1PictureBox5.Image = Nothing
            C1PictureBox6.Image = Nothing
            C1PictureBox7.Image = Nothing
            C1PictureBox8.Image = Nothing
            C1PictureBox9.Image = Nothing

        Catch ex As Exception

        End Try

    End Sub


#End Region

#Region " Inventory Module"

#Region " Inventory Search "

    ''' <summary>
    ''' Searches the inventory for the item to list, as the add-inventory button does.
    ''' </summary>
    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click

        ' Passes the same sender and arguments, so this button behaves exactly like the
        ' add-inventory picture button.
        pictEbay_AddInventory_Click(sender, e)

    End Sub

#End Region

#End Region

End Class
