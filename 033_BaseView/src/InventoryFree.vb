' Shows inventory "free" entries grouped under a tree of inventory classes, for the logged-in
' user. RefreshData rebuilds the tree: class grades from GradeBase form the branches, and each
' node from getNodes.byEnd(True) gets the user's inventories with that class code as children.
' Selecting a node fires TV_AfterSelect, which binds the grid to the entries of that inventory, or
' to an empty list when isInventoryNode rejects the node. Toolbar actions open InventoryFreeEdit
' or delete through BLL and then call RefreshData; print and export go through getTable. Load runs
' the toolbar setup, then the column setup, then RefreshData, so columns exist before any data is
' bound.
Option Explicit On
Option Strict On

Imports Model.Base 
Imports DataPower
Imports Common
Imports Common.ListHelper
Imports Common.ConvertData.Control.GradeInfo
Imports PropertyName.PropertyName 

Class InventoryFree
    Inherits Form

#Region "窗体事件"

    ''' <summary>
    ''' The base close runs first, then the tab identified by the form's Tag string is closed.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        Variable.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub

#End Region

#Region "窗体Extend"

#Region "工具=================================================="

    ''' <summary>
    ''' The two custom buttons are labelled for setting and saving the grid layout; TS_ItemClicked
    ''' handles them.
    ''' </summary>
    Private Sub IniToolStrip()
        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T03_Add.Visible = True
        Me.TS.T04_Change.Visible = True
        Me.TS.T05_Delete.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True

        Me.TS.TDefine1.Visible = True
        Me.TS.TDefine1.Text = "设置格式"
        Me.TS.TDefine2.Visible = True
        Me.TS.TDefine2.Text = "保存格式"
    End Sub
#End Region

#Region "DataGridView========================================================"

    Private Sub IniDataGridViewColumn()
        Me.dg1.Columns.Clear()
        Me.dg1.ReadOnly = True

        ' Binding an empty table built from the Info type creates the columns, so the renaming and
        ' saved settings below have columns to work on before real data is bound.
        Me.dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.InventoryFree.Info))

        ' With auto-generation off afterwards, later binding of an InfoCollection in
        ' TV_AfterSelect reuses these columns instead of adding new ones.
        Me.dg1.AutoGenerateColumns = False
        Dim pn As Model.Base.InventoryFree.Info.PropertyName = Model.Base.InventoryFree.Info.PN()
        Dim pm As Model.Base.InventoryFree.Info.PropertyName = Model.Base.InventoryFree.Info.PM()
        ' 转换列头到中文
        ChangeDataGridViewColumnName(Me.dg1.Columns, pn, pm)
        '将中文作为列头
        ChangeDataGridViewColumnHeader(Me.dg1.Columns, pm, pm)

        '恢复设置
        Dim name As String = Me.GetType.ToString
        ' The layout is restored under the form type name plus grid name, the same key the
        ' save-layout button writes under.
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(name, Me.dg1.Name, Me.dg1)
    End Sub

#End Region

