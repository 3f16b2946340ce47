''' <summary>
''' Holds one item for display together with the QBFC4Lib record it came from, stored in one of five
''' slots: inventory, service, non-inventory, inventory assembly or other charge. ListID and
''' FullName are plain stored strings that are not read from those records, so the caller must copy
''' them in; ToString returns FullName, which is Nothing until set. Nothing in the class links the
''' five slots or records which one is filled, so code reading an item back can find its kind only
''' by testing each slot for Nothing.
''' </summary>
Public Class QB_ItemClass
    Private m_itemRet As QBFC4Lib.IItemInventoryRet
    Private m_itemRet2 As QBFC4Lib.IItemServiceRet
    Private m_itemRet3 As QBFC4Lib.IItemNonInventoryRet
    Private m_itemRet4 As QBFC4Lib.IItemInventoryAssemblyRet
    Private m_itemRet5 As QBFC4Lib.IItemOtherChargeRet
    Private m_sFullName As String
    Private m_sListID As String

    Public Property ListID() As String
        Get
            Return m_sListID
        End Get
        Set(ByVal Value As String)
            m_sListID = Value
        End Set
    End Property
    Public Property FullName() As String
        Get
            Return m_sFullName
        End Get
        Set(ByVal Value As String)
            m_sFullName = Value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return m_sFullName
    End Function
    Public Property itemRet() As QBFC4Lib.IItemInventoryRet
        Get
            Return m_itemRet
        End Get
        Set(ByVal Value As QBFC4Lib.IItemInventoryRet)
            m_itemRet = Value
        End Set
    End Property
    Public Property itemRet2() As QBFC4Lib.IItemServiceRet
        Get
            Return m_itemRet2
        End Get
        Set(ByVal Value As QBFC4Lib.IItemServiceRet)
            m_itemRet2 = Value
        End Set
    End Property
    Public Property itemRet3() As QBFC4Lib.IItemNonInventoryRet
        Get
            Return m_itemRet3
        End Get
        Set(ByVal Value As QBFC4Lib.IItemNonInventoryRet)
            m_itemRet3 = Value
        End Set
    End Property
    Public Property itemRet4() As QBFC4Lib.IItemInventoryAssemblyRet
        Get
            Return m_itemRet4
        End Get
        Set(ByVal Value As QBFC4Lib.IItemInventoryAssemblyRet)
            m_itemRet4 = Value
        End Set
    End Property
    Public Property itemRet5() As QBFC4Lib.IItemOtherChargeRet
        Get
            Return m_itemRet5
        End Get
        Set(ByVal Value As QBFC4Lib.IItemOtherChargeRet)
            m_itemRet5 = Value
        End Set
    End Property
End Class
