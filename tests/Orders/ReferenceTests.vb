Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder

''' <summary>参照: a voucher brings in the lines of a checked voucher it follows.</summary>
Public Class OrderReferenceTests

    ' 销售管理-发货单, then 销售发票 参照发货单: a checked 发货单 not yet invoiced brings its line into the invoice.
    <Fact>
    Public Sub InvoiceReferencesACheckedDeliveryNote()
        Using OrderTests.NewDb()
            ' The item has every flag set to 0 (no service, batch or free items), so the line
            ' below needs only a warehouse, the item, a unit and a quantity.
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,bService,bBatch,bFree1,bFree2) values('I01','钢板',0,0,0,0)", Nothing)
            ' I01 is never put into stock, so the stock option is set to Ignore before the
            ' delivery note's check makes its stock-out voucher.
            Variable.StockOption.setValue(Variable.StockOption.Options.Ignore)
            Variable.InventoryBalance.HasCheck_STBalance = True
            ' Both voucher types get a default layout named 默认 before their forms are created.
            OrderTests.DesignDefault(VouchType.A04_发货单, "默认")
            OrderTests.DesignDefault(VouchType.A05_销售发票, "默认")
            ' Salesperson 001 sits in department 02, and customer C01 has 001 as its salesperson;
            ' the picker must later carry 001 into txtPsnName.
            Common.DataBase.execCmd("insert into Person(cPsnCode,cPsnName,cDepCode) values('001','张三','02')", Nothing)
            Common.DataBase.execCmd("insert into CustomerVendor(bType,cDWCode,cDWName,cPsnCode) values(0,'C01','华联','001')", Nothing)
            Dim fh As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A04_发货单)
            ' the customer is picked through his picker and brings his salesperson; 审核 asks whether to make the invoice now: no
            Using d As New Dialogs(Dialogs.Named("frmChoose", Sub(f) Dialogs.ClickItem(f, "TS", "TbtnReturn")),
                                   Function(m) m.GetType.Name = "MessageBoxForm" AndAlso Dialogs.Click(m, "No"))
                ' DoEvents after Show lets the form finish loading before its toolbar is clicked.
                fh.Show()
                Application.DoEvents()
                OrderTests.Click(fh, "T03_Add")
                ' OnZoomClick is not public, so it is invoked by reflection, as a click on the
                ' text box's zoom button would be; it opens frmChoose, which the first step
                ' answers with TbtnReturn.
                GetType(Control.MyTextBox).GetMethod("OnZoomClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(OrderTests.Ctl(Of Control.MyTextBox)(fh, "txtCusName"), Nothing)
                Assert.Equal("001", OrderTests.Ctl(Of Control.MyTextBox)(fh, "txtPsnName").Value)
                ' The grid is bound to an OrdersInfoCollection, so row 0 is filled through the
                ' bound object rather than through the cells.
                Dim line As OrdersInfo = CType(OrderTests.Ctl(Of DataGridView)(fh, "dg1").DataSource, OrdersInfoCollection)(0)
                ' The quantity of 3 is the figure traced through the stock-out voucher, the
                ' invoice line and the used quantity.
                line.B03_cWhCode = "01" : line.B05_cInvCode = "I01" : line.B19_cAssComUnitCode = "01" : line.B22_iQuantity = 3
                OrderTests.Click(fh, "T06_Save")
                ' The check shows a message box; the second step answers it with No, so no invoice
                ' is made here and the invoice below is the only one.
                OrderTests.Click(fh, "T17_Check")
                Assert.Equal({"审核成功，是否生成销售发票?"}, d.Messages.ToArray)
            End Using
            ' 审核 made the 销售出库单 that takes the goods out
            Assert.Equal(3, New BLL.Order.CommonOrder().getOrdersInfoCollection(VouchType.A09_销售出库单).Single().B22_iQuantity)
            Dim fp As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A05_销售发票)
            ' The count stays -1 until the picker is seen, so a picker that never opens fails the
            ' assertion that expects 1.
            Dim listed As Integer = -1
            Using d As New Dialogs(Dialogs.Named("frmChoose", Sub(f)
                                                                  Dim g As DataGridView = OrderTests.Ctl(Of DataGridView)(f, "dg1")
                                                                  listed = g.Rows.Count
                                                                  Dialogs.ClickItem(f, "TS", "TbtnSelectAll")
                                                                  Dialogs.ClickItem(f, "TS", "TbtnOK")
                                                              End Sub))
                fp.Show()
                Application.DoEvents()
                OrderTests.Click(fp, "T03_Add")
                OrderTests.Ctl(Of Control.MyTextBox)(fp, "txtCusName").Value = "C01"
                ' TDefine1 opens the picker of delivery notes for customer C01, set above; the
                ' step counts its rows, selects all and presses OK.
                OrderTests.Click(fp, "TDefine1")
                ' Exactly one row is listed: the checked delivery note that is not yet invoiced.
                Assert.Equal(1, listed)
                Dim lines As OrdersInfoCollection = OrderTests.Ctl(Of DataGridView)(fp, "dg1").DataSource
                Assert.Equal(3, lines.Single(Function(o) o.B05_cInvCode = "I01").B22_iQuantity)
                OrderTests.Click(fp, "T06_Save")
                Assert.Empty(d.Messages)
            End Using
            ' the invoiced quantity is booked on the 发货单's line
            Dim fhLine As OrdersInfo = New BLL.Order.CommonOrder().getOrdersInfoCollection(VouchType.A04_发货单).Single()
            ' The used quantity equals the note's whole quantity of 3, because the whole line was
            ' invoiced.
            Assert.Equal(3, fhLine.B41_iUsedQuantity)
        End Using
    End Sub
End Class
