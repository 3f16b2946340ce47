''' <summary>
''' Adds an enabled flag and a Schedule object to TaskBase. ShouldRunNow hands the task's
''' LastRunTime, which TScheduler.StartTask stamps when a run begins, to Schedule.IsMatch. Enabled
''' starts false and nothing in this class reads it.
''' </summary>
Public Class ScheduleTask
    Inherits TaskBase

    Private mEnabled As Boolean = False
    Private mSchedule As New Schedule()

    '#########################################################################################################
    'properties
    Public Sub New(ByVal name As String)
        MyBase.New(name)
    End Sub

    Public Sub New(ByVal name As String, ByVal entry As TaskDelegate, ByVal refConst As Object)
        MyBase.New(name, entry, refConst)
    End Sub

    Public Property Schedule() As Schedule
        Get
            Return mSchedule
        End Get
        Set(ByVal Value As Schedule)
            mSchedule = Value
        End Set
    End Property

    'True for task to run for this time
    Public Function ShouldRunNow() As Boolean
        ' The previous run time is passed, not the current time; if Schedule has been set to
        ' Nothing, this call throws.
        Return mSchedule.IsMatch(LastRunTime)
    End Function

    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get

        Set(ByVal Value As Boolean)
            mEnabled = Value
        End Set
    End Property
End Class
