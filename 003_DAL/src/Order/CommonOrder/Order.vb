' Reads and writes order headers in the OrderMain table, and keeps that table, its SQL Server view
' V_OrderMain and its stored procedure P_OrderMain in step with the current schema. Writes build
' literal SQL text, escape quoted codes with SqlText, and run it through execCmd on the optional
' DbCommand, so callers can pass one command to several calls. Reads pick a route by
' Common.DataBase.Provider: Access runs the joined lookup query from getQueryString_Ori inline,
' while SQL Server reads the view or procedure, which UpgradeNew must have created first. Every
' read route ends in TableToModel. The instance field str holds the SQL being built and is
' overwritten by most methods.
Imports Common
Imports Model.Constant
Imports Common.DataBase
Imports Model.Order.CommonOrder
Imports Model.Order
Imports System.Data.Common

Namespace Order.CommonOrder
Public Class [Order]
    ''' <summary>
    ''' Scratch buffer for the SQL text of the current call. Each method assigns it afresh, and
    ''' getQueryString_Ori also overwrites it as a side effect, so a value left in it does not
    ''' survive a call to that helper.
    ''' </summary>
    Dim str As String
    ''' <summary>
    ''' 创建一个Dal实例
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Create() As [Order]
        Return New [Order]
    End Function
    ''' <summary>
    ''' 把值中的单引号转义,用于拼接SQL语句
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function SqlText(ByVal value As String) As String
        ' Doubles every single quote so the value can sit between quotes in a SQL literal; for
        ' example A'B becomes A''B. Nothing is returned unchanged, and concatenating Nothing into
        ' a string adds no characters, so the literal becomes ''.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function
#Region "=====数据库结构======="
    ''' <summary>
    ''' Removes every header row of every voucher type in one statement. OrderDetail rows are not
    ''' touched here.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from OrderMain"
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    '''     按照新的结构升级数据库
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        '创建出入库单头表
        Upgrade20100407(cmd)
        '创建视图
        If Common.DataBase.Provider = Common.DataBase.DataProvider.SqlServer Then
            ' The view and the procedure exist only on SQL Server. Access reads build the same
            ' joined query inline through getQueryString, so no database object is needed there.
            ' The view is created before the procedure, but each builds its body from
            ' getQueryString_Ori on its own.
            CreateView(cmd)
            '创建存储过程
            CreateProcedure(cmd)
        End If
    End Sub
    ''' <summary>
    '''     20100407版本升级
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Private Sub Upgrade20100407(Optional ByVal cmd As DbCommand = Nothing)
        ' The base table must exist before a column can be added to it, so the older step runs
        ' first. It is called with no argument, so its cmd is Nothing. On an existing table it
        ' changes nothing because of its ExistTable check.
        Upgrade20090428()
        ' Any failure in this step, including one raised by execCmd, is caught and discarded.
        ' UpgradeNew then carries on to the view and the procedure.
        Try
            '增加OrderMain表的字段iReceiveMoney
            If ExistField("OrderMain", "iReceiveMoney", cmd) = False Then
                ' ExistField makes the step repeatable, because a second run finds the column and
                ' skips. Both supported providers get the same statement, and any other provider
                ' adds nothing.
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "alter table OrderMain add iReceiveMoney float"
                        execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "alter table OrderMain add iReceiveMoney float"
                        execCmd(str, cmd)
                End Select
            End If
            
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    '''     20090428版本升级
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        ' Unlike the newer step, a failure here is shown through Common.Debug.myMsg before it is
        ' swallowed.
        Try
            ' The table is created only when absent. A table that already exists is left as it is
            ' whatever its shape, and columns added later, such as iReceiveMoney, come from later
            ' upgrade steps.
            If ExistTable("OrderMain", cmd) = False Then
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        ' Access dialect: autoincrement for ID and text(n) for strings. Every
                        ' string width matches the SQL Server definition below column for column.
                        ' iMoney is float here but numeric(18, 2) on SQL Server, so amounts are
                        ' held to two decimals only there.
                        str = "CREATE TABLE [OrderMain] ([ID] autoincrement," & _
                    "[cCode] text(20)  ,[cVouchType] text(20)  ,[bRed] bit ,[bRdFlag] bit," & _
                    "[cSource] text(20) ,[cBusCode] text(20) " & _
                    " ,[dDate] datetime," & _
                    "[cWhCode] text(20) ,[cWhCode2] text(20) " & _
                    " ,[cCusCode] text(20) " & _
                    " ,[cVenCode] text(20) " & _
                    " ,[cSTCode] text(20)  ,[cPTCode] text(20) ,[cDepCode] text(20) " & _
                    " ,[cPsnCode] text(20) " & _
                    " ,[cORdCode] text(20) " & _
                    " ,[cIRdCode] text(20) " & _
                    " ,[cMemo] text(100) " & _
                    " ,[cMaker] text(10)  ,[cChecker] text(10) ," & _
                    "[dCheckDate] datetime,[cCloser] text(10) ," & _
                    "[dCloseDate] datetime ,[cAccounter] text(10)," & _
                    "[dAccountDate] datetime ,[TemplateId] int," & _
                    "[cDef1_M] text(20) ,[cDef2_M] text(20) ,[cDef3_M] text(50) " & _
                    " ,[cDef4_M] text(50) ,[cDef5_M] text(100) ,[iMoney] float ,[bChecked] bit ,[bClosed] bit ,[bAccounted] bit ,[iYear] int ,[iMonth] int )  "
                        execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        ' SQL Server dialect: an IDENTITY ID starting at 1 and stepping by 1,
                        ' nvarchar columns with the case-insensitive Chinese_PRC_CI_AS collation,
                        ' and every other column nullable. iReceiveMoney is not part of this
                        ' definition; Upgrade20100407 adds it.
                        str = "CREATE TABLE [dbo].[OrderMain] ([ID] [int] IDENTITY (1, 1) NOT NULL ," & _
                    "[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cVouchType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[bRed] [bit] NULL ," & _
                    "[bRdFlag] [bit] NULL ," & _
                    "[cSource] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cBusCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[dDate] [datetime] NULL ," & _
                    "[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cWhCode2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cCusCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cVenCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cSTCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cPTCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cORdCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cIRdCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cChecker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[dCheckDate] [datetime] NULL ," & _
                    "[cCloser] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[dCloseDate] [datetime] NULL ," & _
                    "[cAccounter] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[dAccountDate] [datetime] NULL ," & _
                    "[TemplateId] [int] NULL ," & _
                    "[cDef1_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cDef2_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cDef3_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cDef4_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[cDef5_M] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ," & _
                    "[iMoney] [numeric](18, 2) NULL ," & _
                    "[bChecked] [bit] NULL ," & _
                    "[bClosed] [bit] NULL ," & _
                    "[bAccounted] [bit] NULL ," & _
                    "[iYear] [int] NULL ," & _
                    "[iMonth] [int] NULL ) ON [PRIMARY]"
                        execCmd(str, cmd)
                End Select

            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' 创建视图
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Private Sub CreateView(Optional ByVal cmd As DbCommand = Nothing)
        '可以生成两个视图,第二个是创建一个仓库分别，而不是合并在一个仓库字段上
        '第二个存在缺点就是，在单据修改时,如果修改为其他仓库生成的单据,视图上会是空,
        '因为单据的字段上存贮的是单据编码,而不是一个id类型的
        Dim str As String = getQueryString_Ori()
        ' Drop statement, used only when an existing view must be replaced. The local str above
        ' shadows the field, though getQueryString_Ori still writes the field as a side effect.
        ' The view body is the full joined query with no filter and no order.
        Dim str2 As String
        ' Version stamp written as the first comment line of the view text. Raise it whenever the
        ' view body changes. Otherwise existing databases keep the old view, because replacement
        ' depends only on this comparison.
        Dim Version As String = "2010-11-25"
        Dim ViewName = "V_OrderMain"
        '创建该表的视图
        str = "--" & Version & vbCrLf & _
              "--第一行记录该视图的版本号,该存储过程由程序自动生成" & vbCrLf & _
              "Create View " & ViewName & " AS " & vbCrLf & _
              str
        str2 = "Drop View " & ViewName
        ' A missing view is created outright. For an existing one, its stored text has every "--"
        ' removed and is then compared as a date against Version. The view is replaced when the
        ' stored stamp is older, or when the remaining text does not parse as a date at all.
        If SQLHelper.Create.ExistObject(ViewName, cmd) = False Then
            execCmd(str, cmd)
        Else
            ' IsDate is applied to the whole text returned here. If that text contains anything
            ' besides a date, IsDate fails and the view is dropped and rebuilt on every upgrade.
            Dim lastVersion As String = SQLHelper.Create.GetObjectText(ViewName, cmd).Replace("--", "")
            If IsDate(lastVersion) Then
                '如果已存储的版本不比当前版本旧,则不更新该视图
                If CDate(Version) <= CDate(lastVersion) Then
                    Exit Sub
                End If
            End If
            '不是新类型的,则更新
            execCmd(str2, cmd)
            execCmd(str, cmd)
        End If
    End Sub
    ''' <summary>
    ''' 创建存储过程
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Private Sub CreateProcedure(Optional ByVal cmd As DbCommand = Nothing)
        ' The procedure body reuses the joined lookup query and filters it by its two parameters.
        ' It therefore returns the same columns as V_OrderMain, restricted to one voucher.
        Dim str As String = getQueryString_Ori()
        str &= " where cCode=@cCode and cVouchType=@cVouchType"
        ' The filtered query becomes derived table a, so the outer select can apply top 100
        ' percent and order by cCode. The final text reads: select top 100 percent * from (select
        ' * from (...)a where cCode=@cCode and cVouchType=@cVouchType)a order by cCode.
        str = "(" & str & ")a"
        str = "select top 100 percent * from " & str & " order by cCode"
        Dim str2 As String
        ' Same versioning rule as CreateView: raise this stamp whenever the procedure body or its
        ' parameters change, or existing databases keep the old procedure.
        Dim Version As String = "2011-01-08" '最后修改时间
        Dim ProcedureName As String = "P_OrderMain"
        str = "--" & Version & vbCrLf & _
              "--第一行记录该存储过程的版本号,该存储过程由程序自动生成" & vbCrLf & _
              "Create PROCEDURE " & ProcedureName & "(@cCode as nvarchar(20),@cVouchType as nvarchar(20)) AS " & vbCrLf & _
              str
        str2 = "Drop PROCEDURE " & ProcedureName
        ' Same create-or-replace flow as CreateView. The procedure is created when absent.
        ' Otherwise it is dropped and recreated, unless the stored stamp parses as a date at least
        ' as new as Version.
        If SQLHelper.Create.ExistObject(ProcedureName, cmd) = False Then
            execCmd(str, cmd)
        Else
            Dim lastVersion As String = SQLHelper.Create.GetObjectText(ProcedureName, cmd).Replace("--", "")
            If IsDate(lastVersion) Then
                '如果已存储的版本不比当前版本旧,则不更新该存储过程
                If CDate(Version) <= CDate(lastVersion) Then
                    Exit Sub
                End If
            End If
            '不是新类型的,则更新
            execCmd(str2, cmd)
            execCmd(str, cmd)
        End If
    End Sub
