' Builds and runs SQL against the __Report table through DataBase helpers. Writes embed text and
' numbers directly in the statement but bind cQueryString as @cQueryString. myQuery maps each
' selected row into a ReportInfo collection ordered by cReportCode. Upgrade creates the table when
' it is absent, choosing Access or SQL Server DDL from DataBase.Provider.
Imports Common

Namespace Dal
Friend Class Report
    ''' <summary>
    ''' Holds the SQL text built by the most recent method called on this instance.
    ''' </summary>
    Dim str As String
#Region "create"
    Public Shared Function Create() As Report
        Return New Report
    End Function
#End Region

#Region "Delete"
    Public Sub Delete(ByVal cReportCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' The code is quoted by DataBase.getString and passed to execCmd with the caller's
        ' command, which may be Nothing.
        str = "delete from __Report where cReportCode=" & DataBase.getString(cReportCode)
        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "insert"
    Public Sub Insert(ByVal mdl As Global.Report.Model.ReportInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim bEnd As String = DataBase.getBoolean(mdl.Nuke.A04_bEnd)
        str = "Insert into __Report(cReportCode,cReportName,iGrade,bEnd,cQueryString)values(" & _
        DataBase.getString(mdl.Nuke.A01_cReportCode) & _
        "," & DataBase.getString(mdl.Nuke.A02_cReportName) & _
        "," & mdl.Nuke.A03_iGrade & _
        "," & bEnd & ",@cQueryString)"
        ' cmd is dereferenced directly, so a Nothing command throws here; the Bll passes one bound
        ' to an open connection and transaction.
        cmd.CommandText = str
        Dim param As Data.Common.DbParameter
        param = cmd.CreateParameter()
        param.ParameterName = "@cQueryString"
        ' The query string is trimmed before binding, so leading and trailing spaces are not
        ' stored.
        param.Value = Trim(mdl.Nuke.A05_cQueryString)
        cmd.Parameters.Add(param)

        cmd.ExecuteNonQuery()
    End Sub
#End Region

#Region "update"
    Public Sub Update(ByVal mdl As Global.Report.Model.ReportInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim bEnd As String = DataBase.getBoolean(mdl.Nuke.A04_bEnd)
        ' iGrade is concatenated as a bare number, and the row is matched by cReportCode, which
        ' this statement never changes.
        str = "update __Report set cReportName=" & DataBase.getString(mdl.Nuke.A02_cReportName) & _
        ",iGrade=" & mdl.Nuke.A03_iGrade & _
        ",bEnd=" & bEnd & ",cQueryString=@cQueryString where cReportCode=" & DataBase.getString(mdl.Nuke.A01_cReportCode)
        cmd.CommandText = str
        Dim param As Data.Common.DbParameter
        param = cmd.CreateParameter()
        param.ParameterName = "@cQueryString"
        param.Value = Trim(mdl.Nuke.A05_cQueryString)
        cmd.Parameters.Add(param)

        cmd.ExecuteNonQuery()
    End Sub
#End Region

#Region "query"
    Public Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Global.Report.Model.ReportInfoCollection
        Return myQuery("", cmd)
    End Function
#End Region

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Global.Report.Model.ReportInfoCollection
        str = "select cReportCode,cReportName,iGrade,bEnd,cQueryString from __Report"
        ' Filter is inserted as raw SQL text; an empty Filter, as Query passes, leaves every row
        ' selected.
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        str &= " order by cReportCode"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New Global.Report.Model.ReportInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New Global.Report.Model.ReportInfo
            With mdl
                .A01_cReportCode = ConvertData.tostr(dr("cReportCode"), True)
                .A02_cReportName = ConvertData.tostr(dr("cReportName"), True)
                ' iGrade is read through todbl and then CInt, so a stored 3 becomes 3.0 and then
                ' the integer 3.
                .A03_iGrade = CInt(ConvertData.todbl(dr("iGrade")))
                ' bEnd is True only when its text equals "true" ignoring case, such as "True"; any
                ' other text gives False.
                .A04_bEnd = IIf(ConvertData.tostr(dr("bEnd"), True).ToLower = "true", True, False)
                .A05_cQueryString = ConvertData.tostr(dr("cQueryString"), True)
            End With
            mdls.Add(mdl)
        Next
        Return mdls
    End Function
End Class

Public Class Upgrade
    Dim Shared str As String

    Public Shared Function Create() As Upgrade
        Return New Upgrade
    End Function

    Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20081217(cmd)
    End Sub

    Private Sub Upgrade20081217(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Try
            ' The table is created only when missing, so repeated calls leave an existing table
            ' and its rows untouched.
            If Not DataBase.ExistTable("__Report", cmd) Then
                ' A provider other than Access or SqlServer matches no case, and no table is
                ' created.
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [__Report] ([cReportCode] text(20) NOT NULL ,[cReportName] text(20),[iGrade] int,[bEnd] bit,[cQueryString] text(250))"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        ' cQueryString is nvarchar(1000) here but text(250) in Access, so query
                        ' strings over 250 characters fit only on SQL Server.
                        str = "CREATE TABLE [dbo].[__Report] ([cReportCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
                        "[cReportName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[iGrade] [int] NULL ," & _
                        "[bEnd] [bit] NULL ," & _
                        "[cQueryString] [nvarchar] (1000) COLLATE Chinese_PRC_CI_AS NULL " & _
                        ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' Failures are shown but not rethrown, so UpgradeNew returns normally even when the
            ' table was not created.
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class
End Namespace
