Namespace MainForm
    Partial Friend Class ShowChildForm
        '实现了动态创建窗体
        Private Shared Sub Show库存管理(ByVal MenuId As String, ByVal ParentForm As Form)
            ' Declared Nothing on every call. Only the cached-window cases assign it, and that
            ' single value decides whether the shared tab steps at the end of the method run at
            ' all.
            Dim NewForm As Form = Nothing '要显示的窗体
            ' t and MenuId refer to the same string, so splitting t leaves MenuId whole for Tag. A
            ' trailing hyphen is an edge case: "库存管理-" splits to {"库存管理", ""}, the empty segment
            ' matches no case, and nothing opens, with no error raised.
            Dim t As String = MenuId
            ' Only the text between the first and second "-" picks the window, so "库存管理-采购入库单" and
            ' "库存管理-采购入库单-x" both open the purchase receipt. A MenuId with no "-" throws
            ' IndexOutOfRangeException here. Text that matches no case leaves NewForm as Nothing,
            ' so nothing opens.
            Select Case t.Split("-"c)(1) '根据MenuId判断要创建的窗体
                '库存管理
                Case "选项"
                    ' The options window is created fresh and shown modally on every pick.
                    ' ShowDialog blocks until it closes, and NewForm stays Nothing, so no tab is
                    ' made.
                    Dim frm As View.OtherForm.frmSTOption = New View.OtherForm.frmSTOption
                    ' No reference to this dialog survives past this Case, so each pick of 选项 gets
                    ' a brand-new instance rather than the one shown last time.
                    frm.ShowDialog()
                    ' Closing a form shown with ShowDialog hides it rather than disposing it, so
                    ' this explicit Dispose is what releases the window. Without it, each pick
                    ' would leave one undisposed dialog behind.
                    frm.Dispose()
                ' Opening stock comes from the InvBalance factory, unlike the voucher windows that
                ' follow, which are all built through OrderView.Orders.
                Case "期初结存"
                    ' A Static local in a Shared method has one instance for the whole process,
                    ' and its initializer runs only the first time this line is reached. Each menu
                    ' entry therefore keeps a single window, whichever ParentForm is passed later.
                    Static frmInvBalance As Form = InvBalance.Balance.CreateForm(InvBalance.Forms.库存期初)
                    ' Closing a non-modal MDI child disposes it. Showing the cached form again
                    ' would throw ObjectDisposedException, so a closed window is rebuilt here.
                    ' Every other cached case below follows the same create-once,
                    ' recreate-if-disposed rule.
                    If frmInvBalance.IsDisposed Then frmInvBalance = InvBalance.Balance.CreateForm(InvBalance.Forms.库存期初)
                    ' NewForm is assigned only after the IsDisposed check, so a disposed form is
                    ' never handed to the tab steps at the end.
                    NewForm = frmInvBalance
                ' Entry, list and detail windows for one voucher type live in three different
                ' Static variables, so 采购入库单, 采购入库单列表 and 采购入库单明细表 can be open side by side.
                Case "采购入库单"
                    '创建订单录入界面(采购单只有一种)
                    Static frmPurchaseOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A06_采购入库单)
                    ' Orders.Create() is called anew for each build, both here and in the
                    ' initializer above. No factory object is kept between picks, only the form it
                    ' returns.
                    If frmPurchaseOrder.IsDisposed Then frmPurchaseOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A06_采购入库单)
                    ' NewForm gets the same reference held in the Static. The Tag and WindowState
                    ' set at the end of the method therefore change the cached form itself and
                    ' carry over to its next reuse.
                    NewForm = frmPurchaseOrder
                ' The entry cases from 产成品入库单 to 形态转换单 repeat this pattern with VouchType A07
                ' through A16 in order, one VouchType per case.
                Case "产成品入库单"
                    Static frmManufactureOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A07_产成品入库单)
                    If frmManufactureOrder.IsDisposed Then frmManufactureOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A07_产成品入库单)
                    NewForm = frmManufactureOrder
                Case "其它入库单"
                    Static frmInOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A08_其它入库单)
                    If frmInOrder.IsDisposed Then frmInOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A08_其它入库单)
                    NewForm = frmInOrder
                Case "销售出库单"
                    Static frmSaleOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A09_销售出库单)
                    If frmSaleOrder.IsDisposed Then frmSaleOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A09_销售出库单)
                    NewForm = frmSaleOrder
                Case "材料出库单"
                    Static frmMeterialOutOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A10_材料出库单)
                    If frmMeterialOutOrder.IsDisposed Then frmMeterialOutOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A10_材料出库单)
                    NewForm = frmMeterialOutOrder
                Case "其它出库单"
                    Static frmOutOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A11_其它出库单)
                    If frmOutOrder.IsDisposed Then frmOutOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A11_其它出库单)
                    NewForm = frmOutOrder
                ' Worked example: "库存管理-调拨单" splits to {"库存管理", "调拨单"}. Index 1 selects this case,
                ' so A12_调拨单 is built once into frmTransferOrder and reused on later picks until
                ' that window is disposed.
                Case "调拨单"
                    Static frmTransferOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A12_调拨单)
                    If frmTransferOrder.IsDisposed Then frmTransferOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A12_调拨单)
                    NewForm = frmTransferOrder
                Case "盘点单"
                    Static frmCheckOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A13_盘点单)
                    If frmCheckOrder.IsDisposed Then frmCheckOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A13_盘点单)
                    NewForm = frmCheckOrder
                Case "组装单"
                    Static frmAssembleOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A14_组装单)
                    If frmAssembleOrder.IsDisposed Then frmAssembleOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A14_组装单)
                    NewForm = frmAssembleOrder
                Case "拆卸单"
                    Static frmDisassembleOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A15_拆卸单)
                    If frmDisassembleOrder.IsDisposed Then frmDisassembleOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A15_拆卸单)
                    NewForm = frmDisassembleOrder
                Case "形态转换单"
                    Static frmFormChangeOrder As Form = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A16_形态转换单)
                    If frmFormChangeOrder.IsDisposed Then frmFormChangeOrder = OrderView.Orders.Create().CreateOrderForm(Model.Constant.VouchType.A16_形态转换单)
                    NewForm = frmFormChangeOrder
                Case "整理现存量"
                    ' Like the options window, this one is created on every pick and shown modally
                    ' outside the tab handling.
                    Dim frm As View.OtherForm.frmResetStock = New View.OtherForm.frmResetStock
                    ' This frm is a different variable from the one under 选项, since a Dim inside a
                    ' Case block is scoped to that block only.
                    frm.ShowDialog()
                    ' Disposed as soon as ShowDialog returns, for the same reason as the options
                    ' dialog above.
                    frm.Dispose()
                ' Mend.Mend.a receives only the module constant. Nothing from MenuId beyond the
                ' matched 结帐 segment is passed on.
                Case "结帐"
                    ' Month-end closing runs straight away for the inventory module with no window
                    ' of its own here. NewForm stays Nothing, so the tab steps below are skipped.
                    Mend.Mend.a(Model.Constant.ModuleId.A03_库存管理)
                Case "采购入库单列表"
                    ' A list window is cached apart from the entry window of the same voucher
                    ' type. Closing one does not dispose or recreate the other.
                    Static frmPurchaseOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A06_采购入库单)
                    ' Only IsDisposed triggers a rebuild. A window that is merely minimized,
                    ' hidden or behind other tabs is handed back unchanged, still holding whatever
                    ' it was showing.
                    If frmPurchaseOrderList.IsDisposed Then frmPurchaseOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A06_采购入库单)
                    NewForm = frmPurchaseOrderList
                ' The list cases use CreateOrderListForm with VouchType A07 through A16 in the
                ' same order as the entry cases. Adding a voucher type therefore means adding a
                ' matching case to the entry, list and detail groups alike.
                Case "产成品入库单列表"
                    Static frmManufactureOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A07_产成品入库单)
                    If frmManufactureOrderList.IsDisposed Then frmManufactureOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A07_产成品入库单)
                    NewForm = frmManufactureOrderList
                Case "其它入库单列表"
                    Static frmInOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A08_其它入库单)
                    If frmInOrderList.IsDisposed Then frmInOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A08_其它入库单)
                    NewForm = frmInOrderList
                Case "销售出库单列表"
                    Static frmSaleOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A09_销售出库单)
                    If frmSaleOrderList.IsDisposed Then frmSaleOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A09_销售出库单)
                    NewForm = frmSaleOrderList
                Case "材料出库单列表"
                    Static frmMeterialOutOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A10_材料出库单)
                    If frmMeterialOutOrderList.IsDisposed Then frmMeterialOutOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A10_材料出库单)
                    NewForm = frmMeterialOutOrderList
                Case "其它出库单列表"
                    Static frmOutOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A11_其它出库单)
                    If frmOutOrderList.IsDisposed Then frmOutOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A11_其它出库单)
                    NewForm = frmOutOrderList
                Case "调拨单列表"
                    Static frmTransferOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A12_调拨单)
                    If frmTransferOrderList.IsDisposed Then frmTransferOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A12_调拨单)
                    NewForm = frmTransferOrderList
                Case "盘点单列表"
                    Static frmCheckOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A13_盘点单)
                    If frmCheckOrderList.IsDisposed Then frmCheckOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A13_盘点单)
                    NewForm = frmCheckOrderList
                Case "组装单列表"
                    Static frmAssembleOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A14_组装单)
                    If frmAssembleOrderList.IsDisposed Then frmAssembleOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A14_组装单)
                    NewForm = frmAssembleOrderList
                Case "拆卸单列表"
                    Static frmDisassembleOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A15_拆卸单)
                    If frmDisassembleOrderList.IsDisposed Then frmDisassembleOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A15_拆卸单)
                    NewForm = frmDisassembleOrderList
                Case "形态转换单列表"
                    Static frmFormChangeOrderList As Form = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A16_形态转换单)
                    If frmFormChangeOrderList.IsDisposed Then frmFormChangeOrderList = OrderView.Orders.Create().CreateOrderListForm(Model.Constant.VouchType.A16_形态转换单)
                    NewForm = frmFormChangeOrderList
                Case "采购入库单明细表"
                    ' Detail reports use CreateOrderDetailForm with the same VouchType values as
                    ' the entry and list cases, from A06 to A16.
                    Static frmPurchaseOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A06_采购入库单)
                    If frmPurchaseOrderDetail.IsDisposed Then frmPurchaseOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A06_采购入库单)
                    NewForm = frmPurchaseOrderDetail

                ' Each Case string is compared whole with the segment. A label with extra spaces
                ' matches nothing. A label without the 明细表 suffix lands on another case: "产成品入库单"
                ' opens the entry window, not this report.
                Case "产成品入库单明细表"
                    Static frmManufactureOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A07_产成品入库单)
                    If frmManufactureOrderDetail.IsDisposed Then frmManufactureOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A07_产成品入库单)
                    NewForm = frmManufactureOrderDetail
                Case "其它入库单明细表"
                    Static frmInOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A08_其它入库单)
                    If frmInOrderDetail.IsDisposed Then frmInOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A08_其它入库单)
                    NewForm = frmInOrderDetail

                Case "销售出库单明细表"
                    Static frmSaleOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A09_销售出库单)
                    If frmSaleOrderDetail.IsDisposed Then frmSaleOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A09_销售出库单)
                    NewForm = frmSaleOrderDetail
                Case "材料出库单明细表"
                    Static frmMeterialOutOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A10_材料出库单)
                    If frmMeterialOutOrderDetail.IsDisposed Then frmMeterialOutOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A10_材料出库单)
                    NewForm = frmMeterialOutOrderDetail
                Case "其它出库单明细表"
                    Static frmOutOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A11_其它出库单)
                    If frmOutOrderDetail.IsDisposed Then frmOutOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A11_其它出库单)
                    NewForm = frmOutOrderDetail

                Case "调拨单明细表"
                    Static frmTransferOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A12_调拨单)
                    If frmTransferOrderDetail.IsDisposed Then frmTransferOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A12_调拨单)
                    NewForm = frmTransferOrderDetail
                Case "盘点单明细表"
                    Static frmCheckOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A13_盘点单)
                    If frmCheckOrderDetail.IsDisposed Then frmCheckOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A13_盘点单)
                    NewForm = frmCheckOrderDetail
                Case "组装单明细表"
                    Static frmAssembleOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A14_组装单)
                    If frmAssembleOrderDetail.IsDisposed Then frmAssembleOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A14_组装单)
                    NewForm = frmAssembleOrderDetail
                Case "拆卸单明细表"
                    Static frmDisassembleOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A15_拆卸单)
                    If frmDisassembleOrderDetail.IsDisposed Then frmDisassembleOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A15_拆卸单)
                    NewForm = frmDisassembleOrderDetail
                Case "形态转换单明细表"
                    Static frmFormChangeOrderDetail As Form = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A16_形态转换单)
                    If frmFormChangeOrderDetail.IsDisposed Then frmFormChangeOrderDetail = OrderView.Orders.Create().CreateOrderDetailForm(Model.Constant.VouchType.A16_形态转换单)
                    NewForm = frmFormChangeOrderDetail
                Case "现存量"
                    ' Stock query windows come from the STReport factory rather than the order
                    ' factory. They are cached in the same create-once, recreate-if-disposed way.
                    Static frmStock As Form = STReport.Report.CreateForm(STReport.Forms.A01现存量)
                    If frmStock.IsDisposed Then frmStock = STReport.Report.CreateForm(STReport.Forms.A01现存量)
                    NewForm = frmStock
                ' Each STReport.Forms value from A01 to A04 has its own Static. So 现存量, 可用量, 库存台帐
                ' and 库存预警 each keep one cached window at a time, separate from one another.
                Case "可用量"
                    Static frmAvailable As Form = STReport.Report.CreateForm(STReport.Forms.A02可用量)
                    If frmAvailable.IsDisposed Then frmAvailable = STReport.Report.CreateForm(STReport.Forms.A02可用量)
                    NewForm = frmAvailable
                Case "库存台帐"
                    Static frmInvAccount As Form = STReport.Report.CreateForm(STReport.Forms.A03库存台帐)
                    If frmInvAccount.IsDisposed Then frmInvAccount = STReport.Report.CreateForm(STReport.Forms.A03库存台帐)
                    NewForm = frmInvAccount
                Case "库存预警"
                    Static frmStockWarning As Form = STReport.Report.CreateForm(STReport.Forms.A04库存预警)
                    If frmStockWarning.IsDisposed Then frmStockWarning = STReport.Report.CreateForm(STReport.Forms.A04库存预警)
                    NewForm = frmStockWarning
            End Select
            ' NewForm stays Nothing for the modal dialogs, the month-end closing and unmatched
            ' menu text. None of those get a tab.
            If NewForm IsNot Nothing Then
                ' Tag holds the full MenuId, not just the segment matched above.
                NewForm.Tag = MenuId
                ' A reused form goes through these steps again each time its menu entry is picked.
                ' The window is maximized every time it is shown, including when a cached window
                ' is shown again.
                NewForm.WindowState = FormWindowState.Maximized
                ' ChangeFormStyle, from the style part of this class, sets the form to Snow and
                ' walks every nested control. It gives ToolStrips and DataGridView headers
                ' LightSteelBlue. On a reused form it reassigns the same colours and also reaches
                ' controls added since the form was last shown.
                ChangeFormStyle(NewForm)
                ' This call comes last, so the form handed over already carries its MenuId Tag,
                ' its maximized state and its colours. What happens to a form that already has a
                ' tab is left to CreateTabForm, not decided here.
                CreateTabForm(NewForm, ParentForm)
            End If

        End Sub

    End Class

End Namespace