#Region "数据操作======================================================="

    ''' <summary>
    ''' Remembers the selected node's code, clears and rebuilds the whole tree, then tries to select
    ''' a node with that code again.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim selectNodeCode As String
            ' When nothing is selected, selectNodeCode is never assigned.
            If Me.TV.SelectedNode Is Nothing = False Then
                selectNodeCode = getCode(Me.TV.SelectedNode.Text)
            End If

            Me.TV.Nodes.Clear()

            Dim bc As New BLL.Base.GradeBase
            Dim bs As New BLL.Base.Inventory

            Dim grades = bc.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            Dim mss_inventory = Power.Create.getInventory(User.LoginInfo.UserName)
            Dim cs = toGradeInfos(grades)

            TV.FillGradeInfo(cs, True)

            ' Inventories are matched to a node through byInvCCode, using the class code read from
            ' the node text.
            For Each node In TV.getNodes.byEnd(True)
                Dim code As String = getCode(node.Text)
                AppendNode(node, mss_inventory.byInvCCode(code))
            Next

            ' Setting SelectedNode raises TV_AfterSelect, so the grid reloads here. The first node
            ' is the default, and the loop below replaces it with any node whose code matches
            ' case-insensitively. If several match, the last one wins.
            If Me.TV.Nodes.Count <> 0 Then
                Me.TV.SelectedNode = Me.TV.Nodes(0)
            End If

            For Each nd As TreeNode In Me.TV.getNodes
                Dim cd As String = getCode(nd.Text)
                If UCase(selectNodeCode) = UCase(cd) Then
                    Me.TV.SelectedNode = nd
                End If
            Next
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub

    Private Sub AppendNode(ByVal node As TreeNode, ByVal mdls As Model.Base.Inventory.InventoryInfoCollection)
        For Each mdl In mdls
            ' Children get the text "(code)name", the same form that getCode and isInventoryNode
            ' read back.
            Dim gc As String = "(" & mdl.A01_cInvCode & ")" & mdl.A03_cInvName
            node.Nodes.Add(gc)
        Next
    End Sub


#End Region

#Region "1 窗体事件"

    Private Sub InventoryFree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.IniToolStrip()
        Me.IniDataGridViewColumn()
        Me.RefreshData()
    End Sub

    ''' <summary>
    ''' Turns the grid's bound InfoCollection into a DataTable whose columns are renamed from the PN
    ''' names to the PM names, for print preview and Excel export.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim table As System.Data.DataTable
        Dim mdls As Model.Base.InventoryFree.InfoCollection = CType(Me.dg1.DataSource, Model.Base.InventoryFree.InfoCollection)

        '转换数据
        table = Global.Common.ConvertData.toTable(CType(mdls, IList), GetType(Model.Base.InventoryFree.Info))
        '表格列转换为中文
        ChangeDataColumnName(table.Columns, Model.Base.InventoryFree.Info.PN(), Model.Base.InventoryFree.Info.PM())

        Return table
    End Function

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case Me.TS.T01_PrintPreview.Name
                ' Print preview and export both stop with a message when the grid has no rows.
                If Me.dg1.RowCount = 0 Then
                    myMsg("没有数据")
                    Return
                End If
                Try
                    Dim ComponentName As String = Me.GetType.ToString
                    Print.Preview.Begin(ComponentName, Nothing, getTable)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
            Case Me.TS.T02_Export.Name
                If Me.dg1.RowCount = 0 Then
                    myMsg("没有数据")
                    Return
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
            Case Me.TS.T03_Add.Name
                ' The toolbar goes back to Browse state before the dialog opens.
                Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    ' With no tree selection, Add does nothing.
                    If Me.TV.SelectedNode Is Nothing Then Return

                    Dim mdl As New Model.Base.InventoryFree.Info

                    ' 如果是存货节点，新增的时候默认的存货为当前存货
                    If isInventoryNode(Me.TV.SelectedNode) Then
                        Dim InvCode As String = getCode(Me.TV.SelectedNode.Text)
                        Dim bc As New BLL.Base.Inventory
                        Dim mdlsInventory As Model.Base.Inventory.InventoryInfoCollection = bc.getInventoryInfoCollection
                        Dim mdlInventory As Model.Base.Inventory.InventoryInfo = mdlsInventory.byInvCode(InvCode)
                        If mdlInventory Is Nothing = False AndAlso _
                        (mdlInventory.A31_bFree1 Or mdlInventory.A32_bFree2) Then
                            mdl.A02_cInvCode = mdlInventory.A01_cInvCode
                            mdl.A03_cInvName = mdlInventory.A03_cInvName
                        End If
                    End If

                    Dim f As New InventoryFreeEdit(Common.EditType.Add, mdl)
                    f.ShowDialog()
                    f.Dispose()
                    ' The tree and grid are rebuilt after the dialog closes, whatever the dialog's
                    ' outcome.
                    Me.RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try

            Case Me.TS.T04_Change.Name
                Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
                If Me.dg1.CurrentRow Is Nothing Then Return
                Try
                    Dim mdl As Model.Base.InventoryFree.Info = CType(Me.dg1.CurrentRow.DataBoundItem, Model.Base.InventoryFree.Info)
                    ' The column index and the entry's A01_Id are kept so that, after RefreshData
                    ' rebinds the grid, the cell in the same column of the row with the same Id
                    ' becomes current again. If no row has that Id, the current cell is left as it
                    ' is.
                    Dim cellIndex As Integer = Me.dg1.CurrentCell.ColumnIndex
                    Dim f As New InventoryFreeEdit(Common.EditType.Change, mdl)
                    f.ShowDialog()
                    f.Dispose()
                    Me.RefreshData()

                    Dim id As Integer = mdl.A01_Id
                    For Each row As DataGridViewRow In Me.dg1.Rows
                        mdl = CType(row.DataBoundItem, Model.Base.InventoryFree.Info)
                        If mdl.A01_Id = id Then
                            Me.dg1.CurrentCell = row.Cells(cellIndex)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try

            Case Me.TS.T05_Delete.Name
                If Me.dg1.CurrentRow Is Nothing Then Return
                ' Only an explicit No from Speer cancels the delete.
                If Speer("确认要删除该行吗") = MsgBoxResult.No Then Return
                Try
                    Dim mdl As Model.Base.InventoryFree.Info = CType(Me.dg1.CurrentRow.DataBoundItem, Model.Base.InventoryFree.Info)
                    Dim R As New BLL.Base.InventoryFree
                    ' The view is refreshed only when DeleteInfo reports Success.
                    If R.DeleteInfo(mdl.A01_Id) = ExecResult.Success Then Me.RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try

                '设置
            Case Me.TS.TDefine1.Name
                ' Opens the grid's column settings; nothing is stored until the save-layout button
                ' is used.
                Me.dg1.SettingColumns()
            Case Me.TS.TDefine2.Name
                Dim name As String = Me.GetType.ToString
                ' The layout is saved under the same form and grid key that IniDataGridViewColumn
                ' restores.
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(name, Me.dg1.Name, Me.dg1)
                '刷新
            Case Me.TS.T20_Refresh.Name
                Me.RefreshData()
                '退出
            Case Me.TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

