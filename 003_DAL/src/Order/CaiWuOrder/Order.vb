' Stores and reads financial orders in the CaiWuOrder table, where each row is keyed by the pair
' cCode plus cVouchType. The schema is created and widened per database provider by a chain of
' upgrade steps: UpgradeNew runs the newest step, and each step first runs the one before it.
' Writes build literal SQL, with values escaped by SqlText. Reads go through getQueryString, which
' wraps the base row in a chain of left joins that add names, and myQuery then maps each row onto
' an OrderInfo. Every call passes its optional DbCommand straight to DataBase, so a caller can run
' several calls on one command.
Imports Model.Order.CaiWuOrder
Imports Model.Constant
Imports Common
Imports DAL.Order
Imports OrderProperty
Namespace Order.CaiWuOrder
Public Class [Order]
    ''' <summary>
    ''' Scratch buffer for the SQL text of the current call, written by most methods. Because it is
    ''' shared, two calls running at once on one instance would overwrite each other's text.
    ''' getQueryString_byVouchType also relies on it: it reads back what getQueryString left there
    ''' and then replaces it.
    ''' </summary>
    Private str As String
    ''' <summary>
    ''' Factory that returns a new instance, so each caller gets its own str buffer.
    ''' </summary>
    Public Shared Function Create() As [Order]
        Return New [Order]()
    End Function
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Callers add the surrounding quotes themselves.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    ''' <summary>
    ''' Deletes every row but keeps the table and its columns.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from CaiWuOrder"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Public entry point for schema upgrades. It calls only the newest step, which pulls in the
    ''' older steps in order.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20090429(cmd)
    End Sub

