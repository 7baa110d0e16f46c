Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder

''' <summary>
''' The data layers the screens rest on (026 Model, 003 DAL, 036 BLL, 021 Variable, 028 Var, 041 OrderProperty) on a
''' fresh database: the settings store, the vouchers' stock bookkeeping and the per-type order queries.
''' </summary>
Public Class DataLayersTests

    ''' <summary>A fresh database with every table the program makes at start-up (frmMain's IniTable) and __Var.</summary>
    Private Shared Function Fresh() As TestDb
        Dim db As New TestDb
        Var.Upgrade.Create.UpgradeNew(Nothing)
        DAL.IniDataBase.Create.IniTable()
        Return db
    End Function

    ''' <summary>A voucher of one type with rows of (inventory code, quantity), header warehouse 01 (and 02 as the second).</summary>
    Private Shared Function Voucher(ByVal cVouchType As String, ByVal cCode As String, ByVal ParamArray rows() As Object) As AnOrderInfo
        Dim o As New AnOrderInfo With {.OrderInfo = New OrderInfo, .OrdersInfos = New OrdersInfoCollection}
        With o.OrderInfo.Nuke
            .A02_cCode = cCode : .A03_cVouchType = cVouchType : .A08_dDate = Today
            .A05_bRdFlag = VouchType.RuKuVouch(cVouchType) : .A09_cWhCode = "01" : .A11_cWhCode2 = "02"
        End With
        For i As Integer = 0 To rows.Length - 1 Step 2
            Dim r As New OrdersInfo
            r.Nuke.B05_cInvCode = rows(i) : r.Nuke.B22_iQuantity = rows(i + 1)
            o.OrdersInfos.Add(r)
        Next
        Return o
    End Function

    Private Shared Function Stock(ByVal cWhCode As String, ByVal cInvCode As String) As Double
        Dim s As Model.ST.CurrentStockInfo = DAL.ST.CurrentStock.Create.Query(cWhCode, cInvCode, "", "", "", Nothing)
        Return If(s Is Nothing, 0, s.A21_iQuantity)
    End Function

    ''' <summary>Runs act on a command in a transaction on the shared connection, committing when it returns.</summary>
    Private Shared Sub InTransaction(ByVal act As Action(Of Data.Common.DbCommand))
        Dim cmd As Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Common.DataBase.Conn
        Common.DataBase.Conn.Open()
        Try
            cmd.Transaction = Common.DataBase.Conn.BeginTransaction
            act(cmd)
            cmd.Transaction.Commit()
        Finally
            Common.DataBase.Conn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub VarSaveReplacesTheValue()
        Using Fresh()
            Dim v As Var.Var = Var.Var.Create(Nothing)
            Assert.Null(v.getValue("库存管理", "零出库控制"))
            v.Save("库存管理", "零出库控制", "1")
            v.Save("库存管理", "零出库控制", "2")
            Assert.Equal("2", v.getValue("库存管理", "零出库控制"))
        End Using
    End Sub

    ' Each typed setting of 021 reads back what it saved (defaults where nothing is stored yet).
    <Fact>
    Public Sub TypedSettingsReadBackWhatWasSaved()
        Using Fresh()
            Assert.Equal(Variable.StockOption.Options.UnAllowZero, Variable.StockOption.getValue(Nothing))
            Variable.StockOption.setValue(Variable.StockOption.Options.Ignore)
            Assert.Equal(Variable.StockOption.Options.Ignore, Variable.StockOption.getValue(Nothing))
            Dim rule As Integer() = {4, 2, 2, 2, 2, 2, 2, 2, 3}
            Variable.GradeBaseCodeRule.setValue(GradeBaseType.A05_科目档案, rule)
            Assert.Equal(rule, Variable.GradeBaseCodeRule.getValue(GradeBaseType.A05_科目档案))
            Assert.True(Variable.DataPower.AllPower("Tom", DataPowerType.A02_客户档案))
            Variable.DataPower.AllPower("Tom", DataPowerType.A02_客户档案) = False
            Assert.False(Variable.DataPower.AllPower("Tom", DataPowerType.A02_客户档案))
            Variable.User.TreeViewWidth("Tom") = 230
            Variable.User.StatusBarVisable("Tom") = False
            Assert.Equal(230, Variable.User.TreeViewWidth("Tom"))
            Assert.False(Variable.User.StatusBarVisable("Tom"))
            Assert.True(Variable.User.TreeViewVisable("Tom"))
            Variable.YSKeMu.KeMuCode = "1131"
            Variable.YFKeMu.KeMuCode = "2121"
            Assert.Equal("1131", Variable.YSKeMu.KeMuCode)
            Assert.Equal("2121", Variable.YFKeMu.KeMuCode)
            Variable.InventoryBalance.HasCheck_STBalance = True
            Assert.True(Variable.InventoryBalance.HasCheck_STBalance)
            Assert.False(Variable.InventoryBalance.HasCheck_IABalance)
        End Using
    End Sub

    ' The document-number rule: no rule stored gives YYYYMM and four digits; a stored rule comes back field by field.
    <Fact>
    Public Sub OrderCodeRuleReadsBackAndDefaults()
        Using Fresh()
            Dim d As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(VouchType.A01_采购订单)
            Assert.Equal(Variable.OrderCodeRule.DatePart.YYYYMM, d.DatePart)
            Assert.Equal(4, d.AutoNumberLength)
            Variable.OrderCodeRule.setValue(VouchType.A01_采购订单, New Variable.OrderCodeRule.OrderCodeInfo With {
                .Prefixion = "CG", .DatePart = Variable.OrderCodeRule.DatePart.None, .AutoNumberLength = 5})
            d = Variable.OrderCodeRule.getValue(VouchType.A01_采购订单)
            Assert.Equal("CG", d.Prefixion)
            Assert.Equal(Variable.OrderCodeRule.DatePart.None, d.DatePart)
            Assert.Equal(5, d.AutoNumberLength)
        End Using
    End Sub

    <Fact>
    Public Sub StockVoucherMovesCurrentStock()
        Using Fresh()
            Dim bll As New BLL.Order.CommonOrder
            Assert.Equal(Common.ExecResult.Success, bll.Insert(Voucher(VouchType.A06_采购入库单, "RK1", "I1", 5, "I1", 3)))
            Assert.Equal(8.0, Stock("01", "I1"))
            Assert.Equal(Common.ExecResult.Success, bll.Delete(VouchType.A06_采购入库单, "RK1"))
            Assert.Equal(0.0, Stock("01", "I1"))
        End Using
    End Sub

    ' 零出库控制: 不允许 refuses an issue that takes stock below zero, 忽略 lets it through.
    <Fact>
    Public Sub NegativeStockFollowsTheStockOption()
        Using Fresh()
            Dim bll As New BLL.Order.CommonOrder
            Assert.Throws(Of Exception)(Sub() InTransaction(Sub(cmd) bll.Insert(Voucher(VouchType.A09_销售出库单, "CK1", "I1", 5), cmd)))
            Assert.Equal(0.0, Stock("01", "I1"))
            Variable.StockOption.setValue(Variable.StockOption.Options.Ignore)
            InTransaction(Sub(cmd) bll.Insert(Voucher(VouchType.A09_销售出库单, "CK1", "I1", 5), cmd))
            Assert.Equal(-5.0, Stock("01", "I1"))
        End Using
    End Sub

    ' Checking a transfer makes an issue from 调出仓库 and a receipt into 调入仓库, each with every row.
    <Fact>
    Public Sub TransferMovesEveryRowBetweenTheWarehouses()
        Using Fresh()
            Dim bll As New BLL.Order.CommonOrder
            bll.Insert(Voucher(VouchType.A06_采购入库单, "RK1", "I1", 10))
            bll.Insert(Voucher(VouchType.A12_调拨单, "DB1", "I1", 2, "I1", 3))
            InTransaction(Sub(cmd) AutoCreateOrder.CreateOrder.CreateForm调拨单("DB1", Today, "Admin", cmd))
            Assert.Equal(5.0, Stock("01", "I1"))
            Assert.Equal(5.0, Stock("02", "I1"))
        End Using
    End Sub

    ' The receipt a transfer makes keeps the transfer's 入库类别 and leaves out its 出库类别.
    <Fact>
    Public Sub TransferReceiptKeepsTheReceiveCategory()
        Using Fresh()
            Dim bll As New BLL.Order.CommonOrder
            bll.Insert(Voucher(VouchType.A06_采购入库单, "RK1", "I1", 10))
            Dim transfer As AnOrderInfo = Voucher(VouchType.A12_调拨单, "DB1", "I1", 2)
            transfer.OrderInfo.A37_cORdCode = "O1" : transfer.OrderInfo.A39_cIRdCode = "I1"
            bll.Insert(transfer)
            InTransaction(Sub(cmd) AutoCreateOrder.CreateOrder.CreateForm调拨单("DB1", Today, "Admin", cmd))
            Dim rk As OrderInfo = bll.getOrderInfoCollection(VouchType.A08_其它入库单).Single
            Assert.Equal({"I1", ""}, {rk.A39_cIRdCode, rk.A37_cORdCode})
        End Using
    End Sub

    ' An opening row may be saved with its own key but not changed to another row's warehouse, item, free values and batch.
    <Fact>
    Public Sub OpeningRowCannotTakeAnotherRowsKey()
        Using db As TestDb = Fresh(), d As New Dialogs
            Dim bll As New BLL.Base.Inventory
            For Each batch As String In {"B1", "B2"}
                bll.InsertBalanceInfo(New Model.Base.Inventory.BalanceInfo With {.A03_cWhCode = "01", .A05_cInvCode = "I1", .A16_cBatch = batch, .A22_iQuantity = 5})
            Next
            Dim row As Model.Base.Inventory.BalanceInfo = bll.getSTBalance().Single(Function(r) r.A16_cBatch = "B2")
            row.A22_iQuantity = 7
            Assert.Equal(Common.ExecResult.Success, bll.UpdateBalanceInfo(row))
            row.A16_cBatch = "B1"
            Assert.Equal(Common.ExecResult.Failure, bll.UpdateBalanceInfo(row))
            Assert.Equal({"B1", "B2"}, bll.getSTBalance().Select(Function(r) r.A16_cBatch).OrderBy(Function(b) b).ToArray)
        End Using
    End Sub

    ' Saving a department must not touch the accounts whose codes start with its code.
    <Fact>
    Public Sub SavingACategoryLeavesTheAccountsAlone()
        Using Fresh()
            Dim bll As New BLL.Base.GradeBase
            Dim kemu As New Model.Base.GradeBase.Info
            With kemu.Nuke
                .A02_cGradeBaseType = GradeBaseType.A05_科目档案 : .A03_cCode = "1002" : .A04_cName = "银行存款" : .A05_iGrade = 1
                .A09_bKeMuBalanceWay = True : .A10_bCashBank = True
            End With
            bll.Insert(kemu)
            Dim dep As New Model.Base.GradeBase.Info
            With dep.Nuke
                .A02_cGradeBaseType = GradeBaseType.A01_部门档案 : .A03_cCode = "1" : .A04_cName = "销售部" : .A05_iGrade = 1
            End With
            bll.Insert(dep)
            Assert.Equal(Common.ExecResult.Success, bll.Update(bll.getInfoCollection(GradeBaseType.A01_部门档案).byCode("1")))
            Dim k As Model.Base.GradeBase.Info = bll.getInfoCollection(GradeBaseType.A05_科目档案).byCode("1002")
            Assert.True(k.A10_bCashBank)
            Assert.True(k.A09_bKeMuBalanceWay)
        End Using
    End Sub

    ' The list and detail queries of every voucher type run, with the type's own column captions (OrderProperty).
    <Fact>
    Public Sub EveryVoucherTypeListsWithItsOwnCaptions()
        Using Fresh()
            For Each t As String In VouchType.VouchTypes()
                Select Case t
                    Case VouchType.A17_其它应收单 To VouchType.A23_现金银行转帐单
                        Common.DataBase.GetDt(DAL.Order.CaiWuOrder.Order.Create.getQueryString_byVouchType(t))
                    Case VouchType.A25_存货调整单, VouchType.A26_凭证
                    Case Else
                        Common.DataBase.GetDt(DAL.Order.CommonOrder.Order.Create.getQueryString_byVouchType(t))
                        Common.DataBase.GetDt(DAL.Order.CommonOrder.Orders.Create.getQueryString_byVouchType(t))
                End Select
            Next
            Dim dt As DataTable = Common.DataBase.GetDt(DAL.Order.CommonOrder.Orders.Create.getQueryString_byVouchType(VouchType.A12_调拨单))
            Assert.True(dt.Columns.Contains("调出仓库") AndAlso dt.Columns.Contains("调入仓库"))
            dt = Common.DataBase.GetDt(DAL.Order.CaiWuOrder.Order.Create.getQueryString_byVouchType(VouchType.A23_现金银行转帐单))
            Assert.True(dt.Columns.Contains("转出科目") AndAlso dt.Columns.Contains("转入科目"))
        End Using
    End Sub

    ' Each line read back carries its voucher's 本次收款.
    <Fact>
    Public Sub DetailLinesCarryTheVouchersReceivedMoney()
        Using Fresh()
            Dim bll As New BLL.Order.CommonOrder
            Dim fh As AnOrderInfo = Voucher(VouchType.A04_发货单, "FH1", "I1", 1)
            fh.OrderInfo.A61_iReceiveMoney = 100
            Assert.Equal(Common.ExecResult.Success, bll.Insert(fh))
            Assert.Equal(100.0, bll.getAnOrderInfo(VouchType.A04_发货单, "FH1").OrdersInfos.Single.A61_iReceiveMoney)
        End Using
    End Sub
End Class
