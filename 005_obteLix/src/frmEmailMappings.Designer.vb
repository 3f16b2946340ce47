Partial Class frmEmailMappings
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEmailMappings))
		Me.labelNote = New System.Windows.Forms.Label
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.labelMap_Pager = New System.Windows.Forms.Label
		Me.labelMap_Mobile = New System.Windows.Forms.Label
		Me.labelMap_Fax = New System.Windows.Forms.Label
		Me.labelMap_Phone = New System.Windows.Forms.Label
		Me.labelMap_Website = New System.Windows.Forms.Label
		Me.labelMap_Email = New System.Windows.Forms.Label
		Me.labelMap_Country = New System.Windows.Forms.Label
		Me.labelMap_PostalCode = New System.Windows.Forms.Label
		Me.labelMap_State = New System.Windows.Forms.Label
		Me.labelMap_City = New System.Windows.Forms.Label
		Me.labelMap_Address2 = New System.Windows.Forms.Label
		Me.labelMap_Address1 = New System.Windows.Forms.Label
		Me.labelMap_CompanyName = New System.Windows.Forms.Label
		Me.labelMap_ContactName = New System.Windows.Forms.Label
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.chkMap_Pager = New System.Windows.Forms.CheckBox
		Me.chkMap_Mobile = New System.Windows.Forms.CheckBox
		Me.chkMap_Fax = New System.Windows.Forms.CheckBox
		Me.chkMap_Phone = New System.Windows.Forms.CheckBox
		Me.chkMap_Website = New System.Windows.Forms.CheckBox
		Me.chkMap_Email = New System.Windows.Forms.CheckBox
		Me.chkMap_Country = New System.Windows.Forms.CheckBox
		Me.chkMap_PostalCode = New System.Windows.Forms.CheckBox
		Me.chkMap_State = New System.Windows.Forms.CheckBox
		Me.chkMap_City = New System.Windows.Forms.CheckBox
		Me.chkMap_Address2 = New System.Windows.Forms.CheckBox
		Me.chkMap_Address1 = New System.Windows.Forms.CheckBox
		Me.chkMap_CompanyName = New System.Windows.Forms.CheckBox
		Me.chkMap_ContactName = New System.Windows.Forms.CheckBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.txtMap_Pager = New System.Windows.Forms.TextBox
		Me.txtMap_Mobile = New System.Windows.Forms.TextBox
		Me.txtMap_Fax = New System.Windows.Forms.TextBox
		Me.txtMap_Phone = New System.Windows.Forms.TextBox
		Me.txtMap_Website = New System.Windows.Forms.TextBox
		Me.txtMap_Email = New System.Windows.Forms.TextBox
		Me.txtMap_Country = New System.Windows.Forms.TextBox
		Me.txtMap_PostalCode = New System.Windows.Forms.TextBox
		Me.txtMap_State = New System.Windows.Forms.TextBox
		Me.txtMap_City = New System.Windows.Forms.TextBox
		Me.txtMap_Address2 = New System.Windows.Forms.TextBox
		Me.txtMap_Address1 = New System.Windows.Forms.TextBox
		Me.txtMap_CompanyName = New System.Windows.Forms.TextBox
		Me.txtMap_ContactName = New System.Windows.Forms.TextBox
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.GroupBox6 = New System.Windows.Forms.GroupBox
		Me.labelMap_UD16 = New System.Windows.Forms.Label
		Me.labelMap_UD15 = New System.Windows.Forms.Label
		Me.labelMap_UD14 = New System.Windows.Forms.Label
		Me.labelMap_UD13 = New System.Windows.Forms.Label
		Me.labelMap_UD12 = New System.Windows.Forms.Label
		Me.labelMap_UD11 = New System.Windows.Forms.Label
		Me.labelMap_UD10 = New System.Windows.Forms.Label
		Me.labelMap_UD9 = New System.Windows.Forms.Label
		Me.labelMap_UD8 = New System.Windows.Forms.Label
		Me.labelMap_UD7 = New System.Windows.Forms.Label
		Me.labelMap_UD6 = New System.Windows.Forms.Label
		Me.labelMap_UD5 = New System.Windows.Forms.Label
		Me.labelMap_UD4 = New System.Windows.Forms.Label
		Me.labelMap_UD3 = New System.Windows.Forms.Label
		Me.labelMap_UD2 = New System.Windows.Forms.Label
		Me.labelMap_UD1 = New System.Windows.Forms.Label
		Me.GroupBox5 = New System.Windows.Forms.GroupBox
		Me.chkMap_UD16 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD15 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD14 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD13 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD12 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD11 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD10 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD9 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD8 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD7 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD6 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD5 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD4 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD3 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD2 = New System.Windows.Forms.CheckBox
		Me.chkMap_UD1 = New System.Windows.Forms.CheckBox
		Me.GroupBox4 = New System.Windows.Forms.GroupBox
		Me.txtMap_UD16 = New System.Windows.Forms.TextBox
		Me.txtMap_UD15 = New System.Windows.Forms.TextBox
		Me.txtMap_UD14 = New System.Windows.Forms.TextBox
		Me.txtMap_UD13 = New System.Windows.Forms.TextBox
		Me.txtMap_UD12 = New System.Windows.Forms.TextBox
		Me.txtMap_UD11 = New System.Windows.Forms.TextBox
		Me.txtMap_UD10 = New System.Windows.Forms.TextBox
		Me.txtMap_UD9 = New System.Windows.Forms.TextBox
		Me.txtMap_UD8 = New System.Windows.Forms.TextBox
		Me.txtMap_UD7 = New System.Windows.Forms.TextBox
		Me.txtMap_UD6 = New System.Windows.Forms.TextBox
		Me.txtMap_UD5 = New System.Windows.Forms.TextBox
		Me.txtMap_UD4 = New System.Windows.Forms.TextBox
		Me.txtMap_UD3 = New System.Windows.Forms.TextBox
		Me.txtMap_UD2 = New System.Windows.Forms.TextBox
		Me.txtMap_UD1 = New System.Windows.Forms.TextBox
		Me.cmdApply = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.SuspendLayout()
		'
		'labelNote
		'
		Me.labelNote.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelNote.ForeColor = System.Drawing.Color.Maroon
		Me.labelNote.Location = New System.Drawing.Point(8, 8)
		Me.labelNote.Name = "labelNote"
		Me.labelNote.Size = New System.Drawing.Size(328, 32)
		Me.labelNote.TabIndex = 3
		Me.labelNote.Text = "Note:  Application will map free form email data text within a single " & _
		"row from an email message."
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Location = New System.Drawing.Point(8, 40)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(536, 456)
		Me.TabControl1.TabIndex = 4
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.GroupBox3)
		Me.TabPage1.Controls.Add(Me.GroupBox2)
		Me.TabPage1.Controls.Add(Me.GroupBox1)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(528, 430)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "General"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.labelMap_Pager)
		Me.GroupBox3.Controls.Add(Me.labelMap_Mobile)
		Me.GroupBox3.Controls.Add(Me.labelMap_Fax)
		Me.GroupBox3.Controls.Add(Me.labelMap_Phone)
		Me.GroupBox3.Controls.Add(Me.labelMap_Website)
		Me.GroupBox3.Controls.Add(Me.labelMap_Email)
		Me.GroupBox3.Controls.Add(Me.labelMap_Country)
		Me.GroupBox3.Controls.Add(Me.labelMap_PostalCode)
		Me.GroupBox3.Controls.Add(Me.labelMap_State)
		Me.GroupBox3.Controls.Add(Me.labelMap_City)
		Me.GroupBox3.Controls.Add(Me.labelMap_Address2)
		Me.GroupBox3.Controls.Add(Me.labelMap_Address1)
		Me.GroupBox3.Controls.Add(Me.labelMap_CompanyName)
		Me.GroupBox3.Controls.Add(Me.labelMap_ContactName)
		Me.GroupBox3.Location = New System.Drawing.Point(304, 8)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(216, 408)
		Me.GroupBox3.TabIndex = 5
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Maps to Customer Field?"
		'
		'labelMap_Pager
		'
		Me.labelMap_Pager.BackColor = System.Drawing.Color.White
		Me.labelMap_Pager.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Pager.Location = New System.Drawing.Point(16, 328)
		Me.labelMap_Pager.Name = "labelMap_Pager"
		Me.labelMap_Pager.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Pager.TabIndex = 13
		Me.labelMap_Pager.Text = "Pager number"
		Me.labelMap_Pager.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Mobile
		'
		Me.labelMap_Mobile.BackColor = System.Drawing.Color.White
		Me.labelMap_Mobile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Mobile.Location = New System.Drawing.Point(16, 304)
		Me.labelMap_Mobile.Name = "labelMap_Mobile"
		Me.labelMap_Mobile.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Mobile.TabIndex = 12
		Me.labelMap_Mobile.Text = "Mobile number"
		Me.labelMap_Mobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Fax
		'
		Me.labelMap_Fax.BackColor = System.Drawing.Color.White
		Me.labelMap_Fax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Fax.Location = New System.Drawing.Point(16, 280)
		Me.labelMap_Fax.Name = "labelMap_Fax"
		Me.labelMap_Fax.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Fax.TabIndex = 11
		Me.labelMap_Fax.Text = "Fax number"
		Me.labelMap_Fax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Phone
		'
		Me.labelMap_Phone.BackColor = System.Drawing.Color.White
		Me.labelMap_Phone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Phone.Location = New System.Drawing.Point(16, 256)
		Me.labelMap_Phone.Name = "labelMap_Phone"
		Me.labelMap_Phone.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Phone.TabIndex = 10
		Me.labelMap_Phone.Text = "Phone number"
		Me.labelMap_Phone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Website
		'
		Me.labelMap_Website.BackColor = System.Drawing.Color.White
		Me.labelMap_Website.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Website.Location = New System.Drawing.Point(16, 232)
		Me.labelMap_Website.Name = "labelMap_Website"
		Me.labelMap_Website.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Website.TabIndex = 9
		Me.labelMap_Website.Text = "Website"
		Me.labelMap_Website.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Email
		'
		Me.labelMap_Email.BackColor = System.Drawing.Color.White
		Me.labelMap_Email.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Email.Location = New System.Drawing.Point(16, 208)
		Me.labelMap_Email.Name = "labelMap_Email"
		Me.labelMap_Email.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Email.TabIndex = 8
		Me.labelMap_Email.Text = "Email Address"
		Me.labelMap_Email.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Country
		'
		Me.labelMap_Country.BackColor = System.Drawing.Color.White
		Me.labelMap_Country.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Country.Location = New System.Drawing.Point(16, 184)
		Me.labelMap_Country.Name = "labelMap_Country"
		Me.labelMap_Country.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Country.TabIndex = 7
		Me.labelMap_Country.Text = "Country"
		Me.labelMap_Country.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_PostalCode
		'
		Me.labelMap_PostalCode.BackColor = System.Drawing.Color.White
		Me.labelMap_PostalCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_PostalCode.Location = New System.Drawing.Point(16, 160)
		Me.labelMap_PostalCode.Name = "labelMap_PostalCode"
		Me.labelMap_PostalCode.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_PostalCode.TabIndex = 6
		Me.labelMap_PostalCode.Text = "Postal Code"
		Me.labelMap_PostalCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_State
		'
		Me.labelMap_State.BackColor = System.Drawing.Color.White
		Me.labelMap_State.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_State.Location = New System.Drawing.Point(16, 136)
		Me.labelMap_State.Name = "labelMap_State"
		Me.labelMap_State.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_State.TabIndex = 5
		Me.labelMap_State.Text = "State"
		Me.labelMap_State.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_City
		'
		Me.labelMap_City.BackColor = System.Drawing.Color.White
		Me.labelMap_City.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_City.Location = New System.Drawing.Point(16, 112)
		Me.labelMap_City.Name = "labelMap_City"
		Me.labelMap_City.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_City.TabIndex = 4
		Me.labelMap_City.Text = "City"
		Me.labelMap_City.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Address2
		'
		Me.labelMap_Address2.BackColor = System.Drawing.Color.White
		Me.labelMap_Address2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Address2.Location = New System.Drawing.Point(16, 88)
		Me.labelMap_Address2.Name = "labelMap_Address2"
		Me.labelMap_Address2.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Address2.TabIndex = 3
		Me.labelMap_Address2.Text = "Address Line #2"
		Me.labelMap_Address2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_Address1
		'
		Me.labelMap_Address1.BackColor = System.Drawing.Color.White
		Me.labelMap_Address1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_Address1.Location = New System.Drawing.Point(16, 64)
		Me.labelMap_Address1.Name = "labelMap_Address1"
		Me.labelMap_Address1.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_Address1.TabIndex = 2
		Me.labelMap_Address1.Text = "Address Line #1"
		Me.labelMap_Address1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_CompanyName
		'
		Me.labelMap_CompanyName.BackColor = System.Drawing.Color.White
		Me.labelMap_CompanyName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_CompanyName.Location = New System.Drawing.Point(16, 40)
		Me.labelMap_CompanyName.Name = "labelMap_CompanyName"
		Me.labelMap_CompanyName.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_CompanyName.TabIndex = 1
		Me.labelMap_CompanyName.Text = "Company Name"
		Me.labelMap_CompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_ContactName
		'
		Me.labelMap_ContactName.BackColor = System.Drawing.Color.White
		Me.labelMap_ContactName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_ContactName.Location = New System.Drawing.Point(16, 18)
		Me.labelMap_ContactName.Name = "labelMap_ContactName"
		Me.labelMap_ContactName.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_ContactName.TabIndex = 0
		Me.labelMap_ContactName.Text = "Contact Name"
		Me.labelMap_ContactName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.chkMap_Pager)
		Me.GroupBox2.Controls.Add(Me.chkMap_Mobile)
		Me.GroupBox2.Controls.Add(Me.chkMap_Fax)
		Me.GroupBox2.Controls.Add(Me.chkMap_Phone)
		Me.GroupBox2.Controls.Add(Me.chkMap_Website)
		Me.GroupBox2.Controls.Add(Me.chkMap_Email)
		Me.GroupBox2.Controls.Add(Me.chkMap_Country)
		Me.GroupBox2.Controls.Add(Me.chkMap_PostalCode)
		Me.GroupBox2.Controls.Add(Me.chkMap_State)
		Me.GroupBox2.Controls.Add(Me.chkMap_City)
		Me.GroupBox2.Controls.Add(Me.chkMap_Address2)
		Me.GroupBox2.Controls.Add(Me.chkMap_Address1)
		Me.GroupBox2.Controls.Add(Me.chkMap_CompanyName)
		Me.GroupBox2.Controls.Add(Me.chkMap_ContactName)
		Me.GroupBox2.Location = New System.Drawing.Point(232, 8)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(64, 408)
		Me.GroupBox2.TabIndex = 4
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Active"
		'
		'chkMap_Pager
		'
		Me.chkMap_Pager.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Pager.Location = New System.Drawing.Point(19, 328)
		Me.chkMap_Pager.Name = "chkMap_Pager"
		Me.chkMap_Pager.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Pager.TabIndex = 13
		'
		'chkMap_Mobile
		'
		Me.chkMap_Mobile.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Mobile.Location = New System.Drawing.Point(19, 304)
		Me.chkMap_Mobile.Name = "chkMap_Mobile"
		Me.chkMap_Mobile.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Mobile.TabIndex = 12
		'
		'chkMap_Fax
		'
		Me.chkMap_Fax.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Fax.Location = New System.Drawing.Point(19, 280)
		Me.chkMap_Fax.Name = "chkMap_Fax"
		Me.chkMap_Fax.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Fax.TabIndex = 11
		'
		'chkMap_Phone
		'
		Me.chkMap_Phone.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Phone.Checked = True
		Me.chkMap_Phone.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_Phone.Location = New System.Drawing.Point(19, 256)
		Me.chkMap_Phone.Name = "chkMap_Phone"
		Me.chkMap_Phone.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Phone.TabIndex = 10
		'
		'chkMap_Website
		'
		Me.chkMap_Website.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Website.Checked = True
		Me.chkMap_Website.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_Website.Location = New System.Drawing.Point(19, 232)
		Me.chkMap_Website.Name = "chkMap_Website"
		Me.chkMap_Website.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Website.TabIndex = 9
		'
		'chkMap_Email
		'
		Me.chkMap_Email.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Email.Checked = True
		Me.chkMap_Email.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_Email.Location = New System.Drawing.Point(19, 208)
		Me.chkMap_Email.Name = "chkMap_Email"
		Me.chkMap_Email.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Email.TabIndex = 8
		'
		'chkMap_Country
		'
		Me.chkMap_Country.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Country.Location = New System.Drawing.Point(19, 184)
		Me.chkMap_Country.Name = "chkMap_Country"
		Me.chkMap_Country.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Country.TabIndex = 7
		'
		'chkMap_PostalCode
		'
		Me.chkMap_PostalCode.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_PostalCode.Checked = True
		Me.chkMap_PostalCode.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_PostalCode.Location = New System.Drawing.Point(19, 160)
		Me.chkMap_PostalCode.Name = "chkMap_PostalCode"
		Me.chkMap_PostalCode.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_PostalCode.TabIndex = 6
		'
		'chkMap_State
		'
		Me.chkMap_State.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_State.Checked = True
		Me.chkMap_State.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_State.Location = New System.Drawing.Point(19, 136)
		Me.chkMap_State.Name = "chkMap_State"
		Me.chkMap_State.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_State.TabIndex = 5
		'
		'chkMap_City
		'
		Me.chkMap_City.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_City.Checked = True
		Me.chkMap_City.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_City.Location = New System.Drawing.Point(19, 112)
		Me.chkMap_City.Name = "chkMap_City"
		Me.chkMap_City.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_City.TabIndex = 4
		'
		'chkMap_Address2
		'
		Me.chkMap_Address2.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Address2.Checked = True
		Me.chkMap_Address2.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_Address2.Location = New System.Drawing.Point(19, 88)
		Me.chkMap_Address2.Name = "chkMap_Address2"
		Me.chkMap_Address2.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Address2.TabIndex = 3
		'
		'chkMap_Address1
		'
		Me.chkMap_Address1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_Address1.Checked = True
		Me.chkMap_Address1.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_Address1.Location = New System.Drawing.Point(19, 64)
		Me.chkMap_Address1.Name = "chkMap_Address1"
		Me.chkMap_Address1.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_Address1.TabIndex = 2
		'
		'chkMap_CompanyName
		'
		Me.chkMap_CompanyName.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_CompanyName.Checked = True
		Me.chkMap_CompanyName.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_CompanyName.Location = New System.Drawing.Point(19, 40)
		Me.chkMap_CompanyName.Name = "chkMap_CompanyName"
		Me.chkMap_CompanyName.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_CompanyName.TabIndex = 1
		'
		'chkMap_ContactName
		'
		Me.chkMap_ContactName.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_ContactName.Checked = True
		Me.chkMap_ContactName.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMap_ContactName.Location = New System.Drawing.Point(19, 18)
		Me.chkMap_ContactName.Name = "chkMap_ContactName"
		Me.chkMap_ContactName.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_ContactName.TabIndex = 0
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.txtMap_Pager)
		Me.GroupBox1.Controls.Add(Me.txtMap_Mobile)
		Me.GroupBox1.Controls.Add(Me.txtMap_Fax)
		Me.GroupBox1.Controls.Add(Me.txtMap_Phone)
		Me.GroupBox1.Controls.Add(Me.txtMap_Website)
		Me.GroupBox1.Controls.Add(Me.txtMap_Email)
		Me.GroupBox1.Controls.Add(Me.txtMap_Country)
		Me.GroupBox1.Controls.Add(Me.txtMap_PostalCode)
		Me.GroupBox1.Controls.Add(Me.txtMap_State)
		Me.GroupBox1.Controls.Add(Me.txtMap_City)
		Me.GroupBox1.Controls.Add(Me.txtMap_Address2)
		Me.GroupBox1.Controls.Add(Me.txtMap_Address1)
		Me.GroupBox1.Controls.Add(Me.txtMap_CompanyName)
		Me.GroupBox1.Controls.Add(Me.txtMap_ContactName)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(216, 408)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Free Form Email Data to Map"
		'
		'txtMap_Pager
		'
		Me.txtMap_Pager.Location = New System.Drawing.Point(14, 328)
		Me.txtMap_Pager.Name = "txtMap_Pager"
		Me.txtMap_Pager.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Pager.TabIndex = 13
		Me.txtMap_Pager.Text = ""
		'
		'txtMap_Mobile
		'
		Me.txtMap_Mobile.Location = New System.Drawing.Point(14, 304)
		Me.txtMap_Mobile.Name = "txtMap_Mobile"
		Me.txtMap_Mobile.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Mobile.TabIndex = 12
		Me.txtMap_Mobile.Text = ""
		'
		'txtMap_Fax
		'
		Me.txtMap_Fax.Location = New System.Drawing.Point(14, 280)
		Me.txtMap_Fax.Name = "txtMap_Fax"
		Me.txtMap_Fax.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Fax.TabIndex = 11
		Me.txtMap_Fax.Text = ""
		'
		'txtMap_Phone
		'
		Me.txtMap_Phone.Location = New System.Drawing.Point(14, 256)
		Me.txtMap_Phone.Name = "txtMap_Phone"
		Me.txtMap_Phone.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Phone.TabIndex = 10
		Me.txtMap_Phone.Text = ""
		'
		'txtMap_Website
		'
		Me.txtMap_Website.Location = New System.Drawing.Point(14, 232)
		Me.txtMap_Website.Name = "txtMap_Website"
		Me.txtMap_Website.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Website.TabIndex = 9
		Me.txtMap_Website.Text = ""
		'
		'txtMap_Email
		'
		Me.txtMap_Email.Location = New System.Drawing.Point(14, 208)
		Me.txtMap_Email.Name = "txtMap_Email"
		Me.txtMap_Email.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Email.TabIndex = 8
		Me.txtMap_Email.Text = ""
		'
		'txtMap_Country
		'
		Me.txtMap_Country.Location = New System.Drawing.Point(14, 184)
		Me.txtMap_Country.Name = "txtMap_Country"
		Me.txtMap_Country.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Country.TabIndex = 7
		Me.txtMap_Country.Text = ""
		'
		'txtMap_PostalCode
		'
		Me.txtMap_PostalCode.Location = New System.Drawing.Point(14, 160)
		Me.txtMap_PostalCode.Name = "txtMap_PostalCode"
		Me.txtMap_PostalCode.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_PostalCode.TabIndex = 6
		Me.txtMap_PostalCode.Text = ""
		'
		'txtMap_State
		'
		Me.txtMap_State.Location = New System.Drawing.Point(14, 136)
		Me.txtMap_State.Name = "txtMap_State"
		Me.txtMap_State.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_State.TabIndex = 5
		Me.txtMap_State.Text = ""
		'
		'txtMap_City
		'
		Me.txtMap_City.Location = New System.Drawing.Point(14, 112)
		Me.txtMap_City.Name = "txtMap_City"
		Me.txtMap_City.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_City.TabIndex = 4
		Me.txtMap_City.Text = ""
		'
		'txtMap_Address2
		'
		Me.txtMap_Address2.Location = New System.Drawing.Point(14, 88)
		Me.txtMap_Address2.Name = "txtMap_Address2"
		Me.txtMap_Address2.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Address2.TabIndex = 3
		Me.txtMap_Address2.Text = ""
		'
		'txtMap_Address1
		'
		Me.txtMap_Address1.Location = New System.Drawing.Point(14, 64)
		Me.txtMap_Address1.Name = "txtMap_Address1"
		Me.txtMap_Address1.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_Address1.TabIndex = 2
		Me.txtMap_Address1.Text = ""
		'
		'txtMap_CompanyName
		'
		Me.txtMap_CompanyName.Location = New System.Drawing.Point(14, 40)
		Me.txtMap_CompanyName.Name = "txtMap_CompanyName"
		Me.txtMap_CompanyName.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_CompanyName.TabIndex = 1
		Me.txtMap_CompanyName.Text = ""
		'
		'txtMap_ContactName
		'
		Me.txtMap_ContactName.Location = New System.Drawing.Point(14, 16)
		Me.txtMap_ContactName.Name = "txtMap_ContactName"
		Me.txtMap_ContactName.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_ContactName.TabIndex = 0
		Me.txtMap_ContactName.Text = ""
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.GroupBox6)
		Me.TabPage2.Controls.Add(Me.GroupBox5)
		Me.TabPage2.Controls.Add(Me.GroupBox4)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(528, 430)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "User-Defined"
		'
		'GroupBox6
		'
		Me.GroupBox6.Controls.Add(Me.labelMap_UD16)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD15)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD14)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD13)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD12)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD11)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD10)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD9)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD8)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD7)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD6)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD5)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD4)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD3)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD2)
		Me.GroupBox6.Controls.Add(Me.labelMap_UD1)
		Me.GroupBox6.Location = New System.Drawing.Point(304, 8)
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.Size = New System.Drawing.Size(216, 408)
		Me.GroupBox6.TabIndex = 6
		Me.GroupBox6.TabStop = False
		Me.GroupBox6.Text = "Maps to Customer Field?"
		'
		'labelMap_UD16
		'
		Me.labelMap_UD16.BackColor = System.Drawing.Color.White
		Me.labelMap_UD16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD16.Location = New System.Drawing.Point(16, 376)
		Me.labelMap_UD16.Name = "labelMap_UD16"
		Me.labelMap_UD16.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD16.TabIndex = 15
		Me.labelMap_UD16.Text = "User Defined #16"
		Me.labelMap_UD16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.labelMap_UD16.Visible = False
		'
		'labelMap_UD15
		'
		Me.labelMap_UD15.BackColor = System.Drawing.Color.White
		Me.labelMap_UD15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD15.Location = New System.Drawing.Point(16, 352)
		Me.labelMap_UD15.Name = "labelMap_UD15"
		Me.labelMap_UD15.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD15.TabIndex = 14
		Me.labelMap_UD15.Text = "User Defined #15"
		Me.labelMap_UD15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.labelMap_UD15.Visible = False
		'
		'labelMap_UD14
		'
		Me.labelMap_UD14.BackColor = System.Drawing.Color.White
		Me.labelMap_UD14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD14.Location = New System.Drawing.Point(16, 328)
		Me.labelMap_UD14.Name = "labelMap_UD14"
		Me.labelMap_UD14.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD14.TabIndex = 13
		Me.labelMap_UD14.Text = "User Defined #14"
		Me.labelMap_UD14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD13
		'
		Me.labelMap_UD13.BackColor = System.Drawing.Color.White
		Me.labelMap_UD13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD13.Location = New System.Drawing.Point(16, 304)
		Me.labelMap_UD13.Name = "labelMap_UD13"
		Me.labelMap_UD13.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD13.TabIndex = 12
		Me.labelMap_UD13.Text = "User Defined #13"
		Me.labelMap_UD13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD12
		'
		Me.labelMap_UD12.BackColor = System.Drawing.Color.White
		Me.labelMap_UD12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD12.Location = New System.Drawing.Point(16, 280)
		Me.labelMap_UD12.Name = "labelMap_UD12"
		Me.labelMap_UD12.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD12.TabIndex = 11
		Me.labelMap_UD12.Text = "User Defined #12"
		Me.labelMap_UD12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD11
		'
		Me.labelMap_UD11.BackColor = System.Drawing.Color.White
		Me.labelMap_UD11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD11.Location = New System.Drawing.Point(16, 256)
		Me.labelMap_UD11.Name = "labelMap_UD11"
		Me.labelMap_UD11.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD11.TabIndex = 10
		Me.labelMap_UD11.Text = "User Defined #11"
		Me.labelMap_UD11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD10
		'
		Me.labelMap_UD10.BackColor = System.Drawing.Color.White
		Me.labelMap_UD10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD10.Location = New System.Drawing.Point(16, 232)
		Me.labelMap_UD10.Name = "labelMap_UD10"
		Me.labelMap_UD10.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD10.TabIndex = 9
		Me.labelMap_UD10.Text = "User Defined #10"
		Me.labelMap_UD10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD9
		'
		Me.labelMap_UD9.BackColor = System.Drawing.Color.White
		Me.labelMap_UD9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD9.Location = New System.Drawing.Point(16, 208)
		Me.labelMap_UD9.Name = "labelMap_UD9"
		Me.labelMap_UD9.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD9.TabIndex = 8
		Me.labelMap_UD9.Text = "User Defined #9"
		Me.labelMap_UD9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD8
		'
		Me.labelMap_UD8.BackColor = System.Drawing.Color.White
		Me.labelMap_UD8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD8.Location = New System.Drawing.Point(16, 184)
		Me.labelMap_UD8.Name = "labelMap_UD8"
		Me.labelMap_UD8.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD8.TabIndex = 7
		Me.labelMap_UD8.Text = "User Defined #8"
		Me.labelMap_UD8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD7
		'
		Me.labelMap_UD7.BackColor = System.Drawing.Color.White
		Me.labelMap_UD7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD7.Location = New System.Drawing.Point(16, 160)
		Me.labelMap_UD7.Name = "labelMap_UD7"
		Me.labelMap_UD7.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD7.TabIndex = 6
		Me.labelMap_UD7.Text = "User Defined #7"
		Me.labelMap_UD7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD6
		'
		Me.labelMap_UD6.BackColor = System.Drawing.Color.White
		Me.labelMap_UD6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD6.Location = New System.Drawing.Point(16, 136)
		Me.labelMap_UD6.Name = "labelMap_UD6"
		Me.labelMap_UD6.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD6.TabIndex = 5
		Me.labelMap_UD6.Text = "User Defined #6"
		Me.labelMap_UD6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD5
		'
		Me.labelMap_UD5.BackColor = System.Drawing.Color.White
		Me.labelMap_UD5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD5.Location = New System.Drawing.Point(16, 112)
		Me.labelMap_UD5.Name = "labelMap_UD5"
		Me.labelMap_UD5.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD5.TabIndex = 4
		Me.labelMap_UD5.Text = "User Defined #5"
		Me.labelMap_UD5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD4
		'
		Me.labelMap_UD4.BackColor = System.Drawing.Color.White
		Me.labelMap_UD4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD4.Location = New System.Drawing.Point(16, 88)
		Me.labelMap_UD4.Name = "labelMap_UD4"
		Me.labelMap_UD4.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD4.TabIndex = 3
		Me.labelMap_UD4.Text = "User Defined #4"
		Me.labelMap_UD4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD3
		'
		Me.labelMap_UD3.BackColor = System.Drawing.Color.White
		Me.labelMap_UD3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD3.Location = New System.Drawing.Point(16, 64)
		Me.labelMap_UD3.Name = "labelMap_UD3"
		Me.labelMap_UD3.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD3.TabIndex = 2
		Me.labelMap_UD3.Text = "User Defined #3"
		Me.labelMap_UD3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD2
		'
		Me.labelMap_UD2.BackColor = System.Drawing.Color.White
		Me.labelMap_UD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD2.Location = New System.Drawing.Point(16, 40)
		Me.labelMap_UD2.Name = "labelMap_UD2"
		Me.labelMap_UD2.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD2.TabIndex = 1
		Me.labelMap_UD2.Text = "User Defined #2"
		Me.labelMap_UD2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelMap_UD1
		'
		Me.labelMap_UD1.BackColor = System.Drawing.Color.White
		Me.labelMap_UD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.labelMap_UD1.Location = New System.Drawing.Point(16, 18)
		Me.labelMap_UD1.Name = "labelMap_UD1"
		Me.labelMap_UD1.Size = New System.Drawing.Size(184, 20)
		Me.labelMap_UD1.TabIndex = 0
		Me.labelMap_UD1.Text = "User Defined #1"
		Me.labelMap_UD1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.chkMap_UD16)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD15)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD14)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD13)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD12)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD11)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD10)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD9)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD8)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD7)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD6)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD5)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD4)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD3)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD2)
		Me.GroupBox5.Controls.Add(Me.chkMap_UD1)
		Me.GroupBox5.Location = New System.Drawing.Point(232, 8)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(64, 408)
		Me.GroupBox5.TabIndex = 5
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "Active"
		'
		'chkMap_UD16
		'
		Me.chkMap_UD16.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD16.Location = New System.Drawing.Point(19, 376)
		Me.chkMap_UD16.Name = "chkMap_UD16"
		Me.chkMap_UD16.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD16.TabIndex = 15
		Me.chkMap_UD16.Visible = False
		'
		'chkMap_UD15
		'
		Me.chkMap_UD15.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD15.Location = New System.Drawing.Point(19, 352)
		Me.chkMap_UD15.Name = "chkMap_UD15"
		Me.chkMap_UD15.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD15.TabIndex = 14
		Me.chkMap_UD15.Visible = False
		'
		'chkMap_UD14
		'
		Me.chkMap_UD14.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD14.Location = New System.Drawing.Point(19, 328)
		Me.chkMap_UD14.Name = "chkMap_UD14"
		Me.chkMap_UD14.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD14.TabIndex = 13
		'
		'chkMap_UD13
		'
		Me.chkMap_UD13.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD13.Location = New System.Drawing.Point(19, 304)
		Me.chkMap_UD13.Name = "chkMap_UD13"
		Me.chkMap_UD13.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD13.TabIndex = 12
		'
		'chkMap_UD12
		'
		Me.chkMap_UD12.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD12.Location = New System.Drawing.Point(19, 280)
		Me.chkMap_UD12.Name = "chkMap_UD12"
		Me.chkMap_UD12.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD12.TabIndex = 11
		'
		'chkMap_UD11
		'
		Me.chkMap_UD11.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD11.Location = New System.Drawing.Point(19, 256)
		Me.chkMap_UD11.Name = "chkMap_UD11"
		Me.chkMap_UD11.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD11.TabIndex = 10
		'
		'chkMap_UD10
		'
		Me.chkMap_UD10.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD10.Location = New System.Drawing.Point(19, 232)
		Me.chkMap_UD10.Name = "chkMap_UD10"
		Me.chkMap_UD10.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD10.TabIndex = 9
		'
		'chkMap_UD9
		'
		Me.chkMap_UD9.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD9.Location = New System.Drawing.Point(19, 208)
		Me.chkMap_UD9.Name = "chkMap_UD9"
		Me.chkMap_UD9.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD9.TabIndex = 8
		'
		'chkMap_UD8
		'
		Me.chkMap_UD8.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD8.Location = New System.Drawing.Point(19, 184)
		Me.chkMap_UD8.Name = "chkMap_UD8"
		Me.chkMap_UD8.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD8.TabIndex = 7
		'
		'chkMap_UD7
		'
		Me.chkMap_UD7.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD7.Location = New System.Drawing.Point(19, 160)
		Me.chkMap_UD7.Name = "chkMap_UD7"
		Me.chkMap_UD7.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD7.TabIndex = 6
		'
		'chkMap_UD6
		'
		Me.chkMap_UD6.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD6.Location = New System.Drawing.Point(19, 136)
		Me.chkMap_UD6.Name = "chkMap_UD6"
		Me.chkMap_UD6.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD6.TabIndex = 5
		'
		'chkMap_UD5
		'
		Me.chkMap_UD5.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD5.Location = New System.Drawing.Point(19, 112)
		Me.chkMap_UD5.Name = "chkMap_UD5"
		Me.chkMap_UD5.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD5.TabIndex = 4
		'
		'chkMap_UD4
		'
		Me.chkMap_UD4.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD4.Location = New System.Drawing.Point(19, 88)
		Me.chkMap_UD4.Name = "chkMap_UD4"
		Me.chkMap_UD4.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD4.TabIndex = 3
		'
		'chkMap_UD3
		'
		Me.chkMap_UD3.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD3.Location = New System.Drawing.Point(19, 64)
		Me.chkMap_UD3.Name = "chkMap_UD3"
		Me.chkMap_UD3.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD3.TabIndex = 2
		'
		'chkMap_UD2
		'
		Me.chkMap_UD2.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD2.Location = New System.Drawing.Point(19, 40)
		Me.chkMap_UD2.Name = "chkMap_UD2"
		Me.chkMap_UD2.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD2.TabIndex = 1
		'
		'chkMap_UD1
		'
		Me.chkMap_UD1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.chkMap_UD1.Location = New System.Drawing.Point(19, 18)
		Me.chkMap_UD1.Name = "chkMap_UD1"
		Me.chkMap_UD1.Size = New System.Drawing.Size(24, 20)
		Me.chkMap_UD1.TabIndex = 0
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.txtMap_UD16)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD15)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD14)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD13)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD12)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD11)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD10)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD9)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD8)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD7)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD6)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD5)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD4)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD3)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD2)
		Me.GroupBox4.Controls.Add(Me.txtMap_UD1)
		Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(216, 408)
		Me.GroupBox4.TabIndex = 4
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Free Form Email Data to Map"
		'
		'txtMap_UD16
		'
		Me.txtMap_UD16.Location = New System.Drawing.Point(16, 376)
		Me.txtMap_UD16.Name = "txtMap_UD16"
		Me.txtMap_UD16.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD16.TabIndex = 15
		Me.txtMap_UD16.Text = ""
		Me.txtMap_UD16.Visible = False
		'
		'txtMap_UD15
		'
		Me.txtMap_UD15.Location = New System.Drawing.Point(16, 352)
		Me.txtMap_UD15.Name = "txtMap_UD15"
		Me.txtMap_UD15.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD15.TabIndex = 14
		Me.txtMap_UD15.Text = ""
		Me.txtMap_UD15.Visible = False
		'
		'txtMap_UD14
		'
		Me.txtMap_UD14.Location = New System.Drawing.Point(14, 328)
		Me.txtMap_UD14.Name = "txtMap_UD14"
		Me.txtMap_UD14.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD14.TabIndex = 13
		Me.txtMap_UD14.Text = ""
		'
		'txtMap_UD13
		'
		Me.txtMap_UD13.Location = New System.Drawing.Point(14, 304)
		Me.txtMap_UD13.Name = "txtMap_UD13"
		Me.txtMap_UD13.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD13.TabIndex = 12
		Me.txtMap_UD13.Text = ""
		'
		'txtMap_UD12
		'
		Me.txtMap_UD12.Location = New System.Drawing.Point(14, 280)
		Me.txtMap_UD12.Name = "txtMap_UD12"
		Me.txtMap_UD12.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD12.TabIndex = 11
		Me.txtMap_UD12.Text = ""
		'
		'txtMap_UD11
		'
		Me.txtMap_UD11.Location = New System.Drawing.Point(14, 256)
		Me.txtMap_UD11.Name = "txtMap_UD11"
		Me.txtMap_UD11.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD11.TabIndex = 10
		Me.txtMap_UD11.Text = ""
		'
		'txtMap_UD10
		'
		Me.txtMap_UD10.Location = New System.Drawing.Point(14, 232)
		Me.txtMap_UD10.Name = "txtMap_UD10"
		Me.txtMap_UD10.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD10.TabIndex = 9
		Me.txtMap_UD10.Text = ""
		'
		'txtMap_UD9
		'
		Me.txtMap_UD9.Location = New System.Drawing.Point(14, 208)
		Me.txtMap_UD9.Name = "txtMap_UD9"
		Me.txtMap_UD9.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD9.TabIndex = 8
		Me.txtMap_UD9.Text = ""
		'
		'txtMap_UD8
		'
		Me.txtMap_UD8.Location = New System.Drawing.Point(14, 184)
		Me.txtMap_UD8.Name = "txtMap_UD8"
		Me.txtMap_UD8.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD8.TabIndex = 7
		Me.txtMap_UD8.Text = ""
		'
		'txtMap_UD7
		'
		Me.txtMap_UD7.Location = New System.Drawing.Point(14, 160)
		Me.txtMap_UD7.Name = "txtMap_UD7"
		Me.txtMap_UD7.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD7.TabIndex = 6
		Me.txtMap_UD7.Text = ""
		'
		'txtMap_UD6
		'
		Me.txtMap_UD6.Location = New System.Drawing.Point(14, 136)
		Me.txtMap_UD6.Name = "txtMap_UD6"
		Me.txtMap_UD6.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD6.TabIndex = 5
		Me.txtMap_UD6.Text = ""
		'
		'txtMap_UD5
		'
		Me.txtMap_UD5.Location = New System.Drawing.Point(14, 112)
		Me.txtMap_UD5.Name = "txtMap_UD5"
		Me.txtMap_UD5.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD5.TabIndex = 4
		Me.txtMap_UD5.Text = ""
		'
		'txtMap_UD4
		'
		Me.txtMap_UD4.Location = New System.Drawing.Point(14, 88)
		Me.txtMap_UD4.Name = "txtMap_UD4"
		Me.txtMap_UD4.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD4.TabIndex = 3
		Me.txtMap_UD4.Text = ""
		'
		'txtMap_UD3
		'
		Me.txtMap_UD3.Location = New System.Drawing.Point(14, 64)
		Me.txtMap_UD3.Name = "txtMap_UD3"
		Me.txtMap_UD3.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD3.TabIndex = 2
		Me.txtMap_UD3.Text = ""
		'
		'txtMap_UD2
		'
		Me.txtMap_UD2.Location = New System.Drawing.Point(14, 40)
		Me.txtMap_UD2.Name = "txtMap_UD2"
		Me.txtMap_UD2.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD2.TabIndex = 1
		Me.txtMap_UD2.Text = ""
		'
		'txtMap_UD1
		'
		Me.txtMap_UD1.Location = New System.Drawing.Point(14, 16)
		Me.txtMap_UD1.Name = "txtMap_UD1"
		Me.txtMap_UD1.Size = New System.Drawing.Size(184, 20)
		Me.txtMap_UD1.TabIndex = 0
		Me.txtMap_UD1.Text = ""
		'
		'cmdApply
		'
		Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdApply.Location = New System.Drawing.Point(344, 8)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.Size = New System.Drawing.Size(112, 23)
		Me.cmdApply.TabIndex = 8
		Me.cmdApply.Text = "Save and Close"
		'
		'cmdClose
		'
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdClose.Location = New System.Drawing.Point(472, 8)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(72, 23)
		Me.cmdClose.TabIndex = 9
		Me.cmdClose.Text = "Cancel"
		'
		'frmEmailMappings
		'
		Me.AcceptButton = Me.cmdApply
		Me.AutoScale = False
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(552, 499)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdApply)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.labelNote)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEmailMappings"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Map Email to Create New Customer"
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.GroupBox6.ResumeLayout(False)
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
