' Bundles one OrderInfo with an OrdersInfoCollection so both travel together.
Imports Model.Order.CommonOrder

Namespace Order.JustVouch
Public Class AnOrderInfo
    Public Property OrderInfo() As OrderInfo
    Public Property OrdersInfos() As OrdersInfoCollection
End Class
End Namespace
