' Routes menu commands for the cashier, production and inventory-costing modules to either a
' window or a direct action. Each of the three shared routines reads the text after the first
' hyphen of a menu ID, matches it against fixed captions, and then either runs an action or picks
' a form. Form cases keep their form in a Static local, so one instance lasts across calls and is
' rebuilt only once it has been disposed. Any form that is picked is tagged with the full menu ID,
' maximized, restyled and handed with the parent form to CreateTabForm.
Namespace MainForm
    Partial Friend Class ShowChildForm

#Region "出纳管理"

        ''' <summary>
        ''' Handles cashier items. MenuId must contain at least one hyphen, because element 1 of the
        ''' split result is read and a hyphenless ID throws IndexOutOfRangeException.
        ''' </summary>
        Private Shared Sub Show出纳管理(ByVal MenuId As String, ByVal ParentForm As Form)
            ' Stays Nothing for action-only items and for any caption no Case matches, so the
            ' closing block skips them without raising an error.
            Dim frm As Form = Nothing
            ' Only the second segment is matched, and anything after a second hyphen is ignored:
            ' "出纳管理-收款单" splits into {"出纳管理", "收款单"} and selects the 收款单 case.
            Select Case MenuId.Split("-"c)(1)
                Case "现金银行期初余额"
                    ' A Static local in a Shared method is shared by every call and set up only on
                    ' the first pass through this line, so repeated clicks bring back the same
                    ' window with its current contents.
                    Static frmOutPut As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A01现金银行期初余额)
                    ' After the user closes the tab and the form is disposed, the cached reference
                    ' is dead, so a fresh form replaces it. A form that was only hidden is not
                    ' disposed and is reused as it is.
                    If frmOutPut.IsDisposed Then frmOutPut = CashBankReport.Report.CreateForm(CashBankReport.Forms.A01现金银行期初余额)
                    frm = frmOutPut
                Case "收款单"
                    Static frmReceive As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A19_收款单)
                    If frmReceive.IsDisposed Then frmReceive = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A19_收款单)
                    frm = frmReceive
                Case "付款单"
                    Static frmPaySheet As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A20_付款单)
                    If frmPaySheet.IsDisposed Then frmPaySheet = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A20_付款单)
                    frm = frmPaySheet
                Case "其它收款单"
                    Static frmOtherGetin As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A21_其它收款单)
                    If frmOtherGetin.IsDisposed Then frmOtherGetin = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A21_其它收款单)
                    frm = frmOtherGetin
                Case "其它付款单"
                    Static frmOtherPayout As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A22_其它付款单)
                    If frmOtherPayout.IsDisposed Then frmOtherPayout = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A22_其它付款单)
                    frm = frmOtherPayout
                Case "现金银行转帐单"
                    Static frmTransMoney As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A23_现金银行转帐单)
                    If frmTransMoney.IsDisposed Then frmTransMoney = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A23_现金银行转帐单)
                    frm = frmTransMoney
                Case "结帐"
                    ' The closing action runs for this module's ID and leaves frm as Nothing, so
                    ' no tab opens.
                    Mend.Mend.a(Model.Constant.ModuleId.A06_出纳管理)
                Case "收款单列表"
                    Static frmReceives As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A19_收款单)
                    If frmReceives.IsDisposed Then frmReceives = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A19_收款单)
                    frm = frmReceives
                Case "付款单列表"
                    Static frmPaySheets As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A20_付款单)
                    If frmPaySheets.IsDisposed Then frmPaySheets = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A20_付款单)
                    frm = frmPaySheets
                Case "其它收款单列表"
                    Static frmOtherGetins As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A21_其它收款单)
                    If frmOtherGetins.IsDisposed Then frmOtherGetins = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A21_其它收款单)
                    frm = frmOtherGetins
                Case "其它付款单列表"
                    Static frmOtherPayouts As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A22_其它付款单)
                    If frmOtherPayouts.IsDisposed Then frmOtherPayouts = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A22_其它付款单)
                    frm = frmOtherPayouts
                Case "现金银行转帐单列表"
                    Static frmTransMoneys As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A23_现金银行转帐单)
                    If frmTransMoneys.IsDisposed Then frmTransMoneys = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A23_现金银行转帐单)
                    frm = frmTransMoneys
                Case "现金银行总帐"
                    Static frmOutBalance As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A02现金银行总帐)
                    If frmOutBalance.IsDisposed Then frmOutBalance = CashBankReport.Report.CreateForm(CashBankReport.Forms.A02现金银行总帐)
                    frm = frmOutBalance
                Case "现金银行明细帐"
                    Static frmOutDetail As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A03现金银行明细帐)
                    If frmOutDetail.IsDisposed Then frmOutDetail = CashBankReport.Report.CreateForm(CashBankReport.Forms.A03现金银行明细帐)
                    frm = frmOutDetail
                Case "现金银行余额"
                    Static frmOutTotal As Form = CashBankReport.Report.CreateForm(CashBankReport.Forms.A04现金银行余额)
                    If frmOutTotal.IsDisposed Then frmOutTotal = CashBankReport.Report.CreateForm(CashBankReport.Forms.A04现金银行余额)
                    frm = frmOutTotal
            End Select
            ' Shared tail for every form-producing case. Stamping the whole menu ID into Tag keeps
            ' the module prefix as well as the caption on the form.
            If Not (frm Is Nothing) Then
                frm.Tag = MenuId
                frm.WindowState = FormWindowState.Maximized
                ' Maximizing and restyling happen before CreateTabForm receives the form.
                ChangeFormStyle(frm)
                CreateTabForm(frm, ParentForm)
            End If
        End Sub

#End Region

