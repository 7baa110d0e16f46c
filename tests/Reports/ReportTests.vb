Imports Xunit

''' <summary>The lists, reports and services of the reports part, as the menu reaches them (under Xvfb).</summary>
Public Class ReportTests

    Implements IDisposable

    ' Each part checks its tables once a process (a Shared flag); every test here has a fresh
    ' database, so the parts the tests reach check again before and after each test.
    Private Shared ReadOnly Parts() As String = {"OperateRecord.Record, OperateRecord", "Report.Report, Report", "DataGridSetting.DataGridSetting, DataGridSetting",
                                                 "FormSetting.FormSetting, FormSetting", "Query.Query, Query", "Desktop.Bll.Desktop, Desktop", "Print.Preview, Print"}

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test and disposes it afterwards, so the
    ''' constructor and Dispose bracket each test.
    ''' </summary>
    Public Sub New()
        CheckTablesAgain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CheckTablesAgain()
    End Sub

    ''' <summary>
    ''' Clears, by reflection, the Shared CheckTable flag of each listed part that is found, whether
    ''' the field is public or not, so that part checks its tables again at its next use.
    ''' </summary>
    Private Shared Sub CheckTablesAgain()
        For Each n As String In Parts
            ' Type.GetType with an assembly-qualified name gives Nothing when the assembly cannot
            ' be loaded; such parts are skipped.
            Dim t As Type = Type.GetType(n)
            If t IsNot Nothing Then t.GetField("CheckTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
        Next
    End Sub

    ' 导出 then 导入: a list exported to a workbook is read back by the import with its header and values.
    <Fact>
    Public Sub ExportWritesAWorkbookTheImportReadsBack()
        Using db As New TestDb
            ' The same temporary path is typed into the export's save dialog and into the import's
            ' open dialog.
            Dim path As String = db.TempFile(".xls")
            Dim dt As New DataTable
            dt.Columns.Add("存货编码", GetType(String))
            dt.Columns.Add("数量", GetType(Double))
            dt.Rows.Add("001", 3.5)
            ' The second row's number is null, to show that an empty cell comes back as DBNull and
            ' not as 0.
            dt.Rows.Add("002", DBNull.Value)
            Using d As New Dialogs(Dialogs.FileName(path))
                ' toExcel opens a save dialog; Dialogs types the path into its editable combo box
                ' and presses Save.
                ExportExcel.DataToExcel.toExcel(dt)
                ' The export reports its count in a message box, which Dialogs records and
                ' confirms: 2 rows give 2 records.
                Assert.Equal("共有2条记录被导出", d.Messages.Single)
            End Using
            Dim back As DataTable
            Using d As New Dialogs(Dialogs.FileName(path))
                ' toData opens an open dialog, answered the same way, and returns the sheet as a
                ' DataTable with the header as its column names.
                back = ExportExcel.ExcelToData.toData()
            End Using
            Assert.Equal({"存货编码", "数量"}, back.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            Assert.Equal("001", back.Rows(0)("存货编码"))
            ' The value is converted because only 3.5 is asserted, not the type the import gives
            ' the column.
            Assert.Equal(3.5, Convert.ToDouble(back.Rows(0)("数量")))
            Assert.Equal("002", back.Rows(1)("存货编码"))
            Assert.True(IsDBNull(back.Rows(1)("数量")))
        End Using
    End Sub

    ' 系统管理-操作日志: a menu click is logged and listed; entries older than the kept days are purged.
    <Fact>
    Public Sub LogEntryIsListedAndOldOnesArePurged()
        Using db As New TestDb
            ' One entry is logged now through the Record part, and one is written straight into
            ' __OperateRecord with an old timestamp.
            OperateRecord.Record.Create(Nothing).Insert("PC1", "张三", "点击菜单[系统管理-操作日志]")
            Common.DataBase.execCmd("insert into __OperateRecord(cComputer,cUserName,cTime,cOperate)values('PC1','张三','2000-01-01 00:00:00','旧')")
            Dim rows As New List(Of String)
            ' Browse waits in the modal frmOperateRecord; the step reads every grid row as
            ' user|operation and closes the form so that Browse returns.
            Using d As New Dialogs(Dialogs.Named("frmOperateRecord", Sub(f)
                                                                         For Each r As DataGridViewRow In Dialogs.Find(Of DataGridView)(f, "dg1").Rows
                                                                             rows.Add(r.Cells("colUserName").Value & "|" & r.Cells("colOperate").Value)
                                                                         Next
                                                                         f.Close()
                                                                     End Sub))
                OperateRecord.Record.Create(Nothing).Browse()
            End Using
            ' Only the fresh entry is listed; the entry with the old timestamp is gone.
            Assert.Equal({"张三|点击菜单[系统管理-操作日志]"}, rows.ToArray)
        End Using
    End Sub

    ' 系统管理-帐表管理 then 帐表管理-<报表>: a report designed with its SQL becomes a menu leaf; running it
    ' lists the rows the filter lets through, and the statistics add a 合计 row.
    <Fact>
    Public Sub SavedReportRunsAsAListWithATotalRow()
        Using db As New TestDb
            ' Three log entries, two of them by the second user; these are the rows the saved
            ' report's SQL reads.
            OperateRecord.Record.Create(Nothing).Insert("PC1", "张三", "a")
            OperateRecord.Record.Create(Nothing).Insert("PC1", "李四", "b")
            OperateRecord.Record.Create(Nothing).Insert("PC2", "李四", "c")
            Dim sql As String = "select cUserName as 用户, cComputer as 计算机, 1 as 次数 from __OperateRecord"
            Using d As New Dialogs(
                Dialogs.Named("frmReport", Sub(f) f.BeginInvoke(New Action(Sub() Dialogs.ClickItem(f, "TS", "T03_Add")))),
                Dialogs.Named("frmReportEdit", Sub(f)
                                                   ' Code 001 and name 使用记录 give the tree node text
                                                   ' (001)使用记录 and the menu leaf 使用记录 that is checked
                                                   ' below.
                                                   Dialogs.Find(Of Control.MyTextBox)(f, "txtCode").Text = "001"
                                                   Dialogs.Find(Of Control.MyTextBox)(f, "txtName").Text = "使用记录"
                                                   Dialogs.ClickItem(f, "TS", "T06_Save")
                                               End Sub),
                Dialogs.Named("frmReport", Sub(f)
                                               Dim tv As TreeView = Dialogs.Find(Of TreeView)(f, "TV")
                                               tv.SelectedNode = tv.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "(001)使用记录")
                                               Dim txt As RichTextBox = Dialogs.Find(Of RichTextBox)(f, "txtQuery")
                                               txt.Text = sql
                                               ' the query is saved when the editor loses focus
                                               GetType(Windows.Forms.Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txt, New Object() {EventArgs.Empty})
                                               f.Close()
                                           End Sub))
                ' Design runs the three steps in order: Add on frmReport, Save on frmReportEdit,
                ' then the SQL and Close on frmReport.
                Report.Report.Create().Design()
            End Using

            Dim menu As New TreeNode("帐表管理")
            ' AddNode_byReport puts the saved report under the given node as a leaf named without
            ' its code.
            Report.Report.Create().AddNode_byReport(menu)
            Assert.Equal("使用记录", menu.Nodes.Cast(Of TreeNode).Single.Text)

            ' DoFilter is a Shared event whose handler sets the filter ByRef; here it keeps the
            ' rows of one user, two of the three.
            Dim filter As AccountBook.frmAccountBook.DoFilterEventHandler = Sub(id, cols, ByRef f) f = "用户='李四'"
            AddHandler AccountBook.frmAccountBook.DoFilter, filter
            Try
                Using frm As Form = Report.Report.Create().CreateReportForm("使用记录")
                    frm.Show()
                    ' DoEvents lets the shown form load and run its query with the DoFilter
                    ' handler already attached.
                    Application.DoEvents()
                    Using d As New Dialogs(Dialogs.Named("frmStat", Sub(f)
                                                                        Dialogs.Find(Of CheckBox)(f, "chkTotal").Checked = True
                                                                        Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                                    End Sub))
                        ' TbtnStat opens frmStat; the step ticks chkTotal and presses OK, which
                        ' adds a 合计 row.
                        Dialogs.ClickItem(frm, "TS", "TbtnStat")
                    End Using
                    Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("用户").Value & "|" & r.Cells("次数").Value).ToArray
                    ' The two filtered rows have 次数 1 each, followed by 合计 with their sum, 1+1=2.
                    Assert.Equal({"李四|1", "李四|1", "合计|2"}, rows)
                End Using
            Finally
                ' The handler is removed in Finally so the Shared event keeps no handler from this
                ' test when another test opens a list.
                RemoveHandler AccountBook.frmAccountBook.DoFilter, filter
            End Try
        End Using
    End Sub

    ' 采购管理-结帐: the month closed and those before it are closed for that module only; 反结账 opens them again.
    <Fact>
    Public Sub MonthEndClosesThePeriodAndUnclosingReopensIt()
        Using db As New TestDb
            DAL.IniDataBase.Create.IniTable()
            Dim pu As String = Model.Constant.ModuleId.A01_采购管理
            ' The step picks a year and month 3 and presses OK; the confirmation box that follows
            ' is recorded, and Dialogs presses whichever of OK or Yes it has.
            Using d As New Dialogs(Dialogs.Named("frmMend", Sub(f)
                                                               Dialogs.Find(Of ComboBox)(f, "cboYear").Text = "2026"
                                                               Dialogs.Find(Of ComboBox)(f, "cboMonth").Text = "3"
                                                               Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                           End Sub))
                Mend.Mend.a(pu)
                Assert.Equal({"确定要结账吗？"}, d.Messages.ToArray)
            End Using
            ' Closing month 3 also closes the months before it, back into the previous year's
            ' December, but it does not close month 4.
            Assert.True(Mend.Mend.isMend(pu, 2026, 3))
            Assert.True(Mend.Mend.isMend(pu, 2025, 12))
            Assert.False(Mend.Mend.isMend(pu, 2026, 4))
            ' The same month stays open for 销售管理, because closing is kept per module id.
            Assert.False(Mend.Mend.isMend(Model.Constant.ModuleId.A02_销售管理, 2026, 3))

            Using d As New Dialogs(Dialogs.Named("frmMend", Sub(f)
                                                               ' The dialog opens on month 3, the closed month;
                                                               ' ticking CheckBox1 makes OK reverse the closing.
                                                               Assert.Equal("3", Dialogs.Find(Of ComboBox)(f, "cboMonth").Text)
                                                               Dialogs.Find(Of CheckBox)(f, "CheckBox1").Checked = True
                                                               Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                           End Sub))
                Mend.Mend.a(pu)
            End Using
            Assert.False(Mend.Mend.isMend(pu, 2026, 3))
        End Using
    End Sub

    ' 过滤 (the filter dialog of every list): conditions of the second page make the where clause, numbers
    ' (also decimals) compared as numbers, 包含 as like, 或者 joining the rows.
    <Fact>
    Public Sub FilterDialogBuildsTheWhereClauseFromItsConditions()
        Using db As New TestDb
            ' Only the columns of cols matter to the filter dialog: one text column and one
            ' Decimal column, so the decimal condition is compared as a number.
            Dim cols As New DataTable
            cols.Columns.Add("名称", GetType(String))
            cols.Columns.Add("数量", GetType(Decimal))
            Dim filter As String
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f)
                                                                Dim tab As TabControl = Dialogs.Find(Of TabControl)(f, "TabCon")
                                                                ' The condition rows are on page 1; TbtnAdd is
                                                                ' pressed so that two condition rows exist.
                                                                tab.SelectedIndex = 1
                                                                Dialogs.ClickItem(f, "TS", "TbtnAdd")
                                                                ' The rows are sorted by Top so that rows(0) is the
                                                                ' one drawn uppermost; within each row, the controls
                                                                ' by index are the relation, field and operator
                                                                ' boxes, then the value.
                                                                Dim rows = Dialogs.Find(Of Panel)(f, "pnlCondition").Controls.Cast(Of Windows.Forms.Control).OrderBy(Function(c) c.Top).ToArray
                                                                Dim fill = Sub(r As Windows.Forms.Control, rel As String, field As String, op As String, v As String)
                                                                               CType(r.Controls(0), ComboBox).SelectedItem = rel
                                                                               CType(r.Controls(1), ComboBox).SelectedItem = field
                                                                               CType(r.Controls(2), ComboBox).SelectedItem = op
                                                                               r.Controls(3).Text = v
                                                                           End Sub
                                                                fill(rows(0), "并且", "数量", ">=", "5")
                                                                fill(rows(1), "或者", "名称", "包含", "螺")
                                                                Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                            End Sub))
                ' FilterString_forDataBase opens frmQuery under the name frmTest and returns the
                ' where clause built from its conditions.
                filter = QueryForm.Query.FilterString_forDataBase("frmTest", cols)
            End Using
            ' The Decimal 数量 is compared unquoted with null as 0, and the text 名称 uses like '%螺%'
            ' with null as ''; the second row's 或者 gives or, and the first row's relation does not
            ' appear.
            Assert.Equal("iif(isNull(数量),0,数量) >= 5 or iif(isNull(名称),'',名称) like '%螺%'", filter)
        End Using
    End Sub

    ' 库存管理-现存量: the stock the vouchers leave, listed by the list window with the filter applied.
    <Fact>
    Public Sub CurrentStockListsWhatTheVouchersLeave()
        Using db As New TestDb
            ' UpgradeNew and IniTable prepare the fresh database for the stock reports before
            ' StockVouchers adds its three vouchers.
            Var.Upgrade.Create.UpgradeNew(Nothing)
            DAL.IniDataBase.Create.IniTable()
            StockVouchers()
            ' The filter 1=1 lets every row through, so both items are listed.
            Dim filter As AccountBook.frmAccountBook.DoFilterEventHandler = Sub(id, cols, ByRef f) f = "1=1"
            AddHandler AccountBook.frmAccountBook.DoFilter, filter
            Try
                Using frm As Form = STReport.Report.CreateForm(STReport.Forms.A01现存量)
                    frm.Show()
                    Application.DoEvents()
                    ' Each row becomes code=quantity and the rows are sorted, so the grid's own
                    ' order does not matter.
                    Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("存货编码").Value & "=" & Convert.ToDouble(r.Cells("数量").Value)).OrderBy(Function(x) x).ToArray
                    ' I1 is 10 in less 4 out, giving 6; I2 is 3 in.
                    Assert.Equal({"I1=6", "I2=3"}, rows)
                End Using
            Finally
                RemoveHandler AccountBook.frmAccountBook.DoFilter, filter
            End Try
        End Using
    End Sub

    ' 帐务管理-科目明细帐 and 科目余额: opening balance plus the vouchers before the period, the period's lines
    ' with a running balance, and each account's balance in its own direction.
    <Fact>
    Public Sub AccountDetailAndBalanceFollowTheVouchers()
        Using db As New TestDb
            DAL.IniDataBase.Create.IniTable()
            Dim gb As New BLL.Base.GradeBase
            ' Each row holds a code, a name, a balance direction flag and an opening balance, set
            ' on a level-1 end subject.
            For Each a In {New Object() {"1001", "现金", True, 100.0}, New Object() {"2001", "短期借款", False, 50.0}}
                Dim i As New Model.Base.GradeBase.Info
                i.A02_cGradeBaseType = Model.Constant.GradeBaseType.A05_科目档案 : i.A03_cCode = a(0) : i.A04_cName = a(1)
                i.A05_iGrade = 1 : i.A06_bEnd = True : i.A09_bKeMuBalanceWay = a(2) : i.A08_iKeMuBalance2 = a(3)
                gb.Insert(i)
            Next
            Dim vouch As New BLL.Order.AccVouch
            ' PZ1 lies two months back, before the period; PZ2 is dated today, inside it. Each
            ' voucher balances: debit 1001 and credit 2001 for the same amount.
            For Each v In {New Object() {"PZ1", Today.AddMonths(-2), 20.0}, New Object() {"PZ2", Today, 30.0}}
                Dim o As New Model.Order.AccVouch.AnOrderInfo With {.OrderInfo = New Model.Order.AccVouch.OrderInfo, .OrdersInfos = New Model.Order.AccVouch.OrdersInfoCollection}
                o.OrderInfo.A01_cCode = v(0) : o.OrderInfo.A02_dDate = v(1)
                Dim jf As New Model.Order.AccVouch.OrdersInfo, df As New Model.Order.AccVouch.OrdersInfo
                jf.A01_cCode = v(0) : jf.B03_cKeMuCode = "1001" : jf.B05_iJF = v(2) : jf.B02_cMemo = "借款"
                df.A01_cCode = v(0) : df.B03_cKeMuCode = "2001" : df.B06_iDF = v(2) : df.B02_cMemo = "借款"
                o.OrdersInfos.Add(jf) : o.OrdersInfos.Add(df)
                vouch.Insert(o)
            Next

            ' The Dialogs object is built before the form, so its timer is already running when
            ' the form brings up frmQuery.
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f)
                                                                Dialogs.Find(Of Control.MyTextBox)(f, "txtKeMuCode").Text = "1001"
                                                                Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                            End Sub)),
                  frm As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuDetail)
                frm.Show()
                Application.DoEvents()
                Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("摘要").Value & "|" & Convert.ToString(r.Cells("借方").Value) & "|" & Convert.ToString(r.Cells("余额").Value)).ToArray
                ' The opening 100 plus PZ1's 20 from before the period gives 120; PZ2 adds 30 to
                ' reach 150; the 合计 row sums the period's debit of 30 and ends at 150.
                Assert.Equal({"期初余额|120|120", "借款|30|150", "合计|30|150"}, rows)
            End Using

            ' There is no query step here; the balance list shows 1001 at 100+20+30=150 on the
            ' debit side and 2001 at 50+20+30=100 on the credit side, each positive in its own
            ' direction.
            Using frm As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuVolume)
                frm.Show()
                Application.DoEvents()
                Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colCode").Value & "=" & Convert.ToString(r.Cells("colBalance").Value)).ToArray
                Assert.Equal({"1001=150", "2001=100"}, rows)
            End Using
        End Using
    End Sub

    ' 帐务管理-科目明细帐 asked for a subject code that 科目档案 does not have: one message, and no report
    ' with a guessed direction and balance.
    <Fact>
    Public Sub AccountDetailOfAnUnknownSubjectShowsOneMessageAndNoReport()
        Using db As New TestDb
            DAL.IniDataBase.Create.IniTable()
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f)
                                                                Dialogs.Find(Of Control.MyTextBox)(f, "txtKeMuCode").Text = "9999"
                                                                Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                            End Sub)),
                  frm As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuDetail)
                frm.Show()
                Application.DoEvents()
                ' Dialogs answers the message box; the test expects exactly one box and an empty
                ' grid rather than a report built on a guessed direction.
                Assert.Single(d.Messages)
                Assert.Empty(Dialogs.Find(Of DataGridView)(frm, "dg1").Rows)
            End Using
        End Using
    End Sub

    ' 出纳管理-现金银行明细帐 and 总帐: receipts and payments of a cash account, before and in the period.
    <Fact>
    Public Sub CashJournalAndLedgerFollowReceiptsAndPayments()
        Using db As New TestDb
            DAL.IniDataBase.Create.IniTable()
            Dim i As New Model.Base.GradeBase.Info
            i.A02_cGradeBaseType = Model.Constant.GradeBaseType.A05_科目档案 : i.A03_cCode = "1001" : i.A04_cName = "现金"
            ' A10_bCashBank marks 1001 for the cash and bank reports; here the opening balance
            ' goes into A07_iKeMuBalance as 100.
            i.A05_iGrade = 1 : i.A06_bEnd = True : i.A09_bKeMuBalanceWay = True : i.A10_bCashBank = True : i.A07_iKeMuBalance = 100
            Dim gb As New BLL.Base.GradeBase
            gb.Insert(i)
            Dim bll As New BLL.Order.CaiWuOrder
            ' Each row holds a code, a voucher type, a date and an amount; as the expected rows
            ' show, 收款单 goes to the debit side and 付款单 to the credit side.
            For Each v In {New Object() {"SK1", Model.Constant.VouchType.A19_收款单, Today.AddMonths(-2), 20.0},
                           New Object() {"SK2", Model.Constant.VouchType.A19_收款单, Today, 50.0},
                           New Object() {"FK1", Model.Constant.VouchType.A20_付款单, Today, 15.0}}
                Dim o As New Model.Order.CaiWuOrder.OrderInfo
                o.A01_cCode = v(0) : o.A02_cVouchType = v(1) : o.A04_dDate = v(2) : o.A25_cKeMuCode = "1001" : o.A31_iMoney = v(3)
                bll.Insert(o)
            Next

            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f)
                                                                Dialogs.Find(Of Control.MyTextBox)(f, "txtKeMuCode").Text = "1001"
                                                                Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                            End Sub)),
                  frm As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A03现金银行明细帐)
                frm.Show()
                Application.DoEvents()
                Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("单据号").Value & "|" & Convert.ToString(r.Cells("借方").Value) & "|" & Convert.ToString(r.Cells("贷方").Value) & "|" & Convert.ToString(r.Cells("余额").Value)).ToArray
                ' The opening row is 100 plus SK1's 20 from before the period, giving 120; SK2
                ' raises it to 170; FK1 takes 15 to leave 155; the total row, with no voucher
                ' code, sums 50 debit and 15 credit.
                Assert.Equal({"|120||120", "SK2|50||170", "FK1||15|155", "|50|15|155"}, rows)
            End Using

            ' The ledger's query dialog is confirmed as it opens, with no code typed.
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f) Dialogs.Find(Of Button)(f, "btnOK").PerformClick())),
                  frm As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A02现金银行总帐)
                frm.Show()
                Application.DoEvents()
                Dim r As DataGridViewRow = Dialogs.Find(Of DataGridView)(frm, "dg1").Rows(0)
                ' The first row of the ledger has an opening of 120, then 50 in and 15 out, ending
                ' at 155.
                Assert.Equal({"1001", "120", "50", "15", "155"}, {"科目编码", "期初", "借方", "贷方", "余额"}.Select(Function(c) Convert.ToString(r.Cells(c).Value)).ToArray)
            End Using
        End Using
    End Sub

    ' 采购入库 10 and 销售出库 4 of I1, 其它入库 3 of I2, in warehouse 01 today.
    Private Shared Sub StockVouchers()
            Dim bll As New BLL.Order.CommonOrder
            For Each v In {New Object() {Model.Constant.VouchType.A06_采购入库单, "RK1", "I1", 10.0}, New Object() {Model.Constant.VouchType.A08_其它入库单, "RK2", "I2", 3.0},
                           New Object() {Model.Constant.VouchType.A09_销售出库单, "CK1", "I1", 4.0}}
                Dim o As New Model.Order.CommonOrder.AnOrderInfo With {.OrderInfo = New Model.Order.CommonOrder.OrderInfo, .OrdersInfos = New Model.Order.CommonOrder.OrdersInfoCollection}
                With o.OrderInfo.Nuke
                    ' A05_bRdFlag comes from RuKuVouch of the voucher type, so the sales stock-out
                    ' counts as going out and the two receipts count as coming in.
                    .A02_cCode = v(1) : .A03_cVouchType = v(0) : .A08_dDate = Today : .A05_bRdFlag = Model.Constant.VouchType.RuKuVouch(v(0)) : .A09_cWhCode = "01"
                End With
                Dim r As New Model.Order.CommonOrder.OrdersInfo
                ' There is one line per voucher, with the item and quantity taken from v.
                r.Nuke.B05_cInvCode = v(2) : r.Nuke.B22_iQuantity = v(3)
                o.OrdersInfos.Add(r)
                bll.Insert(o)
            Next
    End Sub

    ' 库存管理-库存台帐: after the filter, the first item's ledger: opening row, each voucher with the running
    ' balance, and a 合计 row; 下张 goes to the next item.
    <Fact>
    Public Sub StockLedgerWalksTheItemsWithARunningBalance()
        Using db As New TestDb
            Var.Upgrade.Create.UpgradeNew(Nothing)
            DAL.IniDataBase.Create.IniTable()
            StockVouchers()
            Using d As New Dialogs(Dialogs.Named("frmQuery", Sub(f) Dialogs.Find(Of Button)(f, "btnOK").PerformClick())),
                  frm As Form = STReport.Report.CreateForm(STReport.Forms.A03库存台帐)
                frm.Show()
                Application.DoEvents()
                ' The rows are rebuilt from the grid on each call, because the grid is refilled
                ' after T10_Next.
                Dim ledger = Function() Dialogs.Find(Of DataGridView)(frm, "dg1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colCode").Value & "|" & Convert.ToString(r.Cells("colRuKu").Value) & "|" & Convert.ToString(r.Cells("colChuKu").Value) & "|" & Convert.ToString(r.Cells("colQuantity").Value)).ToArray
                Assert.Equal("I1", Dialogs.Find(Of Control.MyTextBox)(frm, "txtInvCode").Text)
                ' For I1 the opening is 0; RK1 brings 10 in, giving 10; CK1 takes 4 out, giving 6;
                ' 合计 shows 10 in, 4 out and 6.
                Assert.Equal({"期初|||0", "RK1|10||10", "CK1||4|6", "合计|10|4|6"}, ledger())
                ' T10_Next moves to the next item, I2, whose only voucher is RK2.
                Dialogs.ClickItem(frm, "TS", "T10_Next")
                Assert.Equal("I2", Dialogs.Find(Of Control.MyTextBox)(frm, "txtInvCode").Text)
                ' I2 has no issue, so the total's out column shows 0 rather than staying empty.
                Assert.Equal({"期初|||0", "RK2|3||3", "合计|3|0|3"}, ledger())
            End Using
        End Using
    End Sub

    ' 应收管理-客户余额: the opening balance, plus what is receivable, less what was received.
    <Fact>
    Public Sub CustomerBalanceAddsReceivablesAndTakesReceipts()
        Using db As New TestDb
            DAL.IniDataBase.Create.IniTable()
            Dim c As New Model.Base.CustomerVendor.Info
            ' The customer starts with an opening balance of 100.
            c.A02_bType = False : c.A03_cDWCode = "C1" : c.A04_cDWName = "客户一" : c.A18_iBalance = 100
            Dim cv As New BLL.Base.CustomerVendor
            cv.InsertInfo(c)
            Dim bll As New BLL.Order.CaiWuOrder
            For Each v In {New Object() {"YS1", Model.Constant.VouchType.A17_其它应收单, 80.0}, New Object() {"SK1", Model.Constant.VouchType.A19_收款单, 30.0}}
                Dim o As New Model.Order.CaiWuOrder.OrderInfo
                ' Both vouchers are dated today for customer C1; the other receivable adds 80 and
                ' the receipt takes away 30.
                o.A01_cCode = v(0) : o.A02_cVouchType = v(1) : o.A04_dDate = Today : o.A09_cCusCode = "C1" : o.A31_iMoney = v(2)
                bll.Insert(o)
            Next
            ' No query step is set up here; the list is opened and read without any dialog being
            ' answered.
            Using frm As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A04客户余额)
                frm.Show()
                Application.DoEvents()
                Dim pm = Model.Base.CustomerVendor.Info.PM
                Dim rows = Dialogs.Find(Of DataGridView)(frm, "dg1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(pm.A03_cDWCode).Value & "=" & Convert.ToString(r.Cells("期末余额").Value)).ToArray
                ' 100 + 80 − 30 = 150; only the first row is checked.
                Assert.Equal("C1=150", rows.First)
            End Using
        End Using
    End Sub

    ' 系统管理-备份数据库 (SQL Server): the backup file is written where the dialog says.
    <Fact>
    Public Sub BackupWritesTheDatabaseToTheChosenFile()
        ' This test alone builds its TestDb on SQL Server.
        Using db As New TestDb(Common.DataBase.DataProvider.SqlServer)
            DAL.IniDataBase.Create.IniTable()
            Dim path As String = db.TempFile(".dat")
            Using d As New Dialogs(Dialogs.Named("frmBackUpDataBase", Sub(f)
                                                                         Dialogs.Find(Of Control.MyTextBox)(f, "txtPath").Text = path
                                                                         Dialogs.Find(Of Button)(f, "btnOk").PerformClick()
                                                                     End Sub))
                ' Show opens frmBackUpDataBase; the step types the path and presses btnOk, and the
                ' success box is recorded.
                BackUpSQLDataBase.BackUp.Show()
                Assert.Equal({"数据库备份成功!"}, d.Messages.ToArray)
            End Using
            ' A non-empty file at the chosen path shows the backup was written.
            Assert.True(New IO.FileInfo(path).Length > 0)
        End Using
    End Sub

    ' 桌面: a shortcut put on the desktop is kept for the user and comes back on the next opening.
    <Fact>
    Public Sub DesktopShortcutIsKeptForTheUser()
        Using db As New TestDb
            ' Sets the login user under which the desktop setting is stored, before either desktop
            ' form is opened.
            User.LoginInfo.UserName = "张三"
            Using f As New Desktop.frmDesktop
                f.Show()
                Application.DoEvents()
                f.AddDesktopIcon("库存管理\帐表\现存量", "现存量")
                ' The setting is saved before the first form is disposed; the second form has only
                ' that saved setting to rebuild the icon from.
                f.SaveDesktopSetting()
            End Using
            Using f As New Desktop.frmDesktop
                f.Show()
                Application.DoEvents()
                ' Single checks that the reopened desktop holds exactly one DesktopIcon, the one
                ' that was saved.
                Dim icon As Desktop.DesktopIcon = f.Controls.OfType(Of Desktop.DesktopIcon).Single
                Assert.Equal("现存量", icon.Caption)
                ' Tag keeps the menu path given to AddDesktopIcon.
                Assert.Equal("库存管理\帐表\现存量", icon.Tag)
            End Using
        End Using
    End Sub
End Class
