Imports System.Timers
Imports System.Threading

Partial Public Class TScheduler
    Public Delegate Sub StartTaskEventHandler(ByVal source As Object, ByVal e As TaskEventArgs)
    Public Delegate Sub StopTaskEventHandler(ByVal source As Object, ByVal e As TaskEventArgs)
    Public Delegate Sub TaskErrorEventHandler(ByVal source As Object, ByVal e As TaskEventArgs)

    Event OnTaskStop As StopTaskEventHandler
    Event OnTaskError As TaskErrorEventHandler
    Event OnTaskStart As StartTaskEventHandler

    ''' <summary>
    ''' Each collection is locked on itself when changed: mTaskList holds registered schedule tasks,
    ''' mTaskQueue holds tasks waiting to start, and mInstances holds one entry per started task
    ''' thread.
    ''' </summary>
    Private mTimer As System.Timers.Timer = Nothing
    Private mTaskQueue As System.Collections.Queue
    Private mTaskList As ArrayList
    Private mInstances As ArrayList

    Public ReadOnly Property List() As ArrayList
        Get
            Return mTaskList
        End Get
    End Property

    Public Sub New()
        'Init
        mTaskQueue = New System.Collections.Queue
        mTaskList = New ArrayList
        mInstances = New ArrayList

        mTimer = New System.Timers.Timer
        ' The timer ticks every 1000 ms (once a second) and stays off until Run is called.
        Me.mTimer.Interval = 1000
        Me.mTimer.Enabled = False
        AddHandler Me.mTimer.Elapsed, New ElapsedEventHandler(AddressOf Me.OnTimerTickEvent)
    End Sub

    Public Sub AddTask(ByVal ta As ScheduleTask)
        ' The name check and the add share one lock, so two AddTask calls with the same name
        ' cannot both pass the check.
        SyncLock mTaskList
            Dim ppTask As ScheduleTask = GetTaskByName(ta.Name)      'search if same task exists
            If ppTask Is Nothing Then        'task dose not exist
                mTaskList.Add(ta)                   'add task into list
            Else                                             'already exist
                ' Task names must be unique. On a duplicate this throws and the list is left
                ' unchanged.
                Throw New eBay.SDK.SdkException("Task already exists.")
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns False when no registered task has that name.
    ''' </summary>
    Public Function RemoveTask(ByVal name As String) As Boolean
        Dim retStatus As Boolean = False

        SyncLock mTaskList
            Dim ta As ScheduleTask = GetTaskByName(name)        'task name must be unique
            If Not ta Is Nothing Then                      'ta exists in task list
                mTaskList.Remove(ta)
                retStatus = True
            End If
        End SyncLock

        Return retStatus
    End Function

    Public Sub Run()
        mTimer.Enabled = True
    End Sub

    'pause scheduler
    Public Sub Pause()
        ' The timer is disabled first so no further ticks are raised while the running instances
        ' are being stopped.
        mTimer.Enabled = False

        SyncLock mInstances
            ' Each StopTask call removes the instance it stops, so item 0 is always the next one.
            ' Thread names equal task names (set in StartThread), so t.Name finds the instance.
            Do Until mInstances.Count = 0
                Dim ti As TaskInstance = mInstances.Item(0)
                Dim t As Threading.Thread = ti.Thread

                StopTask(t.Name)
            Loop
        End SyncLock
    End Sub

    Public Function TaskExist(ByVal taskName As String) As Boolean
        Return Not GetTaskInstanceByName(taskName) Is Nothing
    End Function

    ''' <summary>
    ''' A task counts as running when it has a live instance or is waiting in the queue. Queue and
    ''' StartThread use this to refuse a second copy of a name.
    ''' </summary>
    Public Function IsTaskRunning(ByVal name As String) As Boolean
        Dim retStatus As Boolean = False

        If TaskExist(name) Then
            retStatus = True
        ElseIf IsTaskInQue(name) Then
            retStatus = True
        End If

        Return retStatus
    End Function

    'this function will be called when task should run
    Private Sub StartTask(ByVal refConst As Object)
        ' This runs on the task's own thread. LastError is cleared first so it only holds this
        ' run's error. An exception from Entry is stored and reported through OnTaskError instead
        ' of ending the thread.
        Dim t As TaskBase = DirectCast(refConst, TaskBase)

        t.LastRunTime = DateTime.Now
        t.LastError = ""

        Try
            t.Entry.Invoke(t.RefConst)
        Catch e As Exception
            t.LastError = e.Message             'update everytime to keep track of latest error
            RaiseEvent OnTaskError(Me, New TaskEventArgs(t))    'update header error count
        End Try

        'unregister the event handler
        Dim fd As TaskInstance = GetTaskInstanceByName(t.Name)  'Get task instance
        ' This is the normal finish path, so OnTaskStop is raised on the worker thread, not the
        ' caller's thread.
        TaskInstanceHasBeenStopped(fd)      'run when task function is complete
    End Sub

    'send notification that current intance of task has been stopped.
    Private Sub TaskInstanceHasBeenStopped(ByVal fd As TaskInstance)
        SyncLock mInstances
            ' Both the normal finish and StopTask reach here, so the instance may already be gone.
            ' OnTaskStop is still raised on every call.
            If mInstances.Contains(fd) Then
                mInstances.Remove(fd)
            End If
        End SyncLock

        RaiseEvent OnTaskStop(Me, New TaskEventArgs(fd.Task))
    End Sub

    'call this function when want to prematurely stop a task
    'if this function returns true then OnTaskStop() is called.
    Public Function StopTask(ByVal name As String) As Boolean
        Dim retStatus As Boolean = False
        Dim fd As TaskInstance = GetTaskInstanceByName(name)

        If Not fd Is Nothing Then   'task information is found
            ' The abort is caught in StartTask, so OnTaskError fires. The runtime then re-raises
            ' it at the end of that Catch and skips StartTask's cleanup, so the instance is
            ' removed here after Join.
            fd.Thread.Abort()
            fd.Thread.Join()
            TaskInstanceHasBeenStopped(fd)
            retStatus = True
        End If

        Return retStatus
    End Function

    'return false if task instance cannot start
    'this function will also start OnTaskStart event
    Private Function StartThread(ByVal t As TaskBase) As Boolean
        Dim retStatus As Boolean = False

        If IsTaskRunning(t.Name) = False Then     'check task is already running
            RaiseEvent OnTaskStart(Me, New TaskEventArgs(t))

            ' ThreadStart takes no argument, so the task travels to the new thread inside this
            ' wrapper.
            Dim oStarter As New ThreadWithParameter()
            oStarter.RefConst = t
            oStarter.WorkProc = New ThreadWithParameter.ThreadProc(AddressOf StartTask)

            Dim thread As New Threading.Thread(New Threading.ThreadStart(AddressOf oStarter.StartPoint))
            thread.Name = t.Name

            ' The instance is registered before Start so that IsTaskRunning already sees the task,
            ' and StartTask's lookup by name finds it once the thread runs.
            SyncLock mInstances
                mInstances.Add(New TaskInstance(t, thread))
            End SyncLock

            thread.Start() 'Start thread

            retStatus = True
        End If

        Return retStatus
    End Function

    'add task to the queue task list for later execution
    Public Function Queue(ByVal taq As QueueTask) As Boolean
        Dim retStatus As Boolean = False

        ' A name that is running or already queued is refused, and False is returned.
        SyncLock mTaskQueue
            If IsTaskRunning(taq.Name) = False Then     'check task is already running
                mTaskQueue.Enqueue(taq)

                retStatus = True
            End If
        End SyncLock

        Return retStatus
    End Function

    Public Function Queue(ByVal name As String, ByVal entry As TaskBase.TaskDelegate, ByVal refConst As Object) As Boolean
        Dim t As New QueueTask(name, entry, refConst)
        t.DisplayName = name

        Return Queue(t)
    End Function

    'Run specified task from task list
    Public Function QueueFromList(ByVal name As String, ByVal refConst As Object) As Boolean
        Dim retStatus As Boolean = False

        If IsTaskRunning(name) = False Then
            Dim cpTask As ScheduleTask = GetTaskByName(name)    'search if ScheduleTask object exists

            'Func must exist
            If Not cpTask Is Nothing Then                       'ScheduleTask object exists
                Dim taq As QueueTask                    'declare queue task outside SyncLock block for performance.

                ' When refConst is Nothing, the registered task's own RefConst is used. Otherwise
                ' the caller's value applies to this queued run only, and the ScheduleTask is not
                ' changed.
                SyncLock mTaskQueue
                    'create temp QueueTask
                    If refConst Is Nothing Then
                        taq = New QueueTask(cpTask.Name, cpTask.Entry, cpTask.RefConst)
                    Else
                        taq = New QueueTask(cpTask.Name, cpTask.Entry, refConst)
                    End If
                    taq.DisplayName = cpTask.Name

                    'put ta to queue
                    mTaskQueue.Enqueue(taq)
                End SyncLock
            End If

            ' False both when the task is already running or queued and when no task has that
            ' name.
            retStatus = Not cpTask Is Nothing
        End If

        Return retStatus
    End Function

    Public ReadOnly Property IsIdle() As Boolean
        Get
            Dim a As Integer
            Dim b As Integer

            ' Idle means no live instance and nothing queued. The two counts are read under
            ' separate locks, so the result is a snapshot.
            SyncLock mInstances
                a = mInstances.Count
            End SyncLock

            SyncLock mTaskQueue
                b = mTaskQueue.Count
            End SyncLock

            If a = 0 And b = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            ' This reports only whether the timer is enabled, not whether any task thread is
            ' alive. IsIdle covers that.
            Return mTimer.Enabled
        End Get
    End Property
End Class
