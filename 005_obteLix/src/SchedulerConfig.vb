''' <summary>
''' The scheduling settings of the application's tasks. A task taken out of the configuration is
''' disabled and no longer registered with the application's scheduler.
''' </summary>
Public Class SchedulerConfig

    Public Shared Sub RemoveTask(ByVal task As ScheduleTask)
        task.Enabled = False
        If TApp.IT.Scheduler IsNot Nothing Then
            TApp.IT.Scheduler.RemoveTask(task.Name)
        End If
    End Sub
End Class
