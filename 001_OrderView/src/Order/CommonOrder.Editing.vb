' Editing logic for a document form: header lookups, detail-row lookups in the dg1 grid, importing
' rows from other documents, and the checks that gate editing. Header EndEdit handlers resolve
' customer, vendor and person codes through BLL lookups and copy defaults into empty person and
' department boxes. A resolved customer or vendor box is then locked. Grid EndEdit handlers
' resolve warehouse, inventory and unit codes into the bound OrdersInfo row and refresh it, while
' dg1_CellBeginEdit uses CheckData to block editing until the required header fields are filled.
' After rows are imported or a cell edit finishes, Helper.AddOrComputeTotalRow runs on the bound
' OrdersInfoCollection; importing requires TS.State to be non-zero, and the template selector is
' enabled only while it is zero.
Imports Common.ConvertData
Imports Common.Debug
Imports Model.Order.CommonOrder
Imports Constant = Model.Constant
Imports ComputationUnits = BLL.Base.ComputationUnit

Namespace Order
Partial Friend Class CommonOrder
    Inherits System.Windows.Forms.Form

#Region "Define"
#End Region

#Region "ChooseOrder"
    ''' <summary>
    ''' Appends detail rows picked from another document to the grid, with cWord selecting the
    ''' source document type. For some sources the header customer or vendor is passed to the
    ''' chooser, and bolIsAdd is derived from the red flag.
    ''' </summary>
    Private Sub ChooseOrder(ByVal cWord As String)
        ' Rows can only be imported while TS.State is non-zero; otherwise a prompt is shown and
        ' nothing changes.
        If TS.State = 0 Then
            myMsg("请先增加或修改单据", "提示")
            Exit Sub
        End If

        Dim bolIsAdd As Boolean
        ' txtRed.Value "1" gives bolIsAdd False and any other value gives True; the "参照销售订单" and
        ' "参照物料需求" sources pass False regardless.
        bolIsAdd = IIf(txtRed.Value = "1", False, True)
        Dim OriginalDetail As OrdersInfoCollection
        ' When True, each copied row keeps a link to its source row through B35_DetailId; the
        ' "参照销售订单" and "参照物料需求" sources turn it off.
        Dim bolSaveToAutoId As Boolean = True
        Select Case cWord
            Case "参照订单"
                ' For "参照订单" the source type depends on this form's VouchType; a VouchType not
                ' listed leaves OriginalDetail unset, so the method exits at the Nothing check
                ' below.
                Select Case VouchType
                    Case Constant.VouchType.A06_采购入库单
                        OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A01_采购订单, "", txtVenName.Value, bolIsAdd)
                    Case Constant.VouchType.A04_发货单
                        OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A03_销售订单, txtCusName.Value, "", bolIsAdd)
                    Case Constant.VouchType.A07_产成品入库单
                        OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A24_生产订单, "", "", bolIsAdd)
                End Select
            Case "参照入库单"
                OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A06_采购入库单, "", txtVenName.Value, bolIsAdd)
            Case "参照发货单"
                OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A04_发货单, txtCusName.Value, "", bolIsAdd)
            Case "参照物料清单"
                OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A27_物料清单, "", "", bolIsAdd)
            Case "参照销售订单"
                OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A03_销售订单, "", "", False)
                bolSaveToAutoId = False
            Case "参照物料需求"
                OriginalDetail = Global.ChooseOrder.ChooseOrder.Choose(Constant.VouchType.A27_物料清单, "", "", False)
                bolSaveToAutoId = False
        End Select

        Dim vend As String = txtVenName.Value
        ' Covers a chooser that returned nothing as well as an unmatched cWord or VouchType.
        If OriginalDetail Is Nothing Then Exit Sub
        ' The current grid list is passed through Helper.DeleteEmptyRow, and imported rows are
        ' appended to the list it returns.
        Dim lst As OrdersInfoCollection = Helper.DeleteEmptyRow(dg1.DataSource)
        For Each order As OrdersInfo In OriginalDetail
            Dim mdl As New OrdersInfo
            ' Each source row is copied into a new OrdersInfo; on the copy the used quantity and
            ' used number are reset to 0 and AutoCompute is switched on.
            CopyModel(order, mdl)
            mdl.B41_iUsedQuantity = 0
            mdl.B42_iUsedNum = 0
            mdl.AutoCompute = True
            ' Example: a source row with B01_AutoId 57 gives B35_DetailId 57 under "参照订单", but 0
            ' under "参照销售订单".
            mdl.B35_DetailId = IIf(bolSaveToAutoId, order.B01_AutoId, 0)

            lst.Add(mdl)
            ' Only on a purchase order form is the unit price replaced by the vendor price for the
            ' header vendor, read into vend before the loop.
            If VouchType = Constant.VouchType.A01_采购订单 Then
                mdl.Nuke.B24_iPrice = CusVenPrice.Price.getVenPrice(vend, mdl.B05_cInvCode)
            End If
        Next order
        ' The total row is added or recomputed before the list is assigned back to the grid.
        Helper.AddOrComputeTotalRow(lst)
        dg1.DataSource = lst
    End Sub

#End Region


#Region "ChooseProductStructure"
    ''' <summary>
    ''' Replaces all detail rows with those returned by the ChooseProductStructure dialog when it
    ''' closes with OK; any other result leaves the grid unchanged.
    ''' </summary>
    Private Sub ChooseProductStructure()
        If TS.State = 0 Then
            myMsg("请先增加或修改单据", "提示")
            Exit Sub
        End If
        Dim bolIsAdd As Boolean
        ' Opposite mapping to ChooseOrder: txtRed.Value "1" gives True here, and any other value
        ' gives False.
        bolIsAdd = IIf(txtRed.Value = "1", True, False)

        Dim frm As New ChooseProductStructure(VouchType, bolIsAdd)


        If frm.ShowDialog = DialogResult.OK Then
            Dim lst As OrdersInfoCollection = dg1.DataSource
            ' The bound collection is cleared and refilled in place, so the grid keeps the same
            ' data source object. It is rebound once after the merge and again after the total row
            ' is computed.
            lst.Clear()
            lst.Merge(frm.OrderDetail)
            dg1.RebindDataSource()
            Helper.AddOrComputeTotalRow(lst)
            dg1.RebindDataSource()
        End If
    End Sub
#End Region

#Region "CheckData"
    ''' <summary>
    ''' Checks the required header fields in a fixed order (date, warehouse, second warehouse,
    ''' customer, vendor) and stops at the first missing one, naming it by its caption. A box is
    ''' only required when its control is present in pnl, so layouts that omit a box skip that
    ''' check. Returns True when all present fields are filled; each early exit leaves the result
    ''' False.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bol As Boolean = True

        If txtDate.Text = "" Then
            myMsg("请先录入[" & txtDate.Caption & "]", "提示")
            bol = False
            Exit Function
        End If

        If pnl.Controls.Contains(txtWhName) And txtWhName.Value = "" Then
            myMsg("请先录入[" & txtWhName.Caption & "]", "提示")
            bol = False
            Exit Function
        End If

        If pnl.Controls.Contains(txtWhName2) And txtWhName2.Value = "" Then
            myMsg("请先录入[" & txtWhName2.Caption & "]", "提示")
            bol = False
            Exit Function
        End If


        If pnl.Controls.Contains(txtCusName) And txtCusName.Value = "" Then
            myMsg("请先录入[" & txtCusName.Caption & "]", "提示")
            bol = False
            Exit Function
        End If


        If pnl.Controls.Contains(txtVenName) And txtVenName.Value = "" Then
            myMsg("请先录入[" & txtVenName.Caption & "]", "提示")
            bol = False
            Exit Function
        End If

        Return bol
    End Function
#End Region

#Region "TS_StateChanged"
    Private Sub TS_StateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TS.StateChanged
        ' The template selector is usable only while TS.State is 0, the state in which ChooseOrder
        ' and ChooseProductStructure refuse to run.
        cboTemplate.Enabled = IIf(TS.State = 0, True, False)
    End Sub
#End Region

    Private Sub cboTemplate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedValueChanged
        ' The selected value is converted through todbl and CInt. An id of 0 shows nothing; any
        ' other id has its template applied to pnl.
        Dim iTemplateId As Integer = CInt(todbl(cboTemplate.SelectedValue))
        If iTemplateId = 0 Then Exit Sub
        OrderTemplate.OrderTemplate.Create().ShowTemplate(iTemplateId, pnl)
    End Sub

#Region "txtCusName."
    ''' <summary>
    ''' Resolves the entered customer code. On a match it fills the three customer custom-field
    ''' boxes and copies the customer's person and department only into boxes that are still empty.
    ''' It then disables txtCusName so the customer cannot be changed afterwards. With no match it
    ''' clears the three boxes and leaves the name box editable, and lookup errors are shown as a
    ''' message instead of propagating.
    ''' </summary>
    Private Sub txtCusName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cCusCode As String = txtCusName.Value
            Dim BL As New BLL.Base.CustomerVendor
            Dim Cus As Model.Base.CustomerVendor.Info

            Cus = BL.getCustomers.get_byCode(cCusCode)

            If Not Cus Is Nothing Then
                txtCusDef1.Text = Cus.A19_cDef1_DW
                txtCusDef2.Text = Cus.A20_cDef2_DW
                txtCusDef3.Text = Cus.A21_cDef3_DW
                If txtPsnName.Value = "" Then
                    txtPsnName.Text = Cus.A23_cPsnName
                    txtPsnName.Value = Cus.A22_cPsnCode
                End If

                If txtDepName.Value = "" Then
                    txtDepName.Text = Cus.A25_cDepName
                    txtDepName.Value = Cus.A24_cDepCode
                End If

                txtCusName.Enabled = False
            Else
                txtCusDef1.Text = ""
                txtCusDef2.Text = ""
                txtCusDef3.Text = ""
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")

        End Try
    End Sub
