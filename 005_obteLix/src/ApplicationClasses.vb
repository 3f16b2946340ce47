' Runs an eBay integration module, either on its own through Main or inside the host program
' through StartInProgram, around one shared TApp reached through IT. Startup opens the optional
' log named in the configuration and builds the database connection from globalClass.gCONN. It
' then loads the pool's environment, the last user and the last site from the stored settings, and
' shows the startup wizard when none exist. StartInProgram then creates the status window and its
' listener, opens the user's session and hands it to a scheduler that runs nine send/receive
' tasks, each calling synchronizer jobs. CloseEnvironments removes those tasks and closes the log;
' the file also holds dialog helpers, SOAP text serialization and a table of which order columns
' each order status shows.
Option Strict On

#Region " Imports "
Imports System.Threading
Imports eBay.SDK.Integration
Imports eBay.SDK.API
Imports eBay.SDK.Model
Imports eBay.SDK
#End Region

''' <summary>
''' The values are separate bits, so options combine with Or: Ebay Or ItemImport gives 5, and
''' (options And ItemImport) &lt;&gt; 0 tests for one of them.
''' </summary>
<Flags()> _
Public Enum ProgramOption
    None = 0
    Ebay = 1
    CategoryImport = 2
    ItemImport = 4
    UserManualRun = 8
End Enum

Public Enum SyncType
    Categories
    Sales
End Enum


''' <summary>
''' Holds the module's shared state (environment, user, site, database connection, status listener,
''' scheduler and log), reached through the single instance IT.
''' </summary>
Public Class TApp
#Region " Kernel32 & User32 functionality "

    Private Declare Auto Function FindWindow Lib "User32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function SetForegroundWindow Lib "User32" (ByVal hWnd As IntPtr) As Boolean
    ' Win95/98/NT
    Private Declare Auto Function GetVersion Lib "Kernel32" () As Integer

#End Region

#Region " Constants "
    ''' <summary>
    ''' Title of every message box that the dialog helpers below show.
    ''' </summary>
    Public Shared ReadOnly PRODUCT_NAME As String = "SING with eBay"
    ''' <summary>
    ''' ShowHelp fills {0} with the application folder, giving the path of a compiled help file
    ''' beside the program and a topic inside it.
    ''' </summary>
    Private Const RUN_HELP_FMT As String = "mk:@MSITStore:{0}\SDKReference.chm::/Samples/IntegrationTool/Welcome.htm"
    Private Const SPLASH_DELAY As Integer = 3000

    ''' <summary>
    ''' Each task name is both the label the scheduler's task gets and the key ClearState uses to
    ''' find that task again.
    ''' </summary>
    Public Shared ReadOnly TaskUpdateUserDetails As String = "Send/Receive User Details"
    Public Shared ReadOnly TaskGetCategories As String = "Send/Receive Categories"
    Public Shared ReadOnly TaskListItems As String = "Send/Receive List/Relist"
    Public Shared ReadOnly TaskUpdatePrices As String = "Send/Receive Prices"
    Public Shared ReadOnly TaskUpdateSales As String = "Send/Receive Sales"
    Public Shared ReadOnly TaskGetFeedback As String = "Send/Receive Get Feedback"
    Public Shared ReadOnly TaskLeaveFeedback As String = "Send/Receive Leave Feedback"
    Public Shared ReadOnly TaskAddOrders As String = "Send/Receive Add Orders"
    Public Shared ReadOnly TaskUpdateOrders As String = "Send/Receive Orders"

    ''' <summary>
    ''' Settings key for the last site chosen; LoadConfiguration reads it per pool and per user.
    ''' </summary>
    Public Shared ReadOnly LAST_SITE_ID As String = "Last Site"
#End Region

#Region " Local types "
    Private Delegate Sub NoArgDelegate()
#End Region

#Region " Private members "
    ''' <summary>
    ''' Created on first use of IT and kept for the rest of the process.
    ''' </summary>
    Private Shared mAppInst As TApp = Nothing
    Private Shared mInstMutex As Mutex
    ''' <summary>
    ''' Stays Nothing until InitializeTasks runs, so IsInitialized tells whether the tasks have been
    ''' set up.
    ''' </summary>
    Private mTaskInfo As TaskInfoNode() = Nothing
    Private mScheduler As TScheduler = Nothing
    ''' <summary>
    ''' The connection built by InitDataStore; DataStore and AppSettings wrap it in a new object on
    ''' every access.
    ''' </summary>
    Private mDS As Advantage.Data.Provider.AdsConnection = Nothing
    Private mEnv As IEnvironment = Nothing
    Private mAppUser As IAppUser = Nothing
    ''' <summary>
    ''' Overwritten by LoadConfiguration with the stored site; the category and feedback tasks read
    ''' it each time they run.
    ''' </summary>
    Private mSiteId As eBay.SDK.Model.SiteIdEnum = eBay.SDK.Model.SiteIdEnum.eBayUS
    ''' <summary>
    ''' Created by StartInProgram; before that, ShowStatusForm only swallows the error of showing a
    ''' missing form.
    ''' </summary>
    Private statusForm As frmStatus
    ''' <summary>
    ''' Built over statusForm by StartInProgram; GetEBaySession attaches it to the session and
    ''' WriteEventLogMessage passes messages to it.
    ''' </summary>
    Private mListenerAgent As StatusListener
    Private mLog As eBay.SDK.ILogFile = Nothing
    Private mAppDir As String
    Private mWinVer As Integer = 0
    Private mIsWin98Serial As Boolean = False
    ''' <summary>
    ''' The sites offered, in this order: US, Motors, UK.
    ''' </summary>
    Private mSupportedSites As ArrayList
    Private mProgCur As Integer = 0
    Private mTaskBusy As Boolean = False
    Public mApiSession As IApiSession
