''' <summary>
''' Edits per-user menu permissions: a grid lists users, and a tree of menu nodes (some with
''' operation children such as 录入 or 审核) shows and saves the selected row's rights. Entering a user
''' row, or Refresh, loads that user's UserPower records and ticks the matching nodes; Save deletes
''' all of the user's records, then inserts one for each ticked permission node. Tree and records
''' are matched by an id built from the first and last segments of a node's full path.
''' frmPowerHelper holds the form and supplies grid setup and tree queries, while the AfterCheck
''' handler spreads ticks to children and ancestors, guarded by bAutoCheck.
''' </summary>
Friend Class frmPower
    Private Helper As New frmPowerHelper(Me)
    '' <summary>
    '' 是否允许自动选择
    '' </summary>
    Private bAutoCheck As Boolean = True
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    '' <summary>
    '' 显示所有用户名
    '' </summary>
    Private Sub ShowUsers()
        ' The grid columns were set up by IniDataGridView, so only colName shows A01_cName from
        ' each bound item.
        Dim Mdls As Model.UsersInfoCollection = Bll.Users.Create.getUsersInfoCollection.byAdm(False)
        dg1.DataSource = Mdls
    End Sub

    '' <summary>
    '' 显示对应用户的权限
    '' </summary>
    Private Sub ShowPower(ByVal UserName As String)
        Dim mdls As Model.UserPowerInfoCollection = Bll.UserPower.Create.getUserPowerInfoCollection(UserName)
        ' Clearing first means nodes that are not end-level, and that this loop never visits,
        ' start unticked.
        Helper.UnCheckAllNode()
        Dim nodes As Control.MyTreeView.MyTreeNodeCollection = Helper.getEndLevelNode
        For Each node As TreeNode In nodes
            Dim aryStrNode = node.FullPath.Split("\")
            ' For a path "A\B\C" the id is "A-C"; a top-level node "A" gives "A-A". SavePower
            ' builds the same id, so both must change together.
            Dim sNodeId = aryStrNode(0) & "-" & aryStrNode(aryStrNode.Length - 1)
            Dim mdl As Model.UserPowerInfo = mdls.getUserPowerInfo(UserName, sNodeId)
            If mdl IsNot Nothing Then
                ShowPower(node, mdl)
            Else
                node.Checked = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Ticking the node first fires AfterCheck, which ticks every child and its ancestors; the loop
    ''' afterwards resets each operation child from the stored flags, so the order matters.
    ''' </summary>
    Private Sub ShowPower(ByVal node As TreeNode, ByVal mdl As Model.UserPowerInfo)
        node.Checked = True
        For Each item As TreeNode In node.Nodes
            Select Case item.Text
                ' A stored record always grants viewing, as no flag exists for it.
                Case "查看"
                    item.Checked = True
                Case "录入"
                    item.Checked = mdl.A04_bLuRu
                Case "审核"
                    item.Checked = mdl.A05_bCheck
                Case "变更"
                    item.Checked = mdl.A06_bBianGeng
                Case "关闭"
                    item.Checked = mdl.A07_bClose
            End Select
        Next
    End Sub
    Private Sub SavePower()
        ' With no user row selected, nothing is deleted or saved.
        If dg1.CurrentRow Is Nothing Then Return
        Try
            Cursor = Cursors.WaitCursor
            Dim Mdl As Model.UsersInfo = CType(dg1.CurrentRow.DataBoundItem, Model.UsersInfo)
            ' All of the user's old rows go first, so an exception partway through leaves only the
            ' rows inserted before it.
            Bll.UserPower.Create.Delete(Mdl.A01_cName)
            Dim nodes As Control.MyTreeView.MyTreeNodeCollection = Helper.getEndLevelNode
            For Each node As TreeNode In nodes
                SavePower(node, Mdl.A01_cName)
            Next
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub SavePower(ByVal node As TreeNode, ByVal UserName As String)
        Dim aryStrNode = node.FullPath.Split("\")
        Dim sNodeId = aryStrNode(0) & "-" & aryStrNode(aryStrNode.Length - 1)
        Dim Mdl As Model.UserPowerInfo
        ' A node with no operation children saves a bare record only when ticked.
        If node.Nodes.Count = 0 Then   '' 查看权限
            If node.Checked Then
                Mdl = New Model.UserPowerInfo()
                Mdl.Nuke.A02_cUserName = UserName
                Mdl.Nuke.A03_cMenuId = sNodeId
                Bll.UserPower.Create.Insert(Mdl)
            End If
        Else
            Mdl = New Model.UserPowerInfo
            Mdl.Nuke.A02_cUserName = UserName
            Mdl.Nuke.A03_cMenuId = sNodeId
            Dim bTemp As Boolean
            For Each item As TreeNode In node.Nodes
                Select Case item.Text
                    Case "录入"
                        Mdl.Nuke.A04_bLuRu = item.Checked
                    Case "审核"
                        Mdl.Nuke.A05_bCheck = item.Checked
                    Case "变更"
                        Mdl.Nuke.A06_bBianGeng = item.Checked
                    Case "关闭"
                        Mdl.Nuke.A07_bClose = item.Checked
                End Select
                ' Running OR over all children, 查看 included, so one ticked child is enough to save
                ' the record.
                bTemp = IIf(bTemp, True, item.Checked)
            Next
            If bTemp Then   '' 要有一项选中时才会记入数据库
                Bll.UserPower.Create.Insert(Mdl)
            End If
        End If
    End Sub

    Private Sub frmPower_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before ShowUsers so the columns are configured before the data is bound.
        Helper.IniControl()
        ShowUsers()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any pending grid edit before a button acts on the current row.
        dg1.EndEdit()
        Select Case e.ClickedItem.Name
            Case TbtnSave.Name
                SavePower()
            Case TbtnRefresh.Name
                ' Refresh rereads storage, discarding ticks that were not saved.
                If dg1.CurrentRow IsNot Nothing Then
                    Dim Mdl As Model.UsersInfo = CType(dg1.CurrentRow.DataBoundItem, Model.UsersInfo)
                    ShowPower(Mdl.A01_cName)
                End If
            Case TbtnExit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        ' A Static local keeps the last row's item between events, so it can be compared with the
        ' row now entered.
        Static MdlOld As Model.UsersInfo
        ' The tree is reloaded from storage only when another user's row is entered, so ticks not
        ' yet saved survive a return to the same row.
        Dim Mdl As Model.UsersInfo = CType(dg1.CurrentRow.DataBoundItem, Model.UsersInfo)
        If MdlOld IsNot Mdl Then
            ShowPower(Mdl.A01_cName)
            MdlOld = Mdl
        End If
    End Sub

    Private Sub TV_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterCheck
        If bAutoCheck Then
            '' 设置子节点的状态要与该节点的状态一致
            For Each item As TreeNode In e.Node.Nodes
                ' Each child's change raises AfterCheck again, so the state runs down through all
                ' descendants.
                item.Checked = e.Node.Checked
            Next
            ''如果是选中子节点，那么父节点也应该选中
            If e.Node.Checked Then CheckParentNode(e.Node)
        End If
    End Sub

    Private Sub CheckParentNode(ByVal ChildNode As TreeNode)
        ' Each parent tick raises AfterCheck, but with the flag off, that parent's other children
        ' keep their state.
        bAutoCheck = False
        If ChildNode.Parent IsNot Nothing Then
            ChildNode.Parent.Checked = True
            CheckParentNode(ChildNode.Parent)
        Else
            ' Reached only at the root, restoring normal cascading once the climb ends.
            bAutoCheck = True
        End If
    End Sub
End Class

Friend Class frmPowerHelper
    Private frm As frmPower
    Sub New(ByVal frm As frmPower)
        Me.frm = frm
    End Sub
    Private Sub IniDataGridView()
        With frm.dg1
            .AutoGenerateColumns = False
            .ReadOnly = True
            ' With AutoGenerateColumns off, only this bound column appears.
            frm.colName.DataPropertyName = Model.UsersInfo.PN.A01_cName
        End With
    End Sub
    Public Sub IniControl()
        IniDataGridView()
    End Sub
    '' <summary>
    '' 是否是操作节点（如保存、审核等）
    '' </summary>
    Public Function isOperateNode(ByVal node As TreeNode) As Boolean
        ' With any other text, the function reaches its end and returns False.
        If node.Text = "查看" Or node.Text = "录入" Or node.Text = "审核" Or node.Text = "变更" Or node.Text = "关闭" Then
            Return True
        Else

        End If
    End Function
    '' <summary>
    '' 是否是权限分配的叶子节点
    '' </summary>
    Private Function isEndLevelNode(ByVal node As TreeNode) As Boolean
        ' End-level means a childless node that is not an operation, or a node with at least one
        ' operation child.
        If node.Nodes.Count = 0 And Not isOperateNode(node) Then
            Return True
        ElseIf node.Nodes.Count <> 0 Then
            For Each item As TreeNode In node.Nodes
                If isOperateNode(item) Then Return True
            Next
        End If
    End Function
    '' <summary>
    '' 取消所有节点的选中状态
    '' </summary>
    Public Sub UnCheckAllNode()
        Dim nodes = frm.TV.getNodes
        For Each node As TreeNode In nodes
            node.Checked = False
        Next
    End Sub
    '' <summary>
    '' 所有权限分配的叶子节点
    '' </summary>
    Public Function getEndLevelNode() As Control.MyTreeView.MyTreeNodeCollection
        Dim nodes = frm.TV.getNodes()
        ' Holds the matching nodes in the order getNodes yields them; ShowPower and SavePower both
        ' walk this list.
        Dim EndLevelNodes As New Control.MyTreeView.MyTreeNodeCollection
        For Each node As TreeNode In nodes
            If isEndLevelNode(node) Then
                EndLevelNodes.Add(node)
            End If
        Next
        Return EndLevelNodes
    End Function
End Class
