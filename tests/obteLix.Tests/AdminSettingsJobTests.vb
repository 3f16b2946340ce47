Imports System.IO
Imports obteLix
Imports Xunit

''' <summary>
''' The admin settings window's jobs (Admin > Settings...), as the administrator runs them: each
''' tab's settings applied to the ini file and the database, and shown again.
''' </summary>
Public Class AdminSettingsJobTests
    ''' <summary>
    ''' Reads one key of one section from the program's ini file, globalClass.gINI_FILE. The tests
    ''' use it to check what the settings window wrote there, not what the window shows.
    ''' </summary>
    Private Shared Function Ini(ByVal sSection As String, ByVal sKey As String) As String
        Return INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, sSection, sKey)
    End Function

    ''' <summary>
    ''' Runs a query through the program's own data access and returns the rows of its first table.
    ''' The values in arrValues fill the query's ? placeholders in order, as the users test does
    ''' with the new employee id.
    ''' </summary>
    Private Shared Function Rows(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As DataRowCollection
        Return globalClass.FillParameterDataSet(sSQL, "t", arrValues).Tables(0).Rows
    End Function

    ''' <summary>
    ''' Raises a control's Click event by calling the protected Control.OnClick through reflection.
    ''' Picture boxes used as buttons have no PerformClick, so this is how they are pressed. The
    ''' handler runs on the calling thread before this returns.
    ''' </summary>
    Private Shared Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Sub Apply(ByVal frm As Form)
        ' Single throws unless exactly one message was raised, so a failure message or an extra
        ' prompt during Apply fails the test here. The success text must match exactly, including
        ' its trailing space.
        CType(Find(frm, "cmdApply"), Button).PerformClick()
        Assert.Equal("Updates have been applied successfully. ", Messages.Single())
        ' Clearing the list after the check lets later steps count only their own messages.
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' Screen, quote, template, price label and FTP settings go to the ini file and the tables,
    ''' the template's only to the template shown, and the window shows them when it opens again.
    ''' </summary>
    <Fact>
    Public Sub Apply_StoresEachTabsSettingsAndShowsThemAgain()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      ' This template is not the one the window shows. The later check that it
                      ' keeps 'Old Company' shows Apply writes the quote company only to the shown
                      ' template.
                      globalClass.ExecuteParameterSQL("INSERT INTO refQuoteTemplate (sDescription, sType, bDEFAULT, bEMBED, sQuoteCompany) VALUES ('Old Invoice', 'Invoice', 0, 1, 'Old Company')")
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' The controls set here lie on different tabs and are set
                                     ' without switching tabs, so Apply is expected to read every
                                     ' tab's controls at once.
                                     Find(frm, "cboCustSort").Text = "Customer Name"
                                     CType(Find(frm, "rdoCustAdmin_Descend"), RadioButton).Checked = True
                                     CType(Find(frm, "chkInventoryDisplayInactive"), CheckBox).Checked = True
                                     CType(Find(frm, "rdoPriceGWC"), RadioButton).Checked = True
                                     CType(Find(frm, "rdoQuote_Decimal_4"), RadioButton).Checked = True
                                     Find(frm, "txtQuoteCompany").Text = "Acme Supply"
                                     Find(frm, "txtPrice1").Text = "List"
                                     Find(frm, "txtFTPAddress").Text = "ftp.example.test"
                                     Find(frm, "txtFTPUser").Text = "ftpuser"
                                     Find(frm, "txtFTPPassword").Text = "ftppass"
                                     Apply(frm)
                                 End Sub)

                      ' The customer sort is stored as one comma-separated value, a number
                      ' followed by the direction. Choosing the customer name sort with descending
                      ' order is expected to give "3,DESC".
                      Assert.Equal("3,DESC", Ini("General", "CustomerSort"))
                      Assert.Equal("1", Ini("General", "DisplayCustomerActive"))
                      Assert.Equal("3", Ini("General", "DisplayInventoryActive"))
                      Assert.Equal("3", Ini("General", "InvPriceDefault"))
                      Assert.Equal("4", Ini("Quotes", "DecimalPlaces"))
                      ' The company typed on the quote tab must land in the 'Default Quote'
                      ' template, while the inserted invoice template keeps its own value.
                      Assert.Equal("Acme Supply", Rows("SELECT sQuoteCompany FROM refQuoteTemplate WHERE sDescription = 'Default Quote'")(0)(0))
                      Assert.Equal("Old Company", Rows("SELECT sQuoteCompany FROM refQuoteTemplate WHERE sDescription = 'Old Invoice'")(0)(0))
                      ' The text typed into txtPrice1 is stored as the label of the price with id
                      ' 1.
                      Assert.Equal("List", Rows("SELECT sPriceDescription FROM refQuotePriceLabels WHERE id = 1")(0)(0))
                      ' FTP settings are kept per user in refFTP. The row for user id 1 must hold
                      ' all three typed values in the order the query selects them.
                      Dim rowFtp As DataRow = Rows("SELECT sFTP, sUSER, sPASS FROM refFTP WHERE nUser_id = 1")(0)
                      Assert.Equal(New Object() {"ftp.example.test", "ftpuser", "ftppass"}, rowFtp.ItemArray)

                      ' Opening the window again loads it afresh, so these checks show the values
                      ' come back from storage and not from the earlier window.
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     Assert.Equal("Customer Name", Find(frm, "cboCustSort").Text)
                                     Assert.True(CType(Find(frm, "rdoCustAdmin_Descend"), RadioButton).Checked)
                                     ' Only the active box shows checked, which matches the "1"
                                     ' stored for DisplayCustomerActive.
                                     Assert.True(CType(Find(frm, "chkCustomerDisplayActive"), CheckBox).Checked)
                                     Assert.False(CType(Find(frm, "chkCustomerDisplayInactive"), CheckBox).Checked)
                                     Assert.Equal("Acme Supply", Find(frm, "txtQuoteCompany").Text)
                                     Assert.Equal("ftpuser", Find(frm, "txtFTPUser").Text)
                                     Assert.Equal("ftppass", Find(frm, "txtFTPPassword").Text)
                                 End Sub)

                      ' A logo that the database does not take is said so.
                      globalClass.ExecuteParameterSQL("CREATE TRIGGER tgLogoRefused BEFORE UPDATE OF pictLogo ON refQuoteTemplate BEGIN SELECT RAISE(ABORT, 'disk full'); END")
                      ' The trigger aborts every update of pictLogo, so any attempt to store the
                      ' logo fails in the database.
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' Any image in the picture box is enough for Apply to attempt
                                     ' the logo update that the trigger refuses.
                                     CType(Find(frm, "pictQuoteLogo"), PictureBox).Image = New Drawing.Bitmap(30, 20)
                                     CType(Find(frm, "cmdApply"), Button).PerformClick()
                                     ' The failure text is expected to start with a fixed prefix
                                     ' followed by the database's reason. Messages(0) is taken
                                     ' because more messages may follow it.
                                     Assert.StartsWith("Problem saving the logo image - ", Messages(0))
                                     Messages.Clear()
                                 End Sub)
                  End Sub)
    End Sub
    ''' <summary>
    ''' A price modifier typed into the new row of the Prices tab's grid, with Tab from cell to
    ''' cell, is stored at Apply and offered in the quote window's list of modifiers.
    ''' </summary>
    <Fact>
    Public Sub PriceModifiers_NewRowTypedInGridIsStoredAndOfferedInQuotes()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' The price modifier grid sits on TabPage4, which is selected
                                     ' first so the grid can take focus and be edited.
                                     CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage4"), TabPage)
                                     Dim grd As DataGridView = CType(Find(frm, "C1TrueDBGrid_PriceMods"), DataGridView)
                                     grd.Focus()
                                     ' Typing starts in column 1 of the new row. The three texts
                                     ' fill columns 1 to 3, which the final query reads as nCalc,
                                     ' nPriceDiscount and sPriceDescription.
                                     grd.CurrentCell = grd.Rows(grd.NewRowIndex).Cells(1)
                                     For Each sText As String In {"0", "0.05", "5% Discount"}
                                         Assert.True(grd.BeginEdit(True), "The cell cannot be edited")
                                         grd.EditingControl.Text = sText
                                         ' &H100 is the Windows key-down message. Passing a Tab
                                         ' key-down through PreProcessMessage lets the grid treat
                                         ' it as a real Tab from the keyboard, committing the cell
                                         ' and moving to the next one.
                                         Dim msgTab As Message = Message.Create(grd.EditingControl.Handle, &H100, New IntPtr(Keys.Tab), IntPtr.Zero)
                                         grd.EditingControl.PreProcessMessage(msgTab)
                                         Pump(50)
                                     Next
                                     Apply(frm)
                                 End Sub)
                      ' Rows with id above 2 are the added ones, and exactly one must exist. The
                      ' text "0" must be stored as the integer 0 (a Long) and "0.05" as a Double,
                      ' as the ItemArray comparison requires.
                      Assert.Equal(New Object() {0L, 0.05, "5% Discount"}, Rows("SELECT nCalc, nPriceDiscount, sPriceDescription FROM refQuotePriceMods WHERE id > 2").Cast(Of DataRow)().Single().ItemArray)

                      ClickModule(frmM, "Quotes")
                      Dim frmQ As Form = ShownForm("frmQuote")
                      ' The quote window's discount dropdown is reached through a non-public
                      ' instance property. Its second column, index 1, holds the modifier
                      ' descriptions.
                      Dim ddn As DataGridView = CType(frmQ.GetType().GetProperty("C1TrueDBDropdown_Discount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmQ), DataGridView)
                      Assert.Contains("5% Discount", ddn.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(1).Value)))
                  End Sub)
    End Sub
    ''' <summary>
    ''' Price modifiers added in the grid are stored once, however often Apply is pressed, and an
    ''' edit of one made after the first Apply is stored at the next.
    ''' </summary>
    <Fact>
    Public Sub PriceModifiers_StoredOnceOverTwoAppliesWithTheEditBetween()
        InProgram(Sub()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(MainWindow(), "Admin", "Settings..."),
                                 Sub(frm)
                                     CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage4"), TabPage)
                                     Dim grd As DataGridView = CType(Find(frm, "C1TrueDBGrid_PriceMods"), DataGridView)
                                     grd.Focus()
                                     ' Types the texts into the cells from the given one on, with Tab from cell to cell, as the user does.
                                     Dim TypeRow = Sub(nRow As Integer, nCell As Integer, arrTexts() As String)
                                                       grd.CurrentCell = grd.Rows(nRow).Cells(nCell)
                                                       For Each sText As String In arrTexts
                                                           Assert.True(grd.BeginEdit(True), "The cell cannot be edited")
                                                           grd.EditingControl.Text = sText
                                                           grd.EditingControl.PreProcessMessage(Message.Create(grd.EditingControl.Handle, &H100, New IntPtr(Keys.Tab), IntPtr.Zero))
                                                           Pump(50)
                                                       Next
                                                   End Sub
                                     ' Six texts typed from column 1 of the new row fill two rows
                                     ' of three cells each, because after the third Tab the grid
                                     ' moves on to the next new row.
                                     TypeRow(grd.NewRowIndex, 1, {"0", "0.05", "5% Discount", "1", "0.08", "8% Markup"})
                                     Apply(frm)
                                     ' The second added row sits at grid index 4 here. Its
                                     ' description cell, column 3, is changed after the first
                                     ' Apply and before the second.
                                     TypeRow(4, 3, {"7% Markup"})
                                     Apply(frm)
                                 End Sub)
                      ' Exactly two new rows, in id order, show that the first Apply inserted both
                      ' rows once. They also show that the second Apply only updated the edited
                      ' description instead of inserting the rows again.
                      Assert.Equal(New Object() {"5% Discount", "7% Markup"}, Rows("SELECT sPriceDescription FROM refQuotePriceMods WHERE id > 2 ORDER BY id").Cast(Of DataRow)().Select(Function(r) r(0)))
                  End Sub)
    End Sub
    ''' <summary>
    ''' A user added in the Users tab is stored with a profile row and listed by the login; at the
    ''' first login, with no password yet, an empty password is refused and the one chosen opens
    ''' the main window, without the modules the user was not granted (eBay, QuickBooks, settings).
    ''' </summary>
    <Fact>
    Public Sub Users_NewUserChoosesPasswordAtFirstLoginAndGetsOnlyGrantedModules()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' The users grid is a DataGrid bound to a DataSet plus a
                                     ' member name, so the new row is added straight to the bound
                                     ' table instead of being typed into the grid.
                                     Dim grd As DataGrid = CType(Find(frm, "grdUserAdmin"), DataGrid)
                                     Dim tbl As DataTable = CType(grd.DataSource, DataSet).Tables(grd.DataMember)
                                     Dim rowNew As DataRow = tbl.NewRow()
                                     rowNew("employee_firstname") = "Jane"
                                     rowNew("employee_lastname") = "Doe"
                                     rowNew("employee_email") = "jane@example.test"
                                     ' With admin_isactive set to 0, this user later finds the
                                     ' first two Admin menu items disabled.
                                     rowNew("admin_isactive") = 0
                                     tbl.Rows.Add(rowNew)
                                     Apply(frm)
                                 End Sub)
                      ' The database assigns the new employee's id, so it is read back by name.
                      ' The id is then used to require exactly one zOptions row, the profile row
                      ' Apply is expected to create.
                      Dim nJane As Integer = CInt(Rows("SELECT employee_id FROM tbEmployees WHERE employee_firstname = 'Jane' AND employee_lastname = 'Doe'")(0)(0))
                      Assert.Equal(1, Rows("SELECT id FROM zOptions WHERE user_id = ?", nJane).Count)

                      Dim frmLogin As frmLogin = ShowLogin()
                      ' The login list is expected to show the new user as first name and last
                      ' name joined by a space.
                      Assert.Contains("Jane Doe", CType(Find(frmLogin, "cboUsername"), ComboBox).Items.Cast(Of String)())
                      ' Logging in with an empty password, as the new user has none yet, must open
                      ' the change-password window rather than the main window.
                      WhileShown("frmChangePassword", Sub() LogIn(frmLogin, "Jane Doe", ""),
                                 Sub(frm)
                                     ' Pressing OK with both fields empty must give exactly one
                                     ' message and leave the window visible. Only the second
                                     ' press, with matching entries, is expected to go on to the
                                     ' main window.
                                     CType(Find(frm, "cmdOK"), Button).PerformClick()
                                     Assert.Equal("Please enter a password.", Messages.Single())
                                     Messages.Clear()
                                     Assert.True(frm.Visible)
                                     Find(frm, "txtNewPassword").Text = "secret"
                                     Find(frm, "txtConfirmPassword").Text = "secret"
                                     CType(Find(frm, "cmdOK"), Button).PerformClick()
                                 End Sub)
                      ' Logging in builds a new main window. The wait therefore looks for a
                      ' globalClass.frm_Main that is a different, visible instance, so the old
                      ' frmM does not count.
                      WaitFor(Function() globalClass.frm_Main IsNot frmM AndAlso globalClass.frm_Main.Visible, "Jane's main window")
                      Assert.Equal("secret", Rows("SELECT login_password FROM tbEmployees WHERE employee_id = ?", nJane)(0)(0))
                      ' globalClass.sUserId holds the logged-in user's id as a string, so it is
                      ' compared with the id's text form.
                      Assert.Equal(nJane.ToString, globalClass.sUserId)
                      ' Only modules the user may use are listed: eBay must be absent and
                      ' Customers present.
                      Dim arrModules = CType(Find(globalClass.frm_Main, "lvwModules"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)
                      Assert.DoesNotContain("eBay", arrModules)
                      Assert.Contains("Customers", arrModules)
                      ' The Admin menu is found by its text, including the & of its access key.
                      Dim mnuAdmin As MenuItem = globalClass.frm_Main.Menu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "&Admin")
                      Assert.False(mnuAdmin.MenuItems(0).Enabled)
                      Assert.False(mnuAdmin.MenuItems(1).Enabled)
                  End Sub)
    End Sub
    ''' <summary>
    ''' Rows added to a lookup list are saved when the user picks another list and confirms; a
    ''' custom label of the customer screen (General Label Tags) then names its field in a new
    ''' customer window.
    ''' </summary>
    <Fact>
    Public Sub LookupLists_SavedOnSwitchingListsAndCustomLabelsShownInCustomerWindow()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     Dim cboLookup As ComboBox = CType(Find(frm, "cboLookup"), ComboBox)
                                     Dim grd As DataGrid = CType(Find(frm, "grdLookup"), DataGrid)
                                     ' Lookup lists are picked by position in cboLookup. The later
                                     ' queries show index 14 must be the inventory locations list
                                     ' and index 20 the list stored in refUserDefined_General.
                                     cboLookup.SelectedIndex = 14
                                     ' The values are given in the table's column order: an id,
                                     ' then a description.
                                     CType(grd.DataSource, DataSet).Tables(grd.DataMember).Rows.Add(7, "Main Warehouse")
                                     ' Switching to another list while rows are unsaved must raise
                                     ' exactly one question. The stored row checked later shows
                                     ' the answer given to it saves the rows.
                                     cboLookup.SelectedIndex = 20
                                     Assert.Equal("Would you like to apply changes made to the Lookup reference data?", Messages.Single())
                                     Messages.Clear()
                                     ' This list's table has a third column, given here as 1.
                                     CType(grd.DataSource, DataSet).Tables(grd.DataMember).Rows.Add(3, "Account Name", 1)
                                     ' Switching back raises the question again. It is cleared
                                     ' unchecked so that Apply's success message is the only one
                                     ' left.
                                     cboLookup.SelectedIndex = 0
                                     Messages.Clear()
                                     Apply(frm)
                                 End Sub)
                      Assert.Equal("Main Warehouse", Rows("SELECT desc_location FROM refInventoryLocation WHERE id = 7")(0)(0))
                      Assert.Equal("Account Name", Rows("SELECT description FROM refUserDefined_General WHERE id = 3")(0)(0))

                      ClickModule(frmM, "Customers")
                      ' Opening the Customers module must show a customer window whose
                      ' label_Company reads the custom label stored for id 3.
                      Assert.Equal("Account Name", Find(ShownForm("frmCustomer"), "label_Company").Text)
                  End Sub)
    End Sub
    ''' <summary>
    ''' A new e-mail account (profile) is saved as the user's only active one and is the one shown
    ''' when the window opens again.
    ''' </summary>
    <Fact>
    Public Sub EmailAccount_NewProfileSavedAsTheActiveOne()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' E-mail profiles are on TabPage2. The add control is a
                                     ' picture box, so it is pressed through the Click helper.
                                     CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage2"), TabPage)
                                     Click(Find(frm, "pictEmailProfileAdd"))
                                     Find(frm, "cboEmailProfiles").Text = "Work"
                                     Find(frm, "txtSMTP").Text = "smtp.example.test"
                                     Find(frm, "txtEmailUser").Text = "sales"
                                     Find(frm, "txtEmailPassword").Text = "secret"
                                     Find(frm, "txtEmail_From").Text = "sales@example.test"
                                     CType(Find(frm, "cmdEmailProfileSave"), Button).PerformClick()
                                     ' The success message names the profile that was saved.
                                     Assert.Equal("Save was successful for the Email Profile Work.", Messages.Single())
                                     Messages.Clear()
                                 End Sub)
                      ' Exactly one row of user 1 may have nActive = 1, and it must hold the five
                      ' values as typed. Together with the count of two rows, this means the save
                      ' added one row beside the existing one and left only the new one active.
                      Dim rowsActive As DataRowCollection = Rows("SELECT profile_desc, email_SMTP, email_Username, email_Password, email_From FROM zOptions WHERE user_id = 1 AND nActive = 1")
                      Assert.Equal(New Object() {"Work", "smtp.example.test", "sales", "secret", "sales@example.test"}, rowsActive.Cast(Of DataRow)().Single().ItemArray)
                      Assert.Equal(2, Rows("SELECT id FROM zOptions WHERE user_id = 1").Count)

                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     ' Opening the window again shows the active profile in the
                                     ' combo box and its SMTP server in the field.
                                     Assert.Equal("Work", Find(frm, "cboEmailProfiles").Text)
                                     Assert.Equal("smtp.example.test", Find(frm, "txtSMTP").Text)
                                 End Sub)

                      ' Deleting the profile keeps the user's other rows, such as the unnamed one a new user gets.
                      globalClass.ExecuteParameterSQL("INSERT INTO zOptions (user_id, offlineTableNumber) VALUES (1, 100)")
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     CType(Find(frm, "TabControl1"), TabControl).SelectedTab = CType(Find(frm, "TabPage2"), TabPage)
                                     ' The profile to delete is chosen by typing its name into the
                                     ' combo box before the delete control is pressed.
                                     Find(frm, "cboEmailProfiles").Text = "Work"
                                     Click(Find(frm, "pictEmailProfileDelete"))
                                     ' The expected text has no space before the profile name.
                                     ' Last is used because other messages may come before it.
                                     Assert.Equal("Delete was successful for the Email ProfileWork.", Messages.Last())
                                     Messages.Clear()
                                 End Sub)
                      ' After the delete, the 'Default' row and the inserted row with a null
                      ' profile_desc must remain, in id order.
                      Assert.Equal(New Object() {"Default", DBNull.Value}, Rows("SELECT profile_desc FROM zOptions WHERE user_id = 1 ORDER BY id").Cast(Of DataRow)().Select(Function(r) r(0)))
                  End Sub)
    End Sub

    ''' <summary>
    ''' A new shared database folder gets a copy of the database files, and the settings file
    ''' names it for the next start.
    ''' </summary>
    <Fact>
    Public Sub DatabasePath_NewSharedFolderGetsTheDatabase()
        InProgram(Sub()
                      Dim frmM As frmMain = MainWindow()
                      Dim sShared As String = Path.Combine(Folder, "shared")
                      ' The target folder exists before its path is typed, so Apply has a folder
                      ' to copy into.
                      Directory.CreateDirectory(sShared)
                      WhileShown("frmAdminSettings", Sub() ClickMenu(frmM, "Admin", "Settings..."),
                                 Sub(frm)
                                     Find(frm, "txtNetworkPath").Text = sShared
                                     Apply(frm)
                                 End Sub)
                      ' The presence of sing.add in the shared folder shows the database files
                      ' were copied there. The ini key must then hold the path exactly as typed.
                      Assert.True(File.Exists(Path.Combine(sShared, "sing.add")))
                      Assert.Equal(sShared, Ini("DatabasePath", "Network"))
                  End Sub)
    End Sub
End Class
