' Provides business-layer access to accounting vouchers. Each voucher is an AnOrderInfo made of
' one header (OrderInfo) and its entry lines (OrdersInfo), and all work is handed to the Order and
' Orders classes in DAL.Order.AccVouch. Reads pass Nothing as the command. Writes come in pairs: a
' public ExecResult overload opens the shared Conn, starts a transaction and passes the command to
' the DbCommand overload, which does the work inside that caller's transaction. Update is Delete
' followed by Insert on one command, so a voucher is replaced as a whole. Check and CancelCheck
' only rewrite header fields, and they run outside any transaction.
Imports System.Data.Common
Imports Common
Imports Common.DataBase
Imports DAL.Order.AccVouch
Imports Model.Order.AccVouch

Namespace Order
Public Class AccVouch

    ''' <summary>
    ''' 获取所有已生成的财务凭证
    ''' </summary>
    Public Function getOrderList() As Model.Order.OrderListCollection
        Try
            ' Any exception is shown through myMsg, and the function then ends without a return
            ' value, so callers get Nothing.
            Return DAL.Order.AccVouch.Order.Create.QueryOrderList(Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 获取订单信息
    ''' </summary>
    Public Function getOrderInfoCollection() As OrderInfoCollection
        Try
            ' The cast to DbCommand makes the call bind to the Query overload that takes a
            ' command, and not to any other one-argument overload.
            Return DAL.Order.AccVouch.Order.Create.Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' 获取订单分录信息
    ''' </summary>
    Public Function getOrdersInfoCollection() As OrdersInfoCollection
        Try
            Return DAL.Order.AccVouch.Orders.Create.Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    Public Function getOrdersInfoCollection_byKeMuCode(ByVal cKeMuCode As String) As OrdersInfoCollection
        Try
            ' Returns the entry lines that use the given subject code, whichever voucher they
            ' belong to.
            Return DAL.Order.AccVouch.Orders.Create.Query_byKeMuCode(cKeMuCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    Public Function getAnOrderInfo(ByVal cOrderCode As String) As AnOrderInfo
        Try
            Dim mdl As New AnOrderInfo

            ' The header and the lines are read by two separate calls with no shared command, so
            ' they are not read inside one transaction.
            mdl.OrderInfo = DAL.Order.AccVouch.Order.Create.Query(cOrderCode, Nothing)
            mdl.OrdersInfos = DAL.Order.AccVouch.Orders.Create.Query(cOrderCode, Nothing)
            Return mdl
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    Public Function Delete(ByVal cOrderCode As String) As ExecResult
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction
        Try
            ' Conn is opened here and closed in Finally, whether the delete succeeds or fails.
            Conn.Open()
            tran = Conn.BeginTransaction

            cmd.Transaction = tran
            Delete(cOrderCode, cmd)
            tran.Commit()

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            ' tran is still Nothing if Open or BeginTransaction threw, which is why it is checked
            ' before rolling back.
            If tran IsNot Nothing Then tran.Rollback()
            Return ExecResult.Failure

        Finally
            Conn.Close()
        End Try
    End Function
    Public Sub Delete(ByVal cOrderCode As String, ByVal cmd As DbCommand)
        ' Both reads use cmd, so inside Update they see the rows as the current transaction sees
        ' them.
        Dim mdl As OrderInfo = DAL.Order.AccVouch.Order.Create.Query(cOrderCode, cmd)
        Dim mdls As OrdersInfoCollection = DAL.Order.AccVouch.Orders.Create.Query(cOrderCode, cmd)

        ' A missing header throws. The ExecResult overloads turn this into a rollback and Failure,
        ' so Update also fails when the voucher is already gone.
        If (mdl Is Nothing) Then Throw New Exception("该单据已经被删除")

        ' Each line is deleted by its own B01_Id before the header is removed.
        For Each item As OrdersInfo In mdls
            DAL.Order.AccVouch.Orders.Create.Delete(item.B01_Id, cmd)
        Next
        DAL.Order.AccVouch.Order.Create.Delete(cOrderCode, cmd)

        '2012.09.08 增加：为了保证单据删除后，原始单据可以被重新选中使用，因此还需要把原来的单据的 已生成凭证编号 的信息清空
        DAL.Order.CaiWuOrder.Order.Create.CancelSignPZCode(cOrderCode, cmd)
    End Sub

    Public Function Insert(ByVal mdl As AnOrderInfo) As ExecResult
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction
        Try
            Conn.Open()
            tran = Conn.BeginTransaction

            cmd.Transaction = tran
            ' Header and lines share this command's transaction, so either all rows commit or none
            ' do.
            Insert(mdl, cmd)
            tran.Commit()

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            If tran IsNot Nothing Then tran.Rollback()
            Return ExecResult.Failure

        Finally
            Conn.Close()
        End Try
    End Function

    Public Sub Insert(ByVal mdl As AnOrderInfo, ByVal cmd As DbCommand)
        ' The header is inserted before the lines that belong to it.
        DAL.Order.AccVouch.Order.Create.Insert(mdl.OrderInfo, cmd)
        For Each orderinfo As OrdersInfo In mdl.OrdersInfos
            DAL.Order.AccVouch.Orders.Create.Insert(orderinfo, cmd)
        Next
    End Sub

    Public Function Update(ByVal mdl As AnOrderInfo) As ExecResult
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction
        Try
            Conn.Open()
            tran = Conn.BeginTransaction

            cmd.Transaction = tran

            ' The old voucher is found by the header code carried in mdl. For example, a voucher
            ' stored with 3 lines and resubmitted with 2 ends up with exactly those 2 lines.
            Delete(mdl.OrderInfo.A01_cCode, cmd)
            Insert(mdl, cmd)

            tran.Commit()

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            If tran IsNot Nothing Then tran.Rollback()
            Return ExecResult.Failure

        Finally
            Conn.Close()
        End Try
    End Function


#Region "审核"

    ''' <summary>
    ''' 把单据审核
    ''' </summary>
    Public Function Check(ByVal cOrderCode As String, _
                    ByVal cChecker As String, ByVal dCheckDate As Date) As ExecResult
        Try
            ' If no voucher has this code, nothing is changed.
            Dim mdl As OrderInfo = DAL.Order.AccVouch.Order.Create.Query(cOrderCode, Nothing)
            If mdl IsNot Nothing Then
                mdl.Nuke.A07_cChecker = cChecker
                mdl.Nuke.A08_dCheckDate = dCheckDate
                mdl.Nuke.A09_bChecked = True

                DAL.Order.AccVouch.Order.Create.Update(mdl, Nothing)
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object.
    ''' </summary>
    Public Function CancelCheck(ByVal cOrderCode As String)
        Try
            Dim mdl As OrderInfo = DAL.Order.AccVouch.Order.Create.Query(cOrderCode, Nothing)
            If mdl IsNot Nothing Then
                ' Resets the same three header fields that Check sets.
                mdl.Nuke.A07_cChecker = ""
                mdl.Nuke.A08_dCheckDate = Nothing
                mdl.Nuke.A09_bChecked = False

                DAL.Order.AccVouch.Order.Create.Update(mdl, Nothing)
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function


#End Region

End Class
End Namespace
