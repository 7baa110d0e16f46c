Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder

''' <summary>库存管理-整理现存量 (frmResetStock), 生产管理-选项 (frmSCOption), 交叉录入 and 参照物料清单, as the program opens them, on a fresh database.</summary>
Public Class StockTests

    ''' <summary>
    ''' Builds a one-line voucher of the given type for insertion through BLL: warehouse 01, today's
    ''' date, and the flag VouchType.RuKuVouch gives for the type.
    ''' </summary>
    Private Shared Function Voucher(ByVal cVouchType As String, ByVal cCode As String, ByVal cInvCode As String, ByVal qty As Double) As AnOrderInfo
        Dim o As New AnOrderInfo With {.OrderInfo = New OrderInfo, .OrdersInfos = New OrdersInfoCollection}
        With o.OrderInfo.Nuke
            .A02_cCode = cCode : .A03_cVouchType = cVouchType : .A08_dDate = Today : .A05_bRdFlag = VouchType.RuKuVouch(cVouchType) : .A09_cWhCode = "01"
        End With
        Dim r As New OrdersInfo
        r.Nuke.B05_cInvCode = cInvCode : r.Nuke.B22_iQuantity = qty
        o.OrdersInfos.Add(r)
        Return o
    End Function

    ''' <summary>
    ''' Current stock as sorted warehouse/item=quantity strings with zero rows dropped, so asserts
    ''' do not hang on row order; free items are not part of the text.
    ''' </summary>
    Private Shared Function Stock() As String()
        Return New BLL.ST.Stock().getCurrentStockInfoCollection().Cast(Of Model.ST.CurrentStockInfo) _
            .Where(Function(s) s.A21_iQuantity <> 0).Select(Function(s) s.A02_cWhCode & "/" & s.A04_cInvCode & "=" & s.A21_iQuantity).OrderBy(Function(s) s).ToArray
    End Function

    ' The vouchers leave I1 at 10-4 and I2 at 3; a spoiled CurrentStock is rebuilt to just that.
    <Fact>
    Public Sub ResetStockRebuildsWhatTheVouchersMade()
        Using New TestDb
            ' The fresh database is upgraded and its tables initialised before any voucher is
            ' inserted.
            Var.Upgrade.Create.UpgradeNew(Nothing)
            DAL.IniDataBase.Create.IniTable()
            Dim bll As New BLL.Order.CommonOrder
            ' Traced: I1 comes in 10 and goes out 4, I2 comes in 3, so stock reads 01/I1=6 and
            ' 01/I2=3.
            bll.Insert(Voucher(VouchType.A06_采购入库单, "RK1", "I1", 10))
            bll.Insert(Voucher(VouchType.A08_其它入库单, "RK2", "I2", 3))
            bll.Insert(Voucher(VouchType.A09_销售出库单, "CK1", "I1", 4))
            Dim before As String() = Stock()
            Assert.Equal({"01/I1=6", "01/I2=3"}, before)
            ' Spoils CurrentStock: every row set to 99, plus a row 02/I3=7 that no voucher made.
            Common.DataBase.execCmd("update CurrentStock set iQuantity=99")
            Common.DataBase.execCmd("insert into CurrentStock(cWhCode,cInvCode,iQuantity) values('02','I3',7)")
            ' The Dialogs scope answers frmResetStock by pressing 确定(O) once it shows and gathers
            ' the message boxes; the only one is the completion notice.
            Using dlg As New Dialogs(Dialogs.Form(Of View.OtherForm.frmResetStock)(Sub(f) Dialogs.Click(f, "确定(O)")))
                Dim frm As View.OtherForm.frmResetStock = New View.OtherForm.frmResetStock
                frm.ShowDialog()
                Assert.Equal({"整理现存量完毕"}, dlg.Messages.ToArray)
            End Using
            ' Equal to before, so the 99s and the I3 row are gone and stock is rebuilt from the
            ' vouchers.
            Assert.Equal(before, Stock())
        End Using
    End Sub

    ''' <summary>an answer to frmSCOption: notes whether 是 shows, picks rdo and presses button</summary>
    Private Shared Function SCOption(ByVal shown As List(Of Boolean), ByVal rdo As String, ByVal button As String) As Func(Of Form, Boolean)
        Return Dialogs.Form(Of View.OtherForm.frmSCOption)(Sub(f)
                                                               ' rdo1 is read before anything is picked, so it
                                                               ' records what the dialog opened with.
                                                               shown.Add(Dialogs.Find(Of RadioButton)(f, "rdo1").Checked)
                                                               Dialogs.Find(Of RadioButton)(f, rdo).Checked = True
                                                               Dialogs.Click(f, button)
                                                           End Sub)
    End Function

    ' 否 chosen and saved with OK shows on the next opening; 是 chosen and cancelled is not saved.
    <Fact>
    Public Sub SCOptionSavedOnOKShowsOnReopen()
        Using New TestDb
            Var.Upgrade.Create.UpgradeNew(Nothing)
            Dim shown As New List(Of Boolean)
            ' The three answers serve the three openings in order.
            Using New Dialogs(SCOption(shown, "rdo2", "确定(O)"), SCOption(shown, "rdo1", "取消(C)"), SCOption(shown, "rdo2", "取消(C)"))
                For i As Integer = 1 To 3
                    Dim frmSCOption As New View.OtherForm.frmSCOption
                    frmSCOption.ShowDialog()
                Next
            End Using
            ' Traced: opening 1 shows rdo1 (True), picks rdo2 and saves; opening 2 shows rdo2
            ' (False), picks rdo1 but cancels; opening 3 still shows rdo2 (False), proving the
            ' cancel saved nothing.
            Assert.Equal({True, False, False}, shown.ToArray)
        End Using
    End Sub

    ' 交叉录入 on 其它入库单: an item kept by free items 1 and 2 opens as a grid of them; each filled cell is
    ' a line of that item and those free items at the price typed, and saving puts them into stock.
    <Fact>
    Public Sub CrossInputMakesALinePerFilledCell()
        Using OrderTests.NewDb()
            ' I04 is kept by both free items and has two combinations, 红/S and 蓝/M.
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,cComUnitCode,cSTComUnitCode,bService,bBatch,bFree1,bFree2) values('I04','衬衫','01','01',0,0,1,1)", Nothing)
            Common.DataBase.execCmd("insert into InventoryFree(cInvCode,cFree1,cFree2) values('I04','红','S')", Nothing)
            Common.DataBase.execCmd("insert into InventoryFree(cInvCode,cFree1,cFree2) values('I04','蓝','M')", Nothing)
            Variable.InventoryBalance.HasCheck_STBalance = True
            OrderTests.DesignDefault(VouchType.A08_其它入库单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A08_其它入库单)
            Using d As New Dialogs(Dialogs.Named("frmCross", Sub(c)
                                                                 ' Setting Text alone does not end the edit, so the
                                                                 ' non-public DoEndEdit is invoked to load the item's
                                                                 ' grid.
                                                                 Dim inv As Control.MyTextBox = OrderTests.Ctl(Of Control.MyTextBox)(c, "txtInvCode")
                                                                 inv.Text = "I04"
                                                                 ' leaving the box ends its edit
                                                                 GetType(Control.MyTextBox).GetMethod("DoEndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(inv, Nothing)
                                                                 ' The grid's rows hold the free item 1 value in the
                                                                 ' first column, with a column per free item 2 value;
                                                                 ' 红 gets S=5 and 蓝 gets M=2, leaving 红/M and 蓝/S
                                                                 ' empty.
                                                                 For Each r As DataRow In CType(OrderTests.Ctl(Of DataGridView)(c, "dg1").DataSource, DataView).Table.Rows
                                                                     If CStr(r(0)) = "红" Then r("S") = 5 Else r("M") = 2
                                                                 Next
                                                                 OrderTests.Ctl(Of Control.MyTextBox)(c, "txtPrice").Text = "20"
                                                                 Dialogs.Click(c, "确定(O)")
                                                             End Sub))
                f.Show()
                Application.DoEvents()
                ' A new voucher is added and given warehouse 01; the cross-entry button then opens
                ' frmCross, answered above.
                OrderTests.Click(f, "T03_Add")
                OrderTests.Ctl(Of Control.MyTextBox)(f, "txtWhName").Value = "01"
                Dialogs.Click(f, "交叉录入..")
                OrderTests.Click(f, "T06_Save")
                ' No box at all, so the save was accepted.
                Assert.Empty(d.Messages)
            End Using
            ' The saved voucher is read back by the code the form shows.
            Dim saved As AnOrderInfo = New BLL.Order.CommonOrder().getAnOrderInfo(VouchType.A08_其它入库单, OrderTests.Ctl(Of Control.MyTextBox)(f, "txtCode").Text)
            ' Only the filled cells make lines, each at the price 20 typed once.
            Assert.Equal({"I04/红/S=5@20", "I04/蓝/M=2@20"}, saved.OrdersInfos.Cast(Of OrdersInfo).Select(Function(o) o.B05_cInvCode & "/" & o.B14_cFree1 & "/" & o.B15_cFree2 & "=" & o.B22_iQuantity & "@" & o.B24_iPrice).OrderBy(Function(s) s).ToArray)
            ' The two lines stay two stock rows of I04 in warehouse 01, as their free items
            ' differ; the text omits free items, so they differ only in quantity.
            Assert.Equal({"01/I04=2", "01/I04=5"}, Stock())
        End Using
    End Sub

    ' 交叉录入: a second item whose free items 2 repeat cannot open as a grid; 确定 then brings no line of it
    ' with the first item's cells.
    <Fact>
    Public Sub CrossInputOfAnItemThatCannotOpenBringsNoLine()
        Using OrderTests.NewDb()
            ' Replace turns I04|红|S into I04','红','S, the three quoted values of the insert; I05's
            ' two combinations share free item 2 S.
            For Each v In {"I04|红|S", "I04|蓝|M", "I05|红|S", "I05|蓝|S"}
                Common.DataBase.execCmd("insert into InventoryFree(cInvCode,cFree1,cFree2) values('" & v.Replace("|", "','") & "')", Nothing)
            Next
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,cComUnitCode,cSTComUnitCode,bService,bBatch,bFree1,bFree2) values('I04','衬衫','01','01',0,0,1,1),('I05','裤子','01','01',0,0,1,1)", Nothing)
            Variable.InventoryBalance.HasCheck_STBalance = True
            OrderTests.DesignDefault(VouchType.A08_其它入库单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A08_其它入库单)
            Dim enter = Sub(c As Form, inv As String)
                            Dim box As Control.MyTextBox = OrderTests.Ctl(Of Control.MyTextBox)(c, "txtInvCode")
                            box.Text = inv
                            GetType(Control.MyTextBox).GetMethod("DoEndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, Nothing)
                        End Sub
            Using d As New Dialogs(Dialogs.Named("frmCross", Sub(c)
                                                                 enter(c, "I04")
                                                                 ' A cell of I04 is filled before switching to I05,
                                                                 ' which cannot open as a grid.
                                                                 CType(OrderTests.Ctl(Of DataGridView)(c, "dg1").DataSource, DataView).Table.Rows(0)("S") = 5
                                                                 enter(c, "I05")
                                                                 Dialogs.Click(c, "确定(O)")
                                                             End Sub))
                f.Show()
                Application.DoEvents()
                OrderTests.Click(f, "T03_Add")
                OrderTests.Ctl(Of Control.MyTextBox)(f, "txtWhName").Value = "01"
                Dialogs.Click(f, "交叉录入..")
                ' Exactly one box is raised in the whole exchange.
                Assert.Single(d.Messages)
            End Using
            ' The voucher grid's source must then hold no line of I05.
            Assert.DoesNotContain(CType(OrderTests.Ctl(Of DataGridView)(f, "dg1").DataSource, OrdersInfoCollection).Cast(Of OrdersInfo), Function(o) o.B05_cInvCode = "I05")
        End Using
    End Sub

    ' 库存管理-库存期初 导入: a workbook row of an item kept by batch but without its batch is refused, and
    ' nothing is imported.
    <Fact>
    Public Sub OpeningBalanceImportRefusesABatchItemWithoutItsBatch()
        Using db As TestDb = OrderTests.NewDb()
            ' bBatch=1: I1 is kept by batch, with no free items.
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,cComUnitCode,cSTComUnitCode,bService,bBatch,bFree1,bFree2) values('I1','钢板','01','01',0,1,0,0)", Nothing)
            ' The workbook path comes from TempFile, so it is deleted with the database.
            Dim path As String = db.TempFile(".xls")
            Dim dt As New DataTable
            For Each c In {"仓库编码", "存货编码", "自由项1", "自由项2", "批号", "数量"}
                dt.Columns.Add(c)
            Next
            ' The one row leaves 批号 empty.
            dt.Rows.Add("01", "I1", "", "", "", "5")
            ' The export's save-file dialog is answered with path, so the workbook lands there;
            ' the same path answers the import's open dialog below.
            Using New Dialogs(Dialogs.FileName(path))
                ExportExcel.DataToExcel.toExcel(dt)
            End Using
            Using d As New Dialogs(Dialogs.FileName(path)), frm As Form = InvBalance.Balance.CreateForm(InvBalance.Forms.库存期初)
                frm.Show()
                Application.DoEvents()
                Dialogs.Find(Of Button)(frm, "btnInputData").PerformClick()
                ' The refusal names the item.
                Assert.Contains("存货[I1]的批号不能为空", d.Messages)
            End Using
            ' Nothing reached InventoryBalance: the row was refused, not imported without a batch.
            Assert.Equal(0, Common.ConvertData.todbl(Common.DataBase.execCmd("select count(*) from InventoryBalance", Nothing)))
        End Using
    End Sub

    ' 生产订单 审核 (自动生成物料清单) explodes the product structure into a 物料清单; once that is checked, a
    ' 材料出库单 参照物料清单 brings its lines, and saving it marks them issued.
    <Fact>
    Public Sub MaterialIssueReferencesTheListAProductionOrderMade()
        Using OrderTests.NewDb()
            For Each inv In {"I01", "I02", "I03"}
                Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,cComUnitCode,cSTComUnitCode,bService,bBatch,bFree1,bFree2) values('" & inv & "','" & inv & "','01','01',0,0,0,0)", Nothing)
            Next
            ' I01 is made of 2 I02 and 1 I03 per unit, both from warehouse 02 with no waste.
            Common.DataBase.execCmd("insert into ProductStructure(cPSPCode,cPSPFree1,cPSPFree2) values('I01','','')", Nothing)
            Common.DataBase.execCmd("insert into ProductStructures(Id,cPSCode,cPSFree1,cPSFree2,cWhCode,iPSQuantity,iWasteRate) values(1,'I02','','','02',2,0)", Nothing)
            Common.DataBase.execCmd("insert into ProductStructures(Id,cPSCode,cPSFree1,cPSFree2,cWhCode,iPSQuantity,iWasteRate) values(1,'I03','','','02',1,0)", Nothing)
            Variable.InventoryBalance.HasCheck_STBalance = True
            ' The stock option and automatic material list on checking are set before any form
            ' opens.
            Variable.StockOption.setValue(Variable.StockOption.Options.Ignore)
            Variable.SCOption.AutoCreateWL(Nothing) = True
            OrderTests.DesignDefault(VouchType.A24_生产订单, "默认")
            OrderTests.DesignDefault(VouchType.A27_物料清单, "默认")
            OrderTests.DesignDefault(VouchType.A10_材料出库单, "默认")
            Dim code As String = "SC1"
            Dim bll As New BLL.Order.CommonOrder
            ' Production order SC1 for 5 of I01 is inserted directly, so the form below only has
            ' to move to it and check it.
            bll.Insert(Voucher(VouchType.A24_生产订单, code, "I01", 5))
            ' One answer serves every opening of frmChoose: select all, then OK, or exit when the
            ' grid has no row.
            Using d As New Dialogs(Dialogs.Named("frmChoose", Sub(c)
                                                                  Dialogs.ClickItem(c, "TS", "TbtnSelectAll")
                                                                  Dialogs.ClickItem(c, "TS", If(OrderTests.Ctl(Of DataGridView)(c, "dg1").RowCount = 0, "TbtnExit", "TbtnOK"))
                                                              End Sub))
                Dim sc As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A24_生产订单)
                sc.Show()
                Application.DoEvents()
                ' T11_Last moves to the last voucher, here SC1; checking it makes the material
                ' list.
                OrderTests.Click(sc, "T11_Last")
                OrderTests.Click(sc, "T17_Check")
                Dim wl As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A27_物料清单)
                wl.Show()
                Application.DoEvents()
                ' The material list just made is the last one; it is checked so the issue can
                ' reference it.
                OrderTests.Click(wl, "T11_Last")
                OrderTests.Click(wl, "T17_Check")
                Dim cl As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A10_材料出库单)
                cl.Show()
                Application.DoEvents()
                OrderTests.Click(cl, "T03_Add")
                ' Warehouse 02, where the parts are kept; TDefine2 opens the chooser, whose lines
                ' the save then issues.
                OrderTests.Ctl(Of Control.MyTextBox)(cl, "txtWhName").Value = "02"
                OrderTests.Click(cl, "TDefine2")
                OrderTests.Click(cl, "T06_Save")
                Assert.Empty(d.Messages)
            End Using
            ' Query_bySource finds the material lists made from 生产订单 SC1; each is loaded in full
            ' and their lines joined.
            Dim bom As OrdersInfo() = DAL.Order.CommonOrder.Order.Create.Query_bySource(VouchType.A27_物料清单, "生产订单", code, Nothing).Cast(Of OrderInfo) _
                .SelectMany(Function(o) New BLL.Order.CommonOrder().getAnOrderInfo(VouchType.A27_物料清单, o.A02_cCode).OrdersInfos.Cast(Of OrdersInfo)).ToArray
            ' Traced: 5 × 2 = 10 of I02 and 5 × 1 = 5 of I03, each issued in full, so quantity
            ' equals used quantity.
            Assert.Equal({"I02=10/10", "I03=5/5"}, bom.Select(Function(o) o.B05_cInvCode & "=" & o.B22_iQuantity & "/" & o.B41_iUsedQuantity).OrderBy(Function(s) s).ToArray)
            ' Warehouse 02 held nothing, so issuing leaves it at -10 and -5.
            Assert.Equal({"02/I02=-10", "02/I03=-5"}, Stock())
        End Using
    End Sub
End Class
