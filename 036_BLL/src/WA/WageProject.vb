' Thin wrapper over the data-access wage project records keyed by cWTCode: two reads plus
' single-row delete, insert and update. No method opens a transaction; each passes Nothing as the
' command. Each catch shows the message through Common.Debug.myMsg; writes then return Failure,
' and reads fall through to the function's default value.
Namespace WA
Public Class WageProject
    Public Function getWageProjectInfoCollection() As Model.WA.WageProject.WageProjectInfoCollection
        Try
            ' The cast makes overload resolution pick the Query that takes a DbCommand.
            Return DAL.WA.WageProject.WageProject.Create().Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function getWageProjectInfoCollection(ByVal cWTCode As String) As Model.WA.WageProject.WageProjectInfoCollection
        Try
            Return DAL.WA.WageProject.WageProject.Create().Query(cWTCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function Delete(ByVal cWTCode As String, ByVal cWageName As String) As Common.ExecResult
        Try
            ' Rows for the code are narrowed by byWageName and only the first match, mdls(0), is
            ' deleted; with no match nothing is deleted and no Failure is returned.
            Dim mdls As Model.WA.WageProject.WageProjectInfoCollection = DAL.WA.WageProject.WageProject.Create().Query(cWTCode, Nothing).byWageName(cWageName)
            If mdls.Count <> 0 Then
                Dim mdl As Model.WA.WageProject.WageProjectInfo = mdls(0)
                DAL.WA.WageProject.WageProject.Create().Delete(mdl.A01_Id, Nothing)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    Public Function Insert(ByVal mdl As Model.WA.WageProject.WageProjectInfo) As Common.ExecResult
        Try
            DAL.WA.WageProject.WageProject.Create().Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    Public Function Update(ByVal mdl As Model.WA.WageProject.WageProjectInfo) As Common.ExecResult
        Try
            DAL.WA.WageProject.WageProject.Create().Update(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
End Class
End Namespace
