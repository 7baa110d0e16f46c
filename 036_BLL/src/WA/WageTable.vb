' Manages one wage table document identified by year, month and cWTCode: a header OrderInfo with
' two child sets, OrdersInfo and ProjectInfo. getAnOrderInfo assembles all three into an
' AnOrderInfo. The public Delete, Insert and Update each open a transaction on the shared
' Common.DataBase.Conn and pass one command to private overloads that do the work, so the whole
' document is written or rolled back as a unit. Update is a delete followed by a reinsert inside
' that transaction. Check and CancelCheck only rewrite the checker fields on the header, without a
' transaction.
Namespace WA
Public Class WageTable
#Region "读取业务"
    Public Function getOrderInfoCollection() As Model.WA.WageTable.OrderInfoCollection
        Try
            ' The cast directs Nothing to the DbCommand overload of Query, so the read joins no
            ' transaction.
            Return DAL.WA.WageTable.Order.Create().Query(CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function getOrderInfoCollection(ByVal cWTCode As String) As Model.WA.WageTable.OrderInfoCollection
        Try
            Return DAL.WA.WageTable.Order.Create().Query(cWTCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
#Region "按年月编码读取业务信息"
    Public Function getAnOrderInfo(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As Model.WA.WageTable.AnOrderInfo
        Try
            Dim ret As New Model.WA.WageTable.AnOrderInfo
            ' The header is found by filtering the headers for the code with byWTCode on year,
            ' month and code. Children are loaded only when it exists, so a missing document comes
            ' back as an AnOrderInfo whose OrderInfo is Nothing and whose child sets were not
            ' queried.
            ret.OrderInfo = getOrderInfoCollection(cWTCode).byWTCode(iYear, iMonth, cWTCode)
            If ret.OrderInfo IsNot Nothing Then
                ret.OrdersInfos = DAL.WA.WageTable.Orders.Create().Query(cWTCode, iYear, iMonth, Nothing)
                ret.ProjectInfos = DAL.WA.WageTable.WageProject.Create().Query(cWTCode, iYear, iMonth, Nothing)
            End If
            Return ret
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
#End Region
#End Region

#Region "删除业务"
    Public Function Delete(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As Common.ExecResult
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        Dim transcation As System.Data.Common.DbTransaction = Nothing
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            transcation = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = transcation
            ' The private overload runs the cascade on this command; its exceptions reach this
            ' Catch, whose rollback restores any child rows already removed.
            Delete(iYear, iMonth, cWTCode, cmd)
            transcation.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If transcation IsNot Nothing Then transcation.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Every read and delete here goes through cmd, so they see each other's changes inside the
    ''' caller's transaction; when no header matches, nothing is touched and no error is raised.
    ''' </summary>
    Private Sub Delete(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String, ByVal cmd As System.Data.Common.DbCommand)
        '删除A01 工资主表
        Dim mdl As Model.WA.WageTable.OrderInfo = DAL.WA.WageTable.Order.Create().Query(cWTCode, cmd).byWTCode(iYear, iMonth, cWTCode)
        If mdl IsNot Nothing Then
            '删除B01 工资业务表
            Dim mdls As Model.WA.WageTable.OrdersInfoCollection = DAL.WA.WageTable.Orders.Create().Query(cWTCode, iYear, iMonth, cmd)
            For Each mdlo As Model.WA.WageTable.OrdersInfo In mdls
                DAL.WA.WageTable.Orders.Create().Delete(mdlo.B01_AutoId, cmd)
            Next
            '删除B02 项目工资表
            Dim mdlsP As Model.WA.WageTable.ProjectInfoCollection = DAL.WA.WageTable.WageProject.Create().Query(cWTCode, iYear, iMonth, cmd)
            For Each mdlP As Model.WA.WageTable.ProjectInfo In mdlsP
                DAL.WA.WageTable.WageProject.Create().Delete(mdlP.B01_AutoId, cmd)
            Next
            ' The header row is deleted last, after its detail and project rows.
            DAL.WA.WageTable.Order.Create().Delete(mdl.A01_Id, cmd)
        End If
    End Sub
#End Region

#Region "增加业务"
    Public Function Insert(ByVal mdl As Model.WA.WageTable.AnOrderInfo) As Common.ExecResult
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        Dim transcation As System.Data.Common.DbTransaction = Nothing
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            transcation = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = transcation
            Insert(mdl, cmd)
            transcation.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If transcation IsNot Nothing Then transcation.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Function
    Private Sub Insert(ByVal mdl As Model.WA.WageTable.AnOrderInfo, ByVal cmd As System.Data.Common.DbCommand)
        DAL.WA.WageTable.Order.Create().Insert(mdl.OrderInfo, cmd)
        ' Read on the same command right after the header insert, the highest id is taken as the
        ' new header's A01_Id. If it is 57, every OrdersInfo and ProjectInfo below gets A01_Id =
        ' 57 before its insert. The caller's child objects are changed in place.
        Dim iMaxId As Integer = DAL.WA.WageTable.Order.Create().getMaxId(cmd)

        If mdl.OrdersInfos IsNot Nothing Then
            For Each mdlo As Model.WA.WageTable.OrdersInfo In mdl.OrdersInfos
                mdlo.A01_Id = iMaxId
                DAL.WA.WageTable.Orders.Create().Insert(mdlo, cmd)
            Next
        End If
        If mdl.ProjectInfos IsNot Nothing Then
            For Each mdlo As Model.WA.WageTable.ProjectInfo In mdl.ProjectInfos
                mdlo.A01_Id = iMaxId
                DAL.WA.WageTable.WageProject.Create().Insert(mdlo, cmd)
            Next
        End If
    End Sub
#End Region

#Region "修改业务"
    Public Function Update(ByVal mdl As Model.WA.WageTable.AnOrderInfo) As Common.ExecResult
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        Dim transcation As System.Data.Common.DbTransaction = Nothing
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            transcation = Common.DataBase.Conn.BeginTransaction
            cmd.Transaction = transcation
            ' Deleting by the year, month and code in the incoming header clears any stored
            ' document with those keys before the reinsert. With none stored this acts as a plain
            ' insert, and if Insert fails the rollback restores the deleted rows.
            Delete(mdl.OrderInfo.A02_iYear, mdl.OrderInfo.A03_iMonth, mdl.OrderInfo.A05_cWTCode, cmd)
            Insert(mdl, cmd)
            transcation.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If transcation IsNot Nothing Then transcation.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Function
#End Region

#Region "审核业务"
    Public Function Check(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String, ByVal cChecker As String, ByVal dCheckDate As Date) As Common.ExecResult
        Try
            ' The header is read outside any transaction, its Nuke checker and check date are set,
            ' and it is written back; with no matching header nothing changes and no Failure is
            ' returned.
            Dim mdl As Model.WA.WageTable.OrderInfo = getOrderInfoCollection(cWTCode).byWTCode(iYear, iMonth, cWTCode)
            If mdl IsNot Nothing Then
                mdl.Nuke.A08_cChecker = cChecker
                mdl.Nuke.A09_dCheckDate = dCheckDate
                DAL.WA.WageTable.Order.Create().Update(mdl, Nothing)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' With no As clause this returns Object: Nothing on success, ExecResult.Failure on error.
    ''' </summary>
    Public Function CancelCheck(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String)
        Try
            Dim mdl As Model.WA.WageTable.OrderInfo = getOrderInfoCollection(cWTCode).byWTCode(iYear, iMonth, cWTCode)
            If mdl IsNot Nothing Then
                mdl.Nuke.A08_cChecker = ""
                ' Assigning Nothing gives the field its type's default value.
                mdl.Nuke.A09_dCheckDate = Nothing
                DAL.WA.WageTable.Order.Create().Update(mdl, Nothing)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
#End Region
End Class
End Namespace
