' Business-layer operations on report definitions, each delegated to a fresh Dal.Report. Reads and
' deletes pass no command. Insert and Update open the shared DataBase.Conn and run the data-layer
' call in a transaction carried on one DbCommand. Exceptions are shown through Debug.myMsg instead
' of being rethrown, and the write methods then return ExecResult.Failure.
Imports Common

Namespace Bll
Friend Class Report

#Region "create"
    Public Shared Function Create() As Report
        Return New Report
    End Function
#End Region

#Region "查询所有"
    Public Function getReportInfoCollection() As Global.Report.Model.ReportInfoCollection
        Try
            Return Global.Report.Dal.Report.Create().Query()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
#End Region

#Region "Delete"
    Public Function Delete(ByVal cReportCode As String) As ExecResult
        Dim mdl As Global.Report.Model.ReportInfo
        Try
            ' The code is first looked up in the full report list, so an unknown code skips the
            ' delete instead of issuing it.
            mdl = getReportInfoCollection.byReportCode(cReportCode)
            If Not mdl Is Nothing Then
                Global.Report.Dal.Report.Create().Delete(mdl.A01_cReportCode)
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            Return ExecResult.Failure
        End Try
    End Function
#End Region

#Region "insert"
    Public Function Insert(ByVal mdl As Global.Report.Model.ReportInfo) As ExecResult
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Dim trans As Data.Common.DbTransaction
        Try
            ' The connection must be open before BeginTransaction, and the transaction is set on
            ' cmd because the data layer executes through that command.
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Global.Report.Dal.Report.Create.Insert(mdl, cmd)
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            ' trans is still Nothing if Open or BeginTransaction threw, so rollback runs only once
            ' a transaction exists.
            If trans IsNot Nothing Then trans.Rollback()
            Return ExecResult.Failure
        Finally
            ' Closing in Finally releases the shared connection on both the commit and the failure
            ' paths.
            DataBase.Conn.Close()
        End Try
    End Function
#End Region

#Region "update"
    Public Function Update(ByVal mdl As Global.Report.Model.ReportInfo) As ExecResult
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Dim trans As Data.Common.DbTransaction
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Global.Report.Dal.Report.Create().Update(mdl, cmd)
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return ExecResult.Failure
        Finally
            DataBase.Conn.Close()
        End Try
    End Function
#End Region

End Class
End Namespace
