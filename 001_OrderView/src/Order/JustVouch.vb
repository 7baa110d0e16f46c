' A form for viewing and editing inventory adjustment documents, driven entirely by the toolbar
' TS. A ListNavigator holds the document list from the business layer and points at the current
' document. ShowData reloads that document and hands it to JustVouchHelper, which fills the header
' controls and the detail grid dg1. The grid is bound to an OrdersInfo collection whose last entry
' is a total row, so row edits remove, re-add or recompute that row. Changing, deleting, saving
' and checking each first confirm that the document's month is not closed for its module.
Imports Control
Imports Common
Imports Model.Constant.VouchType
Imports Model.Order.JustVouch
Imports Model.Base.Inventory
Imports Model.Base.BaseRecord

Namespace Order
Friend Class JustVouch

#Region "定义"
    ''' <summary>
    ''' Document type used to generate new codes and to find the module for the month-closed checks.
    ''' </summary>
    Private VouchType As String = A25_存货调整单
    ''' <summary>
    ''' Backing field for cOrderCode, the code of the document to show or the one last requested.
    ''' </summary>
    Private _cOrderCode As String

    ''' <summary>
    ''' Helper is created by a field initializer, which VB runs before the constructor body, so it
    ''' already exists when IniControl is called.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        Helper.IniControl()

    End Sub

    Dim Helper As New JustVouchHelper(Me)
    Private orderBll As New BLL.Order.JustVouch
    Private Nav As New ListNavigator.ListNavigator

#End Region

#Region "Events"

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Tells the host to close the tab that this form's Tag identifies, so the tab goes away
        ' with the form.
        Variable.Logic.CloseTabByMsg(Tag)
    End Sub

    ''' <summary>
    ''' 加载事件处理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddHandlers()

        ' Helper's own handlers are attached before the grid and lookup handlers below.
        Helper.AddHandlers()

        AddHandler colWhName.EndEdit, AddressOf colWhName_EndEdit
        AddHandler txtPsnName.EndEdit, AddressOf txtPsnName_EndEdit
        ' Clicking the zoom button on the person box runs the same department fill as finishing an
        ' edit.
        AddHandler txtPsnName.ZoomClick, AddressOf txtPsnName_EndEdit
        AddHandler colInvCode.EndEdit, AddressOf colInvCode_EndEdit

        AddHandler dg1.CellBeginEdit, AddressOf dg1_CellBeginEdit
        AddHandler dg1.CellEndEdit, AddressOf dg1_CellEndEdit
        AddHandler dg1.CellEnter, AddressOf dg1_CellEnter

    End Sub

    ''' <summary>
    ''' Setting the code only moves the navigator and redisplays once a list has been loaded. Before
    ''' that, the value is just stored and RefreshData uses it on load.
    ''' </summary>
    Public Property cOrderCode() As String
        Get
            Return _cOrderCode
        End Get
        Set(ByVal value As String)
            _cOrderCode = value
            If Nav.DataSource IsNot Nothing Then
                Dim col As Model.Order.OrderListCollection = CType(Nav.DataSource, Model.Order.OrderListCollection)
                Nav.CurrentItem = col.byCode(cOrderCode)
                ShowData()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reloads the whole document list and shows either the requested document or the last one.
    ''' </summary>
    Private Sub RefreshData()

        ' The form is cleared and locked before the list is fetched, so nothing stale stays
        ' visible if the fetch fails.
        Helper.ClearData()
        Helper.eblFalse()

        Dim col As Model.Order.OrderListCollection = orderBll.getOrderList
        Nav.DataSource = col
        If cOrderCode <> "" Then
            Nav.CurrentItem = col.byCode(cOrderCode)
            ShowData()
        Else
            ' With no requested code, this acts as if Last had been clicked: the navigator moves
            ' to the final document and it is shown.
            TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T11_Last))
        End If

    End Sub

    ''' <summary>
    ''' Shows the navigator's current document, or an empty locked form when there is none.
    ''' </summary>
    Private Sub ShowData()

        Dim mdl As Model.Order.OrderList = Nav.CurrentItem

        If mdl Is Nothing Then
            Helper.ClearData()
            Helper.eblFalse()
        Else
            ' The document is fetched again by code rather than taken from the list entry, so the
            ' form reflects what is stored now.
            Dim Info As AnOrderInfo = orderBll.getAnOrderInfo(mdl.cCode)

            If Info.OrderInfo Is Nothing Then
                ' A list entry whose document no longer exists is dropped and the call repeats on
                ' the new current item. This continues until a live document is found or the list
                ' runs out.
                Nav.DataSource.Remove(mdl)
                ShowData()
            Else
                Helper.ClearData()
                Helper.eblFalse()
                Helper.ShowData(Info)
            End If
        End If

    End Sub

#End Region

    Private Sub JustVouch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandlers()
        ' When the templates for this document type cannot be shown, loading stops here and no
        ' data is fetched.
        If Functions.ShowTemplates(Model.Constant.VouchType.A25_存货调整单, Me, cboTemplate) = ExecResult.Failure Then Return
        RefreshData()

    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        MyBase.OnClosing(e)
        ' State 0 is the non-editing state. Closing is refused in any other state so unsaved edits
        ' are not lost.
        If TS.State <> 0 Then
            e.Cancel = True
            Common.Debug.myMsg("[" + Me.Text + "]处于编辑状态", "提示")
        End If

    End Sub

    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked

        ' Commits any cell still being edited, so every toolbar action below sees the grid's
        ' latest values.
        dg1.EndEdit()

        Select Case e.ClickedItem.Name

            Case TS.T01_PrintPreview.Name

                ' In a single-line If, the colon-joined Return belongs to the If, so it runs only
                ' when there is no document code.
                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Return

                Try

                    Dim mdl As AnOrderInfo = orderBll.getAnOrderInfo(txtCode.Text)
                    ' The total row is added to the fetched details before conversion, so the
                    ' printed detail table carries the totals. The master and detail tables are
                    ' then reshaped for this document type and previewed under the form's type
                    ' name.
                    Helper.AddOrComputeTotalRow(mdl.OrdersInfos)
                    Dim MasterTable As DataTable = ConvertData.toTable_byModel(mdl.OrderInfo)
                    Functions.ChangeOrderList_JustVouch(MasterTable)
                    Dim DetailTable As DataTable = ConvertData.toTable(mdl.OrdersInfos, GetType(Model.Order.JustVouch.OrdersInfo))
                    Functions.ChangeOrderDetail_JustVouch(DetailTable)
                    Dim FormName As String = Me.GetType.ToString
                    Print.Preview.Begin(FormName, MasterTable, DetailTable)

                Catch er As Exception
                    Common.Debug.myMsg(er.Message, "提示")
                End Try

            Case TS.T02_Export.Name

                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Return

                Try

                    Dim mdl As AnOrderInfo = orderBll.getAnOrderInfo(txtCode.Text)
                    ' The export uses the details without the total row that the print path adds.
                    Dim DetailTable As DataTable = ConvertData.toTable(mdl.OrdersInfos, GetType(Model.Order.JustVouch.OrdersInfo))
                    Functions.ChangeOrderDetail_JustVouch(DetailTable)
                    ExportExcel.DataToExcel.toExcel(DetailTable)

                Catch er As Exception
                    Common.Debug.myMsg(er.Message, "提示")
                End Try

            Case TS.T03_Add.Name

                Helper.ClearData()
                ' eblTrue(True) unlocks the form for a new document; the Change branch passes
                ' False instead.
                Helper.eblTrue(True)

                ' The new code is generated from the document type and the login date, and the
                ' login date also becomes the document date.
                txtCode.Text = NewOrderCode.NewOrderCode.getNewOrderCode(VouchType, User.LoginInfo.LoginDate)
                txtDate.Text = CStr(User.LoginInfo.LoginDate)
                txtMaker.Text = User.LoginInfo.UserName

                Dim Data As OrdersInfoCollection = dg1.DataSource
                ' The total row is removed and rebuilt after clearing, so the empty grid starts
                ' with exactly one fresh total row at the end. Each list change is followed by a
                ' rebind so the grid shows it.
                Helper.RemoveTotalRow(Data)
                dg1.RebindDataSource()
                Helper.AddOrComputeTotalRow(Data)
                dg1.RebindDataSource()

            Case TS.T04_Change.Name

                ' The document is reloaded first, so the maker, checker and date tested below are
                ' current and not whatever the form last showed.
                ShowData()

                ' Only a user the power check accepts for this document's maker may change it.
                ' Failures reset the toolbar to state 0, which leaves editing mode.
                If DataPower.Power.Create.UserPower(User.LoginInfo.UserName, txtMaker.Text) = False Then Common.Debug.myMsg("没有权限", "提示") : TS.State = 0 : Exit Sub

                If txtCode.Text = "" Then TS.State = 0 : Exit Sub

                ' A checked document cannot be changed until its check is cancelled through the
                ' Check button.
                If txtChecker.Text <> "" Then Common.Debug.myMsg("该单据已经审核", "提示") : TS.State = 0 : Exit Sub

                Dim ModuleId As String = Global.Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Global.Model.Constant.ModuleId.toModuleName(ModuleId)
                ' The text box is converted to a Date implicitly. Its year and month select the
                ' period whose closed status is tested.
                Dim Dat As Date = txtDate.Text
                If Mend.Mend.isMend(ModuleId, Dat.Year, Dat.Month) Then TS.State = 0 : Common.Debug.myMsg("[" & ModuleName & "]" & Dat.Year & "年" & Dat.Month & "月已经月结", "提示") : Return

                Helper.eblTrue(False)

            Case TS.T05_Delete.Name

                ShowData()

                If DataPower.Power.Create.UserPower(User.LoginInfo.UserName, txtMaker.Text) = False Then Common.Debug.myMsg("没有权限", "提示") : TS.State = 0 : Exit Sub

                If txtCode.Text = "" Then TS.State = 0 : Exit Sub

                If txtChecker.Text <> "" Then Common.Debug.myMsg("该单据已经审核", "提示") : TS.State = 0 : Exit Sub

                Dim ModuleId As String = Global.Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Global.Model.Constant.ModuleId.toModuleName(ModuleId)
                Dim Dat As Date = txtDate.Text
                If Mend.Mend.isMend(ModuleId, Dat.Year, Dat.Month) Then Common.Debug.myMsg("[" & ModuleName & "]" & Dat.Year & "年" & Dat.Month & "月已经月结", "提示") : Return

                ' Deletion also requires a Yes answer; after a successful delete the list is
                ' reloaded because the current entry is gone.
                If Common.Functions.Speer("确认要删除该单据吗?", "提示") = MsgBoxResult.No Then Exit Sub

                Try
                    If orderBll.Delete(txtCode.Text) = ExecResult.Success Then
                        RefreshData()
                    End If
                Catch er As Exception
                    Common.Debug.myMsg(er.Message, "提示")
                End Try

            Case TS.T06_Save.Name

                Try

                    ' Validation is left to Helper.CheckData; a False result aborts the save
                    ' without a message from here.
                    If Helper.CheckData = False Then Exit Sub

                    Dim ModuleId As String = Global.Model.Constant.VouchType.ModuleId(VouchType)
                    Dim ModuleName As String = Global.Model.Constant.ModuleId.toModuleName(ModuleId)
                    Dim Dat As Date = txtDate.Text
                    If Mend.Mend.isMend(ModuleId, Dat.Year, Dat.Month) Then Common.Debug.myMsg("[" & ModuleName & "]" & Dat.Year & "年" & Dat.Month & "月已经月结", "提示") : Return

                    ' The toolbar state chooses insert or update. After an insert the whole list
                    ' is reloaded so the new document appears; after an update only the current
                    ' document is redisplayed.
                    If TS.State = MyToolStrip.ToolStripState.Add Then

                        If orderBll.Insert(Helper.CurrentOrder) = ExecResult.Success Then
                            RefreshData()
                            TS.State = MyToolStrip.ToolStripState.Browse
                        End If

                    ElseIf TS.State = MyToolStrip.ToolStripState.Change Then

                        If orderBll.Update(Helper.CurrentOrder) = ExecResult.Success Then
                            ShowData()
                            TS.State = MyToolStrip.ToolStripState.Browse
                        End If

                    End If

                Catch er As Exception
                    Common.Debug.myMsg(er.Message, "提示")
                End Try

            Case TS.T07_Cancel.Name

                If Common.Functions.Speer("是否放弃保存?", "提示") = MsgBoxResult.No Then Exit Sub

                TS.State = MyToolStrip.ToolStripState.Browse

                ' The code box's Enabled state chooses whether the whole list is reloaded or only
                ' the current document is shown again.
                If txtCode.Enabled Then
                    RefreshData()
                Else
                    ShowData()
                End If

            Case TS.T08_First.Name

                Nav.NavigationFirst()
                ShowData()

            Case TS.T09_Previous.Name

                Nav.NavigationPrevious()
                ShowData()

            Case TS.T10_Next.Name

                Nav.NavigationNext()
                ShowData()

            Case TS.T11_Last.Name

                Nav.NavigationLast()
                ShowData()

            Case TS.T12_Place.Name

                ' Lets the user locate a document by its cCode field. The display is refreshed
                ' only when a match is found.
                If Nav.Place("cCode") = ExecResult.Success Then ShowData()

            Case TS.T14_AddRow.Name

                Dim data As OrdersInfoCollection = dg1.DataSource
                ' The total row is taken out before appending, so the new line lands above it. The
                ' row is then rebuilt so it stays last and includes the new line.
                Helper.RemoveTotalRow(data)
                Dim Model As New OrdersInfo
                data.Add(Model)
                dg1.RebindDataSource()
                Helper.AddOrComputeTotalRow(data)
                dg1.RebindDataSource()

            Case TS.T15_InsertRow.Name

                ' The blank line is inserted at the current row's index, so it appears above the
                ' selected row. That includes the total row when it is the one selected.
                If dg1.CurrentRow Is Nothing = False Then

                    Dim data As OrdersInfoCollection = dg1.DataSource
                    Dim Model As New OrdersInfo
                    data.Insert(dg1.CurrentRow.Index, Model)
                    dg1.RebindDataSource()

                End If

            Case TS.T16_DeleteRow.Name

                If dg1.CurrentRow Is Nothing = False Then
                    Dim data As OrdersInfoCollection = dg1.DataSource
                    Dim mdl As OrdersInfo = dg1.CurrentRow.DataBoundItem
                    ' Removes whichever row is current. AddOrComputeTotalRow afterwards brings the
                    ' totals back in line with the rows that remain.
                    data.Remove(CType(dg1.CurrentRow.DataBoundItem, OrdersInfo))
                    dg1.RebindDataSource()
                    Helper.AddOrComputeTotalRow(data)
                    dg1.RebindDataSource()
                End If

            Case TS.T17_Check.Name

                ' The document is reloaded so the checker and accounter tested below reflect
                ' stored values.
                ShowData()

                If txtCode.Text = "" Then Return

                Dim ModuleId As String = Global.Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Global.Model.Constant.ModuleId.toModuleName(ModuleId)
                Dim Dat As Date = txtDate.Text
                If Mend.Mend.isMend(ModuleId, Dat.Year, Dat.Month) Then Common.Debug.myMsg("[" & ModuleName & "]" & Dat.Year & "年" & Dat.Month & "月已经月结", "提示") : Return

                Dim checkBll As New BLL.Order.JustVouch
                Dim orderModel As AnOrderInfo = Helper.CurrentOrder

                ' The button toggles: a document with no checker is checked by the login user on
                ' the login date. A checked one has its check cancelled unless it has already been
                ' posted to the accounts (A11_cAccounter set).
                If orderModel.OrderInfo.A09_cChecker = "" Then
                    If checkBll.Check(orderModel.OrderInfo.A01_cCode, User.LoginInfo.UserName, User.LoginInfo.LoginDate) = ExecResult.Success Then ShowData()
                ElseIf orderModel.OrderInfo.A09_cChecker <> "" Then
                    If orderModel.OrderInfo.A11_cAccounter <> "" Then Common.Debug.myMsg("该单据已经记帐", "提示") : Return
                    If checkBll.CancelCheck(orderModel.OrderInfo.A01_cCode) = ExecResult.Success Then ShowData()
                End If

            Case TS.T20_Refresh.Name

                RefreshData()

            Case TS.T21_Exit.Name

                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Form-level guard used by dg1_CellBeginEdit: it refuses grid editing while the document date
    ''' is empty.
    ''' </summary>
    Private Function CheckData() As Boolean

        CheckData = True

        If txtDate.Text = "" Then
            Common.Debug.myMsg("请先录入[" & txtDate.Caption & "]", "提示")
            Return False
        End If

    End Function

    Private Sub TS_StateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS.StateChanged

        ' Templates can only be switched while browsing, so a layout change cannot interrupt an
        ' edit.
        cboTemplate.Enabled = IIf(TS.State = MyToolStrip.ToolStripState.Browse, True, False)

    End Sub

    Private Sub cboTemplate_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedValueChanged
        ' The selected value is converted through a double to an integer; an id of 0 means no
        ' template and nothing is shown.
        Dim id As Integer = CInt(ConvertData.todbl(cboTemplate.SelectedValue))
        If id = 0 Then Return
        OrderTemplate.OrderTemplate.Create.ShowTemplate(id, pnl)
    End Sub

    ''' <summary>
    ''' Fills the department from the chosen person only when no department has been entered yet, so
    ''' a department the user already chose is not overwritten.
    ''' </summary>
    Private Sub txtPsnName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim PsnCode As String = txtPsnName.Value
            Dim personBll As New BLL.Base.Person
            Dim Info As Model.Base.Person.Info = personBll.getInfoCollection.byPsnCode(PsnCode)
            If Info IsNot Nothing Then
                If txtDepName.Value = "" Then
                    txtDepName.Text = Info.A04_cDepName
                    txtDepName.Value = Info.A03_cDepCode
                End If
            End If
        Catch er As Exception
            Common.Debug.myMsg(er.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the warehouse code typed in the grid against the warehouse records. An unknown code
    ''' clears both warehouse fields instead of keeping stale ones.
    ''' </summary>
    Private Sub colWhName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim mdl As OrdersInfo = row.DataBoundItem
            Dim colValue As DataGridViewZoomColumn = sender
            ' The warehouse lookup reads the column's Value, while the inventory lookup below
            ' reads its Text.
            Dim Code As String = ConvertData.tostr(colValue.Value, True)

            Dim recordBll As New BLL.Base.BaseRecord
            Dim Info As Model.Base.BaseRecord.Info = recordBll.getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案).byCode(Code)

            If Info IsNot Nothing Then
                mdl.B02_cWhCode = Info.A03_cCode
                mdl.B03_cWhName = Info.A04_cName
            Else
                mdl.B02_cWhCode = ""
                mdl.B03_cWhName = ""
            End If

            ' The bound object was changed directly, so the row must be refreshed for the grid to
            ' show it.
            dg1.RefreshRow(row)

        Catch er As Exception
            Common.Debug.myMsg(er.Message, "提示")
        End Try

    End Sub

    Private Sub colInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim mdl As Model.Order.JustVouch.OrdersInfo = row.DataBoundItem
            Dim colValue As DataGridViewZoomColumn = sender
            Dim Code As String = ConvertData.tostr(colValue.Text, True)

            Dim inventoryBll As New BLL.Base.Inventory
            Dim Inventory As Model.Base.Inventory.InventoryInfo = inventoryBll.getInventoryInfo(Code)
            If Inventory IsNot Nothing Then
                ' Service items are refused here and then handled exactly like an unknown code.
                If Inventory.A21_bService = True Then Common.Debug.myMsg("非法存货", "提示") : Inventory = Nothing
            End If

            If Inventory IsNot Nothing Then
                mdl.B05_cInvAddCode = Inventory.A02_cInvAddCode
                mdl.B06_cInvName = Inventory.A03_cInvName
                mdl.B07_cInvStd = Inventory.A04_cInvStd
                mdl.B08_cInvCCode = Inventory.A05_cInvCCode
                mdl.B09_cInvCName = Inventory.A06_cInvCName
                mdl.B10_cDef1_Inv = Inventory.A33_cDef1_Inv
                mdl.B11_cDef2_Inv = Inventory.A34_cDef2_Inv
                mdl.B12_cDef3_Inv = Inventory.A35_cDef3_Inv
                ' Free items and batch are reset on a match, since values chosen for the previous
                ' item do not carry over to a new one.
                mdl.B13_cFree1 = ""
                mdl.B14_cFree2 = ""
                mdl.B15_cBatch = ""
                mdl.B16_cComUnitCode = Inventory.A10_cComUnitCode
                mdl.B17_cComUnitName = Inventory.A11_cComUnitName
            Else
                ' On no match the inventory code itself is cleared too, leaving the line blank.
                mdl.B04_cInvCode = ""
                mdl.B05_cInvAddCode = ""
                mdl.B06_cInvName = ""
                mdl.B07_cInvStd = ""
                mdl.B08_cInvCCode = ""
                mdl.B09_cInvCName = ""
                mdl.B10_cDef1_Inv = ""
                mdl.B11_cDef2_Inv = ""
                mdl.B12_cDef3_Inv = ""
                mdl.B13_cFree1 = ""
                mdl.B14_cFree2 = ""
                mdl.B15_cBatch = ""
                mdl.B16_cComUnitCode = ""
                mdl.B17_cComUnitName = ""
            End If

            dg1.RefreshRow(row)

        Catch er As Exception
            Common.Debug.myMsg(er.Message, "提示")
        End Try

    End Sub

    Private Sub dg1_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs)

        ' Editing is blocked until a document date exists, and always on the total row, which is
        ' recognised by "合计" in its inventory code column.
        If Not CheckData() Then
            e.Cancel = True
        Else
            Dim mdl As OrdersInfo = dg1.CurrentRow.DataBoundItem
            If mdl.B04_cInvCode = "合计" Then
                e.Cancel = True
            Else

            End If
        End If

    End Sub

    Private Sub dg1_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim Info As OrdersInfoCollection = dg1.DataSource
        ' Totals are recomputed after every cell edit so the total row tracks quantities as they
        ' are typed.
        Helper.AddOrComputeTotalRow(Info)
    End Sub

    ''' <summary>
    ''' Shows the item's minimum and maximum stock from its inventory record, and the current
    ''' on-hand quantity. That quantity is looked up for the row's exact warehouse, item, free items
    ''' and batch.
    ''' </summary>
    Private Sub ShowStockInfo(ByVal mdl As OrdersInfo, ByVal Inv As InventoryInfo)
        Dim WhCode As String = mdl.B02_cWhCode
        Try
            ' Single-line If with Else: both limits are filled when the item exists, and both are
            ' blanked otherwise.
            If Inv IsNot Nothing Then txtMinStock.Text = Inv.A27_iLowStock : txtMaxStock.Text = Inv.A26_iTopStock Else txtMinStock.Text = "" : txtMaxStock.Text = ""
            Dim stockBll As New BLL.ST.Stock
            Dim Info As Model.ST.CurrentStockInfo = stockBll.getCurrentStockInfo(WhCode, mdl.B04_cInvCode, mdl.B13_cFree1, mdl.B14_cFree2, mdl.B15_cBatch)
            If Info IsNot Nothing Then txtStock.Text = Info.A21_iQuantity Else txtStock.Text = ""
        Catch er As Exception
            Common.Debug.myMsg(er.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

        '自由项置为只读
        Dim col As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim cell As DataGridViewCell = dg1.CurrentCell
        Dim mdlD As Model.Order.JustVouch.OrdersInfo = dg1.CurrentRow.DataBoundItem
        Dim Inventory As Model.Base.Inventory.InventoryInfo

        Dim inventoryBll As New BLL.Base.Inventory

        ' Inventory keeps its default Nothing when the row has no item, which makes the free-item
        ' and batch columns read-only below.
        If mdlD.B04_cInvCode <> "" Then

            Inventory = inventoryBll.getInventoryInfo(mdlD.B04_cInvCode)
            ShowStockInfo(mdlD, Inventory)

        Else

            txtStock.Text = ""
            txtMinStock.Text = ""
            txtMaxStock.Text = ""

        End If

        ' The free-item and batch columns are editable only when the row's inventory item has
        ' those features turned on. ReadOnly is set on the whole column each time a cell is
        ' entered, so it always matches the current row.
        If col Is colInvFree1 Then

            If Inventory Is Nothing Then
                col.ReadOnly = True
            ElseIf Inventory.A31_bFree1 Then
                col.ReadOnly = False
            Else
                col.ReadOnly = True
            End If

        ElseIf col Is colInvFree2 Then

            If Inventory Is Nothing Then
                col.ReadOnly = True
            ElseIf Inventory.A32_bFree2 Then
                col.ReadOnly = False
            Else
                col.ReadOnly = True
            End If

        ElseIf col Is colBatch Then

            If Inventory Is Nothing Then
                col.ReadOnly = True
            ElseIf Inventory.A28_bBatch Then
                col.ReadOnly = False
            Else
                col.ReadOnly = True
            End If

        End If

        Dim C As DataGridViewCell
        ' All other selected cells are cleared, so only the entered cell stays selected.
        For Each C In dg1.SelectedCells
            C.Selected = False
        Next
        cell.Selected = True

        ' A read-only cell gets a plain white-on-black selection, while an editable cell gets the
        ' system highlight, so the user can see whether the cell accepts input.
        dg1.DefaultCellStyle.SelectionBackColor = IIf(col.ReadOnly, Color.White, SystemColors.Highlight)
        dg1.DefaultCellStyle.SelectionForeColor = IIf(col.ReadOnly, Color.Black, Color.White)

    End Sub

End Class
End Namespace
