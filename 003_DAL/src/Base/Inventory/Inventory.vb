Imports System.Data.Common
Imports System.Data.SqlClient
Imports Model.Base.Inventory
Imports System.Data.OleDb
Imports Common
Imports Model.NukeSql
Imports Model.Constant

Namespace Base.Inventory
''' <summary>
''' Stores, checks and reads inventory item records in the Inventory table by building SQL text and
''' running it through DataBase, creating the table first for Access or SQL Server when it is
''' absent. Every method writes its SQL into the shared field str before executing it, and the
''' optional cmd is passed straight through to DataBase on every call. Delete runs isUsed first and
''' refuses items that other tables still reference, while Insert refuses a code that already
''' exists. Reads go through myQuery, which runs the joined SELECT built by getQueryString and maps
''' each row into an InventoryInfo with its class, group and unit names and rates.
''' </summary>
Public Class Inventory
#Region "基本信息"
    ''' <summary>
    ''' Scratch buffer for the SQL text; each method overwrites it, so its value only means
    ''' something inside the method that last set it.
    ''' </summary>
    Dim str As String
    ''' <summary>
    ''' Returns a fresh instance each time, so each caller gets its own str buffer.
    ''' </summary>
    Public Shared Function Create() As Inventory
        Return New Inventory
    End Function

