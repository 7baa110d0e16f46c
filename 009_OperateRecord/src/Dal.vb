Imports Common
Imports System.Data.Common

''' <summary>
''' 升级检测表: creates the operation log table __OperateRecord when it is missing.
''' </summary>
Friend Class Upgrade
    ''' <summary>
    ''' Holds the CREATE TABLE statement built for the current provider; it is only set when the
    ''' table has to be created.
    ''' </summary>
    Private str As String

    Public Shared Function Create() As Upgrade
        Return New Upgrade()
    End Function

    ''' <summary>
    ''' When cmd is given, it is passed on to DataBase, so the existence check and the creation use
    ''' the caller's command.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20081220(cmd)
    End Sub

    ''' <summary>
    ''' Creates __OperateRecord only when ExistTable reports it missing, with separate DDL for
    ''' Access and SQL Server; any other provider creates nothing. Errors are shown as a message and
    ''' not rethrown, so a failure here does not stop the caller.
    ''' </summary>
    Private Sub Upgrade20081220(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not DataBase.ExistTable("__OperateRecord", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        ' cTime is 19 characters, exactly the length of TimeFormat's output.
                        str = "CREATE TABLE [__OperateRecord] ([Id] autoincrement,[cComputer] text(50),[cUserName] text(20),[cTime] text(19),[cOperate] text(255))"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__OperateRecord] ([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                        "[cComputer] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[cUserName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[cTime] [nvarchar] (19) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[cOperate] [nvarchar] (255) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class

''' <summary>
''' 操作记录 (__OperateRecord). cTime is the server time as text yyyy-MM-dd HH:mm:ss, so it sorts
''' and compares as a string. Values go in as parameters, on cmd when one is given.
''' </summary>
Friend Class Dal
    ''' <summary>
    ''' Fixed width, with the most significant part first, so comparing these strings as text orders
    ''' them as times. For example, day 02 sorts before day 10 because both are two digits; that is
    ''' what lets Delete and Query use &lt; and &gt;= on a text column.
    ''' </summary>
    Private Const TimeFormat As String = "yyyy-MM-dd HH:mm:ss"

    Public Shared Function Create() As Dal
        Return New Dal()
    End Function

    ''' <summary>
    ''' The database server's current time.
    ''' </summary>
    Public Function getServerLongTime(Optional ByVal cmd As DbCommand = Nothing) As Date
        ' The stamp comes from the database server rather than the client clock, so entries
        ' written from different computers share one clock.
        Dim str As String
        If DataBase.Provider = DataBase.DataProvider.Access Then
            str = "select Now()"
        Else
            str = "select getdate()"
        End If
        Return CDate(DataBase.execCmd(str, cmd))
    End Function

    ''' <summary>
    ''' Deletes the entries older than dEndDate.
    ''' </summary>
    Public Sub Delete(ByVal dEndDate As Date, Optional ByVal cmd As DbCommand = Nothing)
        ' The comparison is strict, so an entry stamped exactly at dEndDate is kept. dEndDate
        ' keeps its time of day here, unlike Query, which truncates to midnight.
        Execute("delete from __OperateRecord where cTime<@cTime", cmd, False, dEndDate.ToString(TimeFormat))
    End Sub

    Public Sub Insert(ByVal mdl As Info, Optional ByVal cmd As DbCommand = Nothing)
        ' Any A04_cTime the caller set is overwritten with server time, and mdl then carries the
        ' stored stamp back to the caller.
        mdl.A04_cTime = getServerLongTime(cmd).ToString(TimeFormat)
        ' The values are listed in the order their @-names appear in the SQL text, as Execute
        ' requires.
        Execute("insert into __OperateRecord(cComputer,cUserName,cTime,cOperate)values(@cComputer,@cUserName,@cTime,@cOperate)", cmd, False, _
                mdl.A02_cComputer, mdl.A03_cUserName, mdl.A04_cTime, mdl.A05_cOperate)
    End Sub

    ''' <summary>
    ''' The entries from the start of dDate1 to the end of dDate2.
    ''' </summary>
    Public Function Query(ByVal dDate1 As Date, ByVal dDate2 As Date, Optional ByVal cmd As DbCommand = Nothing) As InfoCollection
        ' Half-open range: dDate2 moves to midnight of the following day and is compared with <.
        ' Example: when dDate1 and dDate2 fall on the same day, this covers 00:00:00 of that day
        ' up to, but not including, 00:00:00 of the next, which is the whole day.
        Return toInfos(Execute("select Id,cComputer,cUserName,cTime,cOperate from __OperateRecord where cTime>=@cTime1 and cTime<@cTime2 order by cTime", cmd, True, _
                               dDate1.Date.ToString(TimeFormat), dDate2.Date.AddDays(1).ToString(TimeFormat)))
    End Function

    Public Function Query(ByVal cUserName As String, ByVal dDate1 As Date, ByVal dDate2 As Date, Optional ByVal cmd As DbCommand = Nothing) As InfoCollection
        ' Same range as above; cUserName is passed first because @cUserName comes first in the SQL
        ' text.
        Return toInfos(Execute("select Id,cComputer,cUserName,cTime,cOperate from __OperateRecord where cUserName=@cUserName and cTime>=@cTime1 and cTime<@cTime2 order by cTime", cmd, True, _
                               cUserName, dDate1.Date.ToString(TimeFormat), dDate2.Date.AddDays(1).ToString(TimeFormat)))
    End Function

    ''' <summary>
    ''' Converts the rows to Info objects in the query's order, which is by cTime.
    ''' </summary>
    Private Function toInfos(ByVal dt As DataTable) As InfoCollection
        Dim mdls As New InfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New Info
            mdl.A01_Id = ConvertData.todbl(dr("Id"))
            mdl.A02_cComputer = ConvertData.tostr(dr("cComputer"), True)
            mdl.A03_cUserName = ConvertData.tostr(dr("cUserName"), True)
            mdl.A04_cTime = ConvertData.tostr(dr("cTime"), True)
            mdl.A05_cOperate = ConvertData.tostr(dr("cOperate"), True)
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' Runs str with the values as @-parameters in the order they appear; a query returns its rows.
    ''' </summary>
    Private Function Execute(ByVal str As String, ByVal cmd As DbCommand, ByVal bQuery As Boolean, ByVal ParamArray values() As Object) As Object
        ' Without a cmd, a new command is made on the shared DataBase.Conn. With one, the caller's
        ' command is reused and its text and parameters are replaced.
        Dim c As DbCommand = cmd
        If c Is Nothing Then
            c = DataBase.DBProviderFactory.CreateCommand()
            c.Connection = DataBase.Conn
        End If
        c.CommandText = str
        c.Parameters.Clear()
        ' Binds by position: the i-th value gets the i-th @name found in the text. Values must
        ' therefore follow the order of the names, one value per occurrence.
        Dim names As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(str, "@\w+")
        For i As Integer = 0 To values.Length - 1
            Dim p As DbParameter = c.CreateParameter()
            p.ParameterName = names(i).Value
            ' Nothing is sent as DBNull.Value, the value ADO.NET uses for SQL NULL.
            p.Value = IIf(values(i) Is Nothing, DBNull.Value, values(i))
            c.Parameters.Add(p)
        Next
        ' The connection is opened only if it was not already open, and only in that case closed
        ' in Finally, so a connection the caller opened stays open.
        Dim bOpen As Boolean = c.Connection.State <> ConnectionState.Open
        Try
            If bOpen Then c.Connection.Open()
            If bQuery Then
                Dim da As DbDataAdapter = DataBase.DBProviderFactory.CreateDataAdapter()
                da.SelectCommand = c
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End If
            ' For a non-query, the result is the affected row count, boxed as Object.
            Return c.ExecuteNonQuery()
        Finally
            ' Parameters are cleared even when the command fails, so a reused caller command does
            ' not keep this call's parameters.
            c.Parameters.Clear()
            If bOpen Then c.Connection.Close()
        End Try
    End Function
End Class