#End Region

#Region "txtVenName."
    ''' <summary>
    ''' Same flow as txtCusName_EndEdit but against the vendor list, filling the vendor custom-field
    ''' boxes and locking txtVenName on a match.
    ''' </summary>
    Private Sub txtVenName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cVenCode As String = txtVenName.Value
            Dim BL As New BLL.Base.CustomerVendor
            Dim Ven As Model.Base.CustomerVendor.Info

            Ven = BL.getVendors.get_byCode(cVenCode)

            If Not Ven Is Nothing Then
                txtVenDef1.Text = Ven.A19_cDef1_DW
                txtVenDef2.Text = Ven.A20_cDef2_DW
                txtVenDef3.Text = Ven.A21_cDef3_DW
                If txtPsnName.Value = "" Then
                    txtPsnName.Text = Ven.A23_cPsnName
                    txtPsnName.Value = Ven.A22_cPsnCode
                End If

                If txtDepName.Value = "" Then
                    txtDepName.Text = Ven.A25_cDepName
                    txtDepName.Value = Ven.A24_cDepCode
                End If

                txtVenName.Enabled = False
            Else
                txtVenDef1.Text = ""
                txtVenDef2.Text = ""
                txtVenDef3.Text = ""
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "listHeader_EndEdit."
    ''' <summary>
    ''' Resolves a warehouse code from a grid cell's Value against the warehouse records and writes
    ''' code and name into the current row's OrdersInfo. An unknown code blanks both, and the row is
    ''' refreshed either way.
    ''' </summary>
    Private Sub colWhName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim mdl As OrdersInfo = row.DataBoundItem
            Dim txt As Control.DataGridViewZoomColumn = sender
            Dim cCode As String = tostr(txt.Value)
            Dim BL As New BLL.Base.BaseRecord
            Dim Info As Model.Base.BaseRecord.Info

            Info = BL.getInfoCollection(Constant.BaseRecordType.A01_仓库档案).byCode(cCode)

            If Not Info Is Nothing Then
                mdl.B03_cWhCode = Info.A03_cCode
                mdl.B04_cWhName = Info.A04_cName
            Else
                mdl.B03_cWhCode = ""
                mdl.B04_cWhName = ""
            End If
            Me.dg1.RefreshRow(row)

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "dg"
    Private Function CheckInv(ByVal Inv As Model.Base.Inventory.InventoryInfo) As Boolean
        Dim bol As Boolean = True

        Return True
    End Function

    ''' <summary>
    ''' Copies an inventory record onto a detail row, or blanks all inventory and unit fields when
    ''' Inv is Nothing; free items and batch are reset to empty in both branches.
    ''' </summary>
    Private Sub ChooseInv(ByVal mdl As OrdersInfo, ByVal Inv As Model.Base.Inventory.InventoryInfo)
        If Not Inv Is Nothing Then
            mdl.B05_cInvCode = Inv.A01_cInvCode
            mdl.B06_cInvAddCode = Inv.A02_cInvAddCode
            mdl.B07_cInvName = Inv.A03_cInvName
            mdl.B08_cInvStd = Inv.A04_cInvStd
            mdl.B09_cInvCCode = Inv.A05_cInvCCode
            mdl.B10_cInvCName = Inv.A06_cInvCName
            mdl.B11_cDef1_Inv = Inv.A33_cDef1_Inv
            mdl.B12_cDef2_Inv = Inv.A34_cDef2_Inv
            mdl.B13_cDef3_Inv = Inv.A35_cDef3_Inv
            mdl.B14_cFree1 = ""
            mdl.B15_cFree2 = ""
            mdl.B16_cBatch = ""

            mdl.B17_cComUnitCode = Inv.A10_cComUnitCode
            mdl.B18_cComUnitName = Inv.A11_cComUnitName
            ' The assistant unit comes from the purchase, sales or stock unit of the inventory,
            ' chosen by the module of VouchType. Inventory and production modules both use the
            ' stock unit, and any other module leaves B19 to B21 as they were.
            If Constant.VouchType.ModuleId(VouchType) = Constant.ModuleId.A01_采购管理 Then
                mdl.B19_cAssComUnitCode = Inv.A12_cPUComUnitCode
                mdl.B20_cAssComUnitName = Inv.A13_cPUComUnitName
                mdl.B21_iChangeRate = Inv.A14_iPUComUnitRate
            ElseIf Constant.VouchType.ModuleId(VouchType) = Constant.ModuleId.A02_销售管理 Then
                mdl.B19_cAssComUnitCode = Inv.A15_cSAComUnitCode
                mdl.B20_cAssComUnitName = Inv.A16_cSAComUnitName
                mdl.B21_iChangeRate = Inv.A17_iSAComUnitRate
            ElseIf Constant.VouchType.ModuleId(VouchType) = Constant.ModuleId.A03_库存管理 Or Constant.VouchType.ModuleId(VouchType) = Constant.ModuleId.A07_生产管理 Then
                mdl.B19_cAssComUnitCode = Inv.A18_cSTComUnitCode
                mdl.B20_cAssComUnitName = Inv.A19_cSTComUnitName
                mdl.B21_iChangeRate = Inv.A20_iSTComUnitRate
            End If
        Else
            mdl.B05_cInvCode = ""
            mdl.B06_cInvAddCode = ""
            mdl.B07_cInvName = ""
            mdl.B08_cInvStd = ""
            mdl.B09_cInvCCode = ""
            mdl.B10_cInvCName = ""
            mdl.B11_cDef1_Inv = ""
            mdl.B12_cDef2_Inv = ""
            mdl.B13_cDef3_Inv = ""
            mdl.B14_cFree1 = ""
            mdl.B15_cFree2 = ""
            mdl.B16_cBatch = ""

            mdl.B17_cComUnitCode = ""
            mdl.B18_cComUnitName = ""
            mdl.B19_cAssComUnitCode = ""
            mdl.B20_cAssComUnitName = ""
            mdl.B21_iChangeRate = 0
        End If
    End Sub

    ''' <summary>
    ''' Looks up the code from the cell's Text, passed through tostr with True, and applies the
    ''' result through ChooseInv. An inventory rejected by CheckInv is treated like an unknown code,
    ''' so after the prompt the row's inventory fields are blanked.
    ''' </summary>
    Private Sub colInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim mdl As OrdersInfo = row.DataBoundItem
            Dim txt As Control.DataGridViewZoomColumn = sender
            Dim cCode As String = tostr(txt.Text, True)
            Dim BL As New BLL.Base.Inventory
            Dim Inv As Model.Base.Inventory.InventoryInfo

            Inv = BL.getInventoryInfo(cCode)

            If Not Inv Is Nothing Then
                If CheckInv(Inv) = False Then
                    myMsg("非法货品", "提示")
                    Inv = Nothing
                End If
            End If

            ChooseInv(mdl, Inv)
            Me.dg1.RefreshRow(row)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the assistant unit code in the cell against the computation units and takes that
    ''' unit's change rate. An unknown code blanks code and name and sets the rate to 0.
    ''' </summary>
    Private Sub colAssComUnit_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim mdl As OrdersInfo = row.DataBoundItem
            Dim txt As Control.DataGridViewZoomColumn = sender
            Dim cCode As String = tostr(txt.Value)
            Dim BL As New ComputationUnits
            Dim Unit As Model.Base.ComputationUnit.UnitInfo


            Unit = BL.getUnitInfoCollection.byComUnitCode(cCode)

            If Not Unit Is Nothing Then
                mdl.B19_cAssComUnitCode = Unit.A01_cComUnitCode
                mdl.B20_cAssComUnitName = Unit.A02_cComUnitName
                mdl.B21_iChangeRate = Unit.A07_iChangeRate
            Else
                mdl.B19_cAssComUnitCode = ""
                mdl.B20_cAssComUnitName = ""
                mdl.B21_iChangeRate = 0
            End If
            Me.dg1.RefreshRow(row)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "txtPsnName"
    ''' <summary>
    ''' A resolved person's department is copied only when the department box is empty, so a
    ''' department already set, for example from the customer or vendor, is kept.
    ''' </summary>
    Private Sub txtPsnName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cPsnCode As String = txtPsnName.Value
            Dim BL As New BLL.Base.Person
            Dim Info As Model.Base.Person.Info

            Info = BL.getInfoCollection.byPsnCode(cPsnCode)

            If Not Info Is Nothing Then
                If txtDepName.Value = "" Then
                    txtDepName.Text = Info.A04_cDepName
                    txtDepName.Value = Info.A03_cDepCode
                End If
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "txtRed"
    ''' <summary>
    ''' An empty red flag is set to value "0" shown as "否", leaving the flag non-empty after
    ''' editing.
    ''' </summary>
    Private Sub txtRed_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        If txtRed.Value = "" Then
            txtRed.Text = "否"
            txtRed.Value = "0"
        End If
    End Sub

    Private Sub txtRed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRed.ValueChanged
        ' The header label is black only for "0"; any other value, including "1" or empty, turns
        ' it red.
        Me.lblDefHeader.ForeColor = IIf(txtRed.Value = "0", Color.Black, Color.Red)
    End Sub
