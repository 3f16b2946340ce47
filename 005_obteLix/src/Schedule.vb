''' <summary>
''' When a scheduled task runs: again once RUN_INTERVAL has passed since the start of its last
''' run. A task that never ran (last run DateTime.MinValue) is due at once.
''' </summary>
Public Class Schedule
    Private Shared ReadOnly RUN_INTERVAL As TimeSpan = TimeSpan.FromMinutes(30)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' True when the task is due now, given the start time of its last run.
    ''' </summary>
    Public Function IsMatch(ByVal lastRunTime As DateTime) As Boolean
        If lastRunTime = DateTime.MinValue Then
            Return True
        End If
        Return DateTime.Now >= lastRunTime.Add(RUN_INTERVAL)
    End Function
End Class