#Region "生产管理"

        ''' <summary>
        ''' Handles production items and needs the same hyphenated MenuId format as the cashier
        ''' routine.
        ''' </summary>
        Private Shared Sub Show生产管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim frm As Form = Nothing
            Select Case MenuId.Split("-"c)(1)
                Case "选项"
                    ' The options dialog is not cached. A new instance is shown modally, which
                    ' blocks until it closes, and is disposed right after, so it never reaches the
                    ' tab code.
                    Dim frmSCOption As New View.OtherForm.frmSCOption
                    frmSCOption.ShowDialog()
                    frmSCOption.Dispose()
                Case "生产订单"
                    ' Orders, lists and detail reports for one voucher type are separate cached
                    ' forms, so the entry form and its list can be open at the same time.
                    Static frmProduct As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A24_生产订单)
                    If frmProduct.IsDisposed Then frmProduct = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A24_生产订单)
                    frm = frmProduct
                Case "物料清单"
                    Static frmMaterialList As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A27_物料清单)
                    If frmMaterialList.IsDisposed Then frmMaterialList = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A27_物料清单)
                    frm = frmMaterialList
                Case "结帐"
                    ' The closing action takes the production module ID here. Because frm stays
                    ' Nothing, the closing block does nothing.
                    Mend.Mend.a(Model.Constant.ModuleId.A07_生产管理)
                Case "生产订单列表"
                    Static frmProductOrders As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A24_生产订单)
                    If frmProductOrders.IsDisposed Then frmProductOrders = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A24_生产订单)
                    frm = frmProductOrders
                Case "物料清单列表"
                    Static frmMaterialLists As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A27_物料清单)
                    If frmMaterialLists.IsDisposed Then frmMaterialLists = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A27_物料清单)
                    frm = frmMaterialLists
                Case "生产订单明细表"
                    Static frmProductOrderDetail As Form = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A24_生产订单)
                    If frmProductOrderDetail.IsDisposed Then frmProductOrderDetail = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A24_生产订单)
                    frm = frmProductOrderDetail
                Case "物料清单明细表"
                    Static frmMaterialListDetail As Form = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A27_物料清单)
                    If frmMaterialListDetail.IsDisposed Then frmMaterialListDetail = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A27_物料清单)
                    frm = frmMaterialListDetail
            End Select
            ' Same closing sequence as the cashier routine: tag, maximize, restyle, then open in a
            ' tab.
            If Not (frm Is Nothing) Then
                frm.Tag = MenuId
                frm.WindowState = FormWindowState.Maximized
                ChangeFormStyle(frm)
                CreateTabForm(frm, ParentForm)
            End If
        End Sub

#End Region

#Region "存货核算"

        ''' <summary>
        ''' Handles inventory-costing items. Besides forms, it includes posting, unposting and
        ''' closing actions that open no window.
        ''' </summary>
        Private Shared Sub Show存货核算(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim frm As Form = Nothing
            Select Case MenuId.Split("-"c)(1)
                Case "存货期初"
                    ' The opening-balance window comes from the inventory balance factory and not
                    ' from the voucher factory, but it is cached and rebuilt in the same way.
                    Static frmIABalance As Form = InvBalance.Balance.CreateForm(InvBalance.Forms.InvBeginning)
                    If frmIABalance.IsDisposed Then frmIABalance = InvBalance.Balance.CreateForm(InvBalance.Forms.InvBeginning)
                    frm = frmIABalance
                Case "存货调整单"
                    Static frmIAAdjust As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A25_存货调整单)
                    If frmIAAdjust.IsDisposed Then frmIAAdjust = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A25_存货调整单)
                    frm = frmIAAdjust
                Case "存货记帐"
                    ' Posting runs straight away on each click, with no cached window, and frm
                    ' stays Nothing.
                    IAAccount.Acc.Create.Account()
                Case "取消记帐"
                    ' Cancelling the posting is also a direct action. It may be clicked any number
                    ' of times, and each click calls the routine again.
                    IAAccount.Acc.Create.CancelAccount()
                Case "结帐"
                    Mend.Mend.a(Model.Constant.ModuleId.A08_存货核算)
                Case "存货调整单列表"
                    Static frmIAAdjustlist As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A25_存货调整单)
                    If frmIAAdjustlist.IsDisposed Then frmIAAdjustlist = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A25_存货调整单)
                    frm = frmIAAdjustlist
                Case "存货调整单明细表"
                    Static frmIAAdjustListDetail As Form = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A25_存货调整单)
                    If frmIAAdjustListDetail.IsDisposed Then frmIAAdjustListDetail = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A25_存货调整单)
                    frm = frmIAAdjustListDetail
                Case "存货汇总"
                    ' Account-book windows are chosen by an AccountBooks value, so the summary and
                    ' the ledger are two separate cached instances.
                    Static frmInvTotal As Form = IAAccount.Acc.Create.CreateAccountBook(IAAccount.AccountBooks.存货汇总表)
                    If frmInvTotal.IsDisposed Then frmInvTotal = IAAccount.Acc.Create.CreateAccountBook(IAAccount.AccountBooks.存货汇总表)
                    frm = frmInvTotal
                Case "存货台帐"
                    Static frmInvBook As Form = IAAccount.Acc.Create.CreateAccountBook(IAAccount.AccountBooks.存货台帐)
                    If frmInvBook.IsDisposed Then frmInvBook = IAAccount.Acc.Create.CreateAccountBook(IAAccount.AccountBooks.存货台帐)
                    frm = frmInvBook
            End Select
            ' Only the form cases reach this block. Action items and unmatched captions drop out
            ' here.
            If Not (frm Is Nothing) Then
                frm.Tag = MenuId
                frm.WindowState = FormWindowState.Maximized
                ChangeFormStyle(frm)
                CreateTabForm(frm, ParentForm)
            End If
        End Sub

#End Region

    End Class
End Namespace
