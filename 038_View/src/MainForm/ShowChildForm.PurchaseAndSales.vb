' Opens purchasing and sales screens inside tabs of the main window, choosing each screen from a
' menu id. Each of the two Show procedures reads the second "-"-separated part of the id, reuses
' or builds a cached form for it, and stamps the full id into the form's Tag. It then maximizes
' and restyles the form and passes it to CreateTabForm. CreateTabForm uses that Tag as the key
' that matches a form to a tab page, so an id opened twice lands in the same tab. Each form lives
' in its own Static local and is rebuilt only after it has been disposed.
Imports Model
Imports Model.Constant
Imports View.MainForm
Imports OperateRecord
Namespace MainForm
Partial Class ShowChildForm
    ''' <summary>
    ''' Maps a purchasing menu id to the form it should show, then hosts that form in a tab of
    ''' ParentForm; entries that open no form stop before any tab work.
    ''' </summary>
    Private Shared Sub Show采购管理(ByVal MenuId As String, ByVal ParentForm As Form)
        Dim newForm As Form = Nothing
        ' For an id such as "采购管理-采购订单", Split gives {"采购管理", "采购订单"} and index 1 selects the
        ' case. Extra segments are ignored, and an id with no "-" makes index 1 throw
        ' IndexOutOfRangeException.
        Select Case MenuId.Split("-"c)(1)
            Case "供应商价格表"
                ' A Static local keeps its value across calls, and its initializer runs only on
                ' the first pass through this case. Later clicks therefore get the same form
                ' instance back, with whatever state it holds.
                Static VendorPriceForm As Form = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A01供应商价格表)
                ' Closing a form that was shown modelessly disposes it, and a disposed form cannot
                ' be shown again, so a fresh one replaces the cached reference.
                If VendorPriceForm.IsDisposed Then
                    VendorPriceForm = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A01供应商价格表)
                End If
                newForm = VendorPriceForm
            Case "采购订单"
                Static PurchaseOrderForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A01_采购订单)
                If PurchaseOrderForm.IsDisposed Then
                    PurchaseOrderForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A01_采购订单)
                End If
                newForm = PurchaseOrderForm
            Case "采购入库单"
                Static PurchaseStorageForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A06_采购入库单)
                If PurchaseStorageForm.IsDisposed Then
                    PurchaseStorageForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A06_采购入库单)
                End If
                newForm = PurchaseStorageForm
            Case "采购发票"
                Static PurchaseInvoiceForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A02_采购发票)
                If PurchaseInvoiceForm.IsDisposed Then
                    PurchaseInvoiceForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A02_采购发票)
                End If
                newForm = PurchaseInvoiceForm
            ' This case only makes the call and leaves newForm as Nothing, so no tab is created or
            ' selected for it.
            Case "结帐"
                Mend.Mend.a(ModuleId.A01_采购管理)
            Case "采购订单列表"
                Static PurchaseOrderListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A01_采购订单)
                If PurchaseOrderListForm.IsDisposed Then
                    PurchaseOrderListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A01_采购订单)
                End If
                newForm = PurchaseOrderListForm
            Case "采购入库单列表"
                Static PurchaseStorageListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A06_采购入库单)
                If PurchaseStorageListForm.IsDisposed Then
                    PurchaseStorageListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A06_采购入库单)
                End If
                newForm = PurchaseStorageListForm
            Case "采购发票列表"
                Static PurchaseInvoiceListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A02_采购发票)
                If PurchaseInvoiceListForm.IsDisposed Then
                    PurchaseInvoiceListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A02_采购发票)
                End If
                newForm = PurchaseInvoiceListForm
            Case "采购订单明细表"
                Static PurchaseOrderDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A01_采购订单)
                If PurchaseOrderDetailForm.IsDisposed Then
                    PurchaseOrderDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A01_采购订单)
                End If
                newForm = PurchaseOrderDetailForm
            Case "采购入库单明细表"
                Static PurchaseStorageDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A06_采购入库单)
                If PurchaseStorageDetailForm.IsDisposed Then
                    PurchaseStorageDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A06_采购入库单)
                End If
                newForm = PurchaseStorageDetailForm
            Case "采购发票明细表"
                Static PurchaseInvoiceDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A02_采购发票)
                If PurchaseInvoiceDetailForm.IsDisposed Then
                    PurchaseInvoiceDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A02_采购发票)
                End If
                newForm = PurchaseInvoiceDetailForm
            ' Unmatched entries also leave newForm as Nothing, so an unknown menu id is silently
            ' ignored.
            Case Else

        End Select
        If newForm IsNot Nothing Then
            ' The Tag must be set before CreateTabForm runs, because that method compares it with
            ' each tab page's Tag to decide between reuse and a new page.
            newForm.Tag = MenuId
            newForm.WindowState = FormWindowState.Maximized
            Call ChangeFormStyle(newForm)
            Call CreateTabForm(newForm, ParentForm)
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as Show采购管理 for the sales menu, with its own separate set of Static
    ''' cached forms. The same menu text here and there maps to different forms, for example the
    ''' "结帐" entries.
    ''' </summary>
    Private Shared Sub Show销售管理(ByVal MenuId As String, ByVal ParentForm As Form)
        Dim newForm As Form = Nothing
        ' The same "-" split applies, so an id without a second segment throws here too.
        Select Case MenuId.Split("-"c)(1)
            Case "客户价格表"
                Static CustomerPriceForm As Form = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A02客户价格表)
                If CustomerPriceForm.IsDisposed Then
                    CustomerPriceForm = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A02客户价格表)
                End If
                newForm = CustomerPriceForm
            Case "客户分类价格表"
                Static CustomerTypePriceForm As Form = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A03客户分类价格表)
                If CustomerTypePriceForm.IsDisposed Then
                    CustomerTypePriceForm = CusVenPrice.Price.CreatePriceForm(CusVenPrice.Forms.A03客户分类价格表)
                End If
                newForm = CustomerTypePriceForm
            Case "销售订单"
                Static SaleOrderForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A03_销售订单)
                If SaleOrderForm.IsDisposed Then
                    SaleOrderForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A03_销售订单)
                End If
                newForm = SaleOrderForm
            Case "发货单"
                Static SaleIssueForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A04_发货单)
                If SaleIssueForm.IsDisposed Then
                    SaleIssueForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A04_发货单)
                End If
                newForm = SaleIssueForm
            Case "销售发票"
                Static SaleInvoiceForm As Form = OrderView.Orders.Create.CreateOrderForm(VouchType.A05_销售发票)
                If SaleInvoiceForm.IsDisposed Then
                    SaleInvoiceForm = OrderView.Orders.Create.CreateOrderForm(VouchType.A05_销售发票)
                End If
                newForm = SaleInvoiceForm
            ' As in purchasing, this passes only the sales module id and opens no tab.
            Case "结帐"
                Mend.Mend.a(ModuleId.A02_销售管理)
            Case "销售订单列表"
                Static SaleOrderListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A03_销售订单)
                If SaleOrderListForm.IsDisposed Then
                    SaleOrderListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A03_销售订单)
                End If
                newForm = SaleOrderListForm
            Case "发货单列表"
                Static SaleIssueListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A04_发货单)
                If SaleIssueListForm.IsDisposed Then
                    SaleIssueListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A04_发货单)
                End If
                newForm = SaleIssueListForm
            Case "销售发票列表"
                Static SaleInvoiceListForm As Form = OrderView.Orders.Create.CreateOrderListForm(VouchType.A05_销售发票)
                If SaleInvoiceListForm.IsDisposed Then
                    SaleInvoiceListForm = OrderView.Orders.Create.CreateOrderListForm(VouchType.A05_销售发票)
                End If
                newForm = SaleInvoiceListForm
            Case "销售订单明细表"
                Static SaleOrderDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A03_销售订单)
                If SaleOrderDetailForm.IsDisposed Then
                    SaleOrderDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A03_销售订单)
                End If
                newForm = SaleOrderDetailForm
            Case "发货单明细表"
                Static SaleIssueDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A04_发货单)
                If SaleIssueDetailForm.IsDisposed Then
                    SaleIssueDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A04_发货单)
                End If
                newForm = SaleIssueDetailForm
            Case "销售发票明细表"
                Static SaleInvoiceDetailForm As Form = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A05_销售发票)
                If SaleInvoiceDetailForm.IsDisposed Then
                    SaleInvoiceDetailForm = OrderView.Orders.Create.CreateOrderDetailForm(VouchType.A05_销售发票)
                End If
                newForm = SaleInvoiceDetailForm
            Case Else

        End Select
        If newForm IsNot Nothing Then
            newForm.Tag = MenuId
            newForm.WindowState = FormWindowState.Maximized
            Call ChangeFormStyle(newForm)
            Call CreateTabForm(newForm, ParentForm)
        End If
    End Sub
    
    ''' <summary>
    ''' Hosts fm inside a tab of the main window. If a tab already has the same Tag, that tab is
    ''' reused; otherwise a new one is added. ParentForm must be a frmMain, or DirectCast throws
    ''' InvalidCastException. fm is no MDI child of the main window: Mono does not let a form with
    ''' an MDI parent into a tab page.
    ''' </summary>
    Private Shared Sub CreateTabForm(ByVal fm As Form, ByVal ParentForm As Form)
        ' The frmMain cast gives access to TabControl1, which every later step in this method
        ' uses.
        Dim frm As frmMain = DirectCast(ParentForm, frmMain)
        '如果要打开子窗体已经打开,那么不进行重复打开
        Dim i As TabPage
        For Each i In frm.TabControl1.TabPages
            ' Tags hold the menu id strings set by the Show procedures, so this compares the two
            ' ids by value.
            If i.Tag = fm.Tag Then
                ' A Form can only be added to another control's Controls collection once TopLevel
                ' is False; otherwise WinForms throws ArgumentException. The border is removed and
                ' Dock set to Fill so the form fills the tab like an ordinary panel.
                fm.TopLevel = False
                fm.Dock = DockStyle.Fill
                fm.FormBorderStyle = FormBorderStyle.None
                fm.Activate()
                i.Tag = fm.Tag
                ' Because the Static cache hands back the same instance, fm may already be a child
                ' of this page; adding it again keeps it on the page that is about to be selected.
                i.Controls.Add(fm)
                i.Text = fm.Text
                ' Selecting the page brings the reused tab to the front, and Exit Sub then skips
                ' the new-page path below.
                frm.TabControl1.SelectedTab = i
                frm.TabControl1.Focus()
                fm.Show()
                Exit Sub
            End If
        Next

        '否则按照正常的流程新建一个
        Dim p As New TabPage
        ' These steps repeat the reuse branch so a new page hosts the form in the same borderless,
        ' docked way.
        fm.TopLevel = False
        fm.Dock = DockStyle.Fill
        fm.FormBorderStyle = FormBorderStyle.None
        fm.Activate()
        ' Copying the form's Tag onto the page lets the next call with the same menu id find and
        ' reuse this page.
        p.Tag = fm.Tag
        p.Controls.Add(fm)
        p.Text = fm.Text
        ' The page is added before it is selected, since SelectedTab can only switch to a page
        ' already in TabPages.
        frm.TabControl1.TabPages.Add(p)
        frm.TabControl1.SelectedTab = p
        frm.TabControl1.Focus()
        fm.Show()
    End Sub
End Class
End Namespace
