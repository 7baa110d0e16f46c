' Keeps a CurrentStock table of quantities keyed by cWhCode, cInvCode, cFree1, cFree2 and cBatch,
' and builds the SQL used to read, display and recompute it. Every method writes its SQL text into
' the shared str field and runs it through DataBase, passing the optional DbCommand along so
' callers can group several statements on one command. The read path runs from Query through
' myQuery to getQueryString, whose nested left joins add names and unit data before rows become
' CurrentStockInfo objects. ResetStock and getQuantity both derive stock from InventoryBalance
' plus receipt vouchers minus issue vouchers, one for the whole table and one for a single key.
Imports System.Data.Common
Imports Model.Constant
Imports Model.ST
Imports Common
Imports DAL.Other

Namespace ST
    Public Class CurrentStock
        ''' <summary>
        ''' Scratch buffer for SQL text, overwritten by every method of this instance, so its value
        ''' is only meaningful straight after the method that set it.
        ''' </summary>
        Dim str As String
        ''' <summary>
        ''' Factory that returns a fresh instance, so each caller gets its own str buffer.
        ''' </summary>
        Public Shared Function Create() As CurrentStock
            Return New CurrentStock
        End Function

        ''' <summary>
        ''' Removes every row with no filter; ResetStock begins with the same statement before it
        ''' rebuilds the table.
        ''' </summary>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from CurrentStock"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Entry point for schema upgrades; it runs the one table-creation step, so it can be
        ''' called on every start.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub

        ''' <summary>
        ''' Creates the table only when ExistTable reports it missing, which makes repeated calls
        ''' harmless. Any exception is shown through Common.Debug.myMsg and then swallowed, so
        ''' callers never see a failure here.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                If Not DataBase.ExistTable("CurrentStock", cmd) Then
                    ' The DDL differs per provider: Access uses autoincrement and text(20), SQL
                    ' Server uses IDENTITY and nvarchar(20). A provider matching neither case
                    ' creates nothing.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [CurrentStock] ([Id] autoincrement ,[cWhCode] text(20)  ,[cInvCode] text(20) ,[cFree1] text(20)  ,[cFree2] text(20) ,[cBatch] text(20)  ,[iQuantity]  float )  "
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[CurrentStock] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iQuantity] [float] NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If


            Catch ex As Exception
                ' The error is reported to the user rather than rethrown, so the upgrade continues
                ' silently after a failed create.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' Deletes one row by its identity Id; an Id with no row simply affects nothing.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from CurrentStock where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Id is left out of the column list because the table generates it (autoincrement or
        ''' IDENTITY). Text values pass through DataBase.getString, while iQuantity is concatenated
        ''' as a number.
        ''' </summary>
        Public Sub Insert(ByVal mdl As CurrentStockInfo, Optional ByVal cmd As DbCommand = Nothing)
            str = "Insert into CurrentStock(cWhCode,cInvCode,cFree1,cFree2,cBatch,iQuantity)values(" & _
            DataBase.getString(mdl.Nuke.A02_cWhCode) & "," & _
            DataBase.getString(mdl.Nuke.A04_cInvCode) & "," & _
            DataBase.getString(mdl.Nuke.A13_cFree1) & "," & _
            DataBase.getString(mdl.Nuke.A14_cFree2) & "," & _
            DataBase.getString(mdl.Nuke.A15_cBatch) & "," & _
            mdl.Nuke.A21_iQuantity & ")"
            DataBase.execCmd(str, cmd)

        End Sub

        ''' <summary>
        ''' Overwrites all five key columns and the quantity of the row whose Id equals
        ''' mdl.Nuke.A01_Id, so the caller must supply a fully populated model.
        ''' </summary>
        Public Sub Update(ByVal mdl As CurrentStockInfo, Optional ByVal cmd As DbCommand = Nothing)
            str = "update CurrentStock set " & _
            "cWhCode=" & DataBase.getString(mdl.Nuke.A02_cWhCode) & "," & _
            "cInvCode=" & DataBase.getString(mdl.Nuke.A04_cInvCode) & "," & _
            "cFree1=" & DataBase.getString(mdl.Nuke.A13_cFree1) & "," & _
            "cFree2=" & DataBase.getString(mdl.Nuke.A14_cFree2) & "," & _
            "cBatch=" & DataBase.getString(mdl.Nuke.A15_cBatch) & "," & _
            "iQuantity=" & mdl.Nuke.A21_iQuantity & _
            " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As CurrentStockInfoCollection
            Return myQuery(, cmd)
        End Function
        ''' <summary>
        ''' Looks up the row for one exact key combination. Single quotes in each argument are
        ''' doubled so they stay inside the SQL literal; for example O'K becomes 'O''K'.
        ''' </summary>
        Public Function Query(ByVal cWhCode As String, ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String, ByVal cBatch As String, Optional ByVal cmd As DbCommand = Nothing) As CurrentStockInfo
            ' Each column is wrapped by DataBase.StringField before comparison. getQuantity and
            ' ResetStock wrap the same columns the same way, so all three match keys consistently.
            Dim Filter As String = DataBase.StringField("cWhCode") & "='" & Replace(cWhCode, "'", "''") & "' and " & _
                DataBase.StringField("cInvCode") & "='" & Replace(cInvCode, "'", "''") & "' and " & _
                DataBase.StringField("cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & _
                DataBase.StringField("cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & _
                DataBase.StringField("cBatch") & "='" & Replace(cBatch, "'", "''") & "'"
            Dim cl As CurrentStockInfoCollection = myQuery(Filter, cmd)
            ' Several rows may share a key; only the first is returned, in the cWhCode, cInvCode,
            ' cFree1, cFree2, cBatch order set by getQueryString. When nothing matches, the result
            ' is Nothing.
            If cl.Count <> 0 Then
                Return cl(0)
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds the full read query by wrapping the base select in successive derived tables,
        ''' each aliased a. Each layer left-joins one lookup, so a stock row is kept even when its
        ''' warehouse, inventory or unit record is missing; those columns then come back null.
        ''' </summary>
        Public Function getQueryString(Optional ByVal Filter As String = "") As String
            str = "select Id,cWhCode,cInvCode,cFree1,cFree2,cBatch,iQuantity" & _
                " from CurrentStock"
            If Filter <> "" Then str &= " where " & Filter
            ' The optional Filter is applied inside the innermost select, so it can only refer to
            ' CurrentStock's own columns.
            str = "(" & str & ")a"
            ' Warehouse names come from BaseRecord rows of type BaseRecordType.A01_仓库档案, matched
            ' on cCode.
            str = "(select a.*,b.cName as cWhName from " & str & " left join (select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A01_仓库档案 & "')b on a.cWhCode=b.cCode)a"
            str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode,b.cSTComUnitCode,b.iTopStock,b.iLowStock from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
            str = "(select a.*,b.cName as cInvCName from " & str & " left join (select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b on a.cInvCCode=b.cCode)a"
            str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
            ' iNum divides iQuantity by the secondary unit's iChangeRate and rounds to 4 places;
            ' for example 25 / 12 gives 2.0833. A zero rate yields Null instead of a division
            ' error, written with iif for Access and CASE for SQL Server.
            Dim iNum As String
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    iNum = "Round(iif(b.iChangeRate=0,Null,iQuantity/b.iChangeRate),4) as iNum"
                Case DataBase.DataProvider.SqlServer
                    iNum = "Round(Case when b.iChangeRate=0 then Null else iQuantity/b.iChangeRate end,4) as iNum"
            End Select
            ' TOP 100 PERCENT lets the ORDER BY stand when getQueryString_byCN wraps this text in
            ' a derived table, which SQL Server otherwise rejects.
            str = "select top 100 percent a.*,b.cComUnitName as cSTComUnitName,b.iChangeRate as iSTComUnitRate," & iNum & " from " & str & " left join ComputationUnit b on a.cSTComUnitCode=b.cComUnitCode order by cWhCode,cInvCode,cFree1,cFree2,cBatch"

            Return str
        End Function

        ''' <summary>
        ''' Reuses getQueryString and renames each column for display. pm supplies the fixed
        ''' captions, while the cDef and cFree captions are read from Define.Setting at call time.
        ''' </summary>
        Public Function getQueryString_byCN() As String
            str = getQueryString()
            str = "(" & str & ")a"

            ' These captions are inserted as bare column aliases, so the setting values must be
            ' valid alias text for the provider.
            Dim pm As CurrentStockInfo.PropertyName = CurrentStockInfo.PM
            Dim def As New Define.Setting
            Dim cDef1_Inv As String = def.getDefineByName(DefineId.Inv01, Nothing)
            Dim cDef2_Inv As String = def.getDefineByName(DefineId.Inv02, Nothing)
            Dim cDef3_Inv As String = def.getDefineByName(DefineId.Inv03, Nothing)
            Dim cFree1 As String = def.getDefineByName(DefineId.Free01, Nothing)
            Dim cFree2 As String = def.getDefineByName(DefineId.Free02, Nothing)

            str = "select Id as " & pm.A01_Id & ",cWhCode as " & pm.A02_cWhCode & ",cWhName as " & pm.A03_cWhName & ",cInvCode as " & pm.A04_cInvCode & ",cInvAddCode as " & pm.A05_cInvAddCode & ",cInvName as " & pm.A06_cInvName & ",cInvStd as " & pm.A07_cInvStd & ",cInvCCode as " & pm.A08_cInvCCode & ",cInvCName as " & pm.A09_cInvCName & ",cDef1_Inv as " & cDef1_Inv & ",cDef2_Inv as " & cDef2_Inv & ",cDef3_Inv as " & cDef3_Inv & ",cFree1 as " & cFree1 & ",cFree2 as " & cFree2 & ",cBatch as " & pm.A15_cBatch & ",cComUnitCode as " & pm.A16_cComUnitCode & ",cComUnitName as " & pm.A17_cComUnitName & ",cSTComUnitCode as " & pm.A18_cAssComUnitCode & ",cSTComUnitName as " & pm.A19_cAssComUnitName & ",iSTComUnitRate as " & pm.A20_iChangeRate & ",iQuantity as " & pm.A21_iQuantity & ",iNum as " & pm.A22_iNum & " from " & str
            Return str
        End Function
        ''' <summary>
        ''' Stock per inventory item: it starts from Inventory, so every item appears even with no
        ''' stock rows, and then adds unit names and the summed quantity.
        ''' </summary>
        Public Function getQueryString_byYJ() As String
            str = "(select * from Inventory)a"
            str = "(select a.*,b.cName as cInvCName from " & str & " left join (select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b on a.cInvCCode=b.cCode)a"
            str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
            str = "(select a.*,b.cComUnitName as cSTComUnitName,b.iChangeRate as iSTComUnitRate from " & str & " left join ComputationUnit b on a.cSTComUnitCode=b.cComUnitCode)a"

            ' Quantities are summed per cInvCode across all warehouses, free fields and batches;
            ' items with no stock get a null iQuantity from the left join.
            str = "(select a.*,b.iQuantity from " & str & " left join (select cInvCode,sum(iQuantity) as iQuantity from CurrentStock group by cInvCode)b on a.cInvCode=b.cInvCode)a"
            Dim pm As CurrentStockInfo.PropertyName = CurrentStockInfo.PM
            Dim def As New Define.Setting
            Dim cDef1_Inv As String = def.getDefineByName(DefineId.Inv01, Nothing)
            Dim cDef2_Inv As String = def.getDefineByName(DefineId.Inv02, Nothing)
            Dim cDef3_Inv As String = def.getDefineByName(DefineId.Inv03, Nothing)
            ' After this select the quantity column is named pm.A21_iQuantity, so the expressions
            ' below refer to that alias rather than iQuantity.
            str = "select cInvCode as " & pm.A04_cInvCode & ",cInvAddCode as " & pm.A05_cInvAddCode & ",cInvName as " & pm.A06_cInvName & ",cInvStd as " & pm.A07_cInvStd & ",cInvCCode as " & pm.A08_cInvCCode & ",cInvCName as " & pm.A09_cInvCName & ",cDef1_Inv as " & cDef1_Inv & ",cDef2_Inv as " & cDef2_Inv & ",cDef3_Inv as " & cDef3_Inv & ",cComUnitCode as " & pm.A16_cComUnitCode & ",cComUnitName as " & pm.A17_cComUnitName & ",cSTComUnitCode as " & pm.A18_cAssComUnitCode & ",cSTComUnitName as " & pm.A19_cAssComUnitName & ",iSTComUnitRate as " & pm.A20_iChangeRate & ",iQuantity as " & pm.A21_iQuantity & ",iTopStock as 最高库存,iLowStock as 最低库存 from " & str
            str = "(" & str & ")a"
            Dim iNum As String
            Dim iTopStock As String
            Dim iLowStock As String
            ' Both expressions treat a zero limit as Null, so items without a limit show Null
            ' rather than a figure. A null quantity counts as 0.
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    iNum = "Round(iif(b.iChangeRate=0,Null,iQuantity/b.iChangeRate),4) as 件数"
                    ' Quantity minus the upper limit: 120 in stock with a limit of 100 gives 20.
                    ' The next expression is the lower limit minus quantity, so a limit of 50 with
                    ' 30 in stock gives 20.
                    iTopStock = "iif(isNull(" & pm.A21_iQuantity & "),0," & pm.A21_iQuantity & ")-iif(最高库存=0,Null,最高库存) as 超储数量"
                    iLowStock = "iif(最低库存=0,Null,最低库存)-iif(isNull(" & pm.A21_iQuantity & "),0," & pm.A21_iQuantity & ") as 短缺数量"
                Case DataBase.DataProvider.SqlServer
                    iNum = "Round(Case when b.iChangeRate=0 then Null else iQuantity/b.iChangeRate end,4) as 件数"
                    iTopStock = "isNull(" & pm.A21_iQuantity & ",0)-Case When 最高库存=0 then Null else 最高库存 end as 超储数量"
                    iLowStock = "Case when 最低库存=0 then Null else 最低库存 end-isNull(" & pm.A21_iQuantity & ",0) as 短缺数量"
            End Select
            ' Ordered by the inventory-code alias. TOP 100 PERCENT keeps the ORDER BY valid if
            ' this text is itself wrapped later.
            str = "select top 100 percent *," & iTopStock & "," & iLowStock & " from " & str & " order by " & pm.A04_cInvCode

            Return str
        End Function
        ''' <summary>
        ''' Combines stock with the open quantities of four order types per cInvCode, cFree1 and
        ''' cFree2. Each branch of the union fills only its own measure and puts 0 in the others, so
        ''' regrouping afterwards yields one row per key with five separate columns.
        ''' </summary>
        Public Function getQueryString_byAbl() As String
            ' Stock is summed across warehouses and batches. The order branches below count only
            ' orders whose bClosed is not true and sum iUnUsedQuantity.
            str = "select cInvCode,cFree1,cFree2,sum(iQuantity) as iQuantity,0 as iSC,0 as iCG,0 as iXS,0 as iWL from CurrentStock group by cInvCode,cFree1,cFree2"
            Dim _sc As String = "select a.cInvCode,a.cFree1,a.cFree2,0 as iQuantity,sum(a.iUnUsedQuantity) as iSC,0 as iCG,0 as iXS,0 as iWL from OrderDetail a left join OrderMain b on a.Id=b.Id where b.cVouchType='" & VouchType.A24_生产订单 & "' and b.bClosed<>" & DataBase.getBoolean(True) & " group by a.cInvCode,a.cFree1,a.cFree2"
            str &= " union all " & _sc
            Dim _cg As String = "select a.cInvCode,a.cFree1,a.cFree2,0 as iQuantity,0 as iSC,sum(a.iUnUsedQuantity) as iCG,0 as iXS,0 as iWL from OrderDetail a left join OrderMain b on a.Id=b.Id where b.cVouchType='" & VouchType.A01_采购订单 & "' and b.bClosed<>" & DataBase.getBoolean(True) & " group by a.cInvCode,a.cFree1,a.cFree2"
            str &= " union all " & _cg
            Dim _xs As String = "select a.cInvCode,a.cFree1,a.cFree2,0 as iQuantity,0 as iSC,0 as iCG,sum(a.iUnUsedQuantity) as iXS,0 as iWL from OrderDetail a left join OrderMain b on a.Id=b.Id where b.cVouchType='" & VouchType.A03_销售订单 & "' and b.bClosed<>" & DataBase.getBoolean(True) & " group by a.cInvCode,a.cFree1,a.cFree2"
            str &= " union all " & _xs
            Dim _wl As String = "select a.cInvCode,a.cFree1,a.cFree2,0 as iQuantity,0 as iSC,0 as iCG,0 as iXS,sum(a.iUnUsedQuantity) as iWL from OrderDetail a left join OrderMain b on a.Id=b.Id where b.cVouchType='" & VouchType.A27_物料清单 & "' and b.bClosed<>" & DataBase.getBoolean(True) & " group by a.cInvCode,a.cFree1,a.cFree2"
            str &= " union all " & _wl
            str = "(" & str & ")a"
            ' The second grouping merges the five branch rows for a key; for example stock 100 and
            ' an open production line of 20 become one row with iQuantity 100 and iSC 20.
            str = "(select cInvCode,cFree1,cFree2,sum(iQuantity) as iQuantity,sum(iSC) as iSC,sum(iCG) as iCG,sum(iXS) as iXS,sum(iWL) as iWL from " & str & " group by a.cInvCode,a.cFree1,a.cFree2)a"
            ' Keys where all five measures are zero are dropped. Each column goes through
            ' DataBase.NumberField before the comparison.
            str = "(select * from " & str & " where " & DataBase.NumberField("iQuantity") & "<>0 or " & DataBase.NumberField("iSC") & "<>0 or " & DataBase.NumberField("iCG") & "<>0 or " & DataBase.NumberField("iXS") & "<>0 or " & DataBase.NumberField("iWL") & "<>0)a"
            str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode,b.cSTComUnitCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
            str = "(select a.*,b.cName as cInvCName from " & str & " left join (select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b on a.cInvCCode=b.cCode)a"
            str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
            str = "(select a.*,b.cComUnitName as cSTComUnitName,b.iChangeRate as iSTComUnitRate from " & str & " left join ComputationUnit b on a.cSTComUnitCode=b.cComUnitCode)a"
            Dim pm As CurrentStockInfo.PropertyName = CurrentStockInfo.PM
            Dim def As New Define.Setting
            Dim cDef1_Inv As String = def.getDefineByName(DefineId.Inv01, Nothing)
            Dim cDef2_Inv As String = def.getDefineByName(DefineId.Inv02, Nothing)
            Dim cDef3_Inv As String = def.getDefineByName(DefineId.Inv03, Nothing)
            Dim cFree1 As String = def.getDefineByName(DefineId.Free01, Nothing)
            Dim cFree2 As String = def.getDefineByName(DefineId.Free02, Nothing)
            str = "select cInvCode as " & pm.A04_cInvCode & ",cInvAddCode as " & pm.A05_cInvAddCode & ",cInvName as " & pm.A06_cInvName & ",cInvStd as " & pm.A07_cInvStd & ",cInvCCode as " & pm.A08_cInvCCode & ",cInvCName as " & pm.A09_cInvCName & ",cDef1_Inv as " & cDef1_Inv & ",cDef2_Inv as " & cDef2_Inv & ",cDef3_Inv as " & cDef3_Inv & ",cFree1 as " & cFree1 & ",cFree2 as " & cFree2 & ",cComUnitCode as " & pm.A16_cComUnitCode & ",cComUnitName as " & pm.A17_cComUnitName & ",cSTComUnitCode as " & pm.A18_cAssComUnitCode & ",cSTComUnitName as " & pm.A19_cAssComUnitName & ",iSTComUnitRate as " & pm.A20_iChangeRate & ",iQuantity as " & pm.A21_iQuantity & ",iSC as 生产订单未入库数量,iCG as 采购订单未入库数量,iXS as 销售订单未发货数量,iWL as 物料清单未领料数量 from " & str
            str = "(" & str & ")a"
            ' The derived total adds stock and the two incoming order columns and subtracts the
            ' two outgoing ones: 100 + 20 + 30 − 40 − 10 = 100.
            Dim iAbl As String = DataBase.NumberField(pm.A21_iQuantity) & "+" & DataBase.NumberField("生产订单未入库数量") & "+" & DataBase.NumberField("采购订单未入库数量") & "-" & DataBase.NumberField("销售订单未发货数量") & "-" & DataBase.NumberField("物料清单未领料数量") & " as 可用量"
            ' Sorting uses the alias names, including the configured cFree1 and cFree2 captions,
            ' because the inner select has already renamed those columns.
            str = "select top 100 percent *," & iAbl & " from " & str & " order by " & pm.A04_cInvCode & "," & cFree1 & "," & cFree2
            Return str
        End Function
        ''' <summary>
        ''' Runs getQueryString with the optional filter and maps each row into a CurrentStockInfo.
        ''' Because it calls getQueryString, str ends up holding the query text.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As CurrentStockInfoCollection
            str = getQueryString(Filter)
            Dim dt As System.Data.DataTable = DataBase.GetDt(str, cmd)
            Dim cl As New CurrentStockInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New CurrentStockInfo
                ' Id passes through todbl and then CInt, so the column is read as a number
                ' whatever type the provider returns.
                mdl.A01_Id = CInt(ConvertData.todbl(dr("Id")))
                mdl.A02_cWhCode = ConvertData.tostr(dr("cWhCode"), True)
                mdl.A03_cWhName = ConvertData.tostr(dr("cWhName"), True)
                mdl.A04_cInvCode = ConvertData.tostr(dr("cInvCode"), True)
                mdl.A05_cInvAddCode = ConvertData.tostr(dr("cInvAddCode"), True)
                mdl.A06_cInvName = ConvertData.tostr(dr("cInvName"), True)
                mdl.A07_cInvStd = ConvertData.tostr(dr("cInvStd"), True)
                mdl.A08_cInvCCode = ConvertData.tostr(dr("cInvCCode"), True)
                mdl.A09_cInvCName = ConvertData.tostr(dr("cInvCName"), True)
                mdl.A10_cDef1_Inv = ConvertData.tostr(dr("cDef1_Inv"), True)
                mdl.A11_cDef2_Inv = ConvertData.tostr(dr("cDef2_Inv"), True)
                mdl.A12_cDef3_Inv = ConvertData.tostr(dr("cDef3_Inv"), True)
                mdl.A13_cFree1 = ConvertData.tostr(dr("cFree1"), True)
                mdl.A14_cFree2 = ConvertData.tostr(dr("cFree2"), True)
                mdl.A15_cBatch = ConvertData.tostr(dr("cBatch"), True)
                mdl.A16_cComUnitCode = ConvertData.tostr(dr("cComUnitCode"), True)
                mdl.A17_cComUnitName = ConvertData.tostr(dr("cComUnitName"), True)
                mdl.A18_cAssComUnitCode = ConvertData.tostr(dr("cSTComUnitCode"), True)
                mdl.A19_cAssComUnitName = ConvertData.tostr(dr("cSTComUnitName"), True)
                mdl.A20_iChangeRate = ConvertData.todbl(dr("iSTComUnitRate"))
                mdl.A21_iQuantity = ConvertData.todbl(dr("iQuantity"))
                ' iNum is recomputed here without rounding, so 25 / 12 gives 2.08333… rather than
                ' the SQL's 2.0833. A zero rate leaves A22_iNum at its default.
                If mdl.A20_iChangeRate <> 0 Then
                    mdl.A22_iNum = mdl.A21_iQuantity / mdl.A20_iChangeRate
                End If
                cl.Add(mdl)
            Next
            Return cl
        End Function

        ''' <summary>
        ''' Rebuilds the whole table: it deletes every row first so the insert below does not add to
        ''' old totals, and both statements run on the same cmd.
        ''' </summary>
        Public Sub ResetStock(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from CurrentStock"
            DataBase.execCmd(str, cmd)

            'insert current stock
            Dim cVouchType As String = ""
            ' Builds a quoted, comma-separated list for an IN clause. The first item gets no
            ' comma, so three items give 'x','y','z'.
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A06_采购入库单 & "'"
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A07_产成品入库单 & "'"
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A08_其它入库单 & "'"
            Dim cVouchType2 As String = ""
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A09_销售出库单 & "'"
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A10_材料出库单 & "'"
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A11_其它出库单 & "'"
            ' Opening balances (InventoryBalance rows with bType false) and receipt lines count as
            ' positive, and issue lines as 0 minus their quantity. The sum is grouped by the five
            ' key columns and rounded to 4 places. Unlike getQuantity, no date limit applies.
            str = "Insert into CurrentStock(cWhCode,cInvCode,cFree1,cFree2,cBatch,iQuantity)" & _
                "select cWhCode,cInvCode,cFree1,cFree2,cBatch,round(sum(iQuantity),4) as iQuantity from (" & _
                "select cWhCode,cInvCode," & DataBase.StringField("cFree1") & " as cFree1," & DataBase.StringField("cFree2") & " as cFree2," & DataBase.StringField("cBatch") & " as cBatch,iQuantity from InventoryBalance where bType=" & DataBase.getBoolean(False) & _
                " union all select b.cWhCode,a.cInvCode," & DataBase.StringField("a.cFree1") & " as cFree1," & DataBase.StringField("a.cFree2") & " as cFree2," & DataBase.StringField("a.cBatch") & " as cBatch,a.iQuantity from OrderDetail a ,OrderMain b where a.Id=b.Id and b.cVouchType in(" & cVouchType & ")" & _
                " union all select b.cWhCode,a.cInvCode," & DataBase.StringField("a.cFree1") & " as cFree1," & DataBase.StringField("a.cFree2") & " as cFree2," & DataBase.StringField("a.cBatch") & " as cBatch,0-a.iQuantity from OrderDetail a,OrderMain b where a.Id=b.Id and b.cVouchType in(" & cVouchType2 & "))t1 group by cWhCode,cInvCode,cFree1,cFree2,cBatch"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Computes the quantity for one key as of dEndDate. It runs three scalar queries: opening
        ''' balance, plus receipts, minus issues. For example 50 + 30 − 20 = 60.
        ''' </summary>
        Public Function getQuantity(ByVal cWhCode As String, ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String, ByVal cBatch As String, ByVal dEndDate As Date, Optional ByVal cmd As DbCommand = Nothing) As Double
            Dim dEndDate_String As String = DataBase.getDate(dEndDate)
            ' The opening balance has no date filter. cWhCode and cInvCode are compared directly,
            ' while the free and batch columns go through StringField as in Query.
            str = "select sum(iQuantity) from InventoryBalance where bType=" & DataBase.getBoolean(False) & " and cWhCode='" & Replace(cWhCode, "'", "''") & "' and cInvCode='" & Replace(cInvCode, "'", "''") & "' and " & DataBase.StringField("cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & DataBase.StringField("cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & DataBase.StringField("cBatch") & "='" & Replace(cBatch, "'", "''") & "'"
            Dim dblQuantity As Double = ConvertData.todbl(DataBase.execCmd(str, cmd))
            Dim cVouchType As String = ""
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A06_采购入库单 & "'"
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A07_产成品入库单 & "'"
            cVouchType &= IIf(cVouchType = "", "", ",") & "'" & VouchType.A08_其它入库单 & "'"
            Dim cVouchType2 As String = ""
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A09_销售出库单 & "'"
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A10_材料出库单 & "'"
            cVouchType2 &= IIf(cVouchType2 = "", "", ",") & "'" & VouchType.A11_其它出库单 & "'"

            ' Receipts are limited to vouchers dated on or before dEndDate, inclusive, and matched
            ' on the voucher header's cWhCode.
            str = "select sum(a.iQuantity) from OrderDetail a ,OrderMain b where a.Id=b.Id and b.cVouchType in(" & cVouchType & ") and b.dDate<=" & dEndDate_String & " and b.cWhCode='" & Replace(cWhCode, "'", "''") & "' and a.cInvCode='" & Replace(cInvCode, "'", "''") & "' and " & DataBase.StringField("a.cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & DataBase.StringField("a.cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & DataBase.StringField("a.cBatch") & "='" & Replace(cBatch, "'", "''") & "'"
            dblQuantity += ConvertData.todbl(DataBase.execCmd(str, cmd))
            str = "select sum(a.iQuantity) from OrderDetail a ,OrderMain b where a.Id=b.Id and b.cVouchType in(" & cVouchType2 & ") and b.dDate<=" & dEndDate_String & " and b.cWhCode='" & Replace(cWhCode, "'", "''") & "' and a.cInvCode='" & Replace(cInvCode, "'", "''") & "' and " & DataBase.StringField("a.cFree1") & "='" & Replace(cFree1, "'", "''") & "' and " & DataBase.StringField("a.cFree2") & "='" & Replace(cFree2, "'", "''") & "' and " & DataBase.StringField("a.cBatch") & "='" & Replace(cBatch, "'", "''") & "'"
            ' Issue vouchers use the same filters but the list in cVouchType2, and their sum is
            ' subtracted.
            dblQuantity -= ConvertData.todbl(DataBase.execCmd(str, cmd))
            Return dblQuantity
        End Function
    End Class

End Namespace
