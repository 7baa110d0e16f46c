Namespace CrossInput
''' <summary>
''' 交叉录入: one item entered as a Free1 by Free2 grid of quantities, returned as order lines.
''' </summary>
Friend Class CrossInput
    ''' <summary>
    ''' Lines are priced at the customer's price.
    ''' </summary>
    Public Shared Function Input_WithCusCode(ByVal VouchType As String, ByVal cCusCode As String) As Model.Order.CommonOrder.OrdersInfoCollection
        Return Input(New frmCross(VouchType, cCusCode, False))
    End Function
    ''' <summary>
    ''' Lines are priced at the vendor's price.
    ''' </summary>
    Public Shared Function Input_WithVenCode(ByVal VouchType As String, ByVal cVenCode As String) As Model.Order.CommonOrder.OrdersInfoCollection
        Return Input(New frmCross(VouchType, cVenCode, True))
    End Function
    Public Shared Function Input(ByVal VouchType As String) As Model.Order.CommonOrder.OrdersInfoCollection
        Return Input(New frmCross(VouchType))
    End Function
    ''' <summary>
    ''' Cancel gives an empty collection.
    ''' </summary>
    Private Shared Function Input(ByVal f As frmCross) As Model.Order.CommonOrder.OrdersInfoCollection
        Using f
            If f.ShowDialog() <> DialogResult.OK Then Return New Model.Order.CommonOrder.OrdersInfoCollection
            Return f.OrderDetail
        End Using
    End Function
End Class
End Namespace
