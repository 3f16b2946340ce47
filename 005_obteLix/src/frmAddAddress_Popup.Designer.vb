Partial Class frmAddAddress_Popup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddAddress_Popup))
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.mskZip = New System.Windows.Forms.TextBox
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.cboType = New System.Windows.Forms.ComboBox
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.toolbar_Add = New System.Windows.Forms.ToolBarButton
        Me.toolbar_Save = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.toolbar_Delete = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.AdsConnection1 = New Advantage.Data.Provider.AdsConnection
        Me.SqlDataAdapter_refAddress_States = New Advantage.Data.Provider.AdsDataAdapter
        Me.OleDbSelectCommand3 = New Advantage.Data.Provider.AdsCommand
        Me.SqlDataAdapter_refAddress_Type = New Advantage.Data.Provider.AdsDataAdapter
        Me.OleDbSelectCommand2 = New Advantage.Data.Provider.AdsCommand
        Me.txtAddId = New System.Windows.Forms.TextBox
        Me.txtClientId = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Data_refAddress_States1 = New obteLix.Data_refAddress_States
        Me.Data_refAddress_Type1 = New obteLix.Data_refAddress_Type
        Me.AdsDataAdapter1 = New Advantage.Data.Provider.AdsDataAdapter
        Me.adsDeleteCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsInsertCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsSelectCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.adsUpdateCommand1 = New Advantage.Data.Provider.AdsCommand
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        CType(Me.Data_refAddress_States1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Data_refAddress_Type1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(259, 288)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(179, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "Apply"
        '
        'mskZip
        '
        Me.mskZip.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.mskZip.Location = New System.Drawing.Point(232, 184)
        Me.mskZip.Name = "mskZip"
        Me.mskZip.Size = New System.Drawing.Size(104, 23)
        Me.mskZip.TabIndex = 4
        Me.mskZip.Text = ""
        '
        'txtCountry
        '
        Me.txtCountry.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtCountry.Location = New System.Drawing.Point(8, 216)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(216, 23)
        Me.txtCountry.TabIndex = 5
        Me.txtCountry.Text = "US"
        '
        'cboState
        '
        Me.cboState.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cboState.Location = New System.Drawing.Point(160, 184)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(64, 24)
        Me.cboState.TabIndex = 3
        '
        'txtCity
        '
        Me.txtCity.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtCity.Location = New System.Drawing.Point(8, 184)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(144, 23)
        Me.txtCity.TabIndex = 2
        Me.txtCity.Text = ""
        '
        'txtAddress2
        '
        Me.txtAddress2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtAddress2.Location = New System.Drawing.Point(8, 152)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(328, 23)
        Me.txtAddress2.TabIndex = 1
        Me.txtAddress2.Text = ""
        '
        'txtAddress1
        '
        Me.txtAddress1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.txtAddress1.Location = New System.Drawing.Point(8, 120)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(328, 23)
        Me.txtAddress1.TabIndex = 0
        Me.txtAddress1.Text = ""
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 32)
        Me.Label1.TabIndex = 43
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(304, 37)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(28, 23)
        Me.Button4.TabIndex = 12
        Me.Button4.Text = ">>"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(272, 37)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 23)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = ">"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(196, 37)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(28, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "<"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(164, 37)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 23)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "<<"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cboType.Location = New System.Drawing.Point(8, 248)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(216, 24)
        Me.cboType.TabIndex = 6
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.toolbar_Add, Me.toolbar_Save, Me.ToolBarButton3, Me.toolbar_Delete})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(16, 16)
        Me.ToolBar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(342, 28)
        Me.ToolBar1.TabIndex = 49
        '
        'toolbar_Add
        '
        Me.toolbar_Add.ImageIndex = 0
        Me.toolbar_Add.ToolTipText = "Add New Address"
        '
        'toolbar_Save
        '
        Me.toolbar_Save.ImageIndex = 1
        Me.toolbar_Save.ToolTipText = "Save Address"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolbar_Delete
        '
        Me.toolbar_Delete.ImageIndex = 2
        Me.toolbar_Delete.ToolTipText = "Delete Address"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'SqlDataAdapter_refAddress_States
        '
        Me.SqlDataAdapter_refAddress_States.DeleteCommand = Nothing
        Me.SqlDataAdapter_refAddress_States.InsertCommand = Nothing
        Me.SqlDataAdapter_refAddress_States.SelectCommand = Me.OleDbSelectCommand3
        Me.SqlDataAdapter_refAddress_States.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "refStates", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("id", "id"), New System.Data.Common.DataColumnMapping("address_state", "address_state")})})
        Me.SqlDataAdapter_refAddress_States.UpdateCommand = Nothing
        '
        'OleDbSelectCommand3
        '
        Me.OleDbSelectCommand3.CommandText = "SELECT DISTINCT id, address_state FROM refStates ORDER BY address_state"
        Me.OleDbSelectCommand3.CommandTimeout = 0
        Me.OleDbSelectCommand3.UpdatedRowSource = System.Data.UpdateRowSource.None
        '
        'SqlDataAdapter_refAddress_Type
        '
        Me.SqlDataAdapter_refAddress_Type.DeleteCommand = Nothing
        Me.SqlDataAdapter_refAddress_Type.InsertCommand = Nothing
        Me.SqlDataAdapter_refAddress_Type.SelectCommand = Me.OleDbSelectCommand2
        Me.SqlDataAdapter_refAddress_Type.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "ref_AddressType", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("id", "id"), New System.Data.Common.DataColumnMapping("description", "description")})})
        Me.SqlDataAdapter_refAddress_Type.UpdateCommand = Nothing
        '
        'OleDbSelectCommand2
        '
        Me.OleDbSelectCommand2.CommandText = "SELECT id, [description] FROM ref_AddressType"
        Me.OleDbSelectCommand2.CommandTimeout = 0
        Me.OleDbSelectCommand2.UpdatedRowSource = System.Data.UpdateRowSource.None
        '
        'txtAddId
        '
        Me.txtAddId.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtAddId.Enabled = False
        Me.txtAddId.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddId.ForeColor = System.Drawing.Color.Firebrick
        Me.txtAddId.Location = New System.Drawing.Point(224, 39)
        Me.txtAddId.Name = "txtAddId"
        Me.txtAddId.Size = New System.Drawing.Size(48, 18)
        Me.txtAddId.TabIndex = 50
        Me.txtAddId.Text = "0"
        Me.txtAddId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtClientId
        '
        Me.txtClientId.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtClientId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtClientId.Enabled = False
        Me.txtClientId.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClientId.ForeColor = System.Drawing.Color.Firebrick
        Me.txtClientId.Location = New System.Drawing.Point(72, 41)
        Me.txtClientId.Name = "txtClientId"
        Me.txtClientId.Size = New System.Drawing.Size(80, 14)
        Me.txtClientId.TabIndex = 51
        Me.txtClientId.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 16)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Company Name:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Client Id:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Data_refAddress_States1
        '
        Me.Data_refAddress_States1.DataSetName = "Data_refAddress_States"
        Me.Data_refAddress_States1.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'Data_refAddress_Type1
        '
        Me.Data_refAddress_Type1.DataSetName = "Data_refAddress_Type"
        Me.Data_refAddress_Type1.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'AdsDataAdapter1
        '
        Me.AdsDataAdapter1.DeleteCommand = Me.adsDeleteCommand1
        Me.AdsDataAdapter1.InsertCommand = Me.adsInsertCommand1
        Me.AdsDataAdapter1.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
        Me.AdsDataAdapter1.SelectCommand = Me.adsSelectCommand1
        Me.AdsDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "tbClientAddresses2", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("address_id", "address_id"), New System.Data.Common.DataColumnMapping("client_id", "client_id"), New System.Data.Common.DataColumnMapping("address_line_a", "address_line_a"), New System.Data.Common.DataColumnMapping("address_line_b", "address_line_b"), New System.Data.Common.DataColumnMapping("address_city", "address_city"), New System.Data.Common.DataColumnMapping("address_state", "address_state"), New System.Data.Common.DataColumnMapping("address_postalcode", "address_postalcode"), New System.Data.Common.DataColumnMapping("address_country", "address_country"), New System.Data.Common.DataColumnMapping("nType", "nType")})})
        Me.AdsDataAdapter1.UpdateCommand = Me.adsUpdateCommand1
        '
        'adsDeleteCommand1
        '
        Me.adsDeleteCommand1.CommandText = "DELETE FROM [tbClientAddresses2] WHERE ([address_id] = :p1 ) AND ([client_id] = :p2 ) AND ([address_line_a] = :p3 ) AND ([address_line_b] = :p4 ) AND ([address_city] = :p5 ) AND ([address_state] = :p6 ) AND ([address_postalcode] = :p7 ) AND ([address_country] = :p8 ) AND ([nType] = :p9 )"
        Me.adsDeleteCommand1.Connection = Me.AdsConnection1
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "address_id", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "client_id", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 255, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_line_a", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.String, 255, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_line_b", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p5", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_city", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p6", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_state", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p7", System.Data.DbType.String, 40, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_postalcode", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p8", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_country", System.Data.DataRowVersion.Original, Nothing))
        Me.adsDeleteCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p9", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nType", System.Data.DataRowVersion.Original, Nothing))
        '
        'adsInsertCommand1
        '
        Me.adsInsertCommand1.CommandText = "INSERT INTO [tbClientAddresses2] ([client_id], [address_line_a], [address_line_b], [address_city], [address_state], [address_postalcode], [address_country], [nType]) VALUES (:p1, :p2, :p3, :p4, :p5, :p6, :p7, :p8)"
        Me.adsInsertCommand1.Connection = Me.AdsConnection1
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "client_id", System.Data.DataRowVersion.Current, Nothing))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.String, 255, "address_line_a"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 255, "address_line_b"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.String, 100, "address_city"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p5", System.Data.DbType.String, 100, "address_state"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p6", System.Data.DbType.String, 40, "address_postalcode"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p7", System.Data.DbType.String, 100, "address_country"))
        Me.adsInsertCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p8", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nType", System.Data.DataRowVersion.Current, Nothing))
        '
        'adsSelectCommand1
        '
        Me.adsSelectCommand1.CommandText = "SELECT address_id, client_id, address_line_a, address_line_b, address_city, addr" & _
            "ess_state, address_postalcode, address_country, nType FROM tbClientAddresses2"
        Me.adsSelectCommand1.Connection = Me.AdsConnection1
        '
        'adsUpdateCommand1
        '
        Me.adsUpdateCommand1.CommandText = "UPDATE [tbClientAddresses2] SET [client_id] = :p1, [address_line_a] = :p2, [addre" & _
            "ss_line_b] = :p3, [address_city] = :p4, [address_state] = :p5, [address_postalco" & _
            "de] = :p6, [address_country] = :p7, [nType] = :p8 WHERE ([address_id] = :p9 ) AN" & _
            "D ([client_id] = :p10 ) AND ([address_line_a] = :p11 ) AND ([address_line_b] = :" & _
            "p12 ) AND ([address_city] = :p13 ) AND ([address_state] = :p14 ) AND ([address_p" & _
            "ostalcode] = :p15 ) AND ([address_country] = :p16 ) AND ([nType] = :p17 )"
        Me.adsUpdateCommand1.Connection = Me.AdsConnection1
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p1", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "client_id", System.Data.DataRowVersion.Current, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p2", System.Data.DbType.String, 255, "address_line_a"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p3", System.Data.DbType.String, 255, "address_line_b"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p4", System.Data.DbType.String, 100, "address_city"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p5", System.Data.DbType.String, 100, "address_state"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p6", System.Data.DbType.String, 40, "address_postalcode"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p7", System.Data.DbType.String, 100, "address_country"))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p8", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nType", System.Data.DataRowVersion.Current, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p9", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "address_id", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p10", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "client_id", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p11", System.Data.DbType.String, 255, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_line_a", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p12", System.Data.DbType.String, 255, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_line_b", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p13", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_city", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p14", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_state", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p15", System.Data.DbType.String, 40, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_postalcode", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p16", System.Data.DbType.String, 100, System.Data.ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "address_country", System.Data.DataRowVersion.Original, Nothing))
        Me.adsUpdateCommand1.Parameters.Add(New Advantage.Data.Provider.AdsParameter("p17", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "nType", System.Data.DataRowVersion.Original, Nothing))
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(226, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 8)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Address Id:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(168, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 8)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Click to scroll through addresses"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAddAddress_Popup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(342, 325)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtAddId)
        Me.Controls.Add(Me.mskZip)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.txtAddress2)
        Me.Controls.Add(Me.txtAddress1)
        Me.Controls.Add(Me.txtClientId)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboState)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddAddress_Popup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer Address"
        CType(Me.Data_refAddress_States1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Data_refAddress_Type1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents mskZip As System.Windows.Forms.TextBox
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents SqlDataAdapter_refAddress_States As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents SqlDataAdapter_refAddress_Type As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents txtAddId As System.Windows.Forms.TextBox
    Friend WithEvents toolbar_Add As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolbar_Save As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolbar_Delete As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtClientId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OleDbSelectCommand2 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents OleDbSelectCommand3 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Data_refAddress_States1 As obteLix.Data_refAddress_States
    Friend WithEvents Data_refAddress_Type1 As obteLix.Data_refAddress_Type
    Friend WithEvents AdsConnection1 As Advantage.Data.Provider.AdsConnection
    Friend WithEvents AdsDataAdapter1 As Advantage.Data.Provider.AdsDataAdapter
    Friend WithEvents adsSelectCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsInsertCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsDeleteCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents adsUpdateCommand1 As Advantage.Data.Provider.AdsCommand
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
