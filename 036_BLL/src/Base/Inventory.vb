' Business-layer access to inventory records and to inventory balance records. Each method
' forwards to the object returned by Create on DAL.Base.Inventory.Inventory or InventoryBalance,
' passing Nothing for the command argument. Balance records are split by a Boolean: False for
' getSTBalance, True for getIABalance. Methods with a Try show exceptions through
' Common.Debug.myMsg and return their type's default (Nothing, False or 0) or ExecResult.Failure.
' The two balance getters have no Try, so their exceptions reach the caller.
Imports Model.Base.Inventory
Imports DAL.Base.Inventory
Namespace Base
    Public Class Inventory

        ''' <summary>
        ''' Returns all inventory records, or Nothing on an exception.
        ''' </summary>
        Public Function getInventoryInfoCollection() As Model.Base.Inventory.InventoryInfoCollection
            Try
                Return DAL.Base.Inventory.Inventory.Create.Query(Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Filtering by cInvCCode is done by the DAL query, not on the full list.
        ''' </summary>
        Public Function getInventoryInfoCollection(ByVal cInvCCode As String) As Model.Base.Inventory.InventoryInfoCollection
            Try
                Return DAL.Base.Inventory.Inventory.Create.Query_byInvCCode(cInvCCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Any non-empty string from the DAL means the code is in use. An exception yields False,
        ''' which reads the same as not used.
        ''' </summary>
        Public Function isUsed(ByVal cInvCode As String) As Boolean
            Try
                Dim res As String
                res = DAL.Base.Inventory.Inventory.Create.isUsed(cInvCode, Nothing)
                Return IIf(res <> "", True, False)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Returns one record, or Nothing when an exception occurs.
        ''' </summary>
        Public Function getInventoryInfo(ByVal cInvCode As String) As Model.Base.Inventory.InventoryInfo
            Try
                Return DAL.Base.Inventory.Inventory.Create.Query_byInvCode(cInvCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' On success no Return runs, so the result is ExecResult's default; only the Catch returns
        ''' Failure. The insert and update methods below follow the same convention.
        ''' </summary>
        Public Function DeleteInventoryInfo(ByVal cInvCode As String) As Common.ExecResult
            Try
                DAL.Base.Inventory.Inventory.Create.Delete(cInvCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Insert and update pass the model straight to the DAL without checks here.
        ''' </summary>
        Public Function InsertInventoryInfo(ByVal mdl As Model.Base.Inventory.InventoryInfo) As Common.ExecResult
            Try
                DAL.Base.Inventory.Inventory.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function UpdateInventoryInfo(ByVal mdl As Model.Base.Inventory.InventoryInfo) As Common.ExecResult
            Try
                DAL.Base.Inventory.Inventory.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' False and True select the two sets of balance records from the same DAL query.
        ''' </summary>
        Public Function getSTBalance() As Model.Base.Inventory.BalanceInfoCollection
            Return DAL.Base.Inventory.InventoryBalance.Create.Query(False, Nothing)
        End Function

        Public Function getIABalance() As Model.Base.Inventory.BalanceInfoCollection
            Return DAL.Base.Inventory.InventoryBalance.Create.Query(True, Nothing)
        End Function

        ''' <summary>
        ''' Balance records are deleted by integer Id, not by inventory code.
        ''' </summary>
        Public Function DeleteBalanceInfo(ByVal Id As Integer) As Common.ExecResult
            Try
                DAL.Base.Inventory.InventoryBalance.Create.Delete(Id, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function InsertBalanceInfo(ByVal mdl As Model.Base.Inventory.BalanceInfo) As Common.ExecResult
            Try
                DAL.Base.Inventory.InventoryBalance.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function UpdateBalanceInfo(ByVal mdl As Model.Base.Inventory.BalanceInfo) As Common.ExecResult
            Try
                DAL.Base.Inventory.InventoryBalance.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Asks the DAL for the largest Id among balance records of the given bType. It returns 0
        ''' when an exception occurs.
        ''' </summary>
        Public Function getInvBalanceMaxId(ByVal bType As Boolean) As Integer
            Try
                Return DAL.Base.Inventory.InventoryBalance.Create.getMaxId(bType, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

    End Class
End Namespace
