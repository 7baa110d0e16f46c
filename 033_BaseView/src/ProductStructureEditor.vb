' A dialog that edits one product structure: a header product picked from inventory, plus a grid
' of component rows that each name a material, a warehouse and a quantity. The constructor sets
' the edit mode, prepares the grid columns and then loads the data through the AnPSInfo setter.
' Load then sets up the toolbar, the define labels and the event handlers. Edits in the header and
' grid are looked up against the inventory and warehouse records, and the rows are filled in
' through ChooseInv. On Save, the code checks the header and every non-empty row, then rebuilds
' the record from the screen with the AnPSInfo getter and inserts or updates it.
Imports Common
Imports ChooseForm
Imports Common.Debug
Imports Common.ConvertData
Imports Model.Constant
Imports BLL.Base
Imports Model.Base
Imports Model.Base.ProductStructure
Imports Model.Base.BaseClass
Imports System.Windows.Forms
Imports System.Drawing
Imports PropertyName.PropertyName
Imports DataGridSetting.DataGridSetting
Imports Control
Imports DataGridSetting
Imports Model.Other

Friend Class ProductStructureEditor
    ''' <summary>
    ''' The order matters: EditType writes to TS and txtPSPCode, which exist only after
    ''' InitializeComponent. The columns must be bound by IniDataGridViewColumn before the AnPSInfo
    ''' setter assigns dg1.DataSource.
    ''' </summary>
    Sub New(ByVal EditType As EditType, ByVal AnPSInfo As AnPSInfo)
        InitializeComponent()
        Me.EditType = EditType
        Call IniDataGridViewColumn()   '初始化表格
        Me.AnPSInfo = AnPSInfo         '赋值
    End Sub
    '功能(2)：操作状态--------------------------------------------------------
    Private _EditType As EditType
    ''' <summary>
    ''' Besides storing the mode, the setter keeps the toolbar state in step with it. In Change mode
    ''' it also locks the product code, so an existing structure's key cannot be edited. Any other
    ''' value leaves the toolbar unchanged.
    ''' </summary>
    Private Property EditType() As EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As EditType)
            _EditType = value
            If value = EditType.Add Then
                TS.State = MyToolStrip.ToolStripState.Add
            ElseIf value = EditType.Change Then
                TS.State = MyToolStrip.ToolStripState.Change
                txtPSPCode.Enabled = False
            End If
        End Set
    End Property
    '功能(4)：操作获得/设置类，获取界面显示的数据---------------------------
    Private Id As Integer
    ''' <summary>
    ''' 获取界面显示的数据
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property AnPSInfo() As AnPSInfo
        Get
            ' Every read builds a fresh object from the current controls and grid. Only the Id,
            ' code, free items, memo, checker and check date are written back to the header; the
            ' name, spec and unit boxes are display-only.
            Dim result As New AnPSInfo() '初始化对象
            result.PSInfo = New PSInfo() '初始化产品结构
            '----获取表体数据
            result.PSsInfos = RemoveEmptyItem(dg1.DataSource)
            '----获取表头数据
            result.PSInfo.Nuke.A01_Id = Id
            ' Texts are trimmed so that stray spaces do not become part of the stored codes.
            result.PSInfo.Nuke.A02_cPSPCode = txtPSPCode.Text.Trim '产品编码
            result.PSInfo.Nuke.A11_cPSPFree1 = txtFree1.Text.Trim '产品自由项1
            result.PSInfo.Nuke.A12_cPSPFree2 = txtFree2.Text.Trim '产品自由项2
            result.PSInfo.Nuke.A15_cMemo = txtMemo.Text.Trim      '备注
            result.PSInfo.Nuke.A16_cChecker = txtChecker.Text.Trim        '审核人
            ' An empty date box is stored as Nothing; any other text is converted to the date
            ' field. This mirrors the setter, which turns the default date back into an empty box.
            result.PSInfo.Nuke.A17_dCheckDate = IIf(txtCheckDate.Text = "", Nothing, txtCheckDate.Text)  '审核日期
            Return result
        End Get
        Set(ByVal value As AnPSInfo)
            '---表头
            Id = value.PSInfo.A01_Id
            ' Header boxes are filled straight from the loaded PSInfo; the Id is kept only in the
            ' field so the getter can return it on update.
            txtPSPCode.Text = value.PSInfo.A02_cPSPCode
            txtPSPAddCode.Text = value.PSInfo.A03_cPSPAddCode
            txtPSPName.Text = value.PSInfo.A04_cPSPName
            txtPSPStd.Text = value.PSInfo.A05_cPSPStd
            txtPSPCName.Text = value.PSInfo.A07_cPSPCName '分类名称
            ' The category box carries two values: Text shows the category name and Value holds
            ' the category code. The unit box below works the same way.
            txtPSPCName.Value = value.PSInfo.A06_cPSPCCode  '分类编码
            txtPSPComUnit.Text = value.PSInfo.A14_cPSPComUnitName '单位
            txtPSPComUnit.Value = value.PSInfo.A13_cPSPComUnitCode '单位
            txtFree1.Text = value.PSInfo.A11_cPSPFree1
            txtFree2.Text = value.PSInfo.A12_cPSPFree2
            txtDef1.Text = value.PSInfo.A08_cPSPDef1_Inv
            txtDef2.Text = value.PSInfo.A09_cPSPDef2_Inv
            txtDef3.Text = value.PSInfo.A10_cPSPDef3_Inv
            txtMemo.Text = value.PSInfo.A15_cMemo
            txtChecker.Text = value.PSInfo.A16_cChecker
            ' The default Date value (midnight with no date) means "not checked yet" and is shown
            ' as an empty box.
            txtCheckDate.Text = IIf(value.PSInfo.A17_dCheckDate = #12:00:00 AM#, "", value.PSInfo.A17_dCheckDate)
            '---设置自由项可用性
            Dim invBll As New BLL.Base.Inventory
            ' The free-item boxes follow the product's inventory flags. If the code is not found
            ' in inventory, their Enabled state is left as it was.
            Dim inv As Model.Base.Inventory.InventoryInfo = invBll.getInventoryInfoCollection.byInvCode(txtPSPCode.Text)
            If Not inv Is Nothing Then
                txtFree1.Enabled = inv.A31_bFree1
                txtFree2.Enabled = inv.A32_bFree2
            End If
            '---表体
            For i As Integer = 1 To 20 - value.PSsInfos.Count
                value.PSsInfos.Add(New PSsInfo)
            Next
            '每行都可计算，必须重新激活AutoCompute属性
            For Each d As PSsInfo In value.PSsInfos
                ' Both the loaded rows and the padding rows get AutoCompute turned on before they
                ' are bound.
                d.AutoCompute = True
            Next
            dg1.DataSource = value.PSsInfos
            ' Refresh makes the grid apply the column formatting to the newly bound rows.
            dg1.Refresh() '刷新表格以重新格式化列
        End Set
    End Property
    '功能(3)：操作初始化类---------------------------------------------------
    ''' <summary>
    ''' 初始化工具栏
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniToolStrip()
        ' Only these items are shown for this form. The two general-purpose items TDefine1 and
        ' TDefine2 are relabelled for grid layout and are told apart by name in TS_ItemClicked.
        TS.T06_Save.Visible = True
        TS.T07_Cancel.Visible = True
        TS.T14_AddRow.Visible = True
        TS.T15_InsertRow.Visible = True
        TS.T16_DeleteRow.Visible = True
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置表格"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "保存格式"
    End Sub
    ''' <summary>
    ''' 初始化表格（表格列名属性）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniDataGridViewColumn()
        ' With auto-generation off, only the designer's columns appear, and each one is bound
        ' through the DataPropertyName set below.
        dg1.AutoGenerateColumns = False
        '设置列DataPropertyName属性
        Dim PNs As Model.Base.ProductStructure.PSsInfo.PropertyName = Model.Base.ProductStructure.PSsInfo.PN
        clPSCode.DataPropertyName = PNs.B02_cPSCode           '物料
        clPSAddCode.DataPropertyName = PNs.B03_cPSAddCode     '物料代码
        clPSName.DataPropertyName = PNs.B04_cPSName           '物料名称
        clPSStd.DataPropertyName = PNs.B05_cPSStd             '规格型号
        clPSCCode.DataPropertyName = PNs.B06_cPSCCode         '分类编码
        clPSCName.DataPropertyName = PNs.B07_cPSCName         '分类名称
        clPSComUnitCode.DataPropertyName = PNs.B13_cPSComUnitCode '单位编码
        clPSComUnitName.DataPropertyName = PNs.B14_cPSComUnitName '单位
        clAssComUnitCode.DataPropertyName = PNs.B19_cAssComUnitCode '辅单位编码
        clAssComUnitName.DataPropertyName = PNs.B20_cAssComUnitName '辅单位
        clChangeRate.DataPropertyName = PNs.B21_iChangeRate '辅单位换算率
        clPSFree1.DataPropertyName = PNs.B11_cPSFree1         '自由项1
        clPSFree2.DataPropertyName = PNs.B12_cPSFree2         '自由项2
        clPSDef1.DataPropertyName = PNs.B08_cPSDef1_Inv       '自定义项
        clPSDef2.DataPropertyName = PNs.B09_cPSDef2_Inv       '自定义项2
        clPSDef3.DataPropertyName = PNs.B10_cPSDef3_Inv       '自定义项3
        clWhName.DataPropertyName = PNs.B16_cWhName           '仓库
        clPSQuantity.DataPropertyName = PNs.B17_iPSQuantity   '额定数量
        clPSNum.DataPropertyName = PNs.B22_iPSNum '定额件数
        clWasteRate.DataPropertyName = PNs.B18_iWasteRate     '损耗率
        ' Each column is renamed to its bound property and locked. Only the five columns unlocked
        ' below accept typing. The free-item columns are unlocked per cell in dg1_CellEnter.
        For Each c As DataGridViewColumn In dg1.Columns
            c.Name = c.DataPropertyName
            c.ReadOnly = True
        Next
        '允许输入
        clPSCode.ReadOnly = False
        clWhName.ReadOnly = False
        clPSQuantity.ReadOnly = False
        clPSNum.ReadOnly = False
        clWasteRate.ReadOnly = False
        '更改DisplayName属性
        Dim PMs As Model.Base.ProductStructure.PSsInfo.PropertyName = Model.Base.ProductStructure.PSsInfo.PM
        ' The columns are renamed and re-headed using the PN and PM name tables of PSsInfo.
        ChangeDataGridViewColumnName(dg1.Columns, PNs, PMs)
        ChangeDataGridViewColumnHeader(dg1.Columns, PMs, PMs)
        '设表格属性
        Dim VarName As String = Me.GetType.ToString
        ' The saved layout is keyed by this form's type name plus "dg1", the same key that "保存格式"
        ' uses to save it.
        DataGridSetting.DataGridSetting.Create().SettingDataGridView(VarName, "dg1", dg1)
    End Sub
    ''' <summary>
    ''' 显示自定义项名称
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowDefine()
        ' Each header define box is paired with its label and its define id.
        ShowDefine(lblFree1, txtFree1, DefineId.Free01)
        ShowDefine(lblFree2, txtFree2, DefineId.Free02)
        ShowDefine(lblDef1, txtDef1, DefineId.Inv01)
        ShowDefine(lblDef2, txtDef2, DefineId.Inv02)
        ShowDefine(lblDef3, txtDef3, DefineId.Inv03)
    End Sub
    ''' <summary>
    ''' A box ends up enabled only if it was already enabled and its define setting says to show it.
    ''' This keeps free items disabled when the product's inventory record turned them off in the
    ''' setter. A missing setting disables the box, and any disabled box gets the label "未启用".
    ''' </summary>
    Private Sub ShowDefine(ByVal lblDef As Label, ByVal txtDef As MyTextBox, ByVal cDefineId As String)
        Dim defineBll As New BLL.Other.Define
        Dim setting As Model.Other.Define.SettingInfo = defineBll.getSettingInfoCollection().byDefineId(cDefineId)
        If Not setting Is Nothing Then
            lblDef.Text = setting.A04_cDefineByName
            txtDef.Enabled = IIf(txtDef.Enabled, setting.A07_bShow, False)   '系统默认显示
        Else '没找到定义，则不可用
            txtDef.Enabled = False
        End If
        If txtDef.Enabled = False Then lblDef.Text = "未启用"
    End Sub
    ''' <summary>
    ''' 添加处理器
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddHandlers()
        ' Editing the header code and pressing its zoom button both run txtPSPCode_EndEdit, so a
        ' picked or typed code is looked up the same way.
        ChooseForm.Base.Inventory.addHandlers(txtPSPCode, ShowWay.Code, True)
        AddHandler txtPSPCode.EndEdit, AddressOf txtPSPCode_EndEdit '更改头物料编码
        AddHandler txtPSPCode.ZoomClick, AddressOf txtPSPCode_EndEdit
        ChooseForm.Base.Define.addHandlers(txtFree1, DefineId.Free01)
        ChooseForm.Base.Define.addHandlers(txtFree2, DefineId.Free02)
        ' The grid's material column uses the inventory picker, and its EndEdit fills the rest of
        ' the row through ChooseInv.
        ChooseForm.Base.Inventory.addHandlers(clPSCode, ShowWay.Code, True)  '物料
        ' The warehouse picker shows names. clWhName_EndEdit then stores the matching record code
        ' in B15_cWhCode, which Save requires.
        ChooseForm.Base.BaseRecord.addHandlers(clWhName, ShowWay.Name, BaseRecordType.A01_仓库档案)
        AddHandler clPSCode.EndEdit, AddressOf clPSCode_EndEdit '更改物料编码
        AddHandler clWhName.EndEdit, AddressOf clWhName_EndEdit '更改仓库名称
        ChooseForm.Base.Define.addHandlers(clPSFree1, DefineId.Free01)
        ChooseForm.Base.Define.addHandlers(clPSFree2, DefineId.Free02)
        ' CellEnter decides, cell by cell, whether the free-item columns can be edited.
        AddHandler dg1.CellEnter, AddressOf dg1_CellEnter '处理控制列只读
    End Sub

    '功能(1)：操作函数类-----------------------------------------------------
    ''' <summary>
    ''' 清除数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearData()
        ' Runs after a successful insert so the next structure can be typed in. The grid gets a
        ' single blank row instead of the 20-row padding.
        txtPSPCode.Text = ""
        txtPSPAddCode.Text = ""
        txtPSPName.Text = ""
        txtPSPStd.Text = ""
        txtPSPCName.Text = ""
        txtPSPComUnit.Text = ""
        txtFree1.Text = ""
        txtFree2.Text = ""
        txtDef1.Text = ""
        txtDef2.Text = ""
        txtDef3.Text = ""
        txtMemo.Text = ""
        txtChecker.Text = ""
        txtCheckDate.Text = ""
        Dim c As New PSsInfoCollection
        c.Add(New PSsInfo)
        dg1.DataSource = c
    End Sub
    ''' <summary>
    ''' 删除空行
    ''' </summary>
    ''' <param name="mdls">包含空行的原数据</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RemoveEmptyItem(ByVal mdls As PSsInfoCollection) As PSsInfoCollection
        ' A row counts as filled only when its material code is non-empty. A Nothing code equals
        ' "" in VB string comparison, so new blank rows are dropped too. The result is a new
        ' collection in the original order. For example, rows [A, blank, B] become [A, B], and the
        ' input is left untouched.
        Dim result As New PSsInfoCollection
        For Each mdl As PSsInfo In mdls
            If mdl.B02_cPSCode <> "" Then
                result.Add(mdl)
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Runs after the constructor has loaded the data, so ShowDefine sees the free-item states that
    ''' the AnPSInfo setter has already set.
    ''' </summary>
    Private Sub ProductStructureEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call IniToolStrip() '初始化工具栏
        ShowDefine()  '显示自定义项名称
        '----添加处理程序
        AddHandlers() '添加处理器
    End Sub
    '功能(6)：操作事件发生类------------------------------------------------
    ''' <summary>
    ''' 处理工具栏事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Items are matched by their Name, so each Case compares against the toolbar item's own
        ' name.
        Select Case e.ClickedItem.Name
            Case TS.T06_Save.Name '保存
                '---检查
                dg1.EndEdit()
                ' The header checks come first and stop at the first failure, with a message.
                If txtPSPCode.Text.Trim = "" Then
                    myMsg("产品编码不能为空", "提示")
                    Exit Sub
                End If
                '---获取存货
                Dim invBll As New BLL.Base.Inventory
                ' The inventory collection is fetched once here and reused for the header and for
                ' every row lookup.
                Dim invs As Model.Base.Inventory.InventoryInfoCollection = invBll.getInventoryInfoCollection
                Dim inv As Model.Base.Inventory.InventoryInfo = invs.byInvCode(txtPSPCode.Text.Trim)
                If Not inv Is Nothing Then
                    ' A free item is required only when the product's inventory record enables it.
                    ' The message uses the label text, which ShowDefine may have replaced with the
                    ' define's own name.
                    If txtFree1.Text.Trim = "" And inv.A31_bFree1 Then
                        myMsg("[" & lblFree1.Text & "]不能为空", "提示")
                        Exit Sub
                    End If
                    If txtFree2.Text.Trim = "" And inv.A32_bFree2 Then
                        myMsg("[" & lblFree2.Text & "]不能为空", "提示")
                        Exit Sub
                    End If
                End If
                Dim pms = PSsInfo.PM
                Dim l As PSsInfoCollection = dg1.DataSource
                ' Blank padding rows are removed before checking. If nothing is left, the save is
                ' refused.
                l = RemoveEmptyItem(l)
                If l.Count = 0 Then myMsg("表体没有合法数据", "提示") : Exit Sub
                For Each mdl As PSsInfo In l
                    ' Row numbers in messages count only the filled rows. With rows [A, blank, B],
                    ' a problem in B is reported as row 2, not row 3.
                    Dim index As Integer = l.IndexOf(mdl)
                    ' The warehouse code is set only by clWhName_EndEdit, so a row whose warehouse
                    ' name matched nothing fails here.
                    If mdl.B15_cWhCode = "" Then
                        myMsg("第" & (index + 1) & "行仓库编码不能为空", "提示")
                        Exit Sub
                    End If
                    ' The comparison ignores case and spaces, so "abc " and "ABC" count as the
                    ' same item: a product cannot list itself as a component.
                    If mdl.B02_cPSCode.Trim.ToLower = txtPSPCode.Text.Trim.ToLower Then
                        myMsg("物料不能与产品相同", "提示")
                        Exit Sub
                    End If
                    ' The row's own inventory record decides whether that row's free items are
                    ' required, just like the header check.
                    inv = invs.byInvCode(mdl.B02_cPSCode)
                    If Not inv Is Nothing Then
                        If mdl.B11_cPSFree1 = "" And inv.A31_bFree1 Then
                            myMsg("第" & (index + 1) & "行" & clPSFree1.HeaderText & "不能为空", "提示")
                            Exit Sub
                        End If
                        If mdl.B12_cPSFree2 = "" And inv.A32_bFree2 Then
                            myMsg("第" & (index + 1) & "行" & clPSFree2.HeaderText & "不能为空", "提示")
                            Exit Sub
                        End If
                    End If
                    ' The rated quantity must be strictly positive; zero or negative values block
                    ' the save.
                    If mdl.B17_iPSQuantity <= 0.0 Then
                        myMsg("第" & (index + 1) & "行" & clPSQuantity.HeaderText & "必须大于零", "提示")
                        Exit Sub
                    End If
                Next
                Dim psBll As New BLL.Base.ProductStructure
                '保存
                If EditType = EditType.Add Then
                    ' The AnPSInfo getter is read here, so the saved record is rebuilt from the
                    ' screen and filtered again by RemoveEmptyItem.
                    If psBll.Insert(AnPSInfo) = Global.Common.ExecResult.Success Then
                        ClearData()
                        txtPSPCode.Focus()
                        TS.State = MyToolStrip.ToolStripState.Add
                    End If
                Else
                    If psBll.Update(AnPSInfo) = Global.Common.ExecResult.Success Then Close()
                End If
            Case TS.T07_Cancel.Name '取消
                Close()
            Case TS.T14_AddRow.Name '添加行
                ' The new blank row is appended to the bound collection itself, and the grid is
                ' then rebound to show it.
                Dim l As PSsInfoCollection = dg1.DataSource
                l.Add(New PSsInfo)
                dg1.RebindDataSource()
            Case TS.T15_InsertRow.Name '插入行
                If Not dg1.CurrentRow Is Nothing Then
                    Dim l As PSsInfoCollection = dg1.DataSource
                    ' The blank row goes in at the current row's index, so it appears above the
                    ' current row.
                    l.Insert(dg1.CurrentRow.Index, New PSsInfo)
                    dg1.RebindDataSource()
                End If
            Case TS.T16_DeleteRow.Name '删除行
                If Not dg1.CurrentRow Is Nothing Then
                    Dim l As PSsInfoCollection = dg1.DataSource
                    ' The bound object behind the current row is removed from the collection.
                    ' Nothing happens when there is no current row.
                    l.Remove(dg1.CurrentRow.DataBoundItem)
                    dg1.RebindDataSource()
                End If
            Case TS.TDefine1.Name '设置表格
                dg1.SettingColumns()
            Case TS.TDefine2.Name '保存格式
                ' Saves the layout under the same type-name and "dg1" key that
                ' IniDataGridViewColumn loads from.
                Dim VarName As String = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(VarName, "dg1", dg1)
        End Select
    End Sub
    ''' <summary>
    ''' 更改头物料编码
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPSPCode_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        ' Resolves the typed or picked code against inventory. A service item is rejected with a
        ' message and then handled as if it were not found.
        Dim cInvCode As String = txtPSPCode.Text.Trim
        Try
            '-----------------------处理产品编码-----------------------------
            Dim invBll As New BLL.Base.Inventory
            Dim m As Model.Base.Inventory.InventoryInfo = invBll.getInventoryInfoCollection.byInvCode(cInvCode) '获取显示数据
            If Not m Is Nothing Then '获取了数据
                If m.A21_bService Then
                    myMsg("非法录入", "提示")
                    m = Nothing
                End If
            End If
            ' A match fills the header from inventory. Free items are enabled per the inventory
            ' flags, and a free item's text is kept only while that item stays enabled.
            If Not m Is Nothing Then '获取了数据
                txtPSPCode.Text = m.A01_cInvCode '物料编码
                txtPSPAddCode.Text = m.A02_cInvAddCode  '物料代码
                txtPSPName.Text = m.A03_cInvName '物料名称
                txtPSPStd.Text = m.A04_cInvStd  '规格型号
                txtPSPCName.Text = m.A06_cInvCName  '物料分类名称
                txtPSPCName.Value = m.A05_cInvCCode  '物料分类编码
                txtPSPComUnit.Text = m.A11_cComUnitName  '单位
                txtPSPComUnit.Value = m.A10_cComUnitCode  '单位编码
                txtDef1.Text = m.A33_cDef1_Inv       '自定义项
                txtDef2.Text = m.A34_cDef2_Inv     '自定义项2
                txtDef3.Text = m.A35_cDef3_Inv     '自定义项3
                txtFree1.Enabled = m.A31_bFree1
                txtFree1.Text = IIf(m.A31_bFree1, txtFree1.Text, "")
                txtFree2.Enabled = m.A32_bFree2
                txtFree2.Text = IIf(m.A32_bFree2, txtFree2.Text, "")
            Else
                ' No match clears the display fields. The free-item boxes keep their text and
                ' Enabled state.
                txtPSPCode.Text = ""    '物料编码
                txtPSPAddCode.Text = ""  '物料代码
                txtPSPName.Text = "" '物料名称
                txtPSPStd.Text = ""  '规格型号
                txtPSPCName.Text = ""  '物料分类名称
                txtPSPCName.Value = ""  '物料分类编码
                txtPSPComUnit.Text = ""  '单位
                txtPSPComUnit.Value = ""  '单位编码
                txtDef1.Text = ""     '自定义项
                txtDef2.Text = ""     '自定义项2
                txtDef3.Text = ""     '自定义项3
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' 选择存货-后续处理
    ''' </summary>
    ''' <param name="mdl">数据源比录</param>
    ''' <param name="Inv">当前被选择的行</param>
    ''' <remarks></remarks>
    Private Sub ChooseInv(ByVal mdl As PSsInfo, ByVal Inv As Model.Base.Inventory.InventoryInfo)
        ' Copies the inventory record into one grid row. Free items are always reset, because the
        ' new material may use different ones. The quantity becomes 1 only if it was 0: a row with
        ' quantity 5 keeps 5.
        If Not Inv Is Nothing Then
            mdl.B02_cPSCode = Inv.A01_cInvCode '物料
            mdl.B03_cPSAddCode = Inv.A02_cInvAddCode '物料代码
            mdl.B04_cPSName = Inv.A03_cInvName    '物料名称
            mdl.B05_cPSStd = Inv.A04_cInvStd      '规格型号
            mdl.B06_cPSCCode = Inv.A05_cInvCCode  '物料分类
            mdl.B07_cPSCName = Inv.A06_cInvCName  '分类名称
            mdl.B08_cPSDef1_Inv = Inv.A33_cDef1_Inv       '自定义项
            mdl.B09_cPSDef2_Inv = Inv.A34_cDef2_Inv     '自定义项2
            mdl.B10_cPSDef3_Inv = Inv.A35_cDef3_Inv     '自定义项3
            mdl.B11_cPSFree1 = ""   '自由项1
            mdl.B12_cPSFree2 = ""     '自由项2
            mdl.B13_cPSComUnitCode = Inv.A10_cComUnitCode 'cComUnitCode,单位编码
            mdl.B14_cPSComUnitName = Inv.A11_cComUnitName 'cComUnitName,单位
            mdl.B19_cAssComUnitCode = Inv.A18_cSTComUnitCode
            mdl.B20_cAssComUnitName = Inv.A19_cSTComUnitName
            mdl.B21_iChangeRate = Inv.A20_iSTComUnitRate
            mdl.B17_iPSQuantity = IIf(mdl.B17_iPSQuantity = 0.0, 1, mdl.B17_iPSQuantity)
        Else
            ' With no item, the material data is cleared along with the number of pieces. Quantity
            ' and warehouse are kept.
            mdl.B02_cPSCode = "" '物料
            mdl.B03_cPSAddCode = "" '物料代码
            mdl.B04_cPSName = ""  '物料名称
            mdl.B05_cPSStd = ""   '规格型号
            mdl.B06_cPSCCode = "" '物料分类
            mdl.B07_cPSCName = "" '分类名称
            mdl.B08_cPSDef1_Inv = ""  '自定义项
            mdl.B09_cPSDef2_Inv = ""    '自定义项2
            mdl.B10_cPSDef3_Inv = ""    '自定义项3
            mdl.B11_cPSFree1 = ""  '自由项1
            mdl.B12_cPSFree2 = ""    '自由项2
            mdl.B13_cPSComUnitCode = "" 'cComUnitCode,单位编码
            mdl.B14_cPSComUnitName = "" 'cComUnitName,单位
            mdl.B19_cAssComUnitCode = ""
            mdl.B20_cAssComUnitName = ""
            mdl.B21_iChangeRate = 0.0
            mdl.B22_iPSNum = 0.0
        End If
    End Sub
    ''' <summary>
    ''' 更改物料编码
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub clPSCode_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        ' Reads the typed code from the material column (the sender), looks it up in inventory and
        ' rewrites the current row through ChooseInv.
        Try
            '-----------------------处理表体存货编码-----------------------------
            '----获取数据
            Dim currentRow As DataGridViewRow = dg1.CurrentRow
            Dim currentMdl As PSsInfo = currentRow.DataBoundItem
            Dim cInvCode As String
            Dim clPSCode As DataGridViewZoomColumn = sender
            cInvCode = Global.Common.ConvertData.tostr(clPSCode.Text, True)
            '----查找存货
            Dim invBll As New BLL.Base.Inventory
            With invBll.getInventoryInfoCollection
                Dim n As Model.Base.Inventory.InventoryInfo = .byInvCode(cInvCode)
                If Not n Is Nothing Then
                    ' A service item is refused, and passing Nothing to ChooseInv clears the row's
                    ' material data.
                    If n.A21_bService Then '物料不能是服务物料
                        myMsg("非法存货", "提示")
                        n = Nothing
                    End If
                End If
                ChooseInv(currentMdl, n)
                '----重新刷新列
                dg1.RefreshRow(currentRow) '结束当前编辑，刷新行
            End With
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Turns the warehouse column's value into B15_cWhCode by looking it up with byCode in the
    ''' warehouse records. No match leaves the code empty, and Save then rejects the row.
    ''' </summary>
    Private Sub clWhName_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        '----获取数据
        Dim currentMdl As PSsInfo = dg1.CurrentRow.DataBoundItem
        Dim clWhName As DataGridViewZoomColumn = sender
        Dim cWhName As String = clWhName.Value
        '----查找仓库信息
        Dim info As New BLL.Base.BaseRecord
        With info.getInfoCollection(BaseRecordType.A01_仓库档案)
            Dim n As Model.Base.BaseRecord.Info = .byCode(cWhName)
            If Not n Is Nothing Then
                currentMdl.B15_cWhCode = n.A03_cCode
            Else
                currentMdl.B15_cWhCode = ""
            End If
        End With
    End Sub
    ''' <summary>
    ''' ReadOnly applies to a whole column, so the free-item columns are re-evaluated on every cell
    ''' entry, using the inventory record of the row being entered. For example, entering Free1 on a
    ''' row whose item has A31_bFree1 set unlocks it; entering the same column on a row with an
    ''' unknown code locks it.
    ''' </summary>
    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim currentColumn As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim currentCell As DataGridViewCell = dg1.CurrentCell
        Dim currentPSMdl As PSsInfo = CType(dg1.CurrentRow.DataBoundItem, PSsInfo)
        Dim invBll As New BLL.Base.Inventory
        Dim m As Model.Base.Inventory.InventoryInfo = invBll.getInventoryInfoCollection.byInvCode(currentPSMdl.B02_cPSCode)
        If currentColumn Is clPSFree1 Then '控制自由项
            If m Is Nothing Then
                currentColumn.ReadOnly = True
            Else
                If m.A31_bFree1 Then
                    currentColumn.ReadOnly = False
                Else
                    currentColumn.ReadOnly = True
                End If
            End If
        ElseIf currentColumn Is clPSFree2 Then
            If m Is Nothing Then
                currentColumn.ReadOnly = True
            Else
                If m.A32_bFree2 Then
                    currentColumn.ReadOnly = False
                Else
                    currentColumn.ReadOnly = True
                End If
            End If
        End If
        ' The selection is collapsed to the current cell. Read-only cells get white and black
        ' selection colors so they look unselected, while editable cells use the system highlight.
        For Each cell As DataGridViewCell In dg1.SelectedCells
            cell.Selected = False
        Next
        currentCell.Selected = True
        dg1.DefaultCellStyle.SelectionBackColor = IIf(currentColumn.ReadOnly, Color.White, SystemColors.Highlight)
        dg1.DefaultCellStyle.SelectionForeColor = IIf(currentColumn.ReadOnly, Color.Black, Color.White)
    End Sub
    ''' <summary>
    ''' Opens the inventory picker in multi-select mode and appends one filled row per chosen item
    ''' after the existing filled rows. The new collection then replaces the data source, so the
    ''' blank padding rows are gone.
    ''' </summary>
    Private Sub btnchooseInv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnchooseInv.Click
        Dim l As PSsInfoCollection = dg1.DataSource
        '去掉空行
        l = RemoveEmptyItem(l)
        '弹出选择窗，多选
        Dim Invs As Model.Base.Inventory.InventoryInfoCollection = ChooseForm.Base.Inventory.ChooseRows("", True)
        For Each Inv As Model.Base.Inventory.InventoryInfo In Invs
            Dim mdl As PSsInfo = New PSsInfo
            ChooseInv(mdl, Inv)
            l.Add(mdl)
        Next
        dg1.DataSource = l
    End Sub

    ''' <summary>
    ''' Opens the structure of the current component row in a nested modal editor in Change mode. It
    ''' looks the structure up by the row's material code and free items, and does nothing if there
    ''' is no current row or no structure exists.
    ''' </summary>
    Private Sub btnPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPS.Click
        If dg1.CurrentRow Is Nothing Then
        Else
            Dim mdl As PSsInfo = dg1.CurrentRow.DataBoundItem
            Try
                Dim psBll As New BLL.Base.ProductStructure
                Dim structureInfo As Model.Base.ProductStructure.AnPSInfo = psBll.getAnPSInfo(mdl.Nuke.B02_cPSCode, mdl.Nuke.B11_cPSFree1, mdl.Nuke.B12_cPSFree2)
                If structureInfo.PSInfo Is Nothing Then
                Else
                    ' Using disposes the nested editor once its dialog closes.
                    Using ProductStructureEditor1 As ProductStructureEditor = New ProductStructureEditor(EditType.Change, structureInfo)
                        ProductStructureEditor1.ShowDialog()
                    End Using
                End If
            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try
        End If
    End Sub
End Class
