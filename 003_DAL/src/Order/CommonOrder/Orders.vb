' Reads and writes the OrderDetail table of order lines, and keeps its schema, view and stored
' procedure in step with the code. Writes build INSERT, UPDATE or DELETE text by concatenation and
' pass it to DataBase.execCmd. Reads go through myQuery: on Access it builds a many-way join
' inline through getQueryString_Ori, and on SQL Server it selects from the V_OrderDetail view (or
' calls P_OrderDetail for a single voucher). TabletoModel then maps each row into an OrdersInfo.
' UpgradeNew has to run before the view-based reads, because it creates the table, adds iOriPrice
' and then builds the view and procedure that select that column. Every SQL-building method writes
' the shared field str, and the getQueryString family only returns SQL text, with columns renamed
' for display.
Imports Common
Imports Model.Order.CommonOrder

Namespace Order.CommonOrder
Public Class Orders
    ''' <summary>
    ''' Scratch buffer shared by every method that builds SQL. Each method overwrites it before use,
    ''' so its value only matters between the assignment and the execCmd or GetDt call that follows.
    ''' CreateView and CreateProcedure declare a local str that hides this field.
    ''' </summary>
    Dim str As String

#Region "Create"
    ''' <summary>
    ''' Returns a new instance on every call with no caching, so each caller gets its own str
    ''' buffer.
    ''' </summary>
    Public Shared Function Create() As Orders
        Create = New Orders
    End Function
#End Region

#Region "Update"
    Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes every order line but leaves the OrderMain rows untouched; the optional cmd is
        ' handed straight to DataBase.execCmd, as in every method here.
        str = "delete from OrderDetail"
        DataBase.execCmd(str, cmd)
    End Sub

#Region "更新数据库结构"
    ''更新数据库结构
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Runs first because it creates OrderDetail (through the earlier step it calls) and adds
        ' iOriPrice. The view and procedure below select iOriPrice, so building them before that
        ' column exists would fail.
        Upgrade20100808(cmd)

        ' Only SQL Server gets the stored view and procedure; on Access, myQuery and
        ' getQueryString_byVouchType build the same join inline, so nothing else needs to be
        ' stored in that database.
        If DataBase.Provider = DataBase.DataProvider.SqlServer Then
            CreateView(cmd)
            CreateProcedure(cmd)
        End If
    End Sub

    ''更新数据库结构 20100808
    Private Sub Upgrade20100808(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        'Sql,Access上层已处理
        Upgrade20090428(cmd)

        Try
            ' Checks for the column before altering, so this step can run on every start and costs
            ' a single existence check once iOriPrice exists. Both providers use the same ALTER
            ' text, and any other provider falls through the Select with no change.
            If DataBase.ExistField("OrderDetail", "iOriPrice", cmd) = False Then '增加字段iOriPrice
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "alter table OrderDetail add iOriPrice float"
                        DataBase.execCmd(str, cmd) '增加字段
                    Case DataBase.DataProvider.SqlServer
                        str = "alter table OrderDetail add iOriPrice float"
                        DataBase.execCmd(str, cmd) '增加字段
                End Select
            End If
        Catch ex As Exception
            ' The error is shown to the user and swallowed, so UpgradeNew still goes on to the
            ' view and procedure even if the column could not be added.
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''更新数据库结构 20090428
    Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        'Sql,Access上层已处理
        Try

            ' The caller runs this before the column step, so a new database gets the table first.
            ' The CREATE text has no iOriPrice; the following step adds it, which keeps new and
            ' existing databases on one path.
            If DataBase.ExistTable("OrderDetail", cmd) = False Then '检查数据库中表是否存在,不存在则创建
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        ' Access variant: an autoincrement key, text(n) strings and float numbers
                        ' throughout, so the three money columns are float here while SQL Server
                        ' stores them as numeric(18, 2).
                        str = "CREATE TABLE [OrderDetail] ([AutoId] autoincrement ,[ID] int ,[cRowType] text(20) ,[cWhCode] text(20) ,[cInvCode] text(20) ,[cFree1] text(20) ,[cFree2] text(20) ,[cBatch] text(20) ,[cAssComUnitCode] text(20) ,[iChangeRate] float,[iQuantity] float,[iNum] float ,[iPrice] float ,[iMoney] float ,[iTaxRate] float,[iTax] float ,[iTaxPrice] float ,[iTaxMoney] float ,[dPlanDate] datetime,[iCheckQuantity] float ,[iCheckNum] float,[iIOQuantity] float,[iIONum] float,[DetailId] int,[cDef1_D] text(20) ,[cDef2_D] text(20) ,[cDef3_D] text(50) ,[cDef4_D] text(50) ,[cDef5_D] text(100) ,[iUsedQuantity] float ,[iUsedNum] float ,[iUnusedQuantity] float,[iUnusedNum] float )"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        ' SQL Server variant: an IDENTITY key starting at 1 with step 1, nullable
                        ' data columns, and a fixed collation on each nvarchar column.
                        str = "CREATE TABLE [dbo].[OrderDetail] ([AutoId] [int] IDENTITY (1, 1) NOT NULL ,[ID] [int] NULL ,[cRowType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cAssComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iChangeRate] [float] NULL ,[iQuantity] [float] NULL ,[iNum] [float] NULL ,[iPrice] [float] NULL ,[iMoney] [numeric](18, 2) NULL ,[iTaxRate] [float] NULL ,[iTax] [numeric](18, 2) NULL ,[iTaxPrice] [float] NULL ,[iTaxMoney] [numeric](18, 2) NULL ,[dPlanDate] [datetime] NULL ,[iCheckQuantity] [float] NULL ,[iCheckNum] [float] NULL ,[iIOQuantity] [float] NULL ,[iIONum] [float] NULL ,[DetailId] [int] NULL ,[cDef1_D] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef2_D] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef3_D] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef4_D] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef5_D] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[iUsedQuantity] [float] NULL ,[iUsedNum] [float] NULL ,[iUnusedQuantity] [float] NULL ,[iUnusedNum] [float] NULL ) ON [PRIMARY]" '创建表
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' As in the column step, a failure is only reported; the caller still attempts the
            ' column, view and procedure steps against whatever table exists.
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''创建视图
    Private Sub CreateView(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' The local str hides the class field, so building the view text leaves the shared buffer
        ' alone.
        Dim str, strDrop, ViewName, strDate, oldDate As String
        ' The view body is the full unfiltered join, already wrapped as select * from (...)a, so
        ' filters appended to queries on the view can use output names such as cVouchType or
        ' cWhCode_M directly.
        str = getQueryString_Ori()
        strDate = "2010-11-25"
        ViewName = "V_OrderDetail"
        ' The first line holds a -- comment carrying the stamp strDate, and this stamp is what the
        ' else branch reads back to decide whether the stored view is current. Raise strDate
        ' whenever getQueryString_Ori changes, or existing databases keep the old view.
        str = "--" & strDate & vbCrLf & "--第一行记录该视图的版本号,该存储过程由程序自动生成" & vbCrLf & "Create View " & ViewName & " AS " & vbCrLf & str
        strDrop = "Drop View " & ViewName
        ' A missing view is simply created, and an existing one is replaced only when its stamp is
        ' older. The old view must be dropped before the create, because SQL Server refuses to
        ' create a view under a name already in use.
        If SQLHelper.Create.ExistObject(ViewName, cmd) = False Then
            DataBase.execCmd(str, cmd)
        Else
            ' Every -- is stripped from the stored text. Only when what remains parses as a date
            ' is it compared; otherwise the view is dropped and recreated on every run.
            oldDate = SQLHelper.Create.GetObjectText(ViewName, cmd).Replace("--", "")
            If IsDate(oldDate) Then
                ' A stored stamp equal to or newer than strDate means the view is current, and
                ' nothing is dropped. For example, a stored stamp one day later than strDate exits
                ' here, while one a day earlier falls through to drop and create.
                If CDate(strDate) <= CDate(oldDate) Then Exit Sub
            End If
            '删除视图
            DataBase.execCmd(strDrop, cmd)
            '创建视图
            DataBase.execCmd(str, cmd)
        End If
    End Sub

    ''创建存储过程
    Private Sub CreateProcedure(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Dim str, strDrop, ProcedureName, strDate, oldDate As String
        ' Starts from the same unfiltered join as the view, so the procedure returns exactly the
        ' view's columns.
        str = getQueryString_Ori()
        ' The filter uses the procedure's own parameters, so each call returns the lines of one
        ' voucher code within one voucher type.
        str &= " where cCode=@cCode and cVouchType=@cVouchType"
        str = "(" & str & ")a"
        ' Same wrapping as getQueryString, so the rows come back ordered by AutoId, which is line
        ' entry order.
        str = "select top 100 percent * from " & str & " order by AutoId"

        strDate = "2011-01-08"
        ProcedureName = "P_OrderDetail"
        ' The stamp line works exactly as in CreateView but has its own strDate, so the view and
        ' the procedure are versioned separately and one can be rebuilt without the other.
        str = "--" & strDate & vbCrLf & "--第一行记录该存储过程的版本号,该存储过程由程序自动生成" & vbCrLf & "Create PROCEDURE " & ProcedureName & "(@cCode as nvarchar(20),@cVouchType as nvarchar(20)) AS " & vbCrLf & str
        strDrop = "Drop PROCEDURE " & ProcedureName
        ' Same create-or-replace flow as the view: a missing procedure is created, and an existing
        ' one must be dropped first because CREATE PROCEDURE fails on a name already in use.
        If SQLHelper.Create.ExistObject(ProcedureName, cmd) = False Then
            DataBase.execCmd(str, cmd)
        Else
            ' Same stamp check as the view: a remainder that is not a date forces a drop and
            ' recreate, and a stored stamp equal to or newer than strDate keeps the existing
            ' procedure.
            oldDate = SQLHelper.Create.GetObjectText(ProcedureName, cmd).Replace("--", "")
            If IsDate(oldDate) Then
                If CDate(strDate) <= CDate(oldDate) Then Exit Sub
            End If
            '删除存储过程
            DataBase.execCmd(strDrop, cmd)
            '创建存储过程
            DataBase.execCmd(str, cmd)
        End If
    End Sub
#End Region

    ''删除
    Public Sub Delete(ByVal AutoId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        str = "select count(*) from OrderDetail where DetailId=" & AutoId
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
        End If
        ' AutoId is an Integer, so the statement text always holds a plain number. An id with no
        ' row deletes nothing and raises no error.
        str = "delete from OrderDetail where AutoId=" & AutoId
        DataBase.execCmd(str, cmd)

    End Sub

    ''新增数据
    Public Sub Insert(ByVal mdl As OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Empty warehouse and assistant-unit codes are written as SQL NULL, not as an empty
        ' string; other text goes through DataBase.getString. Quotes inside a code are doubled, so
        ' A'1 becomes 'A''1'.
        Dim cWhCode As String = IIf(mdl.Nuke.B03_cWhCode = "", "Null", "'" & Replace(mdl.Nuke.B03_cWhCode, "'", "''") & "'")
        Dim cAssComUnitCode As String = IIf(mdl.Nuke.B19_cAssComUnitCode = "", "Null", "'" & Replace(mdl.Nuke.B19_cAssComUnitCode, "'", "''") & "'")
        ' For each numeric field, zero is written as NULL and any other value as its text form:
        ' iQuantity 0 gives Null, and 12.5 gives 12.5. IIf evaluates both branches and returns
        ' Object, which VB converts to String here.
        Dim iChangeRate As String = IIf(mdl.Nuke.B21_iChangeRate = 0, "Null", mdl.Nuke.B21_iChangeRate)
        Dim iQuantity As String = IIf(mdl.Nuke.B22_iQuantity = 0, "Null", mdl.Nuke.B22_iQuantity)
        Dim iNum As String = IIf(mdl.Nuke.B23_iNum = 0, "Null", mdl.Nuke.B23_iNum)
        Dim iPrice As String = IIf(mdl.Nuke.B24_iPrice = 0, "Null", mdl.Nuke.B24_iPrice)
        Dim iMoney As String = IIf(mdl.Nuke.B25_iMoney = 0, "Null", mdl.Nuke.B25_iMoney)
        Dim iTaxRate As String = IIf(mdl.Nuke.B26_iTaxRate = 0, "Null", mdl.Nuke.B26_iTaxRate)
        Dim iTax As String = IIf(mdl.Nuke.B27_iTax = 0, "Null", mdl.Nuke.B27_iTax)
        Dim iTaxPrice As String = IIf(mdl.Nuke.B28_iTaxPrice = 0, "Null", mdl.Nuke.B28_iTaxPrice)
        Dim iTaxMoney As String = IIf(mdl.Nuke.B29_iTaxMoney = 0, "Null", mdl.Nuke.B29_iTaxMoney)
        ' The plan date is formatted by DataBase.getDate rather than by the zero-to-Null rule used
        ' for the numbers.
        Dim dPlanDate As String = DataBase.getDate(mdl.Nuke.B30_dPlanDate)
        Dim iCheckQuantity As String = IIf(mdl.Nuke.B31_iCheckQuantity = 0, "Null", mdl.Nuke.B31_iCheckQuantity)
        Dim iCheckNum As String = IIf(mdl.Nuke.B32_iCheckNum = 0, "Null", mdl.Nuke.B32_iCheckNum)
        Dim iIOQuantity As String = IIf(mdl.Nuke.B33_iIOQuantity = 0, "Null", mdl.Nuke.B33_iIOQuantity)
        Dim iIONum As String = IIf(mdl.Nuke.B34_iIONum = 0, "Null", mdl.Nuke.B34_iIONum)
        ' DetailId 0 also becomes NULL, so a line with no DetailId stores NULL rather than 0.
        Dim DetailId As String = IIf(mdl.Nuke.B35_DetailId = 0, "Null", mdl.Nuke.B35_DetailId)

        ' The column list and the value list must stay in the same order. AutoId is left out
        ' because the database assigns it. B41 to B45 are read from mdl itself rather than
        ' mdl.Nuke and skip the zero-to-Null rule, so a zero there is stored as 0.
        str = "Insert into OrderDetail(" _
                                       & "Id" _
                                       & ",cRowType" _
                                       & ",cWhCode" _
                                       & ",cInvCode" _
                                       & ",cFree1" _
                                       & ",cFree2" _
                                       & ",cBatch" _
                                       & ",cAssComUnitCode" _
                                       & ",iChangeRate" _
                                       & ",iQuantity" _
                                       & ",iNum" _
                                       & ",iPrice" _
                                       & ",iMoney" _
                                       & ",iTaxRate" _
                                       & ",iTax" _
                                       & ",iTaxPrice" _
                                       & ",iTaxMoney" _
                                       & ",dPlanDate" _
                                       & ",iCheckQuantity" _
                                       & ",iCheckNum" _
                                       & ",iIOQuantity" _
                                       & ",iIONum" _
                                       & ",DetailId" _
                                       & ",cDef1_D" _
                                       & ",cDef2_D" _
                                       & ",cDef3_D" _
                                       & ",cDef4_D" _
                                       & ",cDef5_D" _
                                       & ",iUsedQuantity" _
                                       & ",iUsedNum" _
                                       & ",iUnusedQuantity" _
                                       & ",iUnusedNum" _
                                       & ",iOriPrice" _
                                       & ")values(" _
                                       & mdl.Nuke.A01_Id _
                                        & "," & DataBase.getString(mdl.Nuke.B02_cRowType) _
                                        & "," & cWhCode _
                                        & "," & DataBase.getString(mdl.Nuke.B05_cInvCode) _
                                        & "," & DataBase.getString(mdl.Nuke.B14_cFree1) _
                                        & "," & DataBase.getString(mdl.Nuke.B15_cFree2) _
                                        & "," & DataBase.getString(mdl.Nuke.B16_cBatch) _
                                        & "," & cAssComUnitCode _
                                        & "," & iChangeRate _
                                        & "," & iQuantity _
                                        & "," & iNum _
                                        & "," & iPrice _
                                        & "," & iMoney _
                                        & "," & iTaxRate _
                                        & "," & iTax _
                                        & "," & iTaxPrice _
                                        & "," & iTaxMoney _
                                        & "," & dPlanDate _
                                        & "," & iCheckQuantity _
                                        & "," & iCheckNum _
                                        & "," & iIOQuantity _
                                        & "," & iIONum _
                                        & "," & DetailId _
                                        & "," & DataBase.getString(mdl.Nuke.B36_cDef1_D) _
                                        & "," & DataBase.getString(mdl.Nuke.B37_cDef2_D) _
                                        & "," & DataBase.getString(mdl.Nuke.B38_cDef3_D) _
                                        & "," & DataBase.getString(mdl.Nuke.B39_cDef4_D) _
                                        & "," & DataBase.getString(mdl.Nuke.B40_cDef5_D) _
                                        & "," & mdl.B41_iUsedQuantity _
                                        & "," & mdl.B42_iUsedNum _
                                        & "," & mdl.B43_iUnusedQuantity _
                                        & "," & mdl.B44_iUnusedNum _
                                        & "," & mdl.B45_iOriPrice _
                        & ")"
        ' Nothing is returned, so the AutoId the database assigns is not passed back to the
        ' caller.
        DataBase.execCmd(str, cmd)
    End Sub

    ''更新数据
    Public Sub Update(ByVal mdl As OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Same value preparation as Insert, so any field that Insert would store as NULL is also
        ' reset to NULL here.
        Dim cWhCode As String = IIf(mdl.Nuke.B03_cWhCode = "", "Null", "'" & Replace(mdl.Nuke.B03_cWhCode, "'", "''") & "'")
        Dim cAssComUnitCode As String = IIf(mdl.Nuke.B19_cAssComUnitCode = "", "Null", "'" & Replace(mdl.Nuke.B19_cAssComUnitCode, "'", "''") & "'")
        Dim iChangeRate As String = IIf(mdl.Nuke.B21_iChangeRate = 0, "Null", mdl.Nuke.B21_iChangeRate)
        Dim iQuantity As String = IIf(mdl.Nuke.B22_iQuantity = 0, "Null", mdl.Nuke.B22_iQuantity)
        Dim iNum As String = IIf(mdl.Nuke.B23_iNum = 0, "Null", mdl.Nuke.B23_iNum)
        Dim iPrice As String = IIf(mdl.Nuke.B24_iPrice = 0, "Null", mdl.Nuke.B24_iPrice)
        Dim iMoney As String = IIf(mdl.Nuke.B25_iMoney = 0, "Null", mdl.Nuke.B25_iMoney)
        Dim iTaxRate As String = IIf(mdl.Nuke.B26_iTaxRate = 0, "Null", mdl.Nuke.B26_iTaxRate)
        Dim iTax As String = IIf(mdl.Nuke.B27_iTax = 0, "Null", mdl.Nuke.B27_iTax)
        Dim iTaxPrice As String = IIf(mdl.Nuke.B28_iTaxPrice = 0, "Null", mdl.Nuke.B28_iTaxPrice)
        Dim iTaxMoney As String = IIf(mdl.Nuke.B29_iTaxMoney = 0, "Null", mdl.Nuke.B29_iTaxMoney)
        Dim dPlanDate As String = DataBase.getDate(mdl.Nuke.B30_dPlanDate)
        Dim iCheckQuantity As String = IIf(mdl.Nuke.B31_iCheckQuantity = 0, "Null", mdl.Nuke.B31_iCheckQuantity)
        Dim iCheckNum As String = IIf(mdl.Nuke.B32_iCheckNum = 0, "Null", mdl.Nuke.B32_iCheckNum)
        Dim iIOQuantity As String = IIf(mdl.Nuke.B33_iIOQuantity = 0, "Null", mdl.Nuke.B33_iIOQuantity)
        Dim iIONum As String = IIf(mdl.Nuke.B34_iIONum = 0, "Null", mdl.Nuke.B34_iIONum)
        Dim DetailId As String = IIf(mdl.Nuke.B35_DetailId = 0, "Null", mdl.Nuke.B35_DetailId)

        ' Overwrites every stored column of the row, Id included, so mdl must carry the whole line
        ' and not just the changed fields; any field left at zero or empty becomes NULL. The row
        ' is chosen by mdl.Nuke.B01_AutoId, and if no row matches, nothing changes.
        str = "update OrderDetail set " _
                                       & "Id=" & mdl.Nuke.A01_Id _
                                        & ",cRowType=" & DataBase.getString(mdl.Nuke.B02_cRowType) _
                                        & ",cWhCode=" & cWhCode _
                                        & ",cInvCode=" & DataBase.getString(mdl.Nuke.B05_cInvCode) _
                                        & ",cFree1=" & DataBase.getString(mdl.Nuke.B14_cFree1) _
                                        & ",cFree2=" & DataBase.getString(mdl.Nuke.B15_cFree2) _
                                        & ",cBatch=" & DataBase.getString(mdl.Nuke.B16_cBatch) _
                                        & ",cAssComUnitCode=" & cAssComUnitCode _
                                        & ",iChangeRate=" & iChangeRate _
                                        & ",iQuantity=" & iQuantity _
                                        & ",iNum=" & iNum _
                                        & ",iPrice=" & iPrice _
                                        & ",iMoney=" & iMoney _
                                        & ",iTaxRate=" & iTaxRate _
                                        & ",iTax=" & iTax _
                                        & ",iTaxPrice=" & iTaxPrice _
                                        & ",iTaxMoney=" & iTaxMoney _
                                        & ",dPlanDate=" & dPlanDate _
                                        & ",iCheckQuantity=" & iCheckQuantity _
                                        & ",iCheckNum=" & iCheckNum _
                                        & ",iIOQuantity=" & iIOQuantity _
                                        & ",iIONum=" & iIONum _
                                        & ",DetailId=" & DetailId _
                                        & ",cDef1_D=" & DataBase.getString(mdl.Nuke.B36_cDef1_D) _
                                        & ",cDef2_D=" & DataBase.getString(mdl.Nuke.B37_cDef2_D) _
                                        & ",cDef3_D=" & DataBase.getString(mdl.Nuke.B38_cDef3_D) _
                                        & ",cDef4_D=" & DataBase.getString(mdl.Nuke.B39_cDef4_D) _
                                        & ",cDef5_D=" & DataBase.getString(mdl.Nuke.B40_cDef5_D) _
                                        & ",iUsedQuantity=" & mdl.B41_iUsedQuantity _
                                        & ",iUsedNum=" & mdl.B42_iUsedNum _
                                        & ",iUnusedQuantity=" & mdl.B43_iUnusedQuantity _
                                        & ",iUnusedNum=" & mdl.B44_iUnusedNum _
                                        & ",iOriPrice=" & mdl.B45_iOriPrice _
                        & " where AutoId=" & mdl.Nuke.B01_AutoId
        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "Query"
    ''查询
    ''返回cNuke
    Public Function QueryNuke(ByVal AutoId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfo
        ' Reads only OrderDetail columns, with no header or lookup joins, so the returned model
        ' has only its Nuke part filled.
        Dim Filter As String = "AutoId=" & AutoId
        Dim cNuke As OrdersInfoCollection = myQueryNuke(Filter, cmd)
        ' At most one row is expected for an AutoId. No match gives Nothing, so callers must check
        ' the result before use.
        If cNuke.Count = 0 Then
            Return Nothing
        Else
            Return cNuke.Item(0)
        End If
    End Function

    ''根据AutoIds查询,主要用于获取选中的数据,
    Public Function Query_byAutoIds(ByVal AutoIds As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' getIdList parses each entry as an integer, so "5, 9" gives AutoId in(5,9). A non-numeric
        ' or empty entry throws before any query runs.
        Dim Filter As String = "AutoId in(" & getIdList(AutoIds) & ")"
        Return myQuery(Filter, cmd)
    End Function

    ''查询
    Public Function Query(ByVal AutoId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfo
        ' Same lookup as QueryNuke but through myQuery, so header, customer, vendor, inventory and
        ' unit names are filled too. Returns Nothing when the id has no line.
        Dim Filter As String = "AutoId=" & AutoId
        Dim cData As OrdersInfoCollection = myQuery(Filter, cmd)
        If cData.Count = 0 Then
            Return Nothing
        Else
            Return cData.Item(0)
        End If
    End Function

    ''查询
    Public Function Query(ByVal cVouchType As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' Returns every line of every voucher of this type; doubling quotes keeps a ' in the type
        ' inside the literal.
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''查询
    Public Function Query(ByVal cVouchType As String, ByVal cOrderCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection

        ' The filter is built before the provider check, but only the Access branch uses it; SQL
        ' Server passes the raw code and type to the stored procedure instead. Any other provider
        ' leaves the Select without a Return, so the function returns Nothing.
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "' and cCode='" & Replace(cOrderCode, "'", "''") & "'"
        Select Case DataBase.Provider
            Case DataBase.DataProvider.Access
                Return myQuery(Filter, cmd)
            Case DataBase.DataProvider.SqlServer
                Return myQuery_byProcedure(cOrderCode, cVouchType, cmd)
        End Select
    End Function

    ''查询
    Public Function Query(ByVal cVouchType As String, ByVal bChecked As Boolean, ByVal bClosed As Boolean, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        Dim third, FourT As String
        ' getBoolean turns each flag into SQL text for the current provider, so one filter string
        ' serves both providers.
        third = DataBase.getBoolean(bChecked)
        FourT = DataBase.getBoolean(bClosed)
        ' This filters on the stored bChecked and bClosed columns, while TabletoModel sets the
        ' model's flags from whether cChecker or cCloser is filled, so the two can differ when the
        ' stored flags and names disagree.
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "' and bChecked=" & third & " and bClosed=" & FourT

        Return Me.myQuery(Filter, cmd)

    End Function

    ''获取QueryString
    Public Function getQueryString(Optional ByVal Filter As String = "") As String
        ' Filter is appended after the outer select * from (...)a, so it must name output columns
        ' of getQueryString_Ori, such as cWhCode_M for the header warehouse, not M.cWhCode.
        str = getQueryString_Ori()
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        ' The filtered query becomes a derived table aliased a; the caller can wrap this text
        ' again.
        str = "(" & str & ")a"
        ' TOP 100 PERCENT lets SQL Server accept the ORDER BY when getQueryString_byCN wraps this
        ' whole text again as a derived table.
        str = "select top 100 percent * from " & str & " order by AutoId"
        Return str
    End Function

    ''获取QueryString(原始)
    Private Function getQueryString_Ori() As String
        '表头表
        Dim M As String = "OrderMain M"
        '客户
        Dim Cus, CusC As String
        '供应商
        Dim Ven, VenC As String
        '销售类型,采购类型,部门,员工,出库类别
        Dim ST, PT, Dep, Psn, ORd As String
        '入库类型
        Dim IRd As String
        '表体表
        Dim D As String = "(select AutoId,Id,cRowType,cWhCode,cInvCode,cFree1,cFree2,cBatch,cAssComUnitCode,iChangeRate,iQuantity,iNum,iPrice,iMoney,iTaxRate,iTax,iTaxPrice,iTaxMoney,dPlanDate,iCheckQuantity,iCheckNum,iIOQuantity,iIONum,DetailId,cDef1_D,cDef2_D,cDef3_D,cDef4_D,cDef5_D,iUsedQuantity,iUsedNum,iUnusedQuantity,iUnusedNum,iOriPrice from OrderDetail)D"
        '单位
        Dim Unit1, Unit2 As String
        '仓库,仓库,存货,存货分类
        Dim Wh1, Wh2, Inv, InvC, Wh_D As String

        ' Each lookup is a filtered derived table with its own alias, so one shared table
        ' (BaseRecord, GradeBase, CustomerVendor) can be joined several times in different roles.
        ' Wh1, Wh2 and Wh_D are three copies of the warehouse records, used for the header
        ' warehouse, the second header warehouse and the line warehouse.
        Wh1 = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')Wh1"
        Wh2 = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')Wh2"
        ' Customers and vendors share CustomerVendor and differ only in bType: false selects
        ' customers and true selects vendors. CusC and VenC then resolve each party's class code.
        Cus = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(False) & ")Cus"
        CusC = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A02_客户分类 & "')CusC"
        Ven = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(True) & ")Ven"
        VenC = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A03_供应商分类 & "')VenC"
        ST = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A03_销售类型 & "')ST"
        PT = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A02_采购类型 & "')PT"
        Dep = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')Dep"
        ' Person and Inventory are joined unfiltered under plain aliases, so every person and
        ' inventory row can match.
        Psn = "Person Psn"
        ORd = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A09_出库类别 & "')ORd"
        IRd = "(select * from GradeBase Where cGradeBaseType='" & Model.Constant.GradeBaseType.A08_入库类别 & "')IRd"
        Wh_D = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')Wh_D"
        Inv = "Inventory Inv"
        InvC = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')InvC"
        ' Two copies of ComputationUnit: Unit1 resolves the inventory's main unit and Unit2 the
        ' line's assistant unit.
        Unit1 = "ComputationUnit Unit1"
        Unit2 = "ComputationUnit Unit2"

        ' Every join is a LEFT join starting from the line table, so each line appears even when
        ' its header or a lookup row is missing, with NULL in those columns. Each join closes its
        ' own parenthesis, the nesting Access requires for more than one join.
        str = "select D.*,m.cCode,m.cVouchType,m.bRed,m.bRdFlag,m.cSource,m.cBusCode,m.dDate,m.cWhCode as cWhCode_M,m.cWhCode2 as cWhCode2_M,m.cCusCode,m.cVenCode,m.cSTCode,m.cPTCode,m.cDepCode,m.cPsnCode,m.cORdCode,m.cIRdCode,m.cMemo,m.cMaker,m.cChecker,m.dCheckDate,m.cCloser,m.dCloseDate,m.cAccounter,m.dAccountDate,m.TemplateId,m.cDef1_M,m.cDef2_M,m.cDef3_M,m.cDef4_M,m.cDef5_M,m.iMoney as iMoney_M,m.bChecked,m.bClosed,m.bAccounted,m.iYear,m.iMonth,m.iReceiveMoney,Wh1.cName as cWhName_M,Wh2.cName as cWhName2_M,Cus.cDWName as cCusName,Cus.cDWAbbName as cCusAbbName,Cus.cDWCCode as cCusCCode,Cus.cDef1_DW as cDef1_Cus,Cus.cDef2_DW as cDef2_Cus,Cus.cDef3_DW as cDef3_Cus,CusC.cName as cCusCName,Ven.cDWName as cVenName,Ven.cDWAbbName as cVenAbbName,Ven.cDWCCode as cVenCCode,Ven.cDef1_DW as cDef1_Ven,Ven.cDef2_DW as cDef2_Ven,Ven.cDef3_DW as cDef3_Ven,VenC.cName as cVenCName,ST.cName as cSTName,PT.cName as cPTName,Dep.cName as cDepName,Psn.cPsnName,ORd.cName as cORdName,IRd.cName as cIRdName,Wh_D.cName as cWhName,Inv.cInvAddCode,Inv.cInvName,Inv.cInvStd,Inv.cInvCCode,Inv.cDef1_Inv,Inv.cDef2_Inv,Inv.cDef3_Inv,Inv.cComUnitCode,InvC.cName as cInvCName,Unit1.cComUnitName,Unit2.cComUnitName as cAssComUnitName " _
                & "from " & _
                "(((((((((((((((((" & D & " left join " & M & " on D.Id=M.Id) left join " _
                    & Wh1 & " on M.cWhCode=Wh1.cCode) left join " _
                    & Wh2 & " on M.cWhCode2=Wh2.cCode) left join " _
                    & Cus & " on M.cCusCode=Cus.cDWCode) left join " _
                    & CusC & " on Cus.cDWCCode=CusC.cCode) left join " _
                    & Ven & " on M.cVenCode=Ven.cDWCode) left join " _
                    & VenC & " on Ven.cDWCCode=VenC.cCode) left join " _
                    & ST & " on M.cSTCode=ST.cCode) left join " _
                    & PT & " on M.cPTCode=PT.cCode) left join " _
                    & Dep & " on M.cDepCode=Dep.cCode) left join " _
                    & Psn & " on M.cPsnCode=Psn.cPsnCode) left join " _
                    & ORd & " on M.cORdCode=ORd.cCode) left join " _
                    & IRd & " on M.cIRdCode=IRd.cCode) left join " _
                    & Wh_D & " on D.cWhCode=Wh_D.cCode) left join " _
                    & Inv & " on D.cInvCode=Inv.cInvCode) left join " _
                    & InvC & " on Inv.cInvCCode=InvC.cCode) left join " _
                    & Unit1 & " on Inv.cComUnitCode=Unit1.cComUnitCode) left join " _
                    & Unit2 & " on D.cAssComUnitCode=Unit2.cComUnitCode"


        ' The outer select * from (...)a turns the joined names into plain columns that filters
        ' and the view can use unqualified. These include the suffixed cWhCode_M, cWhCode2_M and
        ' iMoney_M, which keep header values apart from the line's cWhCode and iMoney.
        ' TabletoModel and getQueryString_byCN read these names, so renaming an alias means
        ' changing them too.
        str = "select * from (" & str & ")a"
        Return str
    End Function

    ''' <summary>
    ''' Wraps cSQL as a derived table and renames each column to a display name. Fixed columns take
    ''' their names from OrdersInfo.PM, and custom and free fields take the names configured through
    ''' Setting.getDefineByName.
    ''' </summary>
    Private Function getQueryString_byCN(ByVal cSQL As String) As String
        Dim D As String = "(" & cSQL & ")a"
        Dim propName As OrdersInfo.PropertyName = OrdersInfo.PM

        ' A new Setting is created on each call and every configured name is read once per call,
        ' so a configuration change shows up in the next query built.
        Dim Setting As New DAL.Other.Define.Setting
        Dim cDef1_Cus, cDef2_Cus, cDef3_Cus, cDef1_Ven, cDef2_Ven, cDef3_Ven, cDef1_Inv, cDef2_Inv, cDef3_Inv, cFree1, cFree2, cDef1_M, cDef2_M, cDef3_M, cDef4_M, cDef5_M, cDef1_D, cDef2_D, cDef3_D, cDef4_D, cDef5_D As String
        cDef1_Cus = Setting.getDefineByName(Model.Constant.DefineId.Cus01, Nothing)
        cDef2_Cus = Setting.getDefineByName(Model.Constant.DefineId.Cus02, Nothing)
        cDef3_Cus = Setting.getDefineByName(Model.Constant.DefineId.Cus03, Nothing)

        cDef1_Ven = Setting.getDefineByName(Model.Constant.DefineId.Ven01, Nothing)
        cDef2_Ven = Setting.getDefineByName(Model.Constant.DefineId.Ven02, Nothing)
        cDef3_Ven = Setting.getDefineByName(Model.Constant.DefineId.Ven03, Nothing)

        cDef1_Inv = Setting.getDefineByName(Model.Constant.DefineId.Inv01, Nothing)
        cDef2_Inv = Setting.getDefineByName(Model.Constant.DefineId.Inv02, Nothing)
        cDef3_Inv = Setting.getDefineByName(Model.Constant.DefineId.Inv03, Nothing)

        cFree1 = Setting.getDefineByName(Model.Constant.DefineId.Free01, Nothing)
        cFree2 = Setting.getDefineByName(Model.Constant.DefineId.Free02, Nothing)

        cDef1_M = Setting.getDefineByName(Model.Constant.DefineId.M01, Nothing)
        cDef2_M = Setting.getDefineByName(Model.Constant.DefineId.M02, Nothing)
        cDef3_M = Setting.getDefineByName(Model.Constant.DefineId.M03, Nothing)
        cDef4_M = Setting.getDefineByName(Model.Constant.DefineId.M04, Nothing)
        cDef5_M = Setting.getDefineByName(Model.Constant.DefineId.M05, Nothing)

        cDef1_D = Setting.getDefineByName(Model.Constant.DefineId.D01, Nothing)
        cDef2_D = Setting.getDefineByName(Model.Constant.DefineId.D02, Nothing)
        cDef3_D = Setting.getDefineByName(Model.Constant.DefineId.D03, Nothing)
        cDef4_D = Setting.getDefineByName(Model.Constant.DefineId.D04, Nothing)
        cDef5_D = Setting.getDefineByName(Model.Constant.DefineId.D05, Nothing)

        ' Every alias sits right after " as " and is followed by a comma (the last by " from");
        ' getQueryString_byVouchType relies on this pattern when it rewrites aliases. Aliases are
        ' not quoted, so each configured name has to be a valid unquoted SQL identifier.
        str = "select Id as " & propName.A01_ID _
                & ",cCode as " & propName.A02_cCode _
                & ",cVouchType as " & propName.A03_cVouchType _
                & ",bRed as " & propName.A04_bRed _
                & ",bRdFlag as " & propName.A05_bRdFlag _
                & ",cSource as " & propName.A06_cSource _
                & ",cBusCode as " & propName.A07_cBusCode _
                & ",dDate as " & propName.A08_dDate _
                & ",cWhCode_M as " & propName.A09_cWhCode _
                & ",cWhName_M as " & propName.A10_cWhName _
                & ",cWhCode2_M as " & propName.A11_cWhCode2 _
                & ",cWhName2_M as " & propName.A12_cWhName2 _
                & ",cCusCode as " & propName.A13_cCusCode _
                & ",cCusName as " & propName.A14_cCusName _
                & ",cCusAbbName as " & propName.A15_cCusAbbName _
                & ",cCusCCode as " & propName.A16_cCusCCode _
                & ",cCusCName as " & propName.A17_cCusCName _
                & ",cDef1_Cus as " & cDef1_Cus _
                & ",cDef2_Cus as " & cDef2_Cus _
                & ",cDef3_Cus as " & cDef3_Cus _
                & ",cVenCode as " & propName.A21_cVenCode _
                & ",cVenName as " & propName.A22_cVenName _
                & ",cVenAbbName as " & propName.A23_cVenAbbName _
                & ",cVenCCode as " & propName.A24_cVenCCode _
                & ",cVenCName as " & propName.A25_cVenCName _
                & ",cDef1_Ven as " & cDef1_Ven _
                & ",cDef2_Ven as " & cDef2_Ven _
                & ",cDef3_Ven as " & cDef3_Ven _
                & ",cSTCode as " & propName.A29_cSTCode _
                & ",cSTName as " & propName.A30_cSTName _
                & ",cPTCode as " & propName.A31_cPTCode _
                & ",cPTName as " & propName.A32_cPTName _
                & ",cDepCode as " & propName.A33_cDepCode _
                & ",cDepName as " & propName.A34_cDepName _
                & ",cPsnCode as " & propName.A35_cPsnCode _
                & ",cPsnName as " & propName.A36_cPsnName _
                & ",cORdCode as " & propName.A37_cORdCode _
                & ",cORdName as " & propName.A38_cORdName _
                & ",cIRdCode as " & propName.A39_cIRdCode _
                & ",cIRdName as " & propName.A40_cIRdName _
                & ",cMemo as " & propName.A41_cMemo _
                & ",cMaker as " & propName.A42_cMaker _
                & ",cChecker as " & propName.A43_cChecker _
                & ",dCheckDate as " & propName.A44_dCheckDate _
                & ",cCloser as " & propName.A45_cCloser _
                & ",dCloseDate as " & propName.A46_dCloseDate _
                & ",cAccounter as " & propName.A47_cAccounter _
                & ",dAccountDate as " & propName.A48_dAccountDate _
                & ",TemplateId as " & propName.A49_TemplateId _
                & ",cDef1_M as " & cDef1_M _
                & ",cDef2_M as " & cDef2_M _
                & ",cDef3_M as " & cDef3_M _
                & ",cDef4_M as " & cDef4_M _
                & ",cDef5_M as " & cDef5_M _
                & ",bChecked as " & propName.A55_bChecked _
                & ",bClosed as " & propName.A56_bClosed _
                & ",bAccounted as " & propName.A57_bAccounted _
                & ",iMoney as " & propName.A58_iMoney _
                & ",iYear as " & propName.A59_iYear _
                & ",iMonth as " & propName.A60_iMonth _
                & ",iReceiveMoney as " & propName.A61_iReceiveMoney _
                & ",AutoId as " & propName.B01_AutoId _
                & ",cRowType as " & propName.B02_cRowType _
                & ",cWhCode as " & propName.B03_cWhCode _
                & ",cWhName as " & propName.B04_cWhName _
                & ",cInvCode as " & propName.B05_cInvCode _
                & ",cInvAddCode as " & propName.B06_cInvAddCode _
                & ",cInvName as " & propName.B07_cInvName _
                & ",cInvStd as " & propName.B08_cInvStd _
                & ",cInvCCode as " & propName.B09_cInvCCode _
                & ",cInvCName as " & propName.B10_cInvCName _
                & ",cDef1_Inv as " & cDef1_Inv _
                & ",cDef2_Inv as " & cDef2_Inv _
                & ",cDef3_Inv as " & cDef3_Inv _
                & ",cFree1 as " & cFree1 _
                & ",cFree2 as " & cFree2 _
                & ",cBatch as " & propName.B16_cBatch _
                & ",cComUnitCode as " & propName.B17_cComUnitCode _
                & ",cComUnitName as " & propName.B18_cComUnitName _
                & ",cAssComUnitCode as " & propName.B19_cAssComUnitCode _
                & ",cAssComUnitName as " & propName.B20_cAssComUnitName _
                & ",iChangeRate as " & propName.B21_iChangeRate _
                & ",iQuantity as " & propName.B22_iQuantity _
                & ",iNum as " & propName.B23_iNum _
                & ",iPrice as " & propName.B24_iPrice _
                & ",iMoney as " & propName.B25_iMoney _
                & ",iTaxRate as " & propName.B26_iTaxRate _
                & ",iTax as " & propName.B27_iTax _
                & ",iTaxPrice as " & propName.B28_iTaxPrice _
                & ",iTaxMoney as " & propName.B29_iTaxMoney _
                & ",dPlanDate as " & propName.B30_dPlanDate _
                & ",iCheckQuantity as " & propName.B31_iCheckQuantity _
                & ",iCheckNum as " & propName.B32_iCheckNum _
                & ",iIOQuantity as " & propName.B33_iIOQuantity _
                & ",iIONum as " & propName.B34_iIONum _
                & ",DetailId as " & propName.B35_DetailId _
                & ",cDef1_D as " & cDef1_D _
                & ",cDef2_D as " & cDef2_D _
                & ",cDef3_D as " & cDef3_D _
                & ",cDef4_D as " & cDef4_D _
                & ",cDef5_D as " & cDef5_D _
                & ",iUsedQuantity as " & propName.B41_iUsedQuantity _
                & ",iUsedNum as " & propName.B42_iUsedNum _
                & ",iUnusedQuantity as " & propName.B43_iUnusedQuantity _
                & ",iUnusedNum as " & propName.B44_iUnusedNum _
                & ",iOriPrice as " & propName.B45_iOriPrice _
                & " from " & D

        Return str
    End Function

    ''根据单据类型VouchType获取QueryString
    Public Function getQueryString_byVouchType(ByVal cVouchType As String) As String
        ' Same single-type filter as Query, applied to the inline join on Access or to the view on
        ' SQL Server; both give the same column names to getQueryString_byCN.
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "'"
        Select Case DataBase.Provider
            Case DataBase.DataProvider.Access
                str = getQueryString(Filter)
            Case DataBase.DataProvider.SqlServer
                ' Built by hand in the same shape as getQueryString, TOP 100 PERCENT included,
                ' because getQueryString_byCN wraps it as a derived table next.
                str = "select top 100 percent * from V_OrderDetail where " & Filter & " order by AutoId"
        End Select
        ' From here on, str holds display-named columns, and the replacements below work on that
        ' text.
        str = getQueryString_byCN(str)
        Dim OrderPropertyName As OrderProperty.CommonOrder.PropertyName
        ' The voucher type selects an OrderProperty whose PropertyName supplies type-specific
        ' labels for eleven warehouse, plan-date and usage columns.
        Dim Order As OrderProperty.CommonOrder.OrderProperty = OrderProperty.CommonOrder.Order.getOrderProperty(cVouchType)
        OrderPropertyName = Order.PropertyName
        Dim propName As OrdersInfo.PropertyName = OrdersInfo.PM

        ' Each generic alias is swapped for the voucher type's label by plain text replacement on
        ' " as <name>,". The leading " as " and trailing comma limit the match to an alias, not a
        ' column of the same text. For example, when propName.B03_cWhCode and
        ' OrderPropertyName.B01_cWhCode differ, only the line warehouse column is renamed.
        str = str.Replace(" as " & propName.A09_cWhCode & ",", " as " & OrderPropertyName.A01_cWhCode & ",") _
                .Replace(" as " & propName.A10_cWhName & ",", " as " & OrderPropertyName.A02_cWhName & ",") _
                .Replace(" as " & propName.A11_cWhCode2 & ",", " as " & OrderPropertyName.A03_cWhCode2 & ",") _
                .Replace(" as " & propName.A12_cWhName2 & ",", " as " & OrderPropertyName.A04_cWhName2 & ",") _
                .Replace(" as " & propName.B03_cWhCode & ",", " as " & OrderPropertyName.B01_cWhCode & ",") _
                .Replace(" as " & propName.B04_cWhName & ",", " as " & OrderPropertyName.B02_cWhName & ",") _
                .Replace(" as " & propName.B30_dPlanDate & ",", " as " & OrderPropertyName.B03_dPlanDate & ",") _
                .Replace(" as " & propName.B41_iUsedQuantity & ",", " as " & OrderPropertyName.B04_iUsedQuantity & ",") _
                .Replace(" as " & propName.B42_iUsedNum & ",", " as " & OrderPropertyName.B05_iUsedNum & ",") _
                .Replace(" as " & propName.B43_iUnusedQuantity & ",", " as " & OrderPropertyName.B06_iUnusedQuantity & ",") _
                .Replace(" as " & propName.B44_iUnusedNum, " as " & OrderPropertyName.B07_iUnusedNum)

        Return str
    End Function

    ''根据单据类型VouchTypeS获取QueryStrings，用于合并查询，各个单据的合并
    Public Function getQueryString_byVouchTypes(ByVal cVouchTypes As String) As String
        ' getTextList quotes each comma-separated type, so SO, PO gives 'SO','PO' inside the
        ' in(...) list.
        Dim Filter As String = "cVouchType in(" & getTextList(cVouchTypes) & ")"
        Select Case DataBase.Provider
            Case DataBase.DataProvider.Access
                str = getQueryString(Filter)
            Case DataBase.DataProvider.SqlServer
                str = "select top 100 percent * from V_OrderDetail where " & Filter & " order by AutoId"
        End Select
        ' Unlike the single-type version, columns keep the generic labels from
        ' getQueryString_byCN, with no per-type renaming.
        Return getQueryString_byCN(str)
    End Function

    ''逗号分隔的编号列表,逐项转为整数
    Private Shared Function getIdList(ByVal Ids As String) As String
        ' Splits on commas, trims each entry and writes it back as an invariant-culture integer,
        ' so " 3, 07" becomes 3,7.
        Dim Parts As String() = Ids.Split(","c)
        For i As Integer = 0 To Parts.Length - 1
            ' Integer.Parse throws FormatException for an empty entry or for text such as 3a, and
            ' OverflowException for a value outside the Integer range.
            Parts(i) = Integer.Parse(Parts(i).Trim(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", Parts)
    End Function

    ''逗号分隔的文本列表,逐项转为字符串常量
    Private Shared Function getTextList(ByVal Values As String) As String
        ' Splits on commas and trims each entry; every entry, including an empty one left by a
        ' trailing comma, is written back as a quoted literal, so "X," gives 'X',''.
        Dim Parts As String() = Values.Split(","c)
        For i As Integer = 0 To Parts.Length - 1
            Dim Value As String = Parts(i).Trim()
            ' An entry already wrapped in quotes is unwrapped first and its doubled quotes undone,
            ' so 'A''B' and A'B both end up as 'A''B'. A lone quote has length 1, is not
            ' unwrapped, and becomes ''''.
            If Value.Length >= 2 AndAlso Value.StartsWith("'") AndAlso Value.EndsWith("'") Then
                Value = Value.Substring(1, Value.Length - 2).Replace("''", "'")
            End If
            Parts(i) = "'" & Replace(Value, "'", "''") & "'"
        Next
        Return String.Join(",", Parts)
    End Function

    ''查询(根据客户)
    Public Function Query_byCus(ByVal cVouchType As String, ByVal cCusCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' The customer and vendor filters use the output names cCusCode and cVenCode, which both
        ' the inline join and the view expose.
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "' and cCusCode='" & Replace(cCusCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''查询(根据供应商)
    Public Function Query_byVen(ByVal cVouchType As String, ByVal cVenCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        Dim Filter As String = "cVouchType='" & Replace(cVouchType, "'", "''") & "' and cVenCode='" & Replace(cVenCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''查询(返回原始model)
    Private Function myQueryNuke(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' Reads OrderDetail alone, with no joins and no view, so this works the same on both
        ' providers; the column list matches the D subquery in getQueryString_Ori.
        str = "select AutoId,Id,cRowType,cWhCode,cInvCode,cFree1,cFree2,cBatch,cAssComUnitCode,iChangeRate,iQuantity,iNum,iPrice,iMoney,iTaxRate,iTax,iTaxPrice,iTaxMoney,dPlanDate,iCheckQuantity,iCheckNum,iIOQuantity,iIONum,DetailId,cDef1_D,cDef2_D,cDef3_D,cDef4_D,cDef5_D,iUsedQuantity,iUsedNum,iUnusedQuantity,iUnusedNum,iOriPrice from OrderDetail"
        If Filter <> "" Then
            str = str & " where " & Filter
        End If
        ' An empty result gives an empty collection, which QueryNuke turns into Nothing.
        Dim Dt As DataTable = DataBase.GetDt(str, cmd)
        Dim cData As New OrdersInfoCollection
        For Each Dr As DataRow In Dt.Rows
            Dim Nuke As New OrdersInfo
            ' Only Nuke fields are set; the joined names such as warehouse, inventory and unit
            ' names stay unset on this path.
            Nuke.Nuke.A01_Id = ConvertData.todbl(Dr("Id")) 'Id
            Nuke.Nuke.B01_AutoId = ConvertData.todbl(Dr("AutoId")) 'AutoId
            Nuke.Nuke.B02_cRowType = ConvertData.tostr(Dr("cRowType"), True)   '行类型
            Nuke.Nuke.B03_cWhCode = ConvertData.tostr(Dr("cWhCode"), True)   '仓库
            Nuke.Nuke.B05_cInvCode = ConvertData.tostr(Dr("cInvCode"), True)   '存货编码
            Nuke.Nuke.B14_cFree1 = ConvertData.tostr(Dr("cFree1"), True)   '自由项1
            Nuke.Nuke.B15_cFree2 = ConvertData.tostr(Dr("cFree2"), True)   '自由项2
            Nuke.Nuke.B16_cBatch = ConvertData.tostr(Dr("cBatch"), True)   '批号
            Nuke.Nuke.B19_cAssComUnitCode = ConvertData.tostr(Dr("cAssComUnitCode"), True)
            Nuke.Nuke.B21_iChangeRate = ConvertData.todbl(Dr("iChangeRate"))   '换算率
            Nuke.Nuke.B22_iQuantity = ConvertData.todbl(Dr("iQuantity"))   '主数量
            Nuke.Nuke.B23_iNum = ConvertData.todbl(Dr("iNum"))   '件数
            Nuke.Nuke.B24_iPrice = ConvertData.todbl(Dr("iPrice"))   '单价
            Nuke.Nuke.B25_iMoney = ConvertData.todbl(Dr("iMoney"))   '金额
            Nuke.Nuke.B26_iTaxRate = ConvertData.todbl(Dr("iTaxRate"))   '税率
            Nuke.Nuke.B27_iTax = ConvertData.todbl(Dr("iTax"))   '税额
            Nuke.Nuke.B28_iTaxPrice = ConvertData.todbl(Dr("iTaxPrice"))   '实价税
            Nuke.Nuke.B29_iTaxMoney = ConvertData.todbl(Dr("iTaxMoney"))   '实价税
            ' A date whose text is empty becomes Nothing; otherwise the raw cell value is assigned
            ' unchanged.
            Nuke.Nuke.B30_dPlanDate = IIf(ConvertData.tostr(Dr("dPlanDate"), True) = "", Nothing, Dr("dPlanDate"))   '计划到货日期
            Nuke.Nuke.B31_iCheckQuantity = ConvertData.todbl(Dr("iCheckQuantity"))   '检验主数量
            Nuke.Nuke.B32_iCheckNum = ConvertData.todbl(Dr("iCheckNum"))   '检验件数
            Nuke.Nuke.B33_iIOQuantity = ConvertData.todbl(Dr("iIOQuantity"))   '已出入库主数量
            Nuke.Nuke.B34_iIONum = ConvertData.todbl(Dr("iIONum"))   '已出入库件数
            Nuke.Nuke.B35_DetailId = ConvertData.todbl(Dr("DetailId"))
            Nuke.Nuke.B36_cDef1_D = ConvertData.tostr(Dr("cDef1_D"), True)
            Nuke.Nuke.B37_cDef2_D = ConvertData.tostr(Dr("cDef2_D"), True)
            Nuke.Nuke.B38_cDef3_D = ConvertData.tostr(Dr("cDef3_D"), True)
            Nuke.Nuke.B39_cDef4_D = ConvertData.tostr(Dr("cDef4_D"), True)
            Nuke.Nuke.B40_cDef5_D = ConvertData.tostr(Dr("cDef5_D"), True)
            Nuke.Nuke.B41_iUsedQuantity = ConvertData.todbl(Dr("iUsedQuantity"))
            Nuke.Nuke.B42_iUsedNum = ConvertData.todbl(Dr("iUsedNum"))
            Nuke.Nuke.B43_iUnusedQuantity = ConvertData.todbl(Dr("iUnusedQuantity"))
            Nuke.Nuke.B44_iUnusedNum = ConvertData.todbl(Dr("iUnusedNum"))
            Nuke.Nuke.B45_iOriPrice = ConvertData.todbl(Dr("iOriPrice"))
            cData.Add(Nuke)
        Next
        Return cData
    End Function

    ''查询
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' Chooses the query path by provider: Access builds the join text inline and SQL Server
        ' reads the stored view. The same filter text works for both because both expose the same
        ' column names. Any other provider returns Nothing.
        Select Case DataBase.Provider
            Case DataBase.DataProvider.Access
                Return myQuery_bySQLString(Filter, cmd)
            Case DataBase.DataProvider.SqlServer
                Return myQuery_byView(Filter, cmd)
        End Select
    End Function

    ''查询(基础版本,查询条件)
    Private Function myQuery_bySQLString(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' Runs the full join on every call, with the filter applied outside it and rows ordered by
        ' AutoId.
        str = getQueryString(Filter)
        Dim Dt As DataTable = DataBase.GetDt(str, cmd)
        Return TabletoModel(Dt)
    End Function

    ''查询,返回业务数据model,查询条件,迅速版本
    Private Function myQuery_byView(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' The view already holds the join, so only the filter and ORDER BY AutoId are added;
        ' UpgradeNew must have created V_OrderDetail beforehand.
        str = "select * from V_OrderDetail"
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        str &= " order by AutoId"
        Dim Dt As DataTable = DataBase.GetDt(str, cmd)
        Return TabletoModel(Dt)
    End Function

    ''查询,返回业务数据model,查询条件,通过存储过程,迅速版本
    Private Function myQuery_byProcedure(ByVal cCode As String, ByVal cVouchType As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As OrdersInfoCollection
        ' Calls the procedure by name with quote-doubled literal arguments; rows come back ordered
        ' by AutoId, as defined in CreateProcedure.
        str = "exec p_orderDetail @cCode='" & Replace(cCode, "'", "''") & "',@cVouchType='" & Replace(cVouchType, "'", "''") & "'"
        Dim Dt As DataTable = DataBase.GetDt(str, cmd)
        Return TabletoModel(Dt)
    End Function

    ''根据DataTable返回Model
    Public Function TabletoModel(ByVal dt As DataTable) As OrdersInfoCollection
        ' Expects the column names of getQueryString_Ori (cWhCode_M, iMoney_M, cWhName and so on),
        ' so it suits rows from the inline join, the view or the procedure, but not the renamed
        ' getQueryString_byCN output. A missing column makes Dr(...) throw, and an empty table
        ' gives an empty collection.
        Dim cData As New OrdersInfoCollection
        For Each Dr As DataRow In dt.Rows
            Dim Nuke As New OrdersInfo
            Nuke.A01_ID = ConvertData.todbl(Dr("Id")) 'Id
            Nuke.A02_cCode = ConvertData.tostr(Dr("cCode"), True)   '单据编码
            Nuke.A03_cVouchType = ConvertData.tostr(Dr("cVouchType"), True)
            ' Boolean flags are compared as text: a cell whose text is True in any letter case
            ' gives True, and anything else, including an empty cell, gives False.
            Nuke.A04_bRed = IIf(ConvertData.tostr(Dr("bRed"), True).ToLower = "true".ToLower, True, False)
            Nuke.A05_bRdFlag = IIf(ConvertData.tostr(Dr("bRdFlag"), True).ToLower = "true".ToLower, True, False)   '收发标志
            Nuke.A06_cSource = ConvertData.tostr(Dr("cSource"), True)   '单据来源
            Nuke.A07_cBusCode = ConvertData.tostr(Dr("cBusCode"), True)   '业务号
            ' Dates follow the same rule as in myQueryNuke: empty text gives Nothing, and any
            ' other value is assigned as read.
            Nuke.A08_dDate = IIf(ConvertData.tostr(Dr("dDate"), True) = "", Nothing, Dr("dDate"))   '日期
            Nuke.A09_cWhCode = ConvertData.tostr(Dr("cWhCode_M"), True)   ''仓库
            Nuke.A10_cWhName = ConvertData.tostr(Dr("cWhName_M"), True)   ''仓库
            Nuke.A11_cWhCode2 = ConvertData.tostr(Dr("cWhCode2_M"), True)   ''仓库2
            Nuke.A12_cWhName2 = ConvertData.tostr(Dr("cWhName2_M"), True)   ''仓库2
            Nuke.A13_cCusCode = ConvertData.tostr(Dr("cCusCode"), True)   '客户
            Nuke.A14_cCusName = ConvertData.tostr(Dr("cCusName"), True)   ''客户
            Nuke.A15_cCusAbbName = ConvertData.tostr(Dr("cCusAbbName"), True)   ''客户
            Nuke.A16_cCusCCode = ConvertData.tostr(Dr("cCusCCode"), True)   ''客户
            Nuke.A17_cCusCName = ConvertData.tostr(Dr("cCusCName"), True)   ''客户
            Nuke.A18_cDef1_Cus = ConvertData.tostr(Dr("cDef1_Cus"), True)    ''客户
            Nuke.A19_cDef2_Cus = ConvertData.tostr(Dr("cDef2_Cus"), True)    ''客户
            Nuke.A20_cDef3_Cus = ConvertData.tostr(Dr("cDef3_Cus"), True)    ''客户
            Nuke.A21_cVenCode = ConvertData.tostr(Dr("cVenCode"), True)   '供应商
            Nuke.A22_cVenName = ConvertData.tostr(Dr("cVenName"), True)   ''供应商
            Nuke.A23_cVenAbbName = ConvertData.tostr(Dr("cVenAbbName"), True)   ''供应商
            Nuke.A24_cVenCCode = ConvertData.tostr(Dr("cVenCCode"), True)   ''供应商
            Nuke.A25_cVenCName = ConvertData.tostr(Dr("cVenCName"), True)   ''供应商
            Nuke.A26_cDef1_Ven = ConvertData.tostr(Dr("cDef1_Ven"), True)    ''供应商
            Nuke.A27_cDef2_Ven = ConvertData.tostr(Dr("cDef2_Ven"), True)    ''供应商
            Nuke.A28_cDef3_Ven = ConvertData.tostr(Dr("cDef3_Ven"), True)    ''供应商
            Nuke.A29_cSTCode = ConvertData.tostr(Dr("cSTCode"), True)   '销售类型
            Nuke.A30_cSTName = ConvertData.tostr(Dr("cSTName"), True)   ''销售类型
            Nuke.A31_cPTCode = ConvertData.tostr(Dr("cPTCode"), True)   '采购类型
            Nuke.A32_cPTName = ConvertData.tostr(Dr("cPTName"), True)   ''采购类型
            Nuke.A33_cDepCode = ConvertData.tostr(Dr("cDepCode"), True)   '部门
            Nuke.A34_cDepName = ConvertData.tostr(Dr("cDepName"), True)   ''部门
            Nuke.A35_cPsnCode = ConvertData.tostr(Dr("cPsnCode"), True)   '员工
            Nuke.A36_cPsnName = ConvertData.tostr(Dr("cPsnName"), True)   '员工
            Nuke.A37_cORdCode = ConvertData.tostr(Dr("cORdCode"), True)   '出库类别
            Nuke.A38_cORdName = ConvertData.tostr(Dr("cORdName"), True)   '出库类别
            Nuke.A39_cIRdCode = ConvertData.tostr(Dr("cIRdCode"), True)   '入库类别
            Nuke.A40_cIRdName = ConvertData.tostr(Dr("cIRdName"), True)   '入库类别
            Nuke.A41_cMemo = ConvertData.tostr(Dr("cMemo"), True)   '备注
            Nuke.A42_cMaker = ConvertData.tostr(Dr("cMaker"), True)   '制单人
            Nuke.A43_cChecker = ConvertData.tostr(Dr("cChecker"), True)   '审核人
            Nuke.A44_dCheckDate = IIf(ConvertData.tostr(Dr("dCheckDate"), True) = "", Nothing, Dr("dCheckDate"))   '审核日期
            Nuke.A45_cCloser = ConvertData.tostr(Dr("cCloser"), True)   '关闭人
            Nuke.A46_dCloseDate = IIf(ConvertData.tostr(Dr("dCloseDate"), True) = "", Nothing, Dr("dCloseDate"))   '关闭日期
            Nuke.A47_cAccounter = ConvertData.tostr(Dr("cAccounter"), True)   '记账人
            Nuke.A48_dAccountDate = IIf(ConvertData.tostr(Dr("dAccountDate"), True) = "", Nothing, Dr("dAccountDate"))   '记账日期
            Nuke.A49_TemplateId = ConvertData.todbl(Dr("TemplateId"))   '模板号
            Nuke.A50_cDef1_M = ConvertData.tostr(Dr("cDef1_M"), True)   '表头自定义项
            Nuke.A51_cDef2_M = ConvertData.tostr(Dr("cDef2_M"), True)   '表头自定义项
            Nuke.A52_cDef3_M = ConvertData.tostr(Dr("cDef3_M"), True)   '表头自定义项
            Nuke.A53_cDef4_M = ConvertData.tostr(Dr("cDef4_M"), True)   '表头自定义项
            Nuke.A54_cDef5_M = ConvertData.tostr(Dr("cDef5_M"), True)   '表头自定义项
            ' The checked, closed and accounted flags come from whether the matching person name
            ' is filled, not from the bChecked, bClosed and bAccounted columns that the query also
            ' returns.
            Nuke.A55_bChecked = IIf(Nuke.A43_cChecker <> "", True, False)   '审核
            Nuke.A56_bClosed = IIf(Nuke.A45_cCloser <> "", True, False)     '关闭
            Nuke.A57_bAccounted = IIf(Nuke.A47_cAccounter <> "", True, False)     '记账
            ' The header total is read from the suffixed iMoney_M, while B25_iMoney below reads
            ' the line's own iMoney.
            Nuke.A58_iMoney = ConvertData.todbl(Dr("iMoney_M"))   ''主表的iMoney
            Nuke.A59_iYear = ConvertData.todbl(Dr("iYear"))
            Nuke.A60_iMonth = ConvertData.todbl(Dr("iMonth"))
            Nuke.A61_iReceiveMoney = ConvertData.todbl(Dr("iReceiveMoney"))
            ' The B fields mirror the line columns read in myQueryNuke, but here they are set on
            ' OrdersInfo itself rather than on its Nuke part.
            Nuke.B01_AutoId = ConvertData.todbl(Dr("AutoId")) 'AutoId
            Nuke.B02_cRowType = ConvertData.tostr(Dr("cRowType"), True)   '行类型
            Nuke.B03_cWhCode = ConvertData.tostr(Dr("cWhCode"), True)   ''仓库
            Nuke.B04_cWhName = ConvertData.tostr(Dr("cWhName"), True)   ''仓库
            Nuke.B05_cInvCode = ConvertData.tostr(Dr("cInvCode"), True)   '存货编码
            Nuke.B06_cInvAddCode = ConvertData.tostr(Dr("cInvAddCode"), True)   ''存货编码
            Nuke.B07_cInvName = ConvertData.tostr(Dr("cInvName"), True)   ''存货编码
            Nuke.B08_cInvStd = ConvertData.tostr(Dr("cInvStd"), True)   ''存货编码
            Nuke.B09_cInvCCode = ConvertData.tostr(Dr("cInvCCode"), True)   ''存货编码
            Nuke.B10_cInvCName = ConvertData.tostr(Dr("cInvCName"), True)   ''存货编码
            Nuke.B11_cDef1_Inv = ConvertData.tostr(Dr("cDef1_Inv"), True)    ''存货编码
            Nuke.B12_cDef2_Inv = ConvertData.tostr(Dr("cDef2_Inv"), True)    ''存货编码
            Nuke.B13_cDef3_Inv = ConvertData.tostr(Dr("cDef3_Inv"), True)    ''存货编码
            Nuke.B14_cFree1 = ConvertData.tostr(Dr("cFree1"), True)   '自由项1
            Nuke.B15_cFree2 = ConvertData.tostr(Dr("cFree2"), True)   '自由项2
            Nuke.B16_cBatch = ConvertData.tostr(Dr("cBatch"), True)   '批号
            Nuke.B17_cComUnitCode = ConvertData.tostr(Dr("cComUnitCode"), True)   ''主计量
            Nuke.B18_cComUnitName = ConvertData.tostr(Dr("cComUnitName"), True)   ''主计量
            Nuke.B19_cAssComUnitCode = ConvertData.tostr(Dr("cAssComUnitCode"), True)
            Nuke.B20_cAssComUnitName = ConvertData.tostr(Dr("cAssComUnitName"), True)
            Nuke.B21_iChangeRate = ConvertData.todbl(Dr("iChangeRate"))   '换算率
            Nuke.B22_iQuantity = ConvertData.todbl(Dr("iQuantity"))   '主数量
            Nuke.B23_iNum = ConvertData.todbl(Dr("iNum"))   '件数
            Nuke.B24_iPrice = ConvertData.todbl(Dr("iPrice"))   '单价
            Nuke.B25_iMoney = ConvertData.todbl(Dr("iMoney"))   '金额
            Nuke.B26_iTaxRate = ConvertData.todbl(Dr("iTaxRate"))   '税率
            Nuke.B27_iTax = ConvertData.todbl(Dr("iTax"))   '税额
            Nuke.B28_iTaxPrice = ConvertData.todbl(Dr("iTaxPrice"))   '实价税
            Nuke.B29_iTaxMoney = ConvertData.todbl(Dr("iTaxMoney"))   '实价税
            Nuke.B30_dPlanDate = IIf(ConvertData.tostr(Dr("dPlanDate"), True) = "", Nothing, Dr("dPlanDate"))   '计划到货日期
            Nuke.B31_iCheckQuantity = ConvertData.todbl(Dr("iCheckQuantity"))   '检验主数量
            Nuke.B32_iCheckNum = ConvertData.todbl(Dr("iCheckNum"))   '检验件数
            Nuke.B33_iIOQuantity = ConvertData.todbl(Dr("iIOQuantity"))   '已出入库主数量
            Nuke.B34_iIONum = ConvertData.todbl(Dr("iIONum"))   '已出入库件数
            Nuke.B35_DetailId = ConvertData.todbl(Dr("DetailId"))
            Nuke.B36_cDef1_D = ConvertData.tostr(Dr("cDef1_D"), True)
            Nuke.B37_cDef2_D = ConvertData.tostr(Dr("cDef2_D"), True)
            Nuke.B38_cDef3_D = ConvertData.tostr(Dr("cDef3_D"), True)
            Nuke.B39_cDef4_D = ConvertData.tostr(Dr("cDef4_D"), True)
            Nuke.B40_cDef5_D = ConvertData.tostr(Dr("cDef5_D"), True)
            Nuke.B41_iUsedQuantity = ConvertData.todbl(Dr("iUsedQuantity"))
            Nuke.B42_iUsedNum = ConvertData.todbl(Dr("iUsedNum"))
            Nuke.B43_iUnusedQuantity = ConvertData.todbl(Dr("iUnusedQuantity"))
            Nuke.B44_iUnusedNum = ConvertData.todbl(Dr("iUnusedNum"))
            ' iOriPrice must be present in the source rows, so this mapping depends on the upgrade
            ' step having added the column and on the view or procedure being rebuilt after it.
            Nuke.B45_iOriPrice = ConvertData.todbl(Dr("iOriPrice"))
            cData.Add(Nuke)
        Next
        Return cData

    End Function
#End Region

End Class
End Namespace
