' Opens the screen chosen by a basic-records menu command, in one of three ways chosen by the
' second dash-separated part of the menu id. A few entries run modal dialogs or settings routines
' and return at once. Record-maintenance entries reuse one form per entry, kept in a static local
' for the life of the process. Voucher entries open a designer for a voucher type. Only the
' record-maintenance path sets a form that is then tagged, maximized and passed to CreateTabForm
' inside ParentForm.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports BaseView
Imports OrderView
Imports Model.Constant

Namespace MainForm
    Partial Class ShowChildForm


        ''' <summary>
        ''' MenuId must contain at least one "-", or indexing the split result throws
        ''' IndexOutOfRangeException. A value that matches no case does nothing, since child stays
        ''' Nothing. ParentForm is used only when a record-maintenance form is produced.
        ''' </summary>
        Private Shared Sub Show基础档案(ByVal MenuId As String, ByVal ParentForm As Form)
            ' Starts as Nothing on every call. Only the record-maintenance cases assign it, which
            ' is how the final If tells those cases apart from the dialog, settings and designer
            ' cases.
            Dim child As Form
            ' Only the segment at index 1 is matched. For "X-部门档案-Y" the case is "部门档案", and any
            ' later segments are ignored here.
            Select Case MenuId.Split("-")(1)
                Case "编码方案"
                    ' A fresh instance on every call, unlike the cached forms below. It is shown
                    ' modally and disposed once ShowDialog returns, so no reference outlives this
                    ' call.
                    Dim form As New View.OtherForm.frmGradeBaseCodeRule

                    form.ShowDialog()
                    form.Dispose()
                Case "单据号设置"
                    ' Runs to completion inside this case and hands back no form, so nothing is
                    ' hosted in a tab afterward.
                    NewOrderCode.NewOrderCode.Setting()
                Case "自定义项"
                    ' Like the numbering setting above, it produces no child form.
                    Define.Define.SettingDefine()

                Case "部门档案"
                    ' A Static local in a Shared method keeps one value for the whole process. The
                    ' initializer runs once, the first time this case is reached, so later
                    ' selections of the same entry get back the same form instead of creating
                    ' another.
                    Static frmBaseInfo As Form = BaseView.BaseView.CreateForm(BaseId.A01部门档案)
                    ' A closed form is disposed but still referenced by the static variable. This
                    ' check replaces it with a new instance so a closed screen can be reopened.
                    ' Each record case below repeats this create-once, recreate-if-disposed
                    ' pattern with its own variable and BaseId.
                    If frmBaseInfo.IsDisposed Then frmBaseInfo = BaseView.BaseView.CreateForm(BaseId.A01部门档案)
                    ' If the cached form is still open, the same instance reaches CreateTabForm
                    ' again.
                    child = frmBaseInfo
                Case "职员档案"
                    Static frmPerson As Form = BaseView.BaseView.CreateForm(BaseId.A02职员档案)
                    If frmPerson.IsDisposed Then frmPerson = BaseView.BaseView.CreateForm(BaseId.A02职员档案)
                    child = frmPerson

                Case "客户分类"
                    Static frmCusInfo As Form = BaseView.BaseView.CreateForm(BaseId.A03客户分类)
                    If frmCusInfo.IsDisposed Then frmCusInfo = BaseView.BaseView.CreateForm(BaseId.A03客户分类)
                    child = frmCusInfo

                Case "客户档案"
                    Static frmCustomer As Form = BaseView.BaseView.CreateForm(BaseId.A04客户档案)
                    If frmCustomer.IsDisposed Then frmCustomer = BaseView.BaseView.CreateForm(BaseId.A04客户档案)
                    child = frmCustomer

                Case "供应商分类"
                    Static frmVenInfo As Form = BaseView.BaseView.CreateForm(BaseId.A05供应商分类)
                    If frmVenInfo.IsDisposed Then frmVenInfo = BaseView.BaseView.CreateForm(BaseId.A05供应商分类)
                    child = frmVenInfo
                Case "供应商档案"
                    Static frmVender As Form = BaseView.BaseView.CreateForm(BaseId.A06供应商档案)
                    If frmVender.IsDisposed Then frmVender = BaseView.BaseView.CreateForm(BaseId.A06供应商档案)
                    child = frmVender
                Case "地区分类"
                    Static frmArea As Form = BaseView.BaseView.CreateForm(BaseId.A07地区分类)
                    If frmArea.IsDisposed Then frmArea = BaseView.BaseView.CreateForm(BaseId.A07地区分类)
                    child = frmArea

                Case "存货分类"
                    Static frmIvtInfo As Form = BaseView.BaseView.CreateForm(BaseId.A08存货分类)
                    If frmIvtInfo.IsDisposed Then frmIvtInfo = BaseView.BaseView.CreateForm(BaseId.A08存货分类)
                    child = frmIvtInfo

                Case "计量单位"
                    Static frmMeasureUnit As Form = BaseView.BaseView.CreateForm(BaseId.A09计量单位)
                    If frmMeasureUnit.IsDisposed Then frmMeasureUnit = BaseView.BaseView.CreateForm(BaseId.A09计量单位)
                    child = frmMeasureUnit

                Case "存货档案"
                    Static frmInventory As Form = BaseView.BaseView.CreateForm(BaseId.A10存货档案)
                    If frmInventory.IsDisposed Then frmInventory = BaseView.BaseView.CreateForm(BaseId.A10存货档案)
                    child = frmInventory

                Case "存货自由项组"
                    Static frmFreeGroup As Form = BaseView.BaseView.CreateForm(BaseId.A11存货自由项组)
                    If frmFreeGroup.IsDisposed Then frmFreeGroup = BaseView.BaseView.CreateForm(BaseId.A11存货自由项组)
                    child = frmFreeGroup

                Case "工序档案"
                    Static frmProcess As Form = BaseView.BaseView.CreateForm(BaseId.A12工序档案)
                    If frmProcess.IsDisposed Then frmProcess = BaseView.BaseView.CreateForm(BaseId.A12工序档案)
                    child = frmProcess

                Case "产品结构"
                    Static frmPart As Form = BaseView.BaseView.CreateForm(BaseId.A13产品结构)
                    If frmPart.IsDisposed Then frmPart = BaseView.BaseView.CreateForm(BaseId.A13产品结构)
                    child = frmPart

                Case "科目档案"
                    Static frmItem As Form = BaseView.BaseView.CreateForm(BaseId.A14科目档案)
                    If frmItem.IsDisposed Then frmItem = BaseView.BaseView.CreateForm(BaseId.A14科目档案)
                    child = frmItem
                Case "科目设置"
                    Static frmItemSetting As Form = BaseView.BaseView.CreateForm(BaseId.A15科目设置)
                    If frmItemSetting.IsDisposed Then frmItemSetting = BaseView.BaseView.CreateForm(BaseId.A15科目设置)
                    child = frmItemSetting

                Case "结算方式"
                    Static frmSettlement As Form = BaseView.BaseView.CreateForm(BaseId.A16结算方式)
                    If frmSettlement.IsDisposed Then frmSettlement = BaseView.BaseView.CreateForm(BaseId.A16结算方式)
                    child = frmSettlement

                Case "凭证类别"
                    Static frmCredenceClass As Form = BaseView.BaseView.CreateForm(BaseId.A17凭证类别)
                    If frmCredenceClass.IsDisposed Then frmCredenceClass = BaseView.BaseView.CreateForm(BaseId.A17凭证类别)
                    child = frmCredenceClass

                Case "仓库档案"
                    Static frmDepot As Form = BaseView.BaseView.CreateForm(BaseId.A18仓库档案)
                    If frmDepot.IsDisposed Then frmDepot = BaseView.BaseView.CreateForm(BaseId.A18仓库档案)
                    child = frmDepot

                Case "入库类别"
                    Static frmVouchersClass As Form = BaseView.BaseView.CreateForm(BaseId.A19入库类别)
                    If frmVouchersClass.IsDisposed Then frmVouchersClass = BaseView.BaseView.CreateForm(BaseId.A19入库类别)
                    child = frmVouchersClass
                Case "出库类别"
                    Static frmOutVourchersClass As Form = BaseView.BaseView.CreateForm(BaseId.A20出库类别)
                    If frmOutVourchersClass.IsDisposed Then frmOutVourchersClass = BaseView.BaseView.CreateForm(BaseId.A20出库类别)
                    child = frmOutVourchersClass

                Case "采购类型"
                    Static frmOrderClass As Form = BaseView.BaseView.CreateForm(BaseId.A21采购类型)
                    If frmOrderClass.IsDisposed Then frmOrderClass = BaseView.BaseView.CreateForm(BaseId.A21采购类型)
                    child = frmOrderClass
                Case "销售类型"
                    Static frmOrderOutClass As Form = BaseView.BaseView.CreateForm(BaseId.A22销售类型)
                    If frmOrderOutClass.IsDisposed Then frmOrderOutClass = BaseView.BaseView.CreateForm(BaseId.A22销售类型)
                    child = frmOrderOutClass

                Case "工资类别"
                    Static frmWageClass As Form = BaseView.BaseView.CreateForm(BaseId.A23工资类别)
                    If frmWageClass.IsDisposed Then frmWageClass = BaseView.BaseView.CreateForm(BaseId.A23工资类别)
                    child = frmWageClass

                Case "常用摘要"
                    Static frmAbstract As Form = BaseView.BaseView.CreateForm(BaseId.A24常用摘要)
                    If frmAbstract.IsDisposed Then frmAbstract = BaseView.BaseView.CreateForm(BaseId.A24常用摘要)
                    child = frmAbstract
                ' From here on, each entry passes a VouchType constant to Orders.Create.Design and
                ' leaves child as Nothing, so the designer is never placed in a tab by this
                ' method.
                Case "采购订单"
                    Orders.Create.Design(VouchType.A01_采购订单)
                Case "采购发票"
                    Orders.Create.Design(VouchType.A02_采购发票)
                Case "销售订单"
                    Orders.Create.Design(VouchType.A03_销售订单)
                Case "发货单"
                    Orders.Create.Design(VouchType.A04_发货单)
                Case "销售发票"
                    Orders.Create.Design(VouchType.A05_销售发票)
                Case "采购入库单"
                    Orders.Create.Design(VouchType.A06_采购入库单)
                Case "产成品入库单"
                    Orders.Create.Design(VouchType.A07_产成品入库单)
                Case "其它入库单"
                    Orders.Create.Design(VouchType.A08_其它入库单)
                Case "销售出库单"
                    Orders.Create.Design(VouchType.A09_销售出库单)
                Case "材料出库单"
                    Orders.Create.Design(VouchType.A10_材料出库单)
                Case "其它出库单"
                    Orders.Create.Design(VouchType.A11_其它出库单)
                Case "调拨单"
                    Orders.Create.Design(VouchType.A12_调拨单)
                Case "盘点单"
                    Orders.Create.Design(VouchType.A13_盘点单)
                Case "组装单"
                    Orders.Create.Design(VouchType.A14_组装单)
                Case "拆卸单"
                    Orders.Create.Design(VouchType.A15_拆卸单)
                Case "形态转换单"
                    Orders.Create.Design(VouchType.A16_形态转换单)

                Case "其它应收单"
                    Orders.Create.Design(VouchType.A17_其它应收单)
                Case "其它应付单"
                    Orders.Create.Design(VouchType.A18_其它应付单)
                Case "收款单"
                    Orders.Create.Design(VouchType.A19_收款单)
                Case "付款单"
                    Orders.Create.Design(VouchType.A20_付款单)
                Case "其它收款单"
                    Orders.Create.Design(VouchType.A21_其它收款单)
                Case "其它付款单"
                    Orders.Create.Design(VouchType.A22_其它付款单)
                Case "现金银行转帐单"
                    Orders.Create.Design(VouchType.A23_现金银行转帐单)

                Case "生产订单"
                    Orders.Create.Design(VouchType.A24_生产订单)
                Case "物料清单"
                    ' The cases are matched by text, not by the order of the constants, so "物料清单"
                    ' maps to A27 and "存货调整单" maps to A25 exactly as written.
                    Orders.Create.Design(VouchType.A27_物料清单)
                Case "存货调整单"
                    Orders.Create.Design(VouchType.A25_存货调整单)

            End Select

            ' Reached only by the record-maintenance cases, whose cached form is now live.
            If Not child Is Nothing Then
                ' Stores the full MenuId, including every segment, not only the part that chose
                ' the case.
                child.Tag = MenuId
                ' Set on each call, including when a cached form is reused, so a reopened screen
                ' comes back maximized.
                child.WindowState = FormWindowState.Maximized
                ' Called after Tag and WindowState are set and before the form goes to
                ' CreateTabForm.
                ChangeFormStyle(child)

                ' Hands the form and ParentForm to CreateTabForm as the last step. A reused form
                ' passes through here again each time its menu entry is chosen.
                CreateTabForm(child, ParentForm)
            End If

        End Sub



    End Class
End Namespace
