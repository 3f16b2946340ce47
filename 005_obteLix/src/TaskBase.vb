''' <summary>
''' Holds one named unit of work: a TaskDelegate entry point, the object passed to it, and the error
''' message and start time of its latest run. The scheduler stores the start time in LastRunTime and
''' clears LastError before it invokes Entry with RefConst on a worker thread. If that call throws,
''' the scheduler stores the exception's message in LastError.
''' </summary>
Public Class TaskBase
    ''' <summary>
    ''' Any method taking one Object can serve as an entry; the scheduler passes RefConst as that
    ''' argument.
    ''' </summary>
    Delegate Sub TaskDelegate(ByVal refConst As Object)
    Private mName As String
    Private mRefConst As Object
    Private mEntry As TaskDelegate
    Private mLastError As String
    ''' <summary>
    ''' Keeps DateTime's default value until the first run stamps it.
    ''' </summary>
    Private mLastRunTime As DateTime

    '#########################################################################################################
    'properites

    'read only
    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    'read & write
    Public Property LastError() As String
        Get
            Return mLastError
        End Get
        Set(ByVal Value As String)
            mLastError = Value
        End Set
    End Property

    'read & write
    Public Property LastRunTime() As DateTime
        Get
            Return mLastRunTime
        End Get

        Set(ByVal Value As DateTime)
            mLastRunTime = Value
        End Set
    End Property

    'read & write
    Public Property RefConst() As Object
        Get
            Return mRefConst
        End Get
        Set(ByVal Value As Object)
            mRefConst = Value
        End Set
    End Property

    'read & write
    Public Property Entry() As TaskDelegate
        Get
            Return mEntry
        End Get
        Set(ByVal Value As TaskDelegate)
            mEntry = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves Entry and RefConst as Nothing; a run started without setting Entry fails inside the
    ''' scheduler's Try, and the resulting message ends up in LastError.
    ''' </summary>
    Public Sub New(ByVal name As String)
        MyBase.New()

        mName = name
    End Sub

    Public Sub New(ByVal name As String, ByVal entry As TaskDelegate, ByVal refConst As Object)
        MyBase.New()

        mName = name
        mEntry = entry
        mRefConst = refConst
    End Sub
End Class
