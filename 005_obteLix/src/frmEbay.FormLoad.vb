' Sets up an eBay listing form when it opens. The load handler creates a fresh eBay SDK item in
' mItem, sets the starting picture options and panels, fills every lookup combo through
' msBindCombos, and then copies the new item's values into the text boxes through msLoadDefaults.
' Each lookup comes from a reference-table query run by globalClass.GetDataIntoDataSet. The table
' name passed to that call must match the prefix of the combo's DisplayMember and ValueMember. The
' form-level flags bLOAD and bOPEN_ITEM are set here, and bLOAD is False for the whole setup.
Imports System.Net.Mail
Imports csUb
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports System.ComponentModel
Imports csKlear
Imports System.Math
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Web.Services.Protocols
Imports eBay.SDK.Model


Partial Public Class frmEbay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception from setup is caught and dropped with no message. If msBindCombos or
    ''' msLoadDefaults fails, the form still opens, but only partly filled.
    ''' </summary>
    Private Sub frmEbay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Stays False until the Finally block below, which sets it True even when setup
            ' throws.
            bLOAD = False

            ' - binding to underlying eBay item

            mItem = New eBay.SDK.Model.Item.Item

            ' The form starts on the first picture option. Both radio buttons are set in code, so
            ' the starting state does not depend on the designer.
            rdoPicture1.Checked = True
            rdoPicture2.Checked = False

            ' The first group is active and the second is disabled, matching the first radio
            ' button being checked.
            GroupBox1.Enabled = True
            GroupBox2.Enabled = False

            ' Both item-number labels start hidden.
            lblItemNum.Visible = False
            lblItemNumber.Visible = False

            ' Combos are bound before the defaults are loaded. A binding failure inside
            ' msBindCombos is caught there, so msLoadDefaults still runs.
            msBindCombos()

            ' Reads mItem, so it must come after mItem is created above. Otherwise it throws, and
            ' the Catch skips the rest of the Try.
            msLoadDefaults()

            ' This is the last step in the Try, so it is cleared only when everything above
            ' succeeded. After an exception it keeps its earlier value.
            bOPEN_ITEM = ""

        Catch ex As Exception

        Finally
            ' Runs whether setup succeeded or failed, so the form always leaves the load handler
            ' with bLOAD True.
            bLOAD = True

            ' Clears the sales tax combo's selection after binding, and runs after bLOAD is
            ' already True. These two lines also run when msBindCombos skipped the states binding,
            ' leaving the combo unbound.
            cboSalesTax.SelectedValue = 0
            cboSalesTax.Text = ""

        End Try

    End Sub
    ''' <summary>
    ''' Fills each lookup combo from its reference table. Each query has its own Try, but the
    ''' bindings do not; the states and sales tax bindings are skipped when the states query returns
    ''' no table. If any other query leaves its DataSet as Nothing, reading Tables(0) throws, and the
    ''' outer Catch skips every combo bound after that point. The binding order is states, sales
    ''' tax, region, country, duration, counter, shipping insurance, picture services, gallery
    ''' picture.
    ''' </summary>
    Private Sub msBindCombos()

        ' Receives each query's result in turn. The empty If blocks leave every binding below
        ' independent of it.
        Dim bValid As Boolean = False

        Dim sSQL As String = ""

        ' The comments name each DataSet's table. The numbering has a gap and does not follow
        ' binding order; the order of the With blocks below is what matters.
        Dim data_1 As New DataSet 'states
        Dim data_2 As New DataSet 'picture gallery
        Dim data_3 As New DataSet 'countries
        Dim data_4 As New DataSet 'region
        Dim data_5 As New DataSet 'duration
        Dim data_6 As New DataSet 'shipping insurance
        Dim data_8 As New DataSet 'counter
        Dim data_9 As New DataSet 'ref_ebay_picture_services

        Try

            Try

                ' The DataSet created above is dropped here. The binding below uses whatever
                ' GetDataIntoDataSet leaves in data_1.
                If Not data_1 Is Nothing Then data_1 = Nothing

                ' The column order here fixes Columns(0) as the abbreviation, Columns(1) as the
                ' description and Columns(2) as the id. DISTINCT covers all three columns, so it
                ' drops only rows identical in every column.
                sSQL = "SELECT DISTINCT " & _
                "address_state, " & _
                "long_description AS sDescription, " & _
                "id " & _
                "FROM refStates " & _
                "ORDER BY address_state"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "refStates", data_1, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            ' This is the only binding with a guard. With no table, both the state and sales tax
            ' combos stay unbound and the method moves on to region.
            If Not data_1 Is Nothing AndAlso data_1.Tables.Count > 0 Then
            With cboState

                .DataSource = data_1.Tables(0)

                ' The "refStates." prefix is the table name given to GetDataIntoDataSet; keep the two
                ' the same if either changes. The value is id, so SelectedValue holds the row id,
                ' not the abbreviation.
                .DisplayMember = "refStates.address_state"
                .ValueMember = "refStates.id"

                ' Captions, widths and the hidden column are set by position, so they depend on
                ' the column order in the SELECT above. Reordering that list would put captions on
                ' the wrong columns and could show the id.
                .Columns(0).Caption = "Abbreviation"

                .Columns(1).Caption = KEY_DESCRIPTION
                .Columns(2).Caption = "Id"

                ' Fixed widths are set first. AutoSize then fits the first two columns to their
                ' contents.
                .Splits(0).DisplayColumns(0).Width = 100
                .Splits(0).DisplayColumns(1).Width = 200
                .Splits(0).DisplayColumns(2).Width = 100

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                ' The id column is hidden but still serves as the ValueMember.
                .Splits(0).DisplayColumns(2).Visible = False

            End With

            ' Binds to the same DataTable object as cboState, with the same layout. Its
            ' SelectedValue is also a refStates id, and the load handler's Finally block resets
            ' it.
            With cboSalesTax

                .DataSource = data_1.Tables(0)
                .DisplayMember = "refStates.address_state"
                .ValueMember = "refStates.id"

                'Abbreviations
                .Columns(0).Caption = "Abbreviation"
                .Columns(1).Caption = KEY_DESCRIPTION
                .Columns(2).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 100
                .Splits(0).DisplayColumns(1).Width = 200
                .Splits(0).DisplayColumns(2).Width = 100

                'AUTO SIZE

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(2).Visible = False

            End With
            End If

            Try

                If Not data_4 Is Nothing Then data_4 = Nothing

                ' Region rows are listed in id order, not alphabetically. Columns(0) is the
                ' description and Columns(1) is the id.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM refRegion" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "refRegion", data_4, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            ' There is no check for Nothing or for a missing table here. For example, if the
            ' region query fails, every combo from region through gallery picture stays unbound,
            ' while state and sales tax keep their bindings.
            With cboRegion

                .DataSource = data_4.Tables(0)
                .DisplayMember = "refRegion.sDescription"
                .ValueMember = "refRegion.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_3 Is Nothing Then data_3 = Nothing

                ' Same two-column layout as region. The description is shown and the id is hidden.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM refCountry" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "refCountry", data_3, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            ' If only the country query fails, cboRegion is already bound. Country, duration,
            ' counter, shipping insurance, picture services and gallery picture stay unbound.
            With cboCountry

                .DataSource = data_3.Tables(0)
                .DisplayMember = "refCountry.sDescription"
                .ValueMember = "refCountry.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_5 Is Nothing Then data_5 = Nothing

                ' Duration rows appear in id order. cboDuration's SelectedValue is the
                ' ref_ebay_duration id.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM ref_ebay_duration" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "ref_ebay_duration", data_5, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            ' The member prefix must equal the table name passed to GetDataIntoDataSet above,
            ' "ref_ebay_duration".
            With cboDuration

                .DataSource = data_5.Tables(0)
                .DisplayMember = "ref_ebay_duration.sDescription"
                .ValueMember = "ref_ebay_duration.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_8 Is Nothing Then data_8 = Nothing

                ' Counter choices come in id order. The description is shown, and the id is the
                ' selected value.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM ref_ebay_counter" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "ref_ebay_counter", data_8, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            With cboCounter

                .DataSource = data_8.Tables(0)
                .DisplayMember = "ref_ebay_counter.sDescription"
                .ValueMember = "ref_ebay_counter.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_6 Is Nothing Then data_6 = Nothing

                ' Shipping insurance uses the same description-then-id layout, so the hidden
                ' column is index 1.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM ref_ebay_ship_insurance" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "ref_ebay_ship_insurance", data_6, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            With cboShippingInsurance

                .DataSource = data_6.Tables(0)
                .DisplayMember = "ref_ebay_ship_insurance.sDescription"
                .ValueMember = "ref_ebay_ship_insurance.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_9 Is Nothing Then data_9 = Nothing

                ' Picture service rows are ordered by id. Like the others, the DataSet variable is
                ' set to Nothing before the call.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM ref_ebay_picture_services" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "ref_ebay_picture_services", data_9, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            With cboPictureServices

                .DataSource = data_9.Tables(0)
                .DisplayMember = "ref_ebay_picture_services.sDescription"
                .ValueMember = "ref_ebay_picture_services.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

            Try

                If Not data_2 Is Nothing Then data_2 = Nothing

                ' The gallery picture lookup is bound last. A failure in any earlier unguarded
                ' binding leaves this combo unbound even when its own query would succeed.
                sSQL = "SELECT DISTINCT " & _
                "sDescription, " & _
                "id " & _
                "FROM ref_ebay_gallery_picture" & _
                " ORDER BY id"

                bValid = globalClass.GetDataIntoDataSet(sSQL, "ref_ebay_gallery_picture", data_2, True)
                If bValid = True Then

                End If

            Catch ex As Exception

            End Try

            With cboGalleryPicture

                .DataSource = data_2.Tables(0)
                .DisplayMember = "ref_ebay_gallery_picture.sDescription"
                .ValueMember = "ref_ebay_gallery_picture.id"

                .Columns(0).Caption = KEY_DESCRIPTION
                .Columns(1).Caption = "Id"

                .Splits(0).DisplayColumns(0).Width = 150
                .Splits(0).DisplayColumns(1).Width = 75

                .Splits(0).DisplayColumns(0).AutoSize()
                .Splits(0).DisplayColumns(0).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                .Splits(0).DisplayColumns(1).AutoSize()
                .Splits(0).DisplayColumns(1).Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near

                .Splits(0).DisplayColumns(1).Visible = False

            End With

        Catch ex As Exception

        Finally

            ' Only the local variables are cleared. Each bound combo still refers to its DataTable
            ' through DataSource, so the lists stay filled after the method returns.
            If Not data_1 Is Nothing Then data_1 = Nothing
            If Not data_4 Is Nothing Then data_4 = Nothing
            If Not data_3 Is Nothing Then data_3 = Nothing
            If Not data_8 Is Nothing Then data_8 = Nothing
            If Not data_6 Is Nothing Then data_6 = Nothing
            If Not data_9 Is Nothing Then data_9 = Nothing
            If Not data_2 Is Nothing Then data_2 = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Shows the values a new item (mItem) starts with: its title, subtitle and quantity.
    ''' </summary>
    Private Sub msLoadDefaults()

        ' The values come from the newly created SDK item rather than from saved data. If mItem
        ' were Nothing, this line would throw, and the load handler's Catch would swallow the
        ' error.
        txtItemTitle.Text = mItem.Title
        txtSubtitle.Text = mItem.SubTitle
        ' Quantity is shown as text. Any later reading of the quantity must convert this text
        ' back.
        txtQuantity.Text = mItem.Quantity.ToString

    End Sub

End Class