#End Region

#Region "2 TreeView事件"
    ''' <summary>
    ''' Every caller passes TV.SelectedNode, and the checks read TV.SelectedNode directly. A node
    ''' counts only if it has no children, has a parent, its code names an existing inventory, and
    ''' that inventory's A05_cInvCCode equals the parent's code after trimming, ignoring case. Every
    ''' check that fails returns False at once.
    ''' </summary>
    Private Function isInventoryNode(ByVal Node As TreeNode) As Boolean
        isInventoryNode = True

        ' 如果带有子节点，证明不是存货节点.
        If Me.TV.SelectedNode.Nodes.Count <> 0 Then
            isInventoryNode = False
            Return isInventoryNode
        End If

        ' 顶层节点没有分类，不是存货节点.
        If Me.TV.SelectedNode.Parent Is Nothing Then
            isInventoryNode = False
            Return isInventoryNode
        End If

        Dim InvCode As String = getCode(Me.TV.SelectedNode.Text)
        Dim InvCCode As String = getCode(Me.TV.SelectedNode.Parent.Text)

        Dim bc As New BLL.Base.Inventory
        ' The full inventory collection is loaded on each call and then searched by code.
        Dim mdlsInventory As Model.Base.Inventory.InventoryInfoCollection = bc.getInventoryInfoCollection
        Dim mdlInventory As Model.Base.Inventory.InventoryInfo = mdlsInventory.byInvCode(InvCode)

        '未查询出信息.
        If mdlInventory Is Nothing Then
            isInventoryNode = False
            Return isInventoryNode
        End If

        '分类不一致
        If Trim(mdlInventory.A05_cInvCCode).ToLower <> Trim(InvCCode).ToLower Then
            isInventoryNode = False
            Return isInventoryNode
        End If

        Return isInventoryNode
    End Function

    ''' <summary>
    ''' Loads every InventoryFree entry, keeps only those of the selected inventory, and binds the
    ''' result to the grid. For class nodes and leaves that fail the inventory check, the collection
    ''' is cleared, so the grid shows no rows.
    ''' </summary>
    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            Dim invCode As String = getCode(Me.TV.SelectedNode.Text)
            Dim b As New BLL.Base.InventoryFree
            Dim mdls As Model.Base.InventoryFree.InfoCollection = b.getInfoCollection

            With Model.Base.InventoryFree.Info.PN
                If isInventoryNode(Me.TV.SelectedNode) Then
                    mdls = mdls.byInvCode(invCode)
                Else
                    mdls.Clear()
                End If
                ' Rows are sorted by inventory code, then cFree2, then cFree1, using a
                ' comma-joined list of PN property names.
                Sort(mdls, .A02_cInvCode & "," & .A07_cFree2 & "," & .A06_cFree1)
            End With

            Me.dg1.DataSource = mdls
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub
#End Region

#Region "3 DataGridView事件"
    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' A double-click reuses the Change toolbar path, so it edits the current row just as the
        ' Change button does.
        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(Me.TS.T04_Change))
    End Sub
#End Region

#End Region

End Class
