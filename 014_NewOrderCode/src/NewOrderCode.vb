' Builds the next document code for a voucher type and date as the rule's prefix, then a date
' segment, then a zero-padded sequence number. getNewOrderCode picks the source table by voucher
' type. The finance types read CaiWuOrder, the inventory adjustment reads JustVouch, vouchers read
' AccVouch, and every other type reads OrderMain. Each branch calls getPrefixion, finds the
' highest existing code that starts with that prefix, adds one to its numeric tail and pads the
' result to the rule's AutoNumberLength. Passing a DbCommand runs the lookups on the caller's
' command, so they can share its connection or transaction.
Imports System.Data.Common

Public Class NewOrderCode

    ''' <summary>
    ''' Opens the frmOrderCode dialog modally and returns only after it closes.
    ''' </summary>
    Public Shared Sub Setting()
        Dim obj As New frmOrderCode()
        obj.ShowDialog()
    End Sub

    ''' <summary>
    ''' Works like the three-argument overload with no command. An exception is shown in a message
    ''' box, and the function then ends without a Return, so the caller gets Nothing.
    ''' </summary>
    Public Shared Function getNewOrderCode(ByVal cVouchType As String, ByVal dDate As Date) As String
        Try
            Return getNewOrderCode(cVouchType, dDate, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Shared Function getNewOrderCode(ByVal cVouchType As String, ByVal dDate As Date, ByVal cmd As DbCommand) As String
        ' Types A17 to A23 share CaiWuOrder and are told apart there by cVouchType. A25 and A26
        ' each query their own table with no type filter, and any other type falls to OrderMain.
        Select Case cVouchType
            Case Model.Constant.VouchType.A17_其它应收单, _
            Model.Constant.VouchType.A18_其它应付单, _
            Model.Constant.VouchType.A19_收款单, _
            Model.Constant.VouchType.A20_付款单, _
            Model.Constant.VouchType.A21_其它收款单, _
            Model.Constant.VouchType.A22_其它付款单, _
            Model.Constant.VouchType.A23_现金银行转帐单
                Return get_byCaiWu(cVouchType, dDate, cmd)
            Case Model.Constant.VouchType.A25_存货调整单
                Return get_byJustVouch(dDate, cmd)
            Case Model.Constant.VouchType.A26_凭证
                Return get_byAccVouch(dDate, cmd)
            Case Else
                Return get_byCommonOrder(cVouchType, dDate, cmd)
        End Select
    End Function

    Private Shared Function get_byCaiWu(ByVal cVouchType As String, _
        ByVal dDate As Date, _
        ByVal cmd As DbCommand) As String

        Dim NewOrderCode As String = ""
        Dim Prefixion As String = getPrefixion(cVouchType, dDate, cmd)
        Dim strSql As String = _
            "select max(cCode) from CaiWuOrder where cVouchType='" & Replace(cVouchType, "'", "''") & "'" & _
            " and cCode like '" & Replace(Prefixion, "'", "''") & "%'"
        Dim tempData As String = Common.ConvertData.tostr(Common.DataBase.execCmd(strSql, cmd), True)
        Dim num1 As Integer
        ' An empty result means no code with this prefix exists yet, so numbering starts at 1.
        If tempData = "" Then
            num1 = 1
        Else
            ' The text after the prefix is read as the current sequence. For example, with prefix
            ' "AB" and a max cCode of "AB0041", the tail "0041" gives num1 = 42, and with length 4
            ' the new code is "AB0042".
            num1 = Common.ConvertData.todbl(tempData.Substring(Prefixion.Length)) + 1
        End If
        Dim objOrderCodeInfo As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(cVouchType, cmd)

        ' PadLeft only pads and never truncates. With length 4, a sequence of 10000 keeps all five
        ' digits, so codes grow longer instead of wrapping.
        NewOrderCode = Prefixion & num1.ToString().PadLeft(objOrderCodeInfo.AutoNumberLength, "0")
        Return NewOrderCode
    End Function

    '独立编码流程,存货调整单
    Private Shared Function get_byJustVouch( _
        ByVal dDate As Date, _
        ByVal cmd As DbCommand _
        ) As String
        Dim NewOrderCode As String = ""
        Dim cVouchType As String = Model.Constant.VouchType.A25_存货调整单
        Dim strPrefixion As String = getPrefixion(cVouchType, dDate, cmd)

        ' Only the prefix filters rows here, unlike the CaiWuOrder and OrderMain queries, which
        ' also match cVouchType.
        Dim strCmd As String = "select max(cCode) from JustVouch" & _
            " where cCode like '" & Replace(strPrefixion, "'", "''") & "%'"

        Dim tempdata As String = Common.ConvertData.tostr(Common.DataBase.execCmd(strCmd, cmd), True)
        Dim num1 As Integer
        If tempdata = "" Then
            num1 = 1
        Else
            num1 = Common.ConvertData.todbl(tempdata.Substring(strPrefixion.Length)) + 1
        End If

        Dim objOrderCodeInfo As Variable.OrderCodeRule.OrderCodeInfo = _
            Variable.OrderCodeRule.getValue(cVouchType _
            , cmd _
            )

        NewOrderCode = strPrefixion & num1.ToString().PadLeft(objOrderCodeInfo.AutoNumberLength, "0")
        Return NewOrderCode
    End Function

    '日记帐做单
    Private Shared Function get_byAccVouch(ByVal dDate As Date, _
        ByVal cmd As DbCommand) As String
        Dim NewOrderCode As String = ""
        Dim cVouchType As String = Model.Constant.VouchType.A26_凭证
        Dim strPrefixion As String = getPrefixion(cVouchType, dDate, cmd)

        ' Same scheme as get_byJustVouch, applied to the AccVouch table, with the prefix as the
        ' only filter.
        Dim strCmd As String = "select max(cCode) from AccVouch" & _
            " where cCode like '" & Replace(strPrefixion, "'", "''") & "%'"

        Dim tempdata As String = Common.ConvertData.tostr(Common.DataBase.execCmd(strCmd, cmd), True)
        Dim num1 As Integer
        If tempdata = "" Then
            num1 = 1
        Else
            num1 = Common.ConvertData.todbl(tempdata.Substring(strPrefixion.Length)) + 1
        End If

        Dim objOrderCodeInfo As Variable.OrderCodeRule.OrderCodeInfo = _
            Variable.OrderCodeRule.getValue(cVouchType _
            , cmd _
            )

        NewOrderCode = strPrefixion & num1.ToString().PadLeft(objOrderCodeInfo.AutoNumberLength, "0")
        Return NewOrderCode
    End Function

    Private Shared Function get_byCommonOrder(ByVal cVouchType As String, _
       ByVal dDate As Date, _
       ByVal cmd As DbCommand) As String

        Dim NewOrderCode As String = ""
        Dim Prefixion As String = getPrefixion(cVouchType, dDate, cmd)
        ' OrderMain is queried for many voucher types, so the type filter keeps each type's
        ' sequence separate even when two types share a prefix.
        Dim strSql As String = _
            "select max(cCode) from OrderMain where cVouchType='" & Replace(cVouchType, "'", "''") & "'" & _
            " and cCode like '" & Replace(Prefixion, "'", "''") & "%'"
        Dim tempData As String = Common.ConvertData.tostr(Common.DataBase.execCmd(strSql, cmd), True)
        Dim num1 As Integer
        If tempData = "" Then
            num1 = 1
        Else
            num1 = Common.ConvertData.todbl(tempData.Substring(Prefixion.Length)) + 1
        End If
        Dim objOrderCodeInfo As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(cVouchType, cmd)

        NewOrderCode = Prefixion & num1.ToString().PadLeft(objOrderCodeInfo.AutoNumberLength, "0")
        Return NewOrderCode
    End Function
    ''' <summary>
    ''' Appends a date segment to the rule's fixed prefix. Month and day are padded to two digits,
    ''' and the YY forms keep the year's text from its third character on. A DatePart not listed
    ''' here, such as None, adds nothing, so the prefix is the rule text alone.
    ''' </summary>
    Private Shared Function getPrefixion(ByVal cVouchType As String, ByVal dDate As DateTime, ByVal cmd As DbCommand) As String
        Dim objOC As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(cVouchType, cmd)

        Dim myyear As String = dDate.Year
        Dim mymonth As String = dDate.Month.ToString.PadLeft(2, "0")
        Dim myday As String = dDate.Day.ToString.PadLeft(2, "0")
        Dim datePartValue As String = ""

        If objOC.DatePart = Variable.OrderCodeRule.DatePart.YY Then
            datePartValue = myyear.Substring(2)
        ElseIf objOC.DatePart = Variable.OrderCodeRule.DatePart.YYMM Then
            datePartValue = myyear.Substring(2) & mymonth
        ElseIf objOC.DatePart = Variable.OrderCodeRule.DatePart.YYMMDD Then
            datePartValue = myyear.Substring(2) & mymonth & myday
        ElseIf objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYY Then
            datePartValue = myyear
        ElseIf objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYYMM Then
            datePartValue = myyear & mymonth
        ElseIf objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYYMMDD Then
            datePartValue = myyear & mymonth & myday
        End If

        Dim Prefixion As String = objOC.Prefixion & datePartValue
        Return Prefixion

    End Function

End Class
