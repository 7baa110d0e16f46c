' Opens a dialog where the user picks an inventory item and enters quantities in a grid. The
' grid's rows are the item's cFree1 values and its columns are its cFree2 values. When the form
' loads it prepares the grid and wires up the code box. Either the EndEdit or the ZoomClick event
' on txtInvCode validates the item, fills in its name, unit and price, and builds and binds the
' grid through ShowData and getTable. The caller then reads OrderDetail, which turns each nonzero
' cell into one order line through toOrderDetail and Append. VouchType decides which
' assistant-unit fields are copied, and cCusVenCode with bType decides how the price is looked up.
Imports Common
Namespace CrossInput
Friend Class frmCross
    ''' <summary>
    ''' Passed to ModuleId in Append to choose the purchase, sales or stock assistant-unit fields.
    ''' </summary>
    Private VouchType As String
    Private cCusVenCode As String
    ''' <summary>
    ''' False looks up a customer price and True looks up a vendor price; it is read only when
    ''' cCusVenCode is not empty.
    ''' </summary>
    Private bType As Boolean
    Public Sub New(ByVal VouchType As String, ByVal cCusVenCode As String, ByVal bType As Boolean)
        InitializeComponent()
        Me.VouchType = VouchType
        Me.cCusVenCode = cCusVenCode
        Me.bType = bType
    End Sub
    ''' <summary>
    ''' cCusVenCode stays Nothing here, and in VB Nothing = "" is True, so txtInvCode_EndEdit skips
    ''' the price lookup and leaves txtPrice as the user typed it.
    ''' </summary>
    Public Sub New(ByVal VouchType As String)
        InitializeComponent()
        Me.VouchType = VouchType
    End Sub
    ''' <summary>
    ''' Returns an empty collection when no grid is bound, for example after a failed validation.
    ''' The cast to DataView holds because ShowData binds dt.DefaultView.
    ''' </summary>
    Public ReadOnly Property OrderDetail() As Model.Order.CommonOrder.OrdersInfoCollection
        Get
            Dim iReturn As New Model.Order.CommonOrder.OrdersInfoCollection
            If dg1.DataSource Is Nothing Then
                Return iReturn
            End If
            Dim dt As DataTable = CType(dg1.DataSource, DataView).Table
            iReturn = toOrderDetail(dt)
            Return iReturn
        End Get
    End Property
    ''' <summary>
    ''' Column 0 of each row holds the cFree1 value and every other column is headed by a cFree2
    ''' value. For example, a row "Red" with cells S=3 and M=0 yields one line (Red, S, 3); cells
    ''' that convert to 0 are skipped.
    ''' </summary>
    Private Function toOrderDetail(ByVal dt As DataTable) As Model.Order.CommonOrder.OrdersInfoCollection
        Dim iReturn As New Model.Order.CommonOrder.OrdersInfoCollection

        Dim cInvCode As String = txtInvCode.Text
        Dim iBll As New BLL.Base.Inventory
        ' The item is looked up again from the current text of txtInvCode rather than from the
        ' item that built the grid.
        Dim Inv As Model.Base.Inventory.InventoryInfo = iBll.getInventoryInfoCollection.byInvCode(cInvCode)
        ' Every generated line gets this same unit price.
        Dim iPrice As Double = ConvertData.todbl(txtPrice.Text)

        For Each dr As DataRow In dt.Rows
            Dim cFree1 As String = ConvertData.tostr(dr(0), True)

            For ColIndex As Integer = 1 To dt.Columns.Count - 1
                Dim cFree2 As String = dt.Columns(ColIndex).ColumnName
                Dim iQuantity As Double = ConvertData.todbl(dr(ColIndex))
                If iQuantity <> 0 Then
                    Append(iReturn, Inv, cFree1, cFree2, iQuantity, iPrice)
                End If
            Next
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' Builds one order line by copying the inventory's code, names, category, defines and main
    ''' unit, and then sets the free values, quantity and price.
    ''' </summary>
    Private Sub Append(ByVal mdls As Model.Order.CommonOrder.OrdersInfoCollection, _
                       ByVal Inv As Model.Base.Inventory.InventoryInfo, _
                       ByVal cFree1 As String, ByVal cFree2 As String, ByVal iQuantity As Double, ByVal iPrice As Double)
        Dim mdl As New Model.Order.CommonOrder.OrdersInfo
        mdl.AutoCompute = True
        mdl.B05_cInvCode = Inv.A01_cInvCode
        mdl.B06_cInvAddCode = Inv.A02_cInvAddCode
        mdl.B07_cInvName = Inv.A03_cInvName
        mdl.B08_cInvStd = Inv.A04_cInvStd
        mdl.B09_cInvCCode = Inv.A05_cInvCCode
        mdl.B10_cInvCName = Inv.A06_cInvCName
        mdl.B11_cDef1_Inv = Inv.A33_cDef1_Inv
        mdl.B12_cDef2_Inv = Inv.A34_cDef2_Inv
        mdl.B13_cDef3_Inv = Inv.A35_cDef3_Inv
        mdl.B14_cFree1 = cFree1
        mdl.B15_cFree2 = cFree2
        mdl.B17_cComUnitCode = Inv.A10_cComUnitCode

        mdl.B18_cComUnitName = Inv.A11_cComUnitName
        ' Only these three modules set B19–B21; for any other VouchType those fields are left at
        ' their defaults.
        If Model.Constant.VouchType.ModuleId(Me.VouchType) = Model.Constant.ModuleId.A01_采购管理 Then
            mdl.B19_cAssComUnitCode = Inv.A12_cPUComUnitCode
            mdl.B20_cAssComUnitName = Inv.A13_cPUComUnitName
            mdl.B21_iChangeRate = Inv.A14_iPUComUnitRate
        ElseIf Model.Constant.VouchType.ModuleId(Me.VouchType) = Model.Constant.ModuleId.A02_销售管理 Then
            mdl.B19_cAssComUnitCode = Inv.A15_cSAComUnitCode
            mdl.B20_cAssComUnitName = Inv.A16_cSAComUnitName
            mdl.B21_iChangeRate = Inv.A17_iSAComUnitRate
        ElseIf Model.Constant.VouchType.ModuleId(Me.VouchType) = Model.Constant.ModuleId.A03_库存管理 Then
            mdl.B19_cAssComUnitCode = Inv.A18_cSTComUnitCode
            mdl.B20_cAssComUnitName = Inv.A19_cSTComUnitName
            mdl.B21_iChangeRate = Inv.A20_iSTComUnitRate
        End If

        mdl.B22_iQuantity = iQuantity
        mdl.B24_iPrice = iPrice
        mdls.Add(mdl)

    End Sub
    ''' <summary>
    ''' With AutoGenerateColumns off, only the columns made by CreateDataGridViewColumn appear.
    ''' Blocking row add and delete keeps the rows equal to the cFree1 list.
    ''' </summary>
    Private Sub IniDataGridView()
        dg1.Columns.Clear()
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False
        dg1.AutoGenerateColumns = False
    End Sub
    Private Sub CreateDataGridViewColumn(ByVal dt As DataTable)
        '8.建立DataGrid列样式
        dg1.Columns.Clear()
        For Each dc As DataColumn In dt.Columns
            Dim TextBoxColumn As New DataGridViewTextBoxColumn
            TextBoxColumn.Name = dc.ColumnName
            TextBoxColumn.HeaderText = dc.ColumnName
            TextBoxColumn.DataPropertyName = dc.ColumnName
            TextBoxColumn.Width = 50
            dg1.Columns.Add(TextBoxColumn)
        Next
        ' Column 0 holds the cFree1 labels that toOrderDetail reads back as each line's cFree1, so
        ' it is not editable.
        dg1.Columns(0).ReadOnly = True
        For Each col As DataGridViewColumn In dg1.Columns
            ' Turning off sorting keeps rows and columns in the order that getTable sorted them.
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    Private Sub Addhandlers()
        ' The EndEdit and ZoomClick events both run the same validation and grid rebuild.
        ChooseForm.Base.Inventory.addHandlers(Me.txtInvCode, ChooseForm.ShowWay.Code, True)
        AddHandler txtInvCode.EndEdit, AddressOf txtInvCode_EndEdit
        AddHandler txtInvCode.ZoomClick, AddressOf txtInvCode_EndEdit
    End Sub
    Private Sub frmCross_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniDataGridView()
        Addhandlers()

    End Sub
    ''' <summary>
    ''' If anything fails, the grid is cleared, so OrderDetail then returns an empty collection.
    ''' </summary>
    Private Sub ShowData(ByVal cInvCode As String)
        Try
            Dim fBll As New BLL.Base.InventoryFree
            Dim fmdls As Model.Base.InventoryFree.InfoCollection = fBll.getInfoCollection.byInvCode(cInvCode)
            Dim dt As DataTable = getTable(fmdls)
            CreateDataGridViewColumn(dt)
            dg1.DataSource = dt.DefaultView
        Catch ex As Exception
            dg1.DataSource = Nothing
            dg1.Columns.Clear()
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub
    ''' <summary>
    ''' A record with a non-blank cFree1 becomes a row and one with a non-blank cFree2 becomes a
    ''' column; a single record can supply both. Each list is sorted by its own field before the
    ''' table is built.
    ''' </summary>
    Private Function getTable(ByVal mdls As Model.Base.InventoryFree.InfoCollection) As DataTable
        Dim fN As Model.Base.InventoryFree.Info.PropertyName = Model.Base.InventoryFree.Info.PN
        Dim mdls1 As New Model.Base.InventoryFree.InfoCollection
        Dim mdls2 As New Model.Base.InventoryFree.InfoCollection
        For Each mdl As Model.Base.InventoryFree.Info In mdls
            If Not Trim(mdl.A06_cFree1).ToLower = "" Then mdls1.Add(mdl)
            If Not Trim(mdl.A07_cFree2).ToLower = "" Then mdls2.Add(mdl)
        Next
        Common.ListHelper.Sort(mdls1, fN.A06_cFree1)
        Common.ListHelper.Sort(mdls2, fN.A07_cFree2)
        Return getTable(mdls1, mdls2)
    End Function
    Private Function getTable(ByVal mdls1 As Model.Base.InventoryFree.InfoCollection, ByVal mdls2 As Model.Base.InventoryFree.InfoCollection) As DataTable
        Dim dt As New DataTable
        Dim Define As New BLL.Other.Define
        ' The first column is named from the Free01 define and holds the cFree1 labels.
        Dim c01 As Object = Define.DefineByName(Model.Constant.DefineId.Free01, Nothing)
        dt.Columns.Add(c01)
        For Each mdl As Model.Base.InventoryFree.Info In mdls2
            ' A repeated cFree2 value, or one equal to the first column's name, makes Columns.Add
            ' throw DuplicateNameException, which ShowData catches.
            dt.Columns.Add(mdl.A07_cFree2, GetType(Double))
        Next
        ' Quantity cells in new rows start as DBNull until the user types into them.
        For Each mdl1 As Model.Base.InventoryFree.Info In mdls1
            Dim dr As DataRow = dt.NewRow
            dr.Item(c01) = mdl1.A06_cFree1
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Uses the same blank filter as getTable. It reports group 1 first, so only one message is
    ''' shown even when both groups are empty.
    ''' </summary>
    Private Function CheckInventoryFree(ByVal cInvCode As String) As Boolean
        Dim iReturn As Boolean = True
        Dim fBll As New BLL.Base.InventoryFree
        Dim fmdls As Model.Base.InventoryFree.InfoCollection = fBll.getInfoCollection.byInvCode(cInvCode)
        Dim mdls1 As New Model.Base.InventoryFree.InfoCollection
        Dim mdls2 As New Model.Base.InventoryFree.InfoCollection
        For Each mdl As Model.Base.InventoryFree.Info In fmdls
            If Not Trim(mdl.A06_cFree1).ToLower = "" Then mdls1.Add(mdl)
            If Not Trim(mdl.A07_cFree2).ToLower = "" Then mdls2.Add(mdl)
        Next
        If mdls1.Count = 0 Then
            Common.Debug.myMsg("存货[" & cInvCode & "]未设置自由项组1", "提示")
            iReturn = False
        ElseIf mdls2.Count = 0 Then
            Common.Debug.myMsg("存货[" & cInvCode & "]未设置自由项组2", "提示")
            iReturn = False
        Else
        End If
        Return iReturn
    End Function
    ''' <summary>
    ''' The checks run in order: service items are rejected, then both free flags must be on, then
    ''' both free groups must have entries. Any failure clears the code, name, unit and grid, but
    ''' leaves txtPrice unchanged.
    ''' </summary>
    Private Sub txtInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try


            Dim cInvCode As String = txtInvCode.Text
            Dim iBll As New BLL.Base.Inventory
            Dim iMdl As Model.Base.Inventory.InventoryInfo = iBll.getInventoryInfoCollection.byInvCode(cInvCode)
            If Not iMdl Is Nothing Then
                If iMdl.A21_bService Then
                    Common.Debug.myMsg("非法录入", "提示")
                    iMdl = Nothing
                ElseIf Not iMdl.A31_bFree1 Or Not iMdl.A32_bFree2 Then
                    Common.Debug.myMsg("存货必需启用自由项1和自由项2", "提示")
                    iMdl = Nothing
                ElseIf Not CheckInventoryFree(iMdl.A01_cInvCode) Then
                    iMdl = Nothing
                End If
            End If
            If Not iMdl Is Nothing Then


                txtInvName.Text = iMdl.A03_cInvName
                txtUnit.Text = iMdl.A11_cComUnitName
                ' The price is looked up only when a customer or vendor code was passed to the
                ' first constructor.
                If Not Me.cCusVenCode = "" Then
                    If Not Me.bType Then
                        txtPrice.Text = CusVenPrice.Price.getCusPrice(Me.cCusVenCode, iMdl.A01_cInvCode)
                    ElseIf Me.bType Then
                        txtPrice.Text = CusVenPrice.Price.getVenPrice(Me.cCusVenCode, iMdl.A01_cInvCode)
                    End If

                End If
                ' The grid is rebuilt only after the item has passed every check.
                ShowData(iMdl.A01_cInvCode)
            Else
                txtInvCode.Text = ""
                txtInvName.Text = ""
                txtUnit.Text = ""
                dg1.DataSource = Nothing
                dg1.Columns.Clear()
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting OK tells the caller to read OrderDetail; btnCancel closes without setting a
        ' result, which a modal form reports as Cancel.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
