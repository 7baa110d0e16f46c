' Keeps the wage items defined for each wage type in WA_WageProject: name, display order,
' visibility, a formula and an iDefinition number. UpgradeNew creates the table on Access or SQL
' Server when it is missing. Insert, Update, Delete and ClearData each build one statement in the
' shared str field and run it through execCmd with the caller's optional command. The Query
' overloads, one returning every item and one a single wage type's items, go through myQuery,
' which left-joins the wage-type name from BaseRecord and turns each row into a WageProjectInfo.
Imports System.Data
Imports Common.DataBase
Imports Common.Debug
Imports Common.ConvertData

Imports Model.WA.WageProject
Imports Model.Constant
Namespace WA.WageProject
Public Class WageProject

#Region "数据库结构定义"
    ''' <summary>
    ''' Scratch buffer for SQL text; every method overwrites it before running it, so it holds
    ''' nothing between calls.
    ''' </summary>
    Private str As String

    ''' <summary>
    ''' 创建一个新实例
    ''' </summary>
    Public Shared Function Create() As WageProject
        Return New WageProject
    End Function

    ''' <summary>
    ''' 清空记录
    ''' </summary>
    Public Sub ClearData(Optional cmd As Data.Common.DbCommand = Nothing)
        str = "delete from WA_WageProject"
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 升级数据库
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' 创建数据库
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Any failure is passed to myMsg with caption 提示 and swallowed, so the caller continues as
        ' if the table exists.
        Try
            ' The ExistTable guard makes the upgrade repeatable without altering an existing
            ' table; providers other than Access and SqlServer create nothing.
            If Not ExistTable("WA_WageProject", cmd) Then
                Select Case Provider
                    Case DataProvider.Access
                        ' The formula column holds 250 characters on Access and 500 on SQL Server,
                        ' so 250 is the longest formula both providers accept.
                        str = "CREATE TABLE [WA_WageProject] ([Id] autoincrement ,[cWTCode] text(20) ,[cWageName] text(20) ,[iDisplayIndex] int  ,[bVisiable] bit  ,[cFormula] text(250),[iDefinition] int  ) "
                        execCmd(str, cmd)

                    Case DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[WA_WageProject] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cWTCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWageName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iDisplayIndex] [int] NULL ,[bVisiable] [bit] NULL ,[cFormula] [nvarchar] (500) COLLATE Chinese_PRC_CI_AS NULL ,[iDefinition] [int] NULL ) ON [PRIMARY]"
                        execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception : myMsg(ex.Message, "提示")
        End Try
    End Sub

#End Region
#Region "基本数据操作"

    ''' <summary>
    ''' 删除 WageProjectInfo
    ''' </summary>
    Public Sub Delete(ByVal Id As Integer, Optional cmd As System.Data.Common.DbCommand = Nothing)
        ' Id is an Integer, so only digits are concatenated; an unknown Id deletes nothing.
        str = "delete from WA_WageProject where Id=" & Id
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 添加 WageProjectInfo
    ''' </summary>
    Public Sub Insert(ByVal mdl As WageProjectInfo, Optional cmd As System.Data.Common.DbCommand = Nothing)
        ' The visibility flag is read from mdl itself, while every other field comes from
        ' mdl.Nuke; the text getBoolean returns is placed unquoted in the statement.
        Dim sbVisiable As String = getBoolean(mdl.A06_bVisiable)
        ' Text fields have single quotes doubled; iDisplayIndex and iDefinition are concatenated
        ' bare as numbers, and Id is left to the autoincrement or identity column.
        str = "insert into WA_WageProject(cWTCode,cWageName,iDisplayIndex,bVisiable,cFormula,iDefinition" & _
            ")values('" & _
            Replace(mdl.Nuke.A02_cWTCode, "'", "''") & "','" & _
            Replace(mdl.Nuke.A04_cWageName, "'", "''") & "'," & _
            mdl.Nuke.A05_iDisplayIndex & "," & _
            sbVisiable & ",'" & _
            Replace(mdl.Nuke.A07_cFormula, "'", "''") & "'," & _
            mdl.Nuke.A08_iDefinition & _
            ")"
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 更新 WageProjectInfo
    ''' </summary>
    Public Sub Update(ByVal mdl As WageProjectInfo, Optional cmd As System.Data.Common.DbCommand = Nothing)
        Dim sbVisiable As String = getBoolean(mdl.A06_bVisiable)
        ' Same field layout as Insert, applied to the row matched by mdl.Nuke.A01_Id; a missing Id
        ' changes no row.
        str = "Update WA_WageProject set cWTCode='" & _
            Replace(mdl.Nuke.A02_cWTCode, "'", "''") & "',cWageName='" & _
            Replace(mdl.Nuke.A04_cWageName, "'", "''") & "',iDisplayIndex=" & _
            mdl.Nuke.A05_iDisplayIndex & ",bVisiable=" & _
            sbVisiable & ",cFormula='" & _
            Replace(mdl.Nuke.A07_cFormula, "'", "''") & "',iDefinition=" & _
            mdl.Nuke.A08_iDefinition & _
            " where Id=" & mdl.Nuke.A01_Id
        execCmd(str, cmd)
    End Sub

#End Region

#Region "查询"

    Public Function Query(Optional cmd As System.Data.Common.DbCommand = Nothing) As WageProjectInfoCollection
        Return myQuery("", cmd)
    End Function

    Public Function Query(cWTCode As String, Optional cmd As System.Data.Common.DbCommand = Nothing) As WageProjectInfoCollection
        ' The filter lands in the innermost select, so rows are narrowed before the join.
        Dim Filter As String = "cWTCode='" & Replace(cWTCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' 查询 WageProjectInfo。
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional cmd As System.Data.Common.DbCommand = Nothing) As WageProjectInfoCollection
        str = "select Id,cWTCode,cWageName,iDisplayIndex,bVisiable,cFormula,iDefinition from WA_WageProject"
        If Filter <> "" Then str &= " where " & Filter
        str = "(" & str & ")a"

        ' Only BaseRecord rows of the 工资类别 type are joined; the left join keeps items whose
        ' cWTCode has no match, leaving cWTName null.
        Dim swt As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A04_工资类别 & "')b"
        str = "select a.*,b.cName as cWTName from " & str & " left join " & swt & " on a.cWTCode=b.cCode"

        Dim dt As DataTable = GetDt(str, cmd)
        Dim coll As New WageProjectInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New WageProjectInfo

            ' Rows are mapped by column name, so the cWTName alias from the join must stay as
            ' written.
            mdl.A01_Id = todbl(dr("Id"))
            mdl.A02_cWTCode = tostr(dr("cWTCode"), True)
            mdl.A03_cWTName = tostr(dr("cWTName"), True)
            mdl.A04_cWageName = tostr(dr("cWageName"), True)
            mdl.A05_iDisplayIndex = todbl(dr("iDisplayIndex"))
            ' A bit value prints as True or False; lowercasing the value makes the comparison
            ' case-insensitive, and any other text yields False.
            mdl.A06_bVisiable = CBool(IIf(tostr(dr("bVisiable"), True).ToLower = "true".ToLower, True, False))
            mdl.A07_cFormula = tostr(dr("cFormula"), True)
            mdl.A08_iDefinition = todbl(dr("iDefinition"))

            coll.Add(mdl)
        Next
        Return coll
    End Function

#End Region


End Class
End Namespace
