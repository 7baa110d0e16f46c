' Gets and sets the receivables account code as a raw string in Var.Var. The optional command is
' passed to both Create and the call, and no parsing or default is applied.
Imports System.Data.Common

Public Class YSKeMu

    Public Shared Property KeMuCode(Optional ByVal cmd As DbCommand = Nothing) As String
        Get
            Dim strGroupName As String = "科目设置"
            Dim strVarName As String = "应收科目"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            Return strValue
        End Get
        Set(ByVal value As String)
            Dim strGroupName As String = "科目设置"
            Dim strVarName As String = "应收科目"
            Var.Var.Create(cmd).Save(strGroupName, strVarName, value, cmd)
        End Set
    End Property
End Class
