' Data access and schema setup for order templates: the Template class builds SQL text for the
' __OrderTemplate table and runs it through DataBase.execCmd or DataBase.GetDt, passing along the
' optional DbCommand it was given. Every query overload funnels into myQuery, which maps each
' returned row to a Model.TemplateInfo. Upgrade.UpgradeNew creates __OrderTemplate and two related
' tables keyed by TemplateId when they are missing, using Access or SQL Server DDL depending on
' DataBase.Provider.
Imports System.Data.Common
Imports Common

Namespace Dal
Class Template
    ''' <summary>
    ''' Each method overwrites this field with the SQL it is about to run, so its value only matters
    ''' between building and executing one statement.
    ''' </summary>
    Private str As String
    Public Shared Function Create() As Template
        Return New Template()
    End Function
    Public Sub Delete(ByVal TemplateId As Integer, Optional ByVal cmd As DbCommand = Nothing)
        ' TemplateId is an Integer, so it is concatenated without quoting; when no row has that
        ' id, nothing is deleted.
        str = "delete from __OrderTemplate where TemplateId=" & TemplateId
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Insert(ByVal mdl As Model.TemplateInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' TemplateId is left out because Upgrade creates it as autoincrement or IDENTITY, so the
        ' database assigns it.
        str = "insert into __OrderTemplate(cOrderId,cTemplateName)" _
            & "values(" & DataBase.getString(mdl.Nuke.A02_cOrderId) & "," _
            & DataBase.getString(mdl.Nuke.A03_cTemplateName) & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Update(ByVal mdl As Model.TemplateInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Both text columns are rewritten from mdl.Nuke for the one row whose TemplateId matches;
        ' the id itself is never changed.
        str = "update __OrderTemplate set " _
        & "cOrderId=" & DataBase.getString(mdl.Nuke.A02_cOrderId) _
        & ",cTemplateName=" & DataBase.getString(mdl.Nuke.A03_cTemplateName) _
        & " where TemplateId=" & mdl.Nuke.A01_TemplateId
        DataBase.execCmd(str, cmd)
    End Sub
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.TemplateInfoCollection
        ' Passes an empty filter, so all rows come back, sorted by TemplateId.
        Return myQuery(, cmd)
    End Function
    Public Function Query(ByVal cOrderId As String, Optional ByVal cmd As DbCommand = Nothing) As Model.TemplateInfoCollection
        ' The order id goes through DataBase.getString, the same path Insert and Update use for
        ' their text values.
        Dim Filter As String = "cOrderId=" & DataBase.getString(cOrderId)
        Return myQuery(Filter, cmd)
    End Function
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As DbCommand = Nothing) As Model.TemplateInfo
        Dim Filter As String = "TemplateId=" & TemplateId
        Dim c As Model.TemplateInfoCollection = myQuery(Filter, cmd)
        ' TemplateId is matched exactly, so the first item is returned; an empty result gives
        ' Nothing rather than an exception.
        If c.Count <> 0 Then
            Return c.Item(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' For example, Filter "TemplateId=5" builds "select TemplateId,cOrderId,cTemplateName from
    ''' __OrderTemplate where TemplateId=5 order by TemplateId"; an empty Filter drops the where
    ''' part.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.TemplateInfoCollection
        str = "select TemplateId,cOrderId,cTemplateName from __OrderTemplate"
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        str &= " order by TemplateId"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim collection As New Model.TemplateInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New Model.TemplateInfo
            ' The id is read through ConvertData.todbl and then CInt, so whatever numeric type the
            ' provider returns is turned into an Integer.
            mdl.A01_TemplateId = CInt(ConvertData.todbl(dr("TemplateId")))
            mdl.A02_cOrderId = ConvertData.tostr(dr("cOrderId"), True)
            mdl.A03_cTemplateName = ConvertData.tostr(dr("cTemplateName"), True)
            collection.Add(mdl)
        Next
        Return collection
    End Function
    Public Function getMaxId(Optional ByVal cmd As DbCommand = Nothing) As Integer
        str = "select max(TemplateId) from __OrderTemplate"
        ' Here the return value of execCmd is used as the single scalar value of max(TemplateId).
        Return CInt(ConvertData.todbl(DataBase.execCmd(str, cmd)))
    End Function
End Class
End Namespace

Namespace Dal
Public Class Upgrade
    ''' <summary>
    ''' Shared, so every Upgrade instance writes to the same SQL text field.
    ''' </summary>
    Private Shared str As String
    Public Shared Function Create() As Upgrade
        Return New Upgrade
    End Function
    ''' <summary>
    ''' Runs each upgrade step in turn; currently this is the single step below.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20081215(cmd)
    End Sub
    ''' <summary>
    ''' Each table is created only when ExistTable reports it missing, so calling this again leaves
    ''' existing tables alone. A provider other than Access or SqlServer matches no Case, and
    ''' nothing is created.
    ''' </summary>
    Private Sub Upgrade20081215(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not DataBase.ExistTable("__OrderTemplate", cmd) Then
                Select Case DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [__OrderTemplate] " & _
                            "([TemplateId] autoincrement," & _
                            "[cOrderId] text(20)," & _
                            "[cTemplateName] text(20) " & _
                            ")"
                        DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__OrderTemplate] " & _
                            "([TemplateId] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[cOrderId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cTemplateName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL " & _
                            ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
            ' This table holds per-column settings (column id, header, width, display index,
            ' visibility) tied to a template through TemplateId.
            If Not DataBase.ExistTable("__OrderTemplateBiaoTi", cmd) Then
                Select Case DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [__OrderTemplateBiaoTi] " & _
                            "([Id] autoincrement," & _
                            "[TemplateId] int," & _
                            "[cColumnId] text(20)," & _
                            "[cHeader] text(20)," & _
                            "[iWidth] int," & _
                            "[iDisplayIndex] int," & _
                            "[bShow] bit" & _
                            ")"
                        DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__OrderTemplateBiaoTi] " & _
                            "([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[TemplateId] [int] NULL ," & _
                            "[cColumnId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cHeader] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[iWidth] [int] NULL ," & _
                            "[iDisplayIndex] [int] NULL ," & _
                            "[bShow] [bit] NULL " & _
                            ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
            ' This table holds per-control settings (caption, position, size, tab index,
            ' visibility) tied to a template through TemplateId. These are the fields
            ' frmChooseBiaoTou edits.
            If Not DataBase.ExistTable("__OrderTemplateBiaoTou", cmd) Then
                Select Case DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [__OrderTemplateBiaoTou] " & _
                            "([Id] autoincrement," & _
                            "[TemplateId] int," & _
                            "[cControlId] text(20)," & _
                            "[cCaption] text(20)," & _
                            "[iLeft] int," & _
                            "[iTop] int," & _
                            "[iWidth] int," & _
                            "[iHeight] int," & _
                            "[iTabIndex] int," & _
                            "[bShow] bit" & _
                            ")"
                        DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__OrderTemplateBiaoTou] " & _
                            "([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[TemplateId] [int] NULL ," & _
                            "[cControlId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cCaption] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[iLeft] [int] NULL ," & _
                            "[iTop] [int] NULL ," & _
                            "[iWidth] [int] NULL ," & _
                            "[iHeight] [int] NULL ," & _
                            "[iTabIndex] [int] NULL ," & _
                            "[bShow] [bit] NULL " & _
                            ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' An exception in any step shows its message and skips the remaining steps; tables
            ' already created stay in place.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
