' Data access for the GradeBase table, whose rows are coded records of several kinds told apart by
' cGradeBaseType, plus balance sums for rows of the kind A05_科目档案. Every method builds SQL as
' text, passes string values through SqlText, and hands the statement to the DataBase helpers
' together with an optional DbCommand that is forwarded unchanged on each call. UpgradeNew first
' creates the table and then adds later columns, and Delete asks isUsed before it removes
' anything. Balance adds or subtracts the JF and DF voucher sums to or from BeginBalance, with the
' direction set by bKeMuBalanceWay.
Imports Model.Base.GradeBase
Imports Common
Namespace Base.GradeBase
    Public Class GradeBase
        ''' <summary>
        ''' Scratch buffer for the statement being built; every method that uses it assigns it
        ''' before reading it, so it carries nothing from one call to the next.
        ''' </summary>
        Dim str As String
        ''' <summary>
        ''' Factory that returns a new instance; no other setup takes place.
        ''' </summary>
        Public Shared Function Create() As GradeBase
            Dim dal As New GradeBase()

            Return dal
        End Function

        ''' <summary>
        ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. O'Neil
        ''' becomes O''Neil; Nothing is passed back unchanged.
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            If value Is Nothing Then Return Nothing
            Return value.Replace("'", "''")
        End Function

        Public Sub ClearData(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' Removes every row whose type is not one of the four listed codes, so rows of those
            ' four types survive a clear.
            str = "delete from GradeBase where cGradeBaseType not in ('05','06','08','09')"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Entry point for schema upgrades, and the steps are chained so that the table is created
        ''' before any column is added to it.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            Upgrade20090503(cmd)
        End Sub

        Private Sub Upgrade20090503(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' The create-table step must run first, because ExistField and ALTER TABLE need the
            ' table to exist.
            Upgrade20090428(cmd)
            Try
                ' Each column is added only when ExistField reports it missing, so running the
                ' upgrade again on an upgraded database does nothing.
                If Not DataBase.ExistField("GradeBase", "iKeMuBalance2", cmd) Then
                    ' Only Access and SqlServer are handled; for any other provider the Select
                    ' matches nothing and no column is added.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "alter table GradeBase add iKeMuBalance2 float"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "alter table GradeBase add iKeMuBalance2 [numeric](18, 2)"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
                If Not DataBase.ExistField("GradeBase", "bKeMuBalanceWay", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "alter table GradeBase add bKeMuBalanceWay bit"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "alter table GradeBase add bKeMuBalanceWay bit"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
                If Not DataBase.ExistField("GradeBase", "bCashBank", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "alter table GradeBase add bCashBank bit"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "alter table GradeBase add bCashBank bit"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                ' Any failure is shown as a message and swallowed, so the caller continues as if
                ' the upgrade had succeeded.
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            Try
                ' The CREATE statements hold only the original seven columns; iKeMuBalance2,
                ' bKeMuBalanceWay and bCashBank come from the column-adding step that runs after
                ' this one.
                If Not DataBase.ExistTable("GradeBase", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [GradeBase] ([Id] autoincrement,[cGradeBaseType] text(20) ,[cCode] text(20) ,[cName] text(20) ,[iGrade] int ,[bEnd] bit ,[iKeMuBalance] float ) "
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[GradeBase] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cGradeBaseType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iGrade] [int] NULL ,[bEnd] [bit] NULL ,[iKeMuBalance] [numeric](18, 2) NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        Public Sub Delete(ByVal cGradeBaseType As String, ByVal cCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' isUsed gives a reason text when the record is referenced elsewhere. When it finds
            ' nothing it falls off its end and yields Nothing, and because VB treats Nothing as
            ' equal to "", the delete then goes ahead.
            Dim ss As String = Me.isUsed(cCode, cGradeBaseType, cmd)
            If ss <> "" Then
                Throw New Exception(ss)
            End If

            ' Matches on type plus code, so a code that also exists under another type is left
            ' alone.
            str = "Delete from GradeBase where cGradeBaseType='" & SqlText(cGradeBaseType) & "' and cCode='" & SqlText(cCode) & "'"
            DataBase.execCmd(str, cmd)
        End Sub

        Public Sub Insert(ByVal mdl As Model.Base.GradeBase.Info, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            '检查重复
            str = "select count(*) from GradeBase where cGradeBaseType='" & SqlText(mdl.Nuke.A02_cGradeBaseType) & "' and cCode='" & SqlText(mdl.Nuke.A03_cCode) & "'"
            ' A non-zero count for the same type and code raises an exception before any row is
            ' written, so two calls with the same pair leave a single row.
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("已经存在档案[" & mdl.Nuke.A03_cCode & "]")
            End If

            ' getBoolean turns each flag into whatever literal the current provider expects in SQL
            ' text.
            Dim mybEnd As String = DataBase.getBoolean(mdl.Nuke.A06_bEnd)
            Dim mybKeMuBalanceWay As String = DataBase.getBoolean(mdl.Nuke.A09_bKeMuBalanceWay)
            Dim mybCashBank As String = DataBase.getBoolean(mdl.Nuke.A10_bCashBank)
            ' cName goes through getString, while the numeric fields are concatenated directly
            ' with no quotes.
            str = "insert into GradeBase(cGradeBaseType,cCode,cName,iGrade,bEnd,iKeMuBalance,iKeMuBalance2,bKeMuBalanceWay,bCashBank)values('" & SqlText(mdl.Nuke.A02_cGradeBaseType) & "','" & SqlText(mdl.Nuke.A03_cCode) & "'," & DataBase.getString(mdl.Nuke.A04_cName) & "," & mdl.Nuke.A05_iGrade & "," & mybEnd & "," & mdl.Nuke.A07_iKeMuBalance & "," & mdl.Nuke.A08_iKeMuBalance2 & "," & mybKeMuBalanceWay & "," & mybCashBank & ")"
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Rows are matched by Id alone. Type and code are rewritten from the model along with the
        ''' other fields, and no duplicate check runs here.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.GradeBase.Info, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            Dim mybEnd As String = DataBase.getBoolean(mdl.Nuke.A06_bEnd)
            Dim mybKeMuBalanceWay As String = DataBase.getBoolean(mdl.Nuke.A09_bKeMuBalanceWay)
            Dim mybCashBank As String = DataBase.getBoolean(mdl.Nuke.A10_bCashBank)
            str = "update GradeBase set cGradeBaseType='" & SqlText(mdl.Nuke.A02_cGradeBaseType) & "',cCode='" & SqlText(mdl.Nuke.A03_cCode) & "',cName=" & DataBase.getString(mdl.Nuke.A04_cName) & ",iGrade=" & mdl.Nuke.A05_iGrade & ",bEnd=" & mybEnd & ",iKeMuBalance=" & mdl.Nuke.A07_iKeMuBalance & ",iKeMuBalance2=" & mdl.Nuke.A08_iKeMuBalance2 & ",bKeMuBalanceWay=" & mybKeMuBalanceWay & ",bCashBank=" & mybCashBank & " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        Public Function getQueryString_byCN(ByVal cGradeBaseType As String) As String
            ' Inner derived table, aliased a, that restricts rows to one type; the next line wraps
            ' it in an outer select.
            str = "(select Id,cGradeBaseType,cCode,cName,iGrade,bEnd,iKeMuBalance,iKeMuBalance2,bKeMuBalanceWay,bCashBank from GradeBase where cGradeBaseType='" & SqlText(cGradeBaseType) & "')a"
            Dim pn As Model.Base.GradeBase.Info.PropertyName = Model.Base.GradeBase.Info.PM
            ' Renames each column to the name given by Info.PM, so callers receive the SQL text
            ' with model property names as headers; this method only builds the text and does not
            ' run it.
            str = "select Id as " & pn.A01_Id & ",cGradeBaseType as " & pn.A02_cGradeBaseType & ",cCode as " & pn.A03_cCode & ",cName as " & pn.A04_cName & ",iGrade as " & pn.A05_iGrade & ",bEnd as " & pn.A06_bEnd & ",iKeMuBalance as " & pn.A07_iKeMuBalance & ",iKeMuBalance2 as " & pn.A08_iKeMuBalance2 & ",bKeMuBalanceWay as " & pn.A09_bKeMuBalanceWay & ",bCashBank as " & pn.A10_bCashBank & " from " & str
            Return str
        End Function
        ''' <summary>
        ''' All rows of one type, ordered by cCode.
        ''' </summary>
        Public Function Query(ByVal cGradeBaseType As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.GradeBase.InfoCollection
            Return Me.myQuery(cGradeBaseType, , cmd)
        End Function
        ''' <summary>
        ''' Looks up a single record by type and code and returns the first match, or Nothing when
        ''' there is none.
        ''' </summary>
        Public Function Query(ByVal cGradeBaseType As String, ByVal cCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.GradeBase.Info
            Dim strWhere As String = "cCode='" & SqlText(cCode) & "'"
            Dim mc As Model.Base.GradeBase.InfoCollection = Me.myQuery(cGradeBaseType, strWhere, cmd)
            If mc.Count <> 0 Then
                Dim mdl As Model.Base.GradeBase.Info = mc(0)
                Return mdl
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Shared reader for both Query overloads. Filter is appended raw after "and", so a caller
        ''' must escape any literals it contains, as the single-record overload does with SqlText.
        ''' </summary>
        Private Function myQuery(ByVal cGradeBaseType As String, Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.GradeBase.InfoCollection
            str = "select Id,cGradeBaseType,cCode,cName,iGrade,bEnd,iKeMuBalance,iKeMuBalance2,bKeMuBalanceWay,bCashBank from GradeBase where cGradeBaseType='" & SqlText(cGradeBaseType) & "'"
            If Filter <> "" Then
                str &= " and " & Filter
            End If

            ' Ordering by cCode makes the collection come out sorted by code, and the
            ' single-record Query takes element 0 of it.
            str &= " order by cCode"

            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim c As New Model.Base.GradeBase.InfoCollection
            ' Each row becomes one Info, and an empty result gives an empty collection rather than
            ' Nothing.
            For Each dr As DataRow In dt.Rows
                Dim mdl As New Model.Base.GradeBase.Info

                mdl.A01_Id = ConvertData.todbl(dr.Item("Id")) 'Id
                mdl.A02_cGradeBaseType = ConvertData.tostr(dr.Item("cGradeBaseType"), True)
                mdl.A03_cCode = ConvertData.tostr(dr.Item("cCode"), True)
                mdl.A04_cName = ConvertData.tostr(dr.Item("cName"), True)
                mdl.A05_iGrade = ConvertData.todbl(dr.Item("iGrade"))
                ' A flag is True only when its text matches "true" without regard to case; any
                ' other text gives False.
                mdl.A06_bEnd = IIf(ConvertData.tostr(dr.Item("bEnd"), True).ToLower = "true".ToLower, True, False)
                mdl.A07_iKeMuBalance = ConvertData.todbl(dr.Item("iKeMuBalance"))
                mdl.A08_iKeMuBalance2 = ConvertData.todbl(dr.Item("iKeMuBalance2"))
                mdl.A09_bKeMuBalanceWay = IIf(ConvertData.tostr(dr.Item("bKeMuBalanceWay"), True).ToLower = "true".ToLower, True, False)
                mdl.A10_bCashBank = IIf(ConvertData.tostr(dr.Item("bCashBank"), True).ToLower = "true".ToLower, True, False)

                c.Add(mdl)
            Next
            Return c
        End Function

        '返回 "" 可以删除，不为"" 不可删除,就返回的string为原因。
        Public Function isUsed(ByVal cCode As String, ByVal cGradeType As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As String
            ' The select is on the record type; each branch counts rows in the tables that refer
            ' to this code and returns a reason on the first hit. When no count hits, or the type
            ' has no branch, the function returns Nothing.
            Select Case cGradeType
                Case Model.Constant.GradeBaseType.A01_部门档案
                    str = "select count(*) from Person where cDepCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Return "部门[" & cCode & "]已经被职员档案引用"
                    End If

                    ' The same message is reused for both document tables checked below.
                    Dim ss As String = "部门[" & cCode & "]已经被单据引用"

                    str = "select count(*) from OrderMain where cDepCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return ss

                    str = "select count(*) from CaiWuOrder where cDepCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return ss

                    str = "select count(*) from WA_WageStepTime where cDepCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "部门[" & cCode & "]已经被计件工资或计时工资引用 "

                    str = "select count(*) from WA_WageTableData where cDepCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "部门[" & cCode & "]已经被工资表引用 "

                Case Model.Constant.GradeBaseType.A02_客户分类
                    ' CustomerVendor holds both kinds of party: bType False rows are counted here
                    ' as customers, and bType True rows in the next branch as suppliers.
                    str = "select count(*) from CustomerVendor where bType=" & DataBase.getBoolean(False) & " and cDWCCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "客户分类[" & cCode & "]已经被客户档案引用 "

                    str = "select count(*) from CustomerVendorPrice where cCusCCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "客户分类[" & cCode & "]已经被客户分类价格引用 "

                Case Model.Constant.GradeBaseType.A03_供应商分类
                    str = "select count(*) from CustomerVendor where bType=" & DataBase.getBoolean(True) & " and cDWCCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "供应商分类[" & cCode & "]已经被供应商档案引用 "

                Case Model.Constant.GradeBaseType.A04_地区分类
                    str = "select count(*) from CustomerVendor where cAreaCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "地区分类[" & cCode & "]已经被客户或供应商引用 "

                Case Model.Constant.GradeBaseType.A05_科目档案
                    ' An account code can appear in either of the two account columns of
                    ' CaiWuOrder, so both are checked.
                    str = "select count(*) from CaiWuOrder where cKeMuCode='" & SqlText(cCode) & "' or cKeMuCode2='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "科目档案[" & cCode & "]已经被单据引用 "

                    str = "select count(*) from AccVouchs where cKeMuCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "科目档案[" & cCode & "]已经被凭证引用 "

                Case Model.Constant.GradeBaseType.A06_结算方式
                    str = "select count(*) from CaiWuOrder where cSSCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "结算方式[" & cCode & "]已经被单据引用 "

                Case Model.Constant.GradeBaseType.A07_存货分类
                    str = "select count(*) from Inventory where cInvCCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "存货分类[" & cCode & "]已经被存货档案引用"

                Case Model.Constant.GradeBaseType.A08_入库类别
                    str = "select count(*) from OrderMain where cIRdCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "入库类别[" & cCode & "]已经被单据引用 "
                Case Model.Constant.GradeBaseType.A09_出库类别
                    str = "select count(*) from OrderMain where cORdCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Return "出库类别[" & cCode & "]已经被单据引用"

            End Select

        End Function

        '科目是否可改核算
        Public Function CanChangeBalance(ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Boolean
            Try
                ' The starting value is True, and it stays True only if both checks below pass.
                CanChangeBalance = True
                Dim strend As String = "select bEnd from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A05_科目档案 & "' and cCode='" & SqlText(cKeMuCode) & "'"
                ' The code must belong to a row whose bEnd reads as true; a missing row or a false
                ' flag gives False.
                If ConvertData.tostr(DataBase.execCmd(strend, cmd), True).ToLower <> "true".ToLower Then Return False
                strend = "select count(*) from AccVouchs where cKeMuCode='" & SqlText(cKeMuCode) & "'"
                ' Any voucher line that already uses the code blocks the change.
                If ConvertData.todbl(DataBase.execCmd(strend, cmd)) <> 0 Then Return False
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                ' A failed query counts as "cannot change".
                Return False
            End Try
        End Function
        '期初余额
        Public Function BeginBalance(ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Try
                ' The opening balance is read from iKeMuBalance2, not from iKeMuBalance. If an
                ' exception is caught here, the Double result stays at its default of 0.
                Dim strBalance As String = "select iKeMuBalance2 from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A05_科目档案 & "' and cCode='" & SqlText(cKeMuCode) & "'"
                Return ConvertData.todbl(DataBase.execCmd(strBalance, cmd))
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        '余额
        Public Function Balance(ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            ' Passing Nothing for a Date gives Date.MinValue, and the overload below reads that
            ' value as "no end date", so all vouchers are summed.
            Return Balance(cKeMuCode, Nothing, cmd)
        End Function
        '余额
        Public Function Balance(ByVal cKeMuCode As String, ByVal dEndDate As Date, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Try
                Dim rtn As Double
                ' The result starts from the opening balance; if the catch below runs, the
                ' function returns 0.
                Dim ss As Double = BeginBalance(cKeMuCode, cmd)
                rtn = ss
                Dim WhereDate As String
                ' Comparing with Nothing tests for Date.MinValue. When the test fails, WhereDate
                ' stays Nothing, which JF and DF treat as "" and so add no date filter.
                If dEndDate <> Nothing Then
                    WhereDate = WhereDate & "dDate<" & DataBase.getDate(dEndDate)
                End If
                Dim strBalance As String = "select bKeMuBalanceWay from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A05_科目档案 & "' and cCode='" & SqlText(cKeMuCode) & "'"
                ' bKeMuBalanceWay picks the sign. Example with an opening balance of 100, JF of 50
                ' and DF of 20: the True path gives 100 + 50 − 20 = 130, and the False path gives
                ' 100 − 50 + 20 = 70.
                Dim bKeMuBalanceWay As Boolean = IIf(ConvertData.tostr(DataBase.execCmd(strBalance, cmd), True).ToLower = "true".ToLower, True, False)
                If bKeMuBalanceWay Then
                    rtn = rtn + JF(cKeMuCode, WhereDate, cmd)
                    rtn = rtn - DF(cKeMuCode, WhereDate, cmd)
                Else
                    rtn = rtn - JF(cKeMuCode, WhereDate, cmd)
                    rtn = rtn + DF(cKeMuCode, WhereDate, cmd)
                End If

                Return rtn
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' Sums vouchers dated strictly before dEndDate.
        ''' </summary>
        Public Function JF(ByVal cKeMuCode As String, ByVal dEndDate As Date, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & DataBase.getDate(dEndDate)
            Return JF(cKeMuCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Sums vouchers dated from dDate1 through dDate2, with both ends included.
        ''' </summary>
        Public Function JF(ByVal cKeMuCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & DataBase.getDate(dDate1) & " and dDate<=" & DataBase.getDate(dDate2)
            Return JF(cKeMuCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Core iJF summation shared by both public overloads and by Balance; WhereDate is an SQL
        ''' fragment written in terms of dDate.
        ''' </summary>
        Private Shared Function JF(ByVal cKeMuCode As String, ByVal WhereDate As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Try
                Dim strWhere As String = "cKeMuCode='" & SqlText(cKeMuCode) & "'"
                If WhereDate <> "" Then
                    strWhere &= " and " & WhereDate
                End If

                Dim strJF As String
                ' The left join attaches each voucher header's dDate to its lines. A line with no
                ' matching header has a null dDate, so it is left out whenever a date filter
                ' applies.
                Dim strmc As String = "(select a.cKeMuCode,a.iJF,a.iDF,b.dDate from AccVouchs a left join AccVouch b on a.cCode=b.cCode)a"
                strJF = "select sum(iJF) from " & strmc & " where " & strWhere

                Dim rtn As Double
                ' rtn starts at the Double default of 0, so this returns the converted sum; if an
                ' exception is caught, the function returns 0.
                rtn = rtn + ConvertData.todbl(DataBase.execCmd(strJF, cmd))
                Return rtn
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' Credit-side counterpart of the JF overload above, with the same rule of dates strictly
        ''' before dEndDate.
        ''' </summary>
        Public Function DF(ByVal cKeMuCode As String, ByVal dEndDate As Date, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & DataBase.getDate(dEndDate)
            Return DF(cKeMuCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Sums iDF over the closed range from dDate1 to dDate2.
        ''' </summary>
        Public Function DF(ByVal cKeMuCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & DataBase.getDate(dDate1) & " and dDate<=" & DataBase.getDate(dDate2)
            Return DF(cKeMuCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Mirrors the private JF but sums iDF, using the same derived table and the same filter
        ''' rules, so the two sides always cover the same set of voucher lines.
        ''' </summary>
        Private Shared Function DF(ByVal cKeMuCode As String, ByVal WhereDate As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Double
            Try
                Dim strWhere As String = "cKeMuCode='" & SqlText(cKeMuCode) & "'"
                If WhereDate <> "" Then
                    strWhere &= " and " & WhereDate
                End If

                Dim strDF As String
                Dim strmc As String = "(select a.cKeMuCode,a.iJF,a.iDF,b.dDate from AccVouchs a left join AccVouch b on a.cCode=b.cCode)a"
                strDF = "select sum(iDF) from " & strmc & " where " & strWhere

                Dim rtn As Double
                ' If an exception is caught, the Double result stays at its default of 0.
                rtn = ConvertData.todbl(DataBase.execCmd(strDF, cmd))
                Return rtn
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

    End Class
End Namespace
