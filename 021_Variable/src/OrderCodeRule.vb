' Reads and writes the numbering rule for each voucher type in Var.Var, stored as the string
' "prefix,datepart,length". getValue splits that string into an OrderCodeInfo and matches the
' date-part token to DatePart regardless of case. setValue writes the same three fields back in
' the same order. If parsing throws, getValue returns the default rule: no prefix, YYYYMM and a
' four-digit length.
Imports System.Data.Common

Public Class OrderCodeRule

    Public Shared Function getValue(ByVal cVouchType As String) As OrderCodeInfo
        Try
            ' Reuses the two-argument overload with no command; that overload catches its own
            ' exceptions.
            Return getValue(cVouchType, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Shared Function getValue(ByVal cVouchType As String, ByVal cmd As DbCommand) As OrderCodeInfo
        Dim Value As New OrderCodeInfo
        Try
            Dim strGroupName As String = "基础档案"
            Dim strVarName As String = "OrderCode_" + cVouchType
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' For example, "PO,YYMM,4" gives prefix "PO", DatePart.YYMM and length 4. Fewer than
            ' three parts throws, and the default item is returned.
            Dim strArr() As String = strValue.Split(",")
            Value.Prefixion = strArr(0)
            ' An unrecognised token leaves DatePart at None.
            Select Case LCase(strArr(1))
                Case "" : Value.DatePart = DatePart.None
                Case LCase("YY") : Value.DatePart = DatePart.YY
                Case LCase("YYMM") : Value.DatePart = DatePart.YYMM
                Case LCase("YYMMDD") : Value.DatePart = DatePart.YYMMDD
                Case LCase("YYYY") : Value.DatePart = DatePart.YYYY
                Case LCase("YYYYMM") : Value.DatePart = DatePart.YYYYMM
                Case LCase("YYYYMMDD") : Value.DatePart = DatePart.YYYYMMDD
            End Select
            Value.AutoNumberLength = CType(Common.ConvertData.todbl(strArr(2)), Integer)
            Return Value
        Catch ex As Exception
            Return OrderCodeInfo.CreateDefaultItem
        End Try
    End Function

    Public Enum DatePart
        None
        YYYY
        YYYYMM
        YYYYMMDD
        YY
        YYMM
        YYMMDD
    End Enum
    Public Shared Sub setValue(ByVal cVouchType As String, ByVal info As OrderCodeInfo)
        Try
            Dim strGroupName As String = "基础档案"
            Dim strVarName As String = "OrderCode_" + cVouchType
            Dim strValue As String
            ' DatePart.None writes an empty middle field, so prefix "PO" with length 4 is stored
            ' as "PO,,4", which getValue reads back as None.
            strValue &= info.Prefixion & ","
            If info.DatePart = DatePart.None Then
                strValue &= ","
            ElseIf info.DatePart = DatePart.YY Then
                strValue &= "YY,"
            ElseIf info.DatePart = DatePart.YYMM Then
                strValue &= "YYMM,"
            ElseIf info.DatePart = DatePart.YYMMDD Then
                strValue &= "YYMMDD,"
            ElseIf info.DatePart = DatePart.YYYY Then
                strValue &= "YYYY,"
            ElseIf info.DatePart = DatePart.YYYYMM Then
                strValue &= "YYYYMM,"
            ElseIf info.DatePart = DatePart.YYYYMMDD Then
                strValue &= "YYYYMMDD,"
            End If
            strValue &= info.AutoNumberLength
            Var.Var.Create(Nothing).Save(strGroupName, strVarName, strValue)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Holds one parsed rule. A new instance starts with DatePart None, while CreateDefaultItem
    ''' sets YYYYMM and length 4.
    ''' </summary>
    Public Class OrderCodeInfo
        Property Prefixion As String
        Property DatePart As DatePart = DatePart.None
        Property AutoNumberLength As Integer

        Public Shared Function CreateDefaultItem() As OrderCodeInfo
            Dim item As New OrderCodeInfo
            item.DatePart = DatePart.YYYYMM
            item.AutoNumberLength = 4
            Return item
        End Function
    End Class

End Class
