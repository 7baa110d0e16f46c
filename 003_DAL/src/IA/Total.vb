' Reads and writes rows of the IA_InventoryTotal table, where each row carries year, month,
' warehouse, inventory code, two free fields and batch, along with begin, in, out, adjustment and
' closing quantities and money. Each write builds SQL text and passes it to
' Common.DataBase.execCmd with an optional DbCommand, so callers can enlist it in a transaction.
' Each read goes through myQuery, which runs the joined select from getQueryString and maps every
' row into a TotalInfo. getQueryString_byCN reuses that select to expose the columns under display
' names. The field str is scratch space that every method overwrites, so one instance should not
' serve concurrent calls.
Imports System.Data.Common
Imports Common.DataBase
Imports Common.Debug
Imports Common.ConvertData

Namespace IA
Public Class Total
    ''' <summary>
    ''' Holds the SQL text being built; each method assigns it before use, so no value carries over
    ''' between calls.
    ''' </summary>
    Private str As String

    ''' <summary>
    ''' Create
    ''' </summary>
    ''' <returns>实例</returns>
    Public Shared Function Create() As DAL.IA.Total
        ' Each call returns a new instance, so callers that go through Create never share str.
        Return New DAL.IA.Total
    End Function

#Region "Total 初始化数据"
    '清空Total数据
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        ' Removes every row with no filter; Delete with no Id has the same effect.
        str = "delete from IA_InventoryTotal"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    '升级
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        ' Runs the dated upgrade steps; with only the one step here, this ensures the table
        ' exists.
        Upgrade20090428(cmd)
    End Sub

    'Upgrade20090428
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Try '2000
            ' Creation is skipped when the table already exists, so the upgrade can be repeated
            ' without touching existing data.
            If Not Common.DataBase.ExistTable("IA_InventoryTotal", cmd) Then
                ' Only Access and SQL Server get a table; for any other Provider value nothing is
                ' created and no error is raised.
                Select Case Provider
                    Case DataProvider.Access
                        ' Access stores the money columns as float, while the SQL Server branch
                        ' uses numeric(18,2), so amounts saved on SQL Server keep two decimals.
                        str = "CREATE TABLE [IA_InventoryTotal] ([Id] autoincrement ,[iYear] int ,[iMonth] int ,[cWhCode] text(20)  ,[cInvCode] text(20)  ,[cFree1] text(20)  ,[cFree2] text(20)  ,[cBatch] text(20)  ,[iBeginQuantity] float  ,[iBeginMoney] float  ,[iInQuantity] float  ,[iInMoney] float  ,[iOutQuantity] float  ,[iOutMoney] float  ,[iJustMoney] float  ,[iQuantity] float  ,[iPrice] float ,[iMoney] float ) "
                        Common.DataBase.execCmd(str, cmd)
                    Case DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[IA_InventoryTotal] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[iYear] [int] NULL ,[iMonth] [int] NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iBeginQuantity] [float] NULL ,[iBeginMoney] [numeric](18, 2) NULL ,[iInQuantity] [float] NULL ,[iInMoney] [numeric](18, 2) NULL ,[iOutQuantity] [float] NULL ,[iOutMoney] [numeric](18, 2) NULL ,[iJustMoney] [numeric](18, 2) NULL ,[iQuantity] [float] NULL ,[iPrice] [float] NULL ,[iMoney] [numeric](18, 2) NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' The exception goes to myMsg and is not rethrown, so UpgradeNew returns normally and
            ' IniDataBase.IniTable goes on to the next table.
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

    '删除
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
        ' Id is an Integer, so the concatenation adds only digits to the statement.
        str = "delete from IA_InventoryTotal where Id=" & Id
        Common.DataBase.execCmd(str, cmd)
    End Sub
    '插入
    Public Sub Insert(ByVal mdl As Model.IA.TotalInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Id is left out because the column is autoincrement or IDENTITY; the value list must
        ' follow the column list order, iYear first and iMoney last.
        str = "Insert into IA_InventoryTotal(iYear,iMonth,cWhCode,cInvCode,cFree1,cFree2,cBatch,iBeginQuantity,iBeginMoney,iInQuantity,iInMoney,iOutQuantity,iOutMoney,iJustMoney,iQuantity,iPrice,iMoney)" _
        & "values(" & mdl.Nuke.A02_iYear & "," & mdl.Nuke.A03_iMonth & "," & getString(mdl.Nuke.A04_cWhCode) & "," & getString(mdl.Nuke.A06_cInvCode) _
        & "," & getString(mdl.Nuke.A15_cFree1) & "," & getString(mdl.Nuke.A16_cFree2) & "," & getString(mdl.Nuke.A17_cBatch) & "," & mdl.Nuke.A20_iBeginQuantity _
        & "," & mdl.Nuke.A21_iBeginMoney & "," & mdl.Nuke.A22_iInQuantity & "," & mdl.Nuke.A23_iInMoney & "," & mdl.Nuke.A24_iOutQuantity & "," & mdl.Nuke.A25_iOutMoney _
        & "," & mdl.Nuke.A26_iJustMoney & "," & mdl.Nuke.A27_iQuantity & "," & mdl.Nuke.A28_iPrice & "," & mdl.Nuke.A29_iMoney & ")"
        Common.DataBase.execCmd(str, cmd)
    End Sub
    '更新
    Public Sub Update(ByVal mdl As Model.IA.TotalInfo, Optional ByVal cmd As DbCommand = Nothing)
        ' Every column except Id is overwritten from mdl.Nuke, and A01_Id selects the row; if no
        ' row has that Id, nothing changes.
        str = "update IA_InventoryTotal set iYear=" & mdl.Nuke.A02_iYear & ",iMonth=" & mdl.Nuke.A03_iMonth & ",cWhCode=" & getString(mdl.Nuke.A04_cWhCode) & ",cInvCode=" & getString(mdl.Nuke.A06_cInvCode) _
        & ",cFree1=" & getString(mdl.Nuke.A15_cFree1) & ",cFree2=" & getString(mdl.Nuke.A16_cFree2) & ",cBatch=" & getString(mdl.Nuke.A17_cBatch) & ",iBeginQuantity=" & mdl.Nuke.A20_iBeginQuantity _
        & ",iBeginMoney=" & mdl.Nuke.A21_iBeginMoney & ",iInQuantity=" & mdl.Nuke.A22_iInQuantity & ",iInMoney=" & mdl.Nuke.A23_iInMoney & ",iOutQuantity=" & mdl.Nuke.A24_iOutQuantity & ",iOutMoney=" & mdl.Nuke.A25_iOutMoney _
        & ",iJustMoney=" & mdl.Nuke.A26_iJustMoney & ",iQuantity=" & mdl.Nuke.A27_iQuantity & ",iPrice=" & mdl.Nuke.A28_iPrice & ",iMoney=" & mdl.Nuke.A29_iMoney & " where Id=" & mdl.Nuke.A01_Id
        Common.DataBase.execCmd(str, cmd)
    End Sub
    '查询
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.IA.TotalInfoCollection
        ' An empty filter makes getQueryString omit the where clause, so every row is returned in
        ' key order.
        Return myQuery("", cmd)
    End Function

    '查询
    Public Function Query(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWhCode As String, ByVal cInvCode As String, ByVal cFree1 As String, _
                     ByVal cFree2 As String, ByVal cBatch As String, Optional ByVal cmd As DbCommand = Nothing) As Model.IA.TotalInfo
        ' Each text value has its single quotes doubled, so a'b becomes 'a''b' inside the literal;
        ' all seven values must match exactly.
        Dim Filter As String = "iYear=" & iYear & " and iMonth=" & iMonth & " and " & StringField("cWhCode") & "='" & Replace(cWhCode, "'", "''") & "' and " & StringField("cInvCode") & "='" & Replace(cInvCode, "'", "''") & "' and " & StringField("cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & StringField("cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & StringField("cBatch") & "='" & Replace(cBatch, "'", "''") & "'"
        With myQuery(Filter, cmd)
            If .Count <> 0 Then
                ' Rows come back ordered by the key columns, so if several match, the first in
                ' that order is returned.
                Return .Item(0)
            Else
                ' Callers must handle Nothing when no row matches.
                Return Nothing
            End If
        End With
    End Function

    ''' <summary>
    ''' Builds the select in layers: each step wraps the previous query as derived table a and left
    ''' joins one lookup, adding the warehouse name, inventory details, inventory class name and
    ''' unit name. Because these are left joins, total rows whose codes have no match are kept, and
    ''' the added columns are null.
    ''' </summary>
    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        '合计表
        str = "select Id,iYear,iMonth,cWhCode,cInvCode,cFree1,cFree2,cBatch,iBeginQuantity,iBeginMoney,iInQuantity,iInMoney,iOutQuantity,iOutMoney,iJustMoney,iQuantity,iPrice,iMoney from IA_InventoryTotal"
        ' The filter is applied to the raw table before the joins, so it can reference only
        ' IA_InventoryTotal columns.
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        str = "(" & str & ")a"
        '增加仓库名称
        Dim strBaserecord As String = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')b"
        str = "(select a.*,b.cName as cWhName from " & str & " left join " & strBaserecord & " on a.cWhCode=b.cCode)a"
        '增加存货信息
        str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
        '增加存货分类名称
        Dim GradeBase As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')b"
        ' cInvCCode comes from the Inventory join above, so this join must stay after it.
        str = "(select a.*,b.cName as cInvCName from " & str & " left join " & GradeBase & " on a.cInvCCode=b.cCode)a"
        '增加计量单位组
        str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
        '排序
        str = "select top 100 percent * from " & str & " order by iYear,iMonth,cWhCode,cInvCode,cFree1,cFree2,cBatch"
        ' The top 100 percent prefix lets this ordered query be wrapped as a derived table, as
        ' getQueryString_byCN does, because SQL Server rejects ORDER BY in a derived table without
        ' TOP.
        Return str
    End Function

    ''' <summary>
    ''' Returns SQL text, not data: the full joined query with each column renamed to a TotalInfo
    ''' property name, except the three inventory defines and two free fields, which take labels
    ''' read through Define.Setting.
    ''' </summary>
    Public Function getQueryString_byCN() As String
        str = getQueryString("")
        str = "(" & str & ")a"
        Dim ColName As Model.IA.TotalInfo.PropertyName = Model.IA.TotalInfo.PM
        Dim defineSetting As New DAL.Other.Define.Setting()
        ' Each label is inserted unquoted as a column alias, so it must be valid as a bare alias.
        Dim Inv01 As String = defineSetting.getDefineByName(Model.Constant.DefineId.Inv01, Nothing)
        Dim Inv02 As String = defineSetting.getDefineByName(Model.Constant.DefineId.Inv02, Nothing)
        Dim Inv03 As String = defineSetting.getDefineByName(Model.Constant.DefineId.Inv03, Nothing)
        Dim Free01 As String = defineSetting.getDefineByName(Model.Constant.DefineId.Free01, Nothing)
        Dim Free02 As String = defineSetting.getDefineByName(Model.Constant.DefineId.Free02, Nothing)
        str = "select Id as " & ColName.A01_Id & _
        ",iYear as " & ColName.A02_iYear & _
        ",iMonth as " & ColName.A03_iMonth & _
        ",cWhCode as " & ColName.A04_cWhCode & _
        ",cWhName as " & ColName.A05_cWhName & _
        ",cInvCode as " & ColName.A06_cInvCode & _
        ",cInvAddCode as " & ColName.A07_cInvAddCode & _
        ",cInvName as " & ColName.A08_cInvName & _
        ",cInvStd as " & ColName.A09_cInvStd & _
        ",cInvCCode as " & ColName.A10_cInvCCode & _
        ",cInvCName as " & ColName.A11_cInvCName & _
        ",cDef1_Inv as " & Inv01 & _
        ",cDef2_Inv as " & Inv02 & _
        ",cDef3_Inv as " & Inv03 & _
        ",cFree1 as " & Free01 & _
        ",cFree2 as " & Free02 & _
        ",cBatch as " & ColName.A17_cBatch & _
        ",cComUnitCode as " & ColName.A18_cComUnitCode & _
        ",cComUnitName as " & ColName.A19_cComUnitName & _
        ",iBeginQuantity as " & ColName.A20_iBeginQuantity & _
        ",iBeginMoney as " & ColName.A21_iBeginMoney & _
        ",iInQuantity as " & ColName.A22_iInQuantity & _
        ",iInMoney as " & ColName.A23_iInMoney & _
        ",iOutQuantity as " & ColName.A24_iOutQuantity & _
        ",iOutMoney as " & ColName.A25_iOutMoney & _
        ",iJustMoney as " & ColName.A26_iJustMoney & _
        ",iQuantity as " & ColName.A27_iQuantity & _
        ",iPrice as " & ColName.A28_iPrice & _
        ",iMoney as " & ColName.A29_iMoney & _
        " from " & str
        Return str
    End Function

    '查询
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.IA.TotalInfoCollection
        ' Filter goes into the where clause as given, so callers must quote and escape text
        ' values, as the keyed Query does.
        str = getQueryString(Filter)
        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim mdls As New Model.IA.TotalInfoCollection
        With dt
            For Each dr As DataRow In .Rows
                Dim mdl As New Model.IA.TotalInfo
                mdl.A01_Id = CInt(todbl(dr("Id")))
                mdl.A02_iYear = CInt(todbl(dr("iYear")))
                mdl.A03_iMonth = CInt(todbl(dr("iMonth")))
                mdl.A04_cWhCode = tostr(dr("cWhCode"), True)
                ' cWhName and the later inventory, class and unit columns come from left joins and
                ' can be null in the row.
                mdl.A05_cWhName = tostr(dr("cWhName"), True)
                mdl.A06_cInvCode = tostr(dr("cInvCode"), True)
                mdl.A07_cInvAddCode = tostr(dr("cInvAddCode"), True)
                mdl.A08_cInvName = tostr(dr("cInvName"), True)
                mdl.A09_cInvStd = tostr(dr("cInvStd"), True)
                mdl.A10_cInvCCode = tostr(dr("cInvCCode"), True)
                mdl.A11_cInvCName = tostr(dr("cInvCName"), True)
                mdl.A12_cDef1_Inv = tostr(dr("cDef1_Inv"), True)
                mdl.A13_cDef2_Inv = tostr(dr("cDef2_Inv"), True)
                mdl.A14_cDef3_Inv = tostr(dr("cDef3_Inv"), True)
                mdl.A15_cFree1 = tostr(dr("cFree1"), True)
                mdl.A16_cFree2 = tostr(dr("cFree2"), True)
                mdl.A17_cBatch = tostr(dr("cBatch"), True)
                mdl.A18_cComUnitCode = tostr(dr("cComUnitCode"), True)
                mdl.A19_cComUnitName = tostr(dr("cComUnitName"), True)
                mdl.A20_iBeginQuantity = todbl(dr("iBeginQuantity"))
                mdl.A21_iBeginMoney = todbl(dr("iBeginMoney"))
                mdl.A22_iInQuantity = todbl(dr("iInQuantity"))
                mdl.A23_iInMoney = todbl(dr("iInMoney"))
                mdl.A24_iOutQuantity = todbl(dr("iOutQuantity"))
                mdl.A25_iOutMoney = todbl(dr("iOutMoney"))
                mdl.A26_iJustMoney = todbl(dr("iJustMoney"))
                mdl.A27_iQuantity = todbl(dr("iQuantity"))
                mdl.A28_iPrice = todbl(dr("iPrice"))
                mdl.A29_iMoney = todbl(dr("iMoney"))
                mdls.Add(mdl)
            Next
        End With
        ' An empty result gives an empty collection, not Nothing.
        Return mdls
    End Function

    '清除数据
    Public Sub Delete(Optional ByVal cmd As DbCommand = Nothing)
        ' Uses a local str, so the field keeps its last value; the effect is the same as
        ' ClearData.
        Dim str As String = "delete from IA_InventoryTotal"
        Common.DataBase.execCmd(str, cmd)
    End Sub
End Class
End Namespace
