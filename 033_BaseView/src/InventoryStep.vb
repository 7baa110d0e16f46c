' A Windows Forms screen that lists inventory step records in grid dg1, filtered by the node
' picked in tree TV. The tree holds inventory categories, with inventories appended under
' categories that have no child category. Load runs toolbar setup, grid column setup and tree
' filling in that order. Selecting a node runs TV_AfterSelect, which rebinds the grid, and the
' toolbar handler dispatches print, export, add, change, delete, layout and refresh actions by
' item name. After each edit or delete, RefreshData rebuilds the tree and reselects the earlier
' node, which refills the grid.
Imports Common
Imports Model.Base
Imports BLL.Base
Friend Class InventoryStep
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' The base close runs first, then the tab identified by this form's Tag is closed.
        MyBase.OnClosed(e)
        '关闭页面
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub
    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T03_Add.Visible = True
        TS.T04_Change.Visible = True
        TS.T05_Delete.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
        ' The two spare buttons are reused for column layout: TDefine1 opens column settings
        ' ("设置格式") and TDefine2 saves them ("保存格式").
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置格式"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "保存格式"
    End Sub
    Private Sub IniDataGridViewColumn()
        '初始化dataGridView
        dg1.Columns.Clear()
        dg1.ReadOnly = True
        ' Binding an empty table built from the InventoryStepInfo type makes the grid generate one
        ' column per property. Turning AutoGenerateColumns off afterwards keeps these renamed
        ' columns when TV_AfterSelect later binds a collection.
        dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.Step.InventoryStepInfo))
        Me.dg1.AutoGenerateColumns = False
        '更改标题名称
        PropertyName.PropertyName.ChangeDataGridViewColumnName(Me.dg1.Columns, Model.Base.Step.InventoryStepInfo.PN, Model.Base.Step.InventoryStepInfo.PM)
        '更改标题内容
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(Me.dg1.Columns, Model.Base.Step.InventoryStepInfo.PM, Model.Base.Step.InventoryStepInfo.PM)
        ' The form's full type name plus "dg1" is the key for the stored layout, and the TDefine2
        ' save uses the same key.
        Dim msg As String = Me.GetType().ToString
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(msg, "dg1", dg1)
    End Sub

    Private Sub RefreshData()
        Try
            ' The selected node's code is taken before the tree is cleared, so the same node can
            ' be found and selected again after rebuilding.
            Dim invCode As String
            If Not TV.SelectedNode Is Nothing Then
                invCode = Global.Common.Functions.getCode(TV.SelectedNode.Text)
            End If
            TV.Nodes.Clear()
            Dim gradeBaseBll As New BLL.Base.GradeBase
            Dim inventoryBll As New BLL.Base.Inventory
            '存貨分類
            Dim cGradeBaseInfos As Model.Base.GradeBase.InfoCollection
            cGradeBaseInfos = gradeBaseBll.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            Dim cInventoryInfos As Model.Base.Inventory.InventoryInfoCollection
            cInventoryInfos = inventoryBll.getInventoryInfoCollection
            Dim gradeInfos As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(cGradeBaseInfos)
            TV.FillGradeInfo(gradeInfos, True)
            '追加节点
            For Each node As TreeNode In TV.getNodes
                ' Only nodes without children get inventories, matched on the category code read
                ' from the node text.
                If node.Nodes.Count = 0 Then
                    Dim code As String = Global.Common.Functions.getCode(node.Text)
                    AppendNode(node, cInventoryInfos.byInvCCode(code))
                End If
            Next

            ' Selecting the first node fires AfterSelect and fills the grid. The loop below then
            ' moves the selection to the earlier node by case-insensitive code comparison, if one
            ' still exists.
            If TV.Nodes.Count <> 0 Then
                TV.SelectedNode = TV.Nodes(0)
            End If
            For Each node As TreeNode In TV.getNodes
                Dim tmp As String = Global.Common.Functions.getCode(node.Text)
                If UCase(invCode) = UCase(tmp) Then
                    TV.SelectedNode = node
                    Exit For
                End If
            Next
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub AppendNode(ByVal node As TreeNode, ByVal mdls As Model.Base.Inventory.InventoryInfoCollection)
        For Each mdl As Model.Base.Inventory.InventoryInfo In mdls
            ' Node text has the form "(code)name", e.g. code 1001 and name Bolt give "(1001)Bolt".
            ' Other handlers read the code back from this text with getCode.
            Dim nodeText As String = "(" & mdl.A01_cInvCode & ")" & mdl.A03_cInvName
            node.Nodes.Add(nodeText)
        Next
    End Sub

    Private Sub frmStep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        ' Columns must exist before RefreshData, because selecting a node there binds data into
        ' the grid.
        IniDataGridViewColumn()
        RefreshData()
    End Sub
    Private Function getTable() As DataTable
        ' The grid's DataSource is cast back to the step collection, which holds only after a node
        ' selection has bound one. It is then turned into a table with display column names for
        ' print and export.
        Dim mdls As Model.Base.Step.InventoryStepInfoCollection = dg1.DataSource
        Dim tmpTable As DataTable = Global.Common.ConvertData.toTable(mdls, GetType(Model.Base.Step.InventoryStepInfo))
        PropertyName.PropertyName.ChangeDataColumnName(tmpTable.Columns, Model.Base.Step.InventoryStepInfo.PN, Model.Base.Step.InventoryStepInfo.PM)
        Return tmpTable
    End Function
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                ' With no rows there is nothing to preview or export, so the user is told and the
                ' action stops.
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    Dim msg As String = Me.GetType().ToString
                    Print.Preview.Begin(msg, Nothing, getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T03_Add.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    If TV.SelectedNode Is Nothing Then Exit Sub
                    Dim mdl As New Model.Base.Step.InventoryStepInfo
                    ' A leaf node may be an inventory or a category with no inventories. byInvCode
                    ' finds a match only for an inventory code; otherwise the new record opens
                    ' with blank inventory fields.
                    If TV.SelectedNode.Nodes.Count = 0 Then
                        Dim CInvCode As String = Global.Common.Functions.getCode(TV.SelectedNode.Text)
                        Dim inventoryBll As New BLL.Base.Inventory
                        Dim inventoryInfos As Model.Base.Inventory.InventoryInfoCollection = inventoryBll.getInventoryInfoCollection
                        Dim inventoryInfo As Model.Base.Inventory.InventoryInfo = inventoryInfos.byInvCode(CInvCode)
                        If Not inventoryInfo Is Nothing Then
                            mdl.A03_cInvCode = inventoryInfo.A01_cInvCode
                            mdl.A04_cInvName = inventoryInfo.A03_cInvName
                        End If
                    End If
                    Dim frm As New InventoryStepEdit(Common.EditType.Add, mdl)
                    frm.ShowDialog()
                    frm.Dispose()
                    RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T04_Change.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                If dg1.CurrentRow Is Nothing Then Exit Sub
                Try
                    Dim mdl As Model.Base.Step.InventoryStepInfo = dg1.CurrentRow.DataBoundItem
                    ' The current column index is kept so that, once the row is found again after
                    ' the refresh, focus returns to the same column.
                    Dim ridx As Integer = dg1.CurrentCell.ColumnIndex
                    Dim frm As New InventoryStepEdit(Common.EditType.Change, mdl)
                    frm.ShowDialog()
                    frm.Dispose()
                    RefreshData()
                    ' The step code is read before the loop, because the loop reuses mdl for each
                    ' row. Rows are matched on trimmed, lower-cased codes.
                    Dim CStepCode As String = mdl.A01_cStepCode
                    For Each row As DataGridViewRow In dg1.Rows
                        mdl = row.DataBoundItem
                        If Trim(mdl.A01_cStepCode).ToLower = Trim(CStepCode).ToLower Then
                            dg1.CurrentCell = row.Cells(ridx)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T05_Delete.Name
                If dg1.CurrentRow Is Nothing Then Exit Sub
                ' The user confirms the delete first; answering No leaves the record untouched.
                If Global.Common.Functions.Speer("确认要删除该行吗", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    Dim mdl As Model.Base.Step.InventoryStepInfo = dg1.CurrentRow.DataBoundItem
                    Dim bll As New BLL.Base.InventoryStep
                    ' The tree and grid are reloaded only when the delete reports Success.
                    If bll.DeleteInventoryStepInfo(mdl.A01_cStepCode) = Global.Common.ExecResult.Success Then
                        RefreshData()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine1.Name
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim msg As String = Me.GetType().ToString
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(msg, "dg1", dg1)
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            ' Every step record is loaded and then filtered in memory. A node without children
            ' filters by inventory code, and any other node filters with byInvCCodeLike on its
            ' category code.
            Dim invCode As String = Global.Common.Functions.getCode(TV.SelectedNode.Text)
            Dim bll As New BLL.Base.InventoryStep
            Dim mdls As Model.Base.Step.InventoryStepInfoCollection = bll.getInventoryStepInfoCollection
            Dim pn As Model.Base.Step.InventoryStepInfo.PropertyName = Model.Base.Step.InventoryStepInfo.PN
            If TV.SelectedNode.Nodes.Count = 0 Then
                mdls = mdls.byInvCode(invCode)
            Else
                mdls = mdls.byInvCCodeLike(0, invCode)
            End If
            dg1.DataSource = mdls
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' A double click reuses the change action by raising a synthetic toolbar click for
        ' T04_Change.
        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T04_Change))
    End Sub
End Class
