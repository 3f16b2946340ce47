Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmInbox
    Inherits System.Windows.Forms.Form

#Region " Declarations - Modules "

#End Region

#Region " TaskBar Buttons (for Outlook) "

  ''' <summary>
  ''' For each selected message, this handler gets the message text, either by loading the .eml file
  ''' at the item's Tag when bOUTLOOK is "0" or by asking Outlook for the item whose entry ID is in
  ''' the Tag. It then fills search_data in each of the user's tbClientEmailMappings rows from that
  ''' text and opens the mapping form. Because the form is opened inside the item loop, selecting
  ''' three messages opens it three times, once after each message's mappings are written.
  ''' </summary>
  Private Sub btnInboxNewCustomerOutlook_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command8.Click

    Dim oMsg As Chilkat.Email
    Dim nItem As Integer = 0
    Dim nCUSTOMER As Integer
    Dim bResult As Boolean
    Dim nTYPE As Integer
    Dim ds As DataSet
    Dim nCount As Integer = 0
    Dim nStartOfEmail As Integer = 0
    Dim nEndOfEmail As Integer = 0
    Dim nPartLen As Integer = 0

    bResult = False

    Dim dlgResult As DialogResult

    Dim sMess As String
    Dim sReceivedTime As String
    Dim sEntryID As String
    Dim sSubject As String
    Dim sField4 As String

    Dim lvis As ListView.SelectedListViewItemCollection

    Dim sField1 As String
    Dim ssql As String
    Dim sMessageBody2 As String
    Dim sMessageBody As String

    Dim oMailMan As New Chilkat.MailMan

    Dim sMessage As String
    Dim dRecordsAffected As Double

    ' outlook
    Dim bInboxSelected As Boolean
    Dim sTreePath As String
    Dim bFOLDER_GOOD As Boolean
    Dim sFolderName As String
    Dim sFolderPath As String
    Dim objNamespace As Outlook.NameSpace
    Dim objOutlook As Outlook.Application
    Dim objFolder As Outlook.MAPIFolder
    Dim securityMgr As AddinExpress.Outlook.SecurityManager
    Dim objItem As Outlook.MailItem

    sEntryID = ""
    sSubject = ""
    sReceivedTime = ""
    ssql = ""
    sField4 = ""
    sField1 = ""
    ds = New DataSet
    sMessageBody = ""
    sMessageBody2 = ""
    sMess = ""
    nTYPE = 0
    nCUSTOMER = 0

    Try
      Cursor.Current = Cursors.WaitCursor

      ' get selected items from lstViewInbox
      lvis = lstViewInbox.SelectedItems

      ' check for SELECTED item
      If bOUTLOOK = "0" Then

        If lvis.Count = 0 Then
          sMessage = "An email has not been selected." & vbCrLf & vbCrLf & "Please try again or contact Support."
          System.Windows.Forms.MessageBox.Show(sMessage, "Inbox - Map New Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
          Exit Sub
        End If

      Else

        sTreePath = ""
        bInboxSelected = False

        Try
          sTreePath = treeInbox.SelectedNode.FullPath.ToString()

          ' Any tree path that contains INBOX passes, such as "Inbox\Sent Items" or a sub-folder,
          ' because the check looks for the text anywhere in the path and not just at its start.
          If InStr(UCase(sTreePath), "INBOX", CompareMethod.Text) > 0 Then
            bInboxSelected = True
          Else
            bInboxSelected = False
          End If

        Catch exTree As Exception

          ' With no selected node, FullPath raises an error, and the catch treats that case as the
          ' Inbox, so the selection check below still runs.
          sTreePath = "Inbox"
          bInboxSelected = True

        End Try

        If bInboxSelected Then

          If lvis.Count = 0 Then
            System.Windows.Forms.MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Create New Customer via Outlook Integration {1}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

        Else

          System.Windows.Forms.MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Create New Customer via Outlook Integration {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
          Exit Sub

        End If

      End If

      ' Each pass overwrites the body and mapping variables. Subitem 1 (subject) and subitem 2
      ' (received time) are read only for the error message at the end of the pass.
      For nItem = 0 To lvis.Count - 1

        sEntryID = lvis.Item(nItem).Tag.ToString()

        sSubject = lvis.Item(nItem).SubItems(1).Text.ToString()

        sReceivedTime = lvis.Item(nItem).SubItems(2).Text.ToString()

        If bOUTLOOK = "0" Then
          oMsg = oMailMan.LoadEml(sEntryID.ToString())

          ' The HTML body goes into sMessageBody and the plain text into sMessageBody2. A message
          ' with no HTML part gets its Body in both.
          If oMsg.HasHtmlBody() = True Then

            sMessageBody = oMsg.GetHtmlBody().ToString()

            If oMsg.HasPlainTextBody() = True Then
              sMessageBody2 = oMsg.GetPlainTextBody().ToString()
            Else
              sMessageBody2 = ""
            End If

          Else

            sMessageBody = oMsg.Body.ToString()
            sMessageBody2 = oMsg.Body.ToString()

          End If

          sMessageBody2 = Replace(sMessageBody2.ToString(), "'", "''", 1, -1, CompareMethod.Text)
          sMessageBody = Replace(sMessageBody.ToString(), "'", "''", 1, -1, CompareMethod.Text)

          If sMessageBody Is Nothing Then sMessageBody = ""

          If sMessageBody2 Is Nothing Then sMessageBody2 = ""

          ' Plain text is searched when there is any, so the CRLF line ends that the mapping
          ' search relies on come from the plain body and not from HTML markup.
          If sMessageBody2.Length > 0 Then
            sMess = sMessageBody2.ToString()
          Else
            sMess = sMessageBody.ToString()
          End If

          If sMess Is Nothing Then sMess = ""

        Else

          ' outlook
          sFolderPath = ""
          sFolderName = ""
          bFOLDER_GOOD = False

          Try
            sFolderPath = treeInbox.SelectedNode.FullPath.ToString()

            If InStr(UCase(sFolderPath), "INBOX", CompareMethod.Text) > 0 Then
              bFOLDER_GOOD = True
            Else
              bFOLDER_GOOD = False
            End If

          Catch exFolder As Exception

            sFolderPath = "Inbox"
            bFOLDER_GOOD = True

          End Try

          If Not bFOLDER_GOOD Then
            System.Windows.Forms.MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Create New Customer via Outlook {5}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

          ' The security manager is created before the count check, so an early exit here leaves
          ' its warning switch untouched, because ConnectTo and DisableOOMWarnings run only
          ' further down.
          securityMgr = New AddinExpress.Outlook.SecurityManager

          If lvis.Count <= 0 Then
            System.Windows.Forms.MessageBox.Show("You must select a valid email message in an Inbox folder or sub-folder." & vbCrLf & vbCrLf & "Please try again or contact Support.", "Inbox - Create New Customer via Outlook {4}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

          Panel_Inbox.Visible = True

          tabInboxHTMLView.BringToFront()
          TabInbox_Other.Visible = False

          ' A new Outlook application object, namespace and folder are made on every pass of the
          ' item loop and released again at its end.
          objOutlook = New Outlook.Application

          If objOutlook Is Nothing Then
            System.Windows.Forms.MessageBox.Show("Failed to initialize Outlook application." & vbCrLf & vbCrLf & "Please try again or close application and re-open.", "Initialize Outlook - New Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

          objNamespace = objOutlook.GetNamespace("MAPI")

          If objNamespace Is Nothing Then
            System.Windows.Forms.MessageBox.Show("Failed to initialize Outlook application namespace." & vbCrLf & vbCrLf & "Please try again or close application and re-open.", "Initialize Outlook - New Customer", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

          ' Object-model security prompts are turned off while the item body is read, and they are
          ' turned back on at the end of the pass.
          securityMgr.ConnectTo(objOutlook)
          securityMgr.DisableOOMWarnings = True

          ' Only these four exact paths pick a particular default folder. Every other path
          ' containing INBOX, such as a user sub-folder, falls back to the Inbox.
          If UCase(sFolderPath) = "INBOX" Then
            objFolder = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
          ElseIf UCase(sFolderPath) = "INBOX\DRAFTS" Then
            objFolder = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
          ElseIf UCase(sFolderPath) = "INBOX\SENT ITEMS" Then
            objFolder = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)
          ElseIf UCase(sFolderPath) = "INBOX\DELETED" Then
            objFolder = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
          Else
            objFolder = objNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
          End If

          ' The folder is used only for this emptiness check. The item itself is fetched through
          ' the namespace by entry ID, whatever folder is selected.
          If objFolder.Items Is Nothing Then
            System.Windows.Forms.MessageBox.Show("There are no e-mail messages in Outlook to view.", "Inbox - Create New Customer via Outlook {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          End If

          ' An entry ID that names something other than a mail item fails this cast, and the error
          ' goes to the outer Catch, which ends the whole loop.
          objItem = CType(objNamespace.GetItemFromID(sEntryID), Outlook.MailItem)

          ' A missing item leaves sMess empty, so the mapping step below is skipped and the
          ' retrieval error message is shown for this message.
          If objItem Is Nothing Then

            bResult = False
            sMessageBody2 = ""
            sMess = ""

          Else

            If objItem.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then

              sMessageBody = objItem.HTMLBody.ToString()

              If Len(objItem.Body) > 0 Then
                sMessageBody2 = objItem.Body.ToString()
              Else
                sMessageBody2 = ""
              End If

            Else

              sMessageBody = objItem.Body.ToString()
              sMessageBody2 = objItem.Body.ToString()

            End If

            sMessageBody2 = Replace(sMessageBody2.ToString(), "'", "''", 1, -1, CompareMethod.Text)
            sMessageBody = Replace(sMessageBody.ToString(), "'", "''", 1, -1, CompareMethod.Text)

            If sMessageBody2 Is Nothing Then sMessageBody2 = ""

            If sMessageBody2.Length > 0 Then
              sMess = sMessageBody2.ToString()
            Else
              sMess = sMessageBody.ToString()
            End If

            If sMess Is Nothing Then sMess = ""

          End If

          If Not objFolder Is Nothing Then
            objFolder = Nothing
          End If

          If Not securityMgr Is Nothing Then
            securityMgr.DisableOOMWarnings = False
            securityMgr = Nothing
          End If

          If Not objOutlook Is Nothing Then
            objOutlook = Nothing
          End If

          If Not objNamespace Is Nothing Then
            ' Logoff runs only after the folder, security manager and application references are
            ' cleared, which keeps the namespace usable for the whole pass.
            objNamespace.Logoff()
            objNamespace = Nothing
          End If

        End If

        ' Mapping runs only when some text was found. Empty text leads to the retrieval error
        ' message at the end of the pass.
        If sMess.Length > 0 Then

          ' Every mapping row for the current user is loaded. A false result from the load is
          ' taken to mean no mappings are set up, which triggers the setup prompt.
          ssql = "SELECT * FROM tbClientEmailMappings  WHERE (user_id = " & globalClass.sUserId & ")"

          bResult = globalClass.GetDataIntoDataSet(ssql, "tbClientMappings", ds, True)

          If bResult Then

            For nCount = 0 To ds.Tables(0).Rows.Count - 1

              ' With Option Strict Off, the Object returned by Item is compared with 1 late-bound.
              ' A row that is not active gets an empty search text, and below that makes its
              ' search_data an empty string.
              If ds.Tables(0).Rows(nCount).Item("nActive") = 1 Then

                sField4 = ds.Tables(0).Rows(nCount).Item("free_form_text").ToString()

                If VB.Len(VB.Trim(sField4)) = 0 Or sField4 Is Nothing Then sField4 = ""

              Else

                sField4 = ""

              End If

              ' find the mapping text in the email
              nStartOfEmail = InStr(sMess, sField4.ToString(), CompareMethod.Text)

              ' Both tests are needed because InStr finds an empty search string at position 1.
              ' Without the length test, an inactive row would match the start of the message.
              If nStartOfEmail > 0 And sField4.Length > 0 Then

                ' return text immediately after mapping field and ending with CR LF
                nEndOfEmail = InStr(nStartOfEmail, sMess, vbCrLf, CompareMethod.Text)

                If nEndOfEmail > 0 Then
                  nPartLen = nEndOfEmail - nStartOfEmail
                Else
                  ' With no CRLF after the match, the value runs to the end of the text.
                  nPartLen = Len(Mid(sMess, nStartOfEmail))
                End If

                ' This keeps the length passed to Mid below at zero or more, because Mid raises an
                ' error on a negative length.
                If nPartLen < sField4.Length Then nPartLen = sField4.Length

                sField1 = ""
                sField1 = Trim(Mid(sMess, nStartOfEmail + sField4.Length, nPartLen - sField4.Length))

                ' The CRLF, LF and CR replaces remove any line-break characters left inside the
                ' captured value.
                sField1 = Replace(sField1, vbCrLf, "", 1, -1, CompareMethod.Text)
                sField1 = Replace(sField1, vbLf, "", 1, -1, CompareMethod.Text)
                sField1 = Replace(sField1, vbCr, "", 1, -1, CompareMethod.Text)

                If InStr(sField1, "'", CompareMethod.Text) > 0 Then
                  sField1 = Replace(sField1, "'", "''", 1, -1, CompareMethod.Text)
                End If

              Else

                sField1 = ""

              End If

              If sField1 Is Nothing Then sField1 = ""

              ' Every row is written by its id, including rows whose value is empty. Each run
              ' therefore replaces all of the user's previous search_data values.
              ssql = "UPDATE tbClientEmailMappings SET search_data = '" & sField1.ToString() & "' WHERE id = " & ds.Tables(0).Rows(nCount).Item("id").ToString()

              dRecordsAffected = 0
              bResult = globalClass.GetDataAndUpdate(ssql, dRecordsAffected, "", "", False)

            Next

            ' OK means the mappings were filled, and it opens the form in "MAP" mode. Yes from the
            ' setup prompt opens it with an empty type. No and Cancel open nothing.
            dlgResult = System.Windows.Forms.DialogResult.OK

          Else

            dlgResult = System.Windows.Forms.MessageBox.Show("You must setup your Email Mappings." & vbCrLf & vbCrLf & _
                        "Would you like to maintain the Email Mappings now?", "Inbox - Setup Email Mappings?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

          End If

          If dlgResult = System.Windows.Forms.DialogResult.Yes Then
            showTordeRexEmailMappings("")
          ElseIf dlgResult = System.Windows.Forms.DialogResult.OK Then
            showTordeRexEmailMappings("MAP")
          End If

        Else

          dlgResult = System.Windows.Forms.MessageBox.Show("Error retreiving email to Create New Customer - " & vbCrLf & "Email Subject: " & sSubject.ToString() & vbCrLf & "Date: " & sReceivedTime.ToString() & vbCrLf & vbCrLf & "Please try again.", "Inbox - Create New Customer {1002}", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' get next record
      Next

    Catch ex As Exception

      ' When sField4 is set at the time of the error, the message names the mapping text that was
      ' being handled, which shows which row was being processed.
      If sField4.Length > 0 Then
        System.Windows.Forms.MessageBox.Show("Problem retreiving email to Create New Customer [" & sField4.ToString() & "]- " & ex.Message.ToString() & ".", "Inbox - Create New Customer {1003}", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
        dlgResult = System.Windows.Forms.MessageBox.Show("Problem retreiving email to Create New Customer - " & ex.Message.ToString() & ".", "Inbox - Create New Customer {1004}", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If

    Finally
      Cursor.Current = Cursors.Default

      If Not oMsg Is Nothing Then
        oMsg = Nothing
      End If

      If Not oMailMan Is Nothing Then
        oMailMan = Nothing
      End If

      If Not ds Is Nothing Then
        ds = Nothing
      End If

    End Try

  End Sub

  ''' <summary>
  ''' Any error from goAttachTo_Customer is ignored here without a message.
  ''' </summary>
  Private Sub btnInboxAttachToCustomer_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command9.Click
    Try
      goAttachTo_Customer()
    Catch ex As Exception
    End Try

  End Sub

  Private Sub btnMaintainEmailMappings_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command11.Click

    showTordeRexEmailMappings("")

  End Sub

  ''' <summary>
  ''' The form is created at the start of the call, so each call shows a new dialog instance.
  ''' </summary>
  Private Sub showTordeRexEmailMappings(Optional ByVal sTypeMap As String = "")

    Dim frmEmailMappings1 As New frmEmailMappings

    Try
      Cursor.Current = Cursors.WaitCursor

      ' The map type is set through the frmEmailMappings name and not through the new instance,
      ' and it is set before ShowDialog.
      frmEmailMappings.sTYPE_MAP = sTypeMap.ToString()

      ' ShowDialog is modal and returns only when the mapping form closes, so the wait cursor is
      ' reset in Finally only after the dialog is closed.
      frmEmailMappings1.ShowDialog()

    Catch ex As Exception

    Finally
      Cursor.Current = Cursors.Default

      If Not frmEmailMappings1 Is Nothing Then
        frmEmailMappings1 = Nothing
      End If

    End Try

  End Sub

#End Region

End Class
