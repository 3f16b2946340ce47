' Holds the program's shared state and its data plumbing: connection settings, preferences, cached
' DataSets and per-session values sit in Shared fields and properties that any form reads and
' writes. SetConnection builds gCONN from gCHECK_ONLINE, gCONN_SERVER_TYPE and the data paths, and
' each query helper opens its own connection from whatever gCONN holds at that moment, so the mode
' must be set before data is read. Offline work runs through GetOfflineDataSet, the XML save and
' load pair, and UpdateOnlineDataSet, which pushes edited rows back to the server. zOptions status
' rows let a backup warn other users. Main shows the splash form and runs a message loop.
Option Strict Off
Imports System.IO
Imports System.Data.OleDb
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports Advantage.Data.Provider
Imports eBay.SDK.Integration
Imports eBay.SDK.Model

Partial Public Class globalClass
    ''' <summary>
    ''' Cached customer list that LoadGlobalCustomers fills under the table name tbClientInfo; each
    ''' fill appends to any rows already in that table.
    ''' </summary>
    Public Shared DATA_GLOBAL_CUST As New DataSet
    ''' <summary>
    ''' Cached inventory list that LoadGlobalInventory fills under tbInventory, using the
    ''' active-state and status filters it works out; like the customer cache, fills append.
    ''' </summary>
    Public Shared DATA_GLOBAL_INV As New DataSet

    Public Shared oTAPP As TApp
    Public Shared frm_Main As frmMain
    Public Shared bKILL_UPDATE_DB As Boolean = False
    Public Shared gDBPwd As String = "<DB_PASSWORD>"
    Public Shared gAPPTITLE As String = "SING, Sales Productivity Software"
    Public Shared gAPPVERSION As String = "3.88.5"
    'Semi-Persistent variables stored in torderex.ini
    Public Shared sCompanyName As String = ""
    Public Shared sEmailFrom_Default As String = ""
    Public Shared sEmailAddress_Default As String = "admin@salesproductivity.example"
    ''' <summary>
    ''' Permission flags keyed by column name and rebuilt by SetPermissions. Values may be raw
    ''' database values, Integers or the string "0", depending on which path filled them, so convert
    ''' a value before comparing it.
    ''' </summary>
    Public Shared _PERMISSIONS As New Hashtable
    ''' <summary>
    ''' Starts as Nothing and is replaced by a fresh two-column table on every LoadCustomLabels
    ''' call, so references taken before a reload keep the old table.
    ''' </summary>
    Public Shared _CUST_LABELS As DataTable
    Public Shared _INV_LABELS As New DataTable
    ''' <summary>
    ''' These paths are fixed from the startup folder when the class is first used; SetConnection
    ''' can later overwrite gDATA_PATH or gNETWORK_PATH with the folder it actually connected to.
    ''' </summary>
    Public Shared gINI_FILE As String = Application.StartupPath.ToString() & "\torderex.ini"
    Public Shared gIMAGE_PATH As String = Application.StartupPath.ToString() & "\Temp\Images"
    Public Shared gIMAGE_DEFAULT_PATH As String = Application.StartupPath.ToString() & "\Temp\Images"
    Public Shared gIMAGE_SHARED_PATH As String = Application.StartupPath.ToString() & "\Temp\Images"
    Public Shared gIMAGE_SHARED_PATH_ONLINE As String = Application.StartupPath.ToString() & "\Temp\Images"
    Public Shared gDATA_PATH As String = Application.StartupPath.ToString() & "\Data"
    ''' <summary>
    ''' SetConnection joins this file name to the network or local data folder to form the Data
    ''' Source of gCONN.
    ''' </summary>
    Public Shared gDB_NAME As String = "sing.add"
    Public Shared gNETWORK_PATH As String = Application.StartupPath.ToString() & "\Data"
    Public Shared gNETWORK_MAPPED As String = ""
    Public Shared gOUTLOOK As String = "0"
    Public Shared gOUTLOOK_POP As String = "0"
    Public Shared gOUTLOOK_SMTP As String = "0"
    Public Shared gOUTLOOK_VIEW As String = "1"
    Public Shared gCUSTSCREEN_PREF As String = "2"
    Public Shared gINVSCREEN_PREF As String = "2"
    Public Shared gCUST_SORT As String = "1"
    Public Shared gINV_SORT As String = "1"
    Public Shared gINVSEARCH_QS As String = "1"
    Public Shared gCUSTSEARCH_QS As String = "1"
    Public Shared gFRM_INVSEARCH_MODE As String = ""
    Public Shared gINV_PRICE_DEFAULT As String = "1"
    Public Shared gQUOTE_MASK As String = ""
    Public Shared gQUOTE_MAX_ID As String = ""
    Public Shared gQUOTEPICS_Logo_Height As Integer = 125
    Public Shared gQUOTEPICS_Logo_Width As Integer = 300
    Public Shared gQUOTEPICS_ThumbNail_Height As Integer = 125
    Public Shared gQUOTEPICS_ThumbNail_Width As Integer = 125
    Public Shared gQUOTEPICS_IncludeLargeImages As Integer = 0
    Public Shared gQUOTEPICS_IncludeLargeImages_Height As Integer = 400
    Public Shared gQUOTEPICS_IncludeLargeImages_Width As Integer = 300
    Public Shared gQUOTEMISC_DECIMALS As String = "2"
    Public Shared gQUOTEMISC_EmailTax As String = "0"
    Public Shared gQUOTEMISC_EmailCopy As String = "1"
    Public Shared gQUOTEMISC_EmailReminder As String = "1"
    Public Shared gQUOTEMISC_EmailReminder_Days As String = "2"
    Public Shared gQUOTEMISC_EmailReceipt As String = "0"
    Public Shared gQUOTEMISC_ShowTotal As String = "0"
    Public Shared gQUOTEMISC_AttachPDF As String = "0"
    ''' <summary>
    ''' GetUnitPrice reads this as "index,price": the index picks one of four price columns and the
    ''' price part comes back as the value. When it is empty, GetUnitPrice falls back to price_as_is
    ''' and 0.
    ''' </summary>
    Public Shared gQUOTEMISC_Freight As String = ""
    Public Shared gQUOTEMISC_Freight_Label As String = ""
    ''' <summary>
    ''' True makes SetConnection use the network folder; GetOfflineDataSet and UpdateOnlineDataSet
    ''' set it themselves, so after either call it reflects the mode that call used.
    ''' </summary>
    Public Shared gCHECK_ONLINE As Boolean = False
    Public Shared gINI_ONLINE As Boolean = True
    Public Shared gADMIN As Boolean = False
    Public Shared gREGISTER_NAME As String
    Public Shared gREGISTER_KEY As String
    Public Shared gWINDOWSTATE_CUST As Integer = 1
    Public Shared gWINDOWSTATE_INV As Integer = 1
    Public Shared gDISPLAYCUSTOMER_ACTIVE As String = "1"
    Public Shared gDISPLAYINVENTORY_ACTIVE As String = "1"
    Public Shared bEMAILHISTORY As Boolean = False
    Public Shared bEXITAPP As Boolean = False
    ''' <summary>
    ''' Connection string read by every data helper at call time; SetConnection rebuilds it, so
    ''' changing the mode between two calls sends the second query to a different database.
    ''' </summary>
    Public Shared gCONN As String
    ''' <summary>
    ''' "1" is a local file path that SetConnection checks and creates; "2" and "4" are used without
    ''' a path check, and "4" also makes CheckPathExists skip folder creation. Any other value
    ''' leaves SetConnection without a usable path.
    ''' </summary>
    Public Shared gCONN_SERVER_TYPE As String
    ''' <summary>
    ''' Server type to return to when going online; GetOfflineDataSet and UpdateOnlineDataSet copy
    ''' it into gCONN_SERVER_TYPE before calling SetConnection.
    ''' </summary>
    Public Shared gCONN_SERVER_TYPE_GLOBAL As String
    Public Shared gAUTOREFRESH_CUST As String
    Public Shared gAUTOREFRESH_INV As String
    'Advantage
    Public Shared nwindConn As AdsConnection
    Public Shared gCONN_OFFLINE As String
    Public Shared nwindConn_OFFLINE As AdsConnection
    Public Shared gDATA_CUSTOMERS As DataSet
    Public Shared gDATA_INVENTORY As DataSet
    ''' <summary>
    ''' UpdateOnlineDataSet writes the comma list here when it pushes tbClientInfo or tbInventory
    ''' rows, and reads it back when it handles any other table.
    ''' </summary>
    Public Shared gOFFLINE_PrimaryKeyIds As String = ""  'Stores primary keys for new items saved offline
    ''' <summary>
    ''' Comma-and-space list of checked status menu texts from SetInventoryStatusForMenu;
    ''' LoadGlobalInventory splits it on commas and trims each name.
    ''' </summary>
    Public Shared gLoadInventoryStatusForMenu As String = ""
    Public Shared nINV_subMenu_Selected As Integer = 0
    ''' <summary>
    ''' Comma list of refInventoryStatus ids to leave out, built by LoadGlobalInventory. It stays
    ''' Nothing until that method runs without an explicit filter, and GetOfflineDataSet reads its
    ''' Length for tbInventory, which throws while it is Nothing.
    ''' </summary>
    Public Shared nINV_StatusCodes As String
    ''' <summary>
    ''' Foreign key column name taken from refOffline; GetOfflineDataSet overwrites it for each
    ''' table it downloads.
    ''' </summary>
    Public Shared gFOREIGN_KEY As String = ""
    ''' <summary>
    ''' These cached sets are assigned only through SetGlobalDataSet, keyed by table name; each
    ''' field holds the DataSet object it was given.
    ''' </summary>
    Public Shared gDATA_tbClientAddresses2 As DataSet
    Public Shared gDATA_tbClientContacts2 As DataSet
    Public Shared gDATA_tbClientCategory As DataSet
    Public Shared gDATA_tbClientEmails As DataSet
    Public Shared gDATA_tbClientHistory As DataSet
    Public Shared gDATA_tbClientWanted As DataSet
    Public Shared gDATA_tbClientWebsites As DataSet
    Public Shared gDATA_tbDepartments As DataSet
    Public Shared gDATA_tbEmployees As DataSet
    Public Shared gDATA_tbInventoryCosts As DataSet
    Public Shared gDATA_tbInventoryFiles As DataSet
    Public Shared gDATA_tbInventoryPictures As DataSet
    Public Shared gDATA_tbPermissions As DataSet
    Public Shared gDATA_tbQuotes As DataSet
    Public Shared gDATA_tbRoles As DataSet
    Public Shared gDATA_refStates As DataSet
    Public Shared gDATA_refQuoteTemplate As DataSet
    Public Shared gDATA_refNamePrefix As DataSet
    Public Shared gDATA_refInventoryStatus As DataSet
    Public Shared gDATA_refInventoryCondition As DataSet
    Public Shared gDATA_refInventoryCategory As DataSet
    Public Shared gDATA_refHistory As DataSet
    Public Shared gDATA_refCustomerSubCategory As DataSet
    Public Shared gDATA_refCustomerCategory As DataSet
    Public Shared gDATA_refContactMethod As DataSet

    Protected dsData As New DataSet
    Protected dsDataChanges As New DataSet
    Protected daDATA As AdsDataAdapter
    ''' <summary>
    ''' Holds an adapter only while GetOfflineDataSet runs; that method clears it in its Finally.
    ''' </summary>
    Protected daCustomers As AdsDataAdapter
    Private IsAdding As Boolean = False

    ''' <summary>
    ''' Backing store for the Shared properties below, with one value per process that any form can
    ''' read or change. The mode, wanted-index and quote fields start as "", the other strings start
    ''' as Nothing, and the Boolean flags start as False.
    ''' </summary>
    Private Shared m_AddForm_Val As Boolean
    Private Shared m_arrCustQuote_Val As String
    Private Shared m_arrInvQuote_Val As String
    Private Shared m_strQuotePath_Val As String
    Private Shared m_strQuoteFileName_Val As String
    Private Shared m_strInvPictures_Val As String
    Private Shared m_strUserEmail_Val As String
    Private Shared m_strUserFirstName_Val As String
    Private Shared m_strUserLastName_Val As String
    Private Shared m_strUserId_Val As String
    Private Shared m_strADD_EMAIL_Val As String
    Private Shared m_strADD_WEBSITE_Val As String
    Private Shared m_strADD_WANTED_Val As String
    Private Shared m_strSQLCust_ORIG_Val As String
    Private Shared m_strInvId_Val As String
    Private Shared m_strClientId_Val As String
    Private Shared m_strClientName_Val As String
    Private Shared m_strINVENTORY_MODE_Val As String = ""
    Private Shared m_strCUST_MODE_Val As String = ""
    Private Shared m_strINVENTORY_LISTED_Val As String
    Private Shared m_strINVENTORY_WANTED_Val As String
    Private Shared m_strINVENTORY_WANTED_SELINDEX_Val As String = ""
    ''' <summary>
    ''' These three Boolean fields sit behind String properties. Under Option Strict Off the getters
    ''' return "True" or "False", and the setters convert text such as "True", "False" or a numeric
    ''' string; any other text throws InvalidCastException.
    ''' </summary>
    Private Shared m_strPICTURE_CHANGES_Val As Boolean = False
    Private Shared m_strSPECS_CHANGES_Val As Boolean = False
    Private Shared m_strCOMPONENTS_CHANGES_Val As Boolean = False
    Private Shared m_strQUOTE_MODE_Val As String = ""
    Private Shared m_strQUOTE_OPEN_ID_Val As String = ""
    Private Shared m_strQUOTE_REVDATE_Val As String = ""

    ''' <summary>
    ''' Default number of days behind TokenExpirationRemindBufferDays.
    ''' </summary>
    Private mTokenRemindDays As Integer = 10
    Private Const mTokenRemindTextFormat As String = "The API Token is going to expire within {0} days." & vbCrLf & "You can go to Menu->Tools->Options to renew the token."
    Private mLoadItemOptions As ILoadItemOptions
    Public Const WIN_TITLE As String = "SING with eBay"
    Public Const MAX_ITEM_TITLE_LENGTH As Integer = 45
    Public ReadOnly CurrencyColumns_Orders As String() = {"Shipping Cost", "Amount Saved", "Total", "SubTotal", "Adjustment Amount", "Amount Paid"}
    Public Const TYPE_COLUMN As String = "Type"
    Public Const START_URL As String = "http://www.ebay.com"
    Public mUpdatingSiteRef As Integer = 0
    Public currentFolder As Folders
    Public mItemClipboard As IIntCollection = New IntCollection
    Public mOrderClipboard As IIntCollection = New IntCollection
    Public refresh As RefreshDelegate = Nothing
    Public openItems As New Hashtable
    Public openSales As New Hashtable
    Public openBuyers As New Hashtable
    Public openOrders As New Hashtable
    Public Shared mEBS As IEBaySession = Nothing
    Public mLoadDone As Boolean = False
    Public mCacheItemForm As frmEbay = Nothing

    <STAThread()> _
    Public Shared Sub Main()

        ' The splash form is shown before the loop starts. Application.Run with no form keeps the
        ' process alive until something calls Application.Exit or ExitThread, so some form must
        ' end the loop.
        Dim m_fMain As New frmSplash

        Try

            ' Adds the bin subfolder to the places the runtime probes for referenced assemblies;
            ' it must run before any type from those assemblies is first loaded.
            System.AppDomain.CurrentDomain.AppendPrivatePath("bin")

            m_fMain.Show()

            Try
                ' Exceptions that escape the message loop are reported with [0002]; [0001] covers
                ' failures before the loop starts, such as showing the splash form.
                Application.Run()

            Catch ex As Exception
                MessageBox.Show("[0002] Application encountered a fatal exception error.  Please contact your system administrator - " & ex.Message.ToString, "Application is closing with fatal exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            MessageBox.Show("[0001] Application encountered a fatal exception error.  Please contact your system administrator - " & ex.Message.ToString, "Application is closing with fatal exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub
    'The following variables are semi-persistent variables
    Public Shared Property bINV_MODE() As String
        Get
            Return m_strINVENTORY_MODE_Val
        End Get
        Set(ByVal Value As String)
            m_strINVENTORY_MODE_Val = Value
        End Set
    End Property
    Public Shared Property bCUST_MODE() As String
        Get
            Return m_strCUST_MODE_Val
        End Get
        Set(ByVal Value As String)
            m_strCUST_MODE_Val = Value
        End Set
    End Property
    Public Shared Property bQUOTE_MODE() As String
        Get
            Return m_strQUOTE_MODE_Val
        End Get
        Set(ByVal Value As String)
            m_strQUOTE_MODE_Val = Value
        End Set
    End Property
    Public Shared Property bQUOTE_OPEN_ID() As String
        Get
            Return m_strQUOTE_OPEN_ID_Val
        End Get
        Set(ByVal Value As String)
            m_strQUOTE_OPEN_ID_Val = Value
        End Set
    End Property
    Public Shared Property bQUOTE_REVDATE() As String
        Get
            Return m_strQUOTE_REVDATE_Val
        End Get
        Set(ByVal Value As String)
            m_strQUOTE_REVDATE_Val = Value
        End Set
    End Property
    Public Shared Property sINV_LISTED() As String
        Get
            Return m_strINVENTORY_LISTED_Val
        End Get
        Set(ByVal Value As String)
            m_strINVENTORY_LISTED_Val = Value
        End Set
    End Property
    Public Shared Property sINV_WANTED() As String
        Get
            Return m_strINVENTORY_WANTED_Val
        End Get
        Set(ByVal Value As String)
            m_strINVENTORY_WANTED_Val = Value
        End Set
    End Property
    'Nov 25, 2008:  Changed to string type for easier setting values between tabs
    Public Shared Property sINV_WANTED_SELINDEX() As String
        Get
            Return m_strINVENTORY_WANTED_SELINDEX_Val
        End Get
        Set(ByVal Value As String)
            m_strINVENTORY_WANTED_SELINDEX_Val = Value
        End Set
    End Property
    'Non-Persistent variables
    Public Shared Property bSQLCust_ORIG() As String
        Get
            Return m_strSQLCust_ORIG_Val
        End Get
        Set(ByVal Value As String)
            m_strSQLCust_ORIG_Val = Value
        End Set
    End Property
    Public Shared Property bADD_EMAIL() As String
        Get
            Return m_strADD_EMAIL_Val
        End Get
        Set(ByVal Value As String)
            m_strADD_EMAIL_Val = Value
        End Set
    End Property
    Public Shared Property bADD_WEBSITE() As String
        Get
            Return m_strADD_WEBSITE_Val
        End Get
        Set(ByVal Value As String)
            m_strADD_WEBSITE_Val = Value
        End Set
    End Property
    Public Shared Property bPICTURE_CHANGES() As String
        Get
            Return m_strPICTURE_CHANGES_Val
        End Get
        Set(ByVal Value As String)
            m_strPICTURE_CHANGES_Val = Value
        End Set
    End Property
    Public Shared Property bSPECS_CHANGES() As String
        Get
            Return m_strSPECS_CHANGES_Val
        End Get
        Set(ByVal Value As String)
            m_strSPECS_CHANGES_Val = Value
        End Set
    End Property
    Public Shared Property bCOMPONENTS_CHANGES() As String
        Get
            Return m_strCOMPONENTS_CHANGES_Val
        End Get
        Set(ByVal Value As String)
            m_strCOMPONENTS_CHANGES_Val = Value
        End Set
    End Property
    Public Shared Property bADD_WANTED() As String
        Get
            Return m_strADD_WANTED_Val
        End Get
        Set(ByVal Value As String)
            m_strADD_WANTED_Val = Value
        End Set
    End Property
    Public Shared Property bAddFormType() As Boolean
        Get
            Return m_AddForm_Val
        End Get
        Set(ByVal Value As Boolean)
            m_AddForm_Val = Value
        End Set
    End Property
    Public Shared Property arrCustQuote() As String
        Get
            Return m_arrCustQuote_Val
        End Get
        Set(ByVal Value As String)
            m_arrCustQuote_Val = Value
        End Set
    End Property
    Public Shared Property arrInvQuote() As String
        Get
            Return m_arrInvQuote_Val
        End Get
        Set(ByVal Value As String)
            m_arrInvQuote_Val = Value
        End Set
    End Property
    Public Shared Property sQuotePath() As String
        Get
            Return m_strQuotePath_Val
        End Get
        Set(ByVal Value As String)
            m_strQuotePath_Val = Value
        End Set
    End Property
    Public Shared Property sQuoteFileName() As String
        Get
            Return m_strQuoteFileName_Val
        End Get
        Set(ByVal Value As String)
            m_strQuoteFileName_Val = Value
        End Set
    End Property
    Public Shared Property sUserEmail() As String
        Get
            Return m_strUserEmail_Val
        End Get
        Set(ByVal Value As String)
            m_strUserEmail_Val = Value
        End Set
    End Property
    Public Shared Property sUserFirstName() As String
        Get
            Return m_strUserFirstName_Val
        End Get
        Set(ByVal Value As String)
            m_strUserFirstName_Val = Value
        End Set
    End Property
    Public Shared Property sUserLastName() As String
        Get
            Return m_strUserLastName_Val
        End Get
        Set(ByVal Value As String)
            m_strUserLastName_Val = Value
        End Set
    End Property
    Public Shared Property sUserId() As String
        Get
            Return m_strUserId_Val
        End Get
        Set(ByVal Value As String)
            m_strUserId_Val = Value
        End Set
    End Property
    Public Shared Property sInvId() As String
        Get
            Return m_strInvId_Val
        End Get
        Set(ByVal Value As String)
            m_strInvId_Val = Value
        End Set
    End Property
    Public Shared Property sClientId() As String
        Get
            Return m_strClientId_Val
        End Get
        Set(ByVal Value As String)
            m_strClientId_Val = Value
        End Set
    End Property
    Public Shared Property sClientName() As String
        Get
            Return m_strClientName_Val
        End Get
        Set(ByVal Value As String)
            m_strClientName_Val = Value
        End Set
    End Property
    Public Shared Property arrInvPictures() As String
        Get
            Return m_strInvPictures_Val
        End Get
        Set(ByVal Value As String)
            m_strInvPictures_Val = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds _PERMISSIONS for sUserId from its tbPermissions row. A found row supplies every
    ''' flag, and the last three are read one at a time so that a table without those columns falls
    ''' back to "0". No row gives a fixed default set. Any other failure leaves the table empty, so
    ''' every lookup then returns Nothing.
    ''' </summary>
    Public Shared Sub SetPermissions()
        Dim sSQL As String = ""
        Dim ReadOK As Boolean = False
        Dim DATA_PERMISSION As New DataSet
        Try
            ' A new Hashtable on each call means the Add calls below never meet a key that is
            ' already present.
            _PERMISSIONS = New Hashtable()

            sSQL = "SELECT * FROM tbPermissions WHERE employee_id = " & sUserId.ToString
            ' GetDataIntoDataSet returns True only when at least one row came back, so Rows(0)
            ' below exists; any further rows for the same employee are ignored.
            ReadOK = GetDataIntoDataSet(sSQL, "tbPermissions", DATA_PERMISSION)

            If ReadOK Then
                _PERMISSIONS.Add("can_export", DATA_PERMISSION.Tables(0).Rows(0)("can_export"))
                _PERMISSIONS.Add("can_quickbooks", DATA_PERMISSION.Tables(0).Rows(0)("can_quickbooks"))
                _PERMISSIONS.Add("can_taskbar_customer", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_customer"))
                _PERMISSIONS.Add("can_taskbar_inventory", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_inventory"))
                _PERMISSIONS.Add("can_taskbar_quote", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_quote"))
                _PERMISSIONS.Add("can_taskbar_calendar", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_calendar"))
                _PERMISSIONS.Add("can_taskbar_execsuite", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_execsuite"))
                _PERMISSIONS.Add("can_taskbar_inbox", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_inbox"))
                _PERMISSIONS.Add("can_taskbar_browser", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_browser"))
                _PERMISSIONS.Add("can_taskbar_admin", DATA_PERMISSION.Tables(0).Rows(0)("can_taskbar_admin"))
                _PERMISSIONS.Add("show_only_my_activity", DATA_PERMISSION.Tables(0).Rows(0)("show_only_my_activity"))
                ' Asking a DataRow for a column its table lacks throws, and that is how a database
                ' without can_ebay ends up with "0" here.
                Try
                    _PERMISSIONS.Add("can_ebay", DATA_PERMISSION.Tables(0).Rows(0)("can_ebay"))
                Catch ex As Exception
                    _PERMISSIONS.Add("can_ebay", "0")
                End Try
                Try
                    _PERMISSIONS.Add("can_db_remote", DATA_PERMISSION.Tables(0).Rows(0)("can_db_remote"))
                Catch ex As Exception
                    _PERMISSIONS.Add("can_db_remote", "0")
                End Try
                Try
                    _PERMISSIONS.Add("can_db_internet", DATA_PERMISSION.Tables(0).Rows(0)("can_db_internet"))
                Catch ex As Exception
                    _PERMISSIONS.Add("can_db_internet", "0")
                End Try
            Else
                ' Defaults for an employee with no row. These are Integers while the last three
                ' are the string "0", so a caller testing for a particular type sees different
                ' types depending on which branch ran.
                _PERMISSIONS.Add("can_export", 0)
                _PERMISSIONS.Add("can_quickbooks", 0)
                _PERMISSIONS.Add("can_taskbar_customer", 1)
                _PERMISSIONS.Add("can_taskbar_inventory", 1)
                _PERMISSIONS.Add("can_taskbar_quote", 1)
                _PERMISSIONS.Add("can_taskbar_calendar", 1)
                _PERMISSIONS.Add("can_taskbar_execsuite", 0)
                _PERMISSIONS.Add("can_taskbar_inbox", 1)
                _PERMISSIONS.Add("can_taskbar_browser", 1)
                _PERMISSIONS.Add("can_taskbar_admin", 0)
                _PERMISSIONS.Add("show_only_my_activity", 1)
                _PERMISSIONS.Add("can_ebay", "0")
                _PERMISSIONS.Add("can_db_remote", "0")
                _PERMISSIONS.Add("can_db_internet", "0")
            End If

        Catch ex As Exception
            ' Clearing instead of loading defaults means a failure partway through leaves no
            ' permission keys at all.
            If Not _PERMISSIONS Is Nothing Then
                _PERMISSIONS.Clear()
            End If

        Finally
            If Not DATA_PERMISSION Is Nothing Then
                DATA_PERMISSION = Nothing
            End If

        End Try


    End Sub
    Public Shared Sub showMessage(ByVal sMessage As String)

        MessageBox.Show(sMessage, gAPPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Normalises a date string to M/dd/yyyy for use in SQL text. A value CDate can't parse is
    ''' returned as typed, except that dashes become slashes. Parsing follows the current culture.
    ''' </summary>
    Public Function FormatDBDate(ByVal cmpdate As String) As String
        Try
            Try
                ' When parsing fails the text passes through unchanged, so the method never throws
                ' on bad input.
                cmpdate = Format(CDate(cmpdate), "M/dd/yyyy")
            Catch ex As Exception
                cmpdate = cmpdate
            End Try

            ' In Format, "/" stands for the culture's date separator, so a culture that separates
            ' with "-" produces dashes; this Replace turns those, and any dashes in unparsed text,
            ' into slashes.
            If InStr(cmpdate, "-", CompareMethod.Text) > 0 Then
                cmpdate = Replace(cmpdate, "-", "/", , , CompareMethod.Text)
            End If
            Return cmpdate
        Catch ex As Exception
            Return ""

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Produces a zero-padded hh:mm:00 string from the culture's short time. For example, "9:05 AM"
    ''' becomes "09:05 AM", then "09:05", then "09:05:00". Text CDate rejects, or a result with no
    ''' colon, returns "".
    ''' </summary>
    Public Function FormatDBTime(ByVal cmptime As String) As String

        Dim strTime As String = ""

        Try
            strTime = FormatDateTime(CDate(cmptime), DateFormat.ShortTime)
            ' Pads a one-digit hour. With no colon, InStr gives 0, Mid gets a length of -1 and
            ' throws, and the catch returns "".
            If Len(Mid(strTime, 1, InStr(strTime, ":", CompareMethod.Text) - 1)) < 2 Then
                strTime = "0" & strTime
            End If
            ' Only the marker text is removed; the hour digits stay as the short time pattern
            ' wrote them.
            If InStr(strTime, "AM", CompareMethod.Text) > 0 Then strTime = Replace(strTime, "AM", "", , , CompareMethod.Text)
            If InStr(strTime, "PM", CompareMethod.Text) > 0 Then
                strTime = Replace(strTime, "PM", "", , , CompareMethod.Text)
            End If
            strTime = Trim(strTime) & ":00"
            Return strTime
        Catch ex As Exception
            Return ""

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Zips every file in the active data folder into a backup zip in that same folder and lists
    ''' any files that couldn't be added. With bCheckStatus it first stops if any zOptions row shows
    ''' a function in progress, then marks this user's row and deletes the previous zip. The Finally
    ''' resets this user's status to 0 in every case.
    ''' </summary>
    Public Shared Sub ShowBackupFolder(Optional ByVal bCheckStatus As Boolean = True)
        Dim formStatus As frmStatus = Nothing
        Dim zip As C1.C1Zip.C1ZipFile = Nothing
        Dim nUserId As Integer = 0
        Dim sPATH_ORIG As String = Nothing
        Dim bSuccess As Boolean
        Dim bBackupDone As Boolean
        Dim i As Integer = 0
        bBackupDone = False
        Dim strMsg As String
        Dim nUBound As Integer
        Dim sFILE() As String
        Dim sPATH_BACKUP As String
        Dim sPATH2 As String
        Dim strNot As String = ""
        Dim iFile As String = ""
        nUBound = 0
        Dim sFILE_NAME As String
        Dim sPATH1 As String
        Dim sSQL As String
        Dim nReturnVal As Double

        Try
            Cursor.Current = Cursors.WaitCursor

            formStatus = New frmStatus()
            formStatus.ShowMessage("Backing up data." & vbCrLf & "Please wait...", False)
            formStatus.BringToFront()
            zip = New C1.C1Zip.C1ZipFile
            ' FilePathCheck adds the trailing backslash, so the zip name can be appended directly.
            sPATH1 = FilePathCheck(gDATA_PATH)
            sPATH2 = FilePathCheck(gNETWORK_PATH)
            ' Online mode backs up the network folder and offline mode the local data folder;
            ' sPATH_ORIG carries which one into the message captions.
            If gCHECK_ONLINE Then
                sPATH_BACKUP = sPATH2
                sPATH_ORIG = "Online - Backup copy database"
            Else
                sPATH_BACKUP = sPATH1
                sPATH_ORIG = "Offline - Backup copy database"
            End If
            sFILE_NAME = gDB_NAME
            nUserId = CInt(sUserId)

            strMsg = ""
            If bCheckStatus Then
                ' A non-empty message means someone is mid-operation or the status check itself
                ' raised an error, and the backup stops before touching the folder.
                strMsg = GetOnlineStatusMessage(nUserId)
                If Len(strMsg) > 0 Then
                    MessageBox.Show(strMsg & "  Please try again soon.", "Online: In Progress", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Cursor.Current = Cursors.Default
                    bBackupDone = False
                    formStatus.Close()
                    Exit Sub
                End If

                'Let other users know the database is being backed up
                sSQL = "UPDATE zOptions SET sStatus=3 WHERE (user_id=" & CStr(nUserId) & ")"
                nReturnVal = 0
                bSuccess = GetDataAndUpdate(sSQL, nReturnVal, "", "", False)

                ' The previous zip is deleted only on this path, when bCheckStatus is set.
                If File.Exists(sPATH_BACKUP & "Sing_Backup1.zip") Then
                    Kill(sPATH_BACKUP & "Sing_Backup1.zip")
                    Application.DoEvents()
                End If
            End If

            ' The folder is listed before the zip is created, so when the old zip was deleted
            ' above the new archive is not among the entries.
            sFILE = Directory.GetFiles(sPATH_BACKUP)
            nUBound = UBound(sFILE, 1)
            zip.Create(sPATH_BACKUP & "Sing_Backup1.zip")

            For i = 0 To nUBound
                ' Each file is added in its own Try, so a file that can't be read only lands in
                ' the skipped list; .zip files that fail are kept out of that list.
                Try

                    iFile = sFILE(i)
                    If Len(iFile) > 0 Then zip.Entries.Add(iFile)
                Catch ex As Exception
                    If InStr(iFile, ".zip", CompareMethod.Text) = 0 Then
                        strNot = strNot & vbCrLf & iFile
                    End If
                End Try
            Next
            If Len(strNot) > 0 And Not (Trim(strNot) = vbCrLf) Then

                MessageBox.Show("Created a backup of the database. " & vbCrLf & vbCrLf & "The following files were not added to the Sing_Backup.zip file: " & vbCrLf & strNot, sPATH_ORIG, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Else
                MessageBox.Show("Successfully created a backup of the database. ", sPATH_ORIG, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            bBackupDone = True

        Catch ex As Exception
            MessageBox.Show("Problem making a backup copy of the database. Please contact your system administrator.", sPATH_ORIG, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            bBackupDone = False
            formStatus.Close()

        Finally
            Cursor.Current = Cursors.Default
            If Not formStatus Is Nothing Then
                formStatus.Close()
                formStatus = Nothing
            End If
            If Not zip Is Nothing Then
                zip = Nothing
            End If
            ' This runs on every exit, including the early Exit Sub and calls with bCheckStatus
            ' False, so this user's zOptions status always ends at 0.
            sSQL = "UPDATE zOptions SET sStatus=0 WHERE (user_id=" & CStr(nUserId) & ")"
            nReturnVal = 0
            bSuccess = GetDataAndUpdate(sSQL, nReturnVal, "", "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Creates each missing folder along sPath from the root down and returns True unless that
    ''' throws. The piece after the last backslash is never created: "C:\App\Data\" splits into C:,
    ''' App, Data and an empty piece, so the loop makes "C:\App\" and "C:\App\Data\" as needed,
    ''' while "C:\App\Data" stops at "C:\App\". Server type "4" skips everything and returns True.
    ''' </summary>
    Public Shared Function CheckPathExists(ByVal sPath As String) As Boolean
        Dim pathArray() As String
        Dim statPath As Boolean

        Try
            Dim x As Integer
            Dim nUBound As Integer
            Dim tmpPath As String
            statPath = True
            If gCONN_SERVER_TYPE = "4" Then
            Else
                If Not FilePathExists(sPath, True) Then
                    pathArray = Split(sPath, "\")
                    tmpPath = ""
                    nUBound = UBound(pathArray) - 1
                    For x = 0 To nUBound
                        tmpPath = tmpPath & FilePathCheck(pathArray(x))

                        ' The trailing backslash is trimmed because Dir is given the folder path
                        ' itself.
                        If Not FilePathExists(Left(tmpPath, Len(tmpPath) - 1), True) Then
                            MkDir(tmpPath)
                            statPath = True
                        End If
                    Next
                End If

            End If
            Return statPath
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the activity grid for sClientId only while the customer form's dashboard tab is
    ''' selected. The grid's layout is suspended around the work and resumed in the Finally, even
    ''' after the early Exit Sub or an error.
    ''' </summary>
    Public Shared Sub Check_Customer_Details(ByVal frm As frmCustomer)
        Try
            Dim nId As Integer
            Dim i As Integer = 0
            frm.C1True_FlexActivity.SuspendLayout()
            ' A non-numeric sClientId throws here; the empty catch swallows it and the grid stays
            ' as it was.
            nId = CInt(sClientId)
            Dim sSQL As String = ""
            Dim strCustomers As String = ""

            'See if the customer has any linked info
            With frm
                If .tabCustMain2.SelectedTab.Name = "tabCustDash2" Then .AddToActivityGrid(nId)
            End With
            Exit Sub
        Catch ex As Exception

        Finally
            frm.C1True_FlexActivity.ResumeLayout()
            If Not frm Is Nothing Then
                frm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the refInventoryCategory id whose cat_name equals strClientID, with quotes doubled for
    ''' SQL, and returns it in strCustomers_Keyfield. When no such row exists it inserts one with an
    ''' id 10 above the current maximum: a highest id of 40 gives a new row 50 with nActive 1 and
    ''' nTop 0, and "50" comes back. An exception returns False with key "0".
    ''' </summary>
    Public Shared Function Check_KeyFields(ByRef strClientID As String, ByRef strCustomers_Keyfield As String) As Boolean
        Dim bRecExists As Boolean = False
        Dim dsRecID As DataSet = Nothing
        Dim bReturn As Boolean
        Dim nID As Long = 0
        Dim nReturnVal As Double = 0
        Dim sSQL As String = ""
        Dim dsDATA As New DataSet
        Try
            sSQL = "SELECT ID FROM refInventoryCategory WHERE cat_name = '" & Replace(strClientID.ToString, "'", "''") & "'"
            bRecExists = GetDataIntoDataSet(sSQL, "refInventoryCategory", dsDATA)
            If bRecExists Then
                strCustomers_Keyfield = dsDATA.Tables(0).Rows(0).Item("id").ToString
            Else
                dsRecID = New DataSet
                ' MAX over an empty table still returns one row holding NULL; CLng then throws and
                ' the catch reports key "0" and False.
                bRecExists = GetDataIntoDataSet("SELECT max(id) AS nID FROM refInventoryCategory", "tmpINVCATID", dsRecID)
                If bRecExists Then
                    nID = CLng(dsRecID.Tables(0).Rows(0).Item("nID"))
                    Dim nUpdate As Long = 10
                    nID = nID + nUpdate
                    nReturnVal = 0
                    bRecExists = GetDataAndUpdate("INSERT INTO refInventoryCategory (id, cat_name, nActive, nTop) VALUES (" & CStr(nID) & ", '" & Replace(strClientID.ToString, "'", "''") & "',1,0)", nReturnVal, "", "", False)
                    strCustomers_Keyfield = CStr(nID)
                Else
                    nID = 0
                End If
                If Not dsRecID Is Nothing Then
                    dsRecID = Nothing
                End If
            End If
            bReturn = True
        Catch ex As Exception
            strCustomers_Keyfield = CStr(0)
            bReturn = False
        Finally
            If Not dsDATA Is Nothing Then
                dsDATA = Nothing
            End If
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Picks a price column and value from gQUOTEMISC_Freight. Index 1 to 4 maps to price_as_is,
    ''' price_new, price_gwc and price_recondition, and any other index maps to price_as_is with
    ''' "0". Under a culture that uses "." for decimals, "2,149.50" sets "t1.price_new", "149.50"
    ''' and 149.5. Results come back only through the ByRef arguments; the Boolean result is never
    ''' assigned, so it stays False.
    ''' </summary>
    Public Shared Function GetUnitPrice(ByRef strPriceField As String, ByRef strPriceValue As String, ByRef nPriceValue As Double) As Boolean
        Dim bSuccess As Boolean
        Dim strField As String
        Dim sPRICE_FIELD As String
        Dim arrPRICE_SELECTED As String() 'Array
        Dim n_Index As String = ""
        Dim s_Price As String = ""
        Dim sDefaultStr As String = ""
        n_Index = ""
        s_Price = ""
        Try
            sDefaultStr = gQUOTEMISC_Freight
            If Len(sDefaultStr) > 0 Then
                sPRICE_FIELD = sDefaultStr
                arrPRICE_SELECTED = Split(sPRICE_FIELD, ",", -1)
                n_Index = arrPRICE_SELECTED(0).ToString
                ' A setting without a comma has no second element; the lookup throws here and the
                ' catch takes the price_as_is fallback.
                s_Price = arrPRICE_SELECTED(1).ToString 'Price
                Select Case n_Index
                    Case "1"
                        strPriceValue = s_Price.ToString
                        strField = "t1.price_as_is"
                    Case "2"
                        strPriceValue = s_Price.ToString
                        strField = "t1.price_new"
                    Case "3"
                        strPriceValue = s_Price.ToString
                        strField = "t1.price_gwc"
                    Case "4"
                        strPriceValue = s_Price.ToString
                        strField = "t1.price_recondition"
                    Case Else
                        strPriceValue = "0"
                        strField = "t1.price_as_is"
                End Select
            End If

            ' With an empty setting strField is still Nothing, so ToString throws and the catch
            ' sets price_as_is and 0, leaving strPriceValue as the caller passed it.
            Dim strUnitPrice As String = strField
            strPriceField = strUnitPrice.ToString
            nPriceValue = CDbl(strPriceValue)
        Catch ex As Exception
            strPriceField = "t1.price_as_is"
            nPriceValue = 0
        End Try
        Return bSuccess
    End Function

    Public Shared Function GetDualActivePaneData(ByVal strSQL As String, ByVal str As String, ByVal strWhere As String) As Boolean
    End Function

    ''' <summary>
    ''' Tests with Dir for a file, or for a folder when bFolder is True. Dir returns "" when nothing
    ''' matches, and wildcards in the path match any fitting name. An empty path returns False
    ''' without calling Dir.
    ''' </summary>
    Public Shared Function FilePathExists(ByVal sPath As String, Optional ByVal bFolder As Boolean = False) As Boolean
        Dim bExists As Boolean
        If sPath <> "" Then
            If IsNothing(bFolder) Or Not bFolder Then
                bExists = Not (Dir(sPath, FileAttribute.Normal) = "")
            Else
                bExists = Not (Dir(sPath, FileAttribute.Directory) = "")
            End If
        End If
        Return bExists
    End Function

    ''' <summary>
    ''' Adds a trailing backslash unless the path already ends in "\" or "/", so callers can append
    ''' a name: "C:\Data" becomes "C:\Data\". An empty or Nothing path becomes "\".
    ''' </summary>
    Public Shared Function FilePathCheck(ByVal sPath As String) As String
        Dim sResult As String
        Dim sLastChar As String = Trim(Right(sPath, 1))
        If sLastChar = "/" Or sLastChar = "\" Then
            sResult = sPath
        Else
            sResult = sPath & "\"
        End If
        If Len(sResult) = 0 Then
            sResult = Application.StartupPath.ToString & "\Temp\"
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Builds an HTML src attribute for an image and records the original path and the attribute in
    ''' dtImages. The name starts after the last backslash and keeps three characters past the last
    ''' dot: "C:\img\a.jpg" gives nSlash 7 and nDot 9, so Mid takes 5 characters, "a.jpg". dtImages
    ''' must already have sImgSrc and sContentId columns; otherwise the catch returns "".
    ''' </summary>
    Public Shared Function GetImageSource(ByVal sImagePath As String, ByVal nSrcType As Integer, ByVal sHost As String, ByRef dtImages As DataTable) As String
        Dim strSrc As String
        Try
            Dim nDot As Integer
            Dim nSlash As Integer
            Dim sImgSrc As String = sImagePath
            Dim sSearch As String = sImagePath

            ' The loop steps forward one backslash at a time and stops on the last one. With a
            ' single backslash it runs past the end and leaves nSlash at 0, so Mid then starts at
            ' the first character.
            nSlash = InStr(UCase(sSearch), "\", CompareMethod.Text)
            Do While nSlash <> 0
                nSlash = InStr(nSlash + 1, UCase(sImagePath), "\", CompareMethod.Text)
                If InStr(nSlash + 1, UCase(sImagePath), "\", CompareMethod.Text) = 0 Then
                    Exit Do
                End If
            Loop
            ' The extension's dot: the last one, as a folder or host may hold dots too.
            nDot = InStrRev(sImagePath, ".", -1, CompareMethod.Text)
            If nSrcType = 1 Then
                strSrc = "src=""cid:" & Replace(Mid(sImagePath, nSlash + 1, nDot + 3 - nSlash), " ", "-", , , CompareMethod.Text) & """"
            Else
                strSrc = "src=""http://" & FilePathCheck(sHost) & Mid(sImagePath, nSlash + 1, nDot + 3 - nSlash) & """"
            End If

            Dim drImage As DataRow = dtImages.NewRow()
            drImage("sImgSrc") = sImgSrc
            drImage("sContentId") = strSrc
            dtImages.Rows.Add(drImage)
        Catch ex As Exception
            strSrc = ""
        End Try
        Return strSrc
    End Function

    Public Shared Function GetDataIntoReader(ByVal sSQL As String, ByVal sTable As String, ByRef dr As AdsDataReader) As Boolean
        Dim da As AdsDataAdapter = Nothing
        Dim dsTEMPDATA As New DataSet
        Dim nwConn As New AdsConnection(gCONN)
        Dim bResult As Boolean
        Try
            'Fill Reader Data
            Dim cmTEMP As AdsCommand = New AdsCommand(sSQL, nwConn)
            Dim rdTEMP As AdsDataReader = cmTEMP.ExecuteReader()
            ' The reader goes back to the caller through dr as soon as ExecuteReader returns,
            ' before the row test below.
            dr = rdTEMP

            If dsTEMPDATA.Tables(0).Rows.Count = 0 Then
                bResult = False
            Else
                bResult = True
            End If
            nwConn.Close()

        Catch ex As Exception
            bResult = False

        Finally
            If IsNothing(da) = False Then
                da = Nothing
            End If
            If IsNothing(nwConn) = False Then
                nwConn = Nothing
            End If

        End Try
        Return bResult
    End Function
    ''' <summary>
    ''' Runs sSQL against gCONN into a new DataSet whose first table is named sTable, and passes
    ''' that set back through ds, replacing whatever the caller held. Returns True only when the
    ''' table has rows, but an empty result still assigns the empty set. On an error ds keeps its
    ''' old value, False is returned, and a message with the SQL text is shown unless bShowMessages
    ''' is False.
    ''' </summary>
    Public Shared Function GetDataIntoDataSet(ByVal sSQL As String, ByVal sTable As String, ByRef ds As DataSet, Optional ByVal bShowMessages As Boolean = True) As Boolean
        Dim da As AdsDataAdapter = Nothing
        Dim dsTEMPDATA As New DataSet
        Dim nwConn As New AdsConnection(gCONN)
        Dim bResult As Boolean
        Try
            da = New AdsDataAdapter(sSQL, nwConn)
            ' Fill opens and closes the connection itself, so no explicit Open is needed.
            da.Fill(dsTEMPDATA, sTable)
            ds = dsTEMPDATA

            If dsTEMPDATA.Tables(0).Rows.Count = 0 Then
                bResult = False
            Else
                bResult = True
            End If
            nwConn.Close()

        Catch ex As Exception
            If bShowMessages Then
                MessageBox.Show("Please contact Support with this message - GetData: " & ex.Message.ToString & "" & vbCrLf & "" & vbCrLf & "Database - " & sSQL.ToString, "Database Processing error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            bResult = False

        Finally
            If IsNothing(da) = False Then
                da = Nothing
            End If
            If IsNothing(nwConn) = False Then
                nwConn.Close()
                nwConn = Nothing
            End If

        End Try
        Return bResult
    End Function
    ''' <summary>
    ''' Executes sSQL as a non-query on a fresh connection from gCONN. When sType is "INSERT" in any
    ''' case, it then reads Max(id) from sTable into nReturnVal and returns False if that is below
    ''' 1. INSERT therefore needs sTable: without it tmpCMD is Nothing and the call ends in the
    ''' catch. Every error returns False, with a message only when bShowMessage is True.
    ''' </summary>
    Public Shared Function GetDataAndUpdate(ByVal sSQL As String, Optional ByRef nReturnVal As Double = 0.0, Optional ByVal sType As String = "", Optional ByVal sTable As String = "", Optional ByVal bShowMessage As Boolean = False) As Boolean
        Dim tmpCMD As AdsCommand = Nothing
        Dim tmpRDR As AdsDataReader = Nothing
        Dim nwConn As New AdsConnection(gCONN)
        Dim bUPDATE As AdsCommand = New AdsCommand
        Try

            nwConn.Open()
            bUPDATE.Connection = nwConn

            If Len(sTable) > 0 Then
                'Note - DROPPED ISNULL at start 
                tmpCMD = New AdsCommand("SELECT " & " (" & "Max(id)" & ")" & " AS " & "id" & " FROM " & sTable, nwConn)
            End If

            bUPDATE.CommandText = sSQL
            bUPDATE.ExecuteNonQuery()

            If UCase(sType) = "INSERT" Then
                ' The id is read after the statement runs, so it is the table's highest id at that
                ' moment; a NULL or a value beyond Integer range throws in CInt and returns False.
                nReturnVal = CInt(tmpCMD.ExecuteScalar)

                Try
                    If nReturnVal < 1 Then
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try

            End If
            Return True


        Catch ex As Exception

            Dim strMsg As String = ""
            If bShowMessage Then
                strMsg = "Error updating database - " & vbCrLf &
                     ex.Message.ToString & vbCrLf & vbCrLf &
                     "Please contact Support with this message.  Thank you."
                MessageBox.Show(strMsg, "SING: Insert/Update database", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return False

        Finally
            If Not IsNothing(nwConn) Then
                nwConn.Close()
                nwConn = Nothing
            End If

            If Not IsNothing(bUPDATE) Then
                bUPDATE.Dispose()
                bUPDATE = Nothing
            End If

            If Not IsNothing(tmpCMD) Then
                tmpCMD.Dispose()
                tmpCMD = Nothing
            End If

            If Not IsNothing(tmpRDR) Then
                tmpRDR = Nothing
            End If


        End Try

    End Function

    Private Shared Sub OnRowUpdated(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
        Dim CatID As Integer = 0

        Dim CatIDCmd As New AdsCommand("SELECT @@IDENTITY", nwindConn)
        If args.StatementType() = StatementType.Insert Then
            CatID = CatIDCmd.ExecuteScalar
            args.Row("CategoryID") = CatID
        End If
    End Sub
    Public Shared Function CanUpdateDatabase() As Boolean

    End Function
    'Prompts for a quote # when needed and opens the quote if it exists
    Public Shared Function CanOpenQuote(ByVal nOpen As Integer, ByVal sVals As String) As Boolean
        Dim bSuccess As Boolean
        Dim bOPEN_QUOTE As Boolean = False
        Dim sSQL As String
        Dim sTBL As String
        Dim dsCustID As New DataSet
        Dim nQuoteId As Long
        Dim sCustQuote As String
        Dim sInvQuote As String
        Dim frm As frmQuote

        ' nOpen 0 asks the user for the number; any other value uses sVals as given.
        If nOpen = 0 Then
            sVals = InputBox("Please enter in a valid quote # to view.", "Open Quote")
        End If
        ' Blank, cancelled or non-numeric input skips the lookup and ends in the error message
        ' below; only a parsed Long is written into the SQL text.
        If Len(sVals) > 0 AndAlso Long.TryParse(sVals, nQuoteId) Then
            sSQL = "SELECT quote_id FROM tbQuotes where quote_id = " & nQuoteId.ToString
            sTBL = "tbOpenQuote"
            bSuccess = GetDataIntoDataSet(sSQL, sTBL, dsCustID)

            If dsCustID.Tables(0).Rows.Count > 0 Then
                bOPEN_QUOTE = True
                ' The mode, the open id and frmQuote.bQUOTE_OPEN_ID2 are set only for the life of
                ' the modal dialog and cleared after it. arrCustQuote and arrInvQuote are saved
                ' before and restored after, so anything the dialog writes to them is undone.
                bQUOTE_MODE = "OPEN"
                bQUOTE_OPEN_ID = sVals
                sCustQuote = arrCustQuote
                sInvQuote = arrInvQuote
                frm = New frmQuote
                frmQuote.bQUOTE_OPEN_ID2 = sVals
                frm.ShowDialog()
                bQUOTE_MODE = ""
                bQUOTE_OPEN_ID = ""
                frmQuote.bQUOTE_OPEN_ID2 = ""
                arrCustQuote = sCustQuote
                arrInvQuote = sInvQuote
            Else
                bOPEN_QUOTE = False
            End If
        End If

        If bOPEN_QUOTE = False Then
            MessageBox.Show("You must enter in a valid quote #.", "Open Quote Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Completes the combo text to the first item that starts with what was typed, ignoring case,
    ''' and selects the added part so the next keystroke replaces it. Typing "ap" with an item
    ''' "Apple" gives "apple" with SelectionStart 2 and SelectionLength 3, keeping the user's own
    ''' letters. cbo.Text must already hold the keystroke, as in a KeyUp handler. Backspace, Delete
    ''' and the arrow keys are not completed, so erasing or moving doesn't bring the text back.
    ''' </summary>
    Public Sub AutoCompleteCombo(ByVal cbo As System.Windows.Forms.ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim nIndex As Integer
        Dim oItem As Object
        Dim sRest As String
        Dim sItemText As String
        Dim sTyped As String

        Select Case e.KeyCode
            Case Keys.Back
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Delete, Keys.Down
                Return
            Case Else
                sTyped = cbo.Text
                nIndex = cbo.FindString(sTyped)
                If nIndex >= 0 Then
                    oItem = cbo.Items(nIndex)
                    sItemText = cbo.GetItemText(oItem)
                    sRest = sItemText.Substring(sTyped.Length)
                    cbo.Text = sTyped & sRest
                    cbo.SelectionStart = sTyped.Length
                    cbo.SelectionLength = sRest.Length
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Selects the item whose text matches the combo text exactly, ignoring case; with no match
    ''' FindStringExact gives -1, which clears the selection.
    ''' </summary>
    Public Sub FindAndSelect(ByVal cboLeadsource As System.Windows.Forms.ComboBox)
        Dim nIndex As Integer = cboLeadsource.FindStringExact(cboLeadsource.Text)
        cboLeadsource.SelectedIndex = nIndex
    End Sub

    ''' <summary>
    ''' Writes dsSave as XML without a schema into the local data folder and returns it, or returns
    ''' Nothing when offline or when the folder can't be made. "Customers" and "Inventory" map to
    ''' tbClientInfo.xml and tbInventory.xml, the names LoadDataSetFromXML opens when given those
    ''' table names. Other names add nIndex when it is non-zero, so "tbQuotes" with 2 writes
    ''' tbQuotes2.xml.
    ''' </summary>
    Public Function SaveDataSetToXML(ByVal dsSave As DataSet, ByVal sTable As String, Optional ByVal nIndex As Integer = 0) As DataSet
        Dim dsReturn As DataSet = Nothing
        Dim bPathOK As Boolean
        Dim dsData_Save As DataSet = dsSave
        Dim sFileName As String

        Select Case sTable
            Case "Customers"
                sFileName = "tbClientInfo.xml"
            Case "Inventory"
                sFileName = "tbInventory.xml"
            Case Else
                If nIndex = 0 Then
                    sFileName = sTable & ".xml"
                Else
                    sFileName = sTable & nIndex.ToString & ".xml"
                End If
        End Select

        If gCHECK_ONLINE Then
            bPathOK = CheckPathExists(gDATA_PATH)
            If bPathOK Then
                ' IgnoreSchema leaves out types and keys, so reading the file back through
                ' LoadDataSetFromXML infers the columns from the data, as strings.
                dsData_Save.WriteXml(FilePathCheck(gDATA_PATH) & sFileName, XmlWriteMode.IgnoreSchema)
                Return dsData_Save
            End If
        End If
        Return dsReturn
    End Function

    ''' <summary>
    ''' Reads gDATA_PATH plus sTable plus ".XML" into a new DataSet. A missing file shows a message
    ''' and returns Nothing. Other errors, such as a missing folder, which raises
    ''' DirectoryNotFoundException, are not caught and reach the caller.
    ''' </summary>
    Public Shared Function LoadDataSetFromXML(ByVal sTable As String) As DataSet
        Dim dsReturn As DataSet = Nothing
        Dim dsLoad As New DataSet
        Dim sFile As String = FilePathCheck(gDATA_PATH) & sTable & ".XML"
        Try
            Dim fsXML As New FileStream(sFile, FileMode.Open)
            Dim xmlReader As New XmlTextReader(fsXML)
            ' With no resolver, external entities and DTDs referenced by the file are not fetched.
            xmlReader.XmlResolver = Nothing
            dsLoad.ReadXml(xmlReader)
            xmlReader.Close()
        Catch ex As FileNotFoundException
            MessageBox.Show("No offline data files available [" & sTable & "].  View data online and save to offline." & vbCrLf & "You may need to call your system administrator to restore backups if you are traveling.", "No offline data files", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return dsReturn
        End Try
        dsReturn = dsLoad
        Return dsReturn
    End Function

    ''' <summary>
    ''' Downloads one table for offline use. bOffline points the shared connection at the local
    ''' database, otherwise at the configured server, and SetConnection rebuilds gCONN first, so the
    ''' call also leaves the whole program in that mode. The table's refOffline row supplies the key
    ''' used for ordering and sets gFOREIGN_KEY; with no such row the result is Nothing. The query
    ''' is then shaped per table and filled together with its source schema.
    ''' </summary>
    Public Function GetOfflineDataSet(ByVal sTable As String, ByVal sOfflineStatus As String, ByVal nType As Integer, Optional ByVal sWhere As String = "", Optional ByVal nTop As Integer = 0, Optional ByVal bOffline As Boolean = False) As DataSet
        Dim dsReturn As DataSet = Nothing
        Dim dsKeys As DataSet = Nothing
        Dim bSuccess As Boolean
        Dim sConnection As String
        Dim dsOffline As New DataSet
        Dim sOrderBy As String
        Dim sStatusWhere As String = ""

        If bOffline Then
            gCONN_SERVER_TYPE = "1"
            gCHECK_ONLINE = False
        Else
            gCONN_SERVER_TYPE = gCONN_SERVER_TYPE_GLOBAL
            gCHECK_ONLINE = True
        End If
        bSuccess = SetConnection()
        sConnection = gCONN

        Try
            Dim conn As AdsConnection
            Dim sTableName As String
            Dim sSQLKeys As String
            Dim sSQL As String
            Dim sKeyTable As String
            Dim sOnlineKey As String

            conn = New AdsConnection(sConnection)
            sSQLKeys = "SELECT t1.*  FROM refOffline t1  WHERE (t1.sTableName='" & sTable & "') ORDER BY t1.id"
            sKeyTable = "tbRefOfflineKeys"
            bSuccess = GetDataIntoDataSet(sSQLKeys, sKeyTable, dsKeys)
            If bSuccess Then
                ' Only the first refOffline row for the table is used, as ordered by its id.
                sOnlineKey = dsKeys.Tables(0).Rows(0)("sOnline_Key").ToString
                gFOREIGN_KEY = dsKeys.Tables(0).Rows(0)("sForeign_Key").ToString
                If Not dsKeys Is Nothing Then
                    dsKeys = Nothing
                End If
                sOrderBy = " ORDER BY " & sOnlineKey

                Select Case sTable
                    Case "tbInvoices"
                        sSQL = "SELECT * FROM tbInvoices "
                        sTableName = "tbInvoices"
                    Case "tbQuotes"
                        sSQL = "SELECT * FROM tbQuotes "
                        sTableName = "tbQuotes"
                    Case "tbClientInfo"
                        sSQL = "SELECT id, parent_ref, address_city, address_country, address_line_a, address_line_b, address_postalcode, address_state, client_isactive, client_name, contact_email, contact_faxnumber, contact_othernumber, contact_name, contact_notes, contact_phoneMobile, contact_phoneNumber, contact_phonePager, contact_prefermethod, contact_prefix, contact_title, contact_type, contact_website, employee_id, lastContactDate, lastUpdated, nTaxRate, nActive, nextContactDate, nextContactTime, nQuickReminder, orig_client_id, sOfflineStatus, ud1, ud2, shipto_active, outlook_id, quickbooks_id,  contact_type_desc, contact_stage_desc, contact_salesperson_desc,  contact_leadsource_desc, contact_status_desc,  billto_active, ship_line_a, ship_line_b, ship_city, ship_state, ship_postalcode,  ship_country, contact_stage_id, contact_status_id, contact_leadsource_id, contact_salesperson_id FROM tbClientInfo "
                        sTableName = "tbClientInfo"
                    Case "tbInventory"
                        sSQL = "SELECT ap_ChartOfAccountGLMap, ap_ChartOfAccountId, ap_ChartOfAccountNote, cat_id, condition, cust_owner, cust_owner_id, cust_owner_percent, cust_soldto, cust_soldto_id, date_listed, [description], [detail], id, invoice_num, item_num, item_type, lastUpdated, leadTime, [manufacturer], [model], nActive, notes, onOrder, price_as_is, price_gwc, price_new, price_recondition, purchase_cost, purchase_date, quantity, quickbooks_id, reorderLevel, ser_num, sLocWarehouse, sOfflineStatus, soldto_cost, soldto_date, [status], subcat_id, ud1, ud2, website_active, website_special, cat_name, desc_status, desc_condition,  desc_location, ap_Description FROM tbInventory "
                        ' nINV_StatusCodes is Nothing until LoadGlobalInventory has built it;
                        ' reading Length then throws, and the catch shows the download error.
                        If nINV_StatusCodes.Length = 0 Then
                            sStatusWhere = ""
                        Else
                            ' The exclusion is joined only to the sOfflineStatus filter further
                            ' down; a call without a status returns all statuses.
                            sStatusWhere = " AND [STATUS] NOT IN (" & nINV_StatusCodes & ")"
                        End If
                        sTableName = "tbInventory"
                    Case Else
                        ' For other tables, online reads return the whole table or its TOP nTop
                        ' rows. Offline reads join each row to its parent by nType: 2 to
                        ' tbClientInfo through client_id, 1 to tbInventory through inventory_id,
                        ' and any other value to tbQuotes through quote_id. They are then filtered
                        ' on the parent's sOfflineStatus.
                        If gCHECK_ONLINE Then
                            If nTop = 0 Then
                                sSQL = "SELECT t1.* FROM " & sTable & " t1 "
                            Else
                                sSQL = "SELECT TOP " & nTop.ToString & " t1.* FROM " & sTable & " t1 "
                            End If
                            sOrderBy = "ORDER BY t1." & sOnlineKey
                        Else
                            If nType = 2 Then
                                If nTop = 0 Then
                                    sSQL = "SELECT t1.* FROM " & sTable & " t1 INNER JOIN tbClientInfo t2 ON (t1.client_id = t2.id) "
                                Else
                                    sSQL = "SELECT TOP " & nTop.ToString & " t1.* FROM " & sTable & " t1 INNER JOIN tbClientInfo t2 ON (t1.client_id = t2.id) "
                                End If
                            ElseIf nType = 1 Then
                                If nTop = 0 Then
                                    sSQL = "SELECT t1.* FROM " & sTable & " t1 INNER JOIN tbInventory t2 ON (t1.inventory_id = t2.id) "
                                Else
                                    sSQL = "SELECT TOP " & nTop.ToString & " t1.* FROM " & sTable & " t1 INNER JOIN tbInventory t2 ON (t1.inventory_id = t2.id) "
                                End If
                            Else
                                If nTop = 0 Then
                                    sSQL = "SELECT t1.* FROM " & sTable & " t1 INNER JOIN tbQuotes t2 ON (t1.quote_id = t2.quote_id) "
                                Else
                                    sSQL = "SELECT TOP " & nTop.ToString & " t1.* FROM " & sTable & " t1 INNER JOIN tbQuotes t2 ON (t1.quote_id = t2.quote_id) "
                                End If
                            End If
                            sOrderBy = "ORDER BY t1." & sOnlineKey
                            If sOfflineStatus.Length > 0 Then
                                If sStatusWhere.Length > 0 Then
                                    sSQL = sSQL & " WHERE t2.sOfflineStatus='" & sOfflineStatus & "'" & sStatusWhere
                                Else
                                    sSQL = sSQL & " WHERE t2.sOfflineStatus='" & sOfflineStatus & "'"
                                End If
                            End If
                        End If
                        ' Clearing both keeps the generic status clause below from adding a second
                        ' WHERE, and it means these tables come back without an ORDER BY.
                        sTableName = sTable
                        sOfflineStatus = ""
                        sOrderBy = ""
                End Select

                ' For example, tbQuotes with status 'A' becomes SELECT * FROM tbQuotes WHERE
                ' sOfflineStatus='A', followed by ORDER BY and the key from refOffline.
                If sOfflineStatus.Length > 0 Then
                    If sStatusWhere.Length > 0 Then
                        sSQL = sSQL & " WHERE sOfflineStatus='" & sOfflineStatus & "'" & sStatusWhere
                    Else
                        sSQL = sSQL & " WHERE sOfflineStatus='" & sOfflineStatus & "'"
                    End If
                End If
                ' sWhere brings its own WHERE keyword, so pass it only on calls without
                ' sOfflineStatus.
                If sWhere.Length > 0 Then
                    sSQL = sSQL & " WHERE " & sWhere
                End If
                If sOrderBy.Length > 0 Then
                    sSQL &= sOrderBy
                End If

                daCustomers = New AdsDataAdapter(sSQL, conn)
                ' FillSchema gives the table its primary key and column types from the source
                ' before the rows arrive.
                daCustomers.FillSchema(dsOffline, SchemaType.Source, sTableName)
                daCustomers.Fill(dsOffline, sTableName)
                dsReturn = dsOffline
            Else
                If Not dsReturn Is Nothing Then
                    dsReturn = Nothing
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Downloading: " & sTable & "... Error attempting to connect to database installed on the network.  For help trying to connect Online, please contact your administrator - " & vbCrLf & vbCrLf & ex.Message.ToString, "Offline: Download data error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            dsReturn = Nothing
        Finally
            If Not daCustomers Is Nothing Then
                daCustomers = Nothing
            End If
        End Try
        Return dsReturn
    End Function

    ''' <summary>
    ''' Pushes rows edited offline, passed in dsUpdate, to the server copy of sTable. It forces
    ''' online mode, reads the matching server rows with their schema, copies or deletes rows in
    ''' that set, and sends GetChanges through an adapter whose commands come from a command
    ''' builder. sAction "D" deletes every server row whose key appears in dsUpdate; any other
    ''' action updates or adds rows. Returns True when the adapter update ran, even if single rows
    ''' failed.
    ''' </summary>
    Public Function UpdateOnlineDataSet(ByVal dsUpdate As DataSet, ByRef dsOriginal As DataSet, ByVal nType As Integer, ByVal sTable As String, ByVal sKey As String, ByVal sAction As String) As Boolean
        Dim bResult As Boolean = False
        Dim drFind As DataRow = Nothing
        Dim drNew As DataRow = Nothing
        Dim bConnOK As Boolean = False
        Dim bAddNew As Boolean = False
        Dim conn As New AdsConnection
        Dim dsNew As New DataSet
        Dim dsOnline As New DataSet
        Dim dsTemp As New DataSet
        Dim dsIn As New DataSet
        Dim dsOld As New DataSet
        Dim i As Integer
        Dim sKeyIds As String = ""
        Dim sTableName As String
        Dim sOrderBy As String = ""
        Dim sSQL As String
        Dim sWhere As String = ""

        Try
            Dim nCol As Integer
            Dim da As AdsDataAdapter
            Dim cb As AdsCommandBuilder
            Dim dsChanges As DataSet = Nothing
            Dim nKey As Double
            Dim arrErrors As DataRow()
            Dim nRows As Integer

            bAddNew = False
            dsIn = dsUpdate
            dsOld = dsOriginal
            dsNew = dsUpdate
            dsNew.DataSetName = sTable
            dsOnline.DataSetName = sTable
            ' Going online here changes gCONN and gCHECK_ONLINE for the whole program, not just
            ' for this call.
            gCONN_SERVER_TYPE = gCONN_SERVER_TYPE_GLOBAL
            gCHECK_ONLINE = True
            bConnOK = SetConnection()
            conn.ConnectionString = gCONN

            ' For example, dsNew ids 5, 9 and 1002 give WHERE id IN (5,9,1002), and the same list
            ' is kept in gOFFLINE_PrimaryKeyIds. The key values go in unquoted, so sKey must be
            ' numeric. An empty table adds no filter, so the select then reads every server row.
            If sTable = "tbClientInfo" Or sTable = "tbInventory" Then
                For i = 0 To dsNew.Tables(sTable).Rows.Count - 1
                    If Len(sKeyIds) = 0 Then
                        sKeyIds = dsNew.Tables(sTable).Rows(i)(sKey).ToString
                    Else
                        sKeyIds = sKeyIds & "," & dsNew.Tables(sTable).Rows(i)(sKey).ToString
                    End If
                Next
                If Len(sKeyIds) > 0 Then
                    sWhere = " WHERE " & sKey & " IN (" & sKeyIds & ")"
                    gOFFLINE_PrimaryKeyIds = sKeyIds
                End If
            Else
                sKeyIds = gOFFLINE_PrimaryKeyIds
            End If

            sOrderBy = " ORDER BY " & sKey
            Select Case sTable
                Case "tbQuotes"
                    sSQL = "SELECT * FROM tbQuotes "
                    sTableName = "tbQuotes"
                Case "tbClientInfo"
                    sSQL = "SELECT id, parent_ref, address_city, address_country, address_line_a, address_line_b, address_postalcode, address_state, client_isactive, client_name, contact_email, contact_faxnumber, contact_othernumber, contact_name, contact_notes, contact_phoneMobile, contact_phoneNumber, contact_phonePager, contact_prefermethod, contact_prefix, contact_title, contact_type, contact_website, employee_id, lastContactDate, lastUpdated, nTaxRate, nActive, nextContactDate, nextContactTime, nQuickReminder, orig_client_id, sOfflineStatus, ud1, ud2, shipto_active, outlook_id, quickbooks_id,  contact_type_desc, contact_stage_desc, contact_salesperson_desc,  contact_leadsource_desc, contact_status_desc,  billto_active, ship_line_a, ship_line_b, ship_city, ship_state, ship_postalcode,  ship_country, contact_stage_id, contact_status_id, contact_leadsource_id, contact_salesperson_id FROM tbClientInfo "
                    sTableName = "tbClientInfo"
                Case "tbInventory"
                    sSQL = "SELECT ap_ChartOfAccountGLMap, ap_ChartOfAccountId, ap_ChartOfAccountNote, cat_id, condition, cust_owner, cust_owner_id, cust_owner_percent, cust_soldto, cust_soldto_id, date_listed, [description], [detail], id, invoice_num, item_num, item_type, lastUpdated, leadTime, [manufacturer], [model], nActive, [notes], onOrder, price_as_is, price_gwc, price_new, price_recondition, purchase_cost, purchase_date, quantity, quickbooks_id, reorderLevel, ser_num, sLocWarehouse, sOfflineStatus, soldto_cost, soldto_date, [status], subcat_id, ud1, ud2, website_active, website_special, cat_name, desc_status, desc_condition,  desc_location, ap_Description FROM tbInventory "
                    ' The status exclusion joins the id filter with AND, or stands alone when
                    ' there is no id filter.
                    If Len(sWhere) > 0 Then
                        If Len(nINV_StatusCodes) > 0 Then
                            sWhere = sWhere & " AND [STATUS] NOT IN (" & nINV_StatusCodes & ")"
                        End If
                    Else
                        If Len(nINV_StatusCodes) > 0 Then
                            sWhere = " WHERE [STATUS] NOT IN (" & nINV_StatusCodes & ")"
                        End If
                    End If
                    sTableName = "tbInventory"
                ' Other tables are read whole, and every incoming row is appended to them as a new
                ' row.
                Case Else
                    bAddNew = True
                    If nType = 2 Then
                        sSQL = "SELECT t1.* FROM " & sTable & " t1 "
                    ElseIf nType = 1 Then
                        sSQL = "SELECT t1.* FROM " & sTable & " t1 "
                    Else
                        sSQL = "SELECT t1.* FROM " & sTable & " t1 "
                    End If
                    sOrderBy = ""
                    sWhere = ""
                    sTableName = sTable
            End Select

            If Len(sWhere) > 0 Then
                sSQL = sSQL & sWhere
            End If
            If Len(sOrderBy) > 0 Then
                sSQL &= sOrderBy
            End If

            ' An Open failure is ignored here; the adapter calls below then try to open the
            ' connection themselves, and their errors reach the outer catch.
            Try
                conn.Open()
            Catch ex As Exception
            End Try

            da = New AdsDataAdapter(sSQL, conn)
            da.FillSchema(dsOnline, SchemaType.Source, sTable)
            da.TableMappings.Add(sTable, sTable)
            da.SelectCommand.CommandText = sSQL
            ' The command builder derives INSERT, UPDATE and DELETE from the select and the key
            ' read by FillSchema; a select without a primary key can't produce the UPDATE and
            ' DELETE commands.
            cb = New AdsCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            da.DeleteCommand = cb.GetDeleteCommand()
            da.SelectCommand.Connection = conn
            da.InsertCommand.Connection = conn
            da.UpdateCommand.Connection = conn
            da.DeleteCommand.Connection = conn
            If Not dsOnline Is Nothing Then
                dsOnline.Clear()
            End If
            da.Fill(dsOnline, sTable)
            Dim arrKeys As DataColumn() = dsOnline.Tables(0).PrimaryKey
            dsOnline.Tables(0).PrimaryKey = arrKeys
            ' Read-only columns in the source schema are made writable so that the ItemArray
            ' copies below can set them.
            For nCol = 0 To dsOnline.Tables(0).Columns.Count - 1
                dsOnline.Tables(0).Columns(nCol).ReadOnly = False
            Next

            If Not dsNew Is Nothing Then
                dsChanges = New DataSet(sTable)
                If Not dsOnline Is Nothing Then
                    If sAction = "D" Then
                        If Not dsOnline Is Nothing Then
                            Try
                                ' dsOld refers to the caller's dsOriginal object, so Clear empties
                                ' the caller's set; reassigning dsOld on the next step does not
                                ' change dsOriginal.
                                dsOld.Clear()
                            Catch ex As Exception
                            End Try
                        End If
                        dsOld = dsOnline
                        For i = 0 To dsOld.Tables(sTable).Rows.Count - 1
                            Try
                                nKey = CDbl(dsOld.Tables(0).Rows(i)(sKey))
                                ' Find needs a primary key on dsNew's first table. Without one it
                                ' throws, the empty catch swallows it, and no row is deleted.
                                drFind = dsNew.Tables(0).Rows.Find(nKey)
                                If drFind IsNot Nothing Then
                                    Try
                                        dsOnline.Tables(0).Rows.Find(nKey).Delete()
                                    Catch ex As Exception
                                    End Try
                                End If
                            Catch ex As Exception
                            End Try
                            If Not drFind Is Nothing Then
                                drFind = Nothing
                            End If
                        Next
                        dsOnline.Tables(0).EndLoadData()
                        ' GetChanges holds only the deleted rows; when none matched it returns
                        ' Nothing and no update is sent.
                        dsChanges = dsOnline.GetChanges()
                    Else
                        nCol = 0
                        For i = 0 To dsNew.Tables(sTable).Rows.Count - 1
                            Try
                                If bAddNew Then
                                    ' Each offline row gets its own new row.
                                    drNew = dsOnline.Tables(0).NewRow()
                                    For nCol = 0 To dsNew.Tables(0).Columns.Count - 1
                                        drNew(dsNew.Tables(0).Columns(nCol).ColumnName.ToString) = dsNew.Tables(0).Rows(i)(nCol)
                                    Next
                                    dsOnline.Tables(0).Rows.Add(drNew)
                                ElseIf i < dsOnline.Tables(sTable).Rows.Count Then
                                    dsOnline.Tables(sTable).Rows(i).ItemArray = dsNew.Tables(sTable).Rows(i).ItemArray
                                Else
                                    ' A row added offline (its id above the server's, in the space
                                    ' allocated for offline work) is not on the server yet.
                                    dsOnline.Tables(sTable).Rows.Add(dsNew.Tables(sTable).Rows(i).ItemArray)
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                        dsOnline.Tables(0).EndLoadData()
                        dsChanges = dsOnline.GetChanges()
                        If Not drNew Is Nothing Then
                            drNew = Nothing
                        End If
                    End If
                End If

                If dsNew.Tables(sTable).Rows.Count > 0 Then
                    arrErrors = dsOnline.Tables(sTable).GetErrors()
                    For Each drError As DataRow In arrErrors
                        drError.ClearErrors()
                    Next
                    Try
                        If Not dsChanges Is Nothing Then
                            ' With ContinueUpdateOnError, a failing row gets a RowError and the
                            ' rest still go through, so True doesn't mean every row reached the
                            ' server.
                            da.ContinueUpdateOnError = True
                            nRows = da.Update(dsChanges, sTable)
                            bResult = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Else
                bResult = False
            End If

        Catch ex As OleDbException
            bResult = False
            ' The branches follow their messages: code 17 is handled as a lost network connection
            ' and ends the program, and 2627 as a duplicate key that discards the pending changes.
            Select Case ex.ErrorCode
                Case 17
                    MessageBox.Show("Error attempting to connect to database installed on the network.  For help trying to connect Online, please contact your administrator.", "Error connecting to database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Application.Exit()
                Case 2627
                    MsgBox("2 Records were added with the same primary key.  Changes canceled.", MsgBoxStyle.Critical, "Error updating database, Online/Offline")
                    dsOnline.RejectChanges()
                    bResult = False
            End Select
        Catch ex As Exception
            bResult = False
        Finally
            If Not conn Is Nothing Then
                conn.Close()
                conn = Nothing
            End If
            If Not dsNew Is Nothing Then
                dsNew = Nothing
            End If
            If Not dsOnline Is Nothing Then
                dsOnline = Nothing
            End If
            If Not dsTemp Is Nothing Then
                dsTemp = Nothing
            End If
            If Not dsIn Is Nothing Then
                dsIn = Nothing
            End If
            If Not dsOld Is Nothing Then
                dsOld = Nothing
            End If
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Stores dsTable in the shared gDATA_ field named after sTable; the name must match exactly,
    ''' including case. The field refers to the same DataSet object, not a copy. An unknown name
    ''' stores nothing and returns False.
    ''' </summary>
    Public Shared Function SetGlobalDataSet(ByVal dsTable As DataSet, ByVal sTable As String) As Boolean
        Dim bResult As Boolean = True
        Select Case sTable
            Case "tbClientAddresses2"
                gDATA_tbClientAddresses2 = dsTable
            Case "tbClientContacts2"
                gDATA_tbClientContacts2 = dsTable
            Case "tbClientCategory"
                gDATA_tbClientCategory = dsTable
            Case "tbClientEmails"
                gDATA_tbClientEmails = dsTable
            Case "tbClientHistory"
                gDATA_tbClientHistory = dsTable
            Case "tbClientWanted"
                gDATA_tbClientWanted = dsTable
            Case "tbClientWebsites"
                gDATA_tbClientWebsites = dsTable
            Case "tbDepartments"
                gDATA_tbDepartments = dsTable
            Case "tbEmployees"
                gDATA_tbEmployees = dsTable
            Case "tbInventoryCosts"
                gDATA_tbInventoryCosts = dsTable
            Case "tbInventoryFiles"
                gDATA_tbInventoryFiles = dsTable
            Case "tbInventoryPictures"
                gDATA_tbInventoryPictures = dsTable
            Case "tbPermissions"
                gDATA_tbPermissions = dsTable
            Case "tbQuotes"
                gDATA_tbQuotes = dsTable
            Case "tbRoles"
                gDATA_tbRoles = dsTable
            Case "refStates"
                gDATA_refStates = dsTable
            Case "refQuoteTemplate"
                gDATA_refQuoteTemplate = dsTable
            Case "refNamePrefix"
                gDATA_refNamePrefix = dsTable
            Case "refInventoryStatus"
                gDATA_refInventoryStatus = dsTable
            Case "refInventoryCondition"
                gDATA_refInventoryCondition = dsTable
            Case "refInventoryCategory"
                gDATA_refInventoryCategory = dsTable
            Case "refHistory"
                gDATA_refHistory = dsTable
            Case "refCustomerSubCategory"
                gDATA_refCustomerSubCategory = dsTable
            Case "refCustomerCategory"
                gDATA_refCustomerCategory = dsTable
            Case "refContactMethod"
                gDATA_refContactMethod = dsTable
            Case Else
                bResult = False
        End Select
        Return bResult
    End Function

    ''' <summary>
    ''' Reloads the user-defined label names from refUserDefined_General, in id order, into a fresh
    ''' _CUST_LABELS table with string id and description columns. Errors are swallowed, which
    ''' leaves the table empty or partly filled; callers see the result only through _CUST_LABELS.
    ''' </summary>
    Public Shared Sub LoadCustomLabels()
        Dim drLabel As DataRow = Nothing
        Dim conn As New AdsConnection
        Dim da As New AdsDataAdapter
        Dim cmd As New AdsCommand
        Dim i As Integer = 0
        Dim dsLabels As New DataSet
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Because the table is new on each call, the column check below always finds no
            ' columns and adds both.
            _CUST_LABELS = New DataTable("refUserDefined")
            If Not _CUST_LABELS Is Nothing Then
                If _CUST_LABELS.Columns.Count = 0 Then
                    _CUST_LABELS.Columns.Add("id", GetType(String))
                    _CUST_LABELS.Columns.Add("description", GetType(String))
                End If
            End If
            conn.ConnectionString = gCONN
            cmd.CommandText = "SELECT t1.id, t1.[description] FROM refUserDefined_General t1  ORDER BY t1.id "
            da.SelectCommand = cmd
            da.SelectCommand.Connection = conn
            ' Fill opens and closes conn itself; the Finally only has to dispose the objects.
            da.Fill(dsLabels)
            If Not dsLabels Is Nothing Then
                For i = 0 To dsLabels.Tables(0).Rows.Count - 1
                    drLabel = _CUST_LABELS.NewRow()
                    drLabel("id") = dsLabels.Tables(0).Rows(i)("id")
                    drLabel("description") = dsLabels.Tables(0).Rows(i)("description")
                    _CUST_LABELS.Rows.Add(drLabel)
                Next
            End If
        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
            If Not conn Is Nothing Then
                conn.Dispose()
                conn = Nothing
            End If
            If Not da Is Nothing Then
                da.Dispose()
                da = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
            If Not dsLabels Is Nothing Then
                dsLabels = Nothing
            End If
            If Not drLabel Is Nothing Then
                drLabel = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills DATA_GLOBAL_CUST.tbClientInfo with the list columns of every customer, active or not.
    ''' Fill appends, so if the table has no primary key a repeated call adds the same rows again.
    ''' Errors are swallowed, leaving whatever was loaded.
    ''' </summary>
    Public Shared Sub LoadGlobalCustomers()
        Dim conn As New AdsConnection
        Dim da As New AdsDataAdapter
        Dim cmd As New AdsCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            conn.ConnectionString = gCONN
            cmd.CommandText = "SELECT t1.id, t1.lastContactDate, t1.nextContactDate, t1.nActive,  t1.client_name, t1.contact_name, t1.contact_phoneNumber, t1.contact_phoneMobile,  t1.contact_website, t1.contact_email, t1.contact_notes, t1.parent_ref, t1.ud1, t1.ud2,  t1.contact_type_desc, t1.contact_stage_desc, t1.contact_salesperson_desc,  t1.contact_leadsource_desc, t1.contact_status_desc,  t1.orig_client_id, t1.address_city, t1.address_state, t1.address_postalcode, t1.sOfflineStatus FROM tbClientInfo t1 "
            da.SelectCommand = cmd
            da.SelectCommand.Connection = conn
            ' Constraint checks on the shared set are turned off, so the fill can't fail on
            ' constraints defined elsewhere in that set.
            DATA_GLOBAL_CUST.EnforceConstraints = False
            da.Fill(DATA_GLOBAL_CUST, "tbClientInfo")
        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
            If Not conn Is Nothing Then
                conn.Dispose()
                conn = Nothing
            End If
            If Not da Is Nothing Then
                da.Dispose()
                da = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills DATA_GLOBAL_INV.tbInventory. A non-empty sWhere is used as the whole clause, WHERE
    ''' included, and leaves nINV_StatusCodes as it was. Otherwise the clause comes from
    ''' gDISPLAYINVENTORY_ACTIVE and the status names checked in the menu, and nINV_StatusCodes is
    ''' rebuilt, ready for GetOfflineDataSet and UpdateOnlineDataSet to reuse. Like
    ''' LoadGlobalCustomers, it appends rows and swallows errors.
    ''' </summary>
    Public Shared Sub LoadGlobalInventory(Optional ByVal sWhere As String = "")
        Dim conn As AdsConnection
        Dim da As AdsDataAdapter
        Dim cmd As AdsCommand
        Dim bSuccess As Boolean
        Dim sWhereClause As String
        Dim dsStatus As DataSet
        Dim i As Integer = 0
        Dim j As Integer = 0
        conn = New AdsConnection
        da = New AdsDataAdapter
        cmd = New AdsCommand
        sWhereClause = ""
        dsStatus = New DataSet
        bSuccess = False
        Try
            Dim arrStatus() As String
            Dim sSQL As String

            Cursor.Current = Cursors.WaitCursor
            conn.ConnectionString = gCONN
            If Len(sWhere) > 0 Then
                sWhereClause = sWhere
            Else
                Try
                    If Not dsStatus Is Nothing Then
                        dsStatus = Nothing
                    End If
                    sSQL = "SELECT id, desc_status FROM refInventoryStatus ORDER BY desc_status"
                    bSuccess = GetDataIntoDataSet(sSQL, "refInventoryStatus", dsStatus)
                Catch ex As Exception
                End Try

                nINV_StatusCodes = ""
                If Len(gLoadInventoryStatusForMenu) > 0 Then
                    ' Each checked name is trimmed and compared case-insensitively with
                    ' desc_status. For example, "Sold, Scrap" with status rows 4 Sold and 7 Scrap
                    ' gives "4,7"; a name with no matching row adds nothing.
                    arrStatus = Split(gLoadInventoryStatusForMenu, ",")
                    For j = 0 To UBound(arrStatus, 1)
                        ' When the status lookup failed inside GetDataIntoDataSet, dsStatus is
                        ' still Nothing; with any status checked this loop then throws, and no
                        ' inventory is loaded.
                        For i = 0 To dsStatus.Tables(0).Rows.Count - 1
                            If UCase(Trim(arrStatus(j))) = UCase(Trim(dsStatus.Tables(0).Rows(i)("desc_status").ToString)) Then
                                If Len(nINV_StatusCodes) = 0 Then
                                    nINV_StatusCodes = dsStatus.Tables(0).Rows(i)("id").ToString
                                Else
                                    nINV_StatusCodes = nINV_StatusCodes & "," & dsStatus.Tables(0).Rows(i)("id").ToString
                                End If
                            End If
                        Next
                    Next
                End If

                ' "1" shows active items, "2" inactive ones, "3" anything with nActive up to 1,
                ' and any other value falls back to active only.
                If gDISPLAYINVENTORY_ACTIVE = "1" Then
                    sWhereClause = " WHERE tbInventory.nActive = 1 "
                ElseIf gDISPLAYINVENTORY_ACTIVE = "2" Then
                    sWhereClause = " WHERE (tbInventory.nActive = 0) "
                Else
                    If gDISPLAYINVENTORY_ACTIVE = "3" Then
                        sWhereClause = " WHERE tbInventory.nActive <= 1 "
                    Else
                        sWhereClause = " WHERE tbInventory.nActive = 1 "
                    End If
                End If

                ' The status codes chosen are left out of the items that the active filter shows.
                If Len(nINV_StatusCodes) > 0 Then
                    ' With the codes above the clause reads WHERE tbInventory.nActive = 1 AND
                    ' tbInventory.[STATUS] NOT IN (4,7).
                    sWhereClause = sWhereClause & " AND tbInventory.[STATUS] NOT IN (" & nINV_StatusCodes & ")"
                End If
            End If

            cmd.CommandText = "SELECT tbInventory.id, tbInventory.cat_id, tbInventory.sOfflineStatus, tbInventory.[description], tbInventory.[detail],  tbInventory.condition, tbInventory.invoice_num, tbInventory.lastUpdated,  tbInventory.manufacturer, tbInventory.model, tbInventory.nActive, tbInventory.[notes],  tbInventory.price_as_is, tbInventory.price_new, tbInventory.price_gwc, tbInventory.price_recondition,  tbInventory.ser_num, tbInventory.item_num, ap_ChartOfAccountId, ap_ChartOfAccountNote,  tbInventory.item_num, tbInventory.purchase_cost,  tbInventory.ud1, tbInventory.ud2, tbInventory.sLocWarehouse,  tbInventory.onOrder, tbInventory.reorderLevel, tbInventory.leadTime,  tbInventory.website_active, tbInventory.website_special,  tbInventory.[status], tbInventory.subcat_id, tbInventory.[quantity], tbInventory.website_active,  tbInventory.cat_name, tbInventory.desc_status, tbInventory.desc_location,  tbInventory.desc_condition, tbInventory.ap_Description FROM tbInventory " & sWhereClause
            da.SelectCommand = cmd
            da.SelectCommand.Connection = conn
            DATA_GLOBAL_INV.EnforceConstraints = False
            da.Fill(DATA_GLOBAL_INV, "tbInventory")
        Catch ex As Exception
        Finally
            Cursor.Current = Cursors.Default
            If Not conn Is Nothing Then
                conn.Dispose()
                conn = Nothing
            End If
            If Not da Is Nothing Then
                da.Dispose()
                da = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If
            If Not dsStatus Is Nothing Then
                dsStatus = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds gCONN and a new nwindConn for the database file, taken from the network folder when
    ''' gCHECK_ONLINE is True and from the local data folder otherwise. For type "1" the folder is
    ''' created if needed and the file must exist; if it doesn't, the connection falls back to Data
    ''' under the startup folder and False is returned. Types "2" and "4" skip file checks and
    ''' return True. The folder used, which may be the fallback, is written back to the matching
    ''' path field.
    ''' </summary>
    Public Shared Function SetConnection() As Boolean
        Dim bLocal As Boolean = False
        Dim bPathOK As Boolean = False
        Dim sServerType As String = Nothing
        Dim bResult As Boolean
        Dim sDBPath As String
        Dim sPath As String

        If gCHECK_ONLINE Then
            sPath = gNETWORK_PATH
        Else
            sPath = gDATA_PATH
        End If

        Select Case gCONN_SERVER_TYPE
            Case "1"
                sServerType = "1"
                bLocal = True
                bPathOK = CheckPathExists(sPath)
            Case "2"
                sServerType = "2"
                bLocal = False
                bPathOK = True
            Case "4"
                sServerType = "4"
                bLocal = False
                bPathOK = True
        End Select

        If bPathOK Then
            ' For example, gDATA_PATH "C:\App\Data" gives "C:\App\Data\" followed by gDB_NAME as
            ' the Data Source.
            sDBPath = FilePathCheck(sPath) & gDB_NAME
            If bLocal Then
                If FilePathExists(sDBPath, False) Then
                    bResult = True
                Else
                    ' The fallback still builds gCONN below, so later queries go to the startup
                    ' folder's database even though False is returned.
                    bPathOK = CheckPathExists(Application.StartupPath.ToString)
                    sPath = FilePathCheck(Application.StartupPath.ToString) & "Data\"
                    sDBPath = sPath & gDB_NAME
                    bResult = False
                End If
            Else
                bResult = True
            End If
            gCONN = "Data Source = " & sDBPath & "; User ID = ADSSYS; Password = <ADS_PASSWORD>; TableType = ADT; LockMode = PROPRIETARY; ServerType = " & sServerType & "; TrimTrailingSpaces = TRUE; Compression = ALWAYS; Shared = TRUE; Pooling = TRUE; Connection Lifetime=60"
            nwindConn = New AdsConnection(gCONN)
        Else
            ' When the folder check fails or the type is unknown, offline mode still connects to
            ' the startup folder's database and returns True, while online mode returns False and
            ' gCONN keeps its previous value.
            If gCHECK_ONLINE Then
                bResult = False
            Else
                bPathOK = CheckPathExists(Application.StartupPath.ToString)
                sPath = FilePathCheck(Application.StartupPath.ToString) & "Data\"
                sDBPath = sPath & gDB_NAME
                gCONN = "Data Source = " & sDBPath & "; User ID = ADSSYS; Password = <ADS_PASSWORD>; TableType = ADT; LockMode = PROPRIETARY; ServerType = " & sServerType & "; TrimTrailingSpaces = TRUE; Compression = ALWAYS; Shared = TRUE; Pooling = TRUE; Connection Lifetime=60"
                nwindConn = New AdsConnection(gCONN)
                bResult = True
            End If
        End If

        If gCHECK_ONLINE Then
            gNETWORK_PATH = sPath
        Else
            gDATA_PATH = sPath
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Collects the trimmed texts of the checked items under mnuStatus into
    ''' gLoadInventoryStatusForMenu, joined with ", "; if none is checked the value is "".
    ''' LoadGlobalInventory turns these names into status ids on its next unfiltered load.
    ''' </summary>
    Public Shared Sub SetInventoryStatusForMenu(ByVal mnuStatus As MenuItem)
        gLoadInventoryStatusForMenu = ""
        Dim i As Integer = 0
        For i = 0 To mnuStatus.MenuItems.Count - 1
            If mnuStatus.MenuItems(i).Checked Then
                If Len(gLoadInventoryStatusForMenu) = 0 Then
                    gLoadInventoryStatusForMenu = Trim(mnuStatus.MenuItems(i).Text)
                Else
                    gLoadInventoryStatusForMenu = gLoadInventoryStatusForMenu & ", " & Trim(mnuStatus.MenuItems(i).Text)
                End If
            End If
        Next
    End Sub

    Public Function CheckRecordStatus(ByVal sTable As String, ByVal sField As String, ByVal nId As Long) As Boolean
    End Function

    Public Function GetRecordValue(ByVal sTable As String, ByVal sField As String, ByVal nId As Integer, ByVal nType As Integer) As Object
    End Function

    Public Function ReadAppSetting(ByVal sKey As String, ByRef sValue As String) As Boolean
        Dim bResult As Boolean = False
        Dim appSettings As System.Collections.Specialized.NameValueCollection
        Dim sKeyValue As String = System.Configuration.ConfigurationSettings.AppSettings(sKey)
        Console.WriteLine("The value of Key0: " & sKeyValue)
        appSettings = System.Configuration.ConfigurationSettings.AppSettings
        For Each sName As String In appSettings.AllKeys
            Console.WriteLine("Key: " & sName & " Value: " & appSettings(sName))
        Next
        Console.ReadLine()
        Return bResult
    End Function

    ''' <summary>
    ''' Reports the first user whose zOptions sStatus is above 0, naming the employee and the
    ''' function's description from refzOptions; "" means nobody is busy. The query covers every
    ''' user's row, the caller's own included.
    ''' </summary>
    Public Shared Function GetOnlineStatusMessage(ByVal nUserId As Integer) As String
        Dim dsStatus As DataSet = Nothing
        Dim bSuccess As Boolean
        Dim sMsg As String
        Dim sSQL As String
        Dim sTable As String
        Dim sFirstName As String
        Dim sLastName As String
        Try
            sSQL = "SELECT t2.sDescription, t3.employee_firstname, t3.employee_lastname FROM zOptions t1 INNER JOIN refzOptions t2 ON (t1.sStatus=t2.id)  INNER JOIN tbEmployees t3 ON (t1.user_id = t3.employee_id) WHERE t1.sStatus > 0"
            sTable = "tbzOptions"
            ' Messages are off, so a query that fails inside GetDataIntoDataSet returns False here
            ' and the result is ""; the connection text in the catch appears only for errors
            ' raised in this method.
            bSuccess = GetDataIntoDataSet(sSQL, sTable, dsStatus, False)
            sMsg = ""
            If bSuccess Then
                If dsStatus.Tables(0).Rows.Count > 0 Then
                    sFirstName = dsStatus.Tables(0).Rows(0)("employee_firstname").ToString
                    sLastName = dsStatus.Tables(0).Rows(0)("employee_lastname").ToString
                    sMsg = "Currently, " & sFirstName & " " & sLastName & " is performing the following system function: " & dsStatus.Tables(0).Rows(0)("sDescription").ToString & "."
                Else
                    sMsg = ""
                End If
            End If
        Catch ex As Exception
            sMsg = "The system cannot currently find an online network connection." & vbCrLf & vbCrLf & "Please try connecting online again at a later time."
        End Try
        Return sMsg
    End Function

    ''' <summary>
    ''' Returns "" while there is room to add offline rows to tbInventory or tbClientInfo; otherwise
    ''' it returns the message asking the user to go online, and any other table always gets that
    ''' message. The limit is the user's zOptions offlineTableNumber plus offlineMaxInvId or
    ''' offlineMaxCustId, and the table counts as full once its highest id reaches one below that
    ''' limit.
    ''' </summary>
    Public Shared Function CheckOfflineRecordSpace(ByVal sTable As String) As String
        Dim dsMax As DataSet = Nothing
        Dim sSQL As String = Nothing
        Dim nMaxRec As Double = 0
        Dim nMaxCustId As Double = 0
        Dim nMaxInvId As Double = 0
        Dim bSuccess As Boolean
        Dim bCheck As Boolean = False
        Dim sEmpty As String = ""
        Dim sReturn As String
        Dim sMsg As String
        Dim sDataTable As String
        Dim sItems As String
        Dim nTableNumber As Integer

        sReturn = sEmpty
        Select Case sTable
            Case "tbInventory"
                bCheck = True
                sItems = "new Inventory items"
                sSQL = "SELECT max(t1.id) AS MaxInvRec FROM tbInventory t1 "
            Case "tbClientInfo"
                bCheck = True
                sItems = "new Customers"
                sSQL = "SELECT max(t1.id) AS MaxCustRec FROM tbClientInfo t1 "
            Case Else
                sReturn = ""
                sItems = "any data"
                bCheck = False
        End Select
        sMsg = "Currently, you are working in offline mode.  There is not any more allocated space to add " & sItems & ".  Please connect online to re-synchronize."

        If bCheck Then
            sDataTable = "tbzOptions"
            ' Failing to read the highest id also returns the message.
            bSuccess = GetDataIntoDataSet(sSQL, sDataTable, dsMax)
            If bSuccess Then
                If dsMax.Tables(0).Rows.Count > 0 Then
                    ' An empty table has no highest id (NULL): 0.
                    nMaxRec = Val(dsMax.Tables(0).Rows(0)(0).ToString)
                End If
                If Len(nMaxRec) > 0 Then
                    nTableNumber = 0
                    sSQL = "SELECT t1.offlineTableNumber, t1.offlineMaxInvId, t1.offlineMaxCustId FROM zOptions t1 WHERE (user_id=" & sUserId & ")"
                    dsMax.Clear()
                    sDataTable = "tbCustMaxRec"
                    bSuccess = GetDataIntoDataSet(sSQL, sDataTable, dsMax)
                    If bSuccess Then
                        If dsMax.Tables(0).Rows.Count > 0 Then
                            ' A user with no zOptions row leaves the limit at 0, so any highest id
                            ' reports the table as full.
                            nTableNumber = CInt(dsMax.Tables(0).Rows(0)("offlineTableNumber").ToString)
                            nMaxInvId = CDbl(dsMax.Tables(0).Rows(0)("offlineMaxInvId").ToString)
                            nMaxCustId = CDbl(dsMax.Tables(0).Rows(0)("offlineMaxCustId").ToString)
                        End If
                        Select Case sTable
                            Case "tbInventory"
                                nTableNumber = CInt(nTableNumber + nMaxInvId)
                            Case "tbClientInfo"
                                nTableNumber = CInt(nTableNumber + nMaxCustId)
                            Case Else
                                nTableNumber = 0
                        End Select
                    End If
                    ' For example, 5000 plus 1000 gives a limit of 6000: a highest id of 5998
                    ' leaves room and 5999 does not.
                    If nMaxRec >= nTableNumber - 1 Then
                        sReturn = sMsg
                    Else
                        sReturn = ""
                    End If
                Else
                    sReturn = sMsg
                End If
            Else
                sReturn = sMsg
            End If
        Else
            sReturn = sMsg
        End If
        Return sReturn
    End Function

    Public Sub RefreshData()
    End Sub

    Public Shared Function CheckForUpdates() As Boolean
    End Function

    Public Shared Function CheckTableExists(ByVal sTable As String) As Boolean
    End Function

    ''' <summary>
    ''' Draws bmpSource scaled to nWidth by nHeight at offset nX, nY onto a new bitmap of that same
    ''' size, using high-quality bicubic settings, so a non-zero offset shifts the picture and crops
    ''' its far edges. If anything throws, for example a zero size, the source bitmap itself is
    ''' returned.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal bmpSource As Bitmap, ByVal nX As Integer, ByVal nY As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Bitmap
        Dim bmpReturn As Bitmap
        Try
            Dim bmpNew As New Bitmap(nWidth, nHeight)
            Dim g As Graphics = Graphics.FromImage(bmpNew)
            g.CompositingQuality = CompositingQuality.HighQuality
            g.SmoothingMode = SmoothingMode.HighQuality
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(bmpSource, nX, nY, nWidth, nHeight)
            bmpReturn = bmpNew
        Catch ex As Exception
            bmpReturn = bmpSource
        Finally
        End Try
        Return bmpReturn
    End Function

    ''' <summary>
    ''' Runs one data-dictionary stored procedure on conn with the parameters it needs.
    ''' sp_ModifyTableProperty sets TABLE_ENCRYPTION on sTable to sValue, sp_ModifyDatabase sets the
    ''' property named by sTable to sValue, and sp_AddTableToDatabase adds sTable from its .adt file
    ''' in the network folder. Any other name runs nothing and still returns True. Because conn is
    ''' closed at the end, a caller that keeps using it must reopen it.
    ''' </summary>
    Public Shared Function ModifyDataDictionary(ByVal sProcedure As String, ByVal sTable As String, ByVal sValue As String, ByVal conn As AdsConnection) As Boolean
        Dim cmd As AdsCommand
        Dim bResult As Boolean
        Dim nRows As Integer = 0
        cmd = New AdsCommand
        Try
            Try
                ' Open on a connection that is already open throws; ignoring that lets callers
                ' pass the connection in either state.
                conn.Open()
            Catch ex As Exception
            End Try
            cmd = conn.CreateCommand()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = sProcedure
            Select Case sProcedure
                Case "sp_ModifyTableProperty"
                    cmd.Parameters.Add(New AdsParameter("TableName", sTable))
                    cmd.Parameters.Add(New AdsParameter("Property", "TABLE_ENCRYPTION"))
                    cmd.Parameters.Add(New AdsParameter("Value", sValue))
                    cmd.Parameters.Add(New AdsParameter("ValidationOption", "RETURN_ERROR"))
                    cmd.Parameters.Add(New AdsParameter("FailTable", "NULL"))
                Case "sp_ModifyDatabase"
                    cmd.Parameters.Add(New AdsParameter("Property", sTable))
                    cmd.Parameters.Add(New AdsParameter("Value", sValue))
                Case "sp_AddTableToDatabase"
                    cmd.Parameters.Add(New AdsParameter("TableName", sTable))
                    cmd.Parameters.Add(New AdsParameter("TablePath", FilePathCheck(gNETWORK_PATH) & sTable & ".adt"))
                    cmd.Parameters.Add(New AdsParameter("TableType", 3))
                    cmd.Parameters.Add(New AdsParameter("CharType", 1))
                    cmd.Parameters.Add(New AdsParameter("IndexFiles", ""))
                    cmd.Parameters.Add(New AdsParameter("Comment", ""))
                Case Else
                    sProcedure = ""
            End Select
            If Len(sProcedure) > 0 Then
                nRows = cmd.ExecuteNonQuery()
            End If
            bResult = True
        Catch ex As Exception
            bResult = False
        Finally
            If Not conn Is Nothing Then
                conn.Close()
            End If
            If Not cmd Is Nothing Then
                cmd = Nothing
            End If
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Takes the same procedures and parameters and behaves the same way as ModifyDataDictionary,
    ''' including closing conn at the end.
    ''' </summary>
    Public Shared Function ExecuteDataDictionaryProc(ByVal sProcedure As String, ByVal sTable As String, ByVal sValue As String, ByVal conn As AdsConnection) As Boolean
        Dim cmd As AdsCommand
        Dim bResult As Boolean
        Dim nRows As Integer = 0
        cmd = New AdsCommand
        Try
            Try
                conn.Open()
            Catch ex As Exception
            End Try
            cmd = conn.CreateCommand()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = sProcedure
            Select Case sProcedure
                Case "sp_ModifyTableProperty"
                    cmd.Parameters.Add(New AdsParameter("TableName", sTable))
                    cmd.Parameters.Add(New AdsParameter("Property", "TABLE_ENCRYPTION"))
                    cmd.Parameters.Add(New AdsParameter("Value", sValue))
                    cmd.Parameters.Add(New AdsParameter("ValidationOption", "RETURN_ERROR"))
                    cmd.Parameters.Add(New AdsParameter("FailTable", "NULL"))
                Case "sp_ModifyDatabase"
                    cmd.Parameters.Add(New AdsParameter("Property", sTable))
                    cmd.Parameters.Add(New AdsParameter("Value", sValue))
                Case "sp_AddTableToDatabase"
                    cmd.Parameters.Add(New AdsParameter("TableName", sTable))
                    cmd.Parameters.Add(New AdsParameter("TablePath", FilePathCheck(gNETWORK_PATH) & sTable & ".adt"))
                    cmd.Parameters.Add(New AdsParameter("TableType", 3))
                    cmd.Parameters.Add(New AdsParameter("CharType", 1))
                    cmd.Parameters.Add(New AdsParameter("IndexFiles", ""))
                    cmd.Parameters.Add(New AdsParameter("Comment", ""))
                Case Else
                    sProcedure = ""
            End Select
            If Len(sProcedure) > 0 Then
                nRows = cmd.ExecuteNonQuery()
            End If
            bResult = True
        Catch ex As Exception
            bResult = False
        Finally
            If Not conn Is Nothing Then
                conn.Close()
            End If
            If Not cmd Is Nothing Then
                cmd = Nothing
            End If
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Applies pending schema work with exclusive access. First, table files shipped beside the
    ''' program and named in tbAlter.update replace their copies in the data folder and are re-added
    ''' to the dictionary. Then each active tbAlter row, in id order, makes sure its table is in the
    ''' dictionary and runs its ALTER text between the encryption changes. Finally, search indexes
    ''' are made on tbInventory and tbClientInfo. Online, tbAlter is then emptied so the same rows
    ''' don't run again.
    ''' </summary>
    Public Shared Function UpdateDatabaseStructure(ByVal sOption As String) As Boolean
        Dim conn As AdsConnection = Nothing
        Dim rdExtended As AdsExtendedReader
        Dim i As Integer = 0
        Dim bSuccess As Boolean = False
        Dim bTableFound As Boolean = False
        Dim dsAlter As New DataSet
        Dim cmd As New AdsCommand
        Dim sAlterSQL As String = ""
        Dim sSQL As String = ""
        Dim sTableName As String = ""
        Dim sPath As String = ""
        Dim j As Integer = 0
        Dim bResult As Boolean
        Try
            Dim arrTables() As Object
            Dim srUpdate As StreamReader
            Dim sLine As String
            Dim bMoved As Boolean
            Dim sFreePath As String
            Dim sFreePassword As String
            Dim nFreeResult As Long

            ' Local type "1" works in the network or local data folder according to the mode;
            ' other types use gNETWORK_MAPPED as the file location.
            If gCONN_SERVER_TYPE = "1" Then
                If gCHECK_ONLINE Then
                    sPath = gNETWORK_PATH
                Else
                    sPath = gDATA_PATH
                End If
            Else
                sPath = gNETWORK_MAPPED
            End If
            conn = New AdsConnection()
            conn.ConnectionString = gCONN
            ' Replacing the first "Shared = TRUE" with FALSE opens the tables exclusively for the
            ' structure changes. This relies on gCONN having been built by SetConnection with that
            ' exact text.
            conn.ConnectionString = Replace(gCONN, "Shared = TRUE", "Shared = FALSE", 1, 1, CompareMethod.Text)
            conn.ConnectionString = conn.ConnectionString & ""
            conn.Open()
            ' The table names are read once here and used below to decide which tbAlter tables
            ' still need adding to the dictionary.
            arrTables = conn.GetTableNames()

            If File.Exists(FilePathCheck(Application.StartupPath) & "tbAlter.update") Then
                srUpdate = New StreamReader(FilePathCheck(Application.StartupPath) & "tbAlter.update")
                sLine = ""
                bMoved = False
                Do While srUpdate.Peek() <> -1
                    bMoved = False
                    ' Each non-empty line names a table. It is dropped through gCONN and freed
                    ' from the dictionary, and its .adt, .adi and .adm files in the startup folder
                    ' replace those in the data folder. It is re-added only when at least one of
                    ' its files moved.
                    sLine = srUpdate.ReadLine()
                    If Len(sLine) > 0 Then
                        bSuccess = GetDataAndUpdate("DROP TABLE " & sLine, 0, "", "", False)
                        sFreePath = FilePathCheck(gNETWORK_PATH) & sLine & ".adt"
                        sFreePassword = "NULL"
                        nFreeResult = ACE.AdsDDFreeTable(sFreePath, sFreePassword)
                        If File.Exists(FilePathCheck(Application.StartupPath) & sLine & ".adt") Then
                            Try
                                If File.Exists(FilePathCheck(sPath) & sLine & ".adt") Then
                                    Kill(FilePathCheck(sPath) & sLine & ".adt")
                                    Application.DoEvents()
                                End If
                                File.Move(FilePathCheck(Application.StartupPath) & sLine & ".adt", FilePathCheck(sPath) & sLine & ".adt")
                                bMoved = True
                            Catch ex As Exception
                            End Try
                        End If
                        If File.Exists(FilePathCheck(Application.StartupPath) & sLine & ".adi") Then
                            Try
                                If File.Exists(FilePathCheck(sPath) & sLine & ".adi") Then
                                    Kill(FilePathCheck(sPath) & sLine & ".adi")
                                    Application.DoEvents()
                                End If
                                File.Move(FilePathCheck(Application.StartupPath) & sLine & ".adi", FilePathCheck(sPath) & sLine & ".adi")
                                bMoved = True
                            Catch ex As Exception
                            End Try
                        End If
                        If File.Exists(FilePathCheck(Application.StartupPath) & sLine & ".adm") Then
                            Try
                                If File.Exists(FilePathCheck(sPath) & sLine & ".adm") Then
                                    Kill(FilePathCheck(sPath) & sLine & ".adm")
                                    Application.DoEvents()
                                End If
                                File.Move(FilePathCheck(Application.StartupPath) & sLine & ".adm", FilePathCheck(sPath) & sLine & ".adm")
                                bMoved = True
                            Catch ex As Exception
                            End Try
                        End If
                        If bMoved Then
                            bSuccess = ModifyDataDictionary("sp_AddTableToDatabase", sLine, "", conn)
                        End If
                    End If
                Loop
                If Not srUpdate Is Nothing Then
                    srUpdate.Close()
                    srUpdate = Nothing
                End If
                Try
                    ' Deleting the list makes the moves run once; if the delete fails, the error
                    ' is ignored and the next call reads the list again.
                    Kill(FilePathCheck(Application.StartupPath) & "tbAlter.update")
                    Application.DoEvents()
                Catch ex As Exception
                End Try
            End If

            sSQL = "SELECT * FROM tbAlter WHERE nACTIVE = 1 ORDER BY id "
            bSuccess = GetDataIntoDataSet(sSQL, "tbAlter", dsAlter, False)
            If bSuccess AndAlso dsAlter.Tables(0).Rows.Count > 0 Then
                For i = 0 To dsAlter.Tables(0).Rows.Count - 1
                    bTableFound = False
                    sTableName = CStr(dsAlter.Tables(0).Rows(i)("sTableName"))
                    For j = 0 To UBound(arrTables, 1)
                        If UCase(arrTables(j)) = UCase(sTableName) Then
                            bTableFound = True
                            Exit For
                        End If
                    Next
                    If Not bTableFound Then
                        bSuccess = ModifyDataDictionary("sp_AddTableToDatabase", sTableName, "", conn)
                    End If
                    ' A bENCRYPTED of 0 turns encryption off before the ALTER and 1 turns it back
                    ' on after it; any other value leaves encryption as it was.
                    If dsAlter.Tables(0).Rows(i)("bENCRYPTED") = 0 Then
                        bSuccess = ModifyDataDictionary("sp_ModifyTableProperty", sTableName, "False", conn)
                    End If
                    If Not IsDBNull(dsAlter.Tables(0).Rows(i)("sAlterSQL")) Then
                        sAlterSQL = CStr(dsAlter.Tables(0).Rows(i)("sAlterSQL"))
                        Try
                            bSuccess = GetDataAndUpdate(sAlterSQL, 0, "", "", False)
                        Catch ex As Exception
                        End Try
                    End If
                    If dsAlter.Tables(0).Rows(i)("bENCRYPTED") = 1 Then
                        bSuccess = ModifyDataDictionary("sp_ModifyTableProperty", sTableName, "True", conn)
                    End If
                Next
            End If

            ' ModifyDataDictionary closed conn, so it is reopened here before the table-direct
            ' readers; if it is already open, Open throws and the error is ignored.
            Try
                conn.Open()
            Catch ex As Exception
            End Try
            cmd = conn.CreateCommand()
            cmd.CommandType = CommandType.TableDirect
            cmd.CommandText = "tbInventory"
            ' Each CreateIndex has its own Try, so one that fails doesn't skip the rest.
            rdExtended = cmd.ExecuteExtendedReader()
            Try
                rdExtended.CreateIndex("model", "model")
            Catch ex As Exception
            End Try
            Try
                rdExtended.CreateIndex("item_num", "item_num")
            Catch ex As Exception
            End Try
            Try
                rdExtended.CreateIndex("description", "description")
            Catch ex As Exception
            End Try
            cmd.CommandText = "tbClientInfo"
            rdExtended = cmd.ExecuteExtendedReader()
            Try
                rdExtended.CreateIndex("contact_name", "contact_name")
            Catch ex As Exception
            End Try
            Try
                rdExtended.CreateIndex("client_name", "client_name")
            Catch ex As Exception
            End Try
            Try
                rdExtended.CreateIndex("contact_email", "contact_email")
            Catch ex As Exception
            End Try

            bResult = True
            ' Emptying tbAlter only when online means an offline copy keeps its rows to apply
            ' later.
            If gCHECK_ONLINE Then
                sSQL = "DELETE FROM tbAlter "
                bSuccess = GetDataAndUpdate(sSQL, 0, "", "", False)
            End If
        Catch ex As Exception
            bResult = False
        Finally
            If Not conn Is Nothing Then
                conn.Close()
                conn = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd = Nothing
            End If
            If Not dsAlter Is Nothing Then
                dsAlter = Nothing
            End If
        End Try
        Return bResult
    End Function

    Public Property TokenExpirationRemindBufferDays() As Integer
        Get
            Return mTokenRemindDays
        End Get
        Set(ByVal Value As Integer)
            mTokenRemindDays = Value
        End Set
    End Property

    Public Shared ReadOnly Property EBS() As IEBaySession
        Get
            Return mEBS
        End Get
    End Property

    ''' <summary>
    ''' UserId and EnvId read straight through mEBS, which starts as Nothing, so they throw
    ''' NullReferenceException until a session has been assigned.
    ''' </summary>
    Public Shared ReadOnly Property UserId() As Integer
        Get
            Return mEBS.AppUser.AppUserId
        End Get
    End Property

    Public Shared ReadOnly Property EnvId() As Integer
        Get
            Return mEBS.Environment.AppEnvId
        End Get
    End Property

    Private Structure NodeObjMap
        Public Folder As Folders
        Public Status As Object
        Public Sub New(ByVal aFolder As Folders, ByVal aStatus As Object)
            Folder = aFolder
            Status = aStatus
        End Sub
    End Structure

    Public Delegate Sub EventHandlerDelegate(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Folder ids are grouped by hundreds, with each sub-folder equal to its parent's value plus a
    ''' small offset: Items_Sold is Items 100 plus 5 and Orders_Completed is Orders 400 plus 5.
    ''' </summary>
    Public Enum Folders As Integer
        StartPage = 0
        Items = 100
        Items_Saved = 101
        Items_Pending = 102
        Items_Active = 103
        Items_Unsold = 104
        Items_Sold = 105
        Items_Templates = 106
        Sales = 200
        Buyers = 300
        Orders = 400
        Orders_Saved = 401
        Orders_Pending = 402
        Orders_Active = 403
        Orders_Inactive = 404
        Orders_Completed = 405
    End Enum

    Public Enum FormType As Integer
        Item = 0
        Sale = 1
        Buyer = 2
        Order = 3
    End Enum

    Public Delegate Sub NoArgDelegate()

    Private Structure NodeRef
        Public Name As String
        Public Key As Folders
        Public Ref As Object
    End Structure

    Public Delegate Sub RefreshDelegate()
End Class
