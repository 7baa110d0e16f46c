' Computes cash and bank account figures directly from the database: an account's opening balance
' from GradeBase, its debits from receipts and incoming transfers in CaiWuOrder, and its credits
' from payments and outgoing transfers. Balance combines them as opening plus debits minus
' credits. The JF and DF overloads turn their date arguments into a where fragment for the
' string-taking versions. Every query embeds the account code through SqlText, and on an exception
' the numeric functions show the message and return 0.
Imports Common

Friend Class Functions

    ''' <summary>
    ''' Doubles each single quote so the code stays inside the quoted SQL literal it is concatenated
    ''' into, e.g. O'K becomes O''K.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' True only when the account-file entry's bEnd reads back as true text and no CaiWuOrder row
    ''' uses the code in either account column; anything else, including an exception, leaves False.
    ''' </summary>
    Public Shared Function CanChangeBalance(ByVal cKeMuCode As String) As Boolean
        Try
            CanChangeBalance = True

            Dim cmdText As String = "select bEnd from GradeBase where cGradeBaseType='" + Model.Constant.GradeBaseType.A05_科目档案 + "' and cCode='" + SqlText(cKeMuCode) + "'"
            If ConvertData.tostr(DataBase.execCmd(cmdText), True).ToLower <> "true".ToLower Then
                CanChangeBalance = False
                Exit Try
            End If

            'CaiWuOrder表
            cmdText = "select count(*) from CaiWuOrder where cKeMuCode='" + SqlText(cKeMuCode) + "' or cKeMuCode2='" + SqlText(cKeMuCode) + "'"
            If ConvertData.todbl(DataBase.execCmd(cmdText)) <> 0 Then
                CanChangeBalance = False
                Exit Try
            End If

        Catch ex As Exception
            CanChangeBalance = False
            myMsg(ex.Message)
        End Try
    End Function

    '取一个科目的期初余额
    Public Shared Function BeginBalance(ByVal cKeMuCode As String) As Double
        Try
            'GradeBase表 记录科目期初余额
            Dim cmdText As String = "select iKeMuBalance from GradeBase where cGradeBaseType='" + Model.Constant.GradeBaseType.A05_科目档案 + "' and cCode='" + SqlText(cKeMuCode) + "'"
            BeginBalance = ConvertData.todbl(DataBase.execCmd(cmdText))
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Nothing becomes DateTime's default value, which the two-argument overload treats as no date
    ''' filter, so every voucher is totalled.
    ''' </summary>
    Public Shared Function Balance(ByVal cKeMuCode As String) As Double
        Return Balance(cKeMuCode, Nothing)
    End Function
    '取某个科目到dEndDate的余额
    Public Shared Function Balance(ByVal cKeMuCode As String, ByVal dEndDate As DateTime) As Double
        Try
            '加上期初余额
            Dim iBalance As Double = 0
            iBalance += BeginBalance(cKeMuCode)

            Dim wheredate As String = ""
            ' Strictly before the end date, so Balance(code, dDate1) is the balance at the start
            ' of dDate1, which frmSum uses as the period opening.
            If dEndDate <> Nothing Then wheredate += "dDate<" + DataBase.getDate(dEndDate)

            '加上借方
            iBalance += JF(cKeMuCode, wheredate)

            '减去贷方
            iBalance -= DF(cKeMuCode, wheredate)

            Balance = iBalance
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function

    Public Shared Function JF(ByVal cKeMuCode As String, ByVal dEndDate As DateTime) As Double
        Dim whereDate As String = "dDate<" + DataBase.getDate(dEndDate)
        Return JF(cKeMuCode, whereDate)
    End Function

    ''' <summary>
    ''' Both bounds are inclusive, unlike the single-date overload, which excludes its date.
    ''' </summary>
    Public Shared Function JF(ByVal cKeMuCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime) As Double
        Dim whereDate As String = "dDate>=" + DataBase.getDate(dDate1) + " and dDate<=" + DataBase.getDate(dDate2)
        Return JF(cKeMuCode, whereDate)
    End Function

    ''' <summary>
    ''' Debits are receipts and other receipts booked on cKeMuCode, plus transfers whose cKeMuCode2
    ''' is this account; a transfer of 100 with cKeMuCode X and cKeMuCode2 Y adds 100 to Y's debits
    ''' here and to X's credits in DF.
    ''' </summary>
    Private Shared Function JF(ByVal cKeMuCode As String, ByVal WhereDate As String) As Double
        Try
            Dim Where1 As String = "cKeMuCode='" + SqlText(cKeMuCode) + "'"
            Dim Where2 As String = "cKeMuCode2='" + SqlText(cKeMuCode) + "'"

            ' An empty fragment means no date limit, which Balance passes when called without a
            ' date.
            If WhereDate <> "" Then
                Where1 += " and " + WhereDate
                Where2 += " and " + WhereDate
            End If

            '其它的都一样，只有A23_现金银行转帐单不一样
            Dim cmdText As String = "select sum(iMoney) from CaiWuOrder where " + Where1 + " and cVouchType in('" + Model.Constant.VouchType.A19_收款单 + "','" + Model.Constant.VouchType.A21_其它收款单 + "')"

            Dim iJF As Double = 0
            iJF += ConvertData.todbl(DataBase.execCmd(cmdText))

            cmdText = "select sum(iMoney) from CaiWuOrder where " + Where2 + " and cVouchType='" + Model.Constant.VouchType.A23_现金银行转帐单 + "'"
            iJF += ConvertData.todbl(DataBase.execCmd(cmdText))

            Return iJF
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function

    Public Shared Function DF(ByVal cKeMuCode As String, ByVal dEndDate As DateTime) As Double
        Dim whereDate As String = "dDate<" + DataBase.getDate(dEndDate)
        Return DF(cKeMuCode, whereDate)
    End Function

    Public Shared Function DF(ByVal cKeMuCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime) As Double
        Dim whereDate As String = "dDate>=" + DataBase.getDate(dDate1) + " and dDate<=" + DataBase.getDate(dDate2)
        Return DF(cKeMuCode, whereDate)
    End Function

    ''' <summary>
    ''' Credits are payments, other payments and transfers booked on cKeMuCode, the paying side of a
    ''' transfer.
    ''' </summary>
    Public Shared Function DF(ByVal cKeMuCode As String, ByVal WhereDate As String) As Double
        Try
            Dim Where1 As String = "cKeMuCode='" + SqlText(cKeMuCode) + "'"
            If WhereDate <> "" Then Where1 += " and " + WhereDate

            Dim cmdText As String = "select sum(iMoney) from CaiWuOrder where " + Where1 + " and cVouchType in('" + Model.Constant.VouchType.A20_付款单 + "','" + Model.Constant.VouchType.A22_其它付款单 + "','" + Model.Constant.VouchType.A23_现金银行转帐单 + "')"

            Return ConvertData.todbl(DataBase.execCmd(cmdText))
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Zero amounts become DBNull so the grid shows an empty cell; other values are rewritten
    ''' through ConvertData.FormatNumber with 2 and the pattern 0.00.
    ''' </summary>
    Public Shared Sub FormatDataTableItem(ByVal dr As DataRow, ByVal ColumnName As String)
        Try
            If ConvertData.todbl(dr(ColumnName)) = 0 Then
                dr(ColumnName) = DBNull.Value
            Else
                dr(ColumnName) = ConvertData.FormatNumber(ConvertData.todbl(dr(ColumnName)), 2, "0.00")
            End If
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub
End Class
