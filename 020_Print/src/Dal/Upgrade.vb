' Creates the print-template tables __PrintTemplate, __PrintTemplateBiaoTi, __PrintTemplateBiaoTou
' and __PrintTemplateLine when they are missing, in the DDL dialect picked by DataBase.Provider.
' UpgradeNew is the public entry point and runs each dated upgrade step in turn. Each table is
' guarded by DataBase.ExistTable, so running the upgrade again leaves existing tables alone and
' adds only absent ones. Key columns are auto-numbered: autoincrement on Access and IDENTITY(1,1)
' on SQL Server. The Insert methods of the other data classes rely on this by omitting those keys.
Imports Common

Namespace Dal
''' <summary>
''' 数据层——升级
''' </summary>
Public Class Upgrade
    ''' <summary>
    ''' Shared by all instances and reused for each DDL statement in turn.
    ''' </summary>
    Private Shared str As String
    Public Shared Function Create() As Upgrade
        Return New Upgrade
    End Function
    ''' <summary>
    ''' 升级方案
    ''' </summary>
    ''' <remarks>请按照升级按时间加入新的升级程序</remarks>
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Upgrade20081214(cmd)
    End Sub
    ''' <summary>
    ''' All four tables are handled top to bottom inside one Try, so an exception at any table stops
    ''' the rest. Tables created before the error remain, and a later run creates the missing ones
    ''' because of the ExistTable checks. The error text is shown through Common.Debug.myMsg and not
    ''' rethrown, so UpgradeNew's caller sees no exception.
    ''' </summary>
    Private Sub Upgrade20081214(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Try
            If Not DataBase.ExistTable("__PrintTemplate", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Oracle
                    Case DataBase.DataProvider.Access
                        ' Access dialect: an autoincrement key, text(n) strings and bit flags.
                        str = "CREATE TABLE [__PrintTemplate] ([TemplateId] autoincrement,[cReportId] text(50),[cTemplateName] text(20),[cPageName] text(20),[iPageWay] int,[iDataGridLeft] int,[iDataGridTop] int,[iDataGridWidth] int,[iDataGridHeight] int,[iDataHeaderHeight] int,[iDataRowHeight] int,[bTaoDa] bit)"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.MySql2000
                    Case DataBase.DataProvider.SqlServer
                        ' SQL Server dialect: an IDENTITY(1,1) key, nvarchar strings with the
                        ' Chinese_PRC_CI_AS collation, and every other column nullable.
                        str = "CREATE TABLE [dbo].[__PrintTemplate] ([TemplateId] [int] IDENTITY (1, 1) NOT NULL ,[cReportId] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cTemplateName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cPageName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iPageWay] [int] NULL ,[iDataGridLeft] [int] NULL ,[iDataGridTop] [int] NULL ,[iDataGridWidth] [int] NULL ,[iDataGridHeight] [int] NULL ,[iDataHeaderHeight] [int] NULL ,[iDataRowHeight] [int] NULL ,[bTaoDa] [bit] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
            If Not DataBase.ExistTable("__PrintTemplateBiaoTi", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Oracle
                    Case DataBase.DataProvider.Access
                        ' Compared with __PrintTemplateBiaoTou, this table has no iTop, iHeight or
                        ' font-style flags but adds an iAlign column.
                        str = "CREATE TABLE [__PrintTemplateBiaoTi] ([Id] autoincrement,[TemplateId] int,[cColumnName] text(20),[cColumnByName] text(20),[iLeft] int,[iWidth] int,[iFontSize] int,[iAlign] int,[iNumberDefinition] int,[cNumberFormat] text(20))"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.MySql2000
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__PrintTemplateBiaoTi] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[TemplateId] [int] NULL ,[cColumnName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cColumnByName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iLeft] [int] NULL ,[iWidth] [int] NULL ,[iFontSize] [int] NULL ,[iAlign] [int] NULL ,[iNumberDefinition] [int] NULL ,[cNumberFormat] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
            If Not DataBase.ExistTable("__PrintTemplateBiaoTou", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Oracle
                    Case DataBase.DataProvider.Access
                        ' Columns match exactly those read and written by Dal.BiaoTou, including
                        ' the three bit flags.
                        str = "CREATE TABLE [__PrintTemplateBiaoTou] ([Id] autoincrement,[TemplateId] int,[cColumnName] text(20),[cColumnByName] text(20) ,[iLeft] int,[iTop] int,[iWidth] int,[iHeight] int,[iFontSize] int,[bBold] bit,[bItalic] bit,[bUnderLine] bit,[iNumberDefinition] int,[cNumberFormat] text(20))"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.MySql2000
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__PrintTemplateBiaoTou] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[TemplateId] [int] NULL ,[cColumnName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cColumnByName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iLeft] [int] NULL ,[iTop] [int] NULL ,[iWidth] [int] NULL ,[iHeight] [int] NULL ,[iFontSize] [int] NULL ,[bBold] [bit] NULL ,[bItalic] [bit] NULL ,[bUnderLine] [bit] NULL ,[iNumberDefinition] [int] NULL ,[cNumberFormat] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
            If Not DataBase.ExistTable("__PrintTemplateLine", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Oracle
                    Case DataBase.DataProvider.Access
                        ' Columns match Dal.Line: a TemplateId and the two end points.
                        str = "CREATE TABLE [__PrintTemplateLine] ([Id] autoincrement,[TemplateId] int,[x1] int,[y1] int,[x2] int,[y2] int)"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.MySql2000
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__PrintTemplateLine] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[TemplateId] [int] NULL ,[x1] [int] NULL ,[y1] [int] NULL ,[x2] [int] NULL ,[y2] [int] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
