Imports Xunit
Imports Model.Constant
Imports Model.Order.CommonOrder

''' <summary>库存管理-整理现存量 (frmResetStock) and 生产管理-选项 (frmSCOption), opened as ShowChildForm opens them, on a fresh database.</summary>
Public Class StockTests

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

    Private Shared Function Stock() As String()
        Return New BLL.ST.Stock().getCurrentStockInfoCollection().Cast(Of Model.ST.CurrentStockInfo) _
            .Where(Function(s) s.A21_iQuantity <> 0).Select(Function(s) s.A02_cWhCode & "/" & s.A04_cInvCode & "=" & s.A21_iQuantity).OrderBy(Function(s) s).ToArray
    End Function

    ' The vouchers leave I1 at 10-4 and I2 at 3; a spoiled CurrentStock is rebuilt to just that.
    <Fact>
    Public Sub ResetStockRebuildsWhatTheVouchersMade()
        Using New TestDb
            Var.Upgrade.Create.UpgradeNew(Nothing)
            DAL.IniDataBase.Create.IniTable()
            Dim bll As New BLL.Order.CommonOrder
            bll.Insert(Voucher(VouchType.A06_采购入库单, "RK1", "I1", 10))
            bll.Insert(Voucher(VouchType.A08_其它入库单, "RK2", "I2", 3))
            bll.Insert(Voucher(VouchType.A09_销售出库单, "CK1", "I1", 4))
            Dim before As String() = Stock()
            Assert.Equal({"01/I1=6", "01/I2=3"}, before)
            Common.DataBase.execCmd("update CurrentStock set iQuantity=99")
            Common.DataBase.execCmd("insert into CurrentStock(cWhCode,cInvCode,iQuantity) values('02','I3',7)")
            Using dlg As New Dialogs(Dialogs.Form(Of View.OtherForm.frmResetStock)(Sub(f) Dialogs.Click(f, "确定(O)")))
                Dim frm As View.OtherForm.frmResetStock = New View.OtherForm.frmResetStock
                frm.ShowDialog()
                Assert.Equal({"整理现存量完毕"}, dlg.Messages.ToArray)
            End Using
            Assert.Equal(before, Stock())
        End Using
    End Sub

    ''' <summary>an answer to frmSCOption: notes whether 是 shows, picks rdo and presses button</summary>
    Private Shared Function SCOption(ByVal shown As List(Of Boolean), ByVal rdo As String, ByVal button As String) As Func(Of Form, Boolean)
        Return Dialogs.Form(Of View.OtherForm.frmSCOption)(Sub(f)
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
            Using New Dialogs(SCOption(shown, "rdo2", "确定(O)"), SCOption(shown, "rdo1", "取消(C)"), SCOption(shown, "rdo2", "取消(C)"))
                For i As Integer = 1 To 3
                    Dim frmSCOption As New View.OtherForm.frmSCOption
                    frmSCOption.ShowDialog()
                Next
            End Using
            Assert.Equal({True, False, False}, shown.ToArray)
        End Using
    End Sub
End Class
