Imports System.Data.Common
Imports Common
Namespace Bll
    ''' <summary>
    ''' Each method forwards one call to the matching Dal.Users method and catches any exception. A
    ''' caught exception is shown through Common.Debug.myMsg and not rethrown, so callers learn of
    ''' failure only from the return value.
    ''' </summary>
    Friend Class Users
        Public Shared Function Create() As Users
            Return New Users
        End Function
        ''' <summary>
        ''' Casting Nothing to DbCommand selects the Query overload that returns the whole
        ''' collection, since a bare Nothing would also fit the overload taking a user name String.
        ''' If the query throws, the message is shown and the function ends without a Return, so the
        ''' caller gets Nothing.
        ''' </summary>
        Public Function getUsersInfoCollection() As Model.UsersInfoCollection
            Try
                Return Dal.Users.Create.Query(CType(Nothing, DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function Delete(ByVal cName As String) As Common.ExecResult
            Try
                Dal.Users.Create.Delete(cName)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                ' Failure is returned only when the data layer throws.
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.UsersInfo) As Common.ExecResult
            Try
                ' Dal.Users.Insert throws when the name already exists, so a duplicate user ends
                ' here as a message plus Failure.
                Dal.Users.Create.Insert(mdl)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Update(ByVal mdl As Model.UsersInfo) As Common.ExecResult
            Try
                Dal.Users.Create.Update(mdl)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Wraps Dal.UserPower. The bulk Delete and Insert run all their data calls on one command
    ''' inside one transaction on the shared DataBase.Conn.
    ''' </summary>
    Friend Class UserPower
        Public Shared Function Create() As UserPower
            Return New UserPower
        End Function
        Public Function getUserPowerInfoCollection(ByVal cUserName As String) As Model.UserPowerInfoCollection
            Try
                ' The cast picks the per-user collection overload, because Nothing would also fit
                ' the overload whose second parameter is a menu id String.
                Return Dal.UserPower.Create.Query(cUserName, CType(Nothing, DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        Public Function Delete(ByVal cUserName As String) As Common.ExecResult
            ' Stays Nothing until BeginTransaction succeeds, which the rollback check in the Catch
            ' depends on.
            Dim trans As DbTransaction
            Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = DataBase.Conn
            Try
                DataBase.Conn.Open()
                trans = DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                ' The rows are read through the same command and transaction as the deletes. A
                ' user with no rows gives an empty loop and an empty commit.
                Dim cl As Model.UserPowerInfoCollection = Dal.UserPower.Create.Query(cUserName, cmd)
                For Each mdl As Model.UserPowerInfo In cl
                    Dal.UserPower.Create.Delete(mdl.A01_Id, cmd)
                Next mdl
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                ' If Open or BeginTransaction threw, there is nothing to roll back.
                If trans IsNot Nothing Then trans.Rollback()
                Return Common.ExecResult.Failure
            Finally
                ' Runs on success and failure alike, so the shared connection is closed again
                ' before the method returns.
                DataBase.Conn.Close()
            End Try
        End Function
        ''' <summary>
        ''' All rows are inserted in one transaction, so one failing row rolls back every row
        ''' inserted before it.
        ''' </summary>
        Public Function Insert(ByVal mdls As Model.UserPowerInfoCollection) As Common.ExecResult
            Dim trans As DbTransaction
            Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = DataBase.Conn
            Try
                DataBase.Conn.Open()
                trans = DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                For Each mdl As Model.UserPowerInfo In mdls
                    Dal.UserPower.Create.Insert(mdl, cmd)
                Next mdl
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                If trans IsNot Nothing Then trans.Rollback()
                Return Common.ExecResult.Failure
            Finally
                DataBase.Conn.Close()
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.UserPowerInfo) As Common.ExecResult
            Try
                ' No command is passed here, so this single insert runs outside any transaction
                ' this class opens.
                Dal.UserPower.Create.Insert(mdl)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
    End Class
End Namespace
