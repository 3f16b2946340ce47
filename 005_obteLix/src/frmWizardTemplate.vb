''' <summary>
''' Copies a document template (refQuoteTemplate) under a new name: the copy takes the HTML,
''' the company details, the texts and the logo of the chosen template, and is neither the
''' default nor locked.
''' </summary>
Public Class frmWizardTemplate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Lists every template by description, with its id as the combo's value for cmdOK_Click. If
    ''' the query fails the list stays empty, so no copy can start because SelectedIndex stays below
    ''' zero.
    ''' </summary>
    Private Sub frmWizardTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet

        Try
            ds = globalClass.FillParameterDataSet("SELECT id, [sDescription] FROM refQuoteTemplate ORDER BY [sDescription]", "refQuoteTemplate")
            cboTemplate.DataSource = ds.Tables(0)
            cboTemplate.DisplayMember = "sDescription"
            cboTemplate.ValueMember = "id"
        Catch ex As Exception
            MessageBox.Show("Problem loading the templates - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sName As String = Trim(txtNewName.Text)
        Dim ds As DataSet

        ' The source is checked before the name, so with both missing only the template message
        ' appears.
        If cboTemplate.SelectedIndex < 0 Then
            MessageBox.Show("Please choose the template to copy.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Len(sName) = 0 Then
            MessageBox.Show("Please enter a name for the new template.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtNewName.Select()
            Exit Sub
        End If

        Try
            ' Refuses a name already used by any template, before anything is written.
            ds = globalClass.FillParameterDataSet("SELECT id FROM refQuoteTemplate WHERE [sDescription] = ?", "refQuoteTemplate", sName)
            If ds.Tables(0).Rows.Count > 0 Then
                MessageBox.Show("A template named '" & sName & "' already exists.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNewName.Select()
                Exit Sub
            End If

            ' Copies the chosen row in one INSERT ... SELECT; the ? markers bind by position, so
            ' sName must come before the id. For example, copying id 7 to 'Quote B' gives an
            ' active row with id 7's type, HTML, logo and company texts, never default or locked.
            globalClass.ExecuteParameterSQL("INSERT INTO refQuoteTemplate ([sDescription], sType, nActive, bDEFAULT, bLocked, bEMBED, sEmbedLink, sHTML, pictLogo, " _
                & "sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite, sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature) " _
                & "SELECT ?, sType, 1, 0, 0, bEMBED, sEmbedLink, sHTML, pictLogo, " _
                & "sQuoteCompany, sQuoteAddress, sQuoteCity, sQuoteState, sQuoteZip, sQuotePhone, sQuoteFax, sQuoteEmail, sQuoteWebsite, sQuoteHeaderComment, sQuoteFooterComment, sQuoteSignature " _
                & "FROM refQuoteTemplate WHERE id = ?", sName, CInt(cboTemplate.SelectedValue))
        Catch ex As Exception
            MessageBox.Show("Problem copying selected template - " & ex.Message.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' cboTemplate.Text still holds the source template's description here.
        MessageBox.Show("Template '" & cboTemplate.Text & "' was copied to '" & sName & "'.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' OK tells the caller a copy was saved; every failed check above leaves the window open
        ' for another try.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
