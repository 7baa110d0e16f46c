' Stores opening-balance rows in the InventoryBalance table, one row per bType value plus
' warehouse, item, two free attributes and batch, each holding unit, rate, quantity, number, price
' and money figures. UpgradeNew creates the table for Access or SQL Server when it is missing, so
' it has to run before the other calls on a fresh database. Insert and Update both refuse a second
' row with the same bType and five text keys before writing, and they write zero numeric values
' and an empty assist unit code as NULL. Every read goes through myQuery, which joins lookup
' tables to add names and unit data to each BalanceInfo.
Imports System.Data.Common
Imports Model.Base.Inventory
Imports Model.Constant
Imports Common

Namespace Base.Inventory
    Public Class InventoryBalance
        ''' <summary>
        ''' Shared scratch field for the SQL text; every method overwrites it, so it only holds the
        ''' last statement built.
        ''' </summary>
        Dim str As String

        Public Shared Function Create() As InventoryBalance
            Return New InventoryBalance()
        End Function

#Region "清空数据"
        ''' <summary>
        ''' Deletes all rows of both bType values; cmd, when given, is passed through so the
        ''' statement runs on the caller's command.
        ''' </summary>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from InventoryBalance"
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

#Region "升级"
        ''' <summary>
        ''' Runs the one upgrade step, which creates the table.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub

        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                ' The table is created only when it is missing, so calling UpgradeNew again does
                ' nothing further.
                If Not DataBase.ExistTable("InventoryBalance", cmd) Then
                    ' For a provider other than Access or SqlServer, no case matches and no table
                    ' is created.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [InventoryBalance] ([Id] autoincrement,[bType] bit,[cWhCode] text(20),[cInvCode] text(20) ,[cFree1] text(20) ,[cFree2] text(20)  ,[cBatch] text(20) ,[cAssComUnitCode] text(20) ,[iChangeRate] float ,[iQuantity] float,[iNum] float,[iPrice] float,[iMoney] float )"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            ' On SQL Server iMoney is numeric(18, 2), so money keeps two decimals
                            ' there, while Access stores it as float.
                            str = "CREATE TABLE [dbo].[InventoryBalance] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[bType] [bit] NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cAssComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iChangeRate] [float] NULL ,[iQuantity] [float] NULL ,[iNum] [float] NULL ,[iPrice] [float] NULL ,[iMoney] [numeric](18, 2) NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                ' A failure is shown as a message and not rethrown, so the caller carries on even
                ' if the table was not created.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
#End Region

