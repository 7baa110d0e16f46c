' Reads and writes JustVouch header rows by building SQL text and sending it through
' Common.DataBase, for either an Access or a SQL Server provider. Every public method takes an
' optional DbCommand and passes it down, so a caller can run several calls on one shared command.
' Writes turn each model value into SQL literals. Reads go through getQueryString, which joins
' department and person names onto the rows, and then through myQuery, which turns each row into
' an OrderInfo. The table must exist before the other calls run, and UpgradeNew creates it when it
' is absent.
Namespace Order.JustVouch
Public Class Order
    ''' <summary>
    ''' Scratch buffer for SQL text. Each method overwrites it before use, so its value means
    ''' nothing between calls.
    ''' </summary>
    Dim str As String

    Public Shared Function Create() As Order
        Return New Order()
    End Function

    ''' <summary>
    ''' Removes every header row without looking at JustVouchs detail rows, unlike Delete.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        str = "delete from JustVouch"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' Runs the schema steps in turn. The only step creates the table when it is missing, so
    ''' repeated calls leave an existing table as it is.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Try
            If Common.DataBase.ExistTable("JustVouch", cmd) = False Then
                ' A provider other than Access or SqlServer matches no case and nothing is
                ' created.
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [JustVouch] ([cCode] text(20) ,[dDate] datetime ,[cDepCode] text(20) ,[cPsnCode] text(20) ,[cMemo] text(100) ,[cMaker] text(10) ,[cChecker] text(10) ,[dCheckDate] datetime ,[cAccounter] text(10) ,[dAccountDate] datetime ,[TemplateId] int,[cDef1_M] text(20) ,[cDef2_M] text(20) ,[cDef3_M] text(50) ,[cDef4_M] text(50) ,[cDef5_M] text(100) ,[iMoney] float ,[bChecked] bit ,[bAccounted] bit ,[iYear] int,[iMonth] int )  "
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        ' On SQL Server cCode is NOT NULL and iMoney holds two decimals. The
                        ' Access form leaves every column nullable and stores iMoney as float.
                        str = "CREATE TABLE [dbo].[JustVouch] ([cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[dDate] [datetime] NULL ,[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[cChecker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[dCheckDate] [datetime] NULL ,[cAccounter] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[dAccountDate] [datetime] NULL ,[TemplateId] [int] NULL ,[cDef1_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef2_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef3_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef4_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef5_M] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[iMoney] [numeric](18, 2) NULL ,[bChecked] [bit] NULL ,[bAccounted] [bit] NULL ,[iYear] [int] NULL ,[iMonth] [int] NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' The error is shown to the user and not rethrown, so the caller continues as though
            ' the step succeeded.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Public Sub Delete(ByVal cCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Quotes are doubled so that a code containing an apostrophe stays inside the SQL literal.
        str = "select count(*) from JustVouchs where cCode='" & Replace(cCode, "'", "''") & "'"
        ' Comparing the Double with Nothing compares it with 0. A count of 3 detail rows throws
        ' before the header is touched, and a count of 0 lets the delete run.
        If Common.ConvertData.todbl(Common.DataBase.execCmd(str, cmd)) <> Nothing Then Throw New Exception("单据[" & cCode & "]已经有对应的表体,不能删除")
        str = "delete from JustVouch where cCode='" & Replace(cCode, "'", "''") & "'"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Insert(ByVal mdl As Model.Order.JustVouch.OrderInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' A duplicate cCode is refused before anything is written, since the header table itself
        ' has no key that would stop a second row.
        str = "select count(*) from JustVouch where cCode='" & Replace(mdl.Nuke.A01_cCode, "'", "''") & "'"
        If Common.ConvertData.todbl(Common.DataBase.execCmd(str, cmd)) <> Nothing Then Throw New Exception("已经存在单据号[" & mdl.Nuke.A01_cCode & "]")
        ' getDate gives the SQL form of the date, which is inserted into the statement without
        ' further quoting.
        Dim [cDate] As String = Common.DataBase.getDate(mdl.Nuke.A02_dDate)
        ' An empty department or person code becomes the bare word Null rather than an empty
        ' string. iYear and iMonth are always derived from dDate, not taken from the model's own
        ' A22 and A23 values. For example, a dDate in month 3 stores iMonth 3.
        Dim iYear As String = mdl.Nuke.A02_dDate.Year, iMonth As String = mdl.Nuke.A02_dDate.Month, cDepCode As String = IIf(mdl.Nuke.A03_cDepCode = "", "Null", "'" & Replace(mdl.Nuke.A03_cDepCode, "'", "''") & "'"), cPsnCode As String = IIf(mdl.Nuke.A05_cPsnCode = "", "Null", "'" & Replace(mdl.Nuke.A05_cPsnCode, "'", "''") & "'"), dCheckDate As String = Common.DataBase.getDate(mdl.Nuke.A10_dCheckDate), dAccountDate As String = Common.DataBase.getDate(mdl.Nuke.A12_dAccountDate), bChecked As String = Common.DataBase.getBoolean(mdl.Nuke.A19_bChecked), bAccounted As String = Common.DataBase.getBoolean(mdl.Nuke.A20_bAccounted)
        ' The column list and the value list must stay in the same order. TemplateId and iMoney
        ' are joined in as raw numbers, so their text form must be valid SQL numeric syntax.
        str = "Insert into JustVouch(cCode,dDate,cDepCode,cPsnCode,cMemo,cMaker,cChecker,dCheckDate,cAccounter,dAccountDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,iMoney,bChecked,bAccounted,iYear,iMonth)values(" & Common.DataBase.getString(mdl.Nuke.A01_cCode) & "," & [cDate] & "," & cDepCode & "," & cPsnCode & "," & Common.DataBase.getString(mdl.Nuke.A07_cMemo) & "," & Common.DataBase.getString(mdl.Nuke.A08_cMaker) & "," & Common.DataBase.getString(mdl.Nuke.A09_cChecker) & "," & dCheckDate & "," & Common.DataBase.getString(mdl.Nuke.A11_cAccounter) & "," & dAccountDate & "," & mdl.Nuke.A13_TemplateId & "," & Common.DataBase.getString(mdl.Nuke.A14_cDef1_M) & "," & Common.DataBase.getString(mdl.Nuke.A15_cDef2_M) & "," & Common.DataBase.getString(mdl.Nuke.A16_cDef3_M) & "," & Common.DataBase.getString(mdl.Nuke.A17_cDef4_M) & "," & Common.DataBase.getString(mdl.Nuke.A18_cDef5_M) & "," & mdl.Nuke.A21_iMoney & "," & bChecked & "," & bAccounted & "," & iYear & "," & iMonth & ")"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Update(ByVal mdl As Model.Order.JustVouch.OrderInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Dim [cDate] As String = Common.DataBase.getDate(mdl.Nuke.A02_dDate)
        Dim iYear As String = mdl.Nuke.A02_dDate.Year, iMonth As String = mdl.Nuke.A02_dDate.Month, cDepCode As String = IIf(mdl.Nuke.A03_cDepCode = "", "Null", "'" & Replace(mdl.Nuke.A03_cDepCode, "'", "''") & "'"), cPsnCode As String = IIf(mdl.Nuke.A05_cPsnCode = "", "Null", "'" & Replace(mdl.Nuke.A05_cPsnCode, "'", "''") & "'"), dCheckDate As String = Common.DataBase.getDate(mdl.Nuke.A10_dCheckDate), dAccountDate As String = Common.DataBase.getDate(mdl.Nuke.A12_dAccountDate), bChecked As String = Common.DataBase.getBoolean(mdl.Nuke.A19_bChecked), bAccounted As String = Common.DataBase.getBoolean(mdl.Nuke.A20_bAccounted)
        ' cCode is only the key here and is never changed. Every other column is rewritten from
        ' the model, and iYear and iMonth are derived from dDate again. If no row has the code,
        ' the statement matches nothing.
        str = "update JustVouch set dDate=" & [cDate] & ",cDepCode=" & cDepCode & ",cPsnCode=" & cPsnCode & ",cMemo=" & Common.DataBase.getString(mdl.Nuke.A07_cMemo) & ",cMaker=" & Common.DataBase.getString(mdl.Nuke.A08_cMaker) & ",cChecker=" & Common.DataBase.getString(mdl.Nuke.A09_cChecker) & ",dCheckDate=" & dCheckDate & ",cAccounter=" & Common.DataBase.getString(mdl.Nuke.A11_cAccounter) & ",dAccountDate=" & dAccountDate & ",TemplateId=" & mdl.Nuke.A13_TemplateId & ",cDef1_M=" & Common.DataBase.getString(mdl.Nuke.A14_cDef1_M) & ",cDef2_M=" & Common.DataBase.getString(mdl.Nuke.A15_cDef2_M) & ",cDef3_M=" & Common.DataBase.getString(mdl.Nuke.A16_cDef3_M) & ",cDef4_M=" & Common.DataBase.getString(mdl.Nuke.A17_cDef4_M) & ",cDef5_M=" & Common.DataBase.getString(mdl.Nuke.A18_cDef5_M) & ",iMoney=" & mdl.Nuke.A21_iMoney & ",bChecked=" & bChecked & ",bAccounted=" & bAccounted & ",iYear=" & iYear & ",iMonth=" & iMonth & " where cCode='" & Replace(mdl.Nuke.A01_cCode, "'", "''") & "'"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrderInfoCollection
        Dim Filter As String = ""
        ' An empty filter adds no where clause, so every header comes back, sorted by cCode.
        Return myQuery(Filter, cmd)
    End Function

    Public Function Query(ByVal cOrderCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrderInfo
        Dim Filter As String = "cCode='" & Replace(cOrderCode, "'", "''") & "'"
        With myQuery(Filter, cmd)
            ' Count compared with Nothing means Count compared with 0. With at least one match the
            ' first row is returned, otherwise Nothing.
            If .Count <> Nothing Then
                Return .Item(0)
            Else
                Return Nothing
            End If
        End With
    End Function

    Public Function QueryOrderList(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.OrderListCollection
        ' Only the codes are read. Each code is tagged with the fixed voucher type A25_存货调整单 so
        ' that it can be mixed into a wider order list.
        str = "select cCode from JustVouch order by cCode"
        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim c As New Model.Order.OrderListCollection
        For Each dr As DataRow In dt.Rows
            Dim m As New Model.Order.OrderList
            m.cCode = Common.ConvertData.tostr(dr("cCode"), True)
            m.cVouchType = Model.Constant.VouchType.A25_存货调整单
            c.Add(m)
        Next
        Return c
    End Function

    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        Dim u As String, cYearMonth As String
        ' iYear and iMonth are converted to text in the provider's own syntax, because Access uses
        ' cstr and SQL Server uses convert.
        Select Case Common.DataBase.Provider
            Case Common.DataBase.DataProvider.Access
                cYearMonth = "cstr(iYear) as iYear,cstr(iMonth) as iMonth"
            Case Common.DataBase.DataProvider.SqlServer
                cYearMonth = "convert(varchar(50),iYear) as iYear,convert(varchar(50),iMonth) as iMonth"
        End Select
        str = "select cCode,dDate,cDepCode,cPsnCode,cMemo,cMaker,cChecker,dCheckDate,cAccounter,dAccountDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,iMoney,bChecked,bAccounted," & cYearMonth & " from JustVouch"
        ' The filter is raw SQL that refers to JustVouch columns, so callers must escape any
        ' values they place in it.
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        ' The select is wrapped as derived table a so that each join below can add a column on top
        ' of the previous result.
        str = "(" & str & ")a"
        ' GradeBase holds several kinds of records, and only the department type is joined. A left
        ' join keeps headers whose department code has no match, leaving cDepName null.
        u = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
        str = "(select a.*,b.cName as cDepName from " & str & " left join " & u & " on a.cDepCode=b.cCode)a"
        ' The person join is also a left join, so a missing or null cPsnCode gives a null cPsnName
        ' and the row is still kept.
        str = "(select a.*,b.cPsnName from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"
        ' Top 100 percent lets the order by sit in a statement that callers may wrap again as a
        ' subquery.
        str = "select top 100 percent * from " & str & " order by cCode"
        Return str
    End Function

    Public Function getQueryString_byCN() As String
        Dim Filter As String = ""
        ' Builds the full unfiltered query, then wraps it as a derived table so that its columns
        ' can be renamed.
        str = getQueryString(Filter)
        str = "(" & str & ")a"

        ' Standard columns are aliased with the names held in OrderInfo.PM.
        With Model.Order.JustVouch.OrderInfo.PM
            Dim d As New DAL.Other.Define.Setting
            ' The five cDef columns are aliased with user-defined names read from the definition
            ' settings. Each name lands in the SQL unquoted, so it must already be a valid alias.
            Dim cDef1_M As String = d.getDefineByName(Model.Constant.DefineId.M01, Nothing),
             cDef2_M As String = d.getDefineByName(Model.Constant.DefineId.M02, Nothing),
             cDef3_M As String = d.getDefineByName(Model.Constant.DefineId.M03, Nothing),
             cDef4_M As String = d.getDefineByName(Model.Constant.DefineId.M04, Nothing),
             cDef5_M As String = d.getDefineByName(Model.Constant.DefineId.M05, Nothing)
            str = "select cCode as " & .A01_cCode & ",dDate as " & .A02_dDate & ",cDepCode as " & .A03_cDepCode & ",cDepName as " & .A04_cDepName & ",cPsnCode as " & .A05_cPsnCode & ",cPsnName as " & .A06_cPsnName & ",cMemo as " & .A07_cMemo & ",cMaker as " & .A08_cMaker & ",cChecker as " & .A09_cChecker & ",dCheckDate as " & .A10_dCheckDate & ",cAccounter as " & .A11_cAccounter & ",dAccountDate as " & .A12_dAccountDate & ",TemplateId as " & .A13_TemplateId & ",cDef1_M as " & cDef1_M & ",cDef2_M as " & cDef2_M & ",cDef3_M as " & cDef3_M & ",cDef4_M as " & cDef4_M & ",cDef5_M as " & cDef5_M & ",bChecked as " & .A19_bChecked & ",bAccounted as " & .A20_bAccounted & ",iMoney as " & .A21_iMoney & ",iYear as " & .A22_iYear & ",iMonth as " & .A23_iMonth & " from " & str
        End With
        Return str
    End Function

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrderInfoCollection
        ' Every read path ends here, so the joined column names cDepName and cPsnName must match
        ' getQueryString.
        Dim s As String = getQueryString(Filter)
        Dim dt As DataTable = Common.DataBase.GetDt(s, cmd)
        Dim c As New Model.Order.JustVouch.OrderInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim m As New Model.Order.JustVouch.OrderInfo
            m.A01_cCode = Common.ConvertData.tostr(dr("cCode"), True)
            ' A null or empty date column leaves the model date as Nothing rather than raising a
            ' conversion error.
            m.A02_dDate = IIf(Common.ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            m.A03_cDepCode = Common.ConvertData.tostr(dr("cDepCode"), True)
            m.A04_cDepName = Common.ConvertData.tostr(dr("cDepName"), True)
            m.A05_cPsnCode = Common.ConvertData.tostr(dr("cPsnCode"), True)
            m.A06_cPsnName = Common.ConvertData.tostr(dr("cPsnName"), True)
            m.A07_cMemo = Common.ConvertData.tostr(dr("cMemo"), True)
            m.A08_cMaker = Common.ConvertData.tostr(dr("cMaker"), True)
            m.A09_cChecker = Common.ConvertData.tostr(dr("cChecker"), True)
            m.A10_dCheckDate = IIf(Common.ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            m.A11_cAccounter = Common.ConvertData.tostr(dr("cAccounter"), True)
            m.A12_dAccountDate = IIf(Common.ConvertData.tostr(dr("dAccountDate"), True) = "", Nothing, dr("dAccountDate"))
            ' todbl turns a null TemplateId into a number, which is then assigned to the model
            ' field.
            m.A13_TemplateId = Common.ConvertData.todbl(dr("TemplateId"))
            m.A14_cDef1_M = Common.ConvertData.tostr(dr("cDef1_M"), True)
            m.A15_cDef2_M = Common.ConvertData.tostr(dr("cDef2_M"), True)
            m.A16_cDef3_M = Common.ConvertData.tostr(dr("cDef3_M"), True)
            m.A17_cDef4_M = Common.ConvertData.tostr(dr("cDef4_M"), True)
            m.A18_cDef5_M = Common.ConvertData.tostr(dr("cDef5_M"), True)
            ' The boolean is matched as text without regard to case. Only a value whose text reads
            ' true gives True, while null and anything else give False.
            m.A19_bChecked = IIf(Common.ConvertData.tostr(dr("bChecked"), True).ToLower = "true".ToLower, True, False)
            m.A20_bAccounted = IIf(Common.ConvertData.tostr(dr("bAccounted"), True).ToLower = "true".ToLower, True, False)
            m.A21_iMoney = Common.ConvertData.todbl(dr("iMoney"))
            ' iYear and iMonth come back as text from the query and are turned back into numbers
            ' here.
            m.A22_iYear = Common.ConvertData.todbl(dr("iYear"))
            m.A23_iMonth = Common.ConvertData.todbl(dr("iMonth"))
            c.Add(m)
        Next
        Return c
    End Function
End Class
End Namespace
