' Stores whether to generate the material list automatically, as the Chinese words for yes or no,
' in Var.Var. The optional command is passed to both Create and the call.
Imports System.Data.Common

Public Class SCOption

    Public Shared Property AutoCreateWL(Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            Dim strGroupName As String = "生产管理"
            Dim strVarName As String = "自动生成物料清单"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' Empty or yes reads as True and no reads as False. Any other text leaves Get without
            ' a Return, giving False.
            If Common.ConvertData.tostr(strValue, True) = "" Or Common.ConvertData.tostr(strValue, True) = "是" Then
                Return True
            ElseIf Common.ConvertData.tostr(strValue, True) = "否" Then
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "生产管理"
            Dim strVarName As String = "自动生成物料清单"
            Dim strValue As String = IIf(value, "是", "否")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

End Class
