' Groups one OrderInfo with two lists of related rows, an OrdersInfoCollection and a
' ProjectInfoCollection. The three properties only store references, and none is created by
' default, so each one reads Nothing until it is set. Nothing here checks that the child rows
' share the OrderInfo's A01_Id.
Imports Common

Namespace WA.WageTable
Public Class AnOrderInfo

    Private _OrderInfo As OrderInfo
    Private _OrdersInfos As OrdersInfoCollection
    Private _ProjectInfos As ProjectInfoCollection

    Public Property OrderInfo() As OrderInfo
        Get
            Return _OrderInfo
        End Get
        Set(ByVal Value As OrderInfo)
            _OrderInfo = Value
        End Set
    End Property

    Public Property OrdersInfos() As OrdersInfoCollection
        Get
            Return _OrdersInfos
        End Get
        Set(ByVal Value As OrdersInfoCollection)
            _OrdersInfos = Value
        End Set
    End Property

    Public Property ProjectInfos() As ProjectInfoCollection
        Get
            Return _ProjectInfos
        End Get
        Set(ByVal Value As ProjectInfoCollection)
            _ProjectInfos = Value
        End Set
    End Property

End Class
End Namespace
