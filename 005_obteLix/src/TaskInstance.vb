''' <summary>
''' One started run of a task: the task and the thread it runs on. The scheduler keeps one per
''' running task and finds it by the task's name.
''' </summary>
Public Class TaskInstance
    Private mTask As TaskBase
    Private mThread As Threading.Thread

    Public ReadOnly Property Task() As TaskBase
        Get
            Return mTask
        End Get
    End Property

    Public ReadOnly Property Thread() As Threading.Thread
        Get
            Return mThread
        End Get
    End Property

    Public Sub New(ByVal task As TaskBase, ByVal thread As Threading.Thread)
        MyBase.New()

        mTask = task
        mThread = thread
    End Sub
End Class
