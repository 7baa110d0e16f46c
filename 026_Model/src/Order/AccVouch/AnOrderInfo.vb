' Pairs one OrderInfo with an OrdersInfoCollection in a single holder. Both properties are plain
' get/set with no validation, so either may be Nothing until assigned and may be replaced
' independently.
Namespace Order.AccVouch
    Public Class AnOrderInfo

#Region " Fields "

        Private _OrderInfo As OrderInfo
        Private _OrdersInfos As OrdersInfoCollection
#End Region

#Region " Properties "

        Public Property OrderInfo() As OrderInfo
            Get
                OrderInfo = _OrderInfo
            End Get
            Set(ByVal Value As OrderInfo)
                _OrderInfo = Value
            End Set
        End Property

        Public Property OrdersInfos() As OrdersInfoCollection
            Get
                OrdersInfos = _OrdersInfos
            End Get
            Set(ByVal Value As OrdersInfoCollection)
                _OrdersInfos = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
