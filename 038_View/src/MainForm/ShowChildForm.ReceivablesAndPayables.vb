' Routes receivables and payables menu selections to their windows. Each shared method reads the
' item name from the menu id and either runs a closing step or gets a form from the CusVenReport
' or OrderView factories. Those forms are cached in Static locals, so a menu item reuses one
' window until that window is disposed, and then a new one is built. Each resulting form is tagged
' with the menu id, maximized, restyled by ChangeFormStyle and passed to CreateTabForm with the
' parent form.
Imports Model.Constant
Namespace MainForm
    Partial Friend Class ShowChildForm

        ''' <summary>
        ''' MenuId must contain a hyphen, or indexing the Split result at 1 throws. For "M-收款单-X"
        ''' the split gives three parts and only "收款单" is matched, while the full id still goes into
        ''' Tag. An item with no matching Case leaves xform as Nothing, so nothing is shown.
        ''' </summary>
        Private Shared Sub Show应收管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim xform As Form = Nothing
            Select Case MenuId.Split("-")(1)
                Case "客户期初余额"
                    ' A Static local is initialized only the first time this line runs, and it
                    ' keeps its form across calls. If the user has since closed and disposed that
                    ' window, the IsDisposed check builds a replacement. Otherwise the open window
                    ' is reused, and no duplicate is created.
                    Static 客户期初余额Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A01客户期初余额)
                    If 客户期初余额Form.IsDisposed Then
                        客户期初余额Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A01客户期初余额)
                    End If

                    xform = 客户期初余额Form

                Case "其它应收单"
                    ' Each Case builds a new factory through Orders.Create() for every creation.
                    ' The factory is never kept, so the cache lives only in the Static form
                    ' variable.
                    Static 其它应收单Form As Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A17_其它应收单)
                    If 其它应收单Form.IsDisposed Then
                        其它应收单Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A17_其它应收单)
                    End If

                    xform = 其它应收单Form

                Case "收款单"
                    Static 收款单Form As Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A19_收款单)
                    If 收款单Form.IsDisposed Then
                        收款单Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A19_收款单)
                    End If

                    xform = 收款单Form

                Case "结帐"
                    ' This item produces no form, so the block after End Select skips it. Whatever
                    ' Mend.a does with the module id happens right here, with no tab opened.
                    Mend.Mend.a(ModuleId.A04_应收管理)

                Case "销售发票列表"
                    ' List, detail and entry forms for the same voucher type have separate Static
                    ' caches, so a voucher's list window and its entry window can be open side by
                    ' side.
                    Static 销售发票列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A05_销售发票)
                    If 销售发票列表Form.IsDisposed Then
                        销售发票列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A05_销售发票)
                    End If

                    xform = 销售发票列表Form

                Case "其它应收单列表"
                    Static 其它应收单列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A17_其它应收单)
                    If 其它应收单列表Form.IsDisposed Then
                        其它应收单列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A17_其它应收单)
                    End If

                    xform = 其它应收单列表Form

                Case "收款单列表"
                    Static 收款单列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A19_收款单)
                    If 收款单列表Form.IsDisposed Then
                        收款单列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A19_收款单)
                    End If

                    xform = 收款单列表Form

                Case "销售发票明细表"
                    ' The detail view uses CreateOrderDetailForm. Like the other Cases, it is
                    ' recreated only after disposal.
                    Static 销售发票明细表Form As Form = OrderView.Orders.Create().CreateOrderDetailForm(VouchType.A05_销售发票)
                    If 销售发票明细表Form.IsDisposed Then
                        销售发票明细表Form = OrderView.Orders.Create().CreateOrderDetailForm(VouchType.A05_销售发票)
                    End If
                    xform = 销售发票明细表Form
                Case "应收帐簿"
                    Static 应收帐簿Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A02应收帐簿)
                    If 应收帐簿Form.IsDisposed Then
                        应收帐簿Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A02应收帐簿)
                    End If

                    xform = 应收帐簿Form

                Case "客户往来明细帐"
                    Static 客户往来明细帐Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A03客户往来明细帐)
                    If 客户往来明细帐Form.IsDisposed Then
                        客户往来明细帐Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A03客户往来明细帐)
                    End If

                    xform = 客户往来明细帐Form

                Case "客户余额表"
                    Static 客户余额表Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A04客户余额)
                    If 客户余额表Form.IsDisposed Then
                        客户余额表Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A04客户余额)
                    End If

                    xform = 客户余额表Form


            End Select

            ' These steps also run when a cached form is reused, so its Tag always holds the
            ' latest menu id. Styling and maximizing come before CreateTabForm so the tab receives
            ' a form that is already prepared.
            If xform IsNot Nothing Then
                xform.Tag = MenuId
                xform.WindowState = FormWindowState.Maximized

                ChangeFormStyle(xform)
                CreateTabForm(xform, ParentForm)
            End If
        End Sub

        ''' <summary>
        ''' This method mirrors the receivables one, with supplier reports, payable voucher types
        ''' and the payables module id. Its Static locals belong to this method alone, so no cached
        ''' form is shared with the receivables side. The hyphen precondition and the no-match
        ''' behaviour are the same.
        ''' </summary>
        Private Shared Sub Show应付管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim xform As Form = Nothing
            Select Case MenuId.Split("-")(1)
                Case "供应商期初余额"
                    ' The first call builds the form; later calls return the same instance until
                    ' it is disposed.
                    Static 供应商期初余额Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A05供应商期初余额)
                    If 供应商期初余额Form.IsDisposed Then
                        供应商期初余额Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A05供应商期初余额)
                    End If

                    xform = 供应商期初余额Form

                Case "其它应付单"
                    Static 其它应付单Form As Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A18_其它应付单)
                    If 其它应付单Form.IsDisposed Then
                        其它应付单Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A18_其它应付单)
                    End If

                    xform = 其它应付单Form

                Case "付款单"
                    Static 付款单Form As Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A20_付款单)
                    If 付款单Form.IsDisposed Then
                        付款单Form = OrderView.Orders.Create().CreateOrderForm(VouchType.A20_付款单)
                    End If

                    xform = 付款单Form

                Case "结帐"
                    ' The closing step for payables passes ModuleId.A05_应付管理 and, like the
                    ' receivables case, opens no form.
                    Mend.Mend.a(ModuleId.A05_应付管理)

                Case "采购发票列表"
                    Static 采购发票列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A02_采购发票)
                    If 采购发票列表Form.IsDisposed Then
                        采购发票列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A02_采购发票)
                    End If

                    xform = 采购发票列表Form

                Case "其它应付单列表"
                    Static 其它应付单列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A18_其它应付单)
                    If 其它应付单列表Form.IsDisposed Then
                        其它应付单列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A18_其它应付单)
                    End If

                    xform = 其它应付单列表Form

                Case "付款单列表"
                    Static 付款单列表Form As Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A20_付款单)
                    If 付款单列表Form.IsDisposed Then
                        付款单列表Form = OrderView.Orders.Create().CreateOrderListForm(VouchType.A20_付款单)
                    End If

                    xform = 付款单列表Form

                Case "采购发票明细表"
                    ' Payables detail view, cached and rebuilt after disposal in the same way as
                    ' the list and entry forms.
                    Static 采购发票明细表Form As Form = OrderView.Orders.Create().CreateOrderDetailForm(VouchType.A02_采购发票)
                    If 采购发票明细表Form.IsDisposed Then
                        采购发票明细表Form = OrderView.Orders.Create().CreateOrderDetailForm(VouchType.A02_采购发票)
                    End If

                    xform = 采购发票明细表Form

                Case "应付帐簿"
                    Static 应付帐簿Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A06应付帐簿)
                    If 应付帐簿Form.IsDisposed Then
                        应付帐簿Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A06应付帐簿)
                    End If

                    xform = 应付帐簿Form

                Case "供应商往来明细帐"
                    Static 供应商往来明细帐Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A07供应商往来明细帐)
                    If 供应商往来明细帐Form.IsDisposed Then
                        供应商往来明细帐Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A07供应商往来明细帐)
                    End If

                    xform = 供应商往来明细帐Form

                Case "供应商余额表"
                    Static 供应商余额表Form As Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A08供应商余额)
                    If 供应商余额表Form.IsDisposed Then
                        供应商余额表Form = CusVenReport.Report.CreateForm(CusVenReport.Forms.A08供应商余额)
                    End If

                    xform = 供应商余额表Form


            End Select

            ' This is the same final step as in the receivables method: tag, maximize, restyle,
            ' then open as a tab under ParentForm.
            If xform IsNot Nothing Then
                xform.Tag = MenuId
                xform.WindowState = FormWindowState.Maximized

                ChangeFormStyle(xform)
                CreateTabForm(xform, ParentForm)
            End If
        End Sub

    End Class
End Namespace
