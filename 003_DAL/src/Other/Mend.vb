' Reads and writes rows of the Mend table, which holds a module id with a year and a month. Each
' method builds its SQL text in the shared field str and hands it, with the caller's optional
' command, to DataBase.execCmd or DataBase.GetDt. UpgradeNew creates the table when it is absent,
' using syntax for the active provider. Both Query overloads pass through myQuery, which turns the
' result rows into a MendInfoCollection. Insert and Update read their values from mdl.Nuke.
Imports Common

Namespace Other
Public Class Mend

    ''' <summary>
    ''' Holds the SQL text for whichever method runs; each method assigns it afresh before
    ''' executing, so its value between calls has no meaning.
    ''' </summary>
    Dim str As String

    ''' <summary>
    '''  创建类实例
    ''' </summary>
    ''' <remarks>
    '''  注：统一使用DAL_XXX的create方法创建类实例，而不使用new创建实例，主要是为了便于控制类的生成，例如为缓存服务
    ''' </remarks>
    Public Shared Function Create() As Mend
        ' Returns a new instance on every call; nothing is cached here.
        Return New Mend
    End Function

#Region "清空数据"
    Sub ClearData(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Deletes every row, with no condition.
        str = "delete from Mend"
        Call DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "升级"
    ''''' <summary>
    ''''' 检查升级
    ''''' </summary>
    Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Runs the dated upgrade step on every call; that step does nothing once the table exists.
        Call Upgrade20090428(cmd)
    End Sub


    ''' <summary>
    ''' 自动升级20090428
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Try
            ' The table is only created when missing, and for a provider other than Access or
            ' SqlServer nothing is created.
            If Common.DataBase.ExistTable("Mend", cmd) = False Then
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [Mend] ([id] autoincrement ,[cModuleId] text(20)  ,[iYear] int ,[iMonth] int )  "
                        Call DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        ' The identity starts at 1 and steps by 1. The Chinese_PRC_CI_AS collation
                        ' makes comparisons on cModuleId case-insensitive.
                        str = "CREATE TABLE [dbo].[Mend] ([id] [int] IDENTITY (1, 1) NOT NULL ,[cModuleId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iYear] [int] NULL ,[iMonth] [int] NULL ) ON [PRIMARY]"
                        Call DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' The error is only shown through myMsg and is not rethrown, so the caller continues
            ' as though the upgrade succeeded.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "删除记录"
    ''' <summary>
    ''' 删除记录
    ''' </summary>
    Sub Delete(ByVal Id As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Id is an Integer, so it is written as a numeric literal; for example, 5 gives "delete
        ' from Mend where Id=5".
        str = "delete from Mend where Id=" & Id
        Call DataBase.execCmd(str, cmd)
    End Sub

#End Region

#Region "增加记录"
    ''' <summary>
    ''' 增加记录
    ''' </summary>
    Sub Insert(ByVal mdl As Model.Other.MendInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Single quotes in the module id are doubled, so O'x is written as 'O''x'. Year and month
        ' are written as plain numbers.
        str = "insert into Mend(cModuleId,iYear,iMonth)values('" & Replace(mdl.Nuke.A02_cModuleId, "'", "''") & "'," & mdl.Nuke.A03_iYear & "," & mdl.Nuke.A04_iMonth & ")"
        Call DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "更新记录"
    ''' <summary>
    ''' 更新记录
    ''' </summary>
    Sub Update(ByVal mdl As Model.Other.MendInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' The row with id A01_Id has all three columns overwritten.
        str = "update Mend set cModuleId='" & Replace(mdl.Nuke.A02_cModuleId, "'", "''") & "',iYear=" & mdl.Nuke.A03_iYear & ",iMonth=" & mdl.Nuke.A04_iMonth & " where Id=" & mdl.Nuke.A01_Id

        Call DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "查询全部记录"
    ''' <summary>
    ''' 查询记录
    ''' </summary>
    ''' <returns>MendInfoCollection记录集</returns>
    Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Other.MendInfoCollection
        ' An empty filter makes myQuery return every row.
        Return myQuery("", cmd)
    End Function
#End Region

#Region "查询记录"
    ''' <summary>
    ''' 查询记录
    ''' </summary>
    Function Query(ByVal cModuleId As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Other.MendInfoCollection
        ' Matches the module id exactly, with its quotes doubled.
        Dim Filter As String = "cModuleId='" & Replace(cModuleId, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Other.MendInfoCollection
        str = "select Id,cModuleId,iYear,iMonth from Mend"
        If Filter <> "" Then
            ' The filter is appended verbatim, so it must already be a valid SQL condition.
            str &= " where " & Filter
        End If
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdlc As New Model.Other.MendInfoCollection
        For Each dRow As DataRow In dt.Rows
            Dim rc As New Model.Other.MendInfo
            '            [Id],[cModuleId],[iYear],[iMonth]
            rc.A01_Id = CInt(ConvertData.todbl(dRow("Id")))
            rc.A02_cModuleId = ConvertData.tostr(dRow("cModuleId"), True)
            ' CInt is applied to the string form of the value, so a value that cannot be read as a
            ' number raises an exception here.
            rc.A03_iYear = CInt(ConvertData.tostr(dRow("iYear"), True))
            rc.A04_iMonth = CInt(ConvertData.tostr(dRow("iMonth"), True))
            mdlc.Add(rc)
        Next
        Return mdlc
    End Function
#End Region

End Class
End Namespace
