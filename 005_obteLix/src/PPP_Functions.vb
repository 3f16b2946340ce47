' Runs the application's license check through the PPP_Definitions library and keeps the open
' license file handle in the shared PPP_Definitions.lfhandle. licMain builds ApplicationPath,
' tests the library, stores a computer number in PPP_Definitions.compno and opens cswin.ini.
' StatusChanged, ConvertToDemo and UpdateBeforeExit then work on that same handle, so licMain has
' to run first. StatusChanged reads variable 9 to tell a demo ("D") from a periodic ("P") license
' and exits on expiry or a turned-back clock. UpdateBeforeExit writes the date and closes the
' handle, so it belongs after every other call.
Imports System.IO

Module PPP_Functions

#Region " Global Variables "
    ''' <summary>
    ''' Startup folder that always ends in a backslash, set by licMain and used to find the
    ''' cswin.ini next to the executable.
    ''' </summary>
    Public ApplicationPath As String
    Public HasRun As Boolean = False
#End Region

#Region " PPP License Manager Functions "
    ''' <summary>
    ''' Set True by StatusChanged for a "D" license; when already True and variable 9 no longer
    ''' reads "D", StatusChanged converts the license back to a demo.
    ''' </summary>
    Public demo_ver As Boolean = False

    ''' <summary>
    ''' When bEVAL is True the opened license is also validated through StatusChanged. Any exception
    ''' is passed to CheckError(0), which falls in its silent case, so the exception ends here
    ''' without a message.
    ''' </summary>
    Sub licMain(Optional ByVal bEVAL As Boolean = False)
        Dim retcode As Integer
        Dim lfalias As String = ""
        Dim AppPath As String
        Dim eval_password As String = ""
        Dim WindowsSystemDirectory As String
        Dim SystemDirectoryLen As Integer
        Try
            ' Adds a backslash only when missing: "C:\App" becomes "C:\App\", while a root such as
            ' "C:\" is kept as is.
            Dim chkSlash As String = Microsoft.VisualBasic.Right(Application.StartupPath, 1)
            If chkSlash = "\" Then
                ApplicationPath = Application.StartupPath
            Else
                ApplicationPath = Application.StartupPath & "\"
            End If
            ' Library self-test: a return other than the expected value shows a security message
            ' and exits the application.
            If PPP_Definitions.pp_libtest(1518238629) <> 4178757 Then
                MessageBox.Show("Invalid License File Library.  Please contact Support.", "Security Error - License Library", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            End If
            ' Stored in the shared field so StatusChanged can pass it to pp_copycheck.
            PPP_Definitions.compno = PPP_Definitions.pp_compno(3, "", "C")
            WindowsSystemDirectory = New String(Chr(0), 100)
            ' GetDirectoryName yields the parent of the system folder, e.g. "C:\Windows\System32"
            ' gives "C:\Windows", so AppPath becomes "C:\Windows\cswin.ini".
            WindowsSystemDirectory = Path.GetDirectoryName(Environment.SystemDirectory)
            SystemDirectoryLen = WindowsSystemDirectory.Length
            AppPath = Microsoft.VisualBasic.Left(WindowsSystemDirectory, SystemDirectoryLen) & "\cswin.ini"
            ' Use SED License File for next line 
            lfalias = ""
            ' Use Evaluation for next line 
            eval_password = ""
            ' A cswin.ini in the Windows folder is opened directly; otherwise the copy beside the
            ' executable is opened and pp_lfalias is given the Windows folder path without a file
            ' name.
            If File.Exists(AppPath) Then
                retcode = PPP_Definitions.pp_lfopen(AppPath, 0, 1, eval_password, PPP_Definitions.lfhandle)
                CheckError(retcode)
            Else
                ' Create and Copy INI File 
                retcode = PPP_Definitions.pp_lfopen(ApplicationPath & "cswin.ini", 0, 1, eval_password, PPP_Definitions.lfhandle)
                CheckError(retcode)
                WindowsSystemDirectory = New String(Chr(0), 100)
                WindowsSystemDirectory = Path.GetDirectoryName(Environment.SystemDirectory)
                SystemDirectoryLen = WindowsSystemDirectory.Length
                AppPath = Microsoft.VisualBasic.Left(WindowsSystemDirectory, SystemDirectoryLen) & ""
                retcode = PPP_Definitions.pp_lfalias(PPP_Definitions.lfhandle, AppPath, 15, 1, eval_password, 0)
                CheckError(retcode)
            End If
            If bEVAL = True Then
                StatusChanged()
            End If
        Catch ex As Exception
            CheckError(0)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the code it was given, so a call can be used inline as in ConvertToDemo. Codes 0, 1
    ''' and 22 pass silently; any other code shows a message with up to 80 characters of library
    ''' error text and calls Application.Exit.
    ''' </summary>
    Function CheckError(ByVal errornum As Integer)
        Dim errorstr As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(80)
        Dim errorno As Integer = errornum
        CheckError = errornum
        PPP_Definitions.pp_errorstr(errorno, errorstr.Value)
        Select Case errornum
            Case 0, 1, 22
            Case Else
                MessageBox.Show("Invalid serial registration information.  Please call support @ http://www.license-support.example for assistance." & Chr(13) & Chr(10) & "Error occured #" & CStr(errornum) & " -> " & errorstr.Value & ")", "Invalid Registration Information {#1946}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Application.Exit()
        End Select
    End Function

    ''' <summary>
    ''' authmod is two characters wide but only its first character is compared. A pp_copycheck
    ''' result of 1 leads to the "P" checks and any other result to the "D" checks.
    ''' </summary>
    Sub StatusChanged()
        Dim retcode As Integer
        Dim authmod As Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString
        Dim authcode As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(50)
        Dim var_cnt As Integer = 2
        Dim comp_month As Integer
        Dim comp_day As Integer
        Dim comp_year As Integer

        authmod = New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(var_cnt)
        retcode = PPP_Definitions.pp_copycheck(PPP_Definitions.lfhandle, 0, PPP_Definitions.compno)
        CheckError(retcode)
        If retcode <> 1 Then
            PPP_Definitions.pp_getvarchar(PPP_Definitions.lfhandle, 9, authmod.Value)
            If Left(authmod.Value, 1) = "D" Then
                demo_ver = True
                PPP_Definitions.pp_getvardate(PPP_Definitions.lfhandle, 2, comp_month, comp_day, comp_year)

                retcode = PPP_Definitions.pp_expired(PPP_Definitions.lfhandle)
                CheckError(retcode)
                ' A pp_expired result of 1 means the license date has passed.
                If retcode = 1 Then
                    MessageBox.Show("This demo has expired.  Please call for assistance.", _
                    "Application Violation: License Error {1}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                Else
                    retcode = PPP_Definitions.pp_valdate(PPP_Definitions.lfhandle)
                    ' returns - 1 if system date not altered
                    ' returns - 0 if system date has been changed to a date before current
                    If retcode = 0 Then
                        MessageBox.Show("Your clock has been turned back.  Please correct and re-run application.", "Application Violation: License Error {2}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                    Else
                        demo_ver = True
                    End If
                End If
            Else
                ' Not "D" while demo_ver is already True: the license is rewritten as a ten-day
                ' demo and StatusChanged runs again so the rewritten fields are checked.
                If demo_ver = True Then
                    ConvertToDemo(10)
                    StatusChanged()
                End If
            End If
        Else
            PPP_Definitions.pp_getvarchar(PPP_Definitions.lfhandle, 9, authmod.Value)
            ' A value other than "P" in this branch gets no date or clock check.
            If Left(authmod.Value, 1) = "P" Then
                PPP_Definitions.pp_getvardate(PPP_Definitions.lfhandle, 2, comp_month, comp_day, comp_year)
                retcode = PPP_Definitions.pp_expired(PPP_Definitions.lfhandle)
                CheckError(retcode)

                If retcode = 1 Then
                    MessageBox.Show("Your quarterly payment is past due.  Please call for assistance.", "Application Violation: License Error {3}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                Else
                    retcode = PPP_Definitions.pp_valdate(PPP_Definitions.lfhandle)
                    ' returns - 1 if system date not altered
                    ' returns - 0 if system date has been changed to a date before current
                    If retcode = 0 Then
                        Dim drResult As DialogResult
                        drResult = MessageBox.Show("Your clock has been turned back.  Please call for assistance.", "Application Violation: License Error {4}", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Application.Exit()
                    End If
                End If
            End If
        End If
    End Sub

    Sub UpdateBeforeExit()
        ' The date is written before the close because pp_lfclose releases the handle the write
        ' needs.
        PPP_Definitions.pp_upddate(PPP_Definitions.lfhandle, 0)
        PPP_Definitions.pp_lfclose(PPP_Definitions.lfhandle)
    End Sub
    ''' <summary>
    ''' Takes today's date from pp_getdate, shifts it by days through pp_adddays and writes it into
    ''' variable 2, the same date variable StatusChanged reads. Variable 9 becomes "D" and variable
    ''' 8 is cleared.
    ''' </summary>
    Sub ConvertToDemo(ByVal days As Integer)
        Dim dyear As Integer
        Dim dmonth As Integer
        Dim dday As Integer
        Dim dweekday As Integer
        PPP_Definitions.pp_getdate(dmonth, dday, dyear, dweekday)
        PPP_Definitions.pp_adddays(dmonth, dday, dyear, days)
        PPP_Definitions.pp_setvarchar(PPP_Definitions.lfhandle, 9, "D")
        PPP_Definitions.pp_setvarchar(PPP_Definitions.lfhandle, 8, "")
        ' Only the error dialog inside CheckError has an effect here; the comparison result leads
        ' to no action.
        If CheckError(PPP_Definitions.pp_setvardate(PPP_Definitions.lfhandle, 2, dmonth, dday, dyear)) = 1S Then
        End If
    End Sub
#End Region

End Module
