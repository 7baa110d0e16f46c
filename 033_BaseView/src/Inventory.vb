' A form that lists inventory items by category and lets the user print, export, add, change,
' delete, filter, lay out and bulk-import them. On load it prepares the toolbar and the grid
' columns, then fills the tree with inventory categories. The grid is filled only by
' TV_AfterSelect: it takes the inventory the logged-in user may see, narrows it by the selected
' category code, and applies the shared cFilter string, which the Filter button sets. Edits go
' through the InventoryEditor dialog and are followed by RefreshData. A spreadsheet import runs
' every row through CheckData and Insert inside one database transaction.
Imports Model.Base.Inventory
Imports Common

Class Inventory

    ''' <summary>
    ''' 数据过滤条件
    ''' </summary>
    ''' <remarks></remarks>
    Private cFilter As String = "1=1"

    ''' <summary>
    ''' The tab that hosts this form is found through Tag, so it is closed together with the form.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    ''' 初始化菜单
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniToolStrip()
        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T03_Add.Visible = True
        Me.TS.T04_Change.Visible = True
        Me.TS.T05_Delete.Visible = True
        Me.TS.T13_Filter.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True
        ' The four custom buttons keep their default names, and TS_ItemClicked tells them apart by
        ' those names.
        Me.TS.TDefine1.Visible = True : Me.TS.TDefine1.Text = "设置格式"
        Me.TS.TDefine2.Visible = True : Me.TS.TDefine2.Text = "保存格式"
        Me.TS.TDefine3.Visible = True : Me.TS.TDefine3.Text = "导出模版"
        Me.TS.TDefine4.Visible = True : Me.TS.TDefine4.Text = "导入数据"
    End Sub

    ''' <summary>
    ''' 初始化DataGridViewColumn属性
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniDataGridViewColumn()
        ' Binding an empty table built from the InventoryInfo type generates one column per
        ' property. Turning off AutoGenerateColumns afterwards keeps those columns when
        ' TV_AfterSelect later binds a collection.
        Me.dg1.Columns.Clear()
        Me.dg1.ReadOnly = True
        Me.dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.Inventory.InventoryInfo))
        Me.dg1.AutoGenerateColumns = False

        Dim PN As InventoryInfo.PropertyName = InventoryInfo.PN
        Dim PM As InventoryInfo.PropertyName = InventoryInfo.PM
        ' Column names are mapped from PN to PM, and then headers are set from PM. getTable and
        ' the Filter button use the same PN/PM mapping, so changes here must stay consistent with
        ' them.
        PropertyName.PropertyName.ChangeDataGridViewColumnName(Me.dg1.Columns, PN, PM)

        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(Me.dg1.Columns, PM, PM)
        Dim key As String = Me.GetType.ToString
        ' The saved layout is looked up by the form's type name plus "dg1", which is the same key
        ' the TDefine2 button saves under.
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(key, "dg1", Me.dg1)

    End Sub

    ''' <summary>
    ''' Reloads only the category tree of type A07. Any failure is shown as a message instead of
    ''' being thrown.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim BLL As New BLL.Base.GradeBase
            Dim gic As Model.Base.GradeBase.InfoCollection = BLL.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            Dim grics As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(gic)
            Me.TV.FillGradeInfo(grics, True)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
   
    ''' <summary>
    ''' Columns must exist before any data is bound, so the toolbar and grid setup run before the
    ''' tree is filled.
    ''' </summary>
    Private Sub Inventory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    ''' <summary>
    ''' 获取数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getTable() As System.Data.DataTable
        ' Expects the grid to hold the collection bound by TV_AfterSelect. Callers check RowCount
        ' first, so the empty setup table is not normally read here.
        Dim iic As InventoryInfoCollection = Me.dg1.DataSource
        getTable = Global.Common.ConvertData.toTable(iic, GetType(InventoryInfo))
        Dim PN As InventoryInfo.PropertyName = InventoryInfo.PN
        Dim PM As InventoryInfo.PropertyName = InventoryInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(getTable.Columns, PN, PM)

        ' After the PN-to-PM renaming, Define adjusts the columns further, so printouts and
        ' exports follow the same columns.
        Define.Define.ChangeDataColumnByDefine(getTable)
    End Function


    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Toolbar items are matched by Name, not by reference.
        Select Case e.ClickedItem.Name