#Region "升级"
    ''' <summary>
    ''' Runs the older step first so the table exists before it is altered. Any failure is caught
    ''' and shown as a message instead of being thrown, and the statements after the failing one in
    ''' this Try are skipped.
    ''' </summary>
    Private Sub Upgrade20090429(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
        Try
            ' For a provider other than Access or SqlServer, no statement runs.
            Select Case DataBase.Provider
                Case Common.DataBase.DataProvider.Access
                    ' Widens cSSCode from the 2 characters used at creation to 20. Unlike the
                    ' cPZCode step below, this alter has no existence check and runs on every
                    ' upgrade.
                    str = "alter table CaiWuOrder alter column cSSCode text(20)"
                    DataBase.execCmd(str, cmd)
                Case Common.DataBase.DataProvider.SqlServer
                    str = "alter table CaiWuOrder alter column cSSCode nvarchar(20)"
                    DataBase.execCmd(str, cmd)
            End Select
            ' The ExistField check means cPZCode is added only once, however often the upgrade is
            ' run.
            If DataBase.ExistField("CaiWuOrder", "cPZCode", cmd) = False Then
                Select Case DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "alter table CaiWuOrder add cPZCode text(20)"
                        DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "alter table CaiWuOrder add cPZCode nvarchar(20)"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Creates the table only when it is missing. Creation gives cSSCode 2 characters and no
    ''' cPZCode column; the next step widens the first and adds the second. No primary key is
    ''' declared, so the uniqueness of cCode plus cVouchType rests only on the count check in
    ''' Insert.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Try
            If DataBase.ExistTable("CaiWuOrder", cmd) = False Then
                Select Case DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        ' Access stores iMoney as float, while the SQL Server branch uses
                        ' numeric(18, 2), which rounds amounts to two decimals. The same value can
                        ' therefore read back differently per provider.
                        str = "CREATE TABLE [CaiWuOrder] ([cCode] text(20) ,[cVouchType] text(20) ,[bRed] bit ,[dDate] datetime ,[cDepCode] text(20) ,[cPsnCode] text(20)  ,[cCusCode] text(20) ,[cVenCode] text(20) ,[cKeMuCode] text(20) ,[cKeMuCode2] text(20) ,[cSSCode] text(2),[iMoney] float,[cMemo] text(100) ,[cMaker] text(10) ,[cChecker] text(10) ,[dCheckDate] datetime ,[TemplateId] int,[cDef1_M] text(20) ,[cDef2_M] text(20) ,[cDef3_M] text(50)  ,[cDef4_M] text(50) ,[cDef5_M] text(100) ,[bChecked] bit  ,[iYear] int ,[iMonth] int ) "
                        DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        ' On SQL Server only the two key columns are NOT NULL; every other column
                        ' accepts Null.
                        str = "CREATE TABLE [dbo].[CaiWuOrder] ([cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[cVouchType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[bRed] [bit] NULL ,[dDate] [datetime] NULL ,[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cCusCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cVenCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cKeMuCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cKeMuCode2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cSSCode] [nvarchar] (2) COLLATE Chinese_PRC_CI_AS NULL ,[iMoney] [numeric](18, 2) NULL ,[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[cChecker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[dCheckDate] [datetime] NULL ,[TemplateId] [int] NULL ,[cDef1_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef2_M] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef3_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef4_M] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef5_M] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[bChecked] [bit] NULL ,[iYear] [int] NULL ,[iMonth] [int] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Removes the row or rows that match both key parts. When nothing matches, nothing is deleted
    ''' and no error is raised.
    ''' </summary>
    Public Sub Delete(ByVal cCode As String, ByVal cVouchType As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from CaiWuOrder where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Adds one order from mdl.Nuke. The duplicate check and the insert are two separate statements
    ''' sent through the same cmd.
    ''' </summary>
    Public Sub Insert(ByVal mdl As OrderInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        '判断是否存在单号
        str = "select count(*) from CaiWuOrder where cCode='" & SqlText(mdl.Nuke.A01_cCode) & "' and cVouchType='" & SqlText(mdl.Nuke.A02_cVouchType) & "'"
        ' A nonzero count means this code already exists for this voucher type, so the call throws
        ' before anything is written.
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("已经存在单据号[" & mdl.Nuke.A01_cCode & "]")
        End If

        ' getBoolean turns the flag into the provider's SQL literal; the same helper builds the
        ' bType filters in getQueryString.
        Dim bRed As String = DataBase.getBoolean(mdl.Nuke.A03_bRed)
        Dim cDepCode, cPsnCode, cCusCode, cVenCode, cKeMuCode, cKeMuCode2, cSSCode As String
        Dim dDate, dCheckDate As String
        Dim iYear, iMonth As String

        ' getDate gives the date literal. iYear and iMonth are copied from the same date and
        ' stored alongside it. For example, a date in month 3 stores iMonth as "3" with no leading
        ' zero, because the Integer is converted implicitly to String.
        dDate = DataBase.getDate(mdl.Nuke.A04_dDate)
        iYear = mdl.Nuke.A04_dDate.Year
        iMonth = mdl.Nuke.A04_dDate.Month

        ' An empty code becomes the bare keyword Null, unquoted; any other code is escaped and
        ' quoted. In VB a Nothing string compares equal to "", so Nothing is also stored as Null.
        ' The same rule applies to all seven code columns below.
        cDepCode = IIf(mdl.Nuke.A05_cDepCode = "", "Null", "'" & SqlText(mdl.Nuke.A05_cDepCode) & "'")
        cPsnCode = IIf(mdl.Nuke.A07_cPsnCode = "", "Null", "'" & SqlText(mdl.Nuke.A07_cPsnCode) & "'")
        cCusCode = IIf(mdl.Nuke.A09_cCusCode = "", "Null", "'" & SqlText(mdl.Nuke.A09_cCusCode) & "'")
        cVenCode = IIf(mdl.Nuke.A17_cVenCode = "", "Null", "'" & SqlText(mdl.Nuke.A17_cVenCode) & "'")
        cKeMuCode = IIf(mdl.Nuke.A25_cKeMuCode = "", "Null", "'" & SqlText(mdl.Nuke.A25_cKeMuCode) & "'")
        cKeMuCode2 = IIf(mdl.Nuke.A27_cKeMuCode2 = "", "Null", "'" & SqlText(mdl.Nuke.A27_cKeMuCode2) & "'")
        cSSCode = IIf(mdl.Nuke.A29_cSSCode = "", "Null", "'" & SqlText(mdl.Nuke.A29_cSSCode) & "'")

        ' dCheckDate goes through getDate exactly as dDate does.
        dCheckDate = DataBase.getDate(mdl.Nuke.A35_dCheckDate)

        Dim bChecked As String = DataBase.getBoolean(mdl.Nuke.A42_bChecked)
        ' The column list and the value list must stay in the same order; cPZCode is last in both.
        ' iMoney and TemplateId are concatenated unquoted as the text of their values.
        str = "Insert into CaiWuOrder(cCode,cVouchType,bRed,dDate,cDepCode,cPsnCode,cCusCode,cVenCode,cKeMuCode,cKeMuCode2,cSSCode,iMoney,cMemo,cMaker,cChecker,dCheckDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,bChecked,iYear,iMonth,cPZCode)values(" & _
        DataBase.getString(mdl.Nuke.A01_cCode) & "," & _
        DataBase.getString(mdl.Nuke.A02_cVouchType) & "," & _
        bRed & "," & _
        dDate & "," & _
        cDepCode & "," & _
        cPsnCode & "," & _
        cCusCode & "," & _
        cVenCode & "," & _
        cKeMuCode & "," & _
        cKeMuCode2 & "," & _
        cSSCode & "," & _
        mdl.Nuke.A31_iMoney & "," & _
        DataBase.getString(mdl.Nuke.A32_cMemo) & "," & _
        DataBase.getString(mdl.Nuke.A33_cMaker) & "," & _
        DataBase.getString(mdl.Nuke.A34_cChecker) & "," & _
        dCheckDate & "," & _
        mdl.Nuke.A36_TemplateId & "," & _
        DataBase.getString(mdl.Nuke.A37_cDef1_M) & "," & _
        DataBase.getString(mdl.Nuke.A38_cDef2_M) & "," & _
        DataBase.getString(mdl.Nuke.A39_cDef3_M) & "," & _
        DataBase.getString(mdl.Nuke.A40_cDef4_M) & "," & _
        DataBase.getString(mdl.Nuke.A41_cDef5_M) & "," & _
        bChecked & "," & _
        iYear & "," & iMonth & "," & _
        DataBase.getString(mdl.Nuke.A45_cPZCode) & ")"

        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "Update"
    ''' <summary>
    ''' Rewrites every non-key column of the row that matches the key pair. If no row matches,
    ''' nothing changes and no error is raised, because there is no existence check here. cPZCode is
    ''' also overwritten from the model, so the model must carry the value set by SignPZCode for
    ''' that link to survive.
    ''' </summary>
    Public Sub Update(ByVal mdl As OrderInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim bRed As String = DataBase.getBoolean(mdl.Nuke.A03_bRed)
        Dim cDepCode, cPsnCode, cCusCode, cVenCode, cKeMuCode, cKeMuCode2, cSSCode As String
        Dim dDate, dCheckDate As String
        Dim iYear, iMonth As String

        ' iYear and iMonth are recomputed from the new date, so they stay consistent with dDate.
        dDate = DataBase.getDate(mdl.Nuke.A04_dDate)
        iYear = mdl.Nuke.A04_dDate.Year
        iMonth = mdl.Nuke.A04_dDate.Month

        cDepCode = IIf(mdl.Nuke.A05_cDepCode = "", "Null", "'" & SqlText(mdl.Nuke.A05_cDepCode) & "'")
        cPsnCode = IIf(mdl.Nuke.A07_cPsnCode = "", "Null", "'" & SqlText(mdl.Nuke.A07_cPsnCode) & "'")
        cCusCode = IIf(mdl.Nuke.A09_cCusCode = "", "Null", "'" & SqlText(mdl.Nuke.A09_cCusCode) & "'")
        cVenCode = IIf(mdl.Nuke.A17_cVenCode = "", "Null", "'" & SqlText(mdl.Nuke.A17_cVenCode) & "'")
        cKeMuCode = IIf(mdl.Nuke.A25_cKeMuCode = "", "Null", "'" & SqlText(mdl.Nuke.A25_cKeMuCode) & "'")
        cKeMuCode2 = IIf(mdl.Nuke.A27_cKeMuCode2 = "", "Null", "'" & SqlText(mdl.Nuke.A27_cKeMuCode2) & "'")
        cSSCode = IIf(mdl.Nuke.A29_cSSCode = "", "Null", "'" & SqlText(mdl.Nuke.A29_cSSCode) & "'")

        dCheckDate = DataBase.getDate(mdl.Nuke.A35_dCheckDate)

        Dim bChecked As String = DataBase.getBoolean(mdl.Nuke.A42_bChecked)
        str = "update CaiWuOrder set " & _
        "bRed=" & bRed & "," & _
        "dDate=" & dDate & "," & _
        "cDepCode=" & cDepCode & "," & _
        "cPsnCode=" & cPsnCode & "," & _
        "cCusCode=" & cCusCode & "," & _
        "cVenCode=" & cVenCode & "," & _
        "cKeMuCode=" & cKeMuCode & "," & _
        "cKeMuCode2=" & cKeMuCode2 & "," & _
        "cSSCode=" & cSSCode & "," & _
        "iMoney=" & mdl.Nuke.A31_iMoney & "," & _
        "cMemo=" & DataBase.getString(mdl.Nuke.A32_cMemo) & "," & _
        "cMaker=" & DataBase.getString(mdl.Nuke.A33_cMaker) & "," & _
        "cChecker=" & DataBase.getString(mdl.Nuke.A34_cChecker) & "," & _
        "dCheckDate=" & dCheckDate & "," & _
        "TemplateId=" & mdl.Nuke.A36_TemplateId & "," & _
        "cDef1_M=" & DataBase.getString(mdl.Nuke.A37_cDef1_M) & "," & _
        "cDef2_M=" & DataBase.getString(mdl.Nuke.A38_cDef2_M) & "," & _
        "cDef3_M=" & DataBase.getString(mdl.Nuke.A39_cDef3_M) & "," & _
        "cDef4_M=" & DataBase.getString(mdl.Nuke.A40_cDef4_M) & "," & _
        "cDef5_M=" & DataBase.getString(mdl.Nuke.A41_cDef5_M) & "," & _
        "bChecked=" & bChecked & "," & _
        "iYear=" & iYear & "," & _
        "iMonth=" & iMonth & "," & _
        "cPZCode=" & DataBase.getString(mdl.Nuke.A45_cPZCode) & _
        " where cCode='" & SqlText(mdl.Nuke.A01_cCode) & "' and cVouchType='" & SqlText(mdl.Nuke.A02_cVouchType) & "'"

        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "Query"
    ''' <summary>
    ''' Returns all orders of one voucher type, with joined names, ordered by cCode.
    ''' </summary>
    Public Function Query(ByVal cVouchType As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "'"

        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' Looks up one order by its key pair. It returns the first row found, or Nothing when there is
    ''' none.
    ''' </summary>
    Public Function Query(ByVal cVouchType As String, ByVal cCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfo
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cCode='" & SqlText(cCode) & "'"

        Dim cols As OrderInfoCollection = myQuery(Filter, cmd)

        If cols.Count <> 0 Then
            Return cols.Item(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Lighter than myQuery: it reads only cCode, with no joins, sorted by code. cVouchType is
    ''' copied from the argument rather than read from the row.
    ''' </summary>
    Public Function QueryOrderList(ByVal cVouchType As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Order.OrderListCollection
        str = "select cCode from CaiWuOrder where cVouchType='" & SqlText(cVouchType) & "' order by cCode"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim cols As New Model.Order.OrderListCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New Model.Order.OrderList
            mdl.cCode = ConvertData.tostr(dr.Item("cCode"), True)
            mdl.cVouchType = cVouchType
            cols.Add(mdl)
        Next

        Return cols
    End Function
    ''' <summary>
    ''' Builds the read query as nested derived tables. Each step wraps the previous result as alias
    ''' a, left-joins one lookup as alias b and adds that lookup's name columns. The left joins keep
    ''' orders that have no match, leaving the added names Null. iYear and iMonth are cast to text
    ''' with each provider's own function. Filter is inserted as is, so callers must escape any
    ''' values in it.
    ''' </summary>
    Public Function getQueryString(Optional ByVal Filter As String = "") As String
        Dim s_iYear, s_iMonth As String
        Select Case DataBase.Provider
            Case DataBase.DataProvider.Access
                s_iYear = "cstr(iYear) as iYear"
                s_iMonth = "cstr(iMonth) as iMonth"
            Case DataBase.DataProvider.SqlServer
                s_iYear = "convert(varchar(50),iYear) as iYear"
                s_iMonth = "convert(varchar(50),iMonth) as iMonth"
        End Select

        str = "select cCode,cVouchType,bRed,dDate,cDepCode,cPsnCode,cCusCode,cVenCode,cKeMuCode,cKeMuCode2,cSSCode,iMoney,cMemo,cMaker,cChecker,dCheckDate,TemplateId,cDef1_M,cDef2_M,cDef3_M,cDef4_M,cDef5_M,bChecked," & s_iYear & "," & s_iMonth & ",cPZCode from CaiWuOrder"
        '查询条件
        If Filter <> "" Then
            ' The filter goes on the innermost select, so it can refer only to CaiWuOrder's own
            ' columns and not to the joined names.
            str &= " where " & Filter
        End If
        '此句必须有,否则数据库报错
        str = "(" & str & ")a"

        '部门档案
        Dim sdepart As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
        ' Departments are the GradeBase rows of the department type, matched on cDepCode.
        str = "(select a.*,b.cName as cDepName from " & str & " left join " & sdepart & " on a.cDepCode=b.cCode)a"
        '人员档案
        str = "(select a.*,b.cPsnName from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"
        '客户
        Dim scus As String = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(False) & ")b"
        ' Customers are the CustomerVendor rows whose bType is false. This join also brings in
        ' cCusCCode, which the next step joins on.
        str = "(select a.*,b.cDWName as cCusName,b.cDWAbbName as cCusAbbName,b.cDWCCode as cCusCCode,b.cDef1_DW as cDef1_Cus,b.cDef2_DW as cDef2_Cus,b.cDef3_DW as cDef3_Cus from " & str & " left join " & scus & " on a.cCusCode=b.cDWCode)a"
        '客户分类
        Dim scusc As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A02_客户分类 & "')b"
        ' Must come after the customer join, because cCusCCode exists in a only from that step
        ' onward.
        str = "(select a.*,b.cName as cCusCName from " & str & " left join " & scusc & " on a.cCusCCode=b.cCode)a"
        '供应商
        Dim sven As String = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(True) & ")b"
        ' Vendors are the CustomerVendor rows whose bType is true, mirroring the customer join.
        str = "(select a.*,b.cDWName as cVenName,b.cDWAbbName as cVenAbbName,b.cDWCCode as cVenCCode,b.cDef1_DW as cDef1_Ven,b.cDef2_DW as cDef2_Ven,b.cDef3_DW as cDef3_Ven from " & str & " left join " & sven & " on a.cVenCode=b.cDWCode)a"
        '供应商分类
        Dim svenc As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A03_供应商分类 & "')b"
        ' Depends on cVenCCode from the vendor join just above.
        str = "(select a.*,b.cName as cVenCName from " & str & " left join " & svenc & " on a.cVenCCode=b.cCode)a"
        '科目
        Dim skemu As String = "(select * from GradeBase Where cGradeBaseType='" & Model.Constant.GradeBaseType.A05_科目档案 & "')b"
        ' The same subject subquery is used twice: first on cKeMuCode for cKeMuName, then on
        ' cKeMuCode2 for cKeMuName2. Reusing alias b is legal because each wrap starts a new
        ' scope.
        str = "(select a.*,b.cName as cKeMuName from " & str & " left join " & skemu & " on a.cKeMuCode=b.cCode)a"
        str = "(select a.*,b.cName as cKeMuName2 from " & str & " left join " & skemu & " on a.cKeMuCode2=b.cCode)a"
        '结算方式
        Dim sss As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A06_结算方式 & "')b"
        ' The last step is left unwrapped and sorts by cCode. TOP 100 PERCENT is needed because
        ' SQL Server rejects ORDER BY inside a derived table without TOP, and
        ' getQueryString_byVouchType wraps this text as one.
        str = "select top 100 percent a.*,b.cName as cSSName from " & str & " left join " & sss & " on a.cSSCode=b.cCode order by a.cCode"


        Return str
    End Function

    ''' <summary>
    ''' Builds, without running it, a query over the joined rows for one voucher type. Each column
    ''' is renamed to a caption: fixed names come from OrderInfo.PM, the customer, vendor and order
    ''' user-defined fields take the names stored in Define.Setting, and the subject columns take
    ''' names chosen by voucher type.
    ''' </summary>
    Public Function getQueryString_byVouchType(ByVal cVouchType As String) As String
        Dim Filter As String = "cVouchType='" & SqlText(cVouchType) & "'"
        str = getQueryString(Filter)
        ' Wraps the sorted joined query as derived table a, which is why getQueryString adds TOP.
        str = "(" & str & ")a"

        Dim p As OrderProperty.CaiWuOrder.PropertyName
        Dim propName As Model.Order.CaiWuOrder.OrderInfo.PropertyName = Model.Order.CaiWuOrder.OrderInfo.PM
        Dim DefSetting As New DAL.Other.Define.Setting

        Dim cus01, cus02, cus03 As String
        ' The caption lookups pass Nothing as the command, since this method takes no cmd.
        cus01 = DefSetting.getDefineByName(Model.Constant.DefineId.Cus01, Nothing)
        cus02 = DefSetting.getDefineByName(Model.Constant.DefineId.Cus02, Nothing)
        cus03 = DefSetting.getDefineByName(Model.Constant.DefineId.Cus03, Nothing)
        Dim ven01, ven02, ven03 As String
        ven01 = DefSetting.getDefineByName(Model.Constant.DefineId.Ven01, Nothing)
        ven02 = DefSetting.getDefineByName(Model.Constant.DefineId.Ven02, Nothing)
        ven03 = DefSetting.getDefineByName(Model.Constant.DefineId.Ven03, Nothing)
        Dim m01, m02, m03, m04, m05 As String
        m01 = DefSetting.getDefineByName(Model.Constant.DefineId.M01, Nothing)
        m02 = DefSetting.getDefineByName(Model.Constant.DefineId.M02, Nothing)
        m03 = DefSetting.getDefineByName(Model.Constant.DefineId.M03, Nothing)
        m04 = DefSetting.getDefineByName(Model.Constant.DefineId.M04, Nothing)
        m05 = DefSetting.getDefineByName(Model.Constant.DefineId.M05, Nothing)

        ' The four subject code and name columns get labels that depend on cVouchType; every other
        ' label is the same for all types.
        p = OrderProperty.CaiWuOrder.Order.getOrderPropertyName(cVouchType)

        ' Each caption is inserted as a bare column alias, unquoted.
        str = "select cCode as " & propName.A01_cCode & ",cVouchType as " & propName.A02_cVouchType & ",bRed as " & propName.A03_bRed & ",dDate as " & propName.A04_dDate & ",cDepCode as " & propName.A05_cDepCode & ",cDepName as " & propName.A06_cDepName & ",cPsnCode as " & propName.A07_cPsnCode & ",cPsnName as " & propName.A08_cPsnName & ",cCusCode as " & propName.A09_cCusCode & ",cCusName as " & propName.A10_cCusName & ",cCusAbbName as " & propName.A11_cCusAbbName & ",cCusCCode as " & propName.A12_cCusCCode & ",cCusCName as " & propName.A13_cCusCName & ",cDef1_Cus as " & cus01 & ",cDef2_Cus as " & cus02 & ",cDef3_Cus as " & cus03 & ",cVenCode as " & propName.A17_cVenCode & ",cVenName as " & propName.A18_cVenName & ",cVenAbbName as " & propName.A19_cVenAbbName & ",cVenCCode as " & propName.A20_cVenCCode & ",cVenCName as " & propName.A21_cVenCName & ",cDef1_Ven as " & ven01 & ",cDef2_Ven as " & ven02 & ",cDef3_Ven as " & ven03 & ",cKeMuCode as " & p.A01_cKeMuCode & ",cKeMuName as " & p.A02_cKeMuName & ",cKeMuCode2 as " & p.A03_cKeMuCode2 & ",cKeMuName2 as " & p.A04_cKeMuName2 & ",cSSCode as " & propName.A29_cSSCode & ",cSSName as " & propName.A30_cSSName & ",iMoney as " & propName.A31_iMoney & ",cMemo as " & propName.A32_cMemo & ",cMaker as " & propName.A33_cMaker & ",cChecker as " & propName.A34_cChecker & ",dCheckDate as " & propName.A35_dCheckDate & ",TemplateId as " & propName.A36_TemplateId & ",cDef1_M as " & m01 & ",cDef2_M as " & m02 & ",cDef3_M as " & m03 & ",cDef4_M as " & m04 & ",cDef5_M as " & m05 & ",bChecked as " & propName.A42_bChecked & ",iYear as " & propName.A43_iYear & ",iMonth as " & propName.A44_iMonth & ",cPZCode as " & propName.A45_cPZCode & " from " & str

        Return str
    End Function
    ''' <summary>
    ''' Orders of one voucher type for one customer code.
    ''' </summary>
    Public Function Query_byCus(ByVal cVouchType As String, ByVal cCusCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cCusCode='" & SqlText(cCusCode) & "'"

        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Orders of one voucher type for one vendor code.
    ''' </summary>
    Public Function Query_byVen(ByVal cVouchType As String, ByVal cVenCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cVenCode='" & SqlText(cVenCode) & "'"

        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Orders of one voucher type whose first subject, cKeMuCode, matches.
    ''' </summary>
    Public Function Query_byKeMu1(ByVal cVouchType As String, ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cKeMuCode='" & SqlText(cKeMuCode) & "'"

        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' The cKeMuCode argument is compared against cKeMuCode2, the second subject column.
    ''' </summary>
    Public Function Query_byKeMu2(ByVal cVouchType As String, ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection
        Dim Filter As String
        Filter = "cVouchType='" & SqlText(cVouchType) & "' and cKeMuCode2='" & SqlText(cKeMuCode) & "'"

        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Runs getQueryString with the filter and copies each row into a new OrderInfo. It reads
    ''' columns by the aliases getQueryString produces, so renaming an alias there breaks the lookup
    ''' here.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As OrderInfoCollection

        str = getQueryString(Filter)

        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim cols As New OrderInfoCollection

        For Each dr As DataRow In dt.Rows
            Dim mdl As New Model.Order.CaiWuOrder.OrderInfo
            mdl.A01_cCode = ConvertData.tostr(dr.Item("cCode"), True)
            mdl.A02_cVouchType = ConvertData.tostr(dr.Item("cVouchType"), True)
            ' The flag is read as text and compared with "true" ignoring case. Any other text,
            ' including Null, gives False.
            mdl.A03_bRed = IIf(ConvertData.tostr(dr.Item("bRed"), True).ToLower = "true".ToLower, True, False)
            ' An empty or Null date gives Nothing, which is the default date; otherwise the raw
            ' value is kept. dCheckDate is handled the same way below.
            mdl.A04_dDate = IIf(ConvertData.tostr(dr.Item("dDate"), True) = "", Nothing, dr.Item("dDate"))
            mdl.A05_cDepCode = ConvertData.tostr(dr.Item("cDepCode"), True)
            mdl.A06_cDepName = ConvertData.tostr(dr.Item("cDepName"), True)
            mdl.A07_cPsnCode = ConvertData.tostr(dr.Item("cPsnCode"), True)
            mdl.A08_cPsnName = ConvertData.tostr(dr.Item("cPsnName"), True)
            mdl.A09_cCusCode = ConvertData.tostr(dr.Item("cCusCode"), True)
            mdl.A10_cCusName = ConvertData.tostr(dr.Item("cCusName"), True)
            mdl.A11_cCusAbbName = ConvertData.tostr(dr.Item("cCusAbbName"), True)
            mdl.A12_cCusCCode = ConvertData.tostr(dr.Item("cCusCCode"), True)
            mdl.A13_cCusCName = ConvertData.tostr(dr.Item("cCusCName"), True)
            mdl.A14_cDef1_Cus = ConvertData.tostr(dr.Item("cDef1_Cus"), True)
            mdl.A15_cDef2_Cus = ConvertData.tostr(dr.Item("cDef2_Cus"), True)
            mdl.A16_cDef3_Cus = ConvertData.tostr(dr.Item("cDef3_Cus"), True)
            mdl.A17_cVenCode = ConvertData.tostr(dr.Item("cVenCode"), True)
            mdl.A18_cVenName = ConvertData.tostr(dr.Item("cVenName"), True)
            mdl.A19_cVenAbbName = ConvertData.tostr(dr.Item("cVenAbbName"), True)
            mdl.A20_cVenCCode = ConvertData.tostr(dr.Item("cVenCCode"), True)
            mdl.A21_cVenCName = ConvertData.tostr(dr.Item("cVenCName"), True)
            mdl.A22_cDef1_Ven = ConvertData.tostr(dr.Item("cDef1_Ven"), True)
            mdl.A23_cDef2_Ven = ConvertData.tostr(dr.Item("cDef2_Ven"), True)
            mdl.A24_cDef3_Ven = ConvertData.tostr(dr.Item("cDef3_Ven"), True)
            mdl.A25_cKeMuCode = ConvertData.tostr(dr.Item("cKeMuCode"), True)
            mdl.A26_cKeMuName = ConvertData.tostr(dr.Item("cKeMuName"), True)
            mdl.A27_cKeMuCode2 = ConvertData.tostr(dr.Item("cKeMuCode2"), True)
            mdl.A28_cKeMuName2 = ConvertData.tostr(dr.Item("cKeMuName2"), True)
            mdl.A29_cSSCode = ConvertData.tostr(dr.Item("cSSCode"), True)
            mdl.A30_cSSName = ConvertData.tostr(dr.Item("cSSName"), True)
            ' Numeric columns go through todbl. iYear and iMonth arrive as text, because
            ' getQueryString casts them, and are converted back to numbers here.
            mdl.A31_iMoney = ConvertData.todbl(dr.Item("iMoney"))
            mdl.A32_cMemo = ConvertData.tostr(dr.Item("cMemo"), True)
            mdl.A33_cMaker = ConvertData.tostr(dr.Item("cMaker"), True)
            mdl.A34_cChecker = ConvertData.tostr(dr.Item("cChecker"), True)
            mdl.A35_dCheckDate = IIf(ConvertData.tostr(dr.Item("dCheckDate"), True) = "", Nothing, dr.Item("dCheckDate"))
            mdl.A36_TemplateId = ConvertData.todbl(dr.Item("TemplateId"))
            mdl.A37_cDef1_M = ConvertData.tostr(dr.Item("cDef1_M"), True)
            mdl.A38_cDef2_M = ConvertData.tostr(dr.Item("cDef2_M"), True)
            mdl.A39_cDef3_M = ConvertData.tostr(dr.Item("cDef3_M"), True)
            mdl.A40_cDef4_M = ConvertData.tostr(dr.Item("cDef4_M"), True)
            mdl.A41_cDef5_M = ConvertData.tostr(dr.Item("cDef5_M"), True)
            mdl.A42_bChecked = IIf(ConvertData.tostr(dr.Item("bChecked"), True).ToLower = "true".ToLower, True, False)
            mdl.A43_iYear = ConvertData.todbl(dr.Item("iYear"))
            mdl.A44_iMonth = ConvertData.todbl(dr.Item("iMonth"))
            mdl.A45_cPZCode = ConvertData.tostr(dr.Item("cPZCode"), True)
            cols.Add(mdl)
        Next

        Return cols
    End Function
#End Region

#Region "签制凭证"
    ''' <summary>
    ''' Links one order, found by its key pair, to a voucher code by setting cPZCode.
    ''' </summary>
    Public Sub SignPZCode(ByVal cCode As String, ByVal cVouchType As String, ByVal cPZCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "Update CaiWuOrder set cPZCode='" & SqlText(cPZCode) & "' where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Clears cPZCode on every row that carries this voucher code, of any voucher type. One voucher
    ''' linked to several orders is therefore unlinked from all of them at once.
    ''' </summary>
    Public Sub CancelSignPZCode(ByVal cPZCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "Update CaiWuOrder set cPZCode=Null where cPZCode='" & SqlText(cPZCode) & "'"
        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "批更新"
    ''' <summary>
    ''' 批更新日常财务业务(现金缴款/客户往来贷方、客户往来借方、费用报销、供应商往来)科目
    ''' </summary>
    Public Sub Update_KeMuCode(ByVal cCode As String, ByVal cVouchType As String, ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Changes only cKeMuCode of the single row that matches the key pair, so a caller updates
        ' a batch by calling this once per order.
        str = "Update CaiWuOrder set cKeMuCode='" & SqlText(cKeMuCode) & "' where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "'"
        DataBase.execCmd(str, cmd)

    End Sub
    ''' <summary>
    ''' 批更新费用报销单二级科目
    ''' </summary>
    Public Sub Update_KeMuCode2(ByVal cCode As String, ByVal cVouchType As String, ByVal cKeMuCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Same as Update_KeMuCode, but it writes the second subject column, cKeMuCode2.
        str = "Update CaiWuOrder set cKeMuCode2='" & SqlText(cKeMuCode) & "' where cCode='" & SqlText(cCode) & "' and cVouchType='" & SqlText(cVouchType) & "'"
        DataBase.execCmd(str, cmd)

    End Sub
#End Region

End Class
End Namespace
