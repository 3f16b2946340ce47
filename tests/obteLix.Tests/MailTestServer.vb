Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports MimeKit
Imports obteLix
Imports Xunit

''' <summary>
''' The mail jobs' tests share the program's Email and Temp\AttachmentDir folders beside the
''' program (the inbox that other tests open lists them too), so they run one at a time and alone.
''' </summary>
<CollectionDefinition("Program mail folders", DisableParallelization:=True)>
Public Class MailFoldersCollection
End Class

''' <summary>
''' The stand-in mail server (stubs/MailServer, copied beside the tests) for one test: SMTP on
''' port 25 and POP3 on port 110, as the program's mail code fixes them, on a loopback address of
''' its own, with the account sales/secret. Its mailbox is a folder of the test's own; every
''' message it accepts lands there, and POP3 serves them. Dispose stops it.
''' </summary>
Public Class MailTestServer
    Implements IDisposable

    Public Const User As String = "sales"
    Public Const Password As String = "secret"

    Private ReadOnly mServer As Process

    Public ReadOnly Property Host As String
    Public ReadOnly Property Mailbox As String

    Public Sub New()
        Dim oRandom As New Random()
        Host = String.Format("127.{0}.{1}.{2}", oRandom.Next(1, 255), oRandom.Next(0, 255), oRandom.Next(1, 255))
        Mailbox = Path.Combine(ProgramRun.Folder, "mailbox")
        Dim oStart As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" --host {2} --smtp 25 --pop3 110 --account {3}:{4}", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MailServer.exe"), Mailbox, Host, User, Password))
        oStart.UseShellExecute = False
        ' Its output goes to this process only: the test host reads the program's output to its end.
        oStart.RedirectStandardOutput = True
        oStart.RedirectStandardError = True
        mServer = Process.Start(oStart)
        Dim tReady = mServer.StandardOutput.ReadLineAsync()
        If Not (tReady.Wait(30000) AndAlso tReady.Result = "ready") Then
            Dispose()
            Assert.Fail("The mail server did not start (ports 25 and 110 need root).")
        End If
    End Sub

    ''' <summary>
    ''' Points the user's active mail profile (zOptions, as Admin Settings keeps it) at this server.
    ''' </summary>
    Public Sub UseInSettings(ByVal sFromAddress As String)
        globalClass.ExecuteParameterSQL("UPDATE zOptions SET email_SMTP = ?, email_POP = ?, email_Username = ?, email_Password = ?, email_POP_User = ?, email_POP_Pass = ?, email_From = ?, email_LeavePOP = 0 WHERE user_id = 1 AND nActive = 1",
                                        Host, Host, User, Password, User, Password, sFromAddress)
    End Sub

    ''' <summary>A message as it arrives by SMTP (a sender's mail program), for the inbox to fetch.</summary>
    Public Sub Deliver(ByVal oMessage As MimeMessage)
        Using oClient As New MailKit.Net.Smtp.SmtpClient()
            oClient.Connect(Host, 25, MailKit.Security.SecureSocketOptions.None)
            oClient.Send(oMessage)
            oClient.Disconnect(True)
        End Using
    End Sub

    ''' <summary>The messages the server holds, oldest first.</summary>
    Public Function Messages() As List(Of MimeMessage)
        Dim lstMessages As New List(Of MimeMessage)
        If Directory.Exists(Mailbox) Then
            For Each sFile As String In Directory.GetFiles(Mailbox, "*.eml").OrderBy(Function(f) f, StringComparer.Ordinal)
                lstMessages.Add(MimeMessage.Load(sFile))
            Next
        End If
        Return lstMessages
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mServer.HasExited Then mServer.Kill()
        mServer.WaitForExit()
        mServer.Dispose()
    End Sub
End Class

''' <summary>
''' The program's mail folders beside it (emptied before and after each mail test), and the user's
''' clicks that the mail windows need.
''' </summary>
Public Module MailFolders
    Public ReadOnly Property EmailFolder As String
        Get
            Return Path.Combine(Application.StartupPath, "Email")
        End Get
    End Property

    Public Sub Clear()
        For Each sFolder As String In {EmailFolder, Path.Combine(Application.StartupPath, "Temp", "AttachmentDir")}
            If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Next
    End Sub

    ''' <summary>The lines of a mail folder's flags.dat (file, from, subject, received, size, attached, new).</summary>
    Public Function FlagLines(ByVal sMailbox As String) As String()
        Return File.ReadAllLines(Path.Combine(EmailFolder, sMailbox, "flags.dat")).Where(Function(s) s.Length > 0).ToArray()
    End Function

    ''' <summary>
    ''' Clicks a toolbar button of the window, or an entry of its drop-down, given by their texts.
    ''' </summary>
    Public Sub ClickTool(ByVal frm As Form, ByVal ParamArray arrPath() As String)
        Dim colItems As ToolStripItemCollection = Nothing
        Dim oItem As ToolStripItem = Nothing
        For Each oStrip As ToolStrip In AllControls(frm).OfType(Of ToolStrip)()
            If oStrip.Items.Cast(Of ToolStripItem)().Any(Function(i) i.Text = arrPath(0)) Then colItems = oStrip.Items
        Next
        For Each sText As String In arrPath
            Assert.True(colItems IsNot Nothing, "No toolbar button " & String.Join(" > ", arrPath))
            oItem = colItems.Cast(Of ToolStripItem)().FirstOrDefault(Function(i) i.Text = sText)
            Assert.True(oItem IsNot Nothing AndAlso oItem.Enabled, "No enabled toolbar button " & String.Join(" > ", arrPath))
            colItems = If(TypeOf oItem Is ToolStripDropDownItem, CType(oItem, ToolStripDropDownItem).DropDownItems, Nothing)
        Next
        If TypeOf oItem Is ToolStripSplitButton Then
            CType(oItem, ToolStripSplitButton).PerformButtonClick()
        Else
            oItem.PerformClick()
        End If
        Pump(100)
    End Sub

    Private Function AllControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Clicks a control that acts on its Click event (a picture, a list).</summary>
    Public Sub ClickControl(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
        Pump(100)
    End Sub

    ''' <summary>The texts of the notifications that pop up (VbPowerPack's NotificationWindow).</summary>
    Public Function Notifications() As IEnumerable(Of String)
        Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "NotificationForm").Select(Function(f) CStr(f.GetType().GetField("message", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))).ToList()
    End Function

    ''' <summary>In an open-file dialog that is shown, types the file's path and presses Open.</summary>
    Public Sub PickFile(ByVal frmDialog As Form, ByVal sFile As String)
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim oDialog As Object = frmDialog.GetType().GetField("owner", Flags).GetValue(frmDialog)
        CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(oDialog), ComboBox).Text = sFile
        CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(oDialog), Button).PerformClick()
    End Sub
End Module
