''' <summary>
''' Adds an inventory specification template: an active row of refInventorySpecTemplates with a
''' name and its HTML, which the inventory window then lists. gFORMTYPE is the kind of template
''' the caller asks for; "SPECS" is the only kind.
''' </summary>
Public Class frmTemplate

    Public Shared gFORMTYPE As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gFORMTYPE = "SPECS" Then
            Me.Text = "New Specification Template"
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sName As String = Trim(txtName.Text)

        If Len(sName) = 0 Then
            MessageBox.Show("Please enter a name for the template.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtName.Select()
            Exit Sub
        End If

        Try
            globalClass.ExecuteParameterSQL("INSERT INTO refInventorySpecTemplates (inv_description, inv_spec, nActive) VALUES (?, ?, 1)", sName, txtHtml.Text)
        Catch ex As Exception
            MessageBox.Show("Problem saving the template - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