#Region "删除数据"
        ''' <summary>
        ''' Removes the row with this Id; there is no existence check, so an unknown Id removes
        ''' nothing.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            str = "Delete from InventoryBalance where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

        Public Sub Insert(ByVal mdl As Model.Base.Inventory.BalanceInfo, Optional ByVal cmd As DbCommand = Nothing)
            ' The same boolean literal is reused in the duplicate check and in the insert.
            Dim bType As String = DataBase.getBoolean(mdl.Nuke.A02_bType)
            ' Duplicate check on bType and the five text keys, with single quotes doubled so each
            ' value stays inside its SQL literal; each column name on the left passes through
            ' DataBase.StringField.
            str = "select count(*) from InventoryBalance where bType=" & bType & " and " & DataBase.StringField("cWhCode") & "='" & Replace(mdl.Nuke.A03_cWhCode, "'", "''") & "' and " & DataBase.StringField("cInvCode") & "='" & Replace(mdl.Nuke.A05_cInvCode, "'", "''") & "' and " & DataBase.StringField("cFree1") & "='" & Replace(mdl.Nuke.A14_cFree1, "'", "''") & "' and " & DataBase.StringField("cFree2") & "='" & Replace(mdl.Nuke.A15_cFree2, "'", "''") & "' and " & DataBase.StringField("cBatch") & "='" & Replace(mdl.Nuke.A16_cBatch, "'", "''") & "'"
            ' Any non-zero count means a row with these keys already exists; the exception lists
            ' the keys and nothing is inserted.
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("已经存在期初行:" & vbLf & "仓库编码:" & mdl.Nuke.A03_cWhCode & vbLf & _
                                    "产品编码:" & mdl.Nuke.A05_cInvCode & vbLf & _
                                    "自由项1:" & mdl.Nuke.A14_cFree1 & vbLf & _
                                    "自由项2:" & mdl.Nuke.A15_cFree2 & vbLf & _
                                    "批号:" & mdl.Nuke.A16_cBatch)
            End If

            ' An empty assist unit code becomes SQL Null; otherwise it is quoted with its quotes
            ' doubled, so O'K becomes 'O''K'.
            Dim cAssComUnitCode As String = IIf(mdl.Nuke.A19_cAssComUnitCode = "", "Null", "'" & Replace(mdl.Nuke.A19_cAssComUnitCode, "'", "''") & "'")
            ' Each numeric field maps 0 to Null and any other value to its string form, so a
            ' quantity of 0 is stored as NULL and 12.5 as 12.5.
            Dim iChangeRate As String = IIf(mdl.Nuke.A21_iChangeRate = 0, "Null", mdl.Nuke.A21_iChangeRate)
            Dim iQuantity As String = IIf(mdl.Nuke.A22_iQuantity = 0, "Null", mdl.Nuke.A22_iQuantity)
            Dim iNum As String = IIf(mdl.Nuke.A23_iNum = 0, "Null", mdl.Nuke.A23_iNum)
            Dim iPrice As String = IIf(mdl.Nuke.A24_iPrice = 0, "Null", mdl.Nuke.A24_iPrice)
            Dim iMoney As String = IIf(mdl.Nuke.A25_iMoney = 0, "Null", mdl.Nuke.A25_iMoney)

            ' The column list and the value list must stay in the same order; Id is left out
            ' because the database assigns it.
            str = "Insert into InventoryBalance(bType,cWhCode,cInvCode,cFree1,cFree2,cBatch,cAssComUnitCode,iChangeRate,iQuantity,iNum,iPrice,iMoney)values(" _
                & bType & ",'" _
                & Replace(mdl.Nuke.A03_cWhCode, "'", "''") & "','" _
                & Replace(mdl.Nuke.A05_cInvCode, "'", "''") & "'," _
                & DataBase.getString(mdl.Nuke.A14_cFree1) & "," _
                & DataBase.getString(mdl.Nuke.A15_cFree2) & "," _
                & DataBase.getString(mdl.Nuke.A16_cBatch) & "," _
                & cAssComUnitCode & "," _
                & iChangeRate & "," _
                & iQuantity & "," _
                & iNum & "," _
                & iPrice & "," _
                & iMoney & ")"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Rewrites every column of the row whose Id is A01_Id, with the same Null rules for zero
        ''' numbers and an empty assist unit code as Insert.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.Inventory.BalanceInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bType As String = DataBase.getBoolean(mdl.Nuke.A02_bType)
            Dim cAssComUnitCode As String = IIf(mdl.Nuke.A19_cAssComUnitCode = "", "Null", "'" & Replace(mdl.Nuke.A19_cAssComUnitCode, "'", "''") & "'")
            Dim iChangeRate As String = IIf(mdl.Nuke.A21_iChangeRate = 0, "Null", mdl.Nuke.A21_iChangeRate)
            Dim iQuantity As String = IIf(mdl.Nuke.A22_iQuantity = 0, "Null", mdl.Nuke.A22_iQuantity)
            Dim iNum As String = IIf(mdl.Nuke.A23_iNum = 0, "Null", mdl.Nuke.A23_iNum)
            Dim iPrice As String = IIf(mdl.Nuke.A24_iPrice = 0, "Null", mdl.Nuke.A24_iPrice)
            Dim iMoney As String = IIf(mdl.Nuke.A25_iMoney = 0, "Null", mdl.Nuke.A25_iMoney)

            ' As in Insert, another row with the same six key columns is refused; the row being
            ' updated is excluded from the check.
            str = "select count(*) from InventoryBalance where bType=" & bType & " and " & DataBase.StringField("cWhCode") & "=@p0 and " & DataBase.StringField("cInvCode") & "=@p1 and " & DataBase.StringField("cFree1") & "=@p2 and " & DataBase.StringField("cFree2") & "=@p3 and " & DataBase.StringField("cBatch") & "=@p4 and Id<>" & mdl.Nuke.A01_Id
            ' ParameterCommand takes the five key values in the order @p0 to @p4, so that order
            ' must match the WHERE clause.
            If ConvertData.todbl(DataBase.execCmd(str, DataBase.ParameterCommand(cmd, mdl.Nuke.A03_cWhCode, mdl.Nuke.A05_cInvCode, mdl.Nuke.A14_cFree1, mdl.Nuke.A15_cFree2, mdl.Nuke.A16_cBatch))) <> 0 Then
                Throw New Exception("已经存在期初行:" & vbLf & "仓库编码:" & mdl.Nuke.A03_cWhCode & vbLf & _
                                    "产品编码:" & mdl.Nuke.A05_cInvCode & vbLf & _
                                    "自由项1:" & mdl.Nuke.A14_cFree1 & vbLf & _
                                    "自由项2:" & mdl.Nuke.A15_cFree2 & vbLf & _
                                    "批号:" & mdl.Nuke.A16_cBatch)
            End If

            ' If no row has this Id, the statement matches nothing.
            str = "Update InventoryBalance set bType=" & bType & ",cWhCode='" & Replace(mdl.Nuke.A03_cWhCode, "'", "''") & "',cInvCode='" & Replace(mdl.Nuke.A05_cInvCode, "'", "''") & "',cFree1=" & DataBase.getString(mdl.Nuke.A14_cFree1) & ",cFree2=" & DataBase.getString(mdl.Nuke.A15_cFree2) & ",cBatch=" & DataBase.getString(mdl.Nuke.A16_cBatch) & ",cAssComUnitCode=" & cAssComUnitCode & ",iChangeRate=" & iChangeRate & ",iQuantity=" & iQuantity & ",iNum=" & iNum & ",iPrice=" & iPrice & ",iMoney=" & iMoney & " where Id=" & mdl.Nuke.A01_Id

            DataBase.execCmd(str, cmd)
        End Sub

