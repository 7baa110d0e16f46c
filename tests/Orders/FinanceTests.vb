Imports Xunit
Imports Model.Constant

''' <summary>
''' 应收/应付/出纳 vouchers (CaiWuOrder) and the price lists of 035 CusVenPrice.
''' </summary>
Public Class FinanceTests

    ' A receipt posted to a ledger voucher, then 增加: the new receipt starts without that voucher code.
    <Fact>
    Public Sub NewReceiptAfterAPostedOneHasNoVoucherCode()
        Using db As TestDb = OrderTests.NewDb()
            Dim sk As New Model.Order.CaiWuOrder.OrderInfo
            With sk.Nuke
                .A01_cCode = "SK001" : .A02_cVouchType = VouchType.A19_收款单 : .A04_dDate = User.LoginInfo.LoginDate : .A09_cCusCode = "C01"
                .A25_cKeMuCode = "1001" : .A31_iMoney = 100 : .A45_cPZCode = "PZ001"
                .A43_iYear = User.LoginInfo.LoginDate.Year : .A44_iMonth = User.LoginInfo.LoginDate.Month
            End With
            Call New BLL.Order.CaiWuOrder().Insert(sk)
            OrderTests.DesignDefault(VouchType.A19_收款单, "默认")
            Using d As New Dialogs()
                Dim f As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A19_收款单)
                f.Show()
                Application.DoEvents()
                Dim pz As Control.MyTextBox = OrderTests.Ctl(Of Control.MyTextBox)(f, "txtPZCode")
                Assert.Equal("PZ001", pz.Text)
                OrderTests.Click(f, "T03_Add")
                Assert.Equal("", pz.Text)
            End Using
        End Using
    End Sub

    ' 销售管理-客户价格表: a price typed for a customer's item is the price a voucher line takes for that
    ' customer; another customer of the category gets the category's price.
    <Fact>
    Public Sub PriceTypedForACustomerIsTheLinePrice()
        Using db As TestDb = OrderTests.NewDb()
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,bService,bBatch,bFree1,bFree2,iPrice) values('I01','钢板',0,0,0,0,10)", Nothing)
            Common.DataBase.execCmd("insert into CustomerVendor(bType,cDWCode,cDWName,cDWCCode) values(0,'C01','华联','01'),(0,'C02','百货','0101')", Nothing)
            Dim cp As New Model.Base.CustomerVendor.PriceInfo
            cp.Nuke.A08_cCusCCode = "01" : cp.Nuke.A16_cInvCode = "I01" : cp.Nuke.A27_iPrice = 11
            Call New BLL.Base.CustomerVendor().InsertPriceInfo(cp)
            Using d As New Dialogs()
                Dim f As Form = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A02客户价格表)
                f.Show()
                Application.DoEvents()
                Dim dg As DataGridView = OrderTests.Ctl(Of DataGridView)(f, "dg2")
                For Each cell In {"存货编码|I01", "单价|12.5"}
                    dg.CurrentCell = dg.Rows(0).Cells(dg.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = cell.Split("|")(0)).Index)
                    dg.BeginEdit(True)
                    dg.EditingControl.Text = cell.Split("|")(1)
                    dg.EndEdit()
                Next
                Assert.Empty(d.Messages)
                f.Close()
            End Using
            Assert.Equal(12.5, CusVenPrice.Price.getCusPrice("C01", "I01"))
            Assert.Equal(11, CusVenPrice.Price.getCusPrice("C02", "I01"))
        End Using
    End Sub

    ' 销售管理-客户分类价格表 with prices of several items: a customer of the category gets the price of the
    ' item asked for, not the first price of its category.
    <Fact>
    Public Sub CategoryPriceIsThePriceOfTheItemAskedFor()
        Using db As TestDb = OrderTests.NewDb()
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,bService,bBatch,bFree1,bFree2,iPrice) values('I01','钢板',0,0,0,0,10),('I02','铝板',0,0,0,0,10)", Nothing)
            Common.DataBase.execCmd("insert into CustomerVendor(bType,cDWCode,cDWName,cDWCCode) values(0,'C02','百货','0101')", Nothing)
            For Each p In {"0101|I02|20", "01|I01|11"}
                Dim cp As New Model.Base.CustomerVendor.PriceInfo
                cp.Nuke.A08_cCusCCode = p.Split("|")(0) : cp.Nuke.A16_cInvCode = p.Split("|")(1) : cp.Nuke.A27_iPrice = CDbl(p.Split("|")(2))
                Call New BLL.Base.CustomerVendor().InsertPriceInfo(cp)
            Next
            Assert.Equal(11, CusVenPrice.Price.getCusPrice("C02", "I01"))
            Assert.Equal(20, CusVenPrice.Price.getCusPrice("C02", "I02"))
        End Using
    End Sub
End Class