#End Region
#Region "=====单据头操作====="
    ''' <summary>
    ''' 删除单据头
    ''' </summary>
    ''' <param name="cCode">单据编码</param>
    ''' <param name="cVouchType">单据类别</param>
    ''' <remarks></remarks>
    Public Sub Delete(ByVal cCode As String, ByVal cVouchType As String, Optional ByVal cmd As DbCommand = Nothing)
        ' Counts detail rows belonging to any header with this code and type; Id is the column
        ' linking OrderDetail to OrderMain. A nonzero count blocks the delete, so details must be
        ' removed before their header.
        str = "select count(*) from OrderDetail where Id in(select Id from OrderMain where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "')"
        If ConvertData.todbl(execCmd(str, cmd)) <> 0 Then
            ' The message carries the raw cCode, and nothing is deleted when this is thrown.
            Throw New Exception("单据[" & cCode & "]已经有对应的表体,不能删除")
        Else
            ' Deletes every header that matches both code and type. Nothing checks whether a row
            ' existed, so an unknown code completes without error.
            str = "delete from OrderMain where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "'"
            execCmd(str, cmd)
        End If
    End Sub
    ''' <summary>
    ''' 插入单据头
    ''' </summary>
    ''' <param name="mdl">单据模型</param>
    ''' <remarks></remarks>
    Public Sub Insert(ByVal mdl As OrderInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Uniqueness of cCode within one cVouchType rests on this count. The same code under a
        ' different type is accepted. A duplicate throws before any values are built.
        str = "select count(*) from OrderMain where cCode='" & SqlText(mdl.Nuke().A02_cCode) & "' and cVouchType='" & SqlText(mdl.Nuke().A03_cVouchType) & "'"
        '如果单据号重复，则不插入
        If ConvertData.todbl(execCmd(str, cmd)) <> 0 Then
            Throw New Exception("已经存在单据号[" & mdl.Nuke().A02_cCode & "]")
        End If

        'cCode----20	cVouchType----20	bRed----		bRdFlag----			cSource----20
        'cBusCode----20		dDate--------		cWhCode----20	cWhCode2----20	cCusCode----20
        'cVenCode----20		cSTCode----20		cPTCode----20	cDepCode----20	cPsnCode----20
        'cORdCode----20		cIRdCode----20		cMemo----100	cMaker----10	cChecker----10
        'dCheckDate--------		cCloser----10	dCloseDate--------		cAccounter----10		dAccountDate--------
        'TemplateId----	cDef1_M----20	cDef2_M----20	cDef3_M----50	cDef4_M----50
        'cDef5_M----100	iMoney----		bChecked---- bClosed----	bAccounted----	iYear---- iMonth----
        Dim bRed As String = getBoolean(mdl.Nuke().A04_bRed)
        ' Flags and dates are turned into SQL literal text by getBoolean and getDate, not by this
        ' class. The resulting strings are spliced directly into the statement.
        Dim bRdFlag As String = getBoolean(mdl.Nuke().A05_bRdFlag)
        Dim dDate As String = getDate(mdl.Nuke().A08_dDate)
        ' iYear and iMonth are always derived from dDate, never taken from the model's own year
        ' and month fields. For example, a dDate whose Month is 7 stores iMonth 7. Both convert
        ' from Integer to String here.
        Dim iYear As String = mdl.Nuke().A08_dDate.Year
        Dim iMonth As String = mdl.Nuke().A08_dDate.Month
        ' Optional lookup codes become the literal Null when empty, and otherwise a quoted,
        ' escaped string. For example, "W'1" gives 'W''1', while "" or Nothing gives Null, since
        ' Nothing equals "" in a VB string comparison. A Null code matches nothing in the left
        ' joins of getQueryString_Ori, so its name columns read back empty.
        Dim cWhCode As String = IIf(mdl.Nuke().A09_cWhCode = "", "Null", "'" & SqlText(mdl.Nuke().A09_cWhCode) & "'")
        Dim cWhCode2 As String = IIf(mdl.Nuke().A11_cWhCode2 = "", "Null", "'" & SqlText(mdl.Nuke().A11_cWhCode2) & "'")
        Dim cCusCode As String = IIf(mdl.Nuke().A13_cCusCode = "", "Null", "'" & SqlText(mdl.Nuke().A13_cCusCode) & "'")
        Dim cVenCode As String = IIf(mdl.Nuke().A21_cVenCode = "", "Null", "'" & SqlText(mdl.Nuke().A21_cVenCode) & "'")
        Dim cSTCode As String = IIf(mdl.Nuke().A29_cSTCode = "", "Null", "'" & SqlText(mdl.Nuke().A29_cSTCode) & "'")
        Dim cPTCode As String = IIf(mdl.Nuke().A31_cPTCode = "", "Null", "'" & SqlText(mdl.Nuke().A31_cPTCode) & "'")
        Dim cDepCode As String = IIf(mdl.Nuke().A33_cDepCode = "", "Null", "'" & SqlText(mdl.Nuke().A33_cDepCode) & "'")
        Dim cPsnCode As String = IIf(mdl.Nuke().A35_cPsnCode = "", "Null", "'" & SqlText(mdl.Nuke().A35_cPsnCode) & "'")
        Dim cORdCode As String = IIf(mdl.Nuke().A37_cORdCode = "", "Null", "'" & SqlText(mdl.Nuke().A37_cORdCode) & "'")
        Dim cIRdCode As String = IIf(mdl.Nuke().A39_cIRdCode = "", "Null", "'" & SqlText(mdl.Nuke().A39_cIRdCode) & "'")
        ' Check, close and account dates go through getDate in the same way as dDate. The literal
        ' written for an unset date depends on getDate.
        Dim dCheckDate As String = getDate(mdl.Nuke().A44_dCheckDate)
        Dim dCloseDate As String = getDate(mdl.Nuke().A46_dCloseDate)
        Dim dAccountDate As String = getDate(mdl.Nuke().A48_dAccountDate)
        Dim bChecked As String = getBoolean(mdl.Nuke().A55_bChecked)
        Dim bClosed As String = getBoolean(mdl.Nuke().A56_bClosed)
        Dim bAccounted As String = getBoolean(mdl.Nuke().A57_bAccounted)
        ' The column list must line up one to one with the value list below, 38 entries each. ID
        ' is omitted because the table generates it. Free text such as cSource and cMemo goes
        ' through getString, codes use the Null-or-quoted locals above, and TemplateId, iMoney and
        ' iReceiveMoney are concatenated in their default string form.
        str = "Insert into OrderMain(cCode,cVouchType,bRed,bRdFlag,cSource,cBusCode,dDate,cWhCode,cWhCode2,cCusCode,cVenCode,cSTCode,cPTCode,cDepCode,cPsnCode,cORdCode,cIRdCode,cMemo,cMaker,cChecker,dCheckDate,cCloser,dCloseDate,cAccounter,dAccountDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,iMoney,bChecked,bClosed,bAccounted,iYear,iMonth,iReceiveMoney)values(" _
        & getString(mdl.Nuke().A02_cCode) & "," _
        & getString(mdl.Nuke().A03_cVouchType) & "," _
        & bRed & "," _
        & bRdFlag & "," _
        & getString(mdl.Nuke().A06_cSource) & "," _
        & getString(mdl.Nuke().A07_cBusCode) & "," _
        & dDate & "," _
        & cWhCode & "," _
        & cWhCode2 & "," _
        & cCusCode & "," _
        & cVenCode & "," _
        & cSTCode & "," _
        & cPTCode & "," _
        & cDepCode & "," _
        & cPsnCode & "," _
        & cORdCode & "," _
        & cIRdCode & "," _
        & getString(mdl.Nuke().A41_cMemo) & "," _
        & getString(mdl.Nuke().A42_cMaker) & "," _
        & getString(mdl.Nuke().A43_cChecker) & "," _
        & dCheckDate & "," _
        & getString(mdl.Nuke().A45_cCloser) & "," _
        & dCloseDate & "," _
        & getString(mdl.Nuke().A47_cAccounter) & "," _
        & dAccountDate & "," _
        & mdl.Nuke().A49_TemplateId & "," _
        & getString(mdl.Nuke().A50_cDef1_M) & "," _
        & getString(mdl.Nuke().A51_cDef2_M) & "," _
        & getString(mdl.Nuke().A52_cDef3_M) & "," _
        & getString(mdl.Nuke().A53_cDef4_M) & "," _
        & getString(mdl.Nuke().A54_cDef5_M) & "," _
        & mdl.Nuke().A58_iMoney & "," _
        & bChecked & "," _
        & bClosed & "," _
        & bAccounted & "," _
        & iYear & "," _
        & iMonth & "," _
        & mdl.A61_iReceiveMoney & _
        ")"
        ' Runs on the same cmd as the duplicate check above.
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 更新单据头
    ''' </summary>
    ''' <param name="mdl">单据模型</param>
    ''' <remarks></remarks>
    Public Sub Update(ByVal mdl As OrderInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Update rewrites every column except ID, cCode and cVouchType, deriving each value
        ' exactly as Insert does. Model fields left unset overwrite the stored values; they are
        ' not skipped.
        Dim bRed As String = getBoolean(mdl.Nuke().A04_bRed)
        Dim bRdFlag As String = getBoolean(mdl.Nuke().A05_bRdFlag)
        Dim dDate As String = getDate(mdl.Nuke().A08_dDate)
        Dim iYear As String = mdl.Nuke().A08_dDate.Year
        Dim iMonth As String = mdl.Nuke().A08_dDate.Month
        Dim cWhCode As String = IIf(mdl.Nuke().A09_cWhCode = "", "Null", "'" & SqlText(mdl.Nuke().A09_cWhCode) & "'")
        Dim cWhCode2 As String = IIf(mdl.Nuke().A11_cWhCode2 = "", "Null", "'" & SqlText(mdl.Nuke().A11_cWhCode2) & "'")
        Dim cCusCode As String = IIf(mdl.Nuke().A13_cCusCode = "", "Null", "'" & SqlText(mdl.Nuke().A13_cCusCode) & "'")
        Dim cVenCode As String = IIf(mdl.Nuke().A21_cVenCode = "", "Null", "'" & SqlText(mdl.Nuke().A21_cVenCode) & "'")
        Dim cSTCode As String = IIf(mdl.Nuke().A29_cSTCode = "", "Null", "'" & SqlText(mdl.Nuke().A29_cSTCode) & "'")
        Dim cPTCode As String = IIf(mdl.Nuke().A31_cPTCode = "", "Null", "'" & SqlText(mdl.Nuke().A31_cPTCode) & "'")
        Dim cDepCode As String = IIf(mdl.Nuke().A33_cDepCode = "", "Null", "'" & SqlText(mdl.Nuke().A33_cDepCode) & "'")
        Dim cPsnCode As String = IIf(mdl.Nuke().A35_cPsnCode = "", "Null", "'" & SqlText(mdl.Nuke().A35_cPsnCode) & "'")
        Dim cORdCode As String = IIf(mdl.Nuke().A37_cORdCode = "", "Null", "'" & SqlText(mdl.Nuke().A37_cORdCode) & "'")
        Dim cIRdCode As String = IIf(mdl.Nuke().A39_cIRdCode = "", "Null", "'" & SqlText(mdl.Nuke().A39_cIRdCode) & "'")
        Dim dCheckDate As String = getDate(mdl.Nuke().A44_dCheckDate)
        Dim dCloseDate As String = getDate(mdl.Nuke().A46_dCloseDate)
        Dim dAccountDate As String = getDate(mdl.Nuke().A48_dAccountDate)
        Dim bChecked As String = getBoolean(mdl.Nuke().A55_bChecked)
        Dim bClosed As String = getBoolean(mdl.Nuke().A56_bClosed)
        Dim bAccounted As String = getBoolean(mdl.Nuke().A57_bAccounted)
        ' cCode and cVouchType appear only in the WHERE clause, so they identify the row and
        ' cannot be changed by this statement. A code with no matching row updates nothing, and no
        ' error is raised here.
        str = "update OrderMain set bRed=" & bRed & _
        ",bRdFlag=" & bRdFlag & _
         ",cSource=" & getString(mdl.Nuke().A06_cSource) & _
        ",cBusCode=" & getString(mdl.Nuke().A07_cBusCode) & _
         ",dDate=" & dDate & _
        ",cWhCode=" & cWhCode & _
        ",cWhCode2=" & cWhCode2 & _
        ",cCusCode=" & cCusCode & _
        ",cVenCode=" & cVenCode & _
        ",cSTCode=" & cSTCode & _
        ",cPTCode=" & cPTCode & _
        ",cDepCode=" & cDepCode & _
         ",cPsnCode=" & cPsnCode & _
         ",cORdCode=" & cORdCode & _
        ",cIRdCode=" & cIRdCode & _
        ",cMemo=" & getString(mdl.Nuke().A41_cMemo) & _
        ",cMaker=" & getString(mdl.Nuke().A42_cMaker) & _
        ",cChecker=" & getString(mdl.Nuke().A43_cChecker) & _
        ",dCheckDate=" & dCheckDate & _
         ",cCloser=" & getString(mdl.Nuke().A45_cCloser) & _
         ",dCloseDate=" & dCloseDate & _
        ",cAccounter=" & getString(mdl.Nuke().A47_cAccounter) & _
         ",dAccountDate=" & dAccountDate & _
        ",TemplateId=" & mdl.Nuke().A49_TemplateId & _
        ",cDef1_M=" & getString(mdl.Nuke().A50_cDef1_M) & _
        ",cDef2_M=" & getString(mdl.Nuke().A51_cDef2_M) & _
        ",cDef3_M=" & getString(mdl.Nuke().A52_cDef3_M) & _
        ",cDef4_M=" & getString(mdl.Nuke().A53_cDef4_M) & _
         ",cDef5_M=" & getString(mdl.Nuke().A54_cDef5_M) & _
        ",iMoney=" & mdl.Nuke().A58_iMoney & _
        ",bChecked=" & bChecked & _
        ",bClosed=" & bClosed & _
        ",bAccounted=" & bAccounted & _
        ",iYear=" & iYear & _
        ",iMonth=" & iMonth & _
        ",iReceiveMoney=" & mdl.A61_iReceiveMoney & _
        " where cCode='" & SqlText(mdl.Nuke().A02_cCode) & "' and cVouchType='" & SqlText(mdl.Nuke().A03_cVouchType) & "'"
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 查询单据头
    ''' </summary>
    ''' <returns>查询到的单据头集合</returns>
    ''' <remarks></remarks>
    Public Function Query(ByVal cVouchType As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' Returns every header of one voucher type. Both read routes order the result by cCode.
        Dim Filter As String = "cVouchType='" & SqlText(cVouchType) & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 查询单据头
    ''' </summary>
    ''' <returns>查询到的单据头集合</returns>
    ''' <remarks></remarks>
    Public Function Query(ByVal cVouchType As String, ByVal dDate1 As Date, ByVal dDate2 As Date, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        ' Both bounds are inclusive, and both are rendered by getDate. The filter is applied on
        ' top of the joined query, so dDate here is the OrderMain column carried through M.*.
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and dDate>=" & getDate(dDate1) & " and dDate<=" & getDate(dDate2)
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 查询单据头
    ''' </summary>
    ''' <returns>查询到的单据头集合</returns>
    ''' <remarks></remarks>
    Public Function Query(ByVal cVouchType As String, ByVal cOrderCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfo
        ' Looks up one header by code and type. Access filters the inline query, while SQL Server
        ' calls P_OrderMain through myQuery_byProcedure. For any other provider, mc stays the new
        ' empty collection.
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cCode='" & SqlText(cOrderCode) & "'"
        Dim mc As New OrderInfoCollection
        Select Case Provider
            Case DataProvider.Access
                mc = myQuery(Filter, cmd)
            Case DataProvider.SqlServer
                mc = myQuery_byProcedure(cOrderCode, cVouchType, cmd)
        End Select
        ' Count is used as a Boolean, so any nonzero count returns the first row. With no match
        ' the function ends without a Return, and the caller receives Nothing.
        If mc.Count Then
            Return mc(0)
        Else
            '当更新单据头时,出现修改单据号时,引发的错误,因为修改了单据号,在进行查询时,查找不到修改后的单据
        End If
    End Function
    ''' <summary>
    ''' 根据单据来源查询单据头
    ''' </summary>
    ''' <returns>查询到的单据头集合</returns>
    ''' <remarks></remarks>
    Public Function Query_bySource(ByVal cVouchType As String, ByVal cSource As String, ByVal cBusCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        ' All three columns must match. Their names pass through StringField, while the values are
        ' escaped with SqlText.
        Filter = StringField("cVouchType") & "='" & SqlText(cVouchType) & "' and " & _
                        StringField("cSource") & "='" & SqlText(cSource) & "' and " & _
                        StringField("cBusCode") & "='" & SqlText(cBusCode) & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 查询单据编码集合
    ''' </summary>
    ''' <param name="cVouchType"></param>
    ''' <returns>单据头编号的Dt数据</returns>
    ''' <remarks></remarks>
    Public Function QueryOrderList(ByVal cVouchType As String, Optional ByVal cmd As DbCommand = Nothing) As OrderListCollection
        ' Reads OrderMain directly, without the lookup joins, because only codes are needed. The
        ' given cVouchType is copied into each item rather than read back from the row.
        str = "select cCode from OrderMain where cVouchType='" & SqlText(cVouchType) & "' order by cCode"
        Dim dt As DataTable = GetDt(str, cmd)
        Dim mc As New OrderListCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New OrderList()
            mdl.cCode = ConvertData.tostr(dr("cCode"), True)
            mdl.cVouchType = cVouchType
            mc.Add(mdl)
        Next
        Return mc
    End Function
    ''' <summary>
    ''' 查询单据的过滤语句
    ''' </summary>
    ''' <param name="Filter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        '数据使用的查寻语句进行过滤，而不是基类中的view
        str = getQueryString_Ori()
        '对于过滤语句,则在之后设置
        If Filter <> "" Then
            ' The filter is appended after the outer select * from (...)a of getQueryString_Ori.
            ' It can therefore name joined output columns such as cWhName, as well as OrderMain
            ' columns.
            str &= " where " & Filter
        End If
        ' Wrapping the query again as a derived table lets the final select apply top 100 percent
        ' and the cCode order. For example, Filter cVouchType='X' yields: select top 100 percent *
        ' from (select * from (...)a where cVouchType='X')a order by cCode.
        str = "(" & str & ")a"
        ' 按编号排序存在一定问题,当按默认排序时,显示的是正确的,当按这个排序时,排序会从第二条单据开始,并不是从第一条开始,
        str = "select top 100 percent * from " & str & " order by cCode"
        Return str
    End Function
    ''' <summary>
    ''' Builds the unfiltered joined query shared by the Access route, V_OrderMain and P_OrderMain.
    ''' A column added here reaches all three read paths and must also be read in TableToModel. On
    ''' SQL Server it appears only after the Version stamps in CreateView and CreateProcedure are
    ''' raised.
    ''' </summary>
    Private Function getQueryString_Ori() As String
        '获取列
        'A01_ID----	A02_cCode----20	A03_cVouchType----20	A04_bRed----	A05_bRdFlag----	'
        'A06_cSource----20	A07_cBusCode----20	A08_dDate----	
        'A09_cWhCode----20	A10_cWhName----100	A11_cWhCode2----20	A12_cWhName2----100	
        'A13_cCusCode----20	A14_cCusName----100	A15_cCusAbbName----100	A16_cCusCCode----50	A17_cCusCName----100	A18_cDef1_Cus----20	A19_cDef2_Cus----20	A20_cDef3_Cus----50		
        'A21_cVenCode----20	A22_cVenName----100	A23_cVenAbbName----100	A24_cVenCCode----50	A25_cVenCName----100	A26_cDef1_Ven----20	A27_cDef2_Ven----20	A28_cDef3_Ven----50		
        'A29_cSTCode----20	A30_cSTName----100		A31_cPTCode----20	A32_cPTName----100	
        'A33_cDepCode----20	A34_cDepName----100		
        'A35_cPsnCode----20	A36_cPsnName----100		A37_cORdCode----20	A38_cORdName----100	
        'A39_cIRdCode----20	A40_cIRdName----100	
        'A41_cMemo----100	
        'A42_cMaker----10	A43_cChecker----10	A44_dCheckDate--------	A45_cCloser----10	A46_dCloseDate--------	
        'A47_cAccounter----10	A48_dAccountDate--------	A49_TemplateId----	A50_cDef1_M----	A51_cDef2_M----
        'A52_cDef3_M----	A53_cDef4_M----	A54_cDef5_M----100	
        'A55_bChecked----	A56_bClosed----	A57_bAccounted----	A58_iMoney----	A59_iYear----	A60_iMonth----	
        Dim s As String = _
        "(select Id,cCode,cVouchType,bRed,bRdFlag,cSource,cBusCode,dDate,cWhCode,cWhCode2,cCusCode,cVenCode,cSTCode,cPTCode,cDepCode,cPsnCode,cORdCode,cIRdCode,cMemo,cMaker,cChecker,dCheckDate,cCloser,dCloseDate,cAccounter,dAccountDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,iMoney,bChecked,bClosed,bAccounted,iYear,iMonth,iReceiveMoney from OrderMain)M"
        ' Each lookup is a subquery over a shared table, restricted to one record type, so the
        ' same table can be joined several times under different aliases. Wh1 and Wh2 are
        ' identical but aliased apart, so cWhCode and cWhCode2 resolve independently.
        Dim sWh1 As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A01_仓库档案 & "')Wh1"
        Dim sWh2 As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A01_仓库档案 & "')Wh2"
        ' CustomerVendor holds both kinds of party. getBoolean(False) selects the rows joined on
        ' cCusCode, and getBoolean(True) selects those joined on cVenCode.
        Dim sCus As String = "(select * from CustomerVendor where bType=" & getBoolean(False) & ")Cus"
        ' Customer and vendor categories join through the party row's cDWCCode, not through
        ' OrderMain. The category name therefore follows the current customer or vendor record.
        Dim sCusC As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A02_客户分类 & "')CusC"
        Dim sVen As String = "(select * from CustomerVendor where bType=" & getBoolean(True) & ")Ven"
        Dim sVenC As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A03_供应商分类 & "')VenC"
        Dim sST As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A03_销售类型 & "')ST"
        Dim sPT As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A02_采购类型 & "')PT"
        Dim sDep As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A01_部门档案 & "')Dep"
        ' Person is joined as a plain table under alias Psn because it needs no type filter.
        Dim sPsn As String = "Person Psn"
        Dim sORd As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A09_出库类别 & "')ORd"
        Dim sIRd As String = "(select * from GradeBase Where cGradeBaseType='" & GradeBaseType.A08_入库类别 & "')IRd"
        ' The output aliases here are the column names that TableToModel and
        ' getQueryString_byVouchType read, so renaming one breaks both. Eleven opening parentheses
        ' pair with the ")" after each of the first eleven of the twelve joins, the nesting Access
        ' requires for several joins. Left joins keep every header even when a code has no lookup
        ' row.
        str = "select M.*," _
        & "Wh1.cName as cWhName," _
        & "Wh2.cName as cWhName2," _
        & "Cus.cDWName as cCusName," _
        & "Cus.cDWAbbName as cCusAbbName," _
        & "Cus.cDWCCode as cCusCCode," _
        & "Cus.cDef1_DW as cDef1_Cus," _
        & "Cus.cDef2_DW as cDef2_Cus," _
        & "Cus.cDef3_DW as cDef3_Cus," _
        & "CusC.cName as cCusCName," _
        & "Ven.cDWName as cVenName," _
        & "Ven.cDWAbbName as cVenAbbName," _
        & "Ven.cDWCCode as cVenCCode," _
        & "Ven.cDef1_DW as cDef1_Ven," _
        & "Ven.cDef2_DW as cDef2_Ven," _
        & "Ven.cDef3_DW as cDef3_Ven," _
        & "VenC.cName as cVenCName," _
        & "ST.cName as cSTName," _
        & "PT.cName as cPTName," _
        & "Dep.cName as cDepName," _
        & "Psn.cPsnName," _
        & "ORd.cName as cORdName," _
        & "IRd.cName as cIRdName" _
        & " from " _
        & "(((((((((((" & s _
        & " left join " & sWh1 & " on M.cWhCode=Wh1.cCode) " _
        & "left join " & sWh2 & " on M.cWhCode2=Wh2.cCode) " _
        & "left join " & sCus & " on M.cCusCode=Cus.cDWCode) " _
        & "left join " & sCusC & " on Cus.cDWCCode=CusC.cCode) " _
        & "left join " & sVen & " on M.cVenCode=Ven.cDWCode) " _
        & "left join " & sVenC & " on Ven.cDWCCode=VenC.cCode) " _
        & "left join " & sST & " on M.cSTCode=ST.cCode) " _
        & "left join " & sPT & " on M.cPTCode=PT.cCode) " _
        & "left join " & sDep & " on M.cDepCode=Dep.cCode) " _
        & "left join " & sPsn & " on M.cPsnCode=Psn.cPsnCode) " _
        & "left join " & sORd & " on M.cORdCode=ORd.cCode) " _
        & "left join " & sIRd & " on M.cIRdCode=IRd.cCode"
        '对于过滤语句,则在之后设置
        str = "select * from (" & str & ")a"
        ' The result is itself select * from (...)a, which is why callers can append a where
        ' clause directly.
        Return str
    End Function
    ''' <summary>
    ''' 获取某一类的单据
    ''' </summary>
    ''' <param name="cVouchType">单据类型</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getQueryString_byVouchType(ByVal cVouchType As String) As String
        ' Returns SQL text rather than rows, and the caller runs it. The source follows myQuery:
        ' the inline query on Access and V_OrderMain on SQL Server, both filtered to this voucher
        ' type.
        Dim Filter As String = "cVouchType='" & SqlText(cVouchType) & "'"
        Select Case DataBase.Provider
            Case DataProvider.Access
                '其他的单据使用的查寻语句进行过滤，而不是基类中的view
                str = getQueryString(Filter)
            Case DataProvider.SqlServer
                '如果是有视图的数据库,则使用视图加过滤条件的方法
                '视图本身包含了排序，使用了top 100 percent * 在视图中排序,只保证了视图中排序的正确性,但表面上的排序还是会失效
                '所以使用select top 100 percent * from (" & str & ")a order by cCode 进行二次排序
                str = "select top 100 percent * from V_OrderMain where " & Filter & " order by cCode"
        End Select

        ' Either source becomes derived table a, so the outer select below can rename its columns.
        str = "(" & str & ")a"

        '获取订单属性值
        Dim PM As OrderInfo.PropertyName = OrderInfo.PM
        '创建自定义项枚举
        Dim defineSetting As New DAL.Other.Define.Setting
        ' Each customer, vendor and header user-defined column is aliased to the name
        ' getDefineByName returns for its DefineId, so those result columns follow the configured
        ' definitions.
        Dim DefCus01 = defineSetting.getDefineByName(DefineId.Cus01, Nothing)
        Dim DefCus02 = defineSetting.getDefineByName(DefineId.Cus02, Nothing)
        Dim DefCus03 = defineSetting.getDefineByName(DefineId.Cus03, Nothing)
        Dim DefVen01 = defineSetting.getDefineByName(DefineId.Ven01, Nothing)
        Dim DefVen02 = defineSetting.getDefineByName(DefineId.Ven02, Nothing)
        Dim DefVen03 = defineSetting.getDefineByName(DefineId.Ven03, Nothing)
        Dim DefM01 = defineSetting.getDefineByName(DefineId.M01, Nothing)
        Dim DefM02 = defineSetting.getDefineByName(DefineId.M02, Nothing)
        Dim DefM03 = defineSetting.getDefineByName(DefineId.M03, Nothing)
        Dim DefM04 = defineSetting.getDefineByName(DefineId.M04, Nothing)
        Dim DefM05 = defineSetting.getDefineByName(DefineId.M05, Nothing)
        '获取订单属性
        Dim op As OrderProperty.CommonOrder.OrderProperty = OrderProperty.CommonOrder.Order.getOrderProperty(cVouchType)
        Dim PN As OrderProperty.CommonOrder.PropertyName = op.PropertyName

        ' Aliases are inserted exactly as the property objects give them, without brackets. No
        ' order by is added at this outer level.
        str = "select" & _
            " Id as " & PM.A01_ID & _
            ",cCode as " & PM.A02_cCode & _
            ",cVouchType as " & PM.A03_cVouchType & _
            ",bRed as " & PM.A04_bRed & _
            ",bRdFlag as " & PM.A05_bRdFlag & _
            ",cSource as " & PM.A06_cSource & _
            ",cBusCode as " & PM.A07_cBusCode & _
            ",dDate as " & PM.A08_dDate & _
            ",cWhCode as " & PN.A01_cWhCode & _
            ",cWhName as " & PN.A02_cWhName & _
            ",cWhCode2 as " & PN.A03_cWhCode2 & _
            ",cWhName2 as " & PN.A04_cWhName2 & _
            ",cCusCode as " & PM.A13_cCusCode & _
           ",cCusName as " & PM.A14_cCusName & _
           ",cCusAbbName as " & PM.A15_cCusAbbName & _
           ",cCusCCode as " & PM.A16_cCusCCode & _
           ",cCusCName as " & PM.A17_cCusCName & _
           ",cDef1_Cus as " & DefCus01 & _
           ",cDef2_Cus as " & DefCus02 & _
           ",cDef3_Cus as " & DefCus03 & _
           ",cVenCode as " & PM.A21_cVenCode & _
            ",cVenName as " & PM.A22_cVenName & _
            ",cVenAbbName as " & PM.A23_cVenAbbName & _
            ",cVenCCode as " & PM.A24_cVenCCode & _
            ",cVenCName as " & PM.A25_cVenCName & _
            ",cDef1_Ven as " & DefVen01 & _
            ",cDef2_Ven as " & DefVen02 & _
            ",cDef3_Ven as " & DefVen03 & _
            ",cSTCode as " & PM.A29_cSTCode & _
            ",cSTName as " & PM.A30_cSTName & _
            ",cPTCode as " & PM.A31_cPTCode & _
            ",cPTName as " & PM.A32_cPTName & _
            ",cDepCode as " & PM.A33_cDepCode & _
            ",cDepName as " & PM.A34_cDepName & _
            ",cPsnCode as " & PM.A35_cPsnCode & _
            ",cPsnName as " & PM.A36_cPsnName & _
            ",cORdCode as " & PM.A37_cORdCode & _
            ",cORdName as " & PM.A38_cORdName & _
            ",cIRdCode as " & PM.A39_cIRdCode & _
            ",cIRdName as " & PM.A40_cIRdName & _
            ",cMemo as " & PM.A41_cMemo & _
            ",cMaker as " & PM.A42_cMaker & _
            ",cChecker as " & PM.A43_cChecker & _
            ",dCheckDate as " & PM.A44_dCheckDate & _
            ",cCloser as " & PM.A45_cCloser & _
            ",dCloseDate as " & PM.A46_dCloseDate & _
            ",cAccounter as " & PM.A47_cAccounter & _
            ",dAccountDate as " & PM.A48_dAccountDate & _
            ",TemplateId as " & PM.A49_TemplateId & _
            ",cDef1_M as " & DefM01 & _
            ",cDef2_M as " & DefM02 & _
            ",cDef3_M as " & DefM03 & _
            ",cDef4_M as " & DefM04 & _
            ",cDef5_M as " & DefM05 & _
            ",bChecked as " & PM.A55_bChecked & _
            ",bClosed as " & PM.A56_bClosed & _
            ",bAccounted as " & PM.A57_bAccounted & _
            ",iMoney as " & PM.A58_iMoney & _
            ",iYear as " & PM.A59_iYear & _
            ",iMonth as " & PM.A60_iMonth & _
            ",iReceiveMoney as " & PM.A61_iReceiveMoney & _
            " from " & str
        Return str
    End Function
    ''' <summary>
    ''' 根据单据类别和客户编码查询对应的单据
    ''' </summary>
    ''' <param name="cCusCode">客户编码</param>
    ''' <param name="cVouchType">单据类型</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Query_byCus(ByVal cVouchType As String, ByVal cCusCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' Matches only on the stored cCusCode; the vendor columns play no part.
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cCusCode='" & SqlText(cCusCode) & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 根据单据类别和供应商编码查询对应的单据
    ''' </summary>
    ''' <param name="cVenCode">供应商编码</param>
    ''' <param name="cVouchType">单据类型</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Query_byVen(ByVal cVouchType As String, ByVal cVenCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' Matches only on the stored cVenCode; the customer columns play no part.
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cVenCode='" & SqlText(cVenCode) & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 查询语句，根据具体的数据库提供程序，采用不同的查询策略
    ''' </summary>
    ''' <param name="Filter">查询条件</param>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' Access runs the inline joined query, while SQL Server reads V_OrderMain, which
        ' UpgradeNew must have created. For any other provider no case matches, and the function
        ' returns Nothing.
        Select Case Common.DataBase.Provider
            Case Common.DataBase.DataProvider.Access
                Return myQuery_bySQLString(Filter, cmd)
            Case Common.DataBase.DataProvider.SqlServer
                Return myQuery_byView(Filter, cmd)
        End Select
    End Function
    ''' <summary>
    ''' 采用字符串查询
    ''' </summary>
    ''' <param name="Filter">查询条件</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function myQuery_bySQLString(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' The local str shadows the field here, though getQueryString still overwrites the field.
        Dim str As String = getQueryString(Filter)
        '定义数据表
        Dim dt As DataTable
        dt = GetDt(str, cmd)
        '把数据表转换为模型
        Return TableToModel(dt)
    End Function
    ''' <summary>
    ''' 采用视图查询
    ''' </summary>
    ''' <param name="Filter">过滤语句</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function myQuery_byView(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' The view already contains the joins, so only the filter and the cCode order are added.
        ' The filter can name any view column, such as cCusName.
        str = "select * from V_OrderMain"
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        str &= " order by cCode"
        Dim dt As DataTable = GetDt(str, cmd)
        Return TableToModel(dt)
    End Function
    ''' <summary>
    ''' 采用存贮过程查询
    ''' </summary>
    ''' <param name="cCode">单据编码</param>
    ''' <param name="cVouchType">单据类型</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function myQuery_byProcedure(ByVal cCode As String, ByVal cVouchType As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        ' Calls the procedure by name with both values as escaped, quoted literals. Its result has
        ' the view's columns, so TableToModel reads it unchanged.
        str = "exec p_orderMain @cCode='" & SqlText(cCode) & "',@cVouchType='" & SqlText(cVouchType) & "'"
        Dim dt As DataTable = GetDt(str, cmd)
        Return TableToModel(dt)
    End Function
    ''' <summary>
    ''' 把表值转换为模型
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TableToModel(ByVal dt As DataTable) As OrderInfoCollection
        ' Maps each row by column name, so every read route must supply all of these columns,
        ' including the joined names. A missing column makes the DataRow indexer throw.
        Dim mc As New OrderInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New OrderInfo()
            mdl.A01_ID = ConvertData.todbl(dr("Id"))
            mdl.A02_cCode = ConvertData.tostr(dr("cCode"), True)
            mdl.A03_cVouchType = ConvertData.tostr(dr("cVouchType"), True)
            ' Flags are read by comparing their text, lowercased, with Boolean.TrueString
            ' lowercased. Only text equal to "true" in any case gives True; any other text gives
            ' False.
            mdl.A04_bRed = IIf(ConvertData.tostr(dr("bRed"), True).ToLower = Boolean.TrueString.ToLower, True, False)
            mdl.A05_bRdFlag = IIf(ConvertData.tostr(dr("bRdFlag"), True).ToLower = Boolean.TrueString.ToLower, True, False)
            mdl.A06_cSource = ConvertData.tostr(dr("cSource"), True)
            mdl.A07_cBusCode = ConvertData.tostr(dr("cBusCode"), True)
            ' A date stays Nothing when the column's text form is empty; otherwise the raw column
            ' value is assigned. IIf evaluates both branches, but only the chosen one is returned.
            mdl.A08_dDate = IIf(ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            mdl.A09_cWhCode = ConvertData.tostr(dr("cWhCode"), True)
            mdl.A10_cWhName = ConvertData.tostr(dr("cWhName"), True)
            mdl.A11_cWhCode2 = ConvertData.tostr(dr("cWhCode2"), True)
            mdl.A12_cWhName2 = ConvertData.tostr(dr("cWhName2"), True)
            mdl.A13_cCusCode = ConvertData.tostr(dr("cCusCode"), True)
            mdl.A14_cCusName = ConvertData.tostr(dr("cCusName"), True)
            mdl.A15_cCusAbbName = ConvertData.tostr(dr("cCusAbbName"), True)
            mdl.A16_cCusCCode = ConvertData.tostr(dr("cCusCCode"), True)
            mdl.A17_cCusCName = ConvertData.tostr(dr("cCusCName"), True)
            mdl.A18_cDef1_Cus = ConvertData.tostr(dr("cDef1_Cus"), True)
            mdl.A19_cDef2_Cus = ConvertData.tostr(dr("cDef2_Cus"), True)
            mdl.A20_cDef3_Cus = ConvertData.tostr(dr("cDef3_Cus"), True)
            mdl.A21_cVenCode = ConvertData.tostr(dr("cVenCode"), True)
            mdl.A22_cVenName = ConvertData.tostr(dr("cVenName"), True)
            mdl.A23_cVenAbbName = ConvertData.tostr(dr("cVenAbbName"), True)
            mdl.A24_cVenCCode = ConvertData.tostr(dr("cVenCCode"), True)
            mdl.A25_cVenCName = ConvertData.tostr(dr("cVenCName"), True)
            mdl.A26_cDef1_Ven = ConvertData.tostr(dr("cDef1_Ven"), True)
            mdl.A27_cDef2_Ven = ConvertData.tostr(dr("cDef2_Ven"), True)
            mdl.A28_cDef3_Ven = ConvertData.tostr(dr("cDef3_Ven"), True)
            mdl.A29_cSTCode = ConvertData.tostr(dr("cSTCode"), True)
            mdl.A30_cSTName = ConvertData.tostr(dr("cSTName"), True)
            mdl.A31_cPTCode = ConvertData.tostr(dr("cPTCode"), True)
            mdl.A32_cPTName = ConvertData.tostr(dr("cPTName"), True)
            mdl.A33_cDepCode = ConvertData.tostr(dr("cDepCode"), True)
            mdl.A34_cDepName = ConvertData.tostr(dr("cDepName"), True)
            mdl.A35_cPsnCode = ConvertData.tostr(dr("cPsnCode"), True)
            mdl.A36_cPsnName = ConvertData.tostr(dr("cPsnName"), True)
            mdl.A37_cORdCode = ConvertData.tostr(dr("cORdCode"), True)
            mdl.A38_cORdName = ConvertData.tostr(dr("cORdName"), True)
            mdl.A39_cIRdCode = ConvertData.tostr(dr("cIRdCode"), True)
            mdl.A40_cIRdName = ConvertData.tostr(dr("cIRdName"), True)
            mdl.A41_cMemo = ConvertData.tostr(dr("cMemo"), True)
            mdl.A42_cMaker = ConvertData.tostr(dr("cMaker"), True)
            mdl.A43_cChecker = ConvertData.tostr(dr("cChecker"), True)
            mdl.A44_dCheckDate = IIf(ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            mdl.A45_cCloser = ConvertData.tostr(dr("cCloser"), True)
            mdl.A46_dCloseDate = IIf(ConvertData.tostr(dr("dCloseDate"), True) = "", Nothing, dr("dCloseDate"))
            mdl.A47_cAccounter = ConvertData.tostr(dr("cAccounter"), True)
            mdl.A48_dAccountDate = IIf(ConvertData.tostr(dr("dAccountDate"), True) = "", Nothing, dr("dAccountDate"))
            ' TemplateId, iMoney, iYear, iMonth and iReceiveMoney all pass through
            ' ConvertData.todbl, as ID does.
            mdl.A49_TemplateId = ConvertData.todbl(dr("TemplateId"))
            mdl.A50_cDef1_M = ConvertData.tostr(dr("cDef1_M"), True)
            mdl.A51_cDef2_M = ConvertData.tostr(dr("cDef2_M"), True)
            mdl.A52_cDef3_M = ConvertData.tostr(dr("cDef3_M"), True)
            mdl.A53_cDef4_M = ConvertData.tostr(dr("cDef4_M"), True)
            mdl.A54_cDef5_M = ConvertData.tostr(dr("cDef5_M"), True)
            mdl.A55_bChecked = IIf(ConvertData.tostr(dr("bChecked"), True).ToLower = Boolean.TrueString.ToLower, True, False)
            mdl.A56_bClosed = IIf(ConvertData.tostr(dr("bClosed"), True).ToLower = Boolean.TrueString.ToLower, True, False)
            mdl.A57_bAccounted = IIf(ConvertData.tostr(dr("bAccounted"), True).ToLower = Boolean.TrueString.ToLower, True, False)
            mdl.A58_iMoney = ConvertData.todbl(dr("iMoney"))
            mdl.A59_iYear = ConvertData.todbl(dr("iYear"))
            mdl.A60_iMonth = ConvertData.todbl(dr("iMonth"))
            mdl.A61_iReceiveMoney = ConvertData.todbl(dr("iReceiveMoney"))
            mc.Add(mdl)
        Next
        Return mc
    End Function
    ''' <summary>
    ''' 获取单据表中的最大ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getMaxId(Optional ByVal cmd As DbCommand = Nothing) As Integer
        ' Returns the highest ID across all voucher types. It is converted through
        ' ConvertData.todbl and then to Integer on return.
        str = "select max(id) from OrderMain"
        Return ConvertData.todbl(execCmd(str, cmd))
    End Function
    ''' <summary>
    ''' 查询关联单据头
    ''' </summary>
    ''' <param name="cVouchType">订单类别</param>
    ''' <param name="cOrderCode">订单编码</param>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Query_byJoinOrder(ByVal cVouchType As String, ByVal cOrderCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        ' Finds headers linked to the given voucher through detail rows, in either direction. The
        ' first branch returns headers whose detail DetailId points at an AutoId of this voucher's
        ' details. The second returns headers owning an AutoId that this voucher's details point
        ' to. For example, if this voucher has a detail with AutoId 10 and DetailId 5, then a
        ' header with a detail whose DetailId is 10 qualifies, and so does the header owning
        ' detail AutoId 5.
        Filter = "Id in(select b.Id from OrderDetail a,OrderMain b where a.Id=b.Id and a.DetailId in(select a.AutoId from OrderDetail a,OrderMain b where a.Id=b.Id and b.cVouchType='" & _
        SqlText(cVouchType) & _
        "' and b.cCode='" & _
        SqlText(cOrderCode) & _
        "')) or Id in(select b.Id from OrderDetail a,OrderMain b where a.Id=b.Id and a.AutoId in(select a.DetailId from OrderDetail a,OrderMain b where a.Id=b.Id and b.cVouchType='" & _
        SqlText(cVouchType) & _
        "' and b.cCode='" & SqlText(cOrderCode) & "'))"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 是否有出入库单据的存在
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExistStockVouch(Optional ByVal cmd As DbCommand = Nothing) As Boolean
        ' Counts headers whose type is one of the six VouchType values A06 through A11. A single
        ' such row makes the result True.
        str = "select count(*) from OrderMain where cVouchType in('" & _
                VouchType.A06_采购入库单 & "','" & _
                VouchType.A07_产成品入库单 & "','" & _
                VouchType.A08_其它入库单 & "','" & _
                VouchType.A09_销售出库单 & "','" & _
                VouchType.A10_材料出库单 & "','" & _
                VouchType.A11_其它出库单 & "')"
        Return IIf(ConvertData.todbl(execCmd(str, cmd)) > 0, True, False)
    End Function
    ''' <summary>
    ''' 是否已经使用
    ''' </summary>
    ''' <param name="cCode">单据编码</param>
    ''' <param name="cVouchType">单据类型</param>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isUsed(ByVal cCode As String, ByVal cVouchType As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        ' The base query selects the detail AutoIds of the given voucher. Each case either returns
        ' False at once or narrows those rows to ones that another detail references through
        ' DetailId. A type with no case keeps the base query unchanged.
        str = "select a.AutoId from OrderDetail a,OrderMain b where a.Id=b.Id and b.cCode='" & SqlText(cCode) & "' and b.cVouchType='" & SqlText(cVouchType) & "'"
        Select Case cVouchType
            Case VouchType.A01_采购订单
                str &= " and a.AutoId in (select DetailId from OrderDetail)"
            Case VouchType.A02_采购发票
                Return False
            Case VouchType.A03_销售订单
                str &= " and a.AutoId in (select DetailId from OrderDetail)"
            Case VouchType.A04_发货单
                ' An A04 voucher counts as used only when a detail of an A05 voucher references
                ' it.
                str &= " and a.AutoId in (select DetailId from OrderDetail a,OrderMain b where a.Id=b.Id and cVouchType='" & _
                        VouchType.A05_销售发票 & _
                        "')"
            Case VouchType.A05_销售发票
                Return False
            Case VouchType.A06_采购入库单
                str &= " and a.AutoId in (select DetailId from OrderDetail)"
            Case VouchType.A07_产成品入库单
                Return False
            Case VouchType.A08_其它入库单
                Return False
            Case VouchType.A09_销售出库单
                Return False
            Case VouchType.A10_材料出库单
                Return False
            Case VouchType.A11_其它出库单
                Return False
            Case VouchType.A12_调拨单
                Return False
            Case VouchType.A13_盘点单
                Return False
            Case VouchType.A14_组装单
                Return False
            Case VouchType.A15_拆卸单
                Return False
            Case VouchType.A16_形态转换单
                Return False
            Case VouchType.A24_生产订单
                ' For A24, references count only from vouchers whose type is not A27. Because the
                ' condition is on b.cVouchType, detail rows with no matching header are excluded
                ' as well.
                str &= " and a.AutoId in (select a.DetailId from OrderDetail a left join OrderMain b on a.Id=b.Id where b.cVouchType<>'" & _
                        VouchType.A27_物料清单 & _
                        "')"
            Case VouchType.A27_物料清单
                str &= " and a.AutoId in (select DetailId from OrderDetail)"
        End Select
        ' The execCmd result is converted with ConvertData.todbl, and a nonzero value counts as
        ' used. When the value is zero, the function ends without a Return and so yields False.
        If ConvertData.todbl(execCmd(str, cmd)) <> 0 Then
            '已经使用
            Return True
        Else
            '还没有使用
        End If
    End Function
#End Region
End Class
End Namespace
