Imports System.Data.Common
Imports Common.DataBase
Imports Common.ConvertData
Imports Common.Debug

Namespace Base.CustomerVendor
    Public Class CustomerVendor
        ''' <summary>
        ''' Scratch SQL text shared by every method. Each method assigns it before running a
        ''' statement, so it holds only the last SQL built.
        ''' </summary>
        Private str As String
        ''' <summary>
        ''' Factory that returns a new instance on each call; no instance is cached or shared.
        ''' </summary>
        Public Shared Function Create() As DAL.Base.CustomerVendor.CustomerVendor
            Return New DAL.Base.CustomerVendor.CustomerVendor()
        End Function
        ''' <summary>
        ''' Doubles every single quote so a value placed between the quotes of a SQL literal stays
        ''' inside that literal. For example, A'B becomes A''B. Every code and filter value that
        ''' this class wraps in quotes itself goes through here.
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            Return Replace(value, "'", "''")
        End Function
        ''' <summary>
        ''' Deletes every row of CustomerVendor, customers and vendors alike, with no filter. As in
        ''' every method of the class, the optional cmd goes to the data helper unchanged.
        ''' </summary>
        Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            str = "delete from CustomerVendor"
            execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Public entry point for schema upgrades. It runs the widening step, and that step first
        ''' runs the table-creation step, so a fresh database gets the table before any column is
        ''' altered.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Upgrade20090713(cmd)
        End Sub
        ''' <summary>
        ''' The creation step runs first and catches its own errors, so the column changes below are
        ''' attempted even if creation failed. Both name columns go from the created width of 20 to
        ''' 50, using each provider's type syntax. Errors here are shown through myMsg with the
        ''' caption "提示" instead of being thrown, so callers of UpgradeNew never see them.
        ''' </summary>
        Private Sub Upgrade20090713(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Upgrade20090428(cmd)
            Try
                ' A provider other than the two listed matches no Case, and no statement is run.
                Select Case Provider
                    Case DataProvider.Access
                        str = "alter table CustomerVendor alter column cDWName text(50)"
                        execCmd(str, cmd)
                        str = "alter table CustomerVendor alter column cDWAbbName text(50)"
                        execCmd(str, cmd)
                    Case DataProvider.SqlServer
                        str = "alter table CustomerVendor alter column cDWName nvarchar(50)"
                        execCmd(str, cmd)
                        str = "alter table CustomerVendor alter column cDWAbbName nvarchar(50)"
                        execCmd(str, cmd)
                End Select
            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try
        End Sub
        ''' <summary>
        ''' Creates the table only when ExistTable reports it missing, so repeated upgrades leave an
        ''' existing table and its data alone. Both branches define the same columns in the same
        ''' order. Access uses autoincrement, text and float. SQL Server uses IDENTITY, nvarchar
        ''' with the Chinese_PRC_CI_AS collation, and numeric(18,2) for the two money columns.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Try
                If ExistTable("CustomerVendor", cmd) = False Then
                    Select Case Provider
                        Case DataProvider.Access
                            ' The trailing .ToString applies only to the final literal and leaves
                            ' the assembled text unchanged.
                            str = "CREATE TABLE [CustomerVendor] (" _
                                & "[Id] autoincrement," _
                                & "[bType] bit ," _
                                & "[cDWCode] text(20) ," _
                                & "[cDWName] text(20) ," _
                                & "[cDWAbbName] text(20)," _
                                & "[cDWCCode] text(20) ," _
                                & "[cAreaCode] text(20) ," _
                                & "[cTouchPerson] text(10) ," _
                                & "[cPhone] text(20) ," _
                                & "[cPostNum] text(20) ," _
                                & "[cAddress] text(50) ," _
                                & "[cEMail] text(20) ," _
                                & "[dStartDate] datetime," _
                                & "[dEndDate] datetime," _
                                & "[iCreline] float," _
                                & "[iBalance] float ," _
                                & "[cDef1_DW] text(20)," _
                                & "[cDef2_DW] text(20) ," _
                                & "[cDef3_DW] text(20) ," _
                                & "[cPsnCode] text(20) " _
                                & ") ".ToString
                            execCmd(str, cmd)
                        Case DataProvider.SqlServer
                            ' Id is an IDENTITY column. That is why Insert never supplies it and
                            ' Update can address rows by it.
                            str = "CREATE TABLE [dbo].[CustomerVendor] (" _
                                & "[Id] [int] IDENTITY (1, 1) NOT NULL ," _
                                & "[bType] [bit] NULL ," _
                                & "[cDWCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cDWName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cDWAbbName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cDWCCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cAreaCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cTouchPerson] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cPhone] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cPostNum] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cAddress] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cEMail] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[dStartDate] [datetime] NULL ," _
                                & "[dEndDate] [datetime] NULL ," _
                                & "[iCreline] [numeric](18, 2) NULL ," _
                                & "[iBalance] [numeric](18, 2) NULL ," _
                                & "[cDef1_DW] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cDef2_DW] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cDef3_DW] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," _
                                & "[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL " _
                                & ") ON [PRIMARY]".ToString
                            execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try
        End Sub
        ''' <summary>
        ''' Refuses to delete a code that other tables still reference. bType False means a
        ''' customer, checked against the cCusCode columns. True means a vendor, checked against the
        ''' cVenCode columns. Three checks run in order: price records, then OrderMain, then
        ''' CaiWuOrder. The first nonzero count throws, so nothing is deleted. Only when all three
        ''' counts are zero is the master row removed.
        ''' </summary>
        Public Sub Delete(ByVal bType As Boolean, ByVal cDWCode As String, Optional ByVal cmd As DbCommand = Nothing)
            Dim msg As String
            If bType = False Then
                str = "select count(*) from CustomerVendorPrice where cCusCode='" & SqlText(cDWCode) & "'"
                ' The count comes back through execCmd and is converted by todbl. Any nonzero
                ' value means the customer code is in use in the price table.
                If todbl(execCmd(str, cmd)) <> 0 Then
                    Throw New Exception("客户[" & cDWCode & "]已经被客户价格引用,不能删除")
                Else
                    ' OrderMain and CaiWuOrder both report this same message, so the caller cannot
                    ' tell which document table blocked the delete.
                    msg = "客户[" & cDWCode & "]已经被单据引用,不能删除"
                    str = "select count(*) from OrderMain where cCusCode='" & SqlText(cDWCode) & "'"
                    If todbl(execCmd(str, cmd)) <> 0 Then
                        Throw New Exception(msg)
                    Else
                        str = "select count(*) from CaiWuOrder where cCusCode='" & SqlText(cDWCode) & "'"
                        If todbl(execCmd(str, cmd)) <> 0 Then
                            Throw New Exception(msg)
                        End If
                    End If
                End If
            Else
                ' Mirrors the customer branch, but searches the vendor column of each table.
                str = "select count(*) from CustomerVendorPrice where cVenCode='" & SqlText(cDWCode) & "'"
                If todbl(execCmd(str, cmd)) <> 0 Then
                    Throw New Exception("供应商[" & cDWCode & "]已经被客户价格引用,不能删除")
                Else
                    msg = "供应商[" & cDWCode & "]已经被单据引用,不能删除"
                    str = "select count(*) from OrderMain where cVenCode='" & SqlText(cDWCode) & "'"
                    If todbl(execCmd(str, cmd)) <> 0 Then
                        Throw New Exception(msg)
                    Else
                        str = "select count(*) from CaiWuOrder where cVenCode='" & SqlText(cDWCode) & "'"
                        If todbl(execCmd(str, cmd)) <> 0 Then
                            Throw New Exception(msg)
                        End If
                    End If
                End If
            End If

            ' The delete matches both bType and code. A customer and a vendor can share a code as
            ' separate rows, and only the row of the given side is removed.
            str = "Delete from CustomerVendor where bType=" & getBoolean(bType) & " and cDWCode='" & SqlText(cDWCode) & "'"
            execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Rejects a duplicate pair of bType and code before inserting. A code may therefore exist
        ''' once as a customer and once as a vendor. The values must follow the column list exactly.
        ''' The joined names (class, area, person and department) are not stored; Query rebuilds
        ''' them from lookups.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.Base.CustomerVendor.Info, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim bType As String = getBoolean(mdl.Nuke.A02_bType)
            str = "select count(*) from CustomerVendor where bType=" & bType & " and cDWCode='" & SqlText(mdl.Nuke.A03_cDWCode) & "'"
            ' This is the same count query that Exist runs. A nonzero result throws, with a
            ' customer or vendor message chosen by bType.
            If todbl(execCmd(str, cmd)) <> 0 Then
                If mdl.Nuke.A02_bType = False Then
                    Throw New Exception("已经存在客户[" & mdl.Nuke.A03_cDWCode & "]")
                Else
                    Throw New Exception("已经存在供应商[" & mdl.Nuke.A03_cDWCode & "]")
                End If
            End If
            ' Dates are turned into SQL text by getDate before they are concatenated. Query maps
            ' an empty stored date back to Nothing.
            Dim dStartDate As String = getDate(mdl.Nuke.A15_dStartDate)
            Dim dEndDate As String = getDate(mdl.Nuke.A16_dEndDate)
            str = "insert Into CustomerVendor(" _
                & "bType,cDWCode,cDWName,cDWAbbName,cDWCCode,cAreaCode,cTouchPerson,cPhone,cPostNum,cAddress,cEMail,dStartDate," _
                & "dEndDate,iCreline,iBalance,cDef1_DW,cDef2_DW,cDef3_DW,cPsnCode" _
                & ")values(" _
                                & bType & "," _
                                & getString(mdl.Nuke.A03_cDWCode) & "," _
                                & getString(mdl.Nuke.A04_cDWName) & "," _
                                & getString(mdl.Nuke.A05_cDWAbbName) & "," _
                                & getString(mdl.Nuke.A06_cDWCCode) & "," _
                                & getString(mdl.Nuke.A08_cAreaCode) & "," _
                                & getString(mdl.Nuke.A10_cTouchPerson) & "," _
                                & getString(mdl.Nuke.A11_cPhone) & "," _
                                & getString(mdl.Nuke.A12_cPostNum) & "," _
                                & getString(mdl.Nuke.A13_cAddress) & "," _
                                & getString(mdl.Nuke.A14_cEMail) & "," _
                                & dStartDate & "," _
                                & dEndDate & "," _
                                & mdl.Nuke.A17_iCreLine & "," _
                                & mdl.Nuke.A18_iBalance & "," _
                                & getString(mdl.Nuke.A19_cDef1_DW) & "," _
                                & getString(mdl.Nuke.A20_cDef2_DW) & "," _
                                & getString(mdl.Nuke.A21_cDef3_DW) & "," _
                                & getString(mdl.Nuke.A22_cPsnCode) & "" _
                            & ")"
            execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Overwrites every stored column of the row whose Id matches the model, including bType
        ''' and cDWCode. Unlike Insert, it runs no duplicate count first. Exist is the method here
        ''' that answers whether a type and code pair is already taken.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.CustomerVendor.Info, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim bType As String = getBoolean(mdl.Nuke.A02_bType)
            Dim dStartDate As String = getDate(mdl.Nuke.A15_dStartDate)
            Dim dEndDate As String = getDate(mdl.Nuke.A16_dEndDate)
            ' If no row has the model's Id, the statement changes nothing and no error is raised
            ' here.
            str = "update CustomerVendor set " _
                & "bType=" & bType & "," _
                & "cDWCode=" & getString(mdl.Nuke.A03_cDWCode) & "," _
                & "cDWName=" & getString(mdl.Nuke.A04_cDWName) & "," _
                & "cDWAbbName=" & getString(mdl.Nuke.A05_cDWAbbName) & "," _
                & "cDWCCode=" & getString(mdl.Nuke.A06_cDWCCode) & "," _
                & "cAreaCode=" & getString(mdl.Nuke.A08_cAreaCode) & "," _
                & "cTouchPerson=" & getString(mdl.Nuke.A10_cTouchPerson) & "," _
                & "cPhone=" & getString(mdl.Nuke.A11_cPhone) & "," _
                & "cPostNum=" & getString(mdl.Nuke.A12_cPostNum) & "," _
                & "cAddress=" & getString(mdl.Nuke.A13_cAddress) & "," _
                & "cEMail=" & getString(mdl.Nuke.A14_cEMail) & "," _
                & "dStartDate=" & dStartDate & "," _
                & "dEndDate=" & dEndDate & "," _
                & "iCreline=" & mdl.Nuke.A17_iCreLine & "," _
                & "iBalance=" & mdl.Nuke.A18_iBalance & "," _
                & "cDef1_DW=" & getString(mdl.Nuke.A19_cDef1_DW) & "," _
                & "cDef2_DW=" & getString(mdl.Nuke.A20_cDef2_DW) & "," _
                & "cDef3_DW=" & getString(mdl.Nuke.A21_cDef3_DW) & "," _
                & "cPsnCode=" & getString(mdl.Nuke.A22_cPsnCode) & "" _
                & " where Id=" & mdl.Nuke.A01_Id
            execCmd(str, cmd)
        End Sub
        '查询
        Public Function Query(ByVal bType As Boolean, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.CustomerVendor.InfoCollection
            ' Returns every row of one side, sorted by code. Filter keeps its empty default, so
            ' myQuery adds no where clause.
            Return myQuery(bType, , cmd)
        End Function
        ''' <summary>
        ''' Filters on the class code. The condition is applied to the outermost derived table,
        ''' after all joins.
        ''' </summary>
        Public Function Query(ByVal bType As Boolean, ByVal cDWCCode As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.CustomerVendor.InfoCollection
            Dim Filter As String = "cDWCCode='" & SqlText(cDWCCode) & "'"
            Return myQuery(bType, Filter, cmd)
        End Function

        ''' <summary>
        ''' Builds the query as nested derived tables, each aliased a and joined to a lookup aliased
        ''' b. The layers are: base rows of the chosen bType; person name and department code;
        ''' department name; class name; area name. Every join is a left join, so a row with a
        ''' missing lookup still appears and its name comes back empty through tostr.
        ''' </summary>
        Private Function myQuery(ByVal bType As Boolean, Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.Base.CustomerVendor.InfoCollection
            Dim bType1 As String = getBoolean(bType)
            str = _
                "(" _
                    & "select Id,bType,cDWCode,cDWName,cDWAbbName,cDWCCode,cAreaCode,cTouchPerson,cPhone,cPostNum," _
                    & "cAddress,cEMail,dStartDate,dEndDate,iCreline,iBalance,cDef1_DW,cDef2_DW,cDef3_DW,cPsnCode " _
                    & "from CustomerVendor where bType=" & bType1 & "" _
                & ")a"
            ' The person join supplies cDepCode. The next layer joins on that value, so the person
            ' layer must come before the department layer.
            str = _
                "(" _
                    & "select a.*,b.cPsnName,b.cDepCode from " & str & " left join Person b" _
                    & " on a.cPsnCode=b.cPsnCode" _
                & ")a"

            ' GradeBase holds several kinds of coded lists. Each lookup first narrows it to one
            ' cGradeBaseType, so a code that appears in two lists cannot match the wrong name.
            Dim sqlDep As String = _
                "(" _
                    & "select * from GradeBase" _
                    & " where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "'" _
                & ")b"
            str = _
                "(" _
                    & "select a.*,b.cName as cDepName from " & str & " left join " & sqlDep _
                    & " on a.cDepCode=b.cCode" _
                & ")a"

            ' A vendor query (True) reads the supplier class list, and a customer query (False)
            ' reads the customer class list. Both IIf arguments are constants, so evaluating both
            ' has no side effect.
            Dim sqlDWC As String = "(select * from GradeBase where cGradeBaseType='" & IIf(bType, Model.Constant.GradeBaseType.A03_供应商分类, Model.Constant.GradeBaseType.A02_客户分类) & "')b"
            str = "(" _
                    & "select a.*,b.cName as cDWCName from " & str & " left join " & sqlDWC _
                    & " on a.cDWCCode=b.cCode" _
                 & ")a"

            Dim sqlArea As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A04_地区分类 & "')b"
            str = "(" _
                    & "select a.*,b.cName as cAreaName from " & str & " left join " & sqlArea _
                    & " on a.cAreaCode=b.cCode" _
                & ")a"

            ' The outer select exposes the joined columns. A Filter can therefore name cAreaName
            ' or cDepName as well as the stored columns, and the results are ordered by cDWCode.
            str = "select top 100 percent * from " & str
            If Filter <> "" Then str &= " where " & Filter
            str &= " order by cDWCode"
            ' Each returned row becomes one Info, added in the same order as the query's sort on
            ' cDWCode.
            Dim myDt As System.Data.DataTable = GetDt(str, cmd)

            Dim myInfoC As New Model.Base.CustomerVendor.InfoCollection()
            For Each myRow As System.Data.DataRow In myDt.Rows
                Dim myInfo As New Model.Base.CustomerVendor.Info()
                myInfo.A01_Id = todbl(myRow("Id"))
                ' bType is read back as text and compared case-insensitively with "true". Any
                ' other text, including an empty value, gives False.
                myInfo.A02_bType = IIf(tostr(myRow("bType"), True).ToLower = "true".ToLower, True, False)
                myInfo.A03_cDWCode = tostr(myRow("cDWCode"), True)
                myInfo.A04_cDWName = tostr(myRow("cDWName"), True)
                myInfo.A05_cDWAbbName = tostr(myRow("cDWAbbName"), True)
                myInfo.A06_cDWCCode = tostr(myRow("cDWCCode"), True)
                myInfo.A07_cDWCName = tostr(myRow("cDWCName"), True)
                myInfo.A08_cAreaCode = tostr(myRow("cAreaCode"), True)
                myInfo.A09_cAreaName = tostr(myRow("cAreaName"), True)
                myInfo.A10_cTouchPerson = tostr(myRow("cTouchPerson"), True)
                myInfo.A11_cPhone = tostr(myRow("cPhone"), True)
                myInfo.A12_cPostNum = tostr(myRow("cPostNum"), True)
                myInfo.A13_cAddress = tostr(myRow("cAddress"), True)
                myInfo.A14_cEMail = tostr(myRow("cEMail"), True)
                ' An empty date cell becomes Nothing. Otherwise the raw cell value is assigned, so
                ' a null date never reaches the model as a database null.
                myInfo.A15_dStartDate = IIf(tostr(myRow("dStartDate"), True) = "", Nothing, myRow("dStartDate"))
                myInfo.A16_dEndDate = IIf(tostr(myRow("dEndDate"), True) = "", Nothing, myRow("dEndDate"))
                ' The column was created as iCreline. DataRow name lookup falls back to a
                ' case-insensitive match, so this spelling still finds it.
                myInfo.A17_iCreLine = todbl(myRow("iCreLine"))
                myInfo.A18_iBalance = todbl(myRow("iBalance"))
                myInfo.A19_cDef1_DW = tostr(myRow("cDef1_DW"), True)
                myInfo.A20_cDef2_DW = tostr(myRow("cDef2_DW"), True)
                myInfo.A21_cDef3_DW = tostr(myRow("cDef3_DW"), True)
                myInfo.A22_cPsnCode = tostr(myRow("cPsnCode"), True)
                ' cPsnName, cDepCode and cDepName come only from the joins. They are read here but
                ' never written by Insert or Update.
                myInfo.A23_cPsnName = tostr(myRow("cPsnName"), True)
                myInfo.A24_cDepCode = tostr(myRow("cDepCode"), True)
                myInfo.A25_cDepName = tostr(myRow("cDepName"), True)

                myInfoC.Add(myInfo)
            Next
            Return myInfoC
        End Function

        '检查
        Public Function Exist(ByVal bType As Boolean, ByVal cDWCode As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
            ' Counts rows with the given side and code. Zero gives False, and any other count
            ' gives True.
            str = "select count(*) from CustomerVendor where bType=" & getBoolean(bType) & " and cDWCode='" & SqlText(cDWCode) & "'"
            Dim num As Integer = todbl(execCmd(str, cmd))
            Return IIf(num = 0, False, True)
        End Function
        ''' <summary>
        ''' Returns True only when no CaiWuOrder row references the code in the column for its side.
        ''' Customers are checked in cCusCode and vendors in cVenCode. OrderMain is not consulted,
        ''' so invoices alone do not block a balance change.
        ''' </summary>
        Public Function CanChangeBalance(ByVal bType As Boolean, ByVal cDWCode As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
            If bType = False Then
                str = "select count(*) from CaiWuOrder where cCusCode='" & SqlText(cDWCode) & "'"
                If todbl(execCmd(str, cmd)) = 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf bType = True Then
                str = "select count(*) from CaiWuOrder where cVenCode='" & SqlText(cDWCode) & "'"
                If todbl(execCmd(str, cmd)) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Passes Nothing as the DateTime. In VB that is the default DateTime value, which the
        ''' other overload treats as having no date limit, so every document is summed.
        ''' </summary>
        Public Function Balance(ByVal bType As Boolean, ByVal cDWCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Return Balance(bType, cDWCode, Nothing, cmd)
        End Function
        ''' <summary>
        ''' Starts from the stored iBalance, adds invoices and other receivable or payable
        ''' documents, and subtracts receipts or payments. For a customer with iBalance 100, sales
        ''' invoices 500, other receivables 50 and receipts 300, the result is 100 + 500 + 50 - 300
        ''' = 350. For a customer this equals iBalance + YS - SK over the same exclusive end date.
        ''' </summary>
        Public Function Balance(ByVal bType As Boolean, ByVal cDWCode As String, ByVal dEndDate As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            str = "select iBalance from CustomerVendor where cDWCode='" & SqlText(cDWCode) & "' and bType=" & getBoolean(bType)
            Dim dDate As String
            ' When a date is given, only documents dated strictly before it count. Otherwise dDate
            ' stays Nothing, and appending it to the query text adds nothing.
            If dEndDate <> Nothing Then dDate = " and dDate<" & getDate(dEndDate)

            ' The opening value comes from the master row of the chosen side and code. The
            ' document sums below are keyed only by the side's code column.
            Dim yu As Double = todbl(execCmd(str, cmd))
            ' Customer side: sales invoices from OrderMain and other receivables from CaiWuOrder
            ' add to the amount owed, and receipts reduce it.
            If bType = False Then
                str = "select sum(iMoney) from OrderMain where cCusCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A05_销售发票 & "'" & dDate
                yu += todbl(execCmd(str, cmd))

                str = "select sum(iMoney) from CaiWuOrder where cCusCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A17_其它应收单 & "'" & dDate
                yu += todbl(execCmd(str, cmd))

                str = "select sum(iMoney) from CaiWuOrder where cCusCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A19_收款单 & "'" & dDate
                yu -= todbl(execCmd(str, cmd))
            ElseIf bType = True Then
                ' Vendor side: purchase invoices and other payables add to the amount owed to the
                ' vendor, and payments reduce it.
                str = "select sum(iMoney) from OrderMain where cVenCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A02_采购发票 & "'" & dDate
                yu += todbl(execCmd(str, cmd))

                str = "select sum(iMoney) from CaiWuOrder where cVenCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A18_其它应付单 & "'" & dDate
                yu += todbl(execCmd(str, cmd))

                str = "select sum(iMoney) from CaiWuOrder where cVenCode='" & SqlText(cDWCode) & "' and cVouchType='" & Model.Constant.VouchType.A20_付款单 & "'" & dDate
                yu -= todbl(execCmd(str, cmd))
            End If
            Return yu
        End Function

        ''' <summary>
        ''' Amount receivable from one customer for documents dated strictly before dEndDate. The
        ''' result is the sum of sales invoices plus other receivable documents.
        ''' </summary>
        Public Function YS(ByVal cCusCode As String, ByVal dEndDate As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & getDate(dEndDate)
            Return YS(cCusCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Same total, but over an inclusive range. A range from the 1st to the 31st of a month
        ''' counts documents dated on both of those days.
        ''' </summary>
        Public Function YS(ByVal cCusCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & getDate(dDate1) & " and dDate<=" & getDate(dDate2)
            Return YS(cCusCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Core of the receivable total. WhereDate is appended after "and", so it must hold a
        ''' complete condition; both public overloads build one on dDate. Opening iBalance is not
        ''' included, unlike Balance.
        ''' </summary>
        Private Function YS(ByVal cCusCode As String, ByVal WhereDate As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            str = "select sum(iMoney) from OrderMain where cCusCode='" & SqlText(cCusCode) & "' and cVouchType='" & Model.Constant.VouchType.A05_销售发票 & "' and " & WhereDate
            Dim ret As Double
            ret += todbl(execCmd(str, cmd))

            str = "select sum(iMoney) from CaiWuOrder where cCusCode='" & SqlText(cCusCode) & "' and cVouchType='" & Model.Constant.VouchType.A17_其它应收单 & "' and " & WhereDate
            ret += todbl(execCmd(str, cmd))

            Return ret
        End Function

        ''' <summary>
        ''' Receipts from one customer dated strictly before dEndDate.
        ''' </summary>
        Public Function SK(ByVal cCusCode As String, ByVal dEndDate As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & getDate(dEndDate)
            Return SK(cCusCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Receipts over an inclusive date range, with both ends counted.
        ''' </summary>
        Public Function SK(ByVal cCusCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & getDate(dDate1) & " and dDate<=" & getDate(dDate2)
            Return SK(cCusCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Sums receipt documents only. The condition format matches the receivable core's, so YS
        ''' minus SK covers the same window.
        ''' </summary>
        Private Function SK(ByVal cCusCode As String, ByVal WhereDate As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            str = "select sum(iMoney) from CaiWuOrder where cCusCode='" & SqlText(cCusCode) & "' and cVouchType='" & Model.Constant.VouchType.A19_收款单 & "' and " & WhereDate

            Dim ret As Double
            ret += todbl(execCmd(str, cmd))

            Return ret
        End Function

        ''' <summary>
        ''' Amount payable to one vendor for documents dated strictly before dEndDate. Passing a
        ''' DateTime selects this overload over the one that takes a String condition.
        ''' </summary>
        Public Function YF(ByVal cVenCode As String, ByVal dEndDate As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & getDate(dEndDate)
            Return YF(cVenCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Payable amount over an inclusive date range.
        ''' </summary>
        Public Function YF(ByVal cVenCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & getDate(dDate1) & " and dDate<=" & getDate(dDate2)
            Return YF(cVenCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Public core for the payable total. It sums purchase invoices from OrderMain and other
        ''' payable documents from CaiWuOrder. The caller's WhereDate text is appended after "and"
        ''' exactly as given.
        ''' </summary>
        Public Function YF(ByVal cVenCode As String, ByVal WhereDate As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            str = "select sum(iMoney) from OrderMain where cVenCode='" & SqlText(cVenCode) & "' and cVouchType='" & Model.Constant.VouchType.A02_采购发票 & "' and " & WhereDate
            Dim ret As Double
            ret += todbl(execCmd(str, cmd))

            str = "select sum(iMoney) from CaiWuOrder where cVenCode='" & SqlText(cVenCode) & "' and cVouchType='" & Model.Constant.VouchType.A18_其它应付单 & "' and " & WhereDate
            ret += todbl(execCmd(str, cmd))

            Return ret
        End Function

        ''' <summary>
        ''' Payments to one vendor dated strictly before dEndDate.
        ''' </summary>
        Public Function FK(ByVal cVenCode As String, ByVal dEndDate As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate<" & getDate(dEndDate)
            Return FK(cVenCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Payments over an inclusive date range.
        ''' </summary>
        Public Function FK(ByVal cVenCode As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            Dim WhereDate As String = "dDate>=" & getDate(dDate1) & " and dDate<=" & getDate(dDate2)
            Return FK(cVenCode, WhereDate, cmd)
        End Function
        ''' <summary>
        ''' Public core that sums payment documents only. For a vendor, Balance equals iBalance + YF
        ''' - FK over the same exclusive end date.
        ''' </summary>
        Public Function FK(ByVal cVenCode As String, ByVal WhereDate As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Double
            str = "select sum(iMoney) from CaiWuOrder where cVenCode='" & SqlText(cVenCode) & "' and cVouchType='" & Model.Constant.VouchType.A20_付款单 & "' and " & WhereDate

            Dim ret As Double
            ret += todbl(execCmd(str, cmd))

            Return ret
        End Function
    End Class
End Namespace
