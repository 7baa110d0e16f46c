' Reads and writes AccVouchs, the detail lines of a voucher; each line is identified by an
' auto-numbered Id and linked to its AccVouch header through cCode. UpgradeNew creates the table
' for the current Provider if it is absent, and Insert, Update and Delete each work on one line.
' Reads go through myQuery, which runs the statement from getQueryString and fills one OrdersInfo
' per line with both the line columns and its joined header columns, so header data repeats on
' every line. The str field is rewritten by each method before use.
Option Explicit On

Imports Common.DataBase
Imports Common.ConvertData
Imports Model.Order

Namespace Order.AccVouch


''' <summary>
''' 凭证
''' </summary>
Public Class Orders
    ''' <summary>
    ''' Scratch SQL text: getQueryString both returns it and leaves it here, and myQuery then
    ''' reassigns the same field.
    ''' </summary>
    Private str As String

    Public Shared Function Create() As Orders
        Return New Orders
    End Function
    ''' <summary>
    ''' 清空表内数据
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes all lines while the headers in AccVouch stay; with no lines left, those headers
        ' pass the check in Order.Delete.
        Me.str = "delete from AccVouchs"
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 升级为最新结构
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub
    ''' <summary>
    ''' 2009-04-28升级
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Try
            ' The table is only created when it is absent; an existing table is never altered.
            If Not ExistTable("AccVouchs", cmd) Then
                Select Case Provider
                    Case DataProvider.Access
                        ' Id is an autoincrement column, so Insert never supplies it; iJF and iDF
                        ' are float here but numeric(18, 2) on SQL Server.
                        str = "CREATE TABLE [AccVouchs] ([Id] autoincrement," & _
    "[cCode] text(20) ," & _
    "[cMemo] text(100) ," & _
    "[cKeMuCode] text(20) ," & _
    "[iJF] float," & _
    "[iDF] float  )"
                        execCmd(str, cmd)

                    Case DataProvider.SqlServer
                        ' IDENTITY (1, 1) starts Id at 1 and adds 1 per row, so the order by Id in
                        ' getQueryString follows insertion order.
                        str = "CREATE TABLE [dbo].[AccVouchs] ([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
    "[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[cKeMuCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
    "[iJF] [numeric](18, 2) NULL ," & _
    "[iDF] [numeric](18, 2) NULL ) ON [PRIMARY]"
                        execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' Errors are shown and swallowed, so the caller is not told that the table is still
            ' missing.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' 删除
    ''' </summary>
    ''' <param name="Id">要删除的实体</param>
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes only the line with this Id; the header and the other lines are untouched, and an
        ' Id with no row matches nothing.
        Me.str = "delete from AccVouchs where Id=" & Id
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 单据的新增
    ''' </summary>
    ''' <param name="mdl">要添加的实体</param>
    Public Sub Insert(ByVal mdl As Model.Order.AccVouch.OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' No check is made that a header with this cCode exists; such a line still reads back,
        ' with empty header fields from the left join.
        Me.str = "Insert into AccVouchs(cCode,cMemo,cKeMuCode,iJF,iDF)values(" & _
            getString(mdl.Nuke.A01_cCode) & "," & getString(mdl.Nuke.B02_cMemo) & "," & getString(mdl.Nuke.B03_cKeMuCode) & "," & _
            mdl.Nuke.B05_iJF & "," & mdl.Nuke.B06_iDF & ")"

        execCmd(str, cmd)

    End Sub

    ''' <summary>
    ''' 单据的更新
    ''' </summary>
    ''' <param name="mdl">要更新的实体</param>
    Public Sub Update(ByVal mdl As Model.Order.AccVouch.OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)

        ' Unlike Order.Update, this also writes cCode, so changing A01_cCode moves the line to
        ' another voucher; B01_Id selects the row.
        Me.str = "update AccVouchs set " & _
            "cCode=" & getString(mdl.Nuke.A01_cCode) & "," & _
            "cMemo=" & getString(mdl.Nuke.B02_cMemo) & "," & _
            "cKeMuCode=" & getString(mdl.Nuke.B03_cKeMuCode) & "," & _
            "iJF=" & mdl.Nuke.B05_iJF & "," & _
            "iDF=" & mdl.Nuke.B06_iDF & _
            " where Id=" & mdl.Nuke.B01_Id & ""
        execCmd(str, cmd)

    End Sub

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <returns></returns>
    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrdersInfoCollection
        Dim Filter As String = ""
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' 查询一个订单的数据
    ''' </summary>
    ''' <param name="cOrderCode">订单号</param>
    ''' <returns>订单实体</returns>
    Public Function Query(ByVal cOrderCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrdersInfoCollection
        ' Returns all lines of one voucher, or an empty collection when there are none.
        Dim Filter As String = "cCode='" & Replace(cOrderCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    Public Function Query_byKeMuCode(ByVal cKeMuCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrdersInfoCollection
        ' Selects lines by account code across all vouchers, ordered by Id.
        Dim Filter As String = "cKeMuCode='" & Replace(cKeMuCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' Builds the nested query outward: lines as a, then header columns joined by cCode, then the
    ''' type-name and account-name lookups. Filter goes into the innermost select, so it may only
    ''' name AccVouchs columns.
    ''' </summary>
    Public Function getQueryString(Optional ByVal Filter As String = "") As String
        str = "select Id,cCode,cMemo,cKeMuCode,iJF,iDF from AccVouchs"
        If Filter <> "" Then str = str & " where " & Filter
        str = "(" & str & ")a"
        Dim sYear As String
        ' iYear and iMonth are not AccVouchs columns; left unqualified in the join below, they
        ' resolve to header b and are cast to text in each dialect.
        Select Case Provider
            Case DataProvider.Access
                sYear = "cstr(iYear) as iYear,cstr(iMonth) as iMonth"
            Case DataProvider.SqlServer
                sYear = "convert(varchar(50),iYear) as iYear,convert(varchar(50),iMonth) as iMonth"
        End Select

        ' The left join keeps lines whose cCode has no header; every header column then comes back
        ' null.
        str = "(select a.*,b.dDate,b.cPZTypeCode,b.iDoc,b.cMaker,b.cChecker,b.dCheckDate,b.bChecked,b.iMoney," & sYear & " from " & str & " left join AccVouch b on a.cCode=b.cCode)a"

        Dim qryStr As String

        qryStr = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A05_凭证类别 & "')b"
        str = "(select a.*,b.cName as cPZTypeName from " & str & " left join " & qryStr & " on a.cPZTypeCode=b.cCode)a"

        ' Account names come from GradeBase rows of the account type constant; a code with no
        ' match gives a null cKeMuName.
        qryStr = "(select * from GradeBase Where cGradeBaseType='" & Model.Constant.GradeBaseType.A05_科目档案 & "')b"
        str = "(select a.*,b.cName as cKeMuName from " & str & " left join " & qryStr & " on a.cKeMuCode=b.cCode)a"

        ' TOP 100 PERCENT allows the order by inside the derived table that getQueryString_byCN
        ' wraps around this text.
        str = "select top 100 percent * from " & str & " order by Id"
        Return str
    End Function

    ''' <summary>
    ''' Wraps any query that has the column set of getQueryString and aliases every column with the
    ''' names from OrdersInfo.PM.
    ''' </summary>
    Private Function getQueryString_byCN(ByVal cSQL As String) As String
        cSQL = "(" & cSQL & ")a"

        Dim mdl As Model.Order.AccVouch.OrdersInfo.PropertyName = Model.Order.AccVouch.OrdersInfo.PM

        str = "select cCode as " & mdl.A01_cCode & ",dDate as " & mdl.A02_dDate & ",cPZTypeCode as " & mdl.A03_cPZTypeCode & _
        ",cPZTypeName as " & mdl.A04_cPZTypeName & ",iDoc as " & mdl.A05_iDoc & ",cMaker as " & mdl.A06_cMaker & "" & _
        ",cChecker as " & mdl.A07_cChecker & ",dCheckDate as " & mdl.A08_dCheckDate & ",bChecked as " & mdl.A09_bChecked & _
        ",iMoney as " & mdl.A10_iMoney & ",iYear as " & mdl.A11_iYear & ",iMonth as " & mdl.A12_iMonth & _
        ",Id as " & mdl.B01_Id & ",cMemo as " & mdl.B02_cMemo & _
        ",cKeMuCode as " & mdl.B03_cKeMuCode & ",cKeMuName as " & mdl.B04_cKeMuName & _
        ",iJF as " & mdl.B05_iJF & ",iDF as " & mdl.B06_iDF & _
        " from " & cSQL

        Return str
    End Function

    Public Function getQueryString_byCN() As String
        Dim Filter As String = ""
        ' The unfiltered query is built first and passed in, so the displayed rows are all lines
        ' of all vouchers.
        str = getQueryString(Filter)
        Return getQueryString_byCN(str)
    End Function

    ''' <summary>
    ''' 查询
    ''' </summary>
    ''' <param name="Filter">查询条件</param>
    ''' <returns>返回单据列表</returns>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.AccVouch.OrdersInfoCollection
        str = getQueryString(Filter)

        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim mdls As New Model.Order.AccVouch.OrdersInfoCollection

        Dim dr As DataRow
        For Each dr In dt.Rows
            Dim mdl As New Model.Order.AccVouch.OrdersInfo
            mdl.A01_cCode = Common.ConvertData.tostr(dr("cCode"), True)
            ' Header fields are filled as in Order.myQuery; a line without a header gets empty
            ' strings, zeros, False and Nothing for dates.
            mdl.A02_dDate = IIf(Common.ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            mdl.A03_cPZTypeCode = Common.ConvertData.tostr(dr("cPZTypeCode"), True)
            mdl.A04_cPZTypeName = Common.ConvertData.tostr(dr("cPZTypeName"), True)
            mdl.A05_iDoc = CInt(Common.ConvertData.todbl(dr("iDoc")))
            mdl.A06_cMaker = Common.ConvertData.tostr(dr("cMaker"), True)
            mdl.A07_cChecker = Common.ConvertData.tostr(dr("cChecker"), True)
            mdl.A08_dCheckDate = IIf(Common.ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            mdl.A09_bChecked = IIf(Common.ConvertData.tostr(dr("bChecked"), True).ToLower = "true".ToLower, True, False)
            mdl.A10_iMoney = Common.ConvertData.todbl(dr("iMoney"))
            mdl.A11_iYear = CInt(Common.ConvertData.todbl(dr("iYear")))
            mdl.A12_iMonth = CInt(Common.ConvertData.todbl(dr("iMonth")))

            mdl.B01_Id = CInt(Common.ConvertData.todbl(dr("Id")))
            mdl.B02_cMemo = Common.ConvertData.tostr(dr("cMemo"), True)
            mdl.B03_cKeMuCode = Common.ConvertData.tostr(dr("cKeMuCode"), True)
            mdl.B04_cKeMuName = Common.ConvertData.tostr(dr("cKeMuName"), True)
            ' iJF and iDF are read as doubles; under SQL Server's numeric(18, 2) they carry at
            ' most two decimals.
            mdl.B05_iJF = Common.ConvertData.todbl(dr("iJF"))
            mdl.B06_iDF = Common.ConvertData.todbl(dr("iDF"))
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

End Class
End Namespace
