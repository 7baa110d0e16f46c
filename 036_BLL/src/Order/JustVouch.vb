' Business layer for one kind of order, made of a header row plus its line rows, read and written
' through the DAL.Order.JustVouch Order and Orders factories. Query methods pass no command.
' Delete, Insert and Update each open Common.DataBase.Conn, start a transaction and hand one
' shared command to the two-argument Sub overloads, so header and line changes commit or roll back
' together. Update reuses those Subs as a delete followed by an insert. Errors are shown with
' Common.Debug.myMsg and become Failure or the return type's default value.
Namespace Order
    Public Class JustVouch
        ''' <summary>
        ''' On an exception the message is shown and the function ends without Return, so the caller
        ''' gets the return type's default value.
        ''' </summary>
        Public Function getOrderList() As Model.Order.OrderListCollection
            Try
                Return DAL.Order.JustVouch.Order.Create.QueryOrderList(Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function getOrderInfoCollection() As Model.Order.JustVouch.OrderInfoCollection
            Try
                ' Casting Nothing to DbCommand types the argument, so overload resolution picks
                ' the Query that takes only a command rather than one keyed by order code.
                Return DAL.Order.JustVouch.Order.Create.Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function getOrdersInfoCollection() As Model.Order.JustVouch.OrdersInfoCollection
            Try
                Return DAL.Order.JustVouch.Orders.Create.Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function getAnOrderInfo(ByVal cOrderCode As String) As Model.Order.JustVouch.AnOrderInfo
            Try
                ' Header and lines come from two separate queries with no shared command, so they
                ' are not read in one transaction.
                Dim mdl As New Model.Order.JustVouch.AnOrderInfo
                mdl.OrderInfo = DAL.Order.JustVouch.Order.Create.Query(cOrderCode, Nothing)
                mdl.OrdersInfos = DAL.Order.JustVouch.Orders.Create.Query(cOrderCode, Nothing)
                Return mdl
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 删除单据
        ''' </summary>
        Public Function Delete(ByVal cOrderCode As String) As Common.ExecResult
            ' Success falls through to the end and returns the default Common.ExecResult; any
            ' exception returns Failure after rollback.
            Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim trans As System.Data.Common.DbTransaction
            Try
                Common.DataBase.Conn.Open()
                ' trans stays Nothing if Open throws, which is why the Catch checks it before
                ' rolling back.
                trans = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                Me.Delete(cOrderCode, cmd)
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                If trans IsNot Nothing Then trans.Rollback()
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function
        ''' <summary>
        ''' The reads also go through cmd, so they run in the same transaction as the deletes that
        ''' follow.
        ''' </summary>
        Public Sub Delete(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
            Dim mdl As Model.Order.JustVouch.OrderInfo = _
                    DAL.Order.JustVouch.Order.Create.Query(cOrderCode, cmd)
            Dim mdls As Model.Order.JustVouch.OrdersInfoCollection = _
                    DAL.Order.JustVouch.Orders.Create.Query(cOrderCode, cmd)

            ' A missing header throws, which aborts the caller's transaction; inside Update this
            ' means an order that no longer exists cannot be saved.
            If mdl Is Nothing Then
                Throw New Exception("该单据已经被删除")
            Else
                ' Each line is deleted by its B01_Id, and only then is the header deleted by order
                ' code.
                For Each OrdersInfo As Model.Order.JustVouch.OrdersInfo In mdls
                    DAL.Order.JustVouch.Orders.Create.Delete(OrdersInfo.B01_Id, cmd)
                Next
                DAL.Order.JustVouch.Order.Create.Delete(cOrderCode, cmd)
            End If
        End Sub
        ''' <summary>
        ''' 新增单据
        ''' </summary>
        Public Function Insert(ByVal mdl As Model.Order.JustVouch.AnOrderInfo) As Common.ExecResult
            Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim trans As System.Data.Common.DbTransaction
            Try
                Common.DataBase.Conn.Open()
                trans = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                Me.Insert(mdl, cmd)
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                If trans IsNot Nothing Then trans.Rollback()
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function
        ''' <summary>
        ''' Writes the header first, then each entry of mdl.OrdersInfos in collection order, all
        ''' through cmd and so inside the caller's transaction.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.Order.JustVouch.AnOrderInfo, ByVal cmd As System.Data.Common.DbCommand)
            DAL.Order.JustVouch.Order.Create.Insert(mdl.OrderInfo, cmd)
            For Each OrdersInfo As Model.Order.JustVouch.OrdersInfo In mdl.OrdersInfos
                DAL.Order.JustVouch.Orders.Create.Insert(OrdersInfo, cmd)
            Next
        End Sub
        Public Function Update(ByVal mdl As Model.Order.JustVouch.AnOrderInfo) As Common.ExecResult
            Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim trans As System.Data.Common.DbTransaction
            Try
                Common.DataBase.Conn.Open()
                trans = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                ' Replaces the stored order keyed by A01_cCode: the old header and lines go first,
                ' then mdl is inserted, and a failed insert rolls back the deletes too. Example:
                ' an order stored with three lines and saved with two ends with exactly the two
                ' new lines.
                Me.Delete(mdl.OrderInfo.A01_cCode, cmd)
                Me.Insert(mdl, cmd)
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                If trans IsNot Nothing Then trans.Rollback()
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function
        ''' <summary>
        ''' Loads the header, sets checker, date and flag on mdl.Nuke and writes it back, with no
        ''' shared command or transaction. An unknown code changes nothing and returns the same
        ''' default as success.
        ''' </summary>
        Public Function Check(ByVal cOrderCode As String, ByVal cChecker As String, _
                ByVal dCheckDate As Date) As Common.ExecResult
            Try
                Dim mdl As Model.Order.JustVouch.OrderInfo = _
                    DAL.Order.JustVouch.Order.Create.Query(cOrderCode, Nothing)
                If Not mdl Is Nothing Then
                    mdl.Nuke.A09_cChecker = cChecker
                    mdl.Nuke.A10_dCheckDate = dCheckDate
                    mdl.Nuke.A19_bChecked = True
                    DAL.Order.JustVouch.Order.Create.Update(mdl, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' No return type is declared, so this returns Object: Nothing on success and
        ''' Common.ExecResult.Failure on error.
        ''' </summary>
        Public Function CancelCheck(ByVal cOrderCode As String)
            Try
                Dim mdl As Model.Order.JustVouch.OrderInfo = _
                    DAL.Order.JustVouch.Order.Create.Query(cOrderCode, Nothing)
                If Not mdl Is Nothing Then
                    ' Reverses Check: the checker becomes an empty string, the date the Date
                    ' type's default value and the flag False; an unknown code is again a no-op.
                    mdl.Nuke.A09_cChecker = ""
                    mdl.Nuke.A10_dCheckDate = Nothing
                    mdl.Nuke.A19_bChecked = False
                    DAL.Order.JustVouch.Order.Create.Update(mdl, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
    End Class
End Namespace
