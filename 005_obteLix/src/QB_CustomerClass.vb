''' <summary>
''' Wraps a QBFC4Lib.ICustomerRet set through customerRet and exposes its ListID and FullName
''' values, with ToString returning the full name. Each getter reads m_customerRet directly, so
''' customerRet must be set before any of them is used.
''' </summary>
Public Class QB_CustomerClass
    Private m_customerRet As QBFC4Lib.ICustomerRet
    Public ReadOnly Property ListID() As String
        Get
            Return m_customerRet.ListID.GetValue()
        End Get
    End Property
    Public ReadOnly Property FullName() As String
        Get
            Return m_customerRet.FullName.GetValue()
        End Get
    End Property
    Public Property customerRet() As QBFC4Lib.ICustomerRet
        Get
            Return m_customerRet
        End Get
        Set(ByVal Value As QBFC4Lib.ICustomerRet)
            m_customerRet = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_customerRet.FullName.GetValue()
    End Function
End Class
