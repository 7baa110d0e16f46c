' Drives the line grid of the order form and the toolbar buttons that fill it. Entering a cell
' looks up that line's inventory record to show stock figures and decide which columns may be
' edited. The buttons add lines by cross input or by choosing several inventories, or set one
' warehouse on every line. Each of these first requires the add or edit state, changes the
' OrdersInfoCollection bound to dg1, then recomputes the total row and rebinds so the grid shows
' the result.
Imports Common.Sys
Imports Model.Base.BaseRecord
Imports Model.Base.Inventory
Imports Model.Order.CommonOrder
Imports Model.Constant.VouchType
Imports BLL.Base
Imports BLL.ST
Imports BLL
Imports Common
Imports Control
Namespace Order
Partial Class CommonOrder
    Inherits System.Windows.Forms.Form

#Region "商品分录"
    ''' <summary>
    ''' Column read-only flags are shared by every row, so they are worked out again from the
    ''' current row's inventory each time a cell is entered.
    ''' </summary>
    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        Dim column As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim thisCell As DataGridViewCell = dg1(e.ColumnIndex, e.RowIndex)
        Dim order As OrdersInfo = dg1.Rows(e.RowIndex).DataBoundItem
        ' Mono enters the first cell while it binds, before the row holds its line.
        If order Is Nothing Then Exit Sub

        Dim invBLL As New Inventory
        Dim inv As InventoryInfo
        ' With an empty inventory code inv stays Nothing, and the inventory-dependent branches
        ' below then lock their column, except the unit column, whose flag is left as it was.
        If order.B05_cInvCode <> "" Then
            inv = invBLL.getInventoryInfo(order.B05_cInvCode)
            ShowStockInfo(order, inv)
        Else
            txtStock.Text = "" : txtMinStock.Text = "" : txtMaxStock.Text = ""
        End If

        If column Is colAssComUnit Then
            Dim comGroupCode As String = ""
            If Not inv Is Nothing Then
                comGroupCode = inv.A07_cComGroupCode
                ' A group type of 0 locks the column; any other value makes it editable.
                column.ReadOnly = inv.A09_iComGroupType = 0
            End If
            ChooseForm.Base.ComputationUnit.addComUnitHandlers(colAssComUnit, ChooseForm.ShowWay.Name, comGroupCode, False)
            ' Removing before adding keeps a single EndEdit handler, though this runs on every
            ' entry into the column.
            RemoveHandler colAssComUnit.EndEdit, AddressOf colAssComUnit_EndEdit
            AddHandler colAssComUnit.EndEdit, AddressOf colAssComUnit_EndEdit
        ElseIf column Is colChangeRate Then
            If Not inv Is Nothing Then
                column.ReadOnly = inv.A09_iComGroupType = 0
            Else
                column.ReadOnly = True
            End If
        ElseIf column Is colInvCode Then
            ' A line with a nonzero B35_DetailId keeps its inventory code locked. The two
            ' free-item columns also need a zero B35_DetailId as well as their inventory flag.
            If order.B35_DetailId <> 0 Then
                column.ReadOnly = True
            Else
                column.ReadOnly = False
            End If
        ElseIf column Is colInvFree1 Then
            If inv Is Nothing Then
                column.ReadOnly = True
            ElseIf inv.A31_bFree1 And order.B35_DetailId = 0 Then
                column.ReadOnly = False
            Else
                column.ReadOnly = True
            End If
        ElseIf column Is colInvFree2 Then
            If inv Is Nothing Then
                column.ReadOnly = True
            ElseIf inv.A32_bFree2 And order.B35_DetailId = 0 Then
                column.ReadOnly = False
            Else
                column.ReadOnly = True
            End If
        ElseIf column Is colBatch Then
            If inv Is Nothing Then
                column.ReadOnly = True
            ElseIf inv.A28_bBatch Then
                column.ReadOnly = False
            Else
                column.ReadOnly = True
            End If
        End If

        ' 选中整行
        For Each c As DataGridViewCell In dg1.SelectedCells
            c.Selected = False
        Next
        thisCell.Selected = True
        ' Locked columns get a white selection so the cell does not look editable. Editable ones
        ' use the system highlight.
        dg1.DefaultCellStyle.SelectionBackColor = IIf(column.ReadOnly, Color.White, SystemColors.Highlight)
        dg1.DefaultCellStyle.SelectionForeColor = IIf(column.ReadOnly, Color.Black, Color.White)
    End Sub
