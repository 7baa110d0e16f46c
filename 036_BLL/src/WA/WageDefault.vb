' Wraps the data-access wage default records keyed by a person code: two reads, a delete of every
' record for one code, and a batch insert. Both writes bind one command to the shared
' Common.DataBase.Conn, open the connection, begin a transaction on the command and pass that
' command to each DAL call, so the calls commit or roll back together; Finally closes the
' connection either way. Errors go to Common.Debug.myMsg and are not rethrown.
Namespace WA
Public Class WageDefault
    Public Function getWageDefaultInfoCollection() As Model.WA.WageDefault.WageDefaultInfoCollection
        Try
            Return DAL.WA.WageDefault.WageDefault.Create().Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function getWageDefaultInfoCollection(ByVal cPsnCode As String) As Model.WA.WageDefault.WageDefaultInfoCollection
        Try
            Return DAL.WA.WageDefault.WageDefault.Create().Query(cPsnCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function DeleteWageDefaultInfo(ByVal cPsnCode As String) As Common.ExecResult
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        Dim transcation As System.Data.Common.DbTransaction = Nothing
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            ' If Open or BeginTransaction throws, transcation is still Nothing, which is why the
            ' rollback below is guarded.
            transcation = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = transcation
            ' The lookup runs on the transactional command; rows with A01_Id 4, 5 and 9 give three
            ' Delete calls, and if the second throws, the rollback undoes the first.
            Dim mdls As Model.WA.WageDefault.WageDefaultInfoCollection = DAL.WA.WageDefault.WageDefault.Create().Query(cPsnCode, cmd)
            For Each mdl As Model.WA.WageDefault.WageDefaultInfo In mdls
                DAL.WA.WageDefault.WageDefault.Create().Delete(mdl.A01_Id, cmd)
            Next
            transcation.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If transcation IsNot Nothing Then transcation.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Function
    Public Function InsertWageDefaultInfo(ByVal mdls As Model.WA.WageDefault.WageDefaultInfoCollection) As Common.ExecResult
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        Dim transcation As System.Data.Common.DbTransaction = Nothing
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            transcation = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = transcation
            ' An empty collection commits with nothing inserted; if mdls is Nothing the loop
            ' throws, the rollback runs and Failure is returned.
            For Each mdl As Model.WA.WageDefault.WageDefaultInfo In mdls
                DAL.WA.WageDefault.WageDefault.Create().Insert(mdl, cmd)
            Next
            transcation.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If transcation IsNot Nothing Then transcation.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Function
End Class
End Namespace