#End Region

#Region "txt_*"
    ''' <summary>
    ''' Each warehouse box disables itself as soon as it holds a non-empty value, so the chosen
    ''' warehouse cannot be edited further through that box.
    ''' </summary>
    Private Sub txt_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWhName.ValueChanged, txtWhName2.ValueChanged
        Dim txt As Control.MyTextBox = sender
        If txt.Value <> "" Then txt.Enabled = False
    End Sub
#End Region

#Region "DG_CellBeginEdit_CellEndEdit"
    ''' <summary>
    ''' Editing any cell is cancelled until CheckData passes, and the row whose inventory code is
    ''' "合计" is never editable.
    ''' </summary>
    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        If Not CheckData() Then
            e.Cancel = True
            Exit Sub
        End If
        Dim mdl As OrdersInfo = dg1.CurrentRow.DataBoundItem
        If mdl.B05_cInvCode = "合计" Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' CDate needs txtDate to hold a date; CheckData in dg1_CellBeginEdit has already required
        ' it to be non-empty before the edit started.
        Dim dtDate As Date = CDate(txtDate.Text)
        Dim cVenCode As String = txtVenName.Value
        Dim cCusCode As String = txtCusName.Value
        Dim cWhCode As String = txtWhName.Value

        Dim lst As OrdersInfoCollection = dg1.DataSource
        Dim mdl As OrdersInfo = dg1.CurrentRow.DataBoundItem
        Dim col As DataGridViewColumn = dg1.Columns.Item(e.ColumnIndex)
        Dim BL As BLL.ST.Stock
        ' Follow-up work depends on the document type. A13 forms reload B22_iQuantity for the
        ' header warehouse and document date whenever the inventory, free items or batch column
        ' changes, while purchase and sales forms fill the unit price only when it is still 0.
        Select Case VouchType
            Case Constant.VouchType.A13_盘点单
                If col Is colInvCode Or col Is colInvFree1 Or col Is colInvFree2 Or col Is colBatch Then
                    BL = New BLL.ST.Stock
                    mdl.B22_iQuantity = BL.getQuantity(cWhCode, mdl.B05_cInvCode, mdl.B14_cFree1, mdl.B15_cFree2, mdl.B16_cBatch, dtDate)
                End If
            Case Constant.VouchType.A01_采购订单, Constant.VouchType.A06_采购入库单, Constant.VouchType.A02_采购发票
                ' Example: after an inventory is chosen on a purchase invoice, a row priced 0
                ' takes the vendor price, while a row already priced 12.5 keeps it.
                If col Is colInvCode And mdl.B24_iPrice = 0 Then
                    mdl.B24_iPrice = CusVenPrice.Price.getVenPrice(cVenCode, mdl.B05_cInvCode)
                End If
            Case Constant.VouchType.A03_销售订单, Constant.VouchType.A04_发货单, Constant.VouchType.A05_销售发票
                If col Is colInvCode And mdl.B24_iPrice = 0 Then
                    mdl.B24_iPrice = CusVenPrice.Price.getCusPrice(cCusCode, mdl.B05_cInvCode)
                End If
        End Select
        ' Totals are recomputed after every cell edit, whatever the column or document type.
        Helper.AddOrComputeTotalRow(lst)
    End Sub

    ''' <summary>
    ''' Fills the min and max stock boxes from the inventory record, and fills the current stock box
    ''' for the row's item, free items and batch. The warehouse is taken from the row itself on A04,
    ''' A14, A15 and A16 forms and from the header warehouse on all others.
    ''' </summary>
    Private Sub ShowStockInfo(ByVal mdl As OrdersInfo, ByVal Inv As Model.Base.Inventory.InventoryInfo)
        Dim cWhCode As String
        Select Case VouchType
            Case Constant.VouchType.A04_发货单, Constant.VouchType.A14_组装单, Constant.VouchType.A15_拆卸单, Constant.VouchType.A16_形态转换单
                cWhCode = mdl.B03_cWhCode
            Case Else
                cWhCode = txtWhName.Value
        End Select
        Try
            If Not Inv Is Nothing Then
                txtMinStock.Text = Inv.A27_iLowStock
                txtMaxStock.Text = Inv.A26_iTopStock
            Else
                txtMinStock.Text = ""
                txtMaxStock.Text = ""
            End If

            Dim BL As New BLL.ST.Stock
            Dim Stock As Model.ST.CurrentStockInfo
            ' A missing stock record blanks the stock box, just as a missing inventory blanks the
            ' min and max boxes; lookup errors are shown as a message.
            Stock = BL.getCurrentStockInfo(cWhCode, mdl.B05_cInvCode, mdl.B14_cFree1, mdl.B15_cFree2, mdl.B16_cBatch)

            If Not Stock Is Nothing Then
                txtStock.Text = Stock.A21_iQuantity
            Else
                txtStock.Text = ""
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

End Class
End Namespace
