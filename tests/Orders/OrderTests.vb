Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder

''' <summary>
''' The vouchers (001 OrderView) as the menu opens them: 单据设计 gives the form its template, 单据号设置 its
''' number rule, and the form adds, saves and checks a voucher.
''' </summary>
Public Class OrderTests

    ''' <summary>a fresh database with the tables the program makes at start-up, the user logged in as u1</summary>
    Friend Shared Function NewDb() As TestDb
        ' The TestDb is returned undisposed; each caller wraps it in Using, so it is disposed when
        ' that caller's block ends.
        Dim db As New TestDb
        DAL.IniDataBase.Create.IniTable()
        Var.Upgrade.Create.UpgradeNew()
        User.Dal.Upgrade.Create.UpgradeNew()
        DataGridSetting.Dal.Upgrade.Create.UpgradeNew()
        FormSetting.Dal.Upgrade.Create.UpgradeNew()
        OrderTemplate.Dal.Upgrade.Create.UpgradeNew()
        ' The checker stamped by 审核 is this name, which is why the purchase order test expects
        ' "u1".
        User.LoginInfo.UserName = "u1"
        Return db
    End Function

    ''' <summary>基础档案-单据设计: a template named name as the form lays itself out</summary>
    Friend Shared Sub DesignDefault(ByVal cVouchType As String, ByVal name As String)
        ' The four answers are listed in the order Design opens its dialogs: add in the chooser,
        ' type the name, leave the designer, then leave the chooser.
        Using d As New Dialogs(PrintTests.Press("frmChooseTemplate", "增加(A)"), PrintTests.Input("增加", name),
                               PrintTests.Press("frmDesignTemplate", "TbtnExit"), PrintTests.Press("frmChooseTemplate", "退出(Q)"))
            OrderView.Orders.Create.Design(cVouchType)
        End Using
    End Sub

    Friend Shared Function Ctl(Of T As Windows.Forms.Control)(ByVal f As Form, ByVal name As String) As T
        ' Finds the control named name on form f, typed as T; every form test reaches its controls
        ' through this.
        Return Dialogs.Find(Of T)(f, name)
    End Function

    ''' <summary>a toolbar click, as the mouse gives it</summary>
    Friend Shared Sub Click(ByVal f As Form, ByVal item As String)
        Dim ts As ToolStrip = Ctl(Of ToolStrip)(f, "TS")
        ' Calls the protected ToolStrip.OnItemClicked through reflection on the strip named "TS",
        ' so the form's ItemClicked handler runs as it would for a mouse click; the item is looked
        ' up by its Name.
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ts, {New ToolStripItemClickedEventArgs(ts.Items(item))})
    End Sub

    ' 基础档案-单据号设置: the list of voucher types opens a type's rule, and the next number follows what was set.
    <Fact>
    Public Sub NumberRuleSetInItsFormGivesTheNextNumber()
        ' Using without a variable still disposes the TestDb when the block ends.
        Using NewDb()
            Dim title As String = "", shown As Object = Nothing
            ' Three answers: the list form picks row 4 and opens its rule, the setting form fills
            ' it in, then the list form, now shown again, reads back the prefix and exits.
            Using d As New Dialogs(Dialogs.Named("frmOrderCode", Sub(f)
                                                                   Dim g As DataGridView = Ctl(Of DataGridView)(f, "dg1")
                                                                   ' Row 4 is the voucher type the last assertion asks
                                                                   ' for, A05_销售发票.
                                                                   g.CurrentCell = g.Rows(4).Cells(1)
                                                                   Dialogs.Click(f, "设置(S)")
                                                               End Sub),
                                   Dialogs.Named("frmOrderCodeSetting", Sub(f)
                                                                          title = f.Text
                                                                          Ctl(Of Control.MyTextBox)(f, "txtPrefixion").Text = "XS"
                                                                          ' With YY and a length of 5, a date in 2026 gives
                                                                          ' "XS" & "26" & "00001", which is the XS2600001
                                                                          ' asserted below.
                                                                          Ctl(Of ComboBox)(f, "cboDatePart").Text = "YY"
                                                                          Ctl(Of ComboBox)(f, "cboAutoNumberLength").Text = "5"
                                                                          Dialogs.Click(f, "确定(O)")
                                                                      End Sub),
                                   Dialogs.Named("frmOrderCode", Sub(f)
                                                                   shown = Ctl(Of DataGridView)(f, "dg1").Rows(4).Cells(2).Value
                                                                   Dialogs.Click(f, "退出(Q)")
                                                               End Sub))
                NewOrderCode.NewOrderCode.Setting()
            End Using
            Assert.Equal("设置", title)
            Assert.Equal("XS", shown)
            Assert.Equal("XS2600001", NewOrderCode.NewOrderCode.getNewOrderCode(VouchType.A05_销售发票, #3/1/2026#))
        End Using
    End Sub

    ' 采购管理-采购订单 on an empty database: designed, numbered by the rule, saved, read back, checked and unchecked.
    <Fact>
    Public Sub PurchaseOrderTakesItsNumberIsSavedAndChecked()
        Using NewDb()
            ' The rule is set directly here, not through its form, so the first number is "CG",
            ' then the login date as yyyyMM, then 001.
            Variable.OrderCodeRule.setValue(VouchType.A01_采购订单, New Variable.OrderCodeRule.OrderCodeInfo With {
                .Prefixion = "CG", .DatePart = Variable.OrderCodeRule.DatePart.YYYYMM, .AutoNumberLength = 3})
            Dim first As String = "CG" & User.LoginInfo.LoginDate.ToString("yyyyMM") & "001"
            ' A template must be designed before the form opens; the voucher form takes its layout
            ' from it.
            DesignDefault(VouchType.A01_采购订单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A01_采购订单)
            Using d As New Dialogs()
                f.Show()
                ' DoEvents lets the form finish showing before the toolbar is clicked.
                Application.DoEvents()
                Click(f, "T03_Add")
                Assert.Equal(first, Ctl(Of Control.MyTextBox)(f, "txtCode").Text)
                Dim ven As Control.MyTextBox = Ctl(Of Control.MyTextBox)(f, "txtVenName")
                ' the default template shows the fields the form lays out for this type
                Assert.True(ven.Visible)
                ' Text is what the field shows, while Value is the code that is saved and read
                ' back as A21_cVenCode.
                ven.Text = "华为"
                ven.Value = "V01"
                ' The line is edited through the object bound to the grid, not through the cells,
                ' so the grid's editing events do not run here.
                Dim line As OrdersInfo = CType(Ctl(Of DataGridView)(f, "dg1").DataSource, OrdersInfoCollection)(0)
                line.B05_cInvCode = "I01"
                line.B19_cAssComUnitCode = "01"
                line.B22_iQuantity = 2
                Click(f, "T06_Save")
                Assert.Empty(d.Messages)
                Dim saved As AnOrderInfo = New BLL.Order.CommonOrder().getAnOrderInfo(VouchType.A01_采购订单, first)
                Assert.Equal("V01", saved.OrderInfo.A21_cVenCode)
                Assert.Equal(2, saved.OrdersInfos.Single(Function(o) o.B05_cInvCode = "I01").B22_iQuantity)

                ' T17_Check works as a toggle: this first click checks the voucher, and the second
                ' click further down takes the check back.
                Click(f, "T17_Check")
                saved = New BLL.Order.CommonOrder().getAnOrderInfo(VouchType.A01_采购订单, first)
                Assert.True(saved.OrderInfo.A55_bChecked)
                Assert.Equal("u1", saved.OrderInfo.A43_cChecker)
                ' a checked voucher is not changed; 审核 again takes the check back
                Click(f, "T04_Change")
                Assert.Equal({"该单据已经审核"}, d.Messages.ToArray)
                ' The messages are cleared so that the final Assert.Empty sees only what the later
                ' steps produce.
                d.Messages.Clear()
                Click(f, "T17_Check")
                Assert.False(New BLL.Order.CommonOrder().getAnOrderInfo(VouchType.A01_采购订单, first).OrderInfo.A55_bChecked)

                ' The second new voucher gets 002 because 001 is already saved.
                Click(f, "T03_Add")
                Assert.Equal("CG" & User.LoginInfo.LoginDate.ToString("yyyyMM") & "002", Ctl(Of Control.MyTextBox)(f, "txtCode").Text)
                Assert.Empty(d.Messages)
            End Using
        End Using
    End Sub

    ' A line's item typed into the grid of a voucher whose template leaves out the warehouse column: the line is filled.
    <Fact>
    Public Sub ItemTypedOnALineFillsIt()
        Using NewDb()
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,bService,bBatch,bFree1,bFree2) values('I001','钢板',0,0,0,0)", Nothing)
            DesignDefault(VouchType.A01_采购订单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A01_采购订单)
            Using d As New Dialogs()
                f.Show()
                Application.DoEvents()
                Click(f, "T03_Add")
                Ctl(Of Control.MyTextBox)(f, "txtVenName").Value = "V01"
                Dim dg As DataGridView = Ctl(Of DataGridView)(f, "dg1")
                ' Unlike the bound-object edits in the other tests, this goes through BeginEdit
                ' and EndEdit on the grid, so the form's cell handlers run and fill B07_cInvName
                ' from the Inventory row.
                dg.CurrentCell = dg.Rows(0).Cells(0)
                dg.BeginEdit(True)
                dg.EditingControl.Text = "I001"
                dg.EndEdit()
                Assert.Empty(d.Messages)
                Assert.Equal("钢板", CType(dg.DataSource, OrdersInfoCollection)(0).B07_cInvName)
            End Using
        End Using
    End Sub

    ' A change rate typed with more than 4 places is kept to 4, and the pieces of a voucher line, an opening
    ' balance and a product structure line follow the rate kept: 100 at 3.3333 is 30.0003 pieces.
    <Fact>
    Public Sub PiecesFollowTheChangeRateAsItIsKept()
        ' AutoCompute recomputes the pieces when the rate is set; the quantities are set first, so
        ' the rate change divides them: 100/3.3333 and 200/3.3333.
        Dim line As New OrdersInfo With {.AutoCompute = True}
        line.B22_iQuantity = 100 : line.B31_iCheckQuantity = 200
        line.B21_iChangeRate = 3.33333
        Assert.Equal(3.3333, line.B21_iChangeRate)
        ' Exact equality with 30.0003 and 60.0006 means the pieces are kept to 4 places as well;
        ' B34_iIONum follows the quantity, not the check quantity.
        Assert.Equal({30.0003, 60.0006, 30.0003}, {line.B23_iNum, line.B32_iCheckNum, line.B34_iIONum})
        Dim balance As New Model.Base.Inventory.BalanceInfo With {.AutoCompute = True}
        ' The quantity is set before the rate here too, so it is the rate change that produces the
        ' pieces.
        balance.A22_iQuantity = 100 : balance.A21_iChangeRate = 3.33333
        Dim ps As New Model.Base.ProductStructure.PSsInfo With {.AutoCompute = True}
        ps.B17_iPSQuantity = 100 : ps.B21_iChangeRate = 3.33333
        Assert.Equal({30.0003, 30.0003}, {balance.A23_iNum, ps.B22_iPSNum})
    End Sub

    ' 采购管理-采购订单 saved with its vendor left empty: the form names the field and nothing is saved.
    <Fact>
    Public Sub VoucherWithoutItsVendorIsRefused()
        Using NewDb()
            DesignDefault(VouchType.A01_采购订单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A01_采购订单)
            Using d As New Dialogs()
                f.Show()
                Application.DoEvents()
                Click(f, "T03_Add")
                Dim line As OrdersInfo = CType(Ctl(Of DataGridView)(f, "dg1").DataSource, OrdersInfoCollection)(0)
                line.B05_cInvCode = "I01"
                line.B19_cAssComUnitCode = "01"
                line.B22_iQuantity = 2
                Click(f, "T06_Save")
                ' The refusal message names the field in brackets; the vendor's Value was never
                ' set on this voucher.
                Assert.Equal({"[供 应 商]不能为空"}, d.Messages.ToArray)
            End Using
            ' execCmd returns the scalar count, and todbl turns it into a number; 0 confirms the
            ' refusal wrote no header row.
            Assert.Equal(0, Common.ConvertData.todbl(Common.DataBase.execCmd("select count(*) from OrderMain", Nothing)))
        End Using
    End Sub

    ' 存货核算-存货调整单: a line without an amount is refused; with one it is saved and read back.
    <Fact>
    Public Sub StockAdjustmentNeedsAnAmountAndIsSaved()
        Using NewDb()
            DesignDefault(VouchType.A25_存货调整单, "默认")
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A25_存货调整单)
            Using d As New Dialogs()
                f.Show()
                Application.DoEvents()
                Click(f, "T03_Add")
                ' The number is taken before saving so the voucher can be looked up afterwards,
                ' whether or not the save went through.
                Dim code As String = Ctl(Of Control.MyTextBox)(f, "txtCode").Text
                Dim line = CType(Ctl(Of DataGridView)(f, "dg1").DataSource, Model.Order.JustVouch.OrdersInfoCollection)(0)
                line.B02_cWhCode = "01"
                line.B04_cInvCode = "I01"
                Click(f, "T06_Save")
                Assert.Equal({"表体[金额]不能为零"}, d.Messages.ToArray)
                ' A voucher that was never saved comes back with OrderInfo set to Nothing.
                Assert.Null(New BLL.Order.JustVouch().getAnOrderInfo(code).OrderInfo)

                ' A negative amount is accepted; only an amount of zero is refused.
                line.B18_iMoney = -30
                Click(f, "T06_Save")
                ' Messages still holds the earlier refusal, so exactly one message means the
                ' successful save added none.
                Assert.Single(d.Messages)
                Dim saved = New BLL.Order.JustVouch().getAnOrderInfo(code)
                ' The header amount A21_iMoney carries the single line's -30.
                Assert.Equal(-30, saved.OrderInfo.A21_iMoney)
                Assert.Equal({"01|I01|-30"}, saved.OrdersInfos.Select(Function(o) o.B02_cWhCode & "|" & o.B04_cInvCode & "|" & o.B18_iMoney).ToArray)
            End Using
        End Using
    End Sub

    ' 帐务管理-凭证: debits and credits that differ are refused; balanced lines are saved and read back.
    <Fact>
    Public Sub LedgerVoucherMustBalanceToBeSaved()
        Using NewDb()
            ' Voucher category code 1, named 记, is what the "1" typed into txtPZTypeName picks,
            ' and it is read back as 记.
            Common.DataBase.execCmd("insert into BaseRecord(cBaseRecordType,cCode,cName) values('" & BaseRecordType.A05_凭证类别 & "','1','记')", Nothing)
            ' No template is designed for the 凭证; EveryVoucherTypeOpensAndStartsANewVoucher skips
            ' designing one for this type too.
            Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A26_凭证)
            Using d As New Dialogs()
                f.Show()
                Application.DoEvents()
                Click(f, "T03_Add")
                Dim code As String = Ctl(Of Control.MyTextBox)(f, "txtCode").Text
                Ctl(Of Control.MyTextBox)(f, "txtPZTypeName").Value = "1"
                Dim lines = CType(Ctl(Of DataGridView)(f, "dg1").DataSource, Model.Order.AccVouch.OrdersInfoCollection)
                lines(0).B02_cMemo = "提现" : lines(0).B03_cKeMuCode = "1001" : lines(0).B05_iJF = 100
                ' A debit of 100 against a credit of 90 makes the totals unequal, so the save is
                ' refused.
                lines(1).B02_cMemo = "提现" : lines(1).B03_cKeMuCode = "1002" : lines(1).B06_iDF = 90
                Click(f, "T06_Save")
                Assert.Equal({"借方金额与贷方金额累计数不相等"}, d.Messages.ToArray)
                Assert.Null(New BLL.Order.AccVouch().getAnOrderInfo(code).OrderInfo)

                lines(1).B06_iDF = 100
                Click(f, "T06_Save")
                ' As with the stock adjustment, the earlier refusal is the only message, so the
                ' balanced save added none.
                Assert.Single(d.Messages)
                Dim saved = New BLL.Order.AccVouch().getAnOrderInfo(code)
                Assert.Equal("记", saved.OrderInfo.A04_cPZTypeName)
                ' The header amount is 100, the equal debit and credit totals.
                Assert.Equal(100, saved.OrderInfo.A10_iMoney)
                Assert.Equal({"1001|100|0", "1002|0|100"}, saved.OrdersInfos.Select(Function(o) o.B03_cKeMuCode & "|" & o.B05_iJF & "|" & o.B06_iDF).ToArray)
            End Using
        End Using
    End Sub
End Class
''' <summary>
''' Form-level tests on a fresh database: every voucher type, the toolbar overflow, and posting a
''' receipt into a ledger voucher.
''' </summary>
Public Class OrderFormsTests
    ' Every voucher the menu names opens its entry form with the designed template and starts a new voucher.
    <Fact>
    Public Sub EveryVoucherTypeOpensAndStartsANewVoucher()
        ' Failures are collected instead of asserted at once, so a single run lists every type
        ' that failed as type:code:messages.
        Dim bad As New List(Of String)
        For Each t As String In VouchType.VouchTypes()
            ' Each type gets its own fresh database and template, so no type's data reaches
            ' another type.
            Using db As TestDb = OrderTests.NewDb()
                Variable.InventoryBalance.HasCheck_STBalance = True
                If t <> VouchType.A26_凭证 Then OrderTests.DesignDefault(t, "默认")
                Using d As New Dialogs()
                    Dim f As Form = OrderView.Orders.Create.CreateOrderForm(t)
                    f.Show()
                    Application.DoEvents()
                    OrderTests.Click(f, "T03_Add")
                    Dim code As String = OrderTests.Ctl(Of Control.MyTextBox)(f, "txtCode").Text
                    ' A type fails when the new voucher has no number or when any dialog message
                    ' was raised.
                    If code = "" OrElse d.Messages.Count > 0 Then bad.Add(t & ":" & code & ":" & String.Join("|", d.Messages))
                End Using
            End Using
        Next
        Assert.Empty(bad)
    End Sub

    ' A voucher form narrower than its toolbar: a button in the overflow still reaches the form.
    <Fact>
    Public Sub ButtonInTheToolbarOverflowReachesTheForm()
        ' At a width of 200 the strip cannot show all seven buttons, so some go to the overflow;
        ' the test asserts T21_Exit is among them.
        Using f As New Form With {.Width = 200}
            Dim ts As New Control.MyToolStrip With {.Dock = DockStyle.Top}
            ts.T20_Refresh.Visible = True : ts.T21_Exit.Visible = True : ts.T03_Add.Visible = True : ts.T04_Change.Visible = True
            ts.T05_Delete.Visible = True : ts.T08_First.Visible = True : ts.T11_Last.Visible = True
            f.Controls.Add(ts)
            Dim clicked As New List(Of String)
            AddHandler ts.ItemClicked, Sub(s, e) clicked.Add(e.ClickedItem.Name)
            f.Show()
            Application.DoEvents()
            Assert.True(ts.T21_Exit.IsOnOverflow)
            ' the mouse on a button in the opened overflow, as Mono gives it
            ts.OverflowButton.ShowDropDown()
            ' OnItemClicked is invoked on the overflow's drop-down, not on the strip, and the test
            ' expects the strip's own ItemClicked to report T21_Exit.
            GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ts.OverflowButton.DropDown, {New ToolStripItemClickedEventArgs(ts.T21_Exit)})
            Assert.Equal({"T21_Exit"}, clicked.ToArray)
        End Using
    End Sub

    ' 帐务管理-生成凭证: a checked receipt is listed, posted to one ledger voucher and stamped with its code.
    <Fact>
    Public Sub CheckedReceiptIsPostedToALedgerVoucher()
        Using db As TestDb = OrderTests.NewDb()
            Dim g As New BLL.Base.GradeBase
            ' Three accounts are inserted at grade 1 with A06_bEnd set: the receipt's cash account
            ' and the receivable and payable accounts named below.
            For Each k In {"1001|库存现金", "1122|应收账款", "2202|应付账款"}
                Dim i As New Model.Base.GradeBase.Info
                With i.Nuke
                    .A02_cGradeBaseType = GradeBaseType.A05_科目档案 : .A03_cCode = k.Split("|")(0) : .A04_cName = k.Split("|")(1) : .A05_iGrade = 1 : .A06_bEnd = True
                End With
                g.Insert(i)
            Next
            ' 1122 becomes the receivable account, and it is the account credited in the generated
            ' lines.
            Variable.YSKeMu.KeMuCode = "1122"
            Variable.YFKeMu.KeMuCode = "2202"
            Dim pz As New Model.Base.BaseRecord.Info
            pz.Nuke.A02_cBaseRecordType = BaseRecordType.A05_凭证类别 : pz.Nuke.A03_cCode = "1" : pz.Nuke.A04_cName = "记"
            Dim br As New BLL.Base.BaseRecord
            br.Insert(pz)
            Dim sk As New Model.Order.CaiWuOrder.OrderInfo
            With sk.Nuke
                .A01_cCode = "SK001" : .A02_cVouchType = VouchType.A19_收款单 : .A04_dDate = User.LoginInfo.LoginDate : .A09_cCusCode = "C01"
                .A25_cKeMuCode = "1001" : .A31_iMoney = 100 : .A43_iYear = User.LoginInfo.LoginDate.Year : .A44_iMonth = User.LoginInfo.LoginDate.Month
            End With
            Dim cw As New BLL.Order.CaiWuOrder
            cw.Insert(sk)
            ' The receipt is checked before the form opens, and the one row listed after filtering
            ' is this receipt.
            cw.Check(VouchType.A19_收款单, "SK001", "u1", User.LoginInfo.LoginDate)
            ' The query dialog that T13_Filter opens is answered with 确定(O), so the filter runs
            ' with its defaults.
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f) Dialogs.Click(f, "确定(O)")))
                Dim f As Form = CreateAccVouch.CreateAccVouch.CreateFrom()
                f.Show()
                Application.DoEvents()
                OrderTests.Click(f, "T13_Filter")
                Dim dg As DataGridView = OrderTests.Ctl(Of DataGridView)(f, "dg1")
                Assert.Equal(1, dg.Rows.Count)
                OrderTests.Click(f, "TDefine1")
                ' TDefine1 and then TDefine3 are clicked, and the single 生成成功 asserted after them
                ' comes from these two clicks.
                OrderTests.Click(f, "TDefine3")
                Assert.Equal({"生成成功"}, d.Messages.ToArray)
                ' posted, so the receipt leaves the list
                Assert.Equal(0, dg.Rows.Count)
            End Using
            ' execCmd returns the first cell; with one receipt and one ledger voucher, the code
            ' stamped on the receipt must equal that voucher's code.
            Dim pzCode As String = Common.DataBase.execCmd("select cPZCode from CaiWuOrder", Nothing)
            Assert.Equal(pzCode, Common.DataBase.execCmd("select cCode from AccVouch", Nothing))
            ' the receipt keeps its cash account
            Assert.Equal("1001", Common.DataBase.execCmd("select cKeMuCode from CaiWuOrder", Nothing))
            ' cash debited, receivables credited
            Dim lines As DataTable = Common.DataBase.GetDt("select cKeMuCode, iJF, iDF from AccVouchs order by cKeMuCode", Nothing)
            ' The line to 1001 is a debit of 100 and the line to 1122 a credit of 100, ordered by
            ' account code.
            Assert.Equal({"1001|100|0", "1122|0|100"}, lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & Common.ConvertData.todbl(r(1)) & "|" & Common.ConvertData.todbl(r(2))).ToArray)
        End Using
    End Sub
End Class
