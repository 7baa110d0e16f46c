' Thin business-layer wrapper over the inventory free-item data class. Each method creates a fresh
' DAL.Base.InventoryFree.InventoryFree instance through Create() and forwards its arguments, with
' Nothing in place of the last argument, so no caller-owned command or transaction is shared.
' Every exception is caught and its message is passed to Debug.myMsg. A lookup then returns
' Nothing, and a write returns ExecResult.Failure. No state is kept between calls, so they may be
' made in any order.
Imports Common
Namespace Base
    Public Class InventoryFree

        Public Function getInfoCollection() As Model.Base.InventoryFree.InfoCollection
            Try
                Return DAL.Base.InventoryFree.InventoryFree.Create().Query(Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 根据存货类型获取自由项列表
        ''' </summary>
        Public Function getInfoCollection_byInvCCode(ByVal cInvCCode As String) As Model.Base.InventoryFree.InfoCollection
            ' The class code is passed through unchanged. Empty or unknown codes are not checked
            ' here, so whatever the DAL query returns for them reaches the caller.
            Try
                Return DAL.Base.InventoryFree.InventoryFree.Create().Query_byInvCCode(cInvCCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Same pattern as the class-code lookup, but keyed by a single inventory code.
        ''' </summary>
        Public Function getInfoCollection_byInvCode(ByVal cInvCode As String) As Model.Base.InventoryFree.InfoCollection
            Try
                Return DAL.Base.InventoryFree.InventoryFree.Create().Query_byInvCode(cInvCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Function DeleteInfo(ByVal Id As Integer) As ExecResult
            Try
                DAL.Base.InventoryFree.InventoryFree.Create().Delete(Id, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' The model is handed to the DAL as it is. No field is checked or defaulted before
        ''' insertion.
        ''' </summary>
        Public Function InsertInfo(ByVal mdl As Model.Base.InventoryFree.Info) As ExecResult
            Try
                DAL.Base.InventoryFree.InventoryFree.Create().Insert(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

        Public Function UpdateInfo(ByVal mdl As Model.Base.InventoryFree.Info) As ExecResult
            Try
                DAL.Base.InventoryFree.InventoryFree.Create().Update(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function
    End Class
End Namespace
