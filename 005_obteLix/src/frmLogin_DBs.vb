' Shows a combo box of database choices and records the one picked. The shared dsTMP must hold a
' first table with sWin_DataDescription and sWin_DataFolder columns before the form loads. Loading
' binds that table, then sets dsTMP to Nothing whatever the outcome. The button stores the chosen
' folder in the shared sDB for the caller to read after the dialog closes.
Imports System.ComponentModel


Public Class frmLogin_DBs

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shared so the caller can read it once the form is gone. Failures reset it to an empty
    ''' string.
    ''' </summary>
    Public Shared sDB As String = ""
    ''' <summary>
    ''' Used only to name the user in error messages.
    ''' </summary>
    Public Shared tmpUSERNAME As String = ""
    Private Sub frmLogin_DBs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = Cursors.WaitCursor
            _frmLogin_DBs_Load()
        Catch ex As Exception
            sDB = ""
            MessageBox.Show("Problem loading choices for Database ( user: " & tmpUSERNAME & " ) - " & vbCrLf & ex.Message.ToString, "Loading DB Choices", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub _frmLogin_DBs_Load()
        Dim sNONE As String = ""
        Dim bNONE As Boolean = False
        Dim iCtr As Integer = 0
        Try
            ' Binding happens only when dsTMP is set. Otherwise the user is warned and the process
            ' ends.
            If Not dsTMP Is Nothing Then
                bNONE = True
            Else
                bNONE = False
            End If
            Me.cboDBs.Items.Clear()
            If bNONE = True Then
                ' The description is shown, and the folder is the SelectedValue that becomes sDB.
                ' A dataset with no tables throws here and lands in the outer Catch.
                Me.cboDBs.DataSource = dsTMP.Tables(0)
                Me.cboDBs.DisplayMember = "sWin_DataDescription"
                Me.cboDBs.ValueMember = "sWin_DataFolder"
            Else
                MessageBox.Show("There is something wrong with the Database.  It may not be started properly.  Please check server and try again.", "Application - DB Choices", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Try
                    Cursor.Current = Cursors.WaitCursor
                    End
                Catch ex As Exception
                    Application.Exit()
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If
        Catch ex As Exception
            sDB = ""
            MessageBox.Show("Problem loading data ( user: " & tmpUSERNAME & " ) - " & vbCrLf & ex.Message.ToString, "Loading DB Choices {2}", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Runs on success and on failure. A later load therefore finds Nothing and takes the
            ' End path, unless a caller assigns a new DataSet first.
            If Not dsTMP Is Nothing Then
                dsTMP = Nothing
            End If
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' DialogResult is set before the selection is read. If reading throws, the caller
            ' still sees OK, but with sDB empty.
            Me.DialogResult = DialogResult.OK
            sDB = Me.cboDBs.SelectedValue
        Catch ex As Exception
            MessageBox.Show("Problem selecting choice for Database ( user: " & tmpUSERNAME & " ) - " & vbCrLf & ex.Message.ToString, "Loading DB Choices {3}", MessageBoxButtons.OK, MessageBoxIcon.Information)
            sDB = ""
        Finally
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Starts as an empty DataSet rather than Nothing, so an unfilled one fails at Tables(0)
    ''' instead of ending the process.
    ''' </summary>
    Public Shared dsTMP As New DataSet
End Class
