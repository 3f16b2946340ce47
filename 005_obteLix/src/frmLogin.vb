' Login window that connects the program to its database and signs in an employee. On load it
' reads connection settings from the .ini file and picks an internet, terminal-server, standalone
' or offline database. It then connects, updates the schema, loads shared customer, inventory and
' lookup data into globalClass, and fills the user list. On OK it checks the chosen employee's
' password and hands control to frmMain. Almost all state passes through shared members of
' globalClass and registry settings under CEWApp/Startup: FillCBO reads the last user from there
' and Button1_Click writes it back. The load must finish connecting before FillCBO or the OK
' button can query tbEmployees.
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class frmLogin
    Inherits System.Windows.Forms.Form

    Dim oGLOBAL As New globalClass

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' This Is to One Time set the control word, using MS VC.
    Public Declare Sub _controlfp Lib "msvcr70.dll" (ByVal n As Integer, ByVal mask As Integer)

    ''' <summary>
    ''' Shared demo contact values, read from the registry during load; being Shared, they outlive
    ''' this form instance.
    ''' </summary>
    Private Shared sDemoEmail As String = ""
    Private Shared sDemoName As String = ""
    Private Shared sDemoPhone As String = ""
    ''' <summary>
    ''' Serial from the first tbRegister row. An empty value means demo mode and decides which
    ''' registration controls the load leaves visible.
    ''' </summary>
    Private Shared sSerialKey As String = ""
    ''' <summary>
    ''' Network and offline database paths as finally chosen during load; frmLogin_Activated checks
    ''' whichever one is in use for a single quote.
    ''' </summary>
    Private Shared sNetworkPath As String = ""
    Private Shared sOfflinePath As String = ""

    ''' <summary>
    ''' True once frmLogin_Activated has run its path check, so the check runs only on the first
    ''' activation. Button1_Click clears it before the change-password dialog and before closing, so
    ''' the check runs again on the next activation.
    ''' </summary>
    Private Shared bACTIVATED As Boolean = False

    ''' <summary>
    ''' Cancel button: End stops the whole process at once rather than only closing this form;
    ''' Application.Exit is the fallback if End throws.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Close program
        Try
            Cursor.Current = Cursors.WaitCursor
            End
        Catch ex As Exception
            Application.Exit()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' OK button: resolves the chosen full name to tbEmployees rows and publishes that user to
    ''' globalClass and the registry. It then accepts a matching non-empty password, or sends a user
    ''' with no stored password through frmChangePassword. nResult starts as Cancel and is only
    ''' acted on in Finally, which opens frmMain when it ends as OK, so every Exit Sub path still
    ''' passes through that hand-off.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim intADMIN As Integer
        Dim nResult As DialogResult
        Dim sEMPLOYEE_PASSWORD As String
        Dim sEMPLOYEE_EMAIL As String
        Dim sEMPLOYEE_ID As String
        Dim all_tbUsers As Boolean
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Dim ds As New DataSet()
        Dim x As Integer
        Dim sql_tbUsers As String
        Dim sCEW_userfirstname As String
        Dim sCEW_userlastname As String
        Dim sCEW_fullname As String
        Dim iRow As Integer

        Try
            nResult = DialogResult.Cancel

            '<[USERS]
            sCEW_userfirstname = globalClass.sUserFirstName
            sCEW_userlastname = globalClass.sUserLastName
            sCEW_fullname = Trim(cboUsername.Text)
            If Len(sCEW_fullname) = 0 Then
                MessageBox.Show("Please select a user name.", "System User", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'the selected user is not the saved one: take first and last name from the selected full name
            If Len(sCEW_userfirstname) = 0 Or Len(sCEW_userlastname) = 0 Or Trim(sCEW_fullname) <> Trim(sCEW_userfirstname & " " & sCEW_userlastname) Then
                x = InStr(sCEW_fullname, " ", CompareMethod.Text)
                sCEW_userfirstname = Mid(sCEW_fullname, 1, x)
                sCEW_userlastname = Mid(sCEW_fullname, x + 1, Len(sCEW_fullname) - x)
            End If
            sCEW_userfirstname = Trim(sCEW_userfirstname)
            sCEW_userlastname = Trim(sCEW_userlastname)

            ' Apostrophes in the names are doubled so a name containing one stays inside its
            ' quoted string literal.
            sql_tbUsers = "select t1.employee_id, t1.employee_firstname, t1.employee_lastname, t1.employee_email, t1.login_password, t1.admin_isactive from tbEmployees t1  WHERE t1.employee_firstname = '" & Replace(sCEW_userfirstname, "'", "''") & "' AND t1.employee_lastname = '" & Replace(sCEW_userlastname, "'", "''") & "'"
            all_tbUsers = globalClass.GetDataIntoDataSet(sql_tbUsers, "tbUsers", ds, True)
            ' On a failed read the password box is cleared and focused so the user can retry at
            ' once.
            If Not all_tbUsers Then
                nResult = DialogResult.Cancel
                MessageBox.Show("Problem retrieving Customer Account information." & vbCrLf & vbCrLf & "Please contact support.", "Login Exception (9004)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPassword.ResetText()
                txtPassword.Select()
                Exit Sub
            End If

            ' Employees with the same first and last name return several rows; each pass
            ' overwrites the values, so the last row's id, password, email and admin flag are the
            ' ones used. With no rows, intADMIN keeps its default of 0.
            For iRow = 0 To ds.Tables(0).Rows.Count - 1
                '   this has to be the unique identifier for the database
                sEMPLOYEE_ID = Trim(ds.Tables(0).Rows(iRow)("employee_id").ToString())

                If IsDBNull(ds.Tables(0).Rows(iRow)("login_password")) Then
                    sEMPLOYEE_PASSWORD = ""
                Else
                    sEMPLOYEE_PASSWORD = Trim(ds.Tables(0).Rows(iRow)("login_password").ToString())
                End If

                If IsDBNull(ds.Tables(0).Rows(iRow)("employee_email")) Then
                    sEMPLOYEE_EMAIL = ""
                Else
                    sEMPLOYEE_EMAIL = Trim(ds.Tables(0).Rows(iRow)("employee_email").ToString())
                End If

                ' An admin_isactive of NULL counts as 0; only the value 1 makes the user an admin
                ' below.
                If Not IsDBNull(ds.Tables(0).Rows(iRow)("admin_isactive")) Then
                    intADMIN = CInt(ds.Tables(0).Rows(iRow)("admin_isactive"))
                Else
                    intADMIN = 0
                End If
            Next

            ' gADMIN and the user globals below are set before the password is checked, so they
            ' hold this employee's values even when the password is then rejected.
            Try
                If intADMIN = 1 Then
                    globalClass.gADMIN = True
                Else
                    globalClass.gADMIN = False
                End If
            Catch exAdmin As Exception
                globalClass.gADMIN = False
            End Try

            '1a. set USERS GLOBALS
            Try
                globalClass.sUserFirstName = sCEW_userfirstname
                globalClass.sUserLastName = sCEW_userlastname
                globalClass.sUserId = sEMPLOYEE_ID
                globalClass.sUserEmail = sEMPLOYEE_EMAIL
                ' An empty employee email leaves the existing default email address unchanged.
                If sEMPLOYEE_EMAIL.Length > 0 Then
                    globalClass.sEmailAddress_Default = sEMPLOYEE_EMAIL
                End If
            Catch exGlobals As Exception
            End Try

            Try
                ' Saves the user under CEWApp/Startup in the registry so that FillCBO preselects
                ' this name at the next launch; any save error is ignored.
                SaveSetting("CEWApp", "Startup", "UserId", sEMPLOYEE_ID)
                SaveSetting("CEWApp", "Startup", "UserFirstName", sCEW_userfirstname)
                SaveSetting("CEWApp", "Startup", "UserLastName", sCEW_userlastname)
                SaveSetting("CEWApp", "Startup", "UserEmail", sEMPLOYEE_EMAIL)
            Catch exSave As Exception
            End Try

            ' Both sides are trimmed (the stored password on read, the typed one here), so leading
            ' or trailing blanks never affect the match. An empty stored password never matches
            ' and falls to the next branch.
            If Len(sEMPLOYEE_PASSWORD) > 0 And Trim(txtPassword.Text) = sEMPLOYEE_PASSWORD Then
                nResult = DialogResult.OK

                Exit Sub
            ElseIf Len(sEMPLOYEE_PASSWORD) = 0 Then
                Dim frmChangePass As frmChangePassword

                Cursor.Current = oldCursor

                Try
                    frmChangePass = New frmChangePassword
                    ' Cleared so the single-quote path check in frmLogin_Activated runs again when
                    ' this form is reactivated after the dialog.
                    bACTIVATED = False
                    nResult = frmChangePass.ShowDialog()
                Catch exPass As Exception
                    MessageBox.Show("Change password screen failed:" & vbCrLf & vbCrLf & exPass.Message.ToString(), "Change password Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    nResult = DialogResult.Abort
                End Try

                Exit Sub
            End If

            ' Reached only when a non-empty stored password differs from the typed text; the form
            ' stays open for another try.
            nResult = DialogResult.Cancel
            MessageBox.Show("Password is incorrect!", "System Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPassword.ResetText()
            txtPassword.Select()

        Catch ex As Exception
            ' Any unexpected error gives Abort, which Finally treats like Cancel, so the login
            ' form stays open.
            nResult = DialogResult.Abort
            MessageBox.Show(ex.Message.ToString(), "Login Exception (9003)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = oldCursor
            If nResult = DialogResult.OK Then
                'Open main screen
                Try
                    ' Sets the floating-point control word once through the C runtime's
                    ' _controlfp, with this fixed value and mask, before the session starts. Any
                    ' failure, such as the runtime DLL not loading, is ignored so that login still
                    ' goes ahead.
                    _controlfp(589855, &HFFFFF)
                Catch ignore As Exception
                End Try
                ' Session setup runs before this form is disposed and frmMain is built, so the
                ' main form starts with the session ready.
                Call globalClass.InitializeSession()

                Cursor.Current = oldCursor
                Try
                    bACTIVATED = False
                    Me.ShowInTaskbar = False
                    ' The login form is disposed and closed before frmMain is shown. frmMain stays
                    ' reachable through globalClass.frm_Main, so the local reference can be
                    ' dropped afterwards.
                    Me.Dispose(True)
                    Me.Close()
                Catch ex0 As Exception
                    MessageBox.Show(ex0.Message.ToString(), "Login Exception (9001)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' In Finally, so frmMain is still created even if disposing or closing the
                    ' login form throws.
                    Dim frm As frmMain
                    Try
                        frm = New frmMain
                        globalClass.frm_Main = frm
                        frm.Show()
                    Catch ex3 As Exception
                        MessageBox.Show(ex3.Message.ToString(), "Login Exception (9002)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    If Not frm Is Nothing Then
                        ' Release the reference to the class instance.
                        frm = Nothing
                    End If
                End Try

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Load sequence, in order: read .ini settings, build the network path from license data when
    ''' not standalone, connect (with fallback to the offline copy), pick a terminal-server data
    ''' folder, update the schema, load global data, then set up demo-mode controls. Each step
    ''' writes globalClass shared state that later steps and the rest of the program read, so
    ''' reordering steps changes which connection they use.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sInternetFolder As String
        Dim sInternetIP As String
        Dim sInternetPort As String
        Dim bSuccess As Boolean
        Dim sDataFolder As String
        Dim sWinUser As String = ""
        sDataFolder = ""
        Try
            Dim bStandalone As Boolean
            Dim bShutdown As Boolean
            Dim dsRegister As DataSet
            Dim nAnswer As DialogResult
            Dim sValue As String
            Dim sSQL As String
            Dim sTable As String
            Dim dsClient As DataSet
            Dim sLicFile As String
            Dim iLicResult As Integer
            Dim sLicCheckFile As String
            Dim sTemp As String
            Dim sWinDir As String
            Dim iWinDirLen As Integer
            Dim sLicPassword As String
            Dim bProfileError As Boolean
            Dim dsIP As DataSet
            Dim frmDBs As frmLogin_DBs
            Dim sInternetFolderDB As String
            Dim sInternetIPDB As String
            Dim dsRefIP As DataSet
            Dim frmSTAT As frmStatus
            Dim sUpdateSQL As String
            Dim dRows As Double

            ' The Windows user name selects the per-user .ini file and the refIP rows in
            ' terminal-server mode.
            sWinUser = SystemInformation.UserName
            Me.Text = globalClass.gAPPTITLE & " - Login"
            Label1.Text = "Version " & globalClass.gAPPVERSION
            bStandalone = True

            '<[READ SETTINGS FROM .ini FILE]
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "General", "OnlinePref")
            ' Only exactly "1" or "0" changes gCHECK_ONLINE; any other value keeps what
            ' globalClass already holds.
            If Trim(sValue) = "1" Then
                globalClass.gCHECK_ONLINE = True
            ElseIf Trim(sValue) = "0" Then
                globalClass.gCHECK_ONLINE = False
            End If

            ' The local path is both the offline data path and the target the code falls back to
            ' whenever the online connection fails.
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "Local")
            If Len(sValue) > 0 Then
                globalClass.gDATA_PATH = Trim(sValue)
                sOfflinePath = Trim(sValue)
            Else
                sOfflinePath = ""
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "Network")
            If Len(sValue) > 0 Then
                globalClass.gNETWORK_PATH = Trim(sValue)
                sNetworkPath = Trim(sValue)
            Else
                sNetworkPath = ""
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "NetworkMappedDrive")
            If Len(sValue) > 0 Then
                globalClass.gNETWORK_MAPPED = Trim(sValue)
            Else
                globalClass.gNETWORK_MAPPED = ""
            End If

            ' A missing server type defaults to "1", as does the global one below.
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "SERVER_TYPE")
            If Len(sValue) > 0 Then
                globalClass.gCONN_SERVER_TYPE = Trim(sValue)
            Else
                globalClass.gCONN_SERVER_TYPE = "1"
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "SERVER_TYPE_GLOBAL")
            If Len(sValue) > 0 Then
                globalClass.gCONN_SERVER_TYPE_GLOBAL = Trim(sValue)
            Else
                globalClass.gCONN_SERVER_TYPE_GLOBAL = "1"
            End If

            ' Global server types "2" (internet server) and "4" (terminal server) are the
            ' non-standalone modes; any other value, including the default "1", runs standalone.
            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "2" Or globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                bStandalone = False
            Else
                bStandalone = True
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "AutoRefresh_Customer")
            If Len(sValue) > 0 Then
                globalClass.gAUTOREFRESH_CUST = Trim(sValue)
            Else
                globalClass.gAUTOREFRESH_CUST = "1"
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "AutoRefresh_Inventory")
            If Len(sValue) > 0 Then
                globalClass.gAUTOREFRESH_INV = Trim(sValue)
            Else
                globalClass.gAUTOREFRESH_INV = "1"
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "DatabasePath", "DBName")
            If Len(sValue) > 0 Then
                globalClass.gDB_NAME = Trim(sValue)
            End If

            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "WindowState", "Cust")
            ' CInt throws on a non-numeric value; the outer Catch then shows the generic
            ' login-screen message and skips the rest of the load.
            If Len(sValue) > 0 Then globalClass.gWINDOWSTATE_CUST = CInt(sValue)
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "WindowState", "Inv")
            If Len(sValue) > 0 Then globalClass.gWINDOWSTATE_INV = CInt(sValue)
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(globalClass.gINI_FILE, "WindowState", "InvStatus")
            globalClass.gLoadInventoryStatusForMenu = Trim(sValue)

            'terminal server: each Windows user has an own .ini file
            If globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                ' The per-user file is copied from the one beside the executable on first use.
                ' Every setting above was already read from the previous gINI_FILE; the new path
                ' only affects later reads and writes.
                globalClass.gINI_FILE = "D:\TERMINAL\USERS\" & sWinUser & "\torderex.ini"
                If Not File.Exists(globalClass.gINI_FILE) Then
                    File.Copy(Application.StartupPath.ToString() & "\torderex.ini", globalClass.gINI_FILE)
                    Application.DoEvents()
                End If
            End If

            '<[LICENSE: internet server settings]
            If Not bStandalone Then
                sTemp = ""
                sLicCheckFile = ""
                ' Without the license check file the process ends immediately through End.
                If Not File.Exists(globalClass.FilePathCheck(Environment.SystemDirectory) & sLicCheckFile) Then
                    MessageBox.Show("Fatal Error loading licensing information.  The application is going to shut down.  Please contact Support.", "Registration error {1129}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
                PPP_Functions.licMain(False)

                sWinDir = New String(Chr(0), 100)
                sWinDir = Path.GetDirectoryName(Environment.SystemDirectory)
                iWinDirLen = sWinDir.Length
                sLicFile = Strings.Left(sWinDir, iWinDirLen) & ""
                If File.Exists(sLicFile) Then
                    sLicPassword = ""
                    LFile1.LFName = sLicFile
                    iLicResult = LFile1.Password(sLicPassword)
                    bSuccess = True
                Else
                    bSuccess = False
                End If

                ' The three license values are read whether or not the license file was found; if
                ' any of them is empty, the internet path cannot be built and the code switches to
                ' offline.
                sInternetIP = LFile1.GetVarChar(CType(10, SKGETVARCHAR))
                sInternetPort = LFile1.GetVarChar(CType(11, SKGETVARCHAR))
                sInternetFolder = LFile1.GetVarChar(CType(12, SKGETVARCHAR))
                If Len(sInternetIP) = 0 Or Len(sInternetPort) = 0 Or Len(sInternetFolder) = 0 Then
                    bSuccess = False
                Else
                    bSuccess = True
                End If

                If bSuccess Then
                    ' With host H, port P and folder F this yields "\\H:P\" followed by F as
                    ' returned by FilePathCheck; the same path also becomes gNETWORK_PATH.
                    sNetworkPath = "\\" & sInternetIP & ":" & sInternetPort & "\" & globalClass.FilePathCheck(sInternetFolder)
                    globalClass.gNETWORK_PATH = sNetworkPath
                Else
                    ' Fallback: the offline data path becomes the network path, online checking is
                    ' switched off and the server type is forced to "1", so SetConnection below
                    ' connects to the local copy.
                    MessageBox.Show("We are automatically switching to Offline Database." & vbCrLf & vbCrLf & "Please click OK to continue.", "Offline connecting...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Application.DoEvents()
                    sNetworkPath = globalClass.gDATA_PATH
                    globalClass.gCHECK_ONLINE = False
                    globalClass.gCONN_SERVER_TYPE = "1"
                    bSuccess = False
                End If
            End If

            '<[CONNECT TO DATABASE]
            bSuccess = globalClass.SetConnection()
            bShutdown = False

            dsClient = New DataSet
            ' A one-row probe confirms that the connection really answers. Terminal-server mode
            ' skips it because its real data folder is only chosen further down.
            If bSuccess And Not globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                bSuccess = globalClass.GetDataIntoDataSet("SELECT TOP 1 id FROM tbClientInfo ", "tbClientInfo", dsClient, False)
            Else
                bSuccess = True
            End If
            If Not bSuccess Then
                ' Answering No, or a failed reconnect to the offline copy, sets bShutdown;
                ' bSuccess then stays False, so the shutdown branch below runs.
                nAnswer = MessageBox.Show("There has been a problem connecting to the Online Database." & vbCrLf & vbCrLf & "Would you like to automatically try to connect to the following Offline Copy?" & vbCrLf & globalClass.gDATA_PATH, "Auto-connect to Offline Database", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Application.DoEvents()
                If nAnswer = DialogResult.Yes Then
                    Try
                        sNetworkPath = globalClass.gDATA_PATH
                        globalClass.gCHECK_ONLINE = False
                        globalClass.gCONN_SERVER_TYPE = "1"
                        globalClass.gNETWORK_PATH = sNetworkPath
                        bSuccess = globalClass.SetConnection()
                        If bSuccess Then
                            bShutdown = False
                        Else
                            bShutdown = True
                        End If
                    Catch exOffline As Exception
                        bShutdown = True
                    End Try
                Else
                    bShutdown = True
                End If
            Else
                bShutdown = False
            End If
            If Not dsClient Is Nothing Then
                dsClient = Nothing
            End If

            If bSuccess Then
                bShutdown = False

                '<[TERMINAL SERVER: data folder of the Windows user]
                If Not bStandalone And globalClass.gCONN_SERVER_TYPE_GLOBAL = "4" Then
                    bProfileError = False
                    If Len(sWinUser) > 0 Then
                        dsIP = New DataSet
                        bSuccess = globalClass.GetDataIntoDataSet("SELECT id, sWin_UserName, sWin_DataFolder, sWin_DataDescription, sINTERNET_IP, sINTERNET_FOLDER FROM refIP WHERE sWin_UserName = '" & Replace(sWinUser, "'", "''") & "'", "refIP", dsIP, True)
                        If bSuccess Then
                            'more than one database: let the user choose
                            If dsIP.Tables(0).Rows.Count > 1 Then
                                frmDBs = New frmLogin_DBs
                                frmLogin_DBs.tmpUSERNAME = sWinUser
                                frmLogin_DBs.sDB = ""
                                frmLogin_DBs.dsTMP = dsIP
                                Me.SendToBack()
                                Me.Hide()
                                frmDBs.BringToFront()
                                frmDBs.WindowState = FormWindowState.Normal
                                frmDBs.ShowDialog()
                                sDataFolder = frmLogin_DBs.sDB
                                frmLogin_DBs.tmpUSERNAME = ""
                                frmLogin_DBs.sDB = ""
                                frmLogin_DBs.dsTMP = Nothing
                                Me.Show()
                            End If

                            bProfileError = False
                            ' If no choice was made (a single row, or an empty pick), the first
                            ' row's folder is used.
                            If Len(sDataFolder) = 0 Then
                                If IsDBNull(dsIP.Tables(0).Rows(0)("sWin_DataFolder")) Then
                                    sDataFolder = ""
                                Else
                                    sDataFolder = CStr(dsIP.Tables(0).Rows(0)("sWin_DataFolder"))
                                End If
                            End If
                            If Len(sDataFolder) > 0 Then
                                bProfileError = False
                                ' Reuses the IP and port read from the license data earlier, with
                                ' the user's data folder in place of the licensed folder, and then
                                ' rebuilds the connection.
                                sNetworkPath = "\\" & sInternetIP & ":" & sInternetPort & "\" & globalClass.FilePathCheck(sDataFolder)
                                globalClass.gNETWORK_PATH = sNetworkPath
                                bSuccess = globalClass.SetConnection()
                            Else
                                bProfileError = True
                            End If
                        Else
                            bProfileError = True
                        End If
                        If Not dsIP Is Nothing Then
                            dsIP = Nothing
                        End If
                    Else
                        bProfileError = True
                    End If

                    ' A missing Windows user name, a failed refIP query or an empty data folder
                    ' ends the process.
                    If bProfileError Then
                        MessageBox.Show("Fatal Error loading user profile information.  The application is going to shut down." & vbCrLf & vbCrLf & "Please contact Support.", "Registration error {1139}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End
                    End If
                End If

                ' The schema update runs on whichever connection was finally set, before any data
                ' is loaded.
                bSuccess = globalClass.UpdateDatabaseStructure("")

                '<[INTERNET SERVER: store IP and folder once]
                If Not bStandalone And globalClass.gCONN_SERVER_TYPE_GLOBAL = "2" Then
                    dsRefIP = New DataSet
                    sInternetFolderDB = ""
                    sInternetIPDB = ""
                    bSuccess = globalClass.GetDataIntoDataSet("SELECT id, sINTERNET_IP, sINTERNET_FOLDER FROM refIP WHERE id = 1 ", "refIP", dsRefIP, True)
                    If bSuccess Then
                        If IsDBNull(dsRefIP.Tables(0).Rows(0)("sINTERNET_FOLDER")) Then
                            sInternetFolderDB = ""
                        Else
                            sInternetFolderDB = CStr(dsRefIP.Tables(0).Rows(0)("sINTERNET_FOLDER"))
                        End If
                        If Not IsDBNull(dsRefIP.Tables(0).Rows(0)("sINTERNET_IP")) Then
                            sInternetIPDB = CStr(dsRefIP.Tables(0).Rows(0)("sINTERNET_IP"))
                        Else
                            sInternetIPDB = ""
                        End If
                        If Len(sInternetFolderDB) = 0 Or Len(sInternetIPDB) = 0 Then
                            sUpdateSQL = "UPDATE refIP SET sINTERNET_IP = '" & Replace(sInternetIP, "'", "''") & "', sINTERNET_FOLDER = '" & Replace(sInternetFolder, "'", "''") & "' WHERE id = 1 "
                            dRows = 0
                            bSuccess = globalClass.GetDataAndUpdate(sUpdateSQL, dRows, "", "", False)
                        End If
                    End If
                    If Not dsRefIP Is Nothing Then
                        dsRefIP = Nothing
                    End If
                End If

                ' FillCBO and the global loads need a working connection, so they run only on this
                ' success path.
                FillCBO()
                globalClass.LoadGlobalCustomers()
                globalClass.LoadGlobalInventory()
                globalClass.LoadLookupData("")

                ' Gives each global table a primary key on id when it has none, so rows can be
                ' found by id with Rows.Find; an existing key is kept. Both default views are
                ' sorted by id as well.
                If Not globalClass.DATA_GLOBAL_CUST.Tables(0).PrimaryKey Is Nothing AndAlso globalClass.DATA_GLOBAL_CUST.Tables(0).PrimaryKey.Length = 0 Then
                    Dim custKey(0) As DataColumn
                    custKey(0) = globalClass.DATA_GLOBAL_CUST.Tables(0).Columns("id")
                    globalClass.DATA_GLOBAL_CUST.Tables(0).PrimaryKey = custKey
                End If
                If Not globalClass.DATA_GLOBAL_INV.Tables(0).PrimaryKey Is Nothing AndAlso globalClass.DATA_GLOBAL_INV.Tables(0).PrimaryKey.Length = 0 Then
                    Dim invKey(0) As DataColumn
                    invKey(0) = globalClass.DATA_GLOBAL_INV.Tables(0).Columns("id")
                    globalClass.DATA_GLOBAL_INV.Tables(0).PrimaryKey = invKey
                End If
                globalClass.DATA_GLOBAL_CUST.Tables(0).DefaultView.Sort = "id ASC "
                globalClass.DATA_GLOBAL_INV.Tables(0).DefaultView.Sort = "id ASC "
            Else
                bShutdown = True
            End If

            ' The status window shows while the thread sleeps 15000 ms, then End stops the
            ' process, so the form never finishes loading.
            If bShutdown Then
                frmSTAT = New frmStatus
                frmSTAT.ShowMessage("Unable to connect to data." & vbCrLf & "Please contact your system administrator." & vbCrLf & vbCrLf & "Shutting down in 10 seconds...", False)
                globalClass.gCHECK_ONLINE = False
                Thread.Sleep(15000)
                If Not frmSTAT Is Nothing Then
                    frmSTAT = Nothing
                End If
                Try
                    End
                Catch exEnd As Exception
                    Application.Exit()
                End Try
            End If

            '<[REGISTRATION / DEMO MODE]
            sSQL = ""
            sTable = ""
            dsRegister = New DataSet
            ' Only sSerial from the first tbRegister row is used. No rows or an empty serial leave
            ' sSerialKey empty and the form in demo mode.
            sSQL = "SELECT sName, sSerial, nDays, sEndDate FROM tbRegister"
            sTable = "tbRegisterDemo"
            bSuccess = globalClass.GetDataIntoDataSet(sSQL, sTable, dsRegister, True)
            If bSuccess Then
                If dsRegister.Tables(0).Rows.Count > 0 Then
                    sSerialKey = Trim(dsRegister.Tables(0).Rows(0)("sSerial").ToString())
                Else
                    bSuccess = False
                End If
            End If
            If Not dsRegister Is Nothing Then
                dsRegister = Nothing
            End If

            ' The demo contact details come from the registry under CEWApp/Startup; this form only
            ' reads them, it never saves them.
            sDemoEmail = GetSetting("CEWApp", "Startup", "DemoEmail", "")
            sDemoName = GetSetting("CEWApp", "Startup", "DemoName", "")
            sDemoPhone = GetSetting("CEWApp", "Startup", "DemoPhone", "")
            ' Demo mode shows the demo notice and the demo password label. With a serial present,
            ' every demo and registration control is hidden instead.
            If Len(sSerialKey) = 0 Then
                lblDemo.Visible = True
                lblDemoPassword.Visible = True
            Else
                lblDemo.Visible = False
                lblDemoEmail.Visible = False
                lblDemoName.Visible = False
                lblDemoOptional.Visible = False
                lblDemoPassword.Visible = False
                lblDemoPhone.Visible = False
                lblDemoRegister.Visible = False
                txtEmailRegister.Visible = False
                txtNameRegister.Visible = False
                txtPhoneRegister.Visible = False
                Label8.Visible = False
                Label9.Visible = False
            End If

            ' Focus goes to the password box because FillCBO has already preselected the last
            ' user.
            txtPassword.Select()
        Catch ex As Exception
            ' Any exception from the steps above ends up here: the remaining steps are skipped but
            ' the form still opens.
            MessageBox.Show("Problem loading the login screen - " & ex.Message.ToString() & vbCrLf & vbCrLf & "Please contact support.", "Login screen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Publishes the last user saved in the registry to globalClass, then lists every employee as
    ''' "first last" in the combo and preselects that user. This "first last" format must match how
    ''' Button1_Click splits the name and compares it with the saved user.
    ''' </summary>
    Private Sub FillCBO()
        Dim all_tbUsers As Boolean
        Dim ds As New DataSet
        Dim objGlobal As New globalClass
        Dim sCEW_userid As String
        Dim x As String
        Dim y As String
        Dim sql_tbUsers As String
        Dim sTable As String
        Dim sCEW_useremail As String
        Dim sCEW_userfirstname As String
        Dim sCEW_userlastname As String
        Dim iRow As Integer
        Dim iROWS As Integer

        Try
            '<[GET LAST USER]
            Try
                ' GetSetting returns "" when a value is missing, as on first run. The combo text
                ' then becomes a single space, which Button1_Click trims to nothing and rejects
                ' with "Please select a user name."
                sCEW_userid = GetSetting("CEWApp", "Startup", "UserId", "")
                sCEW_userfirstname = GetSetting("CEWApp", "Startup", "UserFirstName", "")
                sCEW_userlastname = GetSetting("CEWApp", "Startup", "UserLastName", "")
                sCEW_useremail = GetSetting("CEWApp", "Startup", "UserEmail", "")
            Catch exSettings As Exception
                sCEW_userid = ""
                sCEW_userfirstname = ""
                sCEW_userlastname = ""
                sCEW_useremail = ""
            End Try

            globalClass.sUserFirstName = sCEW_userfirstname
            globalClass.sUserLastName = sCEW_userlastname
            globalClass.sUserId = sCEW_userid
            globalClass.sUserEmail = sCEW_useremail

            '<[GET USER ACCOUNTS]
            sql_tbUsers = "select t1.employee_id, t1.employee_firstname, t1.employee_lastname, t1.login_password from tbEmployees t1 "
            sTable = "tbUsers"
            all_tbUsers = globalClass.GetDataIntoDataSet(sql_tbUsers, sTable, ds, True)

            ' Cleared first so a repeated fill doesn't list names twice.
            cboUsername.Items.Clear()
            If all_tbUsers Then
                iROWS = ds.Tables(0).Rows.Count - 1
                For iRow = 0 To iROWS
                    x = Trim(ds.Tables(0).Rows(iRow)("employee_firstname").ToString())
                    y = Trim(ds.Tables(0).Rows(iRow)("employee_lastname").ToString())
                    cboUsername.Items.Add(x & " " & y)
                Next
                cboUsername.Text = sCEW_userfirstname & " " & sCEW_userlastname
            Else
                ' A failed employee query leaves no way to log in, so the process ends.
                MessageBox.Show("There is something wrong with the Database.  It may not be started properly.  Please check server and try again.", "Application Logon", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Try
                    Cursor.Current = Cursors.WaitCursor
                    End
                Catch ex As Exception
                    Application.Exit()
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If

        Catch ex5 As Exception
            'don't need error because the form is closing - so why annoy user with it.
        End Try
    End Sub

    Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Enter
        'SelectAll text in textbox - when you enter the textbox inside this form.
        txtPassword.SelectAll()
    End Sub


    ''' <summary>
    ''' Selecting all on entry and on mouse down lets a retyped password replace the old text
    ''' instead of adding to it.
    ''' </summary>
    Private Sub txtPassWord_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPassword.MouseDown
        'the first click in the textbox highlights the entire text
        txtPassword.SelectAll()
    End Sub
    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
    End Sub

    ''' <summary>
    ''' Runs after the field has lost focus and validated. The pattern needs at least one non-@
    ''' character, an @, then at least one more character, anywhere in the text: "a@b" passes, "a@"
    ''' fails. A failure shows the ErrorProvider message and puts focus back in the field; a success
    ''' clears the message.
    ''' </summary>
    Private Sub txtEmailRegister_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmailRegister.Validated
        Try
            If Regex.IsMatch(txtEmailRegister.Text, "(?<user>[^@]+)@(?<host>.+)") Then
                ErrorProvider1.SetError(txtEmailRegister, "")
            Else
                ErrorProvider1.SetError(txtEmailRegister, "Valid Email Address is Required.  Please type in email address and click 'Ok' button.")
                'valid email address is required
                txtEmailRegister.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends the demo registration details typed on this form as a Chilkat email, using the SMTP
    ''' settings from the zOptions row with user_id 1. It returns early with a warning when that row
    ''' is missing or the host, username or password is empty. Send failures and exceptions are not
    ''' reported to the user.
    ''' </summary>
    Private Sub SendDemoEmail()
        Dim mailman As Chilkat.MailMan
        Dim email As Chilkat.Email

        Dim ds As DataSet

        '<[SMTP Details]
        Dim host As String
        Dim username As String
        Dim password As String

        mailman = New Chilkat.MailMan()
        email = New Chilkat.Email()

        Try
            Dim success As Boolean
            Dim x As Integer
            'secure = 1: the outgoing email server uses LOGIN authentication
            Dim secure As Integer
            Dim strFromAddress As String
            Dim strFromName As String
            Dim sql_email As String

            sql_email = "SELECT t1.email_POP, t1.email_SMTP, t1.email_Secure, t1.email_Username, t1.email_Password " & _
                "FROM zOptions t1 " & _
                "WHERE (t1.user_id = 1)"

            success = globalClass.GetDataIntoDataSet(sql_email, "tbzOptions", ds, True)
            secure = 0
            If success Then
                If ds.Tables(0).Rows.Count > 0 Then
                    host = Trim(ds.Tables(0).Rows(0)("email_SMTP").ToString())
                    username = Trim(ds.Tables(0).Rows(0)("email_Username").ToString())
                    password = Trim(ds.Tables(0).Rows(0)("email_Password").ToString())
                    ' CInt throws on a NULL or non-numeric email_Secure; the outer Catch then ends
                    ' the method silently.
                    secure = CInt(Trim(CStr(ds.Tables(0).Rows(0)("email_Secure"))))
                    If Len(host) = 0 Or Len(username) = 0 Or Len(password) = 0 Then
                        success = False
                    End If
                Else
                    success = False
                End If
            End If

            If Not success Then
                Dim nResult As DialogResult = MessageBox.Show("Could not retrieve email account information.  Please contact your administrator.", "Email Quote: Account Information Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' The component is unlocked before the mailman is configured; the result of the call
            ' is not checked.
            mailman.UnlockComponent("PELNELIO.CB1072018_VgmVFnmiuOzg")

            '   SMTP server that requires user login/password authorization
            mailman.SmtpHost = host
            mailman.SmtpUsername = username
            mailman.SmtpPassword = password

            '----------------------
            '  Who is the email from?
            '----------------------
            '    The "FromAddress" is whatever the user has typed as their email address;
            '    if the FromName is empty, the FromAddress is used as the name
            strFromAddress = Trim(txtEmailRegister.Text.ToString())
            strFromName = Trim(txtNameRegister.Text.ToString())
            Dim strReplyTo As String = strFromAddress
            email.FromAddress = strFromAddress
            If Len(strFromName) = 0 Then
                email.FromName = strFromAddress
            Else
                email.FromName = strFromName
            End If

            x = 0
            ' The recipients are fixed; the reply-to is the address the user typed, so replies go
            ' back to them.
            email.AddTo("Alex Doe", "alex.doe@mail.example")
            email.AddCC("Jordan Roe", "jroe@mail.example")
            email.ReplyTo = strFromAddress

            '-----------------------
            '  Subject and Body
            '-----------------------
            email.Subject = "DEMO MODE: SING inquiry"
            email.Body = "Demo Mode user email: " & txtEmailRegister.Text.ToString() & vbCrLf & "---------------------" & vbCrLf & "Name: " & txtNameRegister.Text.ToString() & vbCrLf & "---------------------" & vbCrLf & "Phone Number: " & txtPhoneRegister.Text.ToString()

            'SmtpAuthMethod:  Default value is "LOGIN".  
            'An ISP may optionally require the "PLAIN" or "NTLM" methods.
            If secure = 1 Then
                mailman.SmtpAuthMethod = "LOGIN"
            End If

            Try
                mailman.ClearBadEmailAddresses()
            Catch exClear As Exception
            End Try
            ' Uses a 10-second connect timeout. The SMTP connection is verified first and the
            ' email is sent only when that succeeds; the send result is not used.
            mailman.ConnectTimeout = 10
            success = mailman.VerifySmtpConnection()
            If (success) Then
                success = mailman.SendEmail(email)
            End If

            Return

        Catch ex As Exception
            ' ignore
        Finally
            If Not email Is Nothing Then
                email = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Does its work only while bACTIVATED is False. It checks the path in use (offline when
    ''' gCHECK_ONLINE is False, otherwise network) for a single quote. If one is found, it shows a
    ''' closable white status window asking for the database to be moved. A path without a quote
    ''' shows nothing.
    ''' </summary>
    Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If bACTIVATED = False Then
                Dim frmSTAT As frmStatus

                If globalClass.gCHECK_ONLINE = False Then
                    ' InStr returns the 1-based position, or 0 when there is no quote, so Case Is
                    ' > 0 means the path contains one.
                    Select Case InStr(sOfflinePath, "'", CompareMethod.Text)
                        Case Is > 0
                            frmSTAT = New frmStatus
                            frmSTAT.Size = New Size(632, 127)
                            frmSTAT.BackColor = Color.White
                            frmSTAT.cmdClose.Visible = True
                            frmSTAT.ShowMessage("Note:  The 'Offline' folder path where your database resides cannot have a single quote within the folder name." & vbCrLf & vbCrLf & sOfflinePath.ToString() & vbCrLf & vbCrLf & "Please change the database location under the [Admin/Settings, Database tab] or contact Support.", True)
                            frmSTAT.Cursor = Cursors.Default
                            frmSTAT.BringToFront()
                    End Select
                Else
                    Select Case InStr(sNetworkPath, "'", CompareMethod.Text)
                        Case Is > 0
                            frmSTAT = New frmStatus
                            frmSTAT.Size = New Size(632, 127)
                            frmSTAT.BackColor = Color.White
                            frmSTAT.cmdClose.Visible = True
                            frmSTAT.ShowMessage("Note:  The 'Online' folder path where your database resides cannot have a single quote within the folder name." & vbCrLf & vbCrLf & sNetworkPath.ToString() & vbCrLf & vbCrLf & "Please change the database location under the [Admin/Settings, Database tab] or contact Support.", True)
                            frmSTAT.Cursor = Cursors.Default
                            frmSTAT.BringToFront()
                    End Select
                End If

                ' frmSTAT is assigned only when a quote was found; this check covers the case
                ' where it stays Nothing.
                If Not frmSTAT Is Nothing Then
                    ' Release the reference to the class instance.
                    frmSTAT = Nothing
                End If
                Me.Cursor = Cursors.Default
                ' Set last, so later activations skip the check until Button1_Click clears the
                ' flag.
                bACTIVATED = True
            End If
        Catch ex As Exception
            'IGNORE - nothing wrong
        Finally
        End Try
    End Sub

End Class
