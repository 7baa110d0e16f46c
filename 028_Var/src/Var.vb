''' <summary>
''' Public entry point for stored variables keyed by class and name, with all SQL handled by Dal.
''' The constructor is private, so instances come from Create, which runs the table upgrade once per
''' process using the shared CheckTable flag. Most operations come in two forms. One takes no
''' command, shows any error through myMsg and returns Failure. The other takes a DbCommand and lets
''' exceptions propagate, so the caller's transaction can roll back.
''' </summary>
Public Class Var
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shared by all instances. Once it is set, later Create calls skip the table check.
    ''' </summary>
    Private Shared CheckTable As Boolean

    Public Shared Function Create(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Var
        If CheckTable = False Then
            Upgrade.Create.UpgradeNew(cmd)
            ' Set even when the upgrade failed, because Upgrade catches and reports its own
            ' errors.
            CheckTable = True
        End If
        Return New Var
    End Function

    Public Function getValue(ByVal cClass As String, ByVal cVarName As String) As String
        Try
            Return getValue(cClass, cVarName, Nothing)
        Catch ex As Exception
            ' After an error is shown, the function ends without a Return and yields Nothing.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function getValue(ByVal cClass As String, ByVal cVarName As String, ByVal cmd As Data.Common.DbCommand) As String
        Dim model As VarInfo = Dal.Create().Query(cClass, cVarName, cmd)
        ' A Nothing model means no row has this class and name, and Nothing is returned.
        If Not model Is Nothing Then
            Return model.A04_cValue
        Else
        End If
    End Function

    Public Function Delete(ByVal cClass As String, ByVal cVarName As String) As Common.ExecResult
        Try
            Dal.Create.Delete(cClass, cVarName)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function

    Public Sub Delete(ByVal cClass As String, ByVal cVarName As String, ByVal cmd As Data.Common.DbCommand)
        Dal.Create.Delete(cClass, cVarName, cmd)
    End Sub

    Public Function Insert(ByVal cClass As String, ByVal cVarName As String, ByVal cValue As String) As Common.ExecResult
        Try
            Insert(cClass, cVarName, cValue, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function

    Public Sub Insert(ByVal cClass As String, ByVal cVarName As String, ByVal cValue As String, ByVal cmd As Data.Common.DbCommand)
        Dim mdl As New VarInfo
        mdl.A02_cClass = cClass
        mdl.A03_cVarName = cVarName
        mdl.A04_cValue = cValue
        Dal.Create.Insert(mdl, cmd)
    End Sub

    Public Function Save(ByVal cClass As String, ByVal cVarName As String, ByVal cValue As String) As Common.ExecResult
        ' The command is bound to the shared Common.DataBase.Conn, so the delete and the insert
        ' run under the transaction begun below.
        Dim cmd As Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Common.DataBase.Conn
        Dim trans As Data.Common.DbTransaction = Nothing
        Try
            Common.DataBase.Conn.Open()
            trans = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = trans

            Dal.Create.Delete(cClass, cVarName, cmd)
            Save(cClass, cVarName, cValue, cmd)
            trans.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then
                ' trans is still Nothing if Open or BeginTransaction threw, and then there is
                ' nothing to roll back.
                trans.Rollback()
            End If
            Return Common.ExecResult.Failure
        Finally
            ' Runs on both success and failure, which leaves the shared connection closed for the
            ' next Open.
            Common.DataBase.Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Removes every row with this class and name and then inserts one, so the pair ends with a
    ''' single row holding cValue.
    ''' </summary>
    Public Sub Save(ByVal cClass As String, ByVal cVarName As String, ByVal cValue As String, ByVal cmd As Data.Common.DbCommand)
        Dal.Create.Delete(cClass, cVarName, cmd)
        Dim mdl As New VarInfo
        mdl.A02_cClass = cClass
        mdl.A03_cVarName = cVarName
        mdl.A04_cValue = cValue
        Dal.Create.Insert(mdl, cmd)
    End Sub
End Class
