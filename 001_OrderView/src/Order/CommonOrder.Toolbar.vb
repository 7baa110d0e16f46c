' Handles toolbar clicks on the shared order form by dispatching first on the clicked item's name
' and then, in a second pass, on its text. Print preview and Excel export reload the order through
' bll and flatten it into DataTables. Add, change, delete, save and cancel move TS.State between
' browse, add and change, with permission, checker, source and month-end guards in front of any
' edit. Row commands edit the OrdersInfoCollection bound to dg1 directly, taking out and
' recomputing the total row around changes and rebinding after each step. Checking, closing and
' navigation redisplay the order with ShowData after they act.
Imports NewOrderCode.NewOrderCode
Namespace Order
Partial Class CommonOrder
    Inherits System.Windows.Forms.Form

#Region "变量"
#End Region

#Region "工具栏-公用代码"
    ''' <summary>
    ''' Both Select blocks run for each click, so an item that matches no name case can still act
    ''' through its caption in the second block.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Ending the grid edit first commits any cell still being typed into its bound row object,
        ' so saves, row commands and totals below see the latest values.
        dg1.EndEdit()
        Select Case e.ClickedItem.Name

            Case TS.T01_PrintPreview.Name
                '-----打印预览
                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Return
                Try
                    Dim AnOrderInfo As Model.Order.CommonOrder.AnOrderInfo
                    ' The order is reloaded by voucher type and code rather than read from the
                    ' form, so unsaved edits on screen do not appear in the preview.
                    AnOrderInfo = bll.getAnOrderInfo(VouchType, txtCode.Text)
                    ' A total row is added or recomputed on the reloaded detail list so the
                    ' printed detail carries totals.
                    Helper.AddOrComputeTotalRow(AnOrderInfo.OrdersInfos)
                    Dim _DtOrderMain As DataTable = Common.ConvertData.toTable_byModel(AnOrderInfo.OrderInfo)
                    Functions.ChangeOrderList_CommonOrder(_DtOrderMain, VouchType)
                    Dim _DtOrderDetail As DataTable = Common.ConvertData.toTable(AnOrderInfo.OrdersInfos, GetType(Model.Order.CommonOrder.OrdersInfo))
                    Functions.ChangeOrderDetail_CommonOrder(_DtOrderDetail, VouchType)
                    ' The report name joins the form's type name and the voucher type, so each
                    ' voucher type can have its own print layout.
                    Dim FormName As String = Me.GetType().ToString() + "_" + VouchType
                    ' Only delivery orders get three extra balance columns, filled from the form's
                    ' text boxes into the single header row at index 0; a text that cannot convert
                    ' to Double makes the assignment throw, which the Catch below reports.
                    If VouchType = Model.Constant.VouchType.A04_发货单 Then
                        _DtOrderMain.Columns.Add("上期结欠", GetType(Double))
                        _DtOrderMain.Columns.Add("本单金额", GetType(Double))
                        _DtOrderMain.Columns.Add("累计结欠", GetType(Double))
                        Dim dr As DataRow = _DtOrderMain.Rows(0)
                        dr("上期结欠") = txtPreBalance.Text
                        dr("本单金额") = txtOrderMoney.Text
                        dr("累计结欠") = txtBalance.Text
                    End If
                    Print.Preview.Begin(FormName, _DtOrderMain, _DtOrderDetail)
                Catch ex As Exception
                    ' Any failure while loading, converting or previewing is shown as a message
                    ' instead of leaving the click handler.
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T02_Export.Name
                '-----输出到Excel
                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Return
                Try
                    Dim AnOrderInfo As Model.Order.CommonOrder.AnOrderInfo
                    AnOrderInfo = bll.getAnOrderInfo(VouchType, txtCode.Text)
                    ' Export writes only the detail table, with no header data and no total row
                    ' added.
                    Dim _DtOrderDetail As DataTable = Common.ConvertData.toTable(AnOrderInfo.OrdersInfos, GetType(Model.Order.CommonOrder.OrdersInfo))
                    Functions.ChangeOrderDetail_CommonOrder(_DtOrderDetail, VouchType)
                    ExportExcel.DataToExcel.toExcel(_DtOrderDetail)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T03_Add.Name
                '-----增加

#Region "------增加"
                ' A new order starts from a cleared form, then takes its code, date and maker from
                ' the login context.
                Helper.ClearData()
                '-----设置MyToolStrip控件状态

                Helper.eblTrue(True)

                '-----设置单号

                txtCode.Text = getNewOrderCode(VouchType, User.LoginInfo.LoginDate)

                '-----设置日期

                txtDate.Text = User.LoginInfo.LoginDate

                '制单人
                txtMaker.Text = User.LoginInfo.UserName

                '-----设置明细表数据

                Dim OrdersInfos As Model.Order.CommonOrder.OrdersInfoCollection = dg1.DataSource
                ' Assembly and disassembly orders start with no detail rows, and form-conversion
                ' orders start with exactly one before-row and one after-row; other voucher types
                ' leave the bound collection untouched here.
                If VouchType = Model.Constant.VouchType.A14_组装单 Or VouchType = Model.Constant.VouchType.A15_拆卸单 Then

                    OrdersInfos.Clear()

                ElseIf VouchType = Model.Constant.VouchType.A16_形态转换单 Then

                    OrdersInfos.Clear()

                    Dim OrderInfo As New Model.Order.CommonOrder.OrdersInfo
                    OrderInfo.AutoCompute = True
                    OrderInfo.B02_cRowType = "转换前"
                    OrdersInfos.Add(OrderInfo)

                    OrderInfo = New Model.Order.CommonOrder.OrdersInfo
                    OrderInfo.AutoCompute = True
                    OrderInfo.B02_cRowType = "转换后"
                    OrdersInfos.Add(OrderInfo)

                End If

                ' The total row is dropped and then rebuilt, with a rebind after each step, so the
                ' totals match the rows just set up.
                Helper.RemoveTotalRow(OrdersInfos)

                Me.dg1.RebindDataSource()

                Helper.AddOrComputeTotalRow(OrdersInfos)

                Me.dg1.RebindDataSource()
#End Region

            Case TS.T04_Change.Name
                '-----修改

#Region "------修改"

                ' ShowData runs first, so the guards below read the values it has just put into
                ' the form.
                ShowData()


                ' Each failed guard sets TS.State back to browse before returning.
                If DataPower.Power.Create.UserPower(User.LoginInfo.UserName, txtMaker.Text) = False Then

                    Common.Debug.myMsg("没有权限", "提示")

                    TS.State = Control.MyToolStrip.ToolStripState.Browse

                    Return

                End If


                If txtCode.Text = "" Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If

                ' A non-empty checker blocks editing of a checked order, and a non-empty source
                ' blocks an order generated from another document, whose source is named in the
                ' message.
                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If


                If txtSource.Text <> "" Then
                    Common.Debug.myMsg("该单据由" & txtSource.Text & "生成,不能修改", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If


                ' The voucher type maps to a module id, and if that module is closed for the order
                ' date's year and month, editing is refused; an order dated in month 3 is tested
                ' as isMend(id, year, 3). CDate throws here if the date text cannot be parsed.
                Dim sModuleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim sModuleTitle As String = Model.Constant.ModuleId.toModuleName(sModuleId)
                Dim dDate As Date = CDate(txtDate.Text)

                If Mend.Mend.isMend(sModuleId, dDate.Year, dDate.Month) Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Common.Debug.myMsg("[" & sModuleTitle & "]" & dDate.Year & "年" & dDate.Month & "月已经月结", "提示")
                    Return
                End If


                ' Editing is switched on only after all the guards above have passed.
                Helper.eblTrue(False)

                ' For assembly, disassembly and conversion orders, empty rows are stripped and the
                ' grid is bound to the collection DeleteEmptyRow returns, which need not be the
                ' instance read from DataSource.
                If VouchType = Model.Constant.VouchType.A14_组装单 Or VouchType = Model.Constant.VouchType.A15_拆卸单 Or VouchType = Model.Constant.VouchType.A16_形态转换单 Then

                    Dim OrdersInfos As Model.Order.CommonOrder.OrdersInfoCollection = dg1.DataSource

                    OrdersInfos = Helper.DeleteEmptyRow(OrdersInfos)

                    dg1.DataSource = OrdersInfos

                End If
#End Region

            Case TS.T05_Delete.Name
                '-----删除

#Region "------删除"

                ' Delete runs the same reload, permission, code and checker guards as change
                ' before any month-end test.
                ShowData()


                If DataPower.Power.Create.UserPower(User.LoginInfo.UserName, txtMaker.Text) = False Then
                    Common.Debug.myMsg("没有权限", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If


                If txtCode.Text = "" Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If

                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Return
                End If


                If txtSource.Text <> "" Then

                End If

                '----------调用月结判断程序盖帽----------
                Dim sModuleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim sModuleTitle As String = Model.Constant.ModuleId.toModuleName(sModuleId)
                Dim dDate As Date = CDate(txtDate.Text)

                If Mend.Mend.isMend(sModuleId, dDate.Year, dDate.Month) Then
                    Common.Debug.myMsg("[" & sModuleTitle & "]" & dDate.Year & "年" & dDate.Month & "月已经月结", "提示")
                    Return
                End If
                '-------------------------------------------------

                If Common.Functions.Speer("确认要删除该单据吗?", "提示") = MsgBoxResult.No Then Return

                ' Only a Success result from the delete refreshes the form; any other result
                ' leaves the current display as it was.
                Try
                    If bll.Delete(VouchType, txtCode.Text) = Common.ExecResult.Success Then
                        '----刷新数据----
                        RefreshData()
                    End If
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
#End Region

            Case TS.T06_Save.Name
                '-----保存

#Region "------保存"
                Try

                    ' Validation runs before anything is written; when it fails, this handler
                    ' returns without a message of its own.
                    If Helper.CheckData() = False Then Return

                    '----------调用月结判断程序盖帽----------
                    Dim sModuleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                    Dim sModuleTitle As String = Model.Constant.ModuleId.toModuleName(sModuleId)
                    Dim dDate As Date = CDate(txtDate.Text)
                    ' The month-end guard repeats here because the date may have been edited since
                    ' the change began.
                    If Mend.Mend.isMend(sModuleId, dDate.Year, dDate.Month) Then
                        Common.Debug.myMsg("[" & sModuleTitle & "]" & dDate.Year & "年" & dDate.Month & "月已经月结", "提示")
                        Return
                    End If
                    '-------------------------------------------------

                    '-----保存-----
                    If TS.State = Control.MyToolStrip.ToolStripState.Add Then
                        ' TS.State selects insert or update. After an insert the whole data set is
                        ' refreshed, and after an update only the current order is redisplayed. In
                        ' both cases the state returns to browse only on Success, so a failed save
                        ' keeps the form editable.
                        If bll.Insert(Helper.CurrentOrder()) = Common.ExecResult.Success Then
                            '----刷新数据----
                            RefreshData()
                            TS.State = Control.MyToolStrip.ToolStripState.Browse
                        End If
                    ElseIf TS.State = Control.MyToolStrip.ToolStripState.Change Then
                        If bll.Update(Helper.CurrentOrder()) = Common.ExecResult.Success Then
                            '----刷新数据----
                            ShowData()
                            TS.State = Control.MyToolStrip.ToolStripState.Browse
                        End If
                    End If

                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
#End Region

            Case TS.T07_Cancel.Name
                '-----放弃

#Region "------放弃"
                ' Cancelling asks for confirmation before it leaves the editing state.
                If Common.Functions.Speer("是否放弃保存?", "提示") = MsgBoxResult.No Then Return

                TS.State = Control.MyToolStrip.ToolStripState.Browse

                ' Whether txtCode is enabled picks the reload: enabled leads to a full
                ' RefreshData, disabled to ShowData of the current order.
                If txtCode.Enabled = True Then
                    RefreshData()
                Else
                    ShowData()
                End If


#End Region

#Region "定位按钮"
            ' Each navigation button moves through Nav and then redisplays the order it now points
            ' to.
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
                ' Locating by the cCode field redisplays only when Place reports Success.
                If Nav.Place("cCode") = Common.ExecResult.Success Then
                    ShowData()
                End If
#End Region

#Region "明细"
            ' The total row is taken out before appending so the new row is added among the data
            ' rows, then the total is rebuilt.
            Case TS.T14_AddRow.Name
                Dim ordersinfos As Model.Order.CommonOrder.OrdersInfoCollection = dg1.DataSource

                Helper.RemoveTotalRow(ordersinfos)

                Dim ordersinfo As New Model.Order.CommonOrder.OrdersInfo
                '组装单 拆卸单
                If VouchType = Model.Constant.VouchType.A14_组装单 Or VouchType = Model.Constant.VouchType.A15_拆卸单 Then
                    ' Counting only data rows, the first row of an assembly or disassembly order
                    ' becomes the kit row (套件) and every later row a part row (散件). A count of 0
                    ' gives a kit, and a count of 2 gives a part.
                    ordersinfo.B02_cRowType = IIf(ordersinfos.Count <> 0, "散件", "套件")
                End If

                ordersinfo.AutoCompute = True

                ordersinfos.Add(ordersinfo)

                dg1.RebindDataSource()

                Helper.AddOrComputeTotalRow(ordersinfos)

                dg1.RebindDataSource()

            Case TS.T15_InsertRow.Name

                ' Insert needs a current row and places the new row at that row's index, pushing
                ' it down. The total row is neither removed nor recomputed here.
                If dg1.CurrentRow Is Nothing = False Then

                    Dim ordersinfos As Model.Order.CommonOrder.OrdersInfoCollection = dg1.DataSource
                    Dim ordersinfo As New Model.Order.CommonOrder.OrdersInfo

                    '判断是否可以插入空行
                    Dim ordersinfo_cur As Model.Order.CommonOrder.OrdersInfo = dg1.CurrentRow.DataBoundItem

                    '组装单 拆卸单

                    If VouchType = Model.Constant.VouchType.A14_组装单 Or VouchType = Model.Constant.VouchType.A15_拆卸单 Then
                        ' Inserting at the kit row is refused because the new row would push the
                        ' kit row below it.
                        If ordersinfo_cur.B02_cRowType = "套件" Then
                            Common.Debug.myMsg("不能在该行插入新行", "提示")
                            Return
                        End If
                    End If

                    ordersinfo.AutoCompute = True

                    ordersinfos.Insert(dg1.CurrentRow.Index, ordersinfo)

                    Me.dg1.RebindDataSource()


                End If

            Case TS.T16_DeleteRow.Name

                If dg1.CurrentRow Is Nothing = False Then

                    Dim OrdersInfos As Model.Order.CommonOrder.OrdersInfoCollection = dg1.DataSource
                    Dim OrdersInfo As Model.Order.CommonOrder.OrdersInfo = dg1.CurrentRow.DataBoundItem

                    '组装单 拆卸单
                    If VouchType = Model.Constant.VouchType.A14_组装单 Or VouchType = Model.Constant.VouchType.A15_拆卸单 Then
                        ' The kit row can be deleted only when the collection holds at most one
                        ' row, so a kit that still has other rows beside it stays.
                        If OrdersInfo.B02_cRowType = "套件" And OrdersInfos.Count > 1 Then
                            Common.Debug.myMsg("不能删除该行", "提示")
                            Return
                        End If
                    End If

                    ' The removed item is taken from the grid's current row, then
                    ' AddOrComputeTotalRow brings the total row up to date for what remains.
                    OrdersInfos.Remove(dg1.CurrentRow.DataBoundItem)

                    '----添加移除的合计行----

                    Me.dg1.RebindDataSource()

                    Helper.AddOrComputeTotalRow(OrdersInfos)

                    Me.dg1.RebindDataSource()

                End If
#End Region

#Region "审核相关"
            Case TS.T17_Check.Name

#Region "-----审核"
                ' The check button toggles. An unchecked order is checked with the login user and
                ' date, and a checked one is unchecked unless it is already closed or posted.
                ShowData()

                If txtCode.Text = "" Then Return

                Dim sModuleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim sModuleTitle As String = Model.Constant.ModuleId.toModuleName(sModuleId)
                Dim dDate As Date = CDate(txtDate.Text)

                If Mend.Mend.isMend(sModuleId, dDate.Year, dDate.Month) Then
                    Common.Debug.myMsg("[" & sModuleTitle & "]" & dDate.Year & "年" & dDate.Month & "月已经月结", "提示")
                    Return
                End If

                ' CurrentOrder builds the order from the form as ShowData has just filled it, so
                ' the checker, closer and accounter tests use freshly loaded values.
                Dim anOrderInfo As Model.Order.CommonOrder.AnOrderInfo = Helper.CurrentOrder()

                If anOrderInfo.OrderInfo.A43_cChecker = "" Then
                    '-----如果没有审核进行审核----

                    If Helper.Check(VouchType, _
                                    anOrderInfo.OrderInfo.A02_cCode, _
                                    User.LoginInfo.UserName, _
                                    User.LoginInfo.LoginDate) = Common.ExecResult.Success Then
                        ShowData()
                    End If

                ElseIf anOrderInfo.OrderInfo.A43_cChecker <> "" Then

                    ' A closed or posted order keeps its check, and a message says which state
                    ' blocks it.
                    If anOrderInfo.OrderInfo.A45_cCloser <> "" Then
                        Common.Debug.myMsg("该单据已经关闭", "提示")
                        Return
                    End If

                    If anOrderInfo.OrderInfo.A47_cAccounter <> "" Then
                        Common.Debug.myMsg("该单据已经记帐", "提示")
                        Return
                    End If


                    If bll.isUsed(anOrderInfo.OrderInfo.A02_cCode, anOrderInfo.OrderInfo.A03_cVouchType) Then

                    End If


                    '-----如果已经审核 取消审核
                    If Helper.CancelCheck(VouchType, anOrderInfo.OrderInfo.A02_cCode) = Common.ExecResult.Success Then
                        ShowData()
                    End If


                End If

#End Region

            ' Close also toggles. Closing requires the order to be checked first, while reopening
            ' has no such guard.
            Case TS.T19_Close.Name

#Region "-----关闭"

                ShowData()

                If txtCode.Text = "" Then Return

                Dim anOrderInfo As Model.Order.CommonOrder.AnOrderInfo = Helper.CurrentOrder()


                If anOrderInfo.OrderInfo.A45_cCloser = "" Then
                    '-----如果没有关闭进行关闭----
                    If anOrderInfo.OrderInfo.A43_cChecker = "" Then
                        Common.Debug.myMsg("该单据尚未审核", "提示")
                        Return
                    End If

                    If bll.Close(VouchType, anOrderInfo.OrderInfo.A02_cCode, _
                                 User.LoginInfo.UserName, _
                                 User.LoginInfo.LoginDate) = Common.ExecResult.Success Then
                        ShowData()
                    End If

                ElseIf anOrderInfo.OrderInfo.A45_cCloser <> "" Then
                    '-----如果已经关闭 取消关闭

                    If bll.CancelClose(VouchType, anOrderInfo.OrderInfo.A02_cCode) = Common.ExecResult.Success Then
                        ShowData()
                    End If

                End If

#End Region

#End Region

#Region "-----刷新"
            Case TS.T20_Refresh.Name
                ' Refresh reloads the data set without any state or permission check.
                RefreshData()

#End Region

#Region "-----退出"
            Case TS.T21_Exit.Name
                ' Exit closes the form directly, without asking about unsaved edits.
                Me.Close()

#End Region

        End Select


        ' This pass matches on the item's caption, so the reference buttons are found by their
        ' text and renaming a caption unhooks it here.
        Select Case e.ClickedItem.Text


            ' Referencing another document runs only when CheckData passes, and the caption is
            ' passed on so ChooseOrder can tell which kind of document to offer.
            Case "参照订单", "参照到货单", "参照入库单", "参照发货单", "参照物料清单", "参照销售订单", "参照物料需求"


                If CheckData() Then
                    ChooseOrder(e.ClickedItem.Text)
                End If

            Case "引用产品结构"

                ' Bringing in a product structure runs with no precondition check.
                ChooseProductStructure()

        End Select

    End Sub
#End Region


End Class
End Namespace