#End Region

#Region " Public accessors "
    Public Property ApiCallSession() As IApiSession
        Get
            Return mApiSession
        End Get
        Set(ByVal Value As IApiSession)
            mApiSession = Value
        End Set
    End Property
    Public ReadOnly Property LogFile() As eBay.SDK.ILogFile
        Get
            Return mLog
        End Get
    End Property

    Public ReadOnly Property SupportedSites() As ArrayList
        Get
            Return mSupportedSites
        End Get
    End Property
#End Region

#Region " Private structures "
    ''' <summary>
    ''' Pairs a task's display name with the job the scheduler runs for it; the name is also how
    ''' ClearState finds the scheduler's task again.
    ''' </summary>
    Private Structure TaskInfoNode
        Public Name As String
        Public Entry As TaskBase.TaskDelegate

        Public Sub New(ByVal name As String, ByVal entry As TaskBase.TaskDelegate)
            Me.Name = name
            Me.Entry = entry
        End Sub
    End Structure
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Reads the OS version, fills the supported sites and works out the application folder; no
    ''' database or log work happens here, which is left to InitializeEnvironment.
    ''' </summary>
    Public Sub New()
        Try
            mWinVer = GetVersion()
        Catch ex As Exception
            ' No Kernel32 (Mono on Linux): not Win9x, so mWinVer stays 0.
        End Try
        ' mWinVer widens to Long with its sign, so the mask tests its top bit: a negative version
        ' such as -1 gives True, and the 0 left by the catch above gives False.
        mIsWin98Serial = (mWinVer And &H80000000L) <> 0
        mSupportedSites = New ArrayList
        mSupportedSites.Add(eBay.SDK.Model.SiteIdEnum.eBayUS)
        mSupportedSites.Add(eBay.SDK.Model.SiteIdEnum.eBayMotors)
        mSupportedSites.Add(eBay.SDK.Model.SiteIdEnum.eBayUK)
        ' The application folder is the assembly path up to, but not including, the last
        ' directory separator, e.g. "C:\App\x.exe" gives "C:\App".
        mAppDir = System.Reflection.Assembly.GetExecutingAssembly.Location. _
                Substring(0, System.Reflection.Assembly.GetExecutingAssembly.Location.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' True only after InitializeTasks has built the task table; InitializeEnvironment returns at
    ''' once in that case.
    ''' </summary>
    Public ReadOnly Property IsInitialized() As Boolean
        Get
            Return (Not (mTaskInfo Is Nothing))
        End Get
    End Property
    ''' <summary>
    ''' The connection string is only assigned here; nothing in this method opens the connection. A
    ''' missing or empty string, or any error, leaves mDS unset, which the check at the end turns
    ''' into an error dialog and an exception.
    ''' </summary>
    Private Sub InitDataStore()
        Try
            Dim conStr As String = globalClass.gCONN

            If (conStr Is Nothing) OrElse (conStr = "") Then
                Throw New eBay.SDK.SdkException("")
            Else
                Dim tmpDs As New Advantage.Data.Provider.AdsConnection
                tmpDs.ConnectionString = conStr
                mDS = tmpDs
            End If
        Catch exp As System.Exception
            ' Only exceptions with a non-empty message are shown here; the check below still
            ' reports the missing connection either way.
            If (exp.Message <> "") Then
                ShowError("Database error - " & exp.Message & vbCrLf & "Please try again or contact Support.")
            End If
        End Try

        'Check if the datastore is operational
        If mDS Is Nothing Then
            ShowError("Problem connecting to database for eBay module." & vbCrLf & vbCrLf & "Please try again or contact Support.")
            ' InitializeEnvironment catches this, so startup carries on to LoadConfiguration
            ' without a connection.
            Throw New eBay.SDK.SdkException("")
        End If
    End Sub


    ''' <summary>
    ''' Any error, such as statusForm not yet having been created by StartInProgram, is ignored.
    ''' </summary>
    Public Sub ShowStatusForm()
        Try
            statusForm.Show()
            statusForm.BringToFront()
        Catch
            'do nothing
        End Try
    End Sub

    Public Sub ShowHelp()
        Try
            Dim arg As String
            ' With mAppDir "C:\App", the argument points at SDKReference.chm in that folder and at
            ' the welcome topic inside it.
            arg = String.Format(RUN_HELP_FMT, mAppDir)
            System.Diagnostics.Process.Start("hh.exe", arg)
        Catch exp As System.Exception
            ShowError(exp.Message)
        End Try
    End Sub

    Public Property DataStore() As IDataStore
        Get
            ' The SDK's store over the program's database connection; it keeps only the kind of
            ' the connection and its connection string.
            Return New eBay.SDK.Integration.DataStore(mDS)
        End Get

        Set(ByVal Value As IDataStore)
            ' The value is kept only as the connection itself, through a cast via Object; an
            ' object that is not such a connection makes the cast throw.
            mDS = CType(CObj(Value), Advantage.Data.Provider.AdsConnection)
        End Set
    End Property

    Public ReadOnly Property AppSettings() As IAppSettings
        Get
            ' The SDK's settings, kept in the data store's database.
            Return New AppSettingsImpl(New eBay.SDK.Integration.DataStore(mDS).DbHelper)
        End Get
    End Property

    Public Property Environment() As IEnvironment
        Get
            Return mEnv
        End Get
        Set(ByVal Value As IEnvironment)
            mEnv = Value
        End Set
    End Property
    Public Property AppUser() As IAppUser
        Get
            Return mAppUser
        End Get
        Set(ByVal Value As IAppUser)
            mAppUser = Value
        End Set
    End Property
    Public Property SiteId() As eBay.SDK.Model.SiteIdEnum
        Get
            Return mSiteId
        End Get
        Set(ByVal Value As eBay.SDK.Model.SiteIdEnum)
            mSiteId = Value
        End Set
    End Property

    ''' <summary>
    ''' Needs Environment to be set first, which LoadConfiguration does; before that mEnv is
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property UserManager() As IUserManager
        Get
            Return mEnv.UserManager
        End Get
    End Property
    Public Property Scheduler() As TScheduler
        Get
            Return mScheduler
        End Get
        Set(ByVal Value As TScheduler)
            mScheduler = Value
        End Set
    End Property
#End Region

#Region " Methods "
#Region " Misc "
#Region " Task events "
    Private Sub TaskStatusChanged(ByVal sender As Object, ByVal e As TaskEventArgs)
    End Sub

    ''' <summary>
    ''' Reports a failed task through the status listener, e.g. "[Task error]Send/Receive Sales: "
    ''' followed by the task's last error.
    ''' </summary>
    Private Sub TaskLastError(ByVal sender As Object, ByVal e As TaskEventArgs)
        Dim msg As String = String.Format("[Task error]{0}: {1}", e.Task.Name, e.Task.LastError)
        WriteEventLogMessage(msg, 0)
    End Sub
#End Region

#Region " Send/receive tasks "
    ''' <summary>
    ''' The task table: each send/receive task with the synchronizer's job that it runs. The
    ''' scheduler gets an enabled task of each for the session ses, whose events report the
    ''' tasks' state and errors, and runs them.
    ''' </summary>
    Private Sub InitializeTasks(ByVal ses As IEBaySession)
        ' Nine entries, one for each task name constant above.
        mTaskInfo = New TaskInfoNode() { _
            New TaskInfoNode(TaskUpdateUserDetails, AddressOf UpdateUserDetailsTask), _
            New TaskInfoNode(TaskGetCategories, AddressOf GetCategoriesTask), _
            New TaskInfoNode(TaskListItems, AddressOf ListItemsTask), _
            New TaskInfoNode(TaskUpdatePrices, AddressOf UpdatePricesTask), _
            New TaskInfoNode(TaskUpdateSales, AddressOf UpdateSalesTask), _
            New TaskInfoNode(TaskGetFeedback, AddressOf GetFeedbackTask), _
            New TaskInfoNode(TaskLeaveFeedback, AddressOf LeaveFeedbackTask), _
            New TaskInfoNode(TaskAddOrders, AddressOf AddOrdersTask), _
            New TaskInfoNode(TaskUpdateOrders, AddressOf UpdateOrdersTask)}

        mScheduler = New TScheduler
        ' Start and stop share one handler, which has no body.
        AddHandler mScheduler.OnTaskStart, AddressOf TaskStatusChanged
        AddHandler mScheduler.OnTaskStop, AddressOf TaskStatusChanged
        AddHandler mScheduler.OnTaskError, AddressOf TaskLastError

        ' Every task gets the same session ses, which is passed back to its job as refConst; each
        ' is enabled before it is added.
        For Each node As TaskInfoNode In mTaskInfo
            Dim task As New ScheduleTask(node.Name, node.Entry, ses)
            task.Enabled = True
            mScheduler.AddTask(task)
        Next
        ' Run is called only after every task has been added.
        mScheduler.Run()
    End Sub

    ' Each task runs on its own thread with the session (refConst) whose synchronizer does the job.
    Private Sub UpdateUserDetailsTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.UpdateUserDetailsFromEBay()
    End Sub

    ' The category picker reads the site's categories again once they are synchronized.
    Private Sub GetCategoriesTask(ByVal refConst As Object)
        ' The site is read from mSiteId when the task runs, so a site changed through SiteId
        ' applies from the next run on.
        Synchronize(CType(refConst, IEBaySession), mSiteId)
        frmEbay_CategorySelect.ResetCategoriesCache(mSiteId)
    End Sub

    Private Sub ListItemsTask(ByVal refConst As Object)
        ' Listing comes before relisting within one run; an exception from the first call skips
        ' the second.
        CType(refConst, IEBaySession).EBaySynchronizer.ListItemsToEBay()
        CType(refConst, IEBaySession).EBaySynchronizer.RelistItemsToEBay()
    End Sub

    Private Sub UpdatePricesTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.UpdatePricesFromEBay()
    End Sub

    Private Sub UpdateSalesTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.UpdateSalesFromEBay()
    End Sub

    Private Sub GetFeedbackTask(ByVal refConst As Object)
        ' Feedback is fetched only for the site held in mSiteId at the time of the run.
        CType(refConst, IEBaySession).EBaySynchronizer.GetFeedbacksFromEBay(mSiteId)
    End Sub

    Private Sub LeaveFeedbackTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.LeaveFeedbacksToEBay()
    End Sub

    Private Sub AddOrdersTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.AddOrdersToEBay()
    End Sub

    Private Sub UpdateOrdersTask(ByVal refConst As Object)
        CType(refConst, IEBaySession).EBaySynchronizer.UpdateOrdersFromEBay()
    End Sub
#End Region

#Region " Log file "
    ''' <summary>
    ''' When the file cannot be opened, a dialog is shown and Nothing is returned; mLog is then
    ''' Nothing, which CloseEnvironments checks before closing.
    ''' </summary>
    Private Shared Function OpenLogFile(ByVal logFileName As String) As eBay.SDK.ILogFile
        Dim retValue As eBay.SDK.ILogFile = Nothing

        Try
            retValue = New eBay.SDK.LogFile
            retValue.Open(logFileName)
        Catch ex As System.Exception
            Dim msg As String = String.Format("Failed to open log file {0}: " & vbCrLf & "{1}", logFileName, ex.Message)
            ShowError(msg)
            retValue = Nothing
        End Try

        Return retValue
    End Function
#End Region


    ''' <summary>
    ''' Goes through AppListener, which exists only after StartInProgram has built it.
    ''' </summary>
    Public Sub WriteEventLogMessage(ByVal msg As String, ByVal action As Integer)
        AppListener.Notify(msg, action)
    End Sub

    ''' <summary>
    ''' Returns at once after InitializeTasks has run; before that, each call opens the log and
    ''' rebuilds the connection again. Every error, including the exception from InitDataStore, is
    ''' swallowed, so the caller learns of a failure only from dialogs already shown.
    ''' </summary>
    Public Sub InitializeEnvironment()
        Try
            If (Me.IsInitialized) Then
                Exit Sub
            End If

            'initialise log file
            Dim logFileName As String = System.Configuration.ConfigurationSettings.AppSettings("EventLog")
            ' No "EventLog" setting, or an empty one, leaves mLog Nothing and logging off.
            If Not ((logFileName Is Nothing) OrElse (logFileName = "")) Then
                Me.mLog = OpenLogFile(logFileName)
            End If

            'initialise application data store
            InitDataStore()

        Catch exp As System.Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Tasks are removed only when a scheduler exists; the Main path builds none, so there only the
    ''' log is closed.
    ''' </summary>
    Public Sub CloseEnvironments()
        'Close modules
        If Me.mScheduler IsNot Nothing Then
            mScheduler.Close()
            ' ClearState walks mTaskInfo and queries mScheduler, both of which InitializeTasks
            ' sets together.
            ClearState()
        End If

        'Close log fie
        If (mLog IsNot Nothing) Then
            mLog.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removes from SchedulerConfig each task the scheduler still knows under a table name; names
    ''' it no longer finds are skipped.
    ''' </summary>
    Public Sub ClearState()
        Dim task As ScheduleTask
        For Each node As TaskInfoNode In mTaskInfo
            task = mScheduler.GetTaskByName(node.Name)
            If task IsNot Nothing Then
                SchedulerConfig.RemoveTask(task)
            End If
        Next
    End Sub
#End Region

#Region " Singleton "
    ''' <summary>
    ''' Created lazily on first access; every shared method in this class goes through this one
    ''' instance.
    ''' </summary>
    Shared ReadOnly Property IT() As TApp
        Get
            If mAppInst Is Nothing Then
                mAppInst = New TApp
            End If
            Return mAppInst
        End Get
    End Property

    Public ReadOnly Property AppListener() As StatusListener
        Get
            Return mListenerAgent
        End Get
    End Property
#End Region

#Region " Log in "

#End Region


#End Region

#Region " Session methods "

    ''' <summary>
    ''' Takes the session for user from the data store, then attaches the status listener and the
    ''' log, so that the session's status and its API calls are reported. mLog is passed even when
    ''' it is Nothing.
    ''' </summary>
    Public Function GetEBaySession(ByVal user As IAppUser) As IEBaySession
        Dim ses As IEBaySession = DataStore.GetEBaySession(user)
        ses.StatusPublisher.AddListener(mListenerAgent)
        ses.ApiCallSession.Log = mLog
        Return ses
    End Function

    '----------------------------------------------------------------------------------------
    'function Synchronize
    'Synchronize categories and attributes for specific site - the synchronization status is reported
    'by the status changed event
    '----------------------------------------------------------------------------------------
    Public Shared Function Synchronize(ByVal ses As IEBaySession, ByVal siteId As eBay.SDK.Model.SiteIdEnum) As Boolean
        Dim catRet As Boolean
        Dim attrRet As Boolean

        ' Both synchronizations always run, categories first. The result is True when either
        ' succeeds: categories False and attributes True gives True, and only both False gives
        ' False.
        catRet = ses.EBaySynchronizer.SynchronizeCategories(siteId, True)
        attrRet = ses.EBaySynchronizer.SynchronizeAttributes(siteId, True)
        If Not (attrRet Or catRet) Then
            Return False
        End If
        Return True
    End Function

    Private Sub SessionStateChanged(ByVal msg As String, ByVal state As Integer)
    End Sub

#End Region

#Region " Application 'globals' "
    Public Sub TurnLoggingOn()
    End Sub
#End Region

#Region " Main entry point "
    ''' <summary>
    ''' Standalone start: sets up the log, connection and settings, then closes everything in
    ''' Finally; it builds no status window, session or scheduler.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Try
            Dim multiInst As String = System.Configuration.ConfigurationSettings.AppSettings("MultiInstance")

            'create global log and db connections
            IT.InitializeEnvironment()

            'load application configuration (create new user/sites if none found)
            If Not LoadConfiguration() Then
                Throw New eBay.SDK.SdkException("Problem loading configuration information [Load Config]")
            End If

            ' The environment is closed in the Finally block, on success and on error alike.
        Catch exp As eBay.SDK.SdkException
            ' Exceptions with an empty message produce no dialog.
            If (exp.Message <> "") Then
                ShowError(exp.Message)
            End If
        Catch ex As System.Exception
            If (ex.Message <> "") Then
                ShowError(ex.Message)
            End If
        Finally
            IT.CloseEnvironments()
        End Try
    End Sub
#End Region

#Region " Start in the program "
    ''' <summary>
    ''' Starts the eBay module inside the running program, as Main does for the module on its
    ''' own: the log and the data store, then the configuration (the startup wizard when there is
    ''' none). The user's session becomes globalClass.EBS, the status window shows its status and
    ''' the scheduler runs its send/receive tasks. Returns False when the module cannot start; once
    ''' it has started, later calls return True at once.
    ''' </summary>
    Public Shared Function StartInProgram() As Boolean
        ' oTAPP is set only at the end of the Try, so a failed start leaves it Nothing and the
        ' next call tries again.
        If globalClass.oTAPP IsNot Nothing Then
            Return True
        End If

        Try
            IT.InitializeEnvironment()

            If Not LoadConfiguration() Then
                Throw New eBay.SDK.SdkException("Problem loading configuration information [Load Config]")
            End If

            ' Order matters: the listener needs the form, GetEBaySession attaches the listener,
            ' and InitializeTasks needs the session.
            IT.statusForm = New frmStatus
            IT.mListenerAgent = New StatusListener(IT.statusForm)
            globalClass.mEBS = IT.GetEBaySession(IT.AppUser)
            IT.InitializeTasks(globalClass.mEBS)
            globalClass.oTAPP = IT
            Return True
        Catch exp As System.Exception
            If (exp.Message <> "") Then
                ShowError(exp.Message)
            End If
        End Try
        Return False
    End Function
#End Region

#Region "Configuration Serialization Methods"

    ''' <summary>
    ''' Reads the whole file into xmlData and returns True only when some text was read. An error
    ''' puts its message in errText and returns False; an empty file also returns False, but with
    ''' errText empty.
    ''' </summary>
    Public Shared Function ReadAppConfig(ByVal filename As String, ByRef xmlData As String, ByRef errText As String) As Boolean
        Dim rdr As System.IO.StreamReader

        errText = ""
        xmlData = ""
        Try
            ' With byte order mark detection on, a file that has a mark is read in the encoding
            ' the mark names; ASCII applies only to files without one.
            rdr = New System.IO.StreamReader(filename, System.Text.Encoding.ASCII, True)
            xmlData = rdr.ReadToEnd
            rdr.Close()
        Catch ex1 As Exception
            errText = ex1.Message
            xmlData = ""
        End Try
        Return Not (xmlData.Length = 0)
    End Function

    Public Shared Function ShowYesNoCancelDialog(ByVal msg As String) As System.Windows.Forms.DialogResult
        Return MessageBox.Show(msg, PRODUCT_NAME, _
                               MessageBoxButtons.YesNoCancel, _
                               MessageBoxIcon.Question)
    End Function

    Public Shared Function ShowYesNoDialog(ByVal msg As String) As System.Windows.Forms.DialogResult
        Return MessageBox.Show(msg, PRODUCT_NAME, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question)
    End Function

    ''' <summary>
    ''' Button2 makes No the default, so pressing Enter answers No.
    ''' </summary>
    Public Shared Function ShowYesNoDialogDefaultNo(ByVal msg As String) As System.Windows.Forms.DialogResult
        Return MessageBox.Show(msg, PRODUCT_NAME, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2)
    End Function

    Public Shared Sub ShowError(ByVal msg As String)
        MessageBox.Show(msg, PRODUCT_NAME, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
    End Sub

    Public Shared Sub ShowInfo(ByVal msg As String)
        MessageBox.Show(msg, PRODUCT_NAME, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Writes obj in SOAP form to memory, rewinds and reads the bytes back as text;
    ''' DeSerializeFromXml reverses this. obj's type must be serializable, or Serialize throws.
    ''' </summary>
    Friend Shared Function SerializeToXml(ByVal obj As Object) As String
        Dim formatter As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        Dim ms As New System.IO.MemoryStream
        formatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        formatter.Serialize(ms, obj)
        ' Without the rewind, the reader would start at the end of the stream and return nothing.
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        Dim rdr As New System.IO.StreamReader(ms)
        Return rdr.ReadToEnd()
    End Function

    ''' <summary>
    ''' Expects text produced by SerializeToXml and returns the rebuilt object as Object, for the
    ''' caller to cast.
    ''' </summary>
    Friend Shared Function DeSerializeFromXml(ByVal xmlText As String) As Object
        Dim buffer As Byte()
        Dim formatter As System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        Dim ms As New System.IO.MemoryStream
        ' The text is turned into UTF-8 bytes, so every character is kept as written.
        buffer = System.Text.Encoding.UTF8.GetBytes(xmlText)
        ms.Write(buffer, 0, buffer.Length)
        ' Rewinds so that Deserialize reads from the first byte written.
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        formatter = New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        Return formatter.Deserialize(ms)
    End Function

    Public Shared Function GetResourceText(ByVal name As String) As String
        Dim rdr As System.IO.StreamReader
        ' The resource is looked up by its full name, e.g. "Resources.x.xml" for name "x.xml"; an
        ' unknown name gives a Nothing stream, and the StreamReader constructor then throws.
        Dim strm As System.IO.Stream = GetType(TApp).Assembly.GetManifestResourceStream("Resources." & name)
        rdr = New System.IO.StreamReader(strm)
        Try
            Return rdr.ReadToEnd()
        Finally
            rdr.Close()
        End Try
    End Function

#End Region

#Region " Configuration "

    ''' <summary>
    ''' An environment with no application id counts as not configured, which sends
    ''' LoadConfiguration to the startup wizard.
    ''' </summary>
    Private Shared Function IsEnvironmentEmpty(ByVal env As IEnvironment) As Boolean
        Return "" = env.Application
    End Function

    ''' <summary>
    ''' Fills env, user and siteId from the stored settings. Returns False when the wizard is
    ''' cancelled or an error is logged.
    ''' </summary>
    Private Shared Function LoadConfiguration(ByRef env As IEnvironment, ByRef user As IAppUser, ByRef siteId As eBay.SDK.Model.SiteIdEnum) As Boolean
        Dim retValue As Boolean = False
        Dim lastUserId As Integer
        Dim poolId As Integer
        Dim lastSite As Integer
        Dim users As IAppUserCollection

        Try
            ' The outputs are reset first, so an early failure leaves them Nothing and the US
            ' site.
            env = Nothing
            user = Nothing
            siteId = eBay.SDK.Model.SiteIdEnum.eBayUS
            poolId = 0
            ' The pool id chooses which stored environment is loaded.
            IT.AppSettings.GetInt("Pool", poolId, -1, -1, eBay.SDK.Model.SiteIdEnum.Unknown)
            env = IT.DataStore.LoadEnvironment(poolId)
            If env Is Nothing OrElse IsEnvironmentEmpty(env) Then
                Dim wizard As New frmEbay_StartupWizard
                ' After the wizard is accepted, the whole load starts again; while the environment
                ' is still empty the wizard keeps appearing, and Cancel ends with False.
                If wizard.ShowDialog() = DialogResult.OK Then
                    Return LoadConfiguration(env, user, siteId)
                End If
                Return False
            End If

            lastUserId = 0
            IT.AppSettings.GetInt("Last User", lastUserId, poolId, -1, eBay.SDK.Model.SiteIdEnum.Unknown)
            ' The stored last user is tried first; if it does not load, the first of all users is
            ' taken and saved as the new last user.
            user = env.UserManager.LoadUser(lastUserId)
            If user Is Nothing Then
                users = env.UserManager.LoadUsers()
                If users.Count = 0 Then
                    Dim wizard As New frmEbay_StartupWizard
                    If wizard.ShowDialog() = DialogResult.OK Then
                        Return LoadConfiguration(env, user, siteId)
                    End If
                    Return False
                End If
                user = users(0)
                IT.AppSettings.SetString("Last User", user.AppUserId.ToString(), poolId, -1, eBay.SDK.Model.SiteIdEnum.Unknown)
            End If

            lastSite = 0
            IT.AppSettings.GetInt(LAST_SITE_ID, lastSite, poolId, user.AppUserId, eBay.SDK.Model.SiteIdEnum.Unknown)
            ' The stored number is cast straight to the site enum.
            siteId = CType(lastSite, eBay.SDK.Model.SiteIdEnum)
            retValue = True
        Catch ex As System.Exception
            ' Any error is logged, and the method returns False with whatever outputs had been set
            ' before it.
            globalClass.LogError("Problem saving eBay configuration data - " & ex.Message.ToString())
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Copies the loaded environment, user and site onto IT only when loading succeeds, so a
    ''' failure leaves the earlier values in place.
    ''' </summary>
    Public Shared Function LoadConfiguration() As Boolean
        Dim user As IAppUser = Nothing
        Dim retValue As Boolean
        Dim env As IEnvironment = Nothing
        ' Nothing here is the enum's zero value.
        Dim site As eBay.SDK.Model.SiteIdEnum = Nothing
        retValue = LoadConfiguration(env, user, site)
        If retValue Then
            IT.Environment = env
            IT.AppUser = user
            IT.SiteId = site
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Builds a one-off API session from the environment's application, developer and certificate
    ''' values, the token and the server URL, and asks for the token's user. A failed call shows an
    ''' error and returns Nothing, so Nothing means the token did not verify.
    ''' </summary>
    Public Shared Function VerifyToken(ByVal env As IEnvironment, ByVal token As eBay.SDK.Model.IApiToken) As eBay.SDK.Model.User.IUser
        Dim apiSes As New eBay.SDK.API.ApiSession
        apiSes.Application = env.Application
        apiSes.Developer = env.Developer
        apiSes.Certificate = env.Certificate
        apiSes.Token = token
        apiSes.Url = env.ApiServerUrl
        Dim usr As eBay.SDK.Model.User.IUser = Nothing
        Try
            Dim apiCall As eBay.SDK.API.IGetUserCall = New eBay.SDK.API.GetUserCall(apiSes)
            usr = apiCall.GetUser()
        Catch ex As System.Exception
            ShowError("Failed to verify API token: " & ex.Message)
        End Try
        Return usr
    End Function

#End Region

End Class

#Region "Order Dataset Builder"

''' <summary>
''' Keeps the name and type of each order column, and which columns each order status shows; the
''' shared constructor fills both tables before the class is first used.
''' </summary>
Public Class OrderDataSetBuilder

    Private mDataSet As DataSet

    Public ReadOnly Property DataSet() As DataSet
        Get
            Return mDataSet
        End Get
    End Property

    ''' <summary>
    ''' These strings are both the column names and the keys that FindColInfo matches.
    ''' </summary>
    Public Const TYPE As String = "Type"
    Public Const ID As String = "ID"
    Public Const ORDER_ID As String = "OrderId"
    Public Const ORDER_TIME As String = "OrderTime"
    Public Const BUYER As String = "Buyer"
    Public Const NUM_OF_SALES As String = "Sales#"
    Public Const AMOUNT_SAVED As String = "Amount Saved"
    Public Const SUB_TOTAL As String = "SubTotal"
    Public Const SHIPPING_COST As String = "Shipping Cost"
    Public Const TOTAL As String = "Total"
    Public Const [ERROR] As String = "Error"
    Public Const CURRENCY As String = "Currency"
    Public Const AMOUNT_PAID As String = "Amount Paid"
    Public Const ADJUSTMENT_AMOUNT As String = "Adjustment Amount"

    Private Class ColumnInfo
        Public Name As String
        Public type As System.Type

        Public Sub New(ByVal name As String, ByVal t As System.Type)
            Me.Name = name
            type = t
        End Sub
    End Class


    ''' <summary>
    ''' One entry per column name with its data type: amounts are Decimal, while counts, ids and
    ''' Currency are Int32.
    ''' </summary>
    Private Shared mAllSchemas As ColumnInfo()

    ' Status to column names map
    Private Shared mNameStatusMap As Hashtable

    Private Shared Sub InitColumnTypes()
        ' Fourteen columns; FindColInfo returns Nothing for any name not in this list.
        mAllSchemas = New ColumnInfo() {New ColumnInfo(OrderDataSetBuilder.TYPE, System.Type.GetType("System.Int32")), _
                    New ColumnInfo(OrderDataSetBuilder.ID, System.Type.GetType("System.Int32")), _
                    New ColumnInfo(OrderDataSetBuilder.ORDER_ID, System.Type.GetType("System.String")), _
                    New ColumnInfo(OrderDataSetBuilder.ORDER_TIME, System.Type.GetType("System.DateTime")), _
                    New ColumnInfo(OrderDataSetBuilder.BUYER, System.Type.GetType("System.String")), _
                    New ColumnInfo(OrderDataSetBuilder.NUM_OF_SALES, System.Type.GetType("System.Int32")), _
                    New ColumnInfo(OrderDataSetBuilder.AMOUNT_SAVED, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.ADJUSTMENT_AMOUNT, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.AMOUNT_PAID, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.SHIPPING_COST, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.TOTAL, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.SUB_TOTAL, System.Type.GetType("System.Decimal")), _
                    New ColumnInfo(OrderDataSetBuilder.ERROR, System.Type.GetType("System.String")), _
                    New ColumnInfo(OrderDataSetBuilder.CURRENCY, System.Type.GetType("System.Int32"))}

        ' Keys are order statuses, and values are arrays of column names in the order listed.
        ' Hashtable.Add throws on a duplicate key, so each status can be added only once.
        mNameStatusMap = New Hashtable
        Dim colNames As String()
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.ErrorSale, _
                           New String() {OrderDataSetBuilder.TYPE, _
                                         OrderDataSetBuilder.ID, _
                                         OrderDataSetBuilder.BUYER, _
                                         OrderDataSetBuilder.NUM_OF_SALES, _
                                         OrderDataSetBuilder.TOTAL, _
                                         OrderDataSetBuilder.ERROR, _
                                         OrderDataSetBuilder.CURRENCY})

        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.NewSale, _
                          New String() {OrderDataSetBuilder.TYPE, _
                                        OrderDataSetBuilder.ID, _
                                        OrderDataSetBuilder.BUYER, _
                                        OrderDataSetBuilder.ORDER_ID, _
                                        OrderDataSetBuilder.ORDER_TIME, _
                                        OrderDataSetBuilder.TOTAL, _
                                        OrderDataSetBuilder.ADJUSTMENT_AMOUNT, _
                                        OrderDataSetBuilder.CURRENCY})


        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.PartiallyPaid, _
                       New String() {OrderDataSetBuilder.TYPE, _
                                            OrderDataSetBuilder.ID, _
                                            OrderDataSetBuilder.BUYER, _
                                            OrderDataSetBuilder.ORDER_ID, _
                                            OrderDataSetBuilder.ORDER_TIME, _
                                            OrderDataSetBuilder.TOTAL, _
                                            OrderDataSetBuilder.AMOUNT_PAID, _
                                            OrderDataSetBuilder.CURRENCY})

        colNames = New String() {OrderDataSetBuilder.TYPE, _
                                      OrderDataSetBuilder.ID, _
                                      OrderDataSetBuilder.BUYER, _
                                      OrderDataSetBuilder.ORDER_ID, _
                                      OrderDataSetBuilder.ORDER_TIME, _
                                      OrderDataSetBuilder.TOTAL, _
                                      OrderDataSetBuilder.SUB_TOTAL, _
                                      OrderDataSetBuilder.SHIPPING_COST, _
                                      OrderDataSetBuilder.CURRENCY}
        ' These four statuses share one array instance, so changing an element through one status
        ' changes it for the others too.
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.OutstandingSale, colNames)
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.InProcess, colNames)
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.ExpiredOrder, colNames)
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.Sold, colNames)

        colNames = New String() {OrderDataSetBuilder.TYPE, _
                                      OrderDataSetBuilder.ID, _
                                      OrderDataSetBuilder.BUYER, _
                                      OrderDataSetBuilder.ORDER_ID, _
                                      OrderDataSetBuilder.ORDER_TIME, _
                                      OrderDataSetBuilder.TOTAL, _
                                      OrderDataSetBuilder.CURRENCY}
        ' The cancelled and paid-and-shipped statuses share this array in the same way.
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.CancelledSale, colNames)
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.PaidAndShipped, colNames)

        ' Backordered rows show the sales count, amount saved and shipping cost in place of the
        ' order id and time.
        mNameStatusMap.Add(eBay.SDK.Model.Sale.OrderStatusEnum.BackorderedSale, _
                           New String() {OrderDataSetBuilder.TYPE, _
                                         OrderDataSetBuilder.ID, _
                                         OrderDataSetBuilder.BUYER, _
                                         OrderDataSetBuilder.NUM_OF_SALES, _
                                         OrderDataSetBuilder.AMOUNT_SAVED, _
                                         OrderDataSetBuilder.SHIPPING_COST, _
                                         OrderDataSetBuilder.TOTAL, _
                                         OrderDataSetBuilder.CURRENCY})
    End Sub

    ' Find column info by its name, if any.
    Private Shared Function FindColInfo(ByVal name As String) As ColumnInfo
        ' Searches in order, takes the first match and returns Nothing when no column has the
        ' name.
        Dim colInfo As ColumnInfo = Nothing

        For Each ci As ColumnInfo In mAllSchemas
            If ci.Name = name Then
                colInfo = ci
                Exit For
            End If
        Next

        Return colInfo
    End Function

    ''' <summary>
    ''' Runs once, before the first use of the class, so both tables are ready for any shared
    ''' member.
    ''' </summary>
    Shared Sub New()
        InitColumnTypes()
    End Sub
End Class

#End Region ' Order Dataset Builder