#Region "查找"
        ''' <summary>
        ''' Returns every row of the given bType with its joined names; the empty filter means no
        ''' WHERE clause is added.
        ''' </summary>
        Public Function Query(ByVal bType As Boolean, Optional ByVal cmd As DbCommand = Nothing) As BalanceInfoCollection
            Return myQuery(bType, "", cmd)
        End Function

        ''' <summary>
        ''' Finds the row for one bType and five text keys, returning the first match or Nothing
        ''' when the collection comes back empty.
        ''' </summary>
        Public Function Query(ByVal bType As Boolean, ByVal cWhCode As String, ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String, ByVal cBatch As String, Optional ByVal cmd As DbCommand = Nothing) As BalanceInfo
            ' The filter is applied to the outermost joined result, so these column names refer to
            ' the balance row's own keys.
            Dim Filter As String = DataBase.StringField("cWhCode") & "='" & Replace(cWhCode, "'", "''") & "' and " & DataBase.StringField("cInvCode") & "='" & Replace(cInvCode, "'", "''") & "' and " & DataBase.StringField("cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & DataBase.StringField("cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & DataBase.StringField("cBatch") & "='" & Replace(cBatch, "'", "''") & "'"

            ' myQuery applies the bType itself, so the filter only needs the five text keys.
            Dim coll As BalanceInfoCollection = myQuery(bType, Filter, cmd)
            If coll.Count <> 0 Then
                Return coll(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Builds the query as nested derived tables: each step wraps the previous text as a, left
        ''' joins one lookup as b, and renames the result a again so the next step can repeat the
        ''' pattern.
        ''' </summary>
        Private Function myQuery(ByVal bType As Boolean, Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As BalanceInfoCollection
            Dim bIO As String = DataBase.getBoolean(bType)

            ' The innermost table keeps only rows of the requested bType.
            str = "(select Id,bType,cWhCode,cInvCode,cFree1,cFree2,cBatch,cAssComUnitCode,iChangeRate,iQuantity,iNum,iPrice,iMoney from InventoryBalance where bType=" & bIO & ")a"

            ' Warehouse names come from BaseRecord rows of the warehouse record type, matched on
            ' cCode.
            Dim whTable As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A01_仓库档案 & "')b"
            str = "(select a.*,b.cName as cWhName from " & str & " left join " & whTable & " on a.cWhCode=b.cCode)a"

            ' Item details and the item's base unit code come from Inventory; a left join keeps a
            ' balance row even when its item is missing, with these columns left NULL.
            str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"

            Dim cgradebasetable As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b"
            ' The class name is matched through the cInvCCode added by the Inventory join, so this
            ' step must come after it.
            str = "(select a.*,b.cName as cInvCName from " & str & " left join " & cgradebasetable & " on a.cInvCCode=b.cCode)a"

            ' ComputationUnit is joined twice: here on the item's base unit from Inventory, and
            ' next on the row's own assist unit, giving two differently named columns.
            str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
            str = "(select a.*,b.cComUnitName as cAssComUnitName from " & str & " left join ComputationUnit b on a.cAssComUnitCode=b.cComUnitCode)a"

            str = "select * from " & str
            ' Because the filter goes on the outermost level, it can name any joined column.
            If Filter <> "" Then str &= " where " & Filter
            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim coll As New BalanceInfoCollection

            For Each dr As DataRow In dt.Rows
                Dim mdl As New BalanceInfo
                mdl.A01_Id = ConvertData.todbl(dr.Item("Id"))
                ' Taken from the argument, since the innermost query returned only rows of this
                ' bType.
                mdl.A02_bType = bType
                mdl.A03_cWhCode = ConvertData.tostr(dr.Item("cWhCode"), True)
                mdl.A04_cWhName = ConvertData.tostr(dr.Item("cWhName"), True)
                mdl.A05_cInvCode = ConvertData.tostr(dr.Item("cInvCode"), True)
                mdl.A06_cInvAddCode = ConvertData.tostr(dr.Item("cInvAddCode"), True)
                mdl.A07_cInvName = ConvertData.tostr(dr.Item("cInvName"), True)
                mdl.A08_cInvStd = ConvertData.tostr(dr.Item("cInvStd"), True)
                mdl.A09_cInvCCode = ConvertData.tostr(dr.Item("cInvCCode"), True)
                mdl.A10_cInvCName = ConvertData.tostr(dr.Item("cInvCName"), True)
                mdl.A11_cDef1_Inv = ConvertData.tostr(dr.Item("cDef1_Inv"), True)
                mdl.A12_cDef2_Inv = ConvertData.tostr(dr.Item("cDef2_Inv"), True)
                mdl.A13_cDef3_Inv = ConvertData.tostr(dr.Item("cDef3_Inv"), True)
                mdl.A14_cFree1 = ConvertData.tostr(dr.Item("cFree1"), True)
                mdl.A15_cFree2 = ConvertData.tostr(dr.Item("cFree2"), True)
                mdl.A16_cBatch = ConvertData.tostr(dr.Item("cBatch"), True)
                mdl.A17_cComUnitCode = ConvertData.tostr(dr.Item("cComUnitCode"), True)
                mdl.A18_cComUnitName = ConvertData.tostr(dr.Item("cComUnitName"), True)
                mdl.A19_cAssComUnitCode = ConvertData.tostr(dr.Item("cAssComUnitCode"), True)
                mdl.A20_cAssComUnitName = ConvertData.tostr(dr.Item("cAssComUnitName"), True)

                mdl.A21_iChangeRate = ConvertData.todbl(dr.Item("iChangeRate"))
                mdl.A22_iQuantity = ConvertData.todbl(dr.Item("iQuantity"))
                mdl.A23_iNum = ConvertData.todbl(dr.Item("iNum"))
                mdl.A24_iPrice = ConvertData.todbl(dr.Item("iPrice"))
                mdl.A25_iMoney = ConvertData.todbl(dr.Item("iMoney"))

                coll.Add(mdl)
            Next

            Return coll
        End Function
#End Region

        ''' <summary>
        ''' Highest Id among rows of the given bType; the double from ConvertData.todbl is narrowed
        ''' to Integer on return.
        ''' </summary>
        Public Function getMaxId(ByVal bType As Boolean, Optional ByVal cmd As DbCommand = Nothing) As Integer
            str = "select max(Id) from InventoryBalance where bType=" & DataBase.getBoolean(bType)
            Return ConvertData.todbl(DataBase.execCmd(str, cmd))
        End Function

    End Class
End Namespace
