' Business layer for current-stock rows through DAL.ST.CurrentStock.Create. It reads all rows or
' one row keyed by cWhCode, cInvCode, cFree1, cFree2 and cBatch, and offers single-row writes, a
' transactional reset and a quantity lookup. Single calls pass Nothing as the command; only
' ResetStock opens the shared connection and wraps its work in a transaction. Errors are shown
' with myMsg and become Failure or the return type's default.
Namespace ST
    Public Class Stock
        Public Function getCurrentStockInfoCollection() As Model.ST.CurrentStockInfoCollection
            Try
                Return DAL.ST.CurrentStock.Create.Query(Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function getCurrentStockInfo(ByVal cWhCode As String, _
            ByVal cInvCode As String, ByVal cFree1 As String, _
            ByVal cFree2 As String, ByVal cBatch As String) As Model.ST.CurrentStockInfo
            Try
                ' All five key strings are passed through unchanged, with no normalising in this
                ' layer.
                Return DAL.ST.CurrentStock.Create.Query(cWhCode, _
                    cInvCode, cFree1, cFree2, cBatch, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function Delete(ByVal Id As Integer) As Common.ExecResult
            Try
                DAL.ST.CurrentStock.Create.Delete(Id, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.ST.CurrentStockInfo) As Common.ExecResult
            Try
                DAL.ST.CurrentStock.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Update(ByVal mdl As Model.ST.CurrentStockInfo) As Common.ExecResult
            Try
                DAL.ST.CurrentStock.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 将现存量中所有的Quantity=0
        ''' </summary>
        Public Function ResetStock() As Common.ExecResult
            Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim trans As System.Data.Common.DbTransaction
            Try
                Common.DataBase.Conn.Open()
                trans = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                ' The reset runs through the transactional command, so a failure partway rolls
                ' back any rows already changed.
                DAL.ST.CurrentStock.Create.ResetStock(cmd)
                trans.Commit()
            Catch ex As Exception
                ' Here the rollback comes before the message, unlike the other transactional
                ' methods in this layer; trans is still checked because Open may throw before it
                ' is set.
                If trans IsNot Nothing Then trans.Rollback()
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function
        ''' <summary>
        ''' 获取库存数
        ''' </summary>
        ''' <param name="dEndDate">大于等于dEndDate的出入库都要加上；
        ''' 通常是入库单上的单据日期</param>
        Public Function getQuantity(ByVal cWhCode As String, ByVal cInvCode As String, _
            ByVal cFree1 As String, ByVal cFree2 As String, ByVal cBatch As String, _
            ByVal dEndDate As Date) As Double
            Try
                ' On an exception the Double default 0 is returned after the message, so an error
                ' reads as a zero quantity.
                Return DAL.ST.CurrentStock.Create.getQuantity(cWhCode, cInvCode, cFree1, _
                    cFree2, cBatch, dEndDate, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
    End Class
End Namespace