#End Region

    Private Sub btnCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCross.Click
        If TS.State = Control.MyToolStrip.ToolStripState.Browse Then
            Common.Debug.myMsg("请新增或修改单据", "提示")
            Return
        ElseIf Not CheckData() Then
            Return
        End If

        Dim orders As OrdersInfoCollection
        ' The header control on pnl picks the source. The customer is checked before the vendor,
        ' and the voucher type alone is used when neither is shown.
        If pnl.Controls.Contains(txtCusName) Then
            orders = CrossInput.CrossInput.Input_WithCusCode(VouchType, txtCusName.Value)
        ElseIf pnl.Controls.Contains(txtVenName) Then
            orders = CrossInput.CrossInput.Input_WithVenCode(VouchType, txtVenName.Value)
        Else
            orders = CrossInput.CrossInput.Input(VouchType)
        End If
        ' An empty result leaves the grid untouched.
        If orders.Count = 0 Then Return
        Dim dgvOrders = CType(dg1.DataSource, OrdersInfoCollection)
        ' Empty rows are stripped before merging so imported lines follow the filled ones.
        dgvOrders = Helper.DeleteEmptyRow(dgvOrders)
        dgvOrders.Merge(orders)
        Helper.AddOrComputeTotalRow(dgvOrders)
        dg1.DataSource = dgvOrders
    End Sub

    ''' <summary>
    ''' Joined orders are looked up by voucher code and type, and only in browse state.
    ''' </summary>
    Private Sub btnLookJoinOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookJoinOrder.Click
        If TS.State <> Control.MyToolStrip.ToolStripState.Browse Then
            Common.Debug.myMsg("当前单据处于新增或修改状态", "提示")
            Return
        End If
        JoinOrder.JoinOrder.LookJoinOrder(txtCode.Text, VouchType)
    End Sub

    Private Sub btnInsertInvs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertInvs.Click
        If TS.State = Control.MyToolStrip.ToolStripState.Browse Then
            Common.Debug.myMsg("请新增或修改单据", "提示")
            Return
        ElseIf Not CheckData() Then
            Return
        End If

        ' 批量选择存货
        Dim dDate As Date = txtDate.Text
        Dim cWhCode As String = txtWhName.Value
        Dim cCusCode As String = txtCusName.Value
        Dim cVenCode As String = txtVenName.Value

        Dim dgvOrders = CType(dg1.DataSource, OrdersInfoCollection)
        dgvOrders = Helper.DeleteEmptyRow(dgvOrders)

        Dim invs = ChooseForm.Base.Inventory.ChooseRows("", True)
        For Each inv In invs
            ' 验证用户添加的存货是否可用
            If Not CheckInv(inv) Then Continue For

            Dim iOd As New OrdersInfo
            iOd.AutoCompute = True
            ' 赋值
            ChooseInv(iOd, inv)
            ' B02 行类型
            If VouchType = A14_组装单 Or VouchType = A15_拆卸单 Then
                ' Each Add raises Count. So if the collection is empty after DeleteEmptyRow,
                ' choosing three inventories gives 套件, 散件, 散件.
                iOd.B02_cRowType = IIf(dgvOrders.Count <> 0, "散件", "套件")
            End If

            ' 设置默认的价格或数量
            Select Case VouchType
                Case A13_盘点单
                    Dim s As New Stock
                    ' Stocktake lines start with the stock held for that warehouse, code, free
                    ' items and batch on the voucher date.
                    iOd.B22_iQuantity = s.getQuantity(cWhCode, iOd.B05_cInvCode, iOd.B14_cFree1, iOd.B15_cFree2, iOd.B16_cBatch, dDate)
                Case A01_采购订单, A06_采购入库单, A02_采购发票
                    ' Purchase vouchers take the vendor price and sales vouchers the customer
                    ' price. Other types keep what ChooseInv set.
                    iOd.B24_iPrice = CusVenPrice.Price.getVenPrice(cVenCode, iOd.B05_cInvCode)
                Case A03_销售订单, A04_发货单, A05_销售发票
                    iOd.B24_iPrice = CusVenPrice.Price.getCusPrice(cCusCode, iOd.B05_cInvCode)
            End Select

            dgvOrders.Add(iOd)
        Next
        Helper.AddOrComputeTotalRow(dgvOrders)
        dg1.DataSource = dgvOrders
    End Sub

    Private Sub btnDefaultWH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultWH.Click
        If TS.State = Control.MyToolStrip.ToolStripState.Browse Then
            Common.Debug.myMsg("请新增或修改单据", "提示")
            Return
        End If

        Dim wh = ChooseForm.Base.BaseRecord.ChooseRow(Model.Constant.BaseRecordType.A01_仓库档案, "")
        ' A cancelled chooser returns Nothing and changes no line.
        If wh Is Nothing Then Return
        Dim dgv = CType(dg1.DataSource, OrdersInfoCollection)
        For Each mdl As OrdersInfo In dgv
            ' The total row is skipped so it carries no warehouse.
            If Helper.isTotalRow(mdl) Then Continue For
            mdl.B03_cWhCode = wh.A03_cCode
            mdl.B04_cWhName = wh.A04_cName
        Next
        Helper.AddOrComputeTotalRow(dgv)
        ' Lines were changed in place, so the grid is rebound rather than given a new DataSource.
        dg1.RebindDataSource()
    End Sub
End Class
End Namespace
