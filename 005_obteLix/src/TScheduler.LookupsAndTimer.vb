Imports System.Timers

''' <summary>
''' The lookups and the timer of the scheduler. Each tick starts every enabled registered task
''' whose schedule is due, then every task waiting in the queue.
''' </summary>
Partial Public Class TScheduler

    ''' <summary>
    ''' Returns Nothing when no registered task has that name.
    ''' </summary>
    Public Function GetTaskByName(ByVal name As String) As ScheduleTask
        SyncLock mTaskList
            For Each ta As ScheduleTask In mTaskList
                If ta.Name = name Then
                    Return ta
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when no task of that name is running.
    ''' </summary>
    Public Function GetTaskInstanceByName(ByVal name As String) As TaskInstance
        SyncLock mInstances
            For Each ti As TaskInstance In mInstances
                If ti.Task.Name = name Then
                    Return ti
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    Public Function IsTaskInQue(ByVal name As String) As Boolean
        SyncLock mTaskQueue
            For Each taq As QueueTask In mTaskQueue
                If taq.Name = name Then
                    Return True
                End If
            Next
        End SyncLock
        Return False
    End Function

    ''' <summary>
    ''' A registered task is started itself, so StartTask records its LastRunTime and the
    ''' schedule is matched against that run next time. StartThread refuses a task that is still
    ''' running or waiting in the queue.
    ''' </summary>
    Private Sub OnTimerTickEvent(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Dim dueTasks As New ArrayList

        SyncLock mTaskList
            For Each ta As ScheduleTask In mTaskList
                If ta.Enabled AndAlso ta.ShouldRunNow() Then
                    dueTasks.Add(ta)
                End If
            Next
        End SyncLock

        For Each ta As ScheduleTask In dueTasks
            StartThread(ta)
        Next

        Dim queued As New ArrayList
        SyncLock mTaskQueue
            Do While mTaskQueue.Count > 0
                queued.Add(mTaskQueue.Dequeue())
            Loop
        End SyncLock

        ' A queued task whose name is still running waits for the next tick.
        For Each taq As QueueTask In queued
            If Not StartThread(taq) Then
                SyncLock mTaskQueue
                    mTaskQueue.Enqueue(taq)
                End SyncLock
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stops the timer and every running task and drops the queued ones. Registered tasks stay
    ''' in the list.
    ''' </summary>
    Public Sub Close()
        Pause()

        SyncLock mTaskQueue
            mTaskQueue.Clear()
        End SyncLock

        mTimer.Dispose()
    End Sub
End Class
