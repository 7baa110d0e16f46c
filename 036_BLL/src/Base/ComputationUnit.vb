' Business-layer access to computation groups and the computation units that belong to them, built
' on the DAL ComputationGroup and ComputationUnit objects. Reads and single-row writes make one
' DAL call each with Nothing as the command. Exceptions are shown through Common.Debug.myMsg, and
' write methods return Common.ExecResult.Failure. Deleting a group is the one multi-step
' operation. It opens Conn, starts a transaction on a single command, deletes every unit found for
' the group and then the group itself, and either commits everything or rolls back on an
' exception. The connection is always closed in a Finally block.
Imports Common.DataBase
Imports Model.Base.ComputationUnit
Imports DAL.Base

Namespace Base

Public Class ComputationUnit
    ''' <summary>
    ''' 获取核算组信息集
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getGroupInfoCollection() As GroupInfoCollection
        Dim infoCol As GroupInfoCollection
        Try
            ' Nothing is cast to DbCommand so overload resolution binds to the Query that takes
            ' only a command.
            infoCol = DAL.Base.ComputationUnit.ComputationGroup.Create.Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return infoCol
    End Function

    ''' <summary>
    ''' 获取核算单位信息集
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getUnitInfoCollection() As UnitInfoCollection
        Dim infoCol As UnitInfoCollection
        Try
            infoCol = DAL.Base.ComputationUnit.ComputationUnit.Create.Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return infoCol
    End Function

    ''' <summary>
    ''' 获取核算组的核算单元
    ''' </summary>
    ''' <param name="cComGroupCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getUnitInfoCollection(ByVal cComGroupCode As String) As UnitInfoCollection
        Dim infoCol As UnitInfoCollection
        Try
            ' Units are filtered by group code; DeleteGroupInfo makes the same lookup but through
            ' its transactional command.
            infoCol = DAL.Base.ComputationUnit.ComputationUnit.Create.Query(cComGroupCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return infoCol
    End Function


    '''核算组的修改
#Region "核算组的修改"
    ''' <summary>
    ''' 删除核算组信息
    ''' </summary>
    ''' <param name="cComGroupCode">核算组编号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteGroupInfo(ByVal cComGroupCode As String) As Common.ExecResult
        ' One command carries the connection and transaction into every DAL call below, so the
        ' lookup and all deletes share the same transaction.
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As System.Data.Common.DbTransaction
        Try
            Try
                Conn.Open()
                ' The transaction must exist before any DAL call so that every statement made
                ' through cmd belongs to it.
                tran = Conn.BeginTransaction
                cmd.Transaction = tran
                ' Units are read before anything is deleted, through the same command, so the read
                ' takes part in the transaction.
                Dim unitCol As UnitInfoCollection = DAL.Base.ComputationUnit.ComputationUnit.Create.Query(cComGroupCode, cmd)
                For Each unitItem As UnitInfo In unitCol
                    ' Each unit is removed by its own code. For example, a group holding units U1
                    ' and U2 issues two unit deletes and then one group delete, all committed
                    ' together.
                    DAL.Base.ComputationUnit.ComputationUnit.Create.Delete(unitItem.A01_cComUnitCode, cmd)
                Next
                ' The group goes last, after all of its units have been deleted.
                DAL.Base.ComputationUnit.ComputationGroup.Create.Delete(cComGroupCode, cmd)
                tran.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                ' tran is checked because Open or BeginTransaction can throw before it is
                ' assigned, and then there is nothing to roll back.
                If tran IsNot Nothing Then tran.Rollback()
                Return Common.ExecResult.Failure
            End Try
        Finally
            ' Runs on both success and failure, including after the Return in the Catch, so Conn
            ' is not left open.
            Conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' 插入核算组信息
    ''' </summary>
    ''' <param name="mdl">要插入的核算组信息</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertGroupInfo(ByVal mdl As GroupInfo) As Common.ExecResult
        Try
            ' Single insert with no transaction; an error is shown and reported as Failure.
            DAL.Base.ComputationUnit.ComputationGroup.Create.Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' 更新核算组信息
    ''' </summary>
    ''' <param name="mdl">要更新的核算组信息</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateGroupInfo(ByVal mdl As GroupInfo) As Common.ExecResult
        Try
            DAL.Base.ComputationUnit.ComputationGroup.Create.Update(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
#End Region


    '''核算单位的修改
#Region "核算单位的修改"
    ''' <summary>
    ''' 删除核算单元信息
    ''' </summary>
    ''' <param name="cComUnitCode">核算单元编号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteUnitInfo(ByVal cComUnitCode As String) As Common.ExecResult
        Try
            ' Only this unit is removed, with no transaction and no change to its group.
            DAL.Base.ComputationUnit.ComputationUnit.Create.Delete(cComUnitCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' 插入核算单元信息
    ''' </summary>
    ''' <param name="mdl">要插入的核算单元信息</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertUnitInfo(ByVal mdl As UnitInfo) As Common.ExecResult
        Try
            DAL.Base.ComputationUnit.ComputationUnit.Create.Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' 更新核算单元信息
    ''' </summary>
    ''' <param name="mdl">要更新的核算单元信息</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateUnitInfo(ByVal mdl As UnitInfo) As Common.ExecResult
        Try
            ' The update is keyed by the model passed in; an error is shown and reported as
            ' Failure.
            DAL.Base.ComputationUnit.ComputationUnit.Create.Update(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
#End Region

End Class

End Namespace
