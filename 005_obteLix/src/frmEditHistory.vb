Option Compare Text
Option Strict Off
Option Explicit On 

''' <summary>
''' Records a client activity. On load, the form fills the type combo from the active rows of
''' refHistory. When OK is clicked, it checks the inputs, builds an INSERT into tbClientHistory from
''' the form fields and the shared client and user ids, and closes the form only if that insert
''' reports success. The Close button sets the shared flag and closes the form without saving.
''' </summary>
Public Class frmEditHistory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Close button sets this to True, and each click of OK resets it to False, so it is False
    ''' after a successful save. Because it is Shared, the value outlives the form instance, so the
    ''' caller can read it.
    ''' </summary>
    Public Shared bDONE As Boolean = False         'THIS IS SO WE KNOW WHICH WAY
    'THE USER EXITED FROM THIS SCREEN
    'IE, BY SAVING DATA OR CANCELLING.

    Private Sub frmEditHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'POPULATE THE TYPES COMBO
        Dim rsHistory As New DataSet
        Dim intX As Integer
        Dim lCuID As Long
        Dim bRet As Boolean

        Dim sSQL As String = "SELECT id, sType, sDescription from refHistory WHERE ACTIVE = 1 order by sDescription"

        Dim GP As New globalClass
        lCuID = CLng(globalClass.sClientId)
        bRet = GP.GetDataIntoDataSet(sSQL, "tbHistory_Ref", rsHistory, True)

        cboType.Items.Clear()
        ' A blank first entry, together with the cleared text below, means no activity type is
        ' preselected.
        cboType.Items.Add("")
        With rsHistory
            For intX = 0 To .Tables(0).Rows.Count - 1
                ' Each entry reads "id: sType - sDescription", and cmdOK_Click parses the id back
                ' out of the text before the first colon.
                cboType.Items.Add(.Tables(0).Rows(intX).Item("id").ToString & ": " & .Tables(0).Rows(intX).Item("sType").ToString & " - " & .Tables(0).Rows(intX).Item("sDescription").ToString)
            Next
        End With

        cboType.Text = ""

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        bDONE = True
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim bRet, bAns As Boolean
        Dim crCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' The loop body runs once; Exit While acts as an early exit when a check fails.
        While True
            'CHECK DATA
            Dim rs As New DataSet
            Dim sSQL As String
            Dim sDetail As String
            Dim GP As globalClass
            Dim lCuID As Long
            Dim iX As Integer
            Dim lQuoID As Long
            Dim iType, iEmpID, iDetailLength As Integer
            Dim sRemindDate, sDescription, sTime, sType As String
            Dim dblRet As Double

            bAns = False
            bDONE = False

            If Len(cboType.Text) = 0 Then
                MessageBox.Show("Please select an Activity type.", "Customer - Activity [Add]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                bAns = False
                Exit While
            End If

            If Len(txtDescription.Text) = 0 Then
                MessageBox.Show("Please fill in Description.", "Customer - Activity [Add]", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDescription.Select()
                bAns = False
                Exit While
            End If

            bAns = False
            GP = New globalClass

            lCuID = CLng(globalClass.sClientId)
            iEmpID = CInt(globalClass.sUserId)
            sType = cboType.Text
            If Len(sType) > 0 Then
                ' For an entry such as "12: CALL - Phone", iX is 3, so Mid takes "12" and iType
                ' becomes 12.
                iX = InStr(sType, ":")
                iType = CInt(Trim(Mid(sType, 1, iX - 1)))
            Else
                iType = 0
            End If

            ' Every activity saved from this form gets a quote_id of 0.
            lQuoID = 0

            sRemindDate = dtCustActivity.Text
            sTime = dtCustActivityTime.Text
            ' Single quotes are doubled because these values are placed inside quoted SQL string
            ' literals.
            sDescription = Trim(Replace(txtDescription.Text, "'", "''"))

            iDetailLength = Len(txtDetail.Text)
            If iDetailLength > 0 Then
                sDetail = Trim(Replace(txtDetail.Text, "'", "''"))
            Else
                sDetail = ""
            End If

            sSQL = "INSERT INTO tbClientHistory (client_id, employee_id, quote_id, type_id, history_title, history_details, remind_date, remind_time, admin_datecreated) VALUES(" & _
                CInt(lCuID) & " , " & iEmpID & " , " & lQuoID & " , " & iType & " , '" & sDescription & "', '" & sDetail & "', '" & sRemindDate & "' , '" & sTime & "' , '" & Now & "')"

            dblRet = 0
            ' The insert counts as done only when this returns True.
            bRet = globalClass.GetDataAndUpdate(sSQL, dblRet, "", "", False)
            If bRet Then
                bAns = True
            Else
                MessageBox.Show("Error inserting Activity item into database.  Please try again.", "Inserting Activity item", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bAns = False
            End If

            Cursor.Current = crCursor

            Exit While
        End While

        ' On a failed check or a failed insert, the form stays open so the user can correct the
        ' entry and press OK again.
        If bAns Then Me.Close()

    End Sub
End Class
