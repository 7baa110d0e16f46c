' Business wrappers over DAL.Other.Mend.Create for reading all records and for single-row delete,
' insert and update, each called without a command. Exceptions are shown with myMsg; write methods
' then return Failure and the query returns its type's default.
Namespace Other
    Public Class Mend
        Public Function getMendInfoCollection() As Model.Other.MendInfoCollection
            Try
                Return DAL.Other.Mend.Create.Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function Delete(ByVal cModuleId As String) As Common.ExecResult
            Try
                ' Finds the record by cModuleId in the full collection and deletes it by A01_Id.
                ' An unknown module id deletes nothing and returns the default result, and a
                ' failed load makes the lookup throw, which yields Failure.
                Dim mdl As Model.Other.MendInfo = _
                    Me.getMendInfoCollection.byModuleId(cModuleId)
                If Not mdl Is Nothing Then
                    DAL.Other.Mend.Create.Delete(mdl.A01_Id, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.Other.MendInfo) As Common.ExecResult
            Try
                DAL.Other.Mend.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Update(ByVal mdl As Model.Other.MendInfo) As Common.ExecResult
            Try
                DAL.Other.Mend.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
    End Class
End Namespace
