' Business-layer access to records grouped by a cGradeBaseType value, covering querying, deleting,
' inserting, updating and checking use; each method forwards to the DAL object returned by Create.
' Update is the one method that manages its own connection and transaction, so its record change
' and the cascade to matching records commit or roll back together. Errors are shown through
' Common.Debug.myMsg and turned into default values or ExecResult.Failure.
Namespace Base
    Public Class GradeBase

        Public Function getInfoCollection(ByVal cGradeBaseType As String) As Model.Base.GradeBase.InfoCollection
            Try
                Return DAL.Base.GradeBase.GradeBase.Create.Query(cGradeBaseType, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Function Delete(ByVal cGradeBaseType As String, ByVal cCode As String) As Common.ExecResult
            Try
                DAL.Base.GradeBase.GradeBase.Create.Delete(cGradeBaseType, cCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function Insert(ByVal mdl As Model.Base.GradeBase.Info) As Common.ExecResult
            Try
                DAL.Base.GradeBase.GradeBase.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Common.DataBase.Conn is shared: it is opened here and closed in Finally, so it must be
        ''' closed on entry, otherwise Open throws and the method returns Failure. Every DAL call
        ''' receives tranCmd, so the cascade query reads inside the same transaction, after mdl's
        ''' own update.
        ''' </summary>
        Public Function Update(ByVal mdl As Model.Base.GradeBase.Info) As Common.ExecResult
            Dim tranCmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            Dim tran As System.Data.Common.DbTransaction
            Dim mods As Model.Base.GradeBase.InfoCollection
            tranCmd.Connection = Common.DataBase.Conn
            Try
                Common.DataBase.Conn.Open()
                tran = Common.DataBase.Conn.BeginTransaction
                tranCmd.Transaction = tran
                DAL.Base.GradeBase.GradeBase.Create.Update(mdl, tranCmd)

                ' The cascade queries the list mdl belongs to. Each record that byCodeLike matches
                ' for mdl.A03_cCode gets mdl's A09_bKeMuBalanceWay and A10_bCashBank.
                mods = DAL.Base.GradeBase.GradeBase.Create.Query(mdl.A02_cGradeBaseType, tranCmd).byCodeLike(0, mdl.A03_cCode)
                For Each GradeBase As Model.Base.GradeBase.Info In mods
                    GradeBase.Nuke.A09_bKeMuBalanceWay = mdl.Nuke.A09_bKeMuBalanceWay
                    GradeBase.Nuke.A10_bCashBank = mdl.Nuke.A10_bCashBank
                    DAL.Base.GradeBase.GradeBase.Create.Update(GradeBase, tranCmd)
                Next

                tran.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                ' tran stays Nothing if Open or BeginTransaction fails, and the guard then skips
                ' Rollback.
                If tran IsNot Nothing Then tran.Rollback()
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function

        ''' <summary>
        ''' The DAL returns a string, and any non-empty value counts as used. The DAL takes the code
        ''' before the type, the reverse of this method's parameter order. An exception yields
        ''' False.
        ''' </summary>
        Public Function isUsed(ByVal cGradeBaseType As String, ByVal cCode As String) As Boolean
            Try
                Dim res As String
                res = DAL.Base.GradeBase.GradeBase.Create.isUsed(cCode, cGradeBaseType, Nothing)
                Return IIf(res <> "", True, False)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

    End Class
End Namespace
