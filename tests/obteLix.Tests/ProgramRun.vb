Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports obteLix
Imports Xunit

''' <summary>
''' Runs each test in a program process of its own, as the README starts the program: the test
''' assembly is an executable beside obteLix.exe and its files (torderex.ini, Data\sing.sql,
''' QuoteGrid.xml, Reports.xml, ...), so Application.StartupPath is the program's folder, and the
''' program's End and Application.Exit end only that process. The test host copies that folder
''' and starts "mono obteLix.Tests.exe Class.Test folder" in the copy; there the test's job runs
''' on the main (STA) thread against a database made from Data\sing.sql in the test's own
''' temporary folder, which the program's settings file (globalClass.gINI_FILE, read by the login)
''' names.
''' Message boxes are answered with their first button and kept in Messages; a test must take the
''' ones it expects, and any other message or unhandled exception fails it.
''' </summary>
Public Module ProgramRun
    Private Const PassMark As String = "obteLix.Tests: job done"

    Private mInProgram As Boolean
    Private mFolder As String
    Private mTimer As Timer
    Private mBusy As Boolean
    Private mDialog As String
    Private mDialogCheck As Action(Of Form)
    Private mDialogSeen As Boolean
    Private ReadOnly mFaults As New List(Of Exception)

    ''' <summary>The texts of the message boxes shown so far, oldest first.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>A message box of this text is answered with its second button (No).</summary>
    Public AnswerNo As String

    ''' <summary>The test's own temporary folder (its database and settings).</summary>
    Public ReadOnly Property Folder As String
        Get
            Return mFolder
        End Get
    End Property

    ''' <summary>
    ''' The program process of one test: args are the test ("Class.Method") and its folder.
    ''' </summary>
    <STAThread()>
    Public Function Main(ByVal args() As String) As Integer
        mInProgram = True
        mFolder = args(1)
        Dim nDot As Integer = args(0).LastIndexOf("."c)
        Dim tTest As Type = GetType(ProgramRun).Assembly.GetType(args(0).Substring(0, nDot), True)
        Dim nExit As Integer = 1
        Try
            tTest.GetMethod(args(0).Substring(nDot + 1)).Invoke(Activator.CreateInstance(tTest), Nothing)
            Console.WriteLine(PassMark)
            nExit = 0
        Catch ex As TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
        End Try
        Console.Out.Flush()
        Environment.Exit(nExit)
        Return nExit
    End Function

    ''' <summary>
    ''' In the test host: runs the calling test in a program process and fails with its output
    ''' unless the job ran to its end. In that process: runs the job.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Public Sub InProgram(ByVal job As Action)
        If mInProgram Then
            RunJob(job)
            Return
        End If

        Dim oTest As MethodBase = New StackFrame(1).GetMethod()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "obteLix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        ' The program writes beside itself (grid layouts, print files, mail), and the tests run side
        ' by side: each runs a copy of the program's folder.
        Dim sProgram As String = sFolder & "-program"
        Try
            FileIO.FileSystem.CopyDirectory(AppDomain.CurrentDomain.BaseDirectory, sProgram)
            Dim oStart As New ProcessStartInfo("mono", String.Format("--debug ""{0}"" {1}.{2} ""{3}""", Path.Combine(sProgram, "obteLix.Tests.exe"), oTest.DeclaringType.FullName, oTest.Name, sFolder))
            oStart.UseShellExecute = False
            oStart.RedirectStandardOutput = True
            oStart.RedirectStandardError = True
            oStart.EnvironmentVariables("MONO_IOMAP") = "all"
            oStart.EnvironmentVariables("HOME") = sFolder
            Dim bEnded As Boolean
            Dim sOutput As String
            Using oProgram As Process = Process.Start(oStart)
                Dim tOut = oProgram.StandardOutput.ReadToEndAsync()
                Dim tErr = oProgram.StandardError.ReadToEndAsync()
                bEnded = oProgram.WaitForExit(120000)
                If Not bEnded Then oProgram.Kill()
                oProgram.WaitForExit()
                sOutput = tOut.Result & tErr.Result
            End Using
            Assert.True(bEnded AndAlso sOutput.Contains(PassMark), If(bEnded, "", "The program did not end in 2 minutes. ") & sOutput)
        Finally
            For Each sDelete As String In {sFolder, sProgram}
                Try
                    Directory.Delete(sDelete, True)
                Catch ex As Exception
                End Try
            Next
        End Try
    End Sub

    Private Sub RunJob(ByVal job As Action)
        ' The program's settings and a database of its own, made from the shipped script by the
        ' database provider when it is first opened.
        Dim sProgram As String = Application.StartupPath
        File.Copy(Path.Combine(sProgram, "Data", "sing.sql"), Path.Combine(mFolder, "sing.sql"))
        Using oConnection As New Advantage.Data.Provider.AdsConnection("Data Source=" & Path.Combine(mFolder, "sing.add"))
            oConnection.Open()
        End Using
        Dim sIni As String = File.ReadAllText(Path.Combine(sProgram, "torderex.ini"))
        sIni = Regex.Replace(sIni, "(?m)^(Local|Network)=.*$", "$1=" & mFolder.Replace("$", "$$"))
        File.WriteAllText(Path.Combine(mFolder, "torderex.ini"), sIni)
        globalClass.gINI_FILE = Path.Combine(mFolder, "torderex.ini")

        ' The pointer goes to the screen's corner, off the centred windows: the tests' programs
        ' share one display, and Mono's window centring loops on BadWindow while it looks for the
        ' window under the pointer if another program's window there is destroyed meanwhile.
        Cursor.Position = New Drawing.Point(0, 0)
        AddHandler Application.ThreadException, Sub(sender, e) mFaults.Add(e.Exception)
        mTimer = New Timer()
        mTimer.Interval = 50
        AddHandler mTimer.Tick, AddressOf Timer_Tick
        mTimer.Start()

        job()
        Pump(200)
        If mFaults.Count > 0 Then
            Throw New Exception("The program failed: " & mFaults(0).ToString())
        End If
        Assert.True(Messages.Count = 0, "The program said: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>
    ''' Answers the message boxes, and shows the dialog a test waits for to its check, then closes
    ''' it.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If mBusy Then Return
        mBusy = True
        Try
            Dim bAnswered As Boolean = False
            For Each frm As Form In OpenForms()
                If frm.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" AndAlso frm.Visible Then
                    Messages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                    CType(frm.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), Button())(If(Messages.Last() = AnswerNo, 1, 0)).PerformClick()
                    bAnswered = True
                End If
            Next
            If bAnswered OrElse mDialog Is Nothing OrElse mDialogSeen Then Return

            ' The dialog once it waits for the user (no message of its own open over it).
            For Each frm As Form In OpenForms()
                If frm.GetType().Name = mDialog AndAlso frm.Visible AndAlso frm.Modal AndAlso frm.Enabled Then
                    mDialogSeen = True
                    ' The check runs from the dialog's message queue, after this tick: Mono fires
                    ' no tick of a timer while one runs, and the check may bring up a message box
                    ' or a dialog of its own that a tick must answer.
                    Dim frmDialog As Form = frm
                    Dim check As Action(Of Form) = mDialogCheck
                    frm.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              check(frmDialog)
                                                          Catch ex As Exception
                                                              mFaults.Add(ex)
                                                          End Try
                                                          frmDialog.Close()
                                                      End Sub))
                End If
            Next
        Finally
            mBusy = False
        End Try
    End Sub

    Private Function OpenForms() As Form()
        Return Application.OpenForms.Cast(Of Form)().ToArray()
    End Function

    ''' <summary>Lets the program work (its message loop) for about nMilliseconds.</summary>
    Public Sub Pump(ByVal nMilliseconds As Integer)
        Dim dEnd As Date = Now.AddMilliseconds(nMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < dEnd
    End Sub

    ''' <summary>Lets the program work until condition holds; fails after 30 seconds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal sWhat As String)
        Dim dEnd As Date = Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Now < dEnd, "Waited in vain for " & sWhat & ". Messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The open window of that form class (the newest), once it is shown.</summary>
    Public Function ShownForm(ByVal sFormName As String) As Form
        Dim frmFound As Form = Nothing
        WaitFor(Function()
                    frmFound = Array.FindLast(OpenForms(), Function(f) f.GetType().Name = sFormName AndAlso f.Visible AndAlso Not f.IsDisposed)
                    Return frmFound IsNot Nothing
                End Function, "the window " & sFormName)
        Return frmFound
    End Function

    ''' <summary>The control of that name on the form.</summary>
    Public Function Find(ByVal ctlParent As Control, ByVal sName As String) As Control
        Dim arrFound() As Control = ctlParent.Controls.Find(sName, True)
        Assert.True(arrFound.Length > 0, "No control " & sName & " on " & ctlParent.Name)
        Return arrFound(0)
    End Function

    ''' <summary>
    ''' Does what opens a modal dialog (a menu click), runs check on the dialog once it is shown,
    ''' and closes it.
    ''' </summary>
    Public Sub WhileShown(ByVal sFormName As String, ByVal open As Action, ByVal check As Action(Of Form))
        mDialog = sFormName
        mDialogCheck = check
        mDialogSeen = False
        Try
            open()
        Finally
            mDialog = Nothing
        End Try
        Assert.True(mDialogSeen, sFormName & " was not shown. Messages: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>
    ''' Runs the program's start (globalClass.Main: splash, then login) and, inside its message
    ''' loop, job; the start then ends.
    ''' </summary>
    Public Sub RunStart(ByVal job As Action)
        Dim tmrJob As New Timer()
        tmrJob.Interval = 1
        AddHandler tmrJob.Tick, Sub()
                                    tmrJob.Stop()
                                    Try
                                        job()
                                    Catch ex As Exception
                                        mFaults.Add(ex)
                                    End Try
                                    Application.ExitThread()
                                End Sub
        tmrJob.Start()
        globalClass.Main()
    End Sub

    ''' <summary>The login window as the splash opens it, with its data loaded.</summary>
    Public Function ShowLogin() As frmLogin
        Dim frm As New frmLogin
        frm.WindowState = FormWindowState.Normal
        frm.Show()
        Pump(100)
        Return frm
    End Function

    ''' <summary>Picks the user in the login window, types the password and presses OK.</summary>
    Public Sub LogIn(ByVal frm As Form, ByVal sUser As String, ByVal sPassword As String)
        Dim cboUser As ComboBox = CType(Find(frm, "cboUsername"), ComboBox)
        cboUser.SelectedIndex = cboUser.Items.IndexOf(sUser)
        Find(frm, "txtPassword").Text = sPassword
        CType(Find(frm, "Button1"), Button).PerformClick()
        Pump(100)
    End Sub

    ''' <summary>Logs the seeded administrator in; returns the main window.</summary>
    Public Function MainWindow() As frmMain
        LogIn(ShowLogin(), "Admin User", "admin")
        WaitFor(Function() globalClass.frm_Main IsNot Nothing AndAlso globalClass.frm_Main.Visible, "the main window")
        Return globalClass.frm_Main
    End Function

    ''' <summary>Clicks the module of that title in the main window's module list.</summary>
    Public Sub ClickModule(ByVal frm As frmMain, ByVal sModule As String)
        Dim lvw As ListView = CType(Find(frm, "lvwModules"), ListView)
        Dim oItem As ListViewItem = Nothing
        For Each oEach As ListViewItem In lvw.Items
            If oEach.Text = sModule Then oItem = oEach
        Next
        Assert.True(oItem IsNot Nothing, "The module list lacks " & sModule)
        lvw.SelectedItems.Clear()
        oItem.Selected = True
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lvw, New Object() {EventArgs.Empty})
        Pump(100)
    End Sub

    ''' <summary>Clicks a menu item of the window, given by the texts of its menus (no "&amp;").</summary>
    Public Sub ClickMenu(ByVal frm As Form, ByVal ParamArray arrPath() As String)
        Dim colItems As Menu.MenuItemCollection = frm.Menu.MenuItems
        Dim mnuItem As MenuItem = Nothing
        For Each sText As String In arrPath
            mnuItem = colItems.Cast(Of MenuItem)().FirstOrDefault(Function(m) m.Text.Replace("&", "") = sText)
            Assert.True(mnuItem IsNot Nothing AndAlso mnuItem.Enabled, "No enabled menu item " & String.Join(" > ", arrPath))
            colItems = mnuItem.MenuItems
        Next
        mnuItem.PerformClick()
        Pump(100)
    End Sub
End Module