#Region "升级数据库"
    ''' <summary>
    ''' Removes every row with no reference checks, unlike Delete, which calls isUsed first.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from Inventory"
        DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' Runs the dated upgrade steps; there is one step, and it only creates the table when it is
    ''' missing.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' Does nothing when the table already exists, so running it again is harmless.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If DataBase.ExistTable("Inventory", cmd) = False Then
                ' Provider values other than the two handled cases fall through the Select and
                ' create no table.
                Select Case DataBase.Provider
                    Case 0 'Access
                        str = "CREATE TABLE [Inventory] ([cInvCode] text(20) ,[cInvAddCode] text(20) ,[cInvName] text(20) ,[cInvStd] text(20) ,[cInvCCode] text(20) ,[cComGroupCode] text(20) ,[cComUnitCode] text(20) ,[cPUComUnitCode] text(20) ,[cSAComUnitCode] text(20) ,[cSTComUnitCode] text(20) ,[bService] bit ,[iCost] float  ,[iMaxCost] float ,[iPrice] float ,[iMinPrice] float ,[iTopStock] float ,[iLowStock] float ,[bBatch] bit ,[dStartDate] datetime ,[dEndDate] datetime ,[bFree1] bit ,[bFree2] bit ,[cDef1_Inv] text(20) ,[cDef2_Inv] text(20) ,[cDef3_Inv] text(20) )"
                        DataBase.execCmd(str, cmd)
                    Case 2 'sqlserver
                        ' Unlike the Access form, this definition marks cInvCode NOT NULL. Every
                        ' text column is nvarchar(20) with the Chinese_PRC_CI_AS collation, so
                        ' text comparisons on these columns ignore case.
                        str = "CREATE TABLE [dbo].[Inventory] (" & _
                            "[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
                            "[cInvAddCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cInvName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cInvStd] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cInvCCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cComGroupCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cPUComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cSAComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cSTComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[bService] [bit] NULL ," & _
                            "[iCost] [float] NULL ," & _
                            "[iMaxCost] [float] NULL ," & _
                            "[iPrice] [float] NULL ," & _
                            "[iMinPrice] [float] NULL ," & _
                            "[iTopStock] [float] NULL ," & _
                            "[iLowStock] [float] NULL ," & _
                            "[bBatch] [bit] NULL ," & _
                            "[dStartDate] [datetime] NULL ," & _
                            "[dEndDate] [datetime] NULL ," & _
                            "[bFree1] [bit] NULL ," & _
                            "[bFree2] [bit] NULL ," & _
                            "[cDef1_Inv] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cDef2_Inv] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cDef3_Inv] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL " & _
                            ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' The error is shown through Debug.myMsg and not rethrown, so UpgradeNew returns
            ' normally even when table creation fails.
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

#End Region

#Region "Insert"
    ''' <summary>
    ''' 存货是否可以删除或修改
    ''' </summary>
    Public Function isUsed(ByVal cInvCode As String, Optional ByVal cmd As DbCommand = Nothing) As String
        ' Returns a message for the first table that still references the code and skips the
        ' remaining checks. A code that is referenced nowhere reaches the end and gets Nothing.
        ' Single quotes in the code are doubled so they stay inside the SQL literal.
        str = "select count(*) from CustomerVendorPrice where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经设置客户价格或供应商价格"
        End If

        str = "select count(*) from InventoryBalance where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经被库存期初或存货核算期初引用 "
        End If
        ' In ProductStructure the code is matched as the parent product (cPSPCode). In
        ' ProductStructures, further down, it is matched as a component (cPSCode), so an item
        ' fails the check in either role.
        str = "select count(*) from ProductStructure where cPSPCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经设置为产品结构的产品 "
        End If
        str = "select count(*) from InventoryFree where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经被存货自由项组引用 "
        End If

        str = "select count(*) from InventoryStep where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经被工序档案引用 "
        End If

        str = "select count(*) from ProductStructures where cPSCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经设置为产品结构的物料 "
        End If

        str = "select count(*) from OrderDetail where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Return "存货[" & cInvCode & "]已经被单据引用 "
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Throws with the isUsed message when the item is still referenced; otherwise it deletes the
    ''' row.
    ''' </summary>
    Public Sub Delete(ByVal cInvCode As String, Optional ByVal cmd As DbCommand = Nothing)
        Dim msg As String
        msg = isUsed(cInvCode, cmd)
        ' isUsed returns Nothing for an unused item, and VB compares Nothing equal to "", so an
        ' unused item passes this check and is deleted.
        If msg <> "" Then
            Throw New Exception(msg)
        End If
        str = "delete from Inventory where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Throws if the code already exists. This duplicate check is the only uniqueness check shown,
    ''' because the table definitions declare no key.
    ''' </summary>
    Public Sub Insert(ByVal mdl As InventoryInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "select count(*) from Inventory where cInvCode='" & Replace(mdl.Nuke.A01_cInvCode, "'", "''") & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("存货[" & mdl.Nuke.A01_cInvCode & "]已经存在")
        End If
        ' Booleans and dates are turned into SQL literal text by DataBase helpers before being
        ' spliced in. The numeric fields are spliced in below without quotes, using VB's default
        ' number-to-string conversion.
        Dim A21_bService As String = DataBase.getBoolean(mdl.Nuke.A21_bService)
        Dim A28_bBatch As String = DataBase.getBoolean(mdl.Nuke.A28_bBatch)
        Dim A29_dStartDate As String = DataBase.getDate(mdl.Nuke.A29_dStartDate)
        Dim A30_dEndDate As String = DataBase.getDate(mdl.Nuke.A30_dEndDate)
        Dim A31_bFree1 As String = DataBase.getBoolean(mdl.Nuke.A31_bFree1)
        Dim A32_bFree2 As String = DataBase.getBoolean(mdl.Nuke.A32_bFree2)
        ' The column list and the VALUES list must stay in the same order. The model fields for
        ' names and rates (A06, A08, A09, A11, and so on) are skipped because they come from
        ' joined tables and are not stored here.
        str = "insert into Inventory(" & _
            "cInvCode,cInvAddCode,cInvName,cInvStd,cInvCCode,cComGroupCode,cComUnitCode,cPUComUnitCode,cSAComUnitCode,cSTComUnitCode,bService," & _
            "iCost,iMaxCost,iPrice,iMinPrice,iTopStock,iLowStock,bBatch,dStartDate,dEndDate,bFree1,bFree2,cDef1_Inv,cDef2_Inv,cDef3_Inv" & _
            ")values(" & DataBase.getString(mdl.Nuke.A01_cInvCode) & _
                "," & DataBase.getString(mdl.Nuke.A02_cInvAddCode) & _
                "," & DataBase.getString(mdl.Nuke.A03_cInvName) & _
                "," & DataBase.getString(mdl.Nuke.A04_cInvStd) & _
                "," & DataBase.getString(mdl.Nuke.A05_cInvCCode) & _
                "," & DataBase.getString(mdl.Nuke.A07_cComGroupCode) & _
                "," & DataBase.getString(mdl.Nuke.A10_cComUnitCode) & _
                "," & DataBase.getString(mdl.Nuke.A12_cPUComUnitCode) & _
                "," & DataBase.getString(mdl.Nuke.A15_cSAComUnitCode) & _
                "," & DataBase.getString(mdl.Nuke.A18_cSTComUnitCode) & _
                "," & A21_bService & _
                "," & mdl.Nuke.A22_iCost & _
                "," & mdl.Nuke.A23_iMaxCost & _
                "," & mdl.Nuke.A24_iPrice & _
                "," & mdl.Nuke.A25_iMinPrice & _
                "," & mdl.Nuke.A26_iTopStock & _
                "," & mdl.Nuke.A27_iLowStock & _
                "," & A28_bBatch & _
                "," & A29_dStartDate & _
                "," & A30_dEndDate & _
                "," & A31_bFree1 & _
                "," & A32_bFree2 & _
                "," & DataBase.getString(mdl.Nuke.A33_cDef1_Inv) & _
                "," & DataBase.getString(mdl.Nuke.A34_cDef2_Inv) & _
                "," & DataBase.getString(mdl.Nuke.A35_cDef3_Inv) & _
                ")"
        DataBase.execCmd(str, cmd)

    End Sub
    ''' <summary>
    ''' Rewrites every stored column except cInvCode, which is used only to find the row. A code
    ''' with no matching row updates nothing and raises no error here.
    ''' </summary>
    Public Sub Update(ByVal mdl As InventoryInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim A21_bService As String = DataBase.getBoolean(mdl.Nuke.A21_bService)
        Dim A28_bBatch As String = DataBase.getBoolean(mdl.Nuke.A28_bBatch)
        Dim A29_dStartDate As String = DataBase.getDate(mdl.Nuke.A29_dStartDate)
        Dim A30_dEndDate As String = DataBase.getDate(mdl.Nuke.A30_dEndDate)
        Dim A31_bFree1 As String = DataBase.getBoolean(mdl.Nuke.A31_bFree1)
        Dim A32_bFree2 As String = DataBase.getBoolean(mdl.Nuke.A32_bFree2)
        str = "update Inventory set " & _
            "cInvAddCode=" & DataBase.getString(mdl.Nuke.A02_cInvAddCode) & _
            ",cInvName=" & DataBase.getString(mdl.Nuke.A03_cInvName) & _
            ",cInvStd=" & DataBase.getString(mdl.Nuke.A04_cInvStd) & _
            ",cInvCCode=" & DataBase.getString(mdl.Nuke.A05_cInvCCode) & _
            ",cComGroupCode=" & DataBase.getString(mdl.Nuke.A07_cComGroupCode) & _
            ",cComUnitCode=" & DataBase.getString(mdl.Nuke.A10_cComUnitCode) & _
            ",cPUComUnitCode=" & DataBase.getString(mdl.Nuke.A12_cPUComUnitCode) & _
            ",cSAComUnitCode=" & DataBase.getString(mdl.Nuke.A15_cSAComUnitCode) & _
            ",cSTComUnitCode=" & DataBase.getString(mdl.Nuke.A18_cSTComUnitCode) & _
            ",bService=" & A21_bService & _
            ",iCost=" & mdl.Nuke.A22_iCost & _
            ",iMaxCost=" & mdl.Nuke.A23_iMaxCost & _
            ",iPrice=" & mdl.Nuke.A24_iPrice & _
            ",iMinPrice=" & mdl.Nuke.A25_iMinPrice & _
            ",iTopStock=" & mdl.Nuke.A26_iTopStock & _
            ",iLowStock=" & mdl.Nuke.A27_iLowStock & _
            ",bBatch=" & A28_bBatch & _
            ",dStartDate=" & A29_dStartDate & _
            ",dEndDate=" & A30_dEndDate & _
            ",bFree1=" & A31_bFree1 & _
            ",bFree2=" & A32_bFree2 & _
            ",cDef1_Inv=" & DataBase.getString(mdl.Nuke.A33_cDef1_Inv) & _
            ",cDef2_Inv=" & DataBase.getString(mdl.Nuke.A34_cDef2_Inv) & _
            ",cDef3_Inv=" & DataBase.getString(mdl.Nuke.A35_cDef3_Inv) & _
            " where cInvCode='" & Replace(mdl.Nuke.A01_cInvCode, "'", "''") & "'"
        DataBase.execCmd(str, cmd)
    End Sub
#End Region

#Region "Query"
    ''' <summary>
    ''' An empty filter makes getQueryString leave out the WHERE wrapper, so every item is returned,
    ''' ordered by cInvCode.
    ''' </summary>
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As InventoryInfoCollection
        Return myQuery("", cmd)
    End Function
    ''' <summary>
    ''' 根据存货分类查询存货信息
    ''' </summary>
    ''' <param name="cInvCCode">存货分类编号</param>
    Public Function Query_byInvCCode(ByVal cInvCCode As String, Optional ByVal cmd As DbCommand = Nothing) As InventoryInfoCollection
        ' The filter is raw SQL inserted as is into getQueryString's WHERE clause, so quotes are
        ' doubled here before it is passed on.
        Dim Filter As String = "cInvCCode='" & Replace(cInvCCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 根据物料编号查询存货信息
    ''' </summary>
    ''' <param name="cInvCode">物料编号</param>
    Public Function Query_byInvCode(ByVal cInvCode As String, Optional ByVal cmd As DbCommand = Nothing) As InventoryInfo
        ' If more than one row matched, the first one in cInvCode order is returned. No match
        ' gives Nothing.
        Dim Filter As String = "cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        Dim icc As InventoryInfoCollection = myQuery(Filter, cmd)
        If icc.Count <> 0 Then
            Return icc(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Builds the query by wrapping a derived table, always aliased a, in successive LEFT JOINs.
    ''' Every inventory row survives, and any unmatched lookup leaves its joined columns NULL. The
    ''' Filter text is applied to the final joined set, so it may name joined columns such as
    ''' cInvCName as well as stored ones.
    ''' </summary>
    Public Function getQueryString(Optional ByVal Filter As String = "") As String
        Dim str2 As String

        str = "(select " & _
            "cInvCode" & _
            ",cInvAddCode" & _
            ",cInvName" & _
            ",cInvStd" & _
            ",cInvCCode" & _
            ",cComGroupCode" & _
            ",cComUnitCode" & _
            ",cPUComUnitCode" & _
            ",cSAComUnitCode" & _
            ",cSTComUnitCode" & _
            ",bService" & _
            ",iCost" & _
            ",iMaxCost" & _
            ",iPrice" & _
            ",iMinPrice" & _
            ",iTopStock" & _
            ",iLowStock" & _
            ",bBatch" & _
            ",dStartDate" & _
            ",dEndDate" & _
            ",bFree1" & _
            ",bFree2" & _
            ",cDef1_Inv" & _
            ",cDef2_Inv" & _
            ",cDef3_Inv" & _
            " from Inventory)a"

        ' Limits GradeBase to the inventory-class grade type, so that a.cInvCCode can only match
        ' inventory classes and supply cInvCName.
        str2 = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b"

        str = "(select a.*,b.cName as cInvCName from " & _
            str & _
            " left join " & _
            str2 & _
            " on a.cInvCCode=b.cCode)a"

        str = "(select a.*,b.cComGroupName,b.iType as iComGroupType from " & _
            str & _
            " left join ComputationGroup b on a.cComGroupCode=b.cComGroupCode)a"

        str = "(select a.*,b.cComUnitName from " & _
            str & _
            " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"

        ' ComputationUnit is joined four times, once each for the base, purchase, sales and stock
        ' units. Each join gets its own aliases for the name and iChangeRate columns, so the same
        ' source columns do not clash.
        str = "(select a.*,b.cComUnitName as cPUComUnitName,b.iChangeRate as iPUComUnitRate from " & _
            str & _
            " left join ComputationUnit b on a.cPUComUnitCode=b.cComUnitCode)a"

        str = "(select a.*,b.cComUnitName as cSAComUnitName,b.iChangeRate as iSAComUnitRate from " & _
            str & _
            " left join ComputationUnit b on a.cSAComUnitCode=b.cComUnitCode)a"

        str = "select a.*,b.cComUnitName as cSTComUnitName,b.iChangeRate as iSTComUnitRate from " & _
            str & _
            " left join ComputationUnit b on a.cSTComUnitCode=b.cComUnitCode"

        If Filter <> "" Then
            ' With a filter, the joined query becomes a subquery so that the WHERE can see the
            ' aliased joined columns. Without a filter, the joined SELECT is used directly.
            str = "select top 100 percent * from (" & str & ") a where " & Filter
        End If

        ' Ordering is added in both paths, so callers always get rows sorted by cInvCode.
        str = str & " order by cInvCode"

        Return str
    End Function
    ''' <summary>
    ''' Runs getQueryString and maps each row by column name. These names must match the aliases
    ''' produced there, because DataRow throws on a column name it does not know.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As InventoryInfoCollection
        str = getQueryString(Filter)
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim iifc As New InventoryInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim iInfo As New InventoryInfo
            iInfo.A01_cInvCode = ConvertData.tostr(dr("cInvCode"), True)
            iInfo.A02_cInvAddCode = ConvertData.tostr(dr("cInvAddCode"), True)
            iInfo.A03_cInvName = ConvertData.tostr(dr("cInvName"), True)
            iInfo.A04_cInvStd = ConvertData.tostr(dr("cInvStd"), True)
            iInfo.A05_cInvCCode = ConvertData.tostr(dr("cInvCCode"), True)
            iInfo.A06_cInvCName = ConvertData.tostr(dr("cInvCName"), True)

            iInfo.A07_cComGroupCode = ConvertData.tostr(dr("cComGroupCode"), True)
            iInfo.A08_cComGroupName = ConvertData.tostr(dr("cComGroupName"), True)
            iInfo.A09_iComGroupType = ConvertData.todbl(dr("iComGroupType"))

            iInfo.A10_cComUnitCode = ConvertData.tostr(dr("cComUnitCode"), True)
            iInfo.A11_cComUnitName = ConvertData.tostr(dr("cComUnitName"), True)

            iInfo.A12_cPUComUnitCode = ConvertData.tostr(dr("cPUComUnitCode"), True)
            iInfo.A13_cPUComUnitName = ConvertData.tostr(dr("cPUComUnitName"), True)
            iInfo.A14_iPUComUnitRate = ConvertData.todbl(dr("iPUComUnitRate"))

            iInfo.A15_cSAComUnitCode = ConvertData.tostr(dr("cSAComUnitCode"), True)
            iInfo.A16_cSAComUnitName = ConvertData.tostr(dr("cSAComUnitName"), True)
            iInfo.A17_iSAComUnitRate = ConvertData.todbl(dr("iSAComUnitRate"))

            iInfo.A18_cSTComUnitCode = ConvertData.tostr(dr("cSTComUnitCode"), True)
            iInfo.A19_cSTComUnitName = ConvertData.tostr(dr("cSTComUnitName"), True)
            iInfo.A20_iSTComUnitRate = ConvertData.todbl(dr("iSTComUnitRate"))

            ' The value is read as text, so it is True only when the text is "true" in any letter
            ' case. NULL, or any other text, gives False.
            iInfo.A21_bService = IIf(ConvertData.tostr(dr("bService"), True).ToLower = "true".ToLower, True, False)
            iInfo.A22_iCost = ConvertData.todbl(dr("iCost"))
            iInfo.A23_iMaxCost = ConvertData.todbl(dr("iMaxCost"))
            iInfo.A24_iPrice = ConvertData.todbl(dr("iPrice"))
            iInfo.A25_iMinPrice = ConvertData.todbl(dr("iMinPrice"))
            iInfo.A26_iTopStock = ConvertData.todbl(dr("iTopStock"))
            iInfo.A27_iLowStock = ConvertData.todbl(dr("iLowStock"))
            iInfo.A28_bBatch = IIf(ConvertData.tostr(dr("bBatch"), True).ToLower = "true".ToLower, True, False)
            ' An empty text form (for example a NULL date) becomes Nothing. Otherwise the raw
            ' column value is assigned as it is.
            iInfo.A29_dStartDate = IIf(ConvertData.tostr(dr("dStartDate"), True) = "", Nothing, dr("dStartDate"))
            iInfo.A30_dEndDate = IIf(ConvertData.tostr(dr("dEndDate"), True) = "", Nothing, dr("dEndDate"))
            ' Unlike bService and bBatch, the free-item flags keep the raw column value and are
            ' not compared with "true". Only an empty text form becomes Nothing.
            iInfo.A31_bFree1 = IIf(ConvertData.tostr(dr("bFree1"), True) = "", Nothing, dr("bFree1"))
            iInfo.A32_bFree2 = IIf(ConvertData.tostr(dr("bFree2"), True) = "", Nothing, dr("bFree2"))
            iInfo.A33_cDef1_Inv = ConvertData.tostr(dr("cDef1_Inv"), True)
            iInfo.A34_cDef2_Inv = ConvertData.tostr(dr("cDef2_Inv"), True)
            iInfo.A35_cDef3_Inv = ConvertData.tostr(dr("cDef3_Inv"), True)
            iifc.Add(iInfo)
        Next
        Return iifc
    End Function
#End Region

#Region "Exist"
    ''' <summary>
    ''' Any nonzero count, including duplicate rows, gives True.
    ''' </summary>
    Public Function Exist(ByVal cInvCode As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        str = "select count(*) from Inventory where cInvCode='" & Replace(cInvCode, "'", "''") & "'"
        Dim c As Integer = ConvertData.todbl(DataBase.execCmd(str, cmd))
        Return IIf(c = 0, False, True)
    End Function
#End Region

#End Region

End Class
End Namespace
