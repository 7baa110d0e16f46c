Imports Common
Imports System.Data.Common
Imports Desktop.Model

Namespace Bll

''' <summary>
''' 桌面: each user's saved shortcuts. Errors are shown and reported as ExecResult.Failure.
''' </summary>
Friend Class Desktop
    ''' <summary>
    ''' Shared by all instances, so the table check runs only on the first construction in the
    ''' process.
    ''' </summary>
    Private Shared CheckTable As Boolean

    Public Sub New()
        If Not CheckTable Then
            Dal.Upgrade.Create.UpgradeNew(Nothing)
            ' Set even when UpgradeNew hit an error, since that method shows the error and returns
            ' normally.
            CheckTable = True
        End If
    End Sub

    ''' <summary>
    ''' An empty collection when the user has none or the query fails.
    ''' </summary>
    Public Function getDesktopInfo(ByVal cUserName As String) As DesktopInfoCollection
        Try
            ' Execute returns Object, so the collection is cast back here.
            Return CType(Execute(Function(cmd) Dal.Desktop.Create.Query(cUserName, cmd)), DesktopInfoCollection)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
        ' Reached only after an error, so callers never receive Nothing.
        Return New DesktopInfoCollection
    End Function

    Public Function DeleteDesktopInfo(ByVal cUserName As String) As ExecResult
        Try
            ' The lambda returns Nothing because Execute needs a Func. On success the function
            ' ends without a Return and yields ExecResult's zero value.
            Execute(Function(cmd)
                        Dal.Desktop.Create.Delete(cUserName, cmd)
                        Return Nothing
                    End Function)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            Return ExecResult.Failure
        End Try
    End Function

    Public Function InsertDesktopInfo(ByVal mdls As DesktopInfoCollection) As ExecResult
        Try
            ' All inserts share one transaction, so one failing row rolls back the whole
            ' collection.
            Execute(Function(cmd)
                        For Each mdl As DesktopInfo In mdls
                            Dal.Desktop.Create.Insert(mdl, cmd)
                        Next
                        Return Nothing
                    End Function)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            Return ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' Runs work on a command in one transaction on the shared connection, rolled back on error.
    ''' </summary>
    Private Function Execute(ByVal work As Func(Of DbCommand, Object)) As Object
        Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Dim trans As DbTransaction
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Dim o As Object = work(cmd)
            trans.Commit()
            Return o
        Catch
            ' Rethrowing lets each public method show the message and choose its own result.
            If trans IsNot Nothing Then trans.Rollback()
            Throw
        Finally
            ' Closes the shared connection after commit or rollback. The next Execute must be able
            ' to open it, and opening an already open connection throws.
            DataBase.Conn.Close()
        End Try
    End Function
End Class

End Namespace
