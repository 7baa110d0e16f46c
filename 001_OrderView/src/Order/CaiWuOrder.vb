' A form for one voucher type, given to the constructor, that lets the user browse, add, change,
' delete, check, uncheck, print and export vouchers of that type. The navigator holds the list the
' BLL returns for the type. ShowData reloads the full voucher for the navigator's current item and
' hands it to the helper, which clears, fills and locks or unlocks the controls. Each toolbar
' click goes through TS_ItemClicked, and the toolbar state (Browse, Add or Change) decides what
' Save does and whether the form may close. Load must attach handlers and show the templates
' before RefreshData loads the list.
Imports Model.Order
Imports Model.Order.CaiWuOrder
Imports System.ComponentModel
Imports Control

Namespace Order
Friend Class CaiWuOrder
    ''' <summary>
    ''' The helper receives the form while fields are initialised, before InitializeComponent has
    ''' run, so it is asked to touch controls only from the constructor onward.
    ''' </summary>
    Dim Helper As CaiWuOrderHelper = New CaiWuOrderHelper(Me)
    Dim bll As New BLL.Order.CaiWuOrder
    ''' <summary>
    ''' The DataSource stays Nothing until RefreshData runs, and the cOrderCode setter relies on
    ''' that to know whether a list exists yet.
    ''' </summary>
    Dim Nav As New ListNavigator.ListNavigator
    ''' <summary>
    ''' VouchType is set before IniControl and before Load, and Load uses it to fetch the templates
    ''' and the list for this type.
    ''' </summary>
    Public Sub New(ByVal VouchType As String)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.VouchType = VouchType
        ' 初始化控件
        Helper.IniControl()
    End Sub
    ' 封装单据类型属性
    Dim _VouchType As String
    ''' <summary>
    ''' This is the key passed to every BLL call, template lookup, new-code request and month-end
    ''' check on this form; changing it after Load does not reload anything.
    ''' </summary>
    Property VouchType() As String
        Get
            Return _VouchType
        End Get
        Set(ByVal value As String)
            _VouchType = value
        End Set
    End Property

    ' 为了好看，窗体中增加控件的时候不指定事件
    Private Sub AddHandlers()
        ' Handlers are attached at Load instead of in the designer; the helper's handlers go
        ' first, then this form's own.
        Helper.AddHandlers()
        '内部加事件
        AddHandler txtCusName.EndEdit, AddressOf txtCusName_EndEdit
        ' EndEdit and ZoomClick share one handler, so picking from the zoom list fills the related
        ' fields the same way typing does.
        AddHandler txtCusName.ZoomClick, AddressOf txtCusName_EndEdit
        AddHandler txtVenName.EndEdit, AddressOf txtVenName_EndEdit
        AddHandler txtVenName.ZoomClick, AddressOf txtVenName_EndEdit

        AddHandler txtRed.EndEdit, AddressOf txtRed_EndEdit
        AddHandler txtPsnName.EndEdit, AddressOf txtPsnName_EndEdit
        AddHandler txtPsnName.ZoomClick, AddressOf txtPsnName_EndEdit
    End Sub
    'cOrderCode属性用于定位到要显示的单据号，在新增的时候使用(new 生成单据号)
    Dim _cOrderCode As String
    ''' <summary>
    ''' Before the list is loaded, setting this only stores the code for RefreshData to use;
    ''' afterwards it moves the navigator to that code straight away and shows it, and a code not
    ''' found leaves no current item, so the form is cleared.
    ''' </summary>
    Property cOrderCode() As String
        Get
            Return _cOrderCode
        End Get
        Set(ByVal value As String)
            _cOrderCode = value
            If Nav.DataSource IsNot Nothing Then
                Dim l As OrderListCollection = CType(Nav.DataSource, OrderListCollection)
                Nav.CurrentItem = l.byCode(cOrderCode)
                ShowData()
            End If
        End Set
    End Property

    '加载数据，并使其定位到第last[不更改cOrderCode]
    '放在TS刷新按钮上,因为它还要加载数据列表
    Private Sub RefreshData()
        ' The form is emptied and locked before reloading, so values from the previous voucher
        ' never stay on screen.
        Helper.ClearData()
        Helper.eblFalse()

        '先加载列表
        Dim lst As OrderListCollection = bll.getOrderList(VouchType)
        Nav.DataSource = lst
        ' An unset code is Nothing, which VB compares as equal to "", so a fresh form takes the
        ' Else branch and reuses the Last button's path.
        If cOrderCode <> "" Then
            Nav.CurrentItem = lst.byCode(cOrderCode)
            ShowData()
        Else
            TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T11_Last))
        End If
    End Sub
    ''' <summary>
    ''' ShowData turns the navigator's current item into a fully displayed voucher, or an empty
    ''' locked form when there is none.
    ''' </summary>
    Private Sub ShowData()
        Dim o As OrderList = Nav.CurrentItem
        If o Is Nothing Then
            Helper.ClearData()
            Helper.eblFalse()
            Exit Sub
        End If

        Dim c As OrderInfo = bll.getOrderInfo(VouchType, o.cCode)
        ' When the detail can no longer be found, the stale list entry is removed and ShowData
        ' tries again with whatever item the navigator then reports as current.
        If c Is Nothing Then
            Nav.DataSource.Remove(o)
            ShowData()
        Else
            ' Clearing before filling means fields missing from the loaded voucher do not keep old
            ' values, and eblFalse leaves the form read-only in browse mode.
            Helper.ClearData()
            Helper.eblFalse()
            ' show
            Helper.ShowData(c)
        End If
    End Sub
    Private Sub CaiWuOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'CaiWuOrder_Load中显示模板
        AddHandlers()
        ' If the templates cannot be shown, the list is never loaded and the form stays empty.
        If Functions.ShowTemplates(VouchType, Me, cboTemplate) = Common.ExecResult.Failure Then Exit Sub
        RefreshData()
    End Sub
    ''' <summary>
    ''' The base handler runs first, then closing is cancelled while the toolbar is in Add or
    ''' Change, so unsaved edits block closing.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If TS.State <> MyToolStrip.ToolStripState.Browse Then
            e.Cancel = True
            Common.Debug.myMsg("[" & Text & "]处于编辑状态", "提示")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The voucher is looked up in the BLL collection by the code in txtCode, converted to a table
    ''' and then adjusted for this voucher type by ChangeOrder_CaiWuOrder; print and export both use
    ''' it.
    ''' </summary>
    Private Function getTable() As DataTable
        ' 打印数据，从界面上直接去（保证界面数据与打印数据一致）
        Dim item As OrderInfo = bll.getOrderInfoCollection(VouchType).get_byCode(txtCode.Text)
        Dim tbl As DataTable = Common.ConvertData.toTable_byModel(item)
        Functions.ChangeOrder_CaiWuOrder(tbl, VouchType)
        Return tbl
    End Function
    ''' <summary>
    ''' Dispatch compares the clicked item's Name with each known toolbar button.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Exit Sub
                Try
                    ' The id is the form's full type name, an underscore and the voucher type, so
                    ' print settings are kept apart for each voucher type.
                    Dim functionId As String = Me.GetType.ToString & "_" & VouchType
                    Print.Preview.Begin(functionId, getTable, Nothing)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If txtCode.Text = "" Then Common.Debug.myMsg("没有数据", "提示") : Exit Sub
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T03_Add.Name
                Helper.ClearData()
                Helper.eblTrue(True)
                ' The new code is built from the voucher type and the login date, and the date and
                ' maker fields also come from the login.
                txtCode.Text = NewOrderCode.NewOrderCode.getNewOrderCode(VouchType, User.LoginInfo.LoginDate)
                txtDate.Text = User.LoginInfo.LoginDate
                txtMaker.Text = User.LoginInfo.UserName

            Case TS.T04_Change.Name
                ' 修改
                ShowData()
                ' Each refusal in this branch puts the toolbar back into Browse, so the form does
                ' not stay in Change after a rejected edit.
                If Not DataPower.Power.Create().UserPower(User.LoginInfo.UserName, txtMaker.Text) Then
                    Common.Debug.myMsg("没有权限", "提示")
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtCode.Text = "" Then
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If

                Dim moduleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Model.Constant.ModuleId.toModuleName(moduleId)
                Dim da As Date = txtDate.Text
                ' The voucher's own date picks the period: a voucher dated in month 3 tests month
                ' 3 of that year in the module its type belongs to, and a closed month blocks the
                ' action.
                If Mend.Mend.isMend(moduleId, da.Year, da.Month) Then
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Common.Debug.myMsg("[" & ModuleName & "]" & da.Year & "年" & da.Month & "月已经月结", "提示")
                    Exit Sub
                End If

                Helper.eblTrue(False)
            Case TS.T05_Delete.Name
                ' 删除
                ShowData()
                If Not DataPower.Power.Create().UserPower(User.LoginInfo.UserName, txtMaker.Text) Then
                    Common.Debug.myMsg("没有权限", "提示")
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtCode.Text = "" Then
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                If txtChecker.Text <> "" Then
                    Common.Debug.myMsg("该单据已经审核", "提示")
                    TS.State = MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                Dim moduleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Model.Constant.ModuleId.toModuleName(moduleId)
                Dim da As Date = txtDate.Text
                If Mend.Mend.isMend(moduleId, da.Year, da.Month) Then
                    Common.Debug.myMsg("[" & ModuleName & "]" & da.Year & "年" & da.Month & "月已经月结", "提示")
                    Exit Sub
                End If
                ' After a successful delete the whole list is reloaded, so the removed entry
                ' leaves the navigator.
                If Common.Functions.Speer("确认要删除该单据吗?", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    If bll.Delete(VouchType, txtCode.Text) = Common.ExecResult.Success Then RefreshData()
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T06_Save.Name
                'TS.btnSave 要求界面数据->实体->数据库
                Try
                    ' Validation runs before the month-end test, and that test uses the date being
                    ' saved, not the stored one.
                    If Not Helper.CheckData() Then Exit Sub

                    Dim moduleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                    Dim ModuleName As String = Model.Constant.ModuleId.toModuleName(moduleId)
                    Dim da As Date = txtDate.Text
                    If Mend.Mend.isMend(moduleId, da.Year, da.Month) Then
                        Common.Debug.myMsg("[" & ModuleName & "]" & da.Year & "年" & da.Month & "月已经月结", "提示")
                        Exit Sub
                    End If

                    ' The toolbar returns to Browse only when the BLL reports success, so a failed
                    ' insert or update keeps the user in edit mode with their input.
                    If TS.State = MyToolStrip.ToolStripState.Add Then
                        If bll.Insert(Helper.CurrentOrder()) = Common.ExecResult.Success Then
                            ' An insert reloads the list so the navigator holds the new entry; the
                            ' form then goes to cOrderCode if set, or else to the last entry.
                            RefreshData()
                            TS.State = MyToolStrip.ToolStripState.Browse
                        End If
                    ElseIf TS.State = MyToolStrip.ToolStripState.Change Then
                        ' An update changes no list entry, so redisplaying the current voucher is
                        ' enough.
                        If bll.Update(Helper.CurrentOrder()) = Common.ExecResult.Success Then
                            ShowData()
                            TS.State = MyToolStrip.ToolStripState.Browse
                        End If
                    End If
                Catch ex As System.Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T07_Cancel.Name
                '放弃保存
                If Common.Functions.Speer("是否放弃保存?", "提示") = MsgBoxResult.No Then Exit Sub
                TS.State = MyToolStrip.ToolStripState.Browse
                ' An enabled code field is taken to mean an add was cancelled, so the list is
                ' reloaded; otherwise the stored voucher is reshown to drop the edits.
                If txtCode.Enabled Then
                    RefreshData() ' 刷新一下，可能增加了新单据
                Else
                    ShowData()    ' 有可能修改过，先显示该单据
                End If
            Case TS.T08_First.Name
                ' Each move only changes the navigator's position; ShowData then loads and
                ' displays that voucher's detail.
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
                ' Place searches on the cCode field, and the form is redrawn only when a match was
                ' selected.
                If Nav.Place("cCode") = Common.ExecResult.Success Then
                    ShowData()
                End If
            ' Check toggles the state: an unchecked voucher is checked with the login user and
            ' date, and a checked one is unchecked.
            Case TS.T17_Check.Name
                ShowData()
                If txtCode.Text = "" Then Exit Sub

                Dim moduleId As String = Model.Constant.VouchType.ModuleId(VouchType)
                Dim ModuleName As String = Model.Constant.ModuleId.toModuleName(moduleId)
                Dim da As Date = txtDate.Text
                If Mend.Mend.isMend(moduleId, da.Year, da.Month) Then
                    Common.Debug.myMsg("[" & ModuleName & "]" & da.Year & "年" & da.Month & "月已经月结", "提示")
                    Exit Sub
                End If

                ' CurrentOrder is read after ShowData, so the checker value reflects the stored
                ' voucher.
                Dim i As OrderInfo = Helper.CurrentOrder
                If i.A34_cChecker = "" Then ' 审核
                    If bll.Check(VouchType, i.A01_cCode, User.LoginInfo.UserName, User.LoginInfo.LoginDate) = Common.ExecResult.Success Then
                        ShowData()
                    End If
                ElseIf i.A34_cChecker <> "" Then ' 反审核
                    ' A voucher that already has a code in txtPZCode cannot be unchecked.
                    If txtPZCode.Text <> "" Then
                        Common.Debug.myMsg("该单据已经生成凭证", "提示")
                        Exit Sub
                    End If
                    If bll.CancelCheck(VouchType, i.A01_cCode) = Common.ExecResult.Success Then
                        ShowData()
                    End If
                End If
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    Private Sub TS_StateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS.StateChanged
        ' The template selector is usable only in Browse, so the layout cannot change in the
        ' middle of an edit.
        cboTemplate.Enabled = IIf(TS.State = MyToolStrip.ToolStripState.Browse, True, False)
    End Sub

    Private Sub cboTemplate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedValueChanged
        ' The selected value goes through todbl and then CInt, and a result of 0 is ignored, so no
        ' template is applied.
        Dim tmplID As Integer = CInt(Common.ConvertData.todbl(cboTemplate.SelectedValue))
        If tmplID = 0 Then Exit Sub
        OrderTemplate.OrderTemplate.Create.ShowTemplate(tmplID, pnl)
    End Sub

#Region "表头控件事件"
    '关于自定义的顺序问题：
    '正常流程不遵守，但是列表查询列出的列，还是以模板中定义的顺序来出
#Region "业务和基础数据的处理"
    ''' <summary>
    ''' The code held in the control's Value is looked up among customers. A match fills the three
    ''' custom fields, and fills person and department only while they are empty, so a choice the
    ''' user already made is kept. An unknown code clears just the three custom fields.
    ''' </summary>
    Private Sub txtCusName_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim code As String = txtCusName.Value
            Dim bllCV As New BLL.Base.CustomerVendor
            Dim item As Model.Base.CustomerVendor.Info = bllCV.getCustomers.get_byCode(code)
            If item IsNot Nothing Then
                txtCusDef1.Text = item.A19_cDef1_DW
                txtCusDef2.Text = item.A20_cDef2_DW
                txtCusDef3.Text = item.A21_cDef3_DW

                '只有用户没有填写业务员的情况下才自动给值
                If txtPsnName.Value = "" Then
                    txtPsnName.Text = item.A23_cPsnName
                    txtPsnName.Value = item.A22_cPsnCode
                End If
                '只有用户没有填写部门的情况下才自动给值
                If txtDepName.Value = "" Then
                    txtDepName.Text = item.A25_cDepName
                    txtDepName.Value = item.A24_cDepCode
                End If
            Else
                txtCusDef1.Text = ""
                txtCusDef2.Text = ""
                txtCusDef3.Text = ""
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the customer handler for vendors; because person and department fill only when
    ''' empty, whichever of customer or vendor is edited first supplies them.
    ''' </summary>
    Private Sub txtVenName_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim code As String = txtVenName.Value
            Dim bllCV As New BLL.Base.CustomerVendor
            Dim item As Model.Base.CustomerVendor.Info = bllCV.getVendors.get_byCode(code)
            If item IsNot Nothing Then
                txtVenDef1.Text = item.A19_cDef1_DW
                txtVenDef2.Text = item.A20_cDef2_DW
                txtVenDef3.Text = item.A21_cDef3_DW

                '只有用户没有填写业务员的情况下才自动给值
                If txtPsnName.Value = "" Then
                    txtPsnName.Text = item.A23_cPsnName
                    txtPsnName.Value = item.A22_cPsnCode
                End If

                '只有用户没有填写部门的情况下才自动给值
                If txtDepName.Value = "" Then
                    txtDepName.Text = item.A25_cDepName
                    txtDepName.Value = item.A24_cDepCode
                End If
            Else
                txtVenDef1.Text = ""
                txtVenDef2.Text = ""
                txtVenDef3.Text = ""
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' A known person fills the department only while it is empty; an unknown code changes nothing.
    ''' </summary>
    Private Sub txtPsnName_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim code As String = txtPsnName.Value
            ' This local bll hides the form's bll field for the rest of the handler.
            Dim bll As New BLL.Base.Person
            Dim item As Model.Base.Person.Info = bll.getInfoCollection.byPsnCode(code)
            If item IsNot Nothing Then
                '只有用户没有填写部门的情况下才自动给值
                If txtDepName.Value = "" Then
                    txtDepName.Text = item.A04_cDepName
                    txtDepName.Value = item.A03_cDepCode
                End If
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' An empty flag defaults to "否" with value "0", so a voucher is never left without a red-flag
    ''' value.
    ''' </summary>
    Private Sub txtRed_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txtRed.Value = "" Then
            txtRed.Text = "否"
            txtRed.Value = "0"
        End If
    End Sub
#End Region

#Region "表头颜色"
    Private Sub txtRed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRed.ValueChanged
        ' Any value other than "0" turns the header red, an empty one included, until EndEdit sets
        ' it to "0".
        lblDefHeader.ForeColor = IIf(txtRed.Value = "0", Color.Black, Color.Red)
    End Sub
#End Region

#End Region

#Region "系统菜单中出现的就关闭的处理"
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' The tab tied to this form through its Tag is closed along with it.
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub
#End Region
End Class
End Namespace
