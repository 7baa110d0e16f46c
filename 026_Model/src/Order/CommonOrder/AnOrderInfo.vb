' Bundles one OrderInfo with an OrdersInfoCollection as two settable properties.
Imports Model.Order.CaiWuOrder

Namespace Order.CommonOrder

    Public Class AnOrderInfo

        Public Property OrderInfo As OrderInfo
        Public Property OrdersInfos As OrdersInfoCollection

    End Class
End Namespace
