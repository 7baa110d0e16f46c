' Shows the orders joined to a given order: LookJoinOrder first queries them through
' BLL.Order.CommonOrder.
Imports Common
Imports DAL.Other.Order.Command
Imports BLL
Imports Model.Order.CommonOrder
Imports System.Data.Common
Imports DAL.Interface.Order
Imports BLL.Order
Imports Model.Constant
Namespace JoinOrder
    Friend Class JoinOrder

        Public Shared Sub LookJoinOrder(ByVal cOrderCode As String, ByVal cVouchType As String)
            Try
                Dim B As New BLL.Order.CommonOrder
                ' The query result serves only as a gate: with no joined orders, a notice is shown
                ' and no dialog opens.
                If B.getOrderInfoCollection_byJoinOrder(cVouchType, cOrderCode).Count = 0 Then
                    Common.Debug.myMsg("没有相关联的单据", "提示") : Return
                End If
                ' The dialog is shown modally and disposed on return.
                Using frmOrderList As New OrderList(cOrderCode, cVouchType)
                    frmOrderList.ShowDialog()
                End Using
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
           
        End Sub
    End Class
End Namespace
