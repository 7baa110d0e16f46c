' Business-layer access to inventory step records, delegating every operation to a new
' DAL.Base.Step.InventoryStep instance from Create(), with no command supplied. Lookups come in
' three forms: all steps, the steps of one inventory code, and a single step by its step code.
' Each exception is caught and its message passed to Debug.myMsg. The caller then gets Nothing
' from a lookup or ExecResult.Failure from a write.
Imports Common
Namespace Base
    Public Class InventoryStep

        Public Function getInventoryStepInfoCollection() As Model.Base.Step.InventoryStepInfoCollection
            Try
                ' The cast gives Nothing the DbCommand type, so this call binds to the Query
                ' overload that takes only a command rather than to one taking an inventory code.
                Return DAL.Base.Step.InventoryStep.Create().Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Function getInventoryStepInfoCollection(ByVal cInvCode As String) As Model.Base.Step.InventoryStepInfoCollection
            Try
                Return DAL.Base.Step.InventoryStep.Create().Query(cInvCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Returns a single step model rather than a collection, located by step code alone.
        ''' </summary>
        Public Function getInventoryStepInfo_byStepCode(ByVal cStepCode As String) As Model.Base.Step.InventoryStepInfo
            Try
                Return DAL.Base.Step.InventoryStep.Create().Query_byStepCode(cStepCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Steps are deleted by their step code, not by a numeric id, and only through the DAL
        ''' Delete call shown here.
        ''' </summary>
        Public Function DeleteInventoryStepInfo(ByVal cStepCode As String) As ExecResult
            Try
                DAL.Base.Step.InventoryStep.Create().Delete(cStepCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function
        Public Function InsertInventoryStepInfo(ByVal mdl As Model.Base.Step.InventoryStepInfo) As ExecResult
            Try
                DAL.Base.Step.InventoryStep.Create().Insert(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

        Public Function UpdateInventoryStepInfo(ByVal mdl As Model.Base.Step.InventoryStepInfo) As ExecResult
            Try
                DAL.Base.Step.InventoryStep.Create().Update(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

    End Class
End Namespace
