''' <summary>
''' Carries the task that an OnTaskStart, OnTaskStop or OnTaskError event refers to.
''' </summary>
Public Class TaskEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Holds the instance that was passed in, so handlers read its current LastError and
    ''' LastRunTime.
    ''' </summary>
    Private mTB As TaskBase                 'copy of TaskBase

    '#########################################################################################################
    'properites

    'read only
    Public ReadOnly Property Task() As TaskBase
        Get
            Return mTB
        End Get
    End Property

    'constructors
    Public Sub New(ByVal tb As TaskBase)
        MyBase.New()

        mTB = tb
    End Sub
End Class
