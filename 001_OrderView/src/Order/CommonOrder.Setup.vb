' Shows one voucher of the type given to the constructor at a time, with the list of vouchers held
' by a ListNavigator whose current item decides what is displayed. On load the form wires its
' event handlers, stops early for stock voucher types when the stock opening balance has not been
' checked, disables buttons that do not apply to the type, loads templates and then fetches the
' voucher list. ShowData takes the navigator's current entry, fetches the full voucher through bll
' and passes it to the helper to display. Closing is refused while the toolbar is not in browse
' state.
Imports ListNavigator

Namespace Order
Partial Friend Class CommonOrder
    Inherits System.Windows.Forms.Form

#Region "属性字段"

    ''' <summary>
    ''' 发票代码
    ''' </summary>
    Public Property cOrderCode() As String
        Get
            Return _cOrderCode
        End Get
        Set(ByVal value As String)
            _cOrderCode = value

            ' Before RefreshData has run, the navigator has no data source, so the code is only
            ' stored here and RefreshData uses it later to choose the starting voucher.
            If Nav.DataSource IsNot Nothing Then
                Dim T_OrderList As Model.Order.OrderListCollection = Nav.DataSource
                Nav.CurrentItem = T_OrderList.byCode(cOrderCode)
                ShowData()
            End If
        End Set
    End Property
#End Region

    Private Helper As New CommonOrderHelper(Me)

#Region "业务"
    Private bll As New BLL.Order.CommonOrder
    Private Nav As New ListNavigator.ListNavigator

#End Region

    Public Property VouchType() As String
        Get
            Return _VouchType
        End Get
        Set(ByVal value As String)
            _VouchType = value
        End Set
    End Property

    Public Sub New(ByVal VouchType As String)
        InitializeComponent()
        Me.VouchType = VouchType
        Helper.IniControl()
    End Sub

    Private Sub AddHandlers()
        Helper.AddHandlers()

        AddHandler txtCusName.EndEdit, AddressOf txtCusName_EndEdit
        ' The zoom button runs the same handler as finishing an edit, so both paths share one
        ' lookup.
        AddHandler txtCusName.ZoomClick, AddressOf txtCusName_EndEdit
        AddHandler txtVenName.EndEdit, AddressOf txtVenName_EndEdit
        AddHandler txtVenName.ZoomClick, AddressOf txtVenName_EndEdit
        AddHandler colWhName.EndEdit, AddressOf colWhName_EndEdit
        AddHandler txtRed.EndEdit, AddressOf txtRed_EndEdit
        AddHandler txtPsnName.EndEdit, AddressOf txtPsnName_EndEdit
        AddHandler txtPsnName.ZoomClick, AddressOf txtPsnName_EndEdit
        AddHandler colInvCode.EndEdit, AddressOf colInvCode_EndEdit

        AddHandler dg1.CellBeginEdit, AddressOf dg1_CellBeginEdit
        AddHandler dg1.CellEndEdit, AddressOf dg1_CellEndEdit
        AddHandler dg1.CellEnter, AddressOf dg1_CellEnter

    End Sub

    ''' <summary>
    ''' Returns False only for the stock voucher types A04 and A06 to A16 when the stock opening
    ''' balance has not been checked; it then clears the form with that message. Every other type
    ''' passes.
    ''' </summary>
    Private Function EnterCheck_byStockBalance() As Boolean
        Dim T_ExecResult As Boolean = True

        If VouchType = Model.Constant.VouchType.A04_发货单 Or _
           VouchType = Model.Constant.VouchType.A06_采购入库单 Or _
           VouchType = Model.Constant.VouchType.A07_产成品入库单 Or _
           VouchType = Model.Constant.VouchType.A08_其它入库单 Or _
           VouchType = Model.Constant.VouchType.A09_销售出库单 Or _
           VouchType = Model.Constant.VouchType.A10_材料出库单 Or _
           VouchType = Model.Constant.VouchType.A11_其它出库单 Or _
           VouchType = Model.Constant.VouchType.A12_调拨单 Or _
           VouchType = Model.Constant.VouchType.A13_盘点单 Or _
           VouchType = Model.Constant.VouchType.A14_组装单 Or _
           VouchType = Model.Constant.VouchType.A15_拆卸单 Or _
           VouchType = Model.Constant.VouchType.A16_形态转换单 Then
            If Not Variable.InventoryBalance.HasCheck_STBalance Then
                Functions.ClearControl(Me, "库存期初未审核")
                T_ExecResult = False
            End If

        End If

        Return T_ExecResult

    End Function

