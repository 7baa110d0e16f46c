Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder
Imports IAAccount

''' <summary>存货核算 (043_IAAccount): 存货记帐, 取消记帐 and the books 存货汇总表 and 存货台帐 on a fresh database.</summary>
Public Class IATests

    ''' <summary>a voucher of one line of item I1 in warehouse 01, checked by Admin or not checked</summary>
    Private Shared Function Voucher(ByVal cVouchType As String, ByVal cCode As String, ByVal bChecked As Boolean, ByVal qty As Double, ByVal money As Double) As AnOrderInfo
        ' The voucher has a header and a line collection holding exactly one line, and A05_bRdFlag
        ' comes from VouchType.RuKuVouch(cVouchType), so it follows whichever type is passed in.
        Dim o As New AnOrderInfo With {.OrderInfo = New OrderInfo, .OrdersInfos = New OrdersInfoCollection}
        With o.OrderInfo.Nuke
            .A02_cCode = cCode : .A03_cVouchType = cVouchType : .A08_dDate = Today : .A05_bRdFlag = VouchType.RuKuVouch(cVouchType)
            ' An unchecked voucher gets an empty checker; S2 relies on this to be the one voucher
            ' that posting leaves out.
            .A09_cWhCode = "01" : .A43_cChecker = If(bChecked, "Admin", "") : .A55_bChecked = bChecked
        End With
        Dim r As New OrdersInfo
        r.Nuke.B05_cInvCode = "I1" : r.Nuke.B22_iQuantity = qty : r.Nuke.B25_iMoney = money
        o.OrdersInfos.Add(r)
        Return o
    End Function

    Private Shared Function Book(ByVal b As AccountBooks) As DataTable
        ' Reads the whole book through the SQL that Acc builds for it, so a book with no rows
        ' comes back as an empty table.
        Return Common.DataBase.GetDt(Acc.Create.getAccountBookSQL(b))
    End Function

    Private Shared Function Accounter(ByVal cVouchType As String, ByVal cCode As String) As String
        ' Returns the accounter stamped on the voucher header; the test reads an empty string as a
        ' voucher that is not posted.
        Return DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cCode, Nothing).A47_cAccounter
    End Function

    ' Two purchases at 10 and 14 and a sale of 5 are posted, the sale at the average 12; the unchecked
    ' voucher and what is posted already are left; 取消记帐 empties both books and frees the vouchers.
    <Fact>
    Public Sub PostingCostsIssuesAtTheAverageAndCancellingTakesItBack()
        ' Each step needs the one before it: a fresh database, then the upgrade and the table
        ' set-up, then a login name, because the posting stamps that name as the accounter.
        Using db As New TestDb
            Var.Upgrade.Create.UpgradeNew(Nothing)
            DAL.IniDataBase.Create.IniTable()
            User.LoginInfo.UserName = "Tom"
            Dim bll As New BLL.Order.CommonOrder
            bll.Insert(Voucher(VouchType.A06_采购入库单, "R1", True, 10, 100))
            bll.Insert(Voucher(VouchType.A06_采购入库单, "R2", True, 10, 140))
            bll.Insert(Voucher(VouchType.A09_销售出库单, "S1", True, 5, 0))
            bll.Insert(Voucher(VouchType.A11_其它出库单, "S2", False, 1, 0))
            Using dlg As New Dialogs
                Acc.Create.Account()
                ' The second posting finds nothing left to post, so it reports 0 lines; the four
                ' vouchers give 3 lines because S2 is unchecked.
                Acc.Create.Account()
                Assert.Equal({"记帐完成,共记帐3行", "记帐完成,共记帐0行"}, dlg.Messages.ToArray)
            End Using

            Dim T As Model.IA.TotalInfo.PropertyName = Model.IA.TotalInfo.PM
            Dim total As DataRow = Book(AccountBooks.存货汇总表).Rows.Cast(Of DataRow).Single
            ' In: 10+10=20 pieces for 100+140=240, so the average is 240/20=12; out: 5 at 12 is
            ' 60; the balance left is 15 pieces for 180 at price 12.
            Assert.Equal({20.0, 240.0, 5.0, 60.0, 15.0, 180.0, 12.0}, {total(T.A22_iInQuantity), total(T.A23_iInMoney), total(T.A24_iOutQuantity), total(T.A25_iOutMoney), total(T.A27_iQuantity), total(T.A29_iMoney), total(T.A28_iPrice)}.Select(Function(v) CDbl(v)).ToArray)
            Dim L As Model.IA.DetailInfo.PropertyName = Model.IA.DetailInfo.PM
            ' The ledger holds one row per posted line, in order: the two receipts at 100 and 140,
            ' then the issue costed 5×12=60.
            Assert.Equal({100.0, 140.0, 60.0}, Book(AccountBooks.存货台帐).Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(L.A31_iMoney))).ToArray)
            ' "Tom" is the login name set before posting; S2 stays empty because it was never
            ' posted.
            Assert.Equal({"Tom", ""}, {Accounter(VouchType.A09_销售出库单, "S1"), Accounter(VouchType.A11_其它出库单, "S2")})

            Using dlg As New Dialogs
                Acc.Create.CancelAccount()
                Assert.Equal({"取消记帐完成,共取消3行"}, dlg.Messages.ToArray)
            End Using
            ' Cancelling takes back all 3 posted lines, so both books return to no rows at all.
            Assert.Equal(0, Book(AccountBooks.存货汇总表).Rows.Count + Book(AccountBooks.存货台帐).Rows.Count)
            Assert.Equal("", Accounter(VouchType.A09_销售出库单, "S1"))
        End Using
    End Sub
End Class
