''' <summary>
''' A task waiting in the scheduler's queue to be started once. DisplayName is the text shown for
''' it; the scheduler sets it to the task's name.
''' </summary>
Public Class QueueTask
    Inherits TaskBase

    Private mDisplayName As String = ""

    Public Property DisplayName() As String
        Get
            Return mDisplayName
        End Get
        Set(ByVal Value As String)
            mDisplayName = Value
        End Set
    End Property

    Public Sub New(ByVal name As String, ByVal entry As TaskDelegate, ByVal refConst As Object)
        MyBase.New(name, entry, refConst)
    End Sub
End Class
