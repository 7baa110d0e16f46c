' Reads and writes the voucher header table AccVouch, which holds one row per cCode, using SQL
' text built here and run by Common.DataBase with an optional shared DbCommand. UpgradeNew creates
' the table for the current Provider if it is missing. Insert, Update and Delete each change one
' row, and Delete first checks the AccVouchs detail table, so lines must be removed before their
' header. Every full read goes through myQuery, which runs the statement from getQueryString and
' maps each row into an OrderInfo. The str field is scratch text that each method overwrites
' before use, so it carries nothing from one call to the next.
Option Explicit On

Imports Common.DataBase
Imports Common.ConvertData
Imports Model.Order

Namespace Order.AccVouch

''' <summary>
''' 凭证
''' </summary>
Public Class Order
    ''' <summary>
    ''' Holds the SQL text of the current call; it is reassigned before use in every method, and
    ''' getQueryString both returns it and leaves it here.
    ''' </summary>
    Private str As String

    ''' <summary>
    ''' Each call returns a fresh instance with its own str buffer.
    ''' </summary>
    Public Shared Function Create() As Order
        Return New Order
    End Function
    ''' <summary>
    ''' 清空表内数据
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes every header row but leaves AccVouchs untouched, so the detail lines keep codes
        ' that no longer have a header unless Orders.ClearData is also run.
        Me.str = "delete from AccVouch"
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 升级为最新结构
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Repeating this on an existing database does nothing, because the step checks ExistTable
        ' first.
        Upgrade20090428(cmd)
    End Sub
    ''' <summary>
    ''' 2009-04-28升级
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Try
            ' The table is only created when it is absent; an existing table is never altered, so
            ' new columns would need another step.
            If Not ExistTable("AccVouch", cmd) Then
                Select Case Provider
                    Case DataProvider.Access
                        str = "CREATE TABLE [AccVouch] ([cCode] text(20) ,[dDate] datetime ,[cPZTypeCode] text(20) ,[iDoc] int ,[cMaker] text(10) ,[cChecker] text(10) ,[dCheckDate] datetime ,[bChecked] bit,[iMoney] float,[iYear] int,[iMonth] int )"
                        execCmd(str, cmd)
                    Case DataProvider.SqlServer
                        ' cCode is NOT NULL here but not in the Access form, and iMoney is
                        ' numeric(18, 2), so SQL Server keeps amounts to two decimals while Access
                        ' stores float.
                        str = "CREATE TABLE [dbo].[AccVouch] ([cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
    "[dDate] [datetime] NULL ," & _
    "[cPZTypeCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[iDoc] [int] NULL ," & _
    "[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[cChecker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[dCheckDate] [datetime] NULL ," & _
    "[bChecked] [bit] NULL ," & _
    "[iMoney] [numeric](18, 2) NULL," & _
    "[iYear] [int] NULL ," & _
    "[iMonth] [int] NULL " & _
