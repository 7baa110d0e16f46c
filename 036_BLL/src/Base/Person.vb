' Business-layer access to person records. Each call creates a DAL.Base.Person.Person instance
' through Create() and passes Nothing as the command. People can be listed in full or for one
' department code, and can be inserted, updated, or deleted by person code. Exceptions are caught
' and their messages go to Debug.myMsg, after which lookups yield Nothing and writes yield
' ExecResult.Failure.
Imports Common

Namespace Base
    Public Class Person

        Public Function getInfoCollection() As Model.Base.Person.InfoCollection
            Try
                ' The cast selects the Query overload that takes only a DbCommand, as opposed to
                ' the two-argument department overload below.
                Return DAL.Base.Person.Person.Create().Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Function getInfoCollection(ByVal cDepCode As String) As Model.Base.Person.InfoCollection
            Try
                Return DAL.Base.Person.Person.Create().Query(cDepCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Removal is keyed by person code, not by a numeric id.
        ''' </summary>
        Public Function Delete(ByVal cPsnCode As String) As ExecResult
            Try
                DAL.Base.Person.Person.Create().Delete(cPsnCode, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

        Public Function Insert(ByVal mdl As Model.Base.Person.Info) As ExecResult
            Try
                DAL.Base.Person.Person.Create().Insert(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

        Public Function Update(ByVal mdl As Model.Base.Person.Info) As ExecResult
            Try
                DAL.Base.Person.Person.Create().Update(mdl, Nothing)
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

    End Class
End Namespace
