''' <summary>
''' Pairs a one-argument callback with its argument so that a parameterless ThreadStart can run it.
''' The scheduler sets RefConst and WorkProc, then starts a thread on StartPoint.
''' </summary>
Public Class ThreadWithParameter
    Delegate Sub ThreadProc(ByVal refConst_Renamed As Object)

    Private mRefConst As Object
    Private mEntry As ThreadProc

    Public Property RefConst() As Object
        Get
            Return mRefConst
        End Get
        Set(ByVal Value As Object)
            mRefConst = Value
        End Set
    End Property

    Public Property WorkProc() As ThreadProc
        Get
            Return mEntry
        End Get
        Set(ByVal Value As ThreadProc)
            mEntry = Value
        End Set
    End Property

    'entry point of thread
    Public Sub StartPoint()
        ' WorkProc must be assigned before the thread starts, or this call fails.
        mEntry(mRefConst)
    End Sub
End Class
