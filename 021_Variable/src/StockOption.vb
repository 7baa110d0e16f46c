' Maps the stock zero-issue control to and from the codes "0", "1" and "2" stored in Var.Var. Each
' code corresponds to one value of the Options enum.
Imports System.Data.Common

Public Class StockOption

    Public Shared Function getValue(Optional ByVal cmd As DbCommand = Nothing) As Options
        Try
            ' Missing or unknown codes keep UnAllowZero. If reading throws, the message is shown
            ' and Nothing is returned, which converts to UnAllowZero (0).
            Dim result As Options = Options.UnAllowZero
            Dim strGroupName As String = "库存管理"
            Dim strVarName As String = "零出库控制"
            Dim v As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            Select Case v
                Case "0" : result = Options.UnAllowZero
                Case "1" : result = Options.AllowZero
                Case "2" : result = Options.Ignore
            End Select
            Return result
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Shared Function setValue(ByVal Opt As Options)
        Try
            Dim strGroupName As String = "库存管理"
            Dim strVarName As String = "零出库控制"
            Dim strValue As String
            Select Case Opt
                Case Options.UnAllowZero : strValue = "0"
                Case Options.AllowZero : strValue = "1"
                Case Options.Ignore : strValue = "2"
            End Select

            ' Saves without a command, even though getValue accepts one.
            Var.Var.Create(Nothing).Save(strGroupName, strVarName, strValue)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Function

    Public Enum Options
        UnAllowZero
        AllowZero
        Ignore
    End Enum

End Class
