' A Windows Forms screen for accounting vouchers that shows one voucher at a time and handles add,
' change, delete, save, check, print preview and Excel export. A ListNavigator holds the order
' list loaded from the BLL; the toolbar handler moves its current item, and ShowData then reloads
' that voucher in full and passes it to AccVouchHelper, which fills the header controls and the
' detail grid. Change, delete, save and check are gated in turn by user permission, an empty
' checker field and the month-end state of the voucher's month before the BLL is called. The
' detail grid carries a total row, marked by the memo "合计", which is removed before rows are added
' and recomputed after edits. While the toolbar is in any state other than Browse, the form
' refuses to close.
Imports System.ComponentModel
Imports ListNavigator
Imports Model
Imports Model.Order
Imports Common

Namespace Order
Friend Class AccVouch
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set once in the constructor; used to generate new voucher codes and to find the module id
    ''' for every month-end check.
    ''' </summary>
    Dim VouchType As String
    ''' <summary>
    ''' Backing field for cOrderCode; RefreshData reads it to choose which voucher to show after the
    ''' list is reloaded.
    ''' </summary>
    Dim _cOrderCode As String
    Dim Helper As AccVouchHelper
    Dim orderBll As BLL.Order.AccVouch
    ''' <summary>
    ''' Holds the OrderListCollection from the BLL; its CurrentItem is what ShowData loads.
    ''' </summary>
    Dim Nav As ListNavigator.ListNavigator

    ''' <summary>
    ''' After the base close, the hosting tab is closed as well, identified by this form's Tag.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    ''' The helper is built with a reference to the form before InitializeComponent, but
    ''' Helper.IniControl runs only after it, once the designer controls exist.
    ''' </summary>
    Sub New()
        Me.VouchType = Constant.VouchType.A26_凭证
        Me.Helper = New AccVouchHelper(Me)
        Me.orderBll = New BLL.Order.AccVouch
        Me.Nav = New ListNavigator.ListNavigator
        InitializeComponent()
        Helper.IniControl()
    End Sub

    ''' <summary>
    ''' Called once from Load; AddHandler is cumulative, so a second call would make each grid event
    ''' fire twice.
    ''' </summary>
    Private Sub AddHandlers()
        Helper.AddHandlers()
        AddHandler Me.colKeMuCode.EndEdit, AddressOf colKeMuCode_EndEdit
        AddHandler Me.dg1.CellBeginEdit, AddressOf dg1_CellBeginEdit
        AddHandler Me.dg1.CellEndEdit, AddressOf dg1_CellEndEdit
        AddHandler Me.dg1.CellEnter, AddressOf Me.dg1_CellEnter
    End Sub

    Public Property cOrderCode() As String
        Get
            Return _cOrderCode
        End Get
        Set(ByVal value As String)
            '定义该属性的目的是使得可以用NV方式双击进入模块时定位到相应单据
            _cOrderCode = value
            ' Before the list is loaded, only the code is stored and RefreshData positions on it
            ' later; after loading, the navigator jumps at once. If byCode finds nothing, ShowData
            ' receives Nothing and clears the screen.
            If Nav.DataSource IsNot Nothing Then
                Dim c As OrderListCollection = CType(Nav.DataSource, OrderListCollection)
                Nav.CurrentItem = c.byCode(Me.cOrderCode)
                ShowData()
            End If
        End Set
    End Property

    Private Sub RefreshData()
        '这里增加清空界面数据
        Helper.ClearData()
        Helper.eblFalse()

        ' Every refresh replaces the navigator's whole list with a fresh one from the BLL.
        Dim c As OrderListCollection = orderBll.getOrderList()
        Me.Nav.DataSource = c

        If Me.cOrderCode <> "" Then
            Me.Nav.CurrentItem = c.byCode(Me.cOrderCode)
            ShowData()
        Else
            ' With no requested code, the Last button click is simulated, so the handler's
            ' dg1.EndEdit and the usual Last navigation both run.
            TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T11_Last))
        End If
    End Sub

    Private Sub ShowData()
        Dim fd As Model.Order.OrderList = Nav.CurrentItem
        ' An empty list or an unmatched code leaves CurrentItem as Nothing, and the screen is
        ' cleared.
        If fd Is Nothing Then
            Helper.ClearData()
            Helper.eblFalse()
            Exit Sub
        End If

        Dim OrderInfo As Model.Order.AccVouch.AnOrderInfo = orderBll.getAnOrderInfo(fd.cCode)
        ' A voucher still in the list but no longer in the database comes back with no header; it
        ' is dropped from the navigator and ShowData recurses on whatever item is current after
        ' the removal, until a voucher loads or the list is empty.
        If OrderInfo.OrderInfo Is Nothing Then
            '从导航器中移除已经删除的记录
            Nav.DataSource.Remove(fd)
            ShowData() '重新显示记录
            Exit Sub
        End If

        Helper.ClearData()
        Helper.eblFalse()
        Helper.ShowData(OrderInfo)
    End Sub

    Private Sub AccVouch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandlers()
        RefreshData()
    End Sub

    ''' <summary>
    ''' The Exit button calls Me.Close, so it passes through this check too: an Add or Change must
    ''' first end in Save or Cancel.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        '如果处于编辑状态,则取消关闭操作(不能关闭)
        If TS.State <> Control.MyToolStrip.ToolStripState.Browse Then
            e.Cancel = True
            Common.Debug.myMsg("[" & Me.Text & "]" & "处于编辑状态", "提示")
        End If
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any cell still being edited so that totals, saves and navigation see the last
        ' typed value.
        dg1.EndEdit()
        Dim tsi As ToolStripItem = e.ClickedItem
        Select Case tsi.Name
            Case TS.T01_PrintPreview.Name
                If txtCode.Text = "" Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                '预览
                Try
                    Dim BillType As String
                    ' Preview reads the saved voucher from the database by txtCode, not from the
                    ' screen, so unsaved edits are not printed.
                    Dim m As Model.Order.AccVouch.AnOrderInfo = orderBll.getAnOrderInfo(txtCode.Text)
                    '为明细添加合计行数据
                    Helper.AddOrComputeTotalRow(m.OrdersInfos)
                    '单头数据
                    Dim dtH As DataTable = ConvertData.toTable_byModel(m.OrderInfo)
                    With Model.Order.AccVouch.OrderInfo.PN
                        ' A zero A05_iDoc becomes DBNull so the field prints blank rather than 0.
                        dtH.Rows(0).Item(.A05_iDoc) = IIf(m.OrderInfo.A05_iDoc = 0, DBNull.Value, m.OrderInfo.A05_iDoc)
                    End With
                    Functions.ChangeOrderList_AccVouch(dtH)
                    '单身数据
                    Dim dtB As DataTable = ConvertData.toTable(m.OrdersInfos, GetType(Model.Order.AccVouch.OrdersInfo))
                    '空格处理
                    For Each dr As DataRow In dtB.Rows
                        With Model.Order.AccVouch.OrdersInfo.PN
                            ' Zero amounts become DBNull so they print blank; a row with B05_iJF
                            ' 500 and B06_iDF 0 prints 500 and an empty cell.
                            Dim dF As Double = ConvertData.todbl(dr.Item(.B05_iJF))
                            Dim dD As Double = ConvertData.todbl(dr.Item(.B06_iDF))
                            dr.Item(.B05_iJF) = IIf(dF = 0, DBNull.Value, dF)
                            dr.Item(.B06_iDF) = IIf(dD = 0, DBNull.Value, dD)
                        End With
                    Next
                    Functions.ChangeOrderDetail_AccVouch(dtB) '返回中文字段
                    ' The form's full type name is the key passed to Print.Preview.Begin.
                    BillType = Me.GetType.ToString
                    Print.Preview.Begin(BillType, dtH, dtB)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T02_Export.Name
                If txtCode.Text = "" Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    '导出到Excel,此处只考虑明细数据
                    Dim m As Model.Order.AccVouch.AnOrderInfo = orderBll.getAnOrderInfo(txtCode.Text)
                    ' Unlike the preview, no total row is added before export.
                    Dim dt As DataTable = ConvertData.toTable(m.OrdersInfos, GetType(Model.Order.AccVouch.OrdersInfo))
                    Functions.ChangeOrderDetail_AccVouch(dt)
                    ExportExcel.DataToExcel.toExcel(dt)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T03_Add.Name
                '增加
                Helper.ClearData()
                Helper.eblTrue(True)
                '生成一个帐套内的唯一性编码
                txtCode.Text = NewOrderCode.NewOrderCode.getNewOrderCode(Me.VouchType, User.LoginInfo.LoginDate)
                '单据日期自动估为注册日期
                txtDate.Text = User.LoginInfo.LoginDate
                txtMaker.Text = User.LoginInfo.UserName

                '为保存时添加合计行做准备而先删除合计行
                Dim c As Model.Order.AccVouch.OrdersInfoCollection = dg1.DataSource
                ' Removing the old total row and computing it again leaves the new voucher's grid
                ' with a single freshly computed total row.
                Helper.RemoveTotalRow(c)
                dg1.RebindDataSource()

                '添加合计行数据
                Helper.AddOrComputeTotalRow(c)
                dg1.RebindDataSource()

            Case TS.T04_Change.Name
                '修改
                ShowData()
                '权限判断,时间控制等
                If Not DataPower.Power.Create().UserPower(User.LoginInfo.UserName, txtMaker.Text) Then
                    Common.Debug.myMsg("没有权限", "提示")
                    ' Each rejection below puts the toolbar back to Browse so the form is not left
                    ' in Change state.
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtCode.Text = "" Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If

                Dim ModuleId As String = Constant.VouchType.ModuleId(Me.VouchType)
                Dim ModuleName As String = Constant.ModuleId.toModuleName(ModuleId)
                ' CDate throws if txtDate holds text that is not a date; the month-end test uses
                ' the voucher's year and month.
                With CDate(txtDate.Text)
                    If Mend.Mend.isMend(ModuleId, .Year, .Month) Then
                        TS.State = Control.MyToolStrip.ToolStripState.Browse
                        Common.Debug.myMsg("[" & ModuleName & "]" & .Year & "年" & .Month & "月已经月结", "提示")
                        Exit Sub
                    End If
                End With

                Helper.eblTrue(False)


            Case TS.T05_Delete.Name
                '删除
                ShowData()
                '权限判断,时间控制等
                If Not DataPower.Power.Create().UserPower(User.LoginInfo.UserName, txtMaker.Text) Then
                    Common.Debug.myMsg("没有权限", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtCode.Text = "" Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If

                Dim ModuleId As String = Constant.VouchType.ModuleId(Me.VouchType)
                Dim ModuleName As String = Constant.ModuleId.toModuleName(ModuleId)
                With CDate(txtDate.Text)
                    If Mend.Mend.isMend(ModuleId, .Year, .Month) Then
                        Common.Debug.myMsg("[" & ModuleName & "]" & .Year & "年" & .Month & "月已经月结", "提示")
                        Exit Sub
                    End If
                End With

                If Common.Functions.Speer("确认要删除该单据吗?", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If

                Try
                    If orderBll.Delete(txtCode.Text) = ExecResult.Success Then
                        ' After a delete, the whole list is reloaded so the removed voucher leaves
                        ' the navigator.
                        RefreshData()
                    End If
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T06_Save.Name
                '保存
                '增加和修改2种方式
                Try
                    '检测数据	
                    If Helper.CheckData() = False Then
                        Exit Sub
                    End If

                    Dim ModuleId As String = Constant.VouchType.ModuleId(Me.VouchType)
                    Dim ModuleName As String = Constant.ModuleId.toModuleName(ModuleId)
                    ' Tested against the date on screen, so a date moved into a closed month is
                    ' rejected even if the stored month is open.
                    With CDate(txtDate.Text)
                        If Mend.Mend.isMend(ModuleId, .Year, .Month) Then
                            Common.Debug.myMsg("[" & ModuleName & "]" & .Year & "年" & .Month & "月已经月结", "提示")
                            Exit Sub
                        End If
                    End With
                    '保存
                    If TS.State = Control.MyToolStrip.ToolStripState.Add Then
                        If orderBll.Insert(Helper.CurrentOrder()) = ExecResult.Success Then
                            RefreshData()
                            TS.State = Control.MyToolStrip.ToolStripState.Browse
                        End If
                    ElseIf TS.State = Control.MyToolStrip.ToolStripState.Change Then
                        If orderBll.Update(Helper.CurrentOrder()) = ExecResult.Success Then
                            ShowData()
                            TS.State = Control.MyToolStrip.ToolStripState.Browse
                        End If
                    End If
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T07_Cancel.Name
                If (Common.Functions.Speer("是否放弃保存?", "提示") = MsgBoxResult.No) Then
                    Exit Sub
                End If
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                ' Which reload runs depends on txtCode.Enabled: when enabled, the whole list is
                ' reloaded; otherwise only the current voucher is, which discards the unsaved
                ' edits.
                If Me.txtCode.Enabled Then
                    RefreshData()
                Else
                    ShowData()
                End If

            Case TS.T08_First.Name
                ' Each navigation step moves the navigator and then reloads the full voucher for
                ' the new current item.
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
                '定位
                If Nav.Place("cCode") = Common.ExecResult.Success Then
                    ShowData()
                End If
            Case TS.T14_AddRow.Name
                '增加行
                Dim c As Model.Order.AccVouch.OrdersInfoCollection = dg1.DataSource
                '为保存时添加合计行做准备而先删除合计行
                Helper.RemoveTotalRow(c)
                Dim m As New Model.Order.AccVouch.OrdersInfo
                c.Add(m)
                dg1.RebindDataSource()

                '添加合计行数据
                Helper.AddOrComputeTotalRow(c)
                dg1.RebindDataSource()
            Case TS.T15_InsertRow.Name
                If dg1.CurrentRow IsNot Nothing Then
                    Dim c As Model.Order.AccVouch.OrdersInfoCollection = dg1.DataSource
                    Dim m As New Model.Order.AccVouch.OrdersInfo
                    ' The blank row goes above the current row, so on the total row it lands just
                    ' before it; no total is computed again here.
                    c.Insert(dg1.CurrentRow.Index, m)
                    dg1.RebindDataSource()
                End If

            Case TS.T16_DeleteRow.Name
                '删除行
                If dg1.CurrentRow IsNot Nothing Then
                    Dim c As Model.Order.AccVouch.OrdersInfoCollection = dg1.DataSource
                    Dim m As Model.Order.AccVouch.OrdersInfo = dg1.CurrentRow.DataBoundItem
                    ' Any current row is removed, and the total is then computed again from what
                    ' remains.
                    c.Remove(dg1.CurrentRow.DataBoundItem)
                    dg1.RebindDataSource()

                    '添加合计行数据
                    Helper.AddOrComputeTotalRow(c)
                    dg1.RebindDataSource()
                End If

            Case TS.T17_Check.Name
                ' Reloads from the database first, so the check or uncheck decision uses the saved
                ' checker, not screen edits.
                ShowData()
                If txtCode.Text = "" Then Exit Sub
                '检查是否月结后
                Dim ModuleId As String = Constant.VouchType.ModuleId(Me.VouchType)
                Dim ModuleName As String = Constant.ModuleId.toModuleName(ModuleId)
                With CDate(txtDate.Text)
                    If Mend.Mend.isMend(ModuleId, .Year, .Month) Then
                        Common.Debug.myMsg("[" & ModuleName & "]" & .Year & "年" & .Month & "月已经月结", "提示")
                        Exit Sub
                    End If
                End With

                Dim checkBll As New BLL.Order.AccVouch
                Dim currentOrder As Model.Order.AccVouch.AnOrderInfo = Me.Helper.CurrentOrder()

                '权限判断--审核人不为空时不允许再审核--审核人冲掉时不允许冲销
                '审核人为空时执行审核,审核人不为空时执行冲销审核
                If currentOrder.OrderInfo.A07_cChecker = "" Then
                    If checkBll.Check(currentOrder.OrderInfo.A01_cCode, User.LoginInfo.UserName, User.LoginInfo.LoginDate) = ExecResult.Success Then
                        ShowData()
                    End If
                Else
                    If currentOrder.OrderInfo.A07_cChecker <> "" Then
                        If checkBll.CancelCheck(currentOrder.OrderInfo.A01_cCode) = Common.ExecResult.Success Then
                            ShowData()
                        End If
                    End If
                End If
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Only the date is validated; the grid's CellBeginEdit uses this to block detail editing until
    ''' a date is entered.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim ok As Boolean = True
        If txtDate.Text = "" Then
            Common.Debug.myMsg("请先录入" & "[" & Me.txtDate.Caption & "]", "提示")
            ok = False
            ' Exit Function returns the function's default value, False, the same as ok at this
            ' point.
            Exit Function
        Else

        End If

        Return ok
    End Function