") ON [PRIMARY]"
                        execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' Errors are shown to the user and swallowed, so UpgradeNew returns normally even when
            ' the CREATE fails.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' 删除
    ''' </summary>
    ''' <param name="cCode">要删除的单据号</param>
    Public Sub Delete(ByVal cCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Counts detail lines with the same code; single quotes are doubled, so a code such as O'1
        ' becomes 'O''1' inside the literal.
        str = "select count(*) from AccVouchs where cCode='" & Replace(cCode, "'", "''") & "'"
        ' Any count other than zero blocks the delete, so callers must remove the lines through
        ' Orders first; a code with no header row still passes, and the delete then matches
        ' nothing.
        If todbl(execCmd(str, cmd)) <> 0 Then
            Throw New Exception("单据[" & cCode & "]已经有对应的表体,不能删除")
        Else
            Me.str = "delete from AccVouch where cCode='" & Replace(cCode, "'", "''") & "'"
            Common.DataBase.execCmd(str, cmd)
        End If
    End Sub

    ''' <summary>
    ''' 单据的新增
    ''' </summary>
    ''' <param name="mdl">要添加的实体</param>
    Public Sub Insert(ByVal mdl As Model.Order.AccVouch.OrderInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' cCode acts as the key: a second header with an existing code is refused with an
        ' exception before anything is written.
        str = "select count(*) from AccVouch where cCode='" & Replace(mdl.Nuke.A01_cCode, "'", "''") & "'"
        If todbl(execCmd(str, cmd)) <> 0 Then Throw New Exception("已经存在单据号[" & mdl.Nuke.A01_cCode & "]")

        Dim dDate As String = getDate(mdl.Nuke.A02_dDate)
        ' iYear and iMonth always come from A02_dDate, never from A11_iYear or A12_iMonth, so a
        ' date in month 4 stores iMonth 4 whatever the model holds.
        Dim iYear As String = mdl.Nuke.A02_dDate.Year
        Dim iMonth As String = mdl.Nuke.A02_dDate.Month
        Dim dCheckDate As String = getDate(mdl.Nuke.A08_dCheckDate)
        Dim bChecked As String = getBoolean(mdl.Nuke.A09_bChecked)

        ' A05_iDoc and A10_iMoney are concatenated directly, so their text comes from VB's own
        ' number-to-string conversion, while strings, dates and the flag go through getString,
        ' getDate and getBoolean.
        Me.str = "Insert into AccVouch(cCode,dDate,cPZTypeCode,iDoc,cMaker,cChecker,dCheckDate,bChecked,iMoney,iYear,iMonth)values(" & _
            getString(mdl.Nuke.A01_cCode) & "," & dDate & "," & getString(mdl.Nuke.A03_cPZTypeCode) & "," & mdl.Nuke.A05_iDoc & "," & _
            getString(mdl.Nuke.A06_cMaker) & "," & getString(mdl.Nuke.A07_cChecker) & "," & dCheckDate & "," & _
            bChecked & "," & mdl.Nuke.A10_iMoney & "," & iYear & "," & iMonth & ")"

        execCmd(str, cmd)

    End Sub

    ''' <summary>
    ''' 单据的更新
    ''' </summary>
    ''' <param name="mdl">要更新的实体</param>
    Public Sub Update(ByVal mdl As Model.Order.AccVouch.OrderInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)

        ' Uses the same derivation as Insert, so changing dDate also moves the row's iYear and
        ' iMonth.
        Dim dDate As String = getDate(mdl.Nuke.A02_dDate)
        Dim iYear As String = mdl.Nuke.A02_dDate.Year
        Dim iMonth As String = mdl.Nuke.A02_dDate.Month
        Dim dCheckDate As String = getDate(mdl.Nuke.A08_dCheckDate)
        Dim bChecked As String = getBoolean(mdl.Nuke.A09_bChecked)

        ' cCode appears only in the where clause and cannot be changed here; if no row has that
        ' code, the statement matches nothing.
        Me.str = "update AccVouch set " & _
            "dDate=" & dDate & "," & _
            "cPZTypeCode=" & getString(mdl.Nuke.A03_cPZTypeCode) & "," & _
            "iDoc=" & mdl.Nuke.A05_iDoc & "," & _
            "cMaker=" & getString(mdl.Nuke.A06_cMaker) & "," & _
            "cChecker=" & getString(mdl.Nuke.A07_cChecker) & "," & _
            "dCheckDate=" & dCheckDate & "," & _
            "bChecked=" & bChecked & "," & _
            "iMoney=" & mdl.Nuke.A10_iMoney & "," & _
            "iYear=" & iYear & "," & _
            "iMonth=" & iMonth & _
            " where cCode='" & Replace(mdl.Nuke.A01_cCode, "'", "''") & "'"
        execCmd(str, cmd)

    End Sub

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <returns></returns>
    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrderInfoCollection
        Dim Filter As String = ""
        ' An empty filter makes getQueryString leave out the where clause, which returns every
        ' header ordered by cCode.
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' 查询一个订单的数据
    ''' </summary>
    ''' <param name="cOrderCode">订单号</param>
    ''' <returns>订单实体</returns>
    Public Function Query(ByVal cOrderCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrderInfo
        Dim Filter As String = "cCode='" & Replace(cOrderCode, "'", "''") & "'"
        Dim mdls As Model.Order.AccVouch.OrderInfoCollection = myQuery(Filter, cmd)
        ' Only the first of the ordered rows is returned; Nothing signals an unknown code, and
        ' callers must test for it.
        If mdls.Count <> 0 Then
            Return mdls(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 查询单据列表
    ''' </summary>
    ''' <returns>单据列表集合</returns>
    Public Function QueryOrderList(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.OrderListCollection
        ' Reads codes only, without the joins that getQueryString adds.
        Me.str = "select cCode from AccVouch order by cCode"

        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim mdls As New Model.Order.OrderListCollection

        Dim dr As DataRow
        For Each dr In dt.Rows
            Dim mdl As New Model.Order.OrderList
            mdl.cCode = Common.ConvertData.tostr(dr("cCode"), True)
            ' Every entry gets the same VouchType constant; only cCode comes from the row.
            mdl.cVouchType = Model.Constant.VouchType.A26_凭证
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' 初始设置
    ''' </summary>
    ''' <param name="Filter">查询条件</param>
    ''' <returns>sql串</returns>
    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        Dim qryStr As String

        Dim sYear As String
        ' Year and month are cast to text in each dialect's own syntax, so both providers return
        ' string columns named iYear and iMonth.
        Select Case Provider
            Case DataProvider.Access
                sYear = "cstr(iYear) as iYear,cstr(iMonth) as iMonth"
            Case DataProvider.SqlServer
                sYear = "convert(varchar(50),iYear) as iYear,convert(varchar(50),iMonth) as iMonth"
        End Select

        str = "select cCode,dDate,cPZTypeCode,iDoc,cMaker,cChecker,dCheckDate,bChecked,iMoney," & sYear & " from AccVouch"
        If Filter <> "" Then str = str & " where " & Filter
        ' The header select is wrapped as derived table a so the join below can refer to its
        ' columns; Filter is applied inside it, so Filter may only name AccVouch columns.
        str = "(" & str & ")a"
        qryStr = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A05_凭证类别 & "')b"
        ' The left join keeps headers whose cPZTypeCode has no BaseRecord row; their cPZTypeName
        ' comes back null, and myQuery passes it through tostr.
        str = "(select a.*,b.cName as cPZTypeName from " & str & " left join " & qryStr & " on a.cPZTypeCode=b.cCode)a"
        ' TOP 100 PERCENT lets the order by stand inside a derived table on SQL Server, which
        ' getQueryString_byCN relies on when it wraps this text.
        str = "select top 100 percent * from " & str & " order by cCode"
        Return str
    End Function

    ''' <summary>
    ''' 中文查询
    ''' </summary>
    ''' <returns>sql串</returns>
    Public Function getQueryString_byCN() As String
        Dim Filter As String = ""
        str = getQueryString(Filter)
        str = "(" & str & ")a"
        ' PM supplies the display names used as column aliases, so the result's headers follow
        ' OrderInfo.PropertyName rather than the field names.
        Dim mdl As Model.Order.AccVouch.OrderInfo.PropertyName = Model.Order.AccVouch.OrderInfo.PM
        ' Lists every column of getQueryString by alias; a column added there only shows up here
        ' if an alias is also added.
        str = "select cCode as " & mdl.A01_cCode & ",dDate as " & mdl.A02_dDate & ",cPZTypeCode as " & mdl.A03_cPZTypeCode & _
        ",cPZTypeName as " & mdl.A04_cPZTypeName & ",iDoc as " & mdl.A05_iDoc & ",cMaker as " & mdl.A06_cMaker & "" & _
        ",cChecker as " & mdl.A07_cChecker & ",dCheckDate as " & mdl.A08_dCheckDate & ",bChecked as " & mdl.A09_bChecked & _
        ",iMoney as " & mdl.A10_iMoney & ",iYear as " & mdl.A11_iYear & ",iMonth as " & mdl.A12_iMonth & " from " & str

        Return str
    End Function

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <param name="Filter">查询条件</param>
    ''' <returns>返回单据列表</returns>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrderInfoCollection
        Dim qryStr As String = getQueryString(Filter)

        Dim dt As DataTable = Common.DataBase.GetDt(qryStr, cmd)
        Dim mdls As New Model.Order.AccVouch.OrderInfoCollection

        Dim dr As DataRow
        For Each dr In dt.Rows
            Dim mdl As New Model.Order.AccVouch.OrderInfo
            mdl.A01_cCode = Common.ConvertData.tostr(dr("cCode"), True)
            ' A null or empty dDate leaves A02_dDate as Nothing, the default for the property;
            ' otherwise the raw column value is assigned.
            mdl.A02_dDate = IIf(Common.ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            mdl.A03_cPZTypeCode = Common.ConvertData.tostr(dr("cPZTypeCode"), True)
            mdl.A04_cPZTypeName = Common.ConvertData.tostr(dr("cPZTypeName"), True)
            ' Goes through todbl and then CInt, and CInt rounds halves to even, so 2.5 becomes 2
            ' and 3.5 becomes 4.
            mdl.A05_iDoc = CInt(Common.ConvertData.todbl(dr("iDoc")))
            mdl.A06_cMaker = Common.ConvertData.tostr(dr("cMaker"), True)
            mdl.A07_cChecker = Common.ConvertData.tostr(dr("cChecker"), True)
            mdl.A08_dCheckDate = IIf(Common.ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            ' Compared case-insensitively with "true", so any other text, including an empty cell,
            ' maps to False.
            mdl.A09_bChecked = IIf(Common.ConvertData.tostr(dr("bChecked"), True).ToLower = "true".ToLower, True, False)
            mdl.A10_iMoney = Common.ConvertData.todbl(dr("iMoney"))
            ' iYear and iMonth arrive as text from getQueryString and are turned back into numbers
            ' here.
            mdl.A11_iYear = CInt(Common.ConvertData.todbl(dr("iYear")))
            mdl.A12_iMonth = CInt(Common.ConvertData.todbl(dr("iMonth")))
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

End Class
End Namespace
