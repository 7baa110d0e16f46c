Imports Common
Imports System.Data.Common
Imports Desktop.Model

Namespace Dal

''' <summary>
''' 升级检测表: creates __Desktop, the users' desktop shortcuts, when it is missing.
''' </summary>
Friend Class Upgrade
    Private str As String

    Public Shared Function Create() As Upgrade
        Return New Upgrade()
    End Function

    ''' <summary>
    ''' Runs each table check with the same command it was given.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20081221(cmd)
    End Sub

    Private Sub Upgrade20081221(Optional ByVal cmd As DbCommand = Nothing)
        Try
            ' Creates the table only when it is missing, so running again on an existing database
            ' does nothing.
            If Not DataBase.ExistTable("__Desktop", cmd) Then
                ' Only Access and SQL Server are handled; for any other provider no table is
                ' created.
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        ' Id autoincrements, so rows are numbered as they are inserted, and
                        ' Query's order by Id follows that numbering.
                        str = "CREATE TABLE [__Desktop] ([Id] autoincrement,[cUserName] text(20),[cMenuPath] text(255),[cCaption] text(50),[iLeft] int,[iTop] int)"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__Desktop] ([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                        "[cUserName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[cMenuPath] [nvarchar] (255) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[cCaption] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                        "[iLeft] [int] NULL ,[iTop] [int] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' The error is shown and swallowed, so the caller carries on as if the check had run.
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class

''' <summary>
''' 桌面 (__Desktop); values go in as parameters on cmd.
''' </summary>
Friend Class Desktop
    Public Shared Function Create() As Desktop
        Return New Desktop()
    End Function

    Public Sub Delete(ByVal cUserName As String, ByVal cmd As DbCommand)
        ' Removes every icon of that user in one statement.
        cmd.CommandText = "delete from __Desktop where cUserName=@cUserName"
        AddParameters(cmd, cUserName)
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub Insert(ByVal mdl As DesktopInfo, ByVal cmd As DbCommand)
        cmd.CommandText = "insert into __Desktop(cUserName,cMenuPath,cCaption,iLeft,iTop)values(@cUserName,@cMenuPath,@cCaption,@iLeft,@iTop)"
        ' The values are given in the order their @-names appear in the text above, which is how
        ' AddParameters pairs them.
        AddParameters(cmd, mdl.A02_cUserName, mdl.A03_cMenuPath, mdl.A04_cCaption, mdl.A05_iLeft, mdl.A06_iTop)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' One user's icons in the order they were saved.
    ''' </summary>
    Public Function Query(ByVal cUserName As String, ByVal cmd As DbCommand) As DesktopInfoCollection
        cmd.CommandText = "select Id,cUserName,cMenuPath,cCaption,iLeft,iTop from __Desktop where cUserName=@cUserName order by Id"
        AddParameters(cmd, cUserName)
        ' The adapter uses the same command, so the select runs in the caller's transaction. The
        ' connection is already open, and the adapter leaves it open.
        Dim da As DbDataAdapter = DataBase.DBProviderFactory.CreateDataAdapter()
        da.SelectCommand = cmd
        Dim dt As New DataTable
        da.Fill(dt)
        Dim mdls As New DesktopInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New DesktopInfo
            mdl.A01_Id = ConvertData.todbl(dr("Id"))
            mdl.A02_cUserName = ConvertData.tostr(dr("cUserName"), True)
            mdl.A03_cMenuPath = ConvertData.tostr(dr("cMenuPath"), True)
            mdl.A04_cCaption = ConvertData.tostr(dr("cCaption"), True)
            mdl.A05_iLeft = ConvertData.todbl(dr("iLeft"))
            mdl.A06_iTop = ConvertData.todbl(dr("iTop"))
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' Replaces cmd's parameters with the values, named after the @-names of its text in order.
    ''' </summary>
    Private Sub AddParameters(ByVal cmd As DbCommand, ByVal ParamArray values() As Object)
        ' Cleared first because the same command is reused for each row in InsertDesktopInfo's
        ' loop, and earlier parameters would otherwise remain.
        cmd.Parameters.Clear()
        ' Names are matched in their order of appearance in the text, and values must come in that
        ' same order. For example, the insert text yields @cUserName, @cMenuPath, @cCaption,
        ' @iLeft and @iTop, paired with values 0 to 4.
        Dim names As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(cmd.CommandText, "@\w+")
        For i As Integer = 0 To values.Length - 1
            Dim p As DbParameter = cmd.CreateParameter()
            p.ParameterName = names(i).Value
            ' Nothing becomes DBNull.Value, so a missing caption is stored as NULL.
            p.Value = IIf(values(i) Is Nothing, DBNull.Value, values(i))
            cmd.Parameters.Add(p)
        Next
    End Sub
End Class

End Namespace
