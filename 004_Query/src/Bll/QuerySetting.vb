Imports Common

Namespace Bll
''' <summary>
''' Saved query layouts (__QuerySetting) of one screen; errors are shown and reported as ExecResult.Failure.
''' </summary>
Friend Class QuerySetting

    Public Shared Function Create() As QuerySetting
        Return New QuerySetting()
    End Function

    ''' <summary>
    ''' An empty collection when nothing is saved or the query fails.
    ''' </summary>
    Public Function getQueryInfo(ByVal cFrmId As String) As Model.QueryInfoCollection
        Try
            Return Dal.QuerySetting.Create.Query(cFrmId)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
        Return New Model.QueryInfoCollection
    End Function

    ''' <summary>
    ''' Deletes every saved field of cFrmId in one transaction.
    ''' </summary>
    Public Function DeleteQueryInfo(ByVal cFrmId As String) As ExecResult
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Dim trans As Data.Common.DbTransaction
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            For Each q As Model.QueryInfo In Dal.QuerySetting.Create.Query(cFrmId, cmd)
                Dal.QuerySetting.Create.Delete(q.A01_Id, cmd)
            Next
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return ExecResult.Failure
        Finally
            DataBase.Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Inserts the fields in one transaction.
    ''' </summary>
    Public Function InsertQueryInfo(ByVal mdls As Model.QueryInfoCollection) As ExecResult
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Dim trans As Data.Common.DbTransaction
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            For Each q As Model.QueryInfo In mdls
                Dal.QuerySetting.Create.Insert(q, cmd)
            Next
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return ExecResult.Failure
        Finally
            DataBase.Conn.Close()
        End Try
    End Function

End Class
End Namespace
