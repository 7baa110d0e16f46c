' Stores a per-user, per-type data-permission flag as "1" or "0" in Var.Var, under a key made of
' the user name, an underscore and the type. The optional command goes to both Create and the
' call.
Imports System.Data.Common

Public Class DataPower

    ' True - 代表全部; False - 代表否
    Public Shared Property AllPower(ByVal cUserName As String, ByVal cDataPowerType As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            Dim strGroupName As String = "数据权限"
            Dim strVarName As String = cUserName + "_" + cDataPowerType
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)

            ' An empty value means full access. Any value other than empty, "1" or "0" leaves Get
            ' without a Return, which gives False.
            If Common.ConvertData.tostr(strValue, True) = "" Or Common.ConvertData.tostr(strValue, True) = "1" Then
                Return True
            ElseIf Common.ConvertData.tostr(strValue, True) = "0" Then
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "数据权限"
            Dim strVarName As String = cUserName + "_" + cDataPowerType
            Dim strValue As String = IIf(value, "1", "0")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property


End Class