#Region "单据界面的显示设置"

    Private Sub ShowCrossButton()
        ' Types A13 to A16 and A27 lose the cross button, and nothing in this class enables it
        ' again.
        If VouchType = Model.Constant.VouchType.A13_盘点单 Or _
           VouchType = Model.Constant.VouchType.A14_组装单 Or _
           VouchType = Model.Constant.VouchType.A15_拆卸单 Or _
           VouchType = Model.Constant.VouchType.A16_形态转换单 Or _
           VouchType = Model.Constant.VouchType.A27_物料清单 Then

            btnCross.Enabled = False

        End If
    End Sub

    Private Sub ShowInsertInvs()
        If VouchType = Model.Constant.VouchType.A16_形态转换单 Then
            btnInsertInvs.Enabled = False
        End If
    End Sub

    Private Sub ShowDefaultWH()
        ' Only type A04 keeps the default warehouse button enabled.
        If VouchType <> Model.Constant.VouchType.A04_发货单 Then
            btnDefaultWH.Enabled = False
        End If
    End Sub

#End Region

    Private Sub RefreshData()

        ' The form is cleared and disabled before the list is fetched again, so data from an
        ' earlier voucher is not left on screen.
        Helper.ClearData()
        Helper.eblFalse()

        Dim T_OrderList As Model.Order.OrderListCollection = bll.getOrderList(VouchType)

        Nav.DataSource = T_OrderList

        If cOrderCode <> "" Then
            Nav.CurrentItem = T_OrderList.byCode(cOrderCode)
            ShowData()
        Else
            ' With no preset code, a click on the toolbar's last item is raised, so the form opens
            ' on the last voucher.
            TS_ItemClicked(TS, New System.Windows.Forms.ToolStripItemClickedEventArgs(TS.T11_Last))
        End If

    End Sub

    Private Sub ShowData()
        Dim T_OrderList As Model.Order.OrderList = Nav.CurrentItem

        ' Nothing here covers an empty list or a code that byCode did not match; the form is then
        ' left cleared and disabled.
        If T_OrderList Is Nothing Then
            Helper.ClearData()
            Helper.eblFalse()
            Return
        End If

        Dim T_AnOrderInfo As Model.Order.CommonOrder.AnOrderInfo = bll.getAnOrderInfo(VouchType, T_OrderList.cCode)

        ' A voucher that no longer exists is dropped from the list, and ShowData calls itself
        ' again for whatever the navigator now holds as current, once for each dropped entry.
        If T_AnOrderInfo.OrderInfo Is Nothing Then
            Nav.DataSource.Remove(T_OrderList)
            ShowData()
            Return
        Else
            Helper.ClearData()
            Helper.eblFalse()
            Helper.ShowData(T_AnOrderInfo)
        End If


    End Sub

    Private Sub CommonOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandlers()
        ' Handlers are wired first; a failed balance check or template load stops Load before any
        ' voucher list is fetched.
        If Not EnterCheck_byStockBalance() Then Exit Sub
        ShowCrossButton()
        ShowInsertInvs()
        ShowDefaultWH()
        If Functions.ShowTemplates(VouchType, Me, cboTemplate) = Common.ExecResult.Failure Then Exit Sub
        RefreshData()
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)

        ' Tag holds the key passed to close the tab that hosts this form.
        Variable.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub

    ''' <summary>
    ''' 阻止用户关闭
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

        ' Any state other than Browse, such as editing, cancels the close and shows a notice.
        If TS.State <> Control.MyToolStrip.ToolStripState.Browse Then
            e.Cancel = True
            Common.Debug.myMsg("[" & Me.Text & "]处于编辑状态", "提示")
        End If

    End Sub


End Class
End Namespace
