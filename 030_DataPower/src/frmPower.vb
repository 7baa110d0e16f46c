' Shows the non-admin users in a grid and, for the user picked, a tree of the items of one data
' power type, with a check on each permission the user holds. Entering a different user's row or
' clicking Refresh rebuilds the tree through ShowPower. Save writes the all-items flag and the
' checked nodes from TV.getNodes.byEnd(True) through SavePower in one transaction. TV_AfterCheck
' and CheckParentNode share the bAutoCheck flag, so checking a parent checks its subtree, while
' checking a child checks only its ancestors.
Imports Common.Functions
Imports User.Model

Friend Class frmPower

    Private _cDataPowerType As String
    Public Property cDataPowerType() As String
        Get
            Return _cDataPowerType
        End Get
        Set(ByVal value As String)
            _cDataPowerType = value
            ' The setter also sets the window caption and the chkAll label, so changing the type
            ' after construction relabels the form.
            Me.Text = Model.Constant.DataPowerType.getDataPowerTypeName(value) + "权限"
            Me.chkAll.Text = "所有" + Model.Constant.DataPowerType.getDataPowerTypeName(value)
        End Set
    End Property

    Public Sub New(ByVal cDataPowerType As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.cDataPowerType = cDataPowerType

    End Sub

#Region "Dataset"
    Private Sub IniDataGridView()
        dg1.AutoGenerateColumns = False
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        colUserName.DataPropertyName = UsersInfo.PN.A01_cName
    End Sub
    Private Sub ShowUsers()
        Dim users As UsersInfoCollection = User.User.Create().getUsers.byAdm(False)
        dg1.DataSource = users
    End Sub
#End Region

    Private bAutoCheck As Boolean = True
    Private Sub frmPower_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ini dataset
        Call IniDataGridView()

        'Show 
        Call ShowUsers()
    End Sub

    Private Sub ShowPower(ByVal cUserName As String)
        ' Nothing is passed as the command here, while SavePower passes its transaction command.
        Me.chkAll.Checked = Variable.DataPower.AllPower(cUserName, cDataPowerType, Nothing)
        Try
            Me.Cursor = Cursors.WaitCursor

            TV.Nodes.Clear()
            Dim v As TreeView = TreeViewData.Create.getTreeViewData(cDataPowerType)
            ' The shared tree from TreeViewData is cloned, because a node that already belongs to
            ' one TreeView cannot be added to another. Only its first root node is copied.
            TV.Nodes.Add(v.Nodes(0).Clone)

            Dim powerBll As New BLL.Other.DataPower()
            Dim powers As Model.Other.DataPowerInfoCollection = powerBll.getDataPowerInfoCollection(cDataPowerType).byUserName(cUserName)

            ' Each Checked assignment raises TV_AfterCheck, so a checked item also checks its
            ' ancestors.
            For Each treenode As TreeNode In TV.getNodes.byEnd(True)
                Dim code As String = getCode(treenode.Text)
                treenode.Checked = powers.Exist_byCode(code)
            Next

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub SavePower(ByVal cUserName As String)

        Dim tran As System.Data.Common.DbTransaction = Nothing
        Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Common.DataBase.Conn

        Try
            Me.Cursor = Cursors.WaitCursor
            ' The shared connection is opened here and closed in Finally, so it ends up closed
            ' whether the save succeeds or fails.
            Common.DataBase.Conn.Open()
            ' The flag update, the delete and every insert share this transaction, so a failure at
            ' any step keeps the user's old permissions.
            tran = Common.DataBase.Conn.BeginTransaction()
            cmd.Transaction = tran

            'all power
            Variable.DataPower.AllPower(cUserName, cDataPowerType, cmd) = chkAll.Checked

            'delete origin power
            Call DAL.Other.DataPower.Create().Delete(cUserName, cDataPowerType, cmd)

            'save new power
            For Each treenode As TreeNode In TV.getNodes.byEnd(True)
                If treenode.Checked = True Then
                    Dim code As String = getCode(treenode.Text)
                    Dim p As New Model.Other.DataPowerInfo
                    p.A02_cDataPowerType = Me.cDataPowerType
                    p.A03_cUserName = cUserName
                    p.A04_cBaseCode = code
                    DAL.Other.DataPower.Create.Insert(p, cmd)
                End If
            Next

            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' The rollback runs only if BeginTransaction succeeded; a failure in Open leaves tran
            ' as Nothing.
            If tran IsNot Nothing Then tran.Rollback()
        Finally
            Common.DataBase.Conn.Close()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked

        Dim clickItem As String = e.ClickedItem.Name
        If (clickItem = TbtnSave.Name) Then
            If (dg1.CurrentRow IsNot Nothing) Then
                Dim v As UsersInfo = CType(dg1.CurrentRow.DataBoundItem, UsersInfo)
                Call SavePower(v.A01_cName)
            End If
        ElseIf (clickItem = TbtnRefresh.Name) Then
            If (dg1.CurrentRow IsNot Nothing) Then
                Dim v As UsersInfo = CType(dg1.CurrentRow.DataBoundItem, UsersInfo)
                Call ShowPower(v.A01_cName)
            End If
        ElseIf (clickItem = TbtnExit.Name) Then
            Me.Close()
        End If
    End Sub

    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        ' A Static local keeps the last user shown across calls, so moving between cells of the
        ' same row does not rebuild the tree.
        Static p As User.Model.UsersInfo
        ' CurrentRow is used without a null check here, unlike in TS_ItemClicked.
        Dim v As User.Model.UsersInfo = CType(dg1.CurrentRow.DataBoundItem, UsersInfo)
        If (p Is v) = False Then
            Call ShowPower(v.A01_cName)
            p = v
        End If

    End Sub


    Private Sub TV_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterCheck
        If bAutoCheck Then
            '選取父節點時，必須將所有子節點也選取

            For Each subNode As TreeNode In e.Node.Nodes
                ' Each child assignment raises AfterCheck again, so the whole subtree follows the
                ' parent.
                subNode.Checked = e.Node.Checked
            Next

            '選取子節點時，將所有父節點也選取
            If e.Node.Checked Then
                CheckParentNode(e.Node)
            End If
        End If
    End Sub

    Private Sub CheckParentNode(ByVal ChildNode As TreeNode)
        '選取子節點時，將所有父節點也選取
        bAutoCheck = False
        If ChildNode.Parent IsNot Nothing Then
            ChildNode.Parent.Checked = True
            CheckParentNode(ChildNode.Parent)
        Else
            bAutoCheck = True
        End If
    End Sub

End Class
