Partial Public Class frmReportPreview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report control that shows the report named sName (a refREPORTS.sC1REPORT value, case
    ''' ignored), as the save button maps them: C1REPORT8 and C1REPORT18 show in C1Report7,
    ''' C1REPORT24 and C1REPORT25 in C1Report23. Nothing for any other name.
    ''' </summary>
    Private Function fnREPORT_CONTROL(ByVal sName As String) As C1.Win.C1Report.C1Report
        Select Case UCase(sName)
            Case "C1REPORT1" : Return C1Report1
            Case "C1REPORT2" : Return C1Report2
            Case "C1REPORT3" : Return C1Report3
            Case "C1REPORT4" : Return C1Report4
            Case "C1REPORT5" : Return C1Report5
            Case "C1REPORT6" : Return C1Report6
            Case "C1REPORT7", "C1REPORT8", "C1REPORT18" : Return C1Report7
            Case "C1REPORT9" : Return C1Report9
            Case "C1REPORT11" : Return C1Report11
            Case "C1REPORT12" : Return C1Report12
            Case "C1REPORT14" : Return C1Report14
            Case "C1REPORT15" : Return C1Report15
            Case "C1REPORT16" : Return C1Report16
            Case "C1REPORT17" : Return C1Report17
            Case "C1REPORT19" : Return C1Report19
            Case "C1REPORT20" : Return C1Report20
            Case "C1REPORT21" : Return C1Report21
            Case "C1REPORT22" : Return C1Report22
            Case "C1REPORT23", "C1REPORT24", "C1REPORT25" : Return C1Report23
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the indexes of the tables the reports read and packs the database, so a report
    ''' reads compact, current tables. A failure (the database busy elsewhere) leaves it as it is.
    ''' </summary>
    Private Sub fn_COMPACT_AND_REPAIR_DATABASE()
        Dim conn As New Advantage.Data.Provider.AdsConnection(globalClass.gCONN)
        Dim cmd As Advantage.Data.Provider.AdsCommand
        Dim rdExtended As Advantage.Data.Provider.AdsExtendedReader

        Try
            conn.Open()
            cmd = conn.CreateCommand()
            cmd.CommandType = CommandType.TableDirect
            For Each sTable As String In New String() {"tbClientInfo", "tbClientHistory", "tbInventory", "tbQuotes", "tbInvoices"}
                cmd.CommandText = sTable
                rdExtended = cmd.ExecuteExtendedReader()
                rdExtended.Reindex(&H800)
            Next
            rdExtended.PackTable()
        Catch ex As Exception
        Finally
            conn.Close()
        End Try
    End Sub

End Class