#Region " 打印预览、输出 "
            Case TS.T01_PrintPreview.Name
                ' An empty grid is rejected before getTable runs.
                If Me.dg1.RowCount = 0 Then myMsg("没有数据", "提示") : Exit Sub
                Try
                    Dim key As String = Me.GetType.ToString
                    ' The form's type name is the key for the print layout.
                    Print.Preview.Begin(key, Nothing, getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If Me.dg1.RowCount = 0 Then myMsg("没有数据", "提示") : Exit Sub
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
#End Region

#Region " 增加、修改、删除 "
            Case TS.T03_Add.Name
                ' The toolbar is returned to Browse state before the dialog opens.
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    ' The category code comes from the text of the selected node. If no node is
                    ' selected, SelectedNode is Nothing, and the resulting error is caught and
                    ' shown.
                    Dim gradeCode As String = Functions.getCode(Me.TV.SelectedNode.Text)
                    Dim gb As New BLL.Base.GradeBase
                    Dim gic As Model.Base.GradeBase.InfoCollection = gb.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
                    Dim mc As Model.Base.GradeBase.Info = gic.byCode(gradeCode)
                    Dim mdl As New Model.Base.Inventory.InventoryInfo
                    ' The new item gets the category pre-filled only when that category exists and
                    ' is a leaf (A06_bEnd). This matches the leaf-only rule that CheckData
                    ' enforces on import.
                    If Not mc Is Nothing Then
                        If mc.A06_bEnd Then
                            mdl.A05_cInvCCode = mc.A03_cCode
                            mdl.A06_cInvCName = mc.A04_cName
                        End If
                    End If
                    Dim f As New InventoryEditor(EditType.Add, mdl)
                    f.ShowDialog()
                    f.Dispose()
                    ' The tree is reloaded whatever the dialog result was.
                    RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T04_Change.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                If Me.dg1.CurrentRow Is Nothing Then Exit Sub
                Try
                    ' The bound InventoryInfo object itself is handed to the editor.
                    Dim mdl As InventoryInfo = Me.dg1.CurrentRow.DataBoundItem
                    ' The column index is saved so the same cell can be selected again after the
                    ' refresh.
                    Dim iColIndex As Integer = Me.dg1.CurrentCell.ColumnIndex
                    Dim f As New InventoryEditor(EditType.Change, mdl)
                    f.ShowDialog()
                    f.Dispose()
                    RefreshData()
                    ' After the refresh, the row is found again by inventory code, compared
                    ' case-insensitively. For example, "a001" matches "A001". If no row matches,
                    ' the current cell is left as it is.
                    Dim iID As String = mdl.A01_cInvCode
                    For Each r As DataGridViewRow In Me.dg1.Rows
                        mdl = r.DataBoundItem
                        If mdl.A01_cInvCode.ToLower = iID.ToLower Then
                            dg1.CurrentCell = r.Cells(iColIndex)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T05_Delete.Name
                If Me.dg1.CurrentRow Is Nothing Then Exit Sub
                ' Only an explicit No cancels the delete.
                If Speer("确认要删除该行吗", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    Dim mdl As InventoryInfo = Me.dg1.CurrentRow.DataBoundItem
                    Dim BLL As New BLL.Base.Inventory
                    ' The list is reloaded only when the delete reports Success. Any other result
                    ' leaves the grid unchanged and shows no message.
                    If BLL.DeleteInventoryInfo(mdl.A01_cInvCode) = ExecResult.Success Then
                        RefreshData()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
#End Region

#Region " 筛选 "
            Case TS.T13_Filter.Name
                Dim name As String = Me.GetType.ToString
                ' The query form gets an empty table whose columns carry PM names, so the user
                ' builds the condition against those names.
                Dim d As DataTable = Global.Common.ConvertData.toTable(GetType(Model.Base.Inventory.InventoryInfo))
                Dim PN As InventoryInfo.PropertyName = InventoryInfo.PN
                Dim PM As InventoryInfo.PropertyName = InventoryInfo.PM
                PropertyName.PropertyName.ChangeDataColumnName(d.Columns, PN, PM)
                Dim s As String = QueryForm.Query.FilterString_forModel(name, d)
                ' An empty result keeps the previous filter.
                If s <> "" Then
                    ' The condition is mapped back from PM to PN so that ListHelper.Filter can
                    ' match it against the collection's property names.
                    Me.cFilter = PropertyName.PropertyName.Replace(s, PM, PN)
                    ' Calling the selection handler directly reloads the grid with the new filter
                    ' for the current node.
                    Me.TV_AfterSelect(Me.TV, New TreeViewEventArgs(Me.TV.SelectedNode))
                End If
#End Region

#Region " 设置列 "
            Case TS.TDefine1.Name
                Me.dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim key As String = Me.GetType.ToString
                ' Saves under the same key that IniDataGridViewColumn reads at load.
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(key, "dg1", Me.dg1)
#End Region

#Region " 导入、导出 "
            Case TS.TDefine3.Name
                Try
                    ' These header names are the exact keys the import reads, so renaming one here
                    ' breaks the import of templates made from it. The date column is typed Date
                    ' and the price and stock columns are typed Double.
                    Dim d As New DataTable
                    d.Columns.Add("存货编码")
                    d.Columns.Add("存货代码")
                    d.Columns.Add("存货名称")
                    d.Columns.Add("规格型号")
                    d.Columns.Add("存货分类编码")
                    d.Columns.Add("单位组编码")
                    d.Columns.Add("主单位编码")
                    d.Columns.Add("采购单位编码")
                    d.Columns.Add("销售单位编码")
                    d.Columns.Add("库存单位编码")
                    d.Columns.Add("启用日期", GetType(Date))
                    d.Columns.Add("参考成本", GetType(Double))
                    d.Columns.Add("参考售价", GetType(Double))
                    d.Columns.Add("最高进价", GetType(Double))
                    d.Columns.Add("最低售价", GetType(Double))
                    d.Columns.Add("最低库存", GetType(Double))
                    d.Columns.Add("最高库存", GetType(Double))
                    ExportExcel.DataToExcel.toExcel(d)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine4.Name
                Dim d As DataTable = ExportExcel.ExcelToData.toData
                ' A missing table and a table with no rows are both reported as having no data.
                If d Is Nothing Then myMsg("没有数据", "提示") : Exit Sub
                If d.Rows.Count = 0 Then myMsg("没有数据", "提示") : Exit Sub

                Me.Cursor = Cursors.WaitCursor
                ' One command carries the transaction to both CheckData and Insert. Because of
                ' this, the existence check also sees rows inserted earlier in the same import, so
                ' a code repeated in the file is rejected.
                Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = DataBase.Conn
                Dim tran As Data.Common.DbTransaction = Nothing
                Try
                    DataBase.Conn.Open()
                    tran = DataBase.Conn.BeginTransaction
                    cmd.Transaction = tran
                    For Each r As DataRow In d.Rows
                        Dim mdl As New Model.Base.Inventory.InventoryInfo
                        mdl.Nuke.A01_cInvCode = Global.Common.ConvertData.tostr(r("存货编码"), True)
                        ' Rows with a blank code are skipped silently and are not counted as
                        ' errors.
                        If Trim(mdl.Nuke.A01_cInvCode) = "" Then Continue For

                        mdl.Nuke.A02_cInvAddCode = Global.Common.ConvertData.tostr(r("存货代码"), True)
                        mdl.Nuke.A03_cInvName = Global.Common.ConvertData.tostr(r("存货名称"), True)
                        mdl.Nuke.A04_cInvStd = Global.Common.ConvertData.tostr(r("规格型号"), True)
                        mdl.Nuke.A05_cInvCCode = Global.Common.ConvertData.tostr(r("存货分类编码"), True)
                        mdl.Nuke.A07_cComGroupCode = Global.Common.ConvertData.tostr(r("单位组编码"), True)

                        mdl.Nuke.A10_cComUnitCode = Global.Common.ConvertData.tostr(r("主单位编码"), True)
                        mdl.Nuke.A12_cPUComUnitCode = Global.Common.ConvertData.tostr(r("采购单位编码"), True)
                        mdl.Nuke.A15_cSAComUnitCode = Global.Common.ConvertData.tostr(r("销售单位编码"), True)
                        mdl.Nuke.A18_cSTComUnitCode = Global.Common.ConvertData.tostr(r("库存单位编码"), True)
                        Dim str As String = Global.Common.ConvertData.tostr(r("启用日期"), True)
                        ' One bad start date throws, and that rolls back the whole import.
                        If Not IsDate(str) Then Throw New Exception("启用日期不正确")
                        mdl.Nuke.A29_dStartDate = str
                        mdl.Nuke.A22_iCost = Global.Common.ConvertData.todbl(r("参考成本"))
                        mdl.Nuke.A24_iPrice = Global.Common.ConvertData.todbl(r("参考售价"))
                        mdl.Nuke.A23_iMaxCost = Global.Common.ConvertData.todbl(r("最高进价"))
                        mdl.Nuke.A25_iMinPrice = Global.Common.ConvertData.todbl(r("最低售价"))
                        mdl.Nuke.A27_iLowStock = Global.Common.ConvertData.todbl(r("最低库存"))
                        mdl.Nuke.A26_iTopStock = Global.Common.ConvertData.todbl(r("最高库存"))
                        CheckData(mdl, cmd)
                        DAL.Base.Inventory.Inventory.Create.Insert(mdl, cmd)
                    Next
                    ' The commit happens only after every row has passed, so the import is
                    ' all-or-nothing. The message shows only the first error.
                    tran.Commit()
                    myMsg("导入成功", "提示")
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                    If tran IsNot Nothing Then tran.Rollback()
                Finally
                    ' The connection is closed and the cursor restored whether the import
                    ' succeeded or failed.
                    DataBase.Conn.Close()
                    Me.Cursor = Cursors.Default
                End Try
                ' The tree is refreshed after both success and failure.
                RefreshData()
#End Region

            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Checks run in order and the first failure throws, aborting the import. Every lookup uses
    ''' cmd, so it runs inside the import's transaction.
    ''' </summary>
    Private Sub CheckData(ByVal mdl As InventoryInfo, ByVal cmd As Data.Common.DbCommand)
        If Trim(mdl.Nuke.A01_cInvCode) = "" Then Throw New Exception("存货编码不能为空")
        If DAL.Base.Inventory.Inventory.Create.Exist(mdl.Nuke.A01_cInvCode, cmd) Then Throw New Exception("已经存在存货编码[" & mdl.Nuke.A01_cInvCode & "]")
        If Trim(mdl.Nuke.A03_cInvName) = "" Then Throw New Exception("存货名称不能为空")
        '检查存货分类 
        Dim mc As Model.Base.GradeBase.Info = DAL.Base.GradeBase.GradeBase.Create.Query(Model.Constant.GradeBaseType.A07_存货分类, mdl.Nuke.A05_cInvCCode, cmd)
        If mc Is Nothing Then Throw New Exception("不存在存货分类[" & mdl.Nuke.A05_cInvCCode & "]")
        If Not mc.A06_bEnd Then Throw New Exception("存货分[" & mdl.Nuke.A05_cInvCCode & "]不是末级")
        '检查单位
        '检查单位组
        Dim g As Model.Base.ComputationUnit.GroupInfo = DAL.Base.ComputationUnit.ComputationGroup.Create.Query(mdl.Nuke.A07_cComGroupCode, cmd)
        Dim u1 As Model.Base.ComputationUnit.UnitInfo = DAL.Base.ComputationUnit.ComputationUnit.Create.Query_byComUnitCode(mdl.Nuke.A10_cComUnitCode, cmd)
        Dim u2 As Model.Base.ComputationUnit.UnitInfo = DAL.Base.ComputationUnit.ComputationUnit.Create.Query_byComUnitCode(mdl.Nuke.A12_cPUComUnitCode, cmd)
        Dim u3 As Model.Base.ComputationUnit.UnitInfo = DAL.Base.ComputationUnit.ComputationUnit.Create.Query_byComUnitCode(mdl.Nuke.A15_cSAComUnitCode, cmd)
        Dim u4 As Model.Base.ComputationUnit.UnitInfo = DAL.Base.ComputationUnit.ComputationUnit.Create.Query_byComUnitCode(mdl.Nuke.A18_cSTComUnitCode, cmd)
        If g Is Nothing Then Throw New Exception("不存在单位组[" & mdl.Nuke.A07_cComGroupCode & "]")
        If u1 Is Nothing Then Throw New Exception("不存在主单位[" & mdl.Nuke.A10_cComUnitCode & "]")
        If u2 Is Nothing Then Throw New Exception("不存在采购单位[" & mdl.Nuke.A12_cPUComUnitCode & "]")
        If u3 Is Nothing Then Throw New Exception("不存在销售单位[" & mdl.Nuke.A15_cSAComUnitCode & "]")
        If u4 Is Nothing Then Throw New Exception("不存在库存单位[" & mdl.Nuke.A18_cSTComUnitCode & "]")
        ' The main, purchase, sales and stock units must all belong to the chosen group.
        If Not u1.A03_cComGroupCode = g.A01_cComGroupCode Then Throw New Exception("主单位[" & mdl.Nuke.A10_cComUnitCode & "]不属于单位组[" & mdl.Nuke.A07_cComGroupCode & "]")
        If Not u2.A03_cComGroupCode = g.A01_cComGroupCode Then Throw New Exception("采购单位[" & mdl.Nuke.A12_cPUComUnitCode & "]不属于单位组[" & mdl.Nuke.A07_cComGroupCode & "]")
        If Not u3.A03_cComGroupCode = g.A01_cComGroupCode Then Throw New Exception("销售单位[" & mdl.Nuke.A15_cSAComUnitCode & "]不属于单位组[" & mdl.Nuke.A07_cComGroupCode & "]")
        If Not u4.A03_cComGroupCode = g.A01_cComGroupCode Then Throw New Exception("库存单位[" & mdl.Nuke.A18_cSTComUnitCode & "]不属于单位组[" & mdl.Nuke.A07_cComGroupCode & "]")
        ' The unit given as the main unit must itself be flagged as a main unit.
        If Not u1.A06_bMainUnit Then Throw New Exception("主单位不能为[" & mdl.Nuke.A10_cComUnitCode & "]")
        ' When the group's A03_iType is 1, none of the purchase, sales or stock units may be a
        ' main unit. For example, if the purchase unit equals the main unit, u2.A06_bMainUnit is
        ' True, so the row is rejected.
        If u2.A06_bMainUnit And g.A03_iType = 1 Then Throw New Exception("采购单位不能为[" & mdl.Nuke.A12_cPUComUnitCode & "]")
        If u3.A06_bMainUnit And g.A03_iType = 1 Then Throw New Exception("销售单位不能为[" & mdl.Nuke.A15_cSAComUnitCode & "]")
        If u4.A06_bMainUnit And g.A03_iType = 1 Then Throw New Exception("库存单位不能为[" & mdl.Nuke.A18_cSTComUnitCode & "]")
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            Dim gcode As String = Functions.getCode(Me.TV.SelectedNode.Text)
            Dim BLL As New BLL.Base.Inventory
            ' Only the inventory returned for the logged-in user is listed. It is then narrowed by
            ' the node's category code through byInvCCodeLike(0, gcode).
            Dim iic As InventoryInfoCollection = DataPower.Power.Create.getInventory(User.LoginInfo.UserName)
            iic = iic.byInvCCodeLike(0, gcode)
            ListHelper.Filter(iic, Me.cFilter)
            ' Because AutoGenerateColumns is off, binding the collection keeps the columns
            ' configured at load.
            Me.dg1.DataSource = iic
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' A double-click runs exactly the same path as the Change button.
        TS_ItemClicked(Me.TS, New ToolStripItemClickedEventArgs(Me.TS.T04_Change))
    End Sub
End Class
