' Stores one settings row per custom definition in the DefineSetting table, keyed by cDefineId:
' class, name, display alias, data type, maximum length and two flags. The flags are written as
' provider-specific literals through DataBase.getBoolean. On reading, a flag is true only when its
' text equals "true", ignoring case. getDefineByName and isUse each read one column through
' execCmd; when no alias is stored, getDefineByName falls back to DefineId.DefineName. SQL is
' built in the shared str field.
Imports System.Data.Common
Imports Common
Imports Model.Constant
Imports Model.Other.Define
Namespace Other.Define
Public Class Setting
    Dim str As String
    Public Shared Function Create() As Setting
        Return New Setting
    End Function

    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DefineSetting"
        DataBase.execCmd(str, cmd)
    End Sub

    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' This table has no Id column. On SQL Server cDefineId is NOT NULL, and both forms store the
    ''' two flags as bit.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Dim ex As Exception
        Try
            If Not DataBase.ExistTable("DefineSetting", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [DefineSetting] ([cDefineId] text(20)  " & _
                            ",[cClass] text(20) ," & _
                              "[cDefineName] text(20)  ,[cDefineByName] text(20)" & _
                              " ,[cDataType] text(20)   ,[iMaxLength] int  " & _
                              ",[bShow]  bit  ,[bCheckValue] bit  ) "
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[DefineSetting] ([cDefineId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
                              "[cClass] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                             "[cDefineName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                             "[cDefineByName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                             "[cDataType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                             "[iMaxLength] [int] NULL ," & _
                             "[bShow] [bit] NULL ," & _
                             "[bCheckValue] [bit] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex
            ' The error is only shown; the caller is not told that the upgrade failed.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Only the model's cDefineId is used; its other fields play no part in the delete.
    ''' </summary>
    Public Sub Delete(ByVal mdl As SettingInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DefineSetting where cDefineId='" & Replace(mdl.Nuke.A01_cDefineId, "'", "''") & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Insert(ByVal mdl As SettingInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Both flags are turned into the current provider's boolean literal before the SQL is
        ' built.
        Dim bShow As String = DataBase.getBoolean(mdl.Nuke.A07_bShow)
        Dim bCheckValue As String = DataBase.getBoolean(mdl.Nuke.A08_bCheckValue)
        str = "insert into DefineSetting(cDefineId,cClass,cDefineName,cDefineByName,cDataType,iMaxLength,bShow,bCheckValue)" & _
              "values(" & DataBase.getString(mdl.Nuke.A01_cDefineId) & _
              "," & DataBase.getString(mdl.Nuke.A02_cClass) & _
              "," & DataBase.getString(mdl.Nuke.A03_cDefineName) & _
              "," & DataBase.getString(mdl.Nuke.A04_cDefineByName) & _
              "," & DataBase.getString(mdl.Nuke.A05_cDataType) & _
              "," & mdl.Nuke.A06_iMaxLength & _
              "," & bShow & _
              "," & bCheckValue & _
              ")"
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Update(ByVal mdl As SettingInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim bShow As String = DataBase.getBoolean(mdl.Nuke.A07_bShow)
        Dim bCheckValue As String = DataBase.getBoolean(mdl.Nuke.A08_bCheckValue)
        ' cDefineId only appears in the WHERE clause, so Update can never change a row's key.
        str = "update DefineSetting" & _
             " set cClass=" & DataBase.getString(mdl.Nuke.A02_cClass) & _
              ",cDefineName=" & DataBase.getString(mdl.Nuke.A03_cDefineName) & _
              ",cDefineByName=" & DataBase.getString(mdl.Nuke.A04_cDefineByName) & _
              ",cDataType=" & DataBase.getString(mdl.Nuke.A05_cDataType) & _
              ",iMaxLength=" & mdl.Nuke.A06_iMaxLength & _
              ",bShow=" & bShow & _
              ",bCheckValue=" & bCheckValue & _
              " where cDefineId='" & Replace(mdl.Nuke.A01_cDefineId, "'", "''") & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) _
    As SettingInfoCollection
        ' There is no filter and no ORDER BY, so rows come back in whatever order the database
        ' returns them.
        str = "select cDefineId,cClass,cDefineName,cDefineByName,cDataType,iMaxLength,bShow,bCheckValue from DefineSetting"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New SettingInfoCollection
        For Each mdlRow As DataRow In dt.Rows
            Dim mdl As New SettingInfo
            mdl.A01_cDefineId = ConvertData.tostr(mdlRow("cDefineId"), True)
            mdl.A02_cClass = ConvertData.tostr(mdlRow("cClass"), True)
            mdl.A03_cDefineName = ConvertData.tostr(mdlRow("cDefineName"), True)
            mdl.A04_cDefineByName = ConvertData.tostr(mdlRow("cDefineByName"), True)
            mdl.A05_cDataType = ConvertData.tostr(mdlRow("cDataType"), True)
            mdl.A06_iMaxLength = ConvertData.todbl(mdlRow("iMaxLength"))
            ' The flag is True only when the text from tostr is "true" in any casing; null, empty
            ' or any other text gives False.
            mdl.A07_bShow = IIf(ConvertData.tostr(mdlRow("bShow"), True).ToLower = "true".ToLower, True, False)
            mdl.A08_bCheckValue = IIf(ConvertData.tostr(mdlRow("bCheckValue"), True).ToLower = "true".ToLower, True, False)
            mdls.Add(mdl)
        Next
        Return mdls
    End Function
    Function getDefineByName(ByVal cDefineId As String, Optional ByVal cmd As DbCommand = Nothing) As String
        ' Reads the alias of a single definition through execCmd's return value.
        str = "select cDefineByName from DefineSetting where cDefineId='" & Replace(cDefineId, "'", "''") & "'"
        Dim cDefineByName As String = ConvertData.tostr(DataBase.execCmd(str, cmd), True)
        If cDefineByName <> "" Then
            Return cDefineByName
        Else
            ' A missing row or an empty alias falls back to DefineId.DefineName for the same id.
            Return DefineId.DefineName(cDefineId)
        End If
    End Function
    Function isUse(ByVal cDefineId As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        str = "select bShow from DefineSetting where cDefineId='" & Replace(cDefineId, "'", "''") & "'"
        ' Reports bShow by the same text test as Query, so a definition with no settings row
        ' counts as not in use.
        Return IIf(ConvertData.tostr(DataBase.execCmd(str, cmd), True).ToLower = "true".ToLower, True, False)
    End Function

End Class
End Namespace
