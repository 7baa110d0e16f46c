' Keeps the values listed under each custom definition in the DefineContent table, each value
' stored with a code. Insert and Update first count rows that have the same cDefineId and cValue
' and throw before writing if any exist, so a value stays unique within one definition. Query runs
' a filtered select and fills a ContentInfoCollection. getQueryString_byCN only returns SQL text,
' with column aliases taken from ContentInfo.PM. All SQL is built in the shared str field.
Imports System.Data.Common
Imports Common
Imports Model.Other.Define
Namespace Other.Define
Public Class Content
    Dim str As String
    Public Shared Function Create() As Content
        Return New Content
    End Function

    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DefineContent"
        DataBase.execCmd(str, cmd)
    End Sub

    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' Same check-then-create pattern as the other tables; cValue gets 100 characters, the other
    ''' text columns 20.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Dim ex As Exception
        Try
            If Not DataBase.ExistTable("DefineContent", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [DefineContent] ([Id] autoincrement,[cDefineId] text(20) " & _
                            ",[cCode] text(20) ," & _
                              "[cValue] text(100) )  "
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[DefineContent] ([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[cDefineId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                             "[cValue] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex
            ' The message is shown and the exception is swallowed.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DefineContent where Id=" & Id
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Insert(ByVal mdl As ContentInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' A nonzero count means this definition already has the value, so the exception stops the
        ' method before the insert; the check and the insert run as two separate statements.
        str = "select count(*) from DefineContent where cDefineId='" & Replace(mdl.Nuke.A02_cDefineId, "'", "''") & "' and cValue='" & Replace(mdl.Nuke.A04_cValue, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("已经存在自定义项档案[" & mdl.Nuke.A04_cValue & "]")
        End If
        ' Values are formatted as literals by DataBase.getString, and Id is left for the database
        ' to assign.
        str = "insert into DefineContent(cDefineId,cCode,cValue)" & _
              "values(" & DataBase.getString(mdl.Nuke.A02_cDefineId) & _
              "," & DataBase.getString(mdl.Nuke.A03_cCode) & _
              "," & DataBase.getString(mdl.Nuke.A04_cValue) & _
              ")"
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Update(ByVal mdl As ContentInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' The Id<> condition leaves the row being edited out of the count, so saving a row with
        ' its own unchanged value does not throw.
        str = "select count(*) from DefineContent where cDefineId='" & Replace(mdl.Nuke.A02_cDefineId, "'", "''") & "' and cValue='" & Replace(mdl.Nuke.A04_cValue, "'", "''") & "' and Id<>" & mdl.A01_Id
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("已经存在自定义项档案[" & mdl.Nuke.A04_cValue & "]")
        End If
        str = "update DefineContent" & _
             " set cDefineId=" & DataBase.getString(mdl.Nuke.A02_cDefineId) & _
              ",cCode=" & DataBase.getString(mdl.Nuke.A03_cCode) & _
              ",cValue=" & DataBase.getString(mdl.Nuke.A04_cValue) & _
              " where Id=" & mdl.Nuke.A01_Id
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Builds SQL without running it. The inner subquery "a" is filtered by cDefineId, and the
    ''' outer select renames each column to the matching name in ContentInfo.PM, giving text of the
    ''' form "select Id as &lt;PM.A01_Id&gt;,... from (...)a".
    ''' </summary>
    Public Function getQueryString_byCN(ByVal cDefineId As String) As String
        str = "(select Id,cDefineId,cCode,cValue from DefineContent where cDefineId='" & Replace(cDefineId, "'", "''") & "')a"
        Dim PM As ContentInfo.PropertyName = ContentInfo.PM
        str = "select Id as " & PM.A01_Id & _
                ",cDefineId as " & PM.A02_cDefineId & _
                ",cCode as " & PM.A03_cCode & _
                ",cValue as " & PM.A04_cValue & _
                " from " & str
        Return str
    End Function
    Public Function Query(ByVal cDefineId As String, Optional ByVal cmd As DbCommand = Nothing) _
    As ContentInfoCollection
        ' Quotes are doubled so that a cDefineId containing an apostrophe stays inside the
        ' literal.
        Dim Filter As String = "cDefineId='" & Replace(cDefineId, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' An empty Filter adds no WHERE clause and returns every row; results are sorted by cCode and
    ''' then by cValue.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) _
  As ContentInfoCollection
        str = "select Id,cDefineId,cCode,cValue from DefineContent"
        If Filter <> "" Then
            str = str & " where " & Filter
        End If
        str = str & " Order by cCode,cValue"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New ContentInfoCollection
        For Each mdlRow As DataRow In dt.Rows
            Dim mdl As New ContentInfo
            mdl.A01_Id = ConvertData.todbl(mdlRow("Id"))
            mdl.A02_cDefineId = ConvertData.tostr(mdlRow("cDefineId"), True)
            mdl.A03_cCode = ConvertData.tostr(mdlRow("cCode"), True)
            mdl.A04_cValue = ConvertData.tostr(mdlRow("cValue"), True)
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

End Class
End Namespace
