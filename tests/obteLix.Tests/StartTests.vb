Imports obteLix
Imports Xunit

''' <summary>
''' The start as the user meets it: splash, login (demo mode, wrong and right password).
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_ShowsSplashThenLoginInDemoMode()
        InProgram(Sub()
                      RunStart(Sub()
                                   ' The splash must appear first. Its version label reads
                                   ' "Version " followed by the program's version constant.
                                   Dim frmSplash As Form = ShownForm("frmSplash")
                                   Assert.Equal("Version " & globalClass.gAPPVERSION, Find(frmSplash, "labelVersion").Text)
                                   Dim frmLogin As Form = ShownForm("frmLogin")
                                   ' By the time the login window is shown, the splash has already
                                   ' been closed and disposed.
                                   Assert.True(frmSplash.IsDisposed)
                                   Assert.Contains("Admin User", CType(Find(frmLogin, "cboUsername"), ComboBox).Items.Cast(Of String)())
                                   ' In demo mode both demo labels are visible, and one of them
                                   ' gives the demo password.
                                   Assert.True(Find(frmLogin, "lblDemo").Visible)
                                   Assert.Equal("DEMO Mode", Find(frmLogin, "lblDemo").Text)
                                   Assert.True(Find(frmLogin, "lblDemoPassword").Visible)
                                   Assert.Equal("* password is admin", Find(frmLogin, "lblDemoPassword").Text)
                               End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Login_RightPasswordOpensMainWindow()
        InProgram(Sub()
                      Dim frmLogin As frmLogin = ShowLogin()
                      LogIn(frmLogin, "Admin User", "admin")
                      ' The main window may appear only after later events, so the test waits for
                      ' it to exist and be visible before checking the login window and the user
                      ' state.
                      WaitFor(Function() globalClass.frm_Main IsNot Nothing AndAlso globalClass.frm_Main.Visible, "the main window")
                      Assert.True(frmLogin.IsDisposed)
                      Assert.True(globalClass.gADMIN)
                      ' The user id is held as a string, so the admin's id compares as "1".
                      Assert.Equal("1", globalClass.sUserId)
                      Dim arrModules = CType(Find(globalClass.frm_Main, "lvwModules"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)
                      ' Assert.Equal compares the sequences element by element, so it checks both
                      ' the seven module names and their order.
                      Assert.Equal(New String() {"Customers", "Inventory", "Quotes", "Calendar", "Inbox", "Web Browser", "eBay"}, arrModules)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordIsRefused()
        InProgram(Sub()
                      Dim frmLogin As frmLogin = ShowLogin()
                      LogIn(frmLogin, "Admin User", "nimda")
                      ' Single requires exactly one message, so any extra message fails the test.
                      Assert.Equal("Password is incorrect!", Messages.Single())
                      ' Clearing removes the expected message so it does not stay in the shared
                      ' list.
                      Messages.Clear()
                      Assert.True(frmLogin.Visible)
                      ' After a refusal the login window stays open with the password box emptied,
                      ' and no main window is created.
                      Assert.Equal("", Find(frmLogin, "txtPassword").Text)
                      Assert.Null(globalClass.frm_Main)
                  End Sub)
    End Sub
End Class