#Region "单身事件"
    Private Sub colKeMuCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim row As DataGridViewRow = dg1.CurrentRow
            Dim iM As Model.Order.AccVouch.OrdersInfo = row.DataBoundItem

            ' The code typed into the zoom column is trimmed to a string and looked up among the
            ' A05 grade base records.
            Dim cKeMuCode As String = ConvertData.tostr(CType(sender, Control.DataGridViewZoomColumn).Text, True)

            Dim bllG As New BLL.Base.GradeBase
            ' The whole collection is fetched from the BLL on every edit and then searched by
            ' code.
            Dim info As Model.Base.GradeBase.Info = bllG.getInfoCollection(Constant.GradeBaseType.A05_科目档案).byCode(cKeMuCode)
            If info IsNot Nothing Then
                iM.B03_cKeMuCode = info.A03_cCode
                iM.B04_cKeMuName = info.A04_cName
            Else
                ' An unknown code clears both code and name, so the row never keeps an unmatched
                ' code.
                iM.B03_cKeMuCode = ""
                iM.B04_cKeMuName = ""
            End If

            ' The bound object was changed directly, so the row is redrawn to show the new code
            ' and name.
            dg1.RefreshRow(row)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        If CheckData() = False Then
            e.Cancel = True
            Exit Sub
        End If
        Dim b As Model.Order.AccVouch.OrdersInfo = dg1.CurrentRow.DataBoundItem

        ' The total row is recognised only by its memo text, so any detail line whose memo equals
        ' "合计" is also locked.
        If b.B02_cMemo = "合计" Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        '添加或更新合计行 用于合计行的 借方或贷方数据
        Dim c As Model.Order.AccVouch.OrdersInfoCollection = dg1.DataSource
        ' Runs after every cell edit so the total row's debit and credit follow each changed
        ' amount.
        Helper.AddOrComputeTotalRow(c)
    End Sub

    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Keeps exactly one cell selected, the one just entered.
        Dim col As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim dgc As DataGridViewCell = dg1.CurrentCell
        '取消所有的选中单元
        For Each item As DataGridViewCell In dg1.SelectedCells
            item.Selected = False
        Next
        '选中当前单元
        dgc.Selected = True
        '根据是否可编辑设置字体颜色
        dg1.DefaultCellStyle.SelectionBackColor = IIf(col.ReadOnly, Color.White, SystemColors.Highlight)
        dg1.DefaultCellStyle.SelectionForeColor = IIf(col.ReadOnly, Color.Black, Color.White)

    End Sub
#End Region

End Class
End Namespace
