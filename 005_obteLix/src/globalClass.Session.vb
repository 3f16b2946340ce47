Imports System.IO
Imports Advantage.Data.Provider

''' <summary>
''' The user's session after login: the settings saved from Admin Settings to the ini file, the
''' permissions, the lookup lists and the error log; and queries whose values go in as
''' parameters.
''' </summary>
Partial Public Class globalClass

    ''' <summary>
    ''' Runs once the login is accepted, before the main window opens. Each setting found in
    ''' torderex.ini replaces the default of its global; a missing one keeps the default.
    ''' </summary>
    Public Shared Sub InitializeSession()
        Dim sValue As String

        Try
            'screen preferences, display and sort
            sValue = ReadSessionSetting("General", "CustScreenPref")
            If Len(sValue) > 0 Then gCUSTSCREEN_PREF = sValue
            sValue = ReadSessionSetting("General", "InvScreenPref")
            If Len(sValue) > 0 Then gINVSCREEN_PREF = sValue
            sValue = ReadSessionSetting("General", "DisplayCustomerActive")
            If Len(sValue) > 0 Then gDISPLAYCUSTOMER_ACTIVE = sValue
            sValue = ReadSessionSetting("General", "DisplayInventoryActive")
            If Len(sValue) > 0 Then gDISPLAYINVENTORY_ACTIVE = sValue
            sValue = ReadSessionSetting("General", "CustomerSort")
            If Len(sValue) > 0 Then gCUST_SORT = sValue
            sValue = ReadSessionSetting("General", "InventorySort")
            If Len(sValue) > 0 Then gINV_SORT = sValue

            'e-mail and prices
            sValue = ReadSessionSetting("General", "Outlook")
            If Len(sValue) > 0 Then gOUTLOOK = sValue
            sValue = ReadSessionSetting("General", "Outlook_POP")
            If Len(sValue) > 0 Then gOUTLOOK_POP = sValue
            sValue = ReadSessionSetting("General", "Outlook_SMTP")
            If Len(sValue) > 0 Then gOUTLOOK_SMTP = sValue
            sValue = ReadSessionSetting("General", "Outlook_VIEW")
            If Len(sValue) > 0 Then gOUTLOOK_VIEW = sValue
            sValue = ReadSessionSetting("General", "InvPriceDefault")
            If Len(sValue) > 0 Then gINV_PRICE_DEFAULT = sValue

            'picture folders; the active one follows the connection, as Admin Settings sets it
            sValue = ReadSessionSetting("General", "PictureDefaultPath")
            If Len(sValue) > 0 Then gIMAGE_DEFAULT_PATH = sValue
            sValue = ReadSessionSetting("General", "PictureSharedPath")
            If Len(sValue) > 0 Then gIMAGE_SHARED_PATH = sValue
            sValue = ReadSessionSetting("General", "PictureSharedPath_Online")
            If Len(sValue) > 0 Then gIMAGE_SHARED_PATH_ONLINE = sValue
            If gCHECK_ONLINE Then
                gIMAGE_PATH = FilePathCheck(gIMAGE_SHARED_PATH_ONLINE)
            Else
                gIMAGE_PATH = FilePathCheck(gIMAGE_SHARED_PATH)
            End If
            CheckPathExists(gIMAGE_PATH)

            'quote options
            sValue = ReadSessionSetting("Quotes", "DecimalPlaces")
            If Len(sValue) > 0 Then gQUOTEMISC_DECIMALS = sValue
            sValue = ReadSessionSetting("Quotes", "EmailTax")
            If Len(sValue) > 0 Then gQUOTEMISC_EmailTax = sValue
            sValue = ReadSessionSetting("Quotes", "EmailCopy")
            If Len(sValue) > 0 Then gQUOTEMISC_EmailCopy = sValue
            sValue = ReadSessionSetting("Quotes", "EmailReminder")
            If Len(sValue) > 0 Then gQUOTEMISC_EmailReminder = sValue
            sValue = ReadSessionSetting("Quotes", "EmailReminderDays")
            If Len(sValue) > 0 Then gQUOTEMISC_EmailReminder_Days = sValue
            sValue = ReadSessionSetting("Quotes", "EmailReceipt")
            If Len(sValue) > 0 Then gQUOTEMISC_EmailReceipt = sValue
            sValue = ReadSessionSetting("Quotes", "ShowTotal")
            If Len(sValue) > 0 Then gQUOTEMISC_ShowTotal = sValue
            sValue = ReadSessionSetting("Quotes", "AttachPDF")
            If Len(sValue) > 0 Then gQUOTEMISC_AttachPDF = sValue
            gQUOTEMISC_Freight = ReadSessionSetting("Quotes", "Freight")
            gQUOTEMISC_Freight_Label = ReadSessionSetting("Quotes", "Freight_Label")

            'logo and picture sizes
            sValue = ReadSessionSetting("Quotes", "LogoHeight")
            If IsNumeric(sValue) Then gQUOTEPICS_Logo_Height = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "LogoWidth")
            If IsNumeric(sValue) Then gQUOTEPICS_Logo_Width = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "ThumbNailHeight")
            If IsNumeric(sValue) Then gQUOTEPICS_ThumbNail_Height = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "ThumbNailWidth")
            If IsNumeric(sValue) Then gQUOTEPICS_ThumbNail_Width = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "IncludeLargeImages")
            If IsNumeric(sValue) Then gQUOTEPICS_IncludeLargeImages = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "IncludeLargeImagesHeight")
            If IsNumeric(sValue) Then gQUOTEPICS_IncludeLargeImages_Height = CInt(sValue)
            sValue = ReadSessionSetting("Quotes", "IncludeLargeImagesWidth")
            If IsNumeric(sValue) Then gQUOTEPICS_IncludeLargeImages_Width = CInt(sValue)
        Catch ex As Exception
            LogError("Problem loading the session settings - " & ex.Message.ToString)
        End Try

        SetPermissions()
    End Sub

    ''' <summary>
    ''' The value of key in section of the ini file, or "" when it cannot be read.
    ''' </summary>
    Private Shared Function ReadSessionSetting(ByVal sSection As String, ByVal sKey As String) As String
        Dim sValue As String = ""
        Try
            sValue = INIFileInteropVB.INIWrapper.GetINIValue(gINI_FILE, sSection, sKey)
        Catch ex As Exception
            sValue = ""
        End Try
        If sValue Is Nothing Then sValue = ""
        Return Trim(sValue)
    End Function

    ''' <summary>
    ''' Loads the lookup lists into their shared data sets (see SetGlobalDataSet): all of them and
    ''' the custom field labels when sTable is "", else only the list named.
    ''' </summary>
    Public Shared Sub LoadLookupData(ByVal sTable As String)
        Dim arrTables() As String = {"refStates", "refQuoteTemplate", "refNamePrefix", "refInventoryStatus", "refInventoryCondition", "refInventoryCategory", "refHistory", "refCustomerSubCategory", "refCustomerCategory", "refContactMethod"}
        Dim dsLookup As DataSet

        For Each sName As String In arrTables
            If Len(sTable) = 0 OrElse String.Compare(sTable, sName, True) = 0 Then
                Try
                    dsLookup = New DataSet
                    GetDataIntoDataSet("SELECT * FROM " & sName, sName, dsLookup, False)
                    SetGlobalDataSet(dsLookup, sName)
                Catch ex As Exception
                    LogError("Problem loading the lookup list " & sName & " - " & ex.Message.ToString)
                End Try
            End If
        Next

        If Len(sTable) = 0 Then
            LoadCustomLabels()
        End If
    End Sub

    ''' <summary>
    ''' Appends a dated line to error.log in the program's folder. A failure to write is ignored.
    ''' </summary>
    Public Shared Sub LogError(ByVal sMessage As String)
        Try
            File.AppendAllText(FilePathCheck(Application.StartupPath.ToString) & "error.log", Now.ToString() & "  " & sMessage & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs sSQL with its ? markers taking arrValues in order; returns the number of rows
    ''' changed. Errors are left to the caller.
    ''' </summary>
    Public Shared Function ExecuteParameterSQL(ByVal sSQL As String, ByVal ParamArray arrValues() As Object) As Integer
        Dim cnn As New AdsConnection(gCONN)
        Dim cmd As New AdsCommand(sSQL, cnn)
        Try
            AddParameters(cmd, arrValues)
            cnn.Open()
            Return cmd.ExecuteNonQuery()
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' The rows of the query sSQL (its ? markers taking arrValues in order) in table sTable of a
    ''' new data set. Errors are left to the caller.
    ''' </summary>
    Public Shared Function FillParameterDataSet(ByVal sSQL As String, ByVal sTable As String, ByVal ParamArray arrValues() As Object) As DataSet
        Dim cnn As New AdsConnection(gCONN)
        Dim cmd As New AdsCommand(sSQL, cnn)
        Dim da As New AdsDataAdapter
        Dim ds As New DataSet
        Try
            AddParameters(cmd, arrValues)
            da.SelectCommand = cmd
            da.Fill(ds, sTable)
            Return ds
        Finally
            cnn.Close()
        End Try
    End Function

    Private Shared Sub AddParameters(ByVal cmd As AdsCommand, ByVal arrValues() As Object)
        Dim i As Integer
        For i = 0 To arrValues.Length - 1
            Dim prm As New AdsParameter
            prm.ParameterName = "p" & (i + 1).ToString()
            prm.Value = arrValues(i)
            cmd.Parameters.Add(prm)
        Next
    End Sub
End Class
