' Shows a two-column list for picking either an employee from tbEmployees or, when gFORM_MODE is
' "FRMBROWSER", a revision from the rows in dsTEMP. The shared fields carry input and output: Load
' reads gFORM_MODE and dsTEMP, and closing writes bCLOSE, sUSER_ID and sUSER_FULLNAME. Apply and a
' double-click both copy the first selected row into those fields. Every handler swallows its
' exceptions, so a failure leaves the list empty or the earlier values in place.
Imports System.Data.SqlClient
Imports Microsoft.Win32

Public Class frmUserSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    ''' <summary>
    ''' Shared, so it keeps its value across instances; only the Close button sets it True and only
    ''' _Apply sets it False, so closing any other way leaves the previous value.
    ''' </summary>
    Public Shared bCLOSE As Boolean = False
    Public Shared sUSER_FULLNAME As String = ""
    Public Shared sUSER_ID As String = ""
    ''' <summary>
    ''' Compared case-insensitively; empty selects employee mode, and any other non-empty value
    ''' except FRMBROWSER leaves the list unfilled.
    ''' </summary>
    Public Shared gFORM_MODE As String = ""

    Private Shared oUSER_SELECT As obteLix.globalClass
    ''' <summary>
    ''' In FRMBROWSER mode its first table must have "id" and "last_updated" columns; otherwise the
    ''' loop throws after the list was cleared.
    ''' </summary>
    Public Shared dsTEMP As System.Data.DataSet


    Private Sub cmdClose_Click _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdClose.Click

        Try
            bCLOSE = True
            Me.Close()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmdApply_Click _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdApply.Click

        _Apply()

    End Sub

    Private Sub lstUserSelect_DoubleClick _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles lstUserSelect.DoubleClick

        _Apply()

    End Sub

    Private Sub _Apply()

        Try
            ' Reset happens before the selection is read; with nothing selected SelectedItems(0)
            ' throws, the form stays open, and the ID and name keep their old values.
            bCLOSE = False

            ' SubItems(0) is the item text (the ID) and SubItems(1) the label added in Load.
            sUSER_FULLNAME = Me.lstUserSelect.SelectedItems(0).SubItems(1).Text.ToString()
            sUSER_ID = Me.lstUserSelect.SelectedItems(0).SubItems(0).Text.ToString()

            Me.Close()
        Catch ex As Exception
        End Try


    End Sub

    Private Sub frmUserSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer = 0
        Dim sSQL As String = ""
        Dim sID As String = ""
        Dim sNAME As String = ""
        Dim sCOMBO As String = ""
        Dim bGET_DATA As Boolean = False
        Dim oDS As New DataSet
        Dim iColWidth As Integer = 0

        Try

            If Len(gFORM_MODE) = 0 Then
                Me.Text = "User Select"
                labelCaption.Text = "Please select user below and click Apply."
            Else
                Select Case UCase(gFORM_MODE)
                    Case "FRMBROWSER"
                        Me.Text = "Revision Select"
                        labelCaption.Text = "Please select revision below and click Apply."

                        ' Columns are added only when none exist, so they are never duplicated.
                        If Me.lstUserSelect.Columns.Count = 0 Then
                            iColWidth = 75
                            lstUserSelect.View = View.Details
                            Me.lstUserSelect.Columns.Add("Id", iColWidth, HorizontalAlignment.Left)
                            Me.lstUserSelect.Columns.Add("Revision Description", iColWidth + 150, HorizontalAlignment.Left)
                        End If

                        lstUserSelect.Items.Clear()

                        For i = 0 To dsTEMP.Tables(0).Rows.Count - 1
                            sID = dsTEMP.Tables(0).Rows(i).Item("id").ToString()
                            ' For the first row with last_updated X this gives "Revision 1 - X";
                            ' numbering follows row order in dsTEMP, not the id.
                            sCOMBO = "Revision " + CStr(i + 1) + " - " + dsTEMP.Tables(0).Rows(i).Item("last_updated").ToString()
                            Dim lviFLDR As New ListViewItem(sID, 0)
                            lviFLDR.SubItems.Add(sCOMBO.ToString())
                            Me.lstUserSelect.Items.AddRange(New ListViewItem() {lviFLDR})
                            If Not lviFLDR Is Nothing Then
                                lviFLDR = Nothing
                            End If
                        Next i

                    Case Else
                End Select

                ' Leaves before the employee query for every non-empty mode.
                Exit Sub

            End If

            If Me.lstUserSelect.Columns.Count = 0 Then
                iColWidth = 75
                lstUserSelect.View = View.Details
                Me.lstUserSelect.Columns.Add("User Id", iColWidth, HorizontalAlignment.Left)
                Me.lstUserSelect.Columns.Add("Employee Name", iColWidth + 150, HorizontalAlignment.Left)
            End If

            sSQL = "SELECT " + _
                    "employee_id, " + _
                    "employee_firstname, " + _
                    "employee_lastname " + _
                    "FROM tbEmployees "

            ' Rows are read only when this returns True; otherwise the list stays cleared.
            bGET_DATA = globalClass.GetDataIntoDataSet(sSQL, "tbUserSelect", oDS, True)

            Me.lstUserSelect.Items.Clear()

            If bGET_DATA = True Then
                For i = 0 To oDS.Tables(0).Rows.Count - 1
                    sID = oDS.Tables(0).Rows(i).Item("employee_id").ToString()
                    ' For "Ann" and "Lee" this gives "Ann Lee"; a DBNull part becomes an empty
                    ' string, leaving a stray space.
                    sNAME = oDS.Tables(0).Rows(i).Item("employee_firstname").ToString() + " " _
                                            + oDS.Tables(0).Rows(i).Item("employee_lastname").ToString()

                    Dim lviFLDR As New ListViewItem(sID, 0)
                    lviFLDR.SubItems.Add(sNAME.ToString())
                    Me.lstUserSelect.Items.AddRange(New ListViewItem() {lviFLDR})
                    If Not lviFLDR Is Nothing Then
                        lviFLDR = Nothing
                    End If
                Next i
            End If

        Catch ex As Exception
        Finally
            If Not oDS Is Nothing Then
                oDS = Nothing
            End If
        End Try

    End Sub


End Class
