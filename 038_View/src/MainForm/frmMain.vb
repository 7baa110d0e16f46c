' Main application window: on load it reads app settings, logs the user in, builds a menu tree
' from the __Menu table into TV, copies that tree into Start-menu dropdowns, restores per-user
' layout and hosts the desktop form and child forms as tab pages. Leaf menu entries, whether
' reached by double-click, Enter, a copied menu item or a desktop shortcut request, all go through
' NodeMouseDoubleClick, which logs the click and opens the child form. Layout is saved on close
' and before restart, and closing asks for confirmation and can offer a database backup. Load
' order matters: Login comes before IniTable and MakeTree, and MakeTree must fill TV before
' IniTreeView and IniMenu read it.
Option Strict Off
Imports Desktop

Namespace MainForm
Public Class frmMain
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' A message numbered 2457 carries an ANSI string in LParam and closes the selected tab
        ' only when that string equals the tab's Tag, which CreateTabForm copies from the hosted
        ' form's Tag; a null pointer yields Nothing, which VB compares as equal to "", so nothing
        ' is removed.
        If m.Msg = 2457 Then
            Dim ModuleId As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(m.LParam)
            If (ModuleId <> "") And (ModuleId = Me.TabControl1.SelectedTab.Tag) Then
                Me.TabControl1.TabPages.Remove(Me.TabControl1.SelectedTab)
            End If
        End If
        ' Every message, including the handled one, still reaches the base handler.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' 获取数据库名称
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getDataBaseName() As String
        Dim DataBaseName As String
        ' Access is identified by its data source (the file path), SQL Server by its catalog name.
        Select Case Common.DataBase.Provider
            Case Common.DataBase.DataProvider.Access
                DataBaseName = Common.DataBase.Conn.DataSource
            Case Common.DataBase.DataProvider.SqlServer
                DataBaseName = Common.DataBase.Conn.Database
        End Select
        ' A 60-character path becomes its first 50 characters plus "...", 53 characters in all, so
        ' the status bar text stays short.
        If DataBaseName.Length > 50 Then
            DataBaseName = DataBaseName.Substring(0, 50) & "..."
        End If
        Return DataBaseName
    End Function


    ''' <summary>
    ''' 登录
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Login()
        ' The form stays hidden during logon; on failure ExitThread ends the message loop and
        ' Visible stays False, which frmMain_Load checks before loading anything else.
        Me.Visible = False
        If User.Login.Logon() = Common.ExecResult.Failure Then
            Application.ExitThread()
        Else
            Me.Visible = True
            ' LoginInfo is read only after Logon succeeds, so the status line shows the account
            ' that just logged in.
            Me.sLblShow.Text = "帐套:" & getDataBaseName() & _
                " 操作员:" & User.LoginInfo.UserName & _
                " 登录日期:" & User.LoginInfo.LoginDate
        End If
    End Sub

    ''' <summary>
    ''' 初始化导航栏
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniTreeView()
        Helper.IniTreeView()
        ' Branch nodes get image 0 and leaf nodes image 1, for both normal and selected states.
        For Each node As TreeNode In Me.TV.getNodes()
            If node.Nodes.Count > 0 Then
                node.ImageIndex = 0
                node.SelectedImageIndex = 0
            Else
                node.ImageIndex = 1
                node.SelectedImageIndex = 1
            End If

        Next
        ' An empty root collection only raises a message; loading continues with an empty tree and
        ' no extra menus.
        If Me.TV.Nodes.Count = 0 Then
            Common.Debug.myMsg("该用无任何权限,请用管理员登录进行授权", "提示")
        End If
    End Sub

    ''' <summary>
    ''' 初始化菜单
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniMenu()
        Dim index As Integer
        For Each node As TreeNode In Me.TV.Nodes
            Dim m As New ToolStripMenuItem
            m.Text = node.Text
            ' The index is recomputed on each pass because every insert shifts MenuComputer: with
            ' MenuComputer at 5 the first root goes in at 4, MenuComputer moves to 6 and the next
            ' root goes in at 5, so roots keep tree order.
            index = Me.MenuStart.DropDownItems.IndexOf(Me.MenuComputer) - 1
            Me.MenuStart.DropDownItems.Insert(index, m)
            ' Top-level items get no Tag and no Click handler; only their descendants, added by
            ' AddMenu, can open forms.
            AddMenu(m, node)
        Next
    End Sub
    ''' <summary>
    ''' Recursive copy of a node's subtree; each item keeps its TreeNode in Tag for Menu_Click, and
    ''' branch items also get the handler, but NodeMouseDoubleClick ignores nodes with children.
    ''' </summary>
    Private Sub AddMenu(ByVal Menu As ToolStripMenuItem, ByVal node As TreeNode)
        For Each NodeChild As TreeNode In node.Nodes
            Dim m As New ToolStripMenuItem
            m.Text = NodeChild.Text
            m.Tag = NodeChild
            AddHandler m.Click, AddressOf Menu_Click
            Menu.DropDownItems.Add(m)
            AddMenu(m, NodeChild)
        Next
    End Sub
    ''' <summary>
    ''' 初始化用户设置
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniUserSetting()
        '目录可见
        Me.pnl.Visible = Variable.User.TreeViewVisable(User.LoginInfo.UserName, Nothing)
        ' The splitter is shown and hidden together with the panel it resizes.
        Me.Splitter1.Visible = Me.pnl.Visible
        Me.MenuShowTV.Text = IIf(Me.pnl.Visible, "隐藏目录", "显示目录")

        '状态栏
        Me.SS.Visible = Variable.User.StatusBarVisable(User.LoginInfo.UserName, Nothing)
        Me.MenuShowStatus.Text = IIf(Me.SS.Visible, "隐藏状态栏", "显示状态栏")

        '目录宽度
        Dim width As Integer = Variable.User.TreeViewWidth(User.LoginInfo.UserName, Nothing)
        ' A stored width of 0 means no saved value, so the designer width is kept.
        Me.pnl.Width = IIf(width = 0, Me.pnl.Width, width)
    End Sub
    ''' <summary>
    '''保存用户设置
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveUserSetting()
        '目录可见
        Variable.User.TreeViewVisable(User.LoginInfo.UserName, Nothing) = Me.pnl.Visible
        '状态栏
        Variable.User.StatusBarVisable(User.LoginInfo.UserName, Nothing) = Me.SS.Visible
        '目录宽度
        Variable.User.TreeViewWidth(User.LoginInfo.UserName, Nothing) = Me.pnl.Width
    End Sub

    Private Helper As New frmMainHelper(Me)
    Private ProjectName As String = "galtavan"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '标题
        Dim softName As String = System.Configuration.ConfigurationManager.AppSettings("SoftName")
        ' A missing key returns Nothing, which VB treats as "", so both a missing and an empty
        ' setting fall back to the default.
        ProjectName = System.Configuration.ConfigurationManager.AppSettings("ProjectName")
        If ProjectName = "" Then
            ProjectName = "galtavan"
        End If
        Me.Text = softName & " " & Share.SoftVersion
        ' Kept as a string; OnClosing offers a backup only when it equals "1".
        Share.IsBackUpDB = Share.GetAppConfig("IsBackUpDB")
        '为变量设置主窗体句柄
        Variable.Logic.FormMainHandle = Me.Handle
        Common.Logic.FormMainHandle = Me.Handle
        '用于Mdi窗体列表，自动显示窗体列表
        Me.MainMenuStrip.MdiWindowListItem = Me.MenuWindows
        '登录
        Login()
        ' A cancelled login has ended the program, so nothing more is loaded.
        If Not Me.Visible Then Exit Sub
        '数据库升级控制
        IniDataBase.Create.IniTable()
        ' Builds the raw tree that IniTreeView and IniMenu then decorate and copy.
        MakeTree()
        IniTreeView()
        IniMenu()
        IniUserSetting()
        '显示桌面
        frmDesktop.WindowState = FormWindowState.Maximized
        ' The desktop becomes the first tab before any child form can open.
        CreateTabForm(frmDesktop, Me)

        AdLibrary.Main.Reg(ProjectName, 30)
    End Sub

    Private Sub MakeTree()
        Me.TV.Nodes.Clear()
        ' Only IsMenu=1 rows are loaded, ordered by Sort; a filtered DataView without its own Sort
        ' keeps table order, so siblings appear in Sort order.
        Dim sql As String = " select a.* from __Menu  a  where a.IsMenu=1 order by a.Sort "
        Dim dt As System.Data.DataTable = Common.DataBase.GetDt(sql)
        Dim dv As New DataView(dt)
        ' Root entries are rows whose FMenuId is 0.
        dv.RowFilter = "FMenuId=0"

        For Each drv As DataRowView In dv
            Dim NodeTree As New TreeNode
            NodeTree.Text = drv("MenuName").ToString
            NodeTree.Tag = drv
            Me.TV.Nodes.Add(NodeTree)
            AddTreeChild(dt, NodeTree)
        Next
    End Sub
    ''' <summary>
    ''' Adds, recursively, every loaded row whose FMenuId equals this node's MenuId; rows whose
    ''' FMenuId matches no loaded MenuId never appear in the tree.
    ''' </summary>
    Private Sub AddTreeChild(ByVal dt As System.Data.DataTable, ByVal node As TreeNode)
        Dim dv As New DataView(dt)
        ' The node's Tag is the DataRowView set by MakeTree or an earlier call, so MenuId is read
        ' from there.
        Dim drv As DataRowView = node.Tag
        dv.RowFilter = "FMenuId=" & drv("MenuId").ToString
        For Each row As DataRowView In dv
            Dim NodeTree As New TreeNode
            NodeTree.Text = row("MenuName").ToString
            NodeTree.Tag = row
            node.Nodes.Add(NodeTree)
            AddTreeChild(dt, NodeTree)
        Next
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The base call raises Closing first, so a handler can set Cancel; layout and desktop
        ' settings are saved even when closing is then cancelled.
        MyBase.OnClosing(e)
        SaveUserSetting()
        If Not frmDesktop.IsDisposed Then
            frmDesktop.SaveDesktopSetting()
        End If

        If e.Cancel Then
            Exit Sub
        End If
        '提示
        If MsgBox("确认退出该系统?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.No Then
            ' Answering No keeps the application open, and no backup prompt is shown.
            e.Cancel = True
            Exit Sub
        End If
        '备份数据库
        If Share.IsBackUpDB = "1" Then
            If MsgBox("是否备份数据库?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                DBback()
            End If
        End If

    End Sub
    Private Sub NodeMouseDoubleClick(ByVal node As TreeNode)
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Only leaf nodes open forms; branch nodes do nothing.
            If node.Nodes.Count = 0 Then
                Dim Path() As String = node.FullPath.Split("\")
                ' FullPath is split on "\", and the key joins the root and leaf texts:
                ' "Sales\Orders\New" becomes "Sales-New", and a single-level node "X" gives "X-X";
                ' this key is both logged and passed to ShowChildForm.
                Dim PathShow As String = Path(0) & "-" & Path(Path.Length - 1)
                OperateRecord.Record.Create(Nothing).Insert(My.Computer.Name, User.LoginInfo.UserName, "点击菜单[" & PathShow & "]")
                ShowChildForm.Show(PathShow, Me)
            End If
        Catch ex As Exception
            ' Any failure in logging or opening is shown as a message, and Finally restores the
            ' cursor in every case.
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub TV_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TV.NodeMouseClick
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        ' Only leaves get the context menu; the node is stored in CM.Tag, which
        ' MenuToDesktop_Click reads back.
        If e.Node.Nodes.Count = 0 Then
            Me.CM.Tag = e.Node
            Me.CM.Show(CType(sender, System.Windows.Forms.Control), New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub TV_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TV.NodeMouseDoubleClick
        NodeMouseDoubleClick(e.Node)
    End Sub
    Private Sub TV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TV.KeyDown
        ' Enter on the selected node acts like a double-click.
        If e.KeyCode = Keys.Enter Then
            If Me.TV.SelectedNode IsNot Nothing Then
                NodeMouseDoubleClick(Me.TV.SelectedNode)
            End If
        End If
    End Sub
    Private Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The Tag holds the TreeNode set in AddMenu.
        NodeMouseDoubleClick(CType(m.Tag, TreeNode))
    End Sub

    Private Sub MenuReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReg.Click
        Try
            ' Saves the same settings as OnClosing before restarting the application.
            SaveUserSetting()
            If Not frmDesktop.IsDisposed Then
                frmDesktop.SaveDesktopSetting()
            End If
            Application.Restart()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.Close()
    End Sub
    Private Sub MenuComputer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuComputer.Click
        Try
            ' Runs calc.exe from the application folder, not from the system folder.
            Shell(Application.StartupPath & "\calc.exe", AppWinStyle.MinimizedFocus)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")

        End Try
    End Sub
    Private Sub MenuShowTV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowTV.Click
        Me.pnl.Visible = Not Me.pnl.Visible
        Me.Splitter1.Visible = Me.pnl.Visible
        Me.Refresh()
        Me.MenuShowTV.Text = IIf(Me.pnl.Visible, "隐藏目录", "显示目录")
    End Sub

    Private Sub MenuShowStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowStatus.Click
        Me.SS.Visible = Not Me.SS.Visible
        Me.Refresh()
        Me.MenuShowStatus.Text = IIf(Me.SS.Visible, "隐藏状态栏", "显示状态栏")
    End Sub

    Private Sub menuOpenHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuOpenHelp.Click
        ' The help file path is quoted so that folders with spaces still work.
        Shell("hh.exe """ & Application.StartupPath & "\帮助文档.chm""", AppWinStyle.NormalFocus)

    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        Common.Debug.myMsg(Me.txtShow.Text, "关于")
    End Sub

    Private Sub menuUpgradeInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuUpgradeInfo.Click
        Using frm As New OtherForm.frmUpgradeInfo
            frm.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Declared WithEvents so the Request handler below stays attached when the field is assigned a
    ''' new instance.
    ''' </summary>
    Private WithEvents frmDesktop As New Desktop.frmDesktop
    Private Sub MenuDesktop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDesktop.Click
        '桌面被关闭，重新创建
        If frmDesktop.IsDisposed Then
            frmDesktop = New Desktop.frmDesktop
            frmDesktop.WindowState = FormWindowState.Maximized
        End If
        If frmDesktop.WindowState = FormWindowState.Minimized Then
            frmDesktop.WindowState = FormWindowState.Maximized
        End If
        frmDesktop.Activate()
        ' CreateTabForm reuses the tab whose Tag matches, so the desktop is not opened in a second
        ' tab.
        CreateTabForm(frmDesktop, Me)
    End Sub

    ''' <summary>
    ''' ParentForm must be an frmMain or the cast fails; a tab whose Tag equals fm.Tag is reused,
    ''' otherwise a new tab is added, and either way fm is made non-top-level, since a top-level
    ''' form cannot be added to another control's Controls.
    ''' </summary>
    Private Shared Sub CreateTabForm(ByVal fm As Form, ByVal ParentForm As Form)
        Dim Frm As frmMain = CType(ParentForm, frmMain)
        For Each tabItem As TabPage In Frm.TabControl1.TabPages
            If tabItem.Tag = fm.Tag Then
                fm.TopLevel = False
                fm.Dock = DockStyle.Fill
                fm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                fm.Activate()
                tabItem.Tag = fm.Tag
                tabItem.Controls.Add(fm)
                tabItem.Text = fm.Text
                Frm.TabControl1.SelectedTab = tabItem
                Frm.TabControl1.Focus()
                fm.Show()
                Exit Sub
            End If
        Next
        Dim TabPag As New TabPage

        fm.TopLevel = False
        fm.Dock = DockStyle.Fill
        fm.FormBorderStyle = Windows.Forms.FormBorderStyle.None


        fm.Activate()

        TabPag.Tag = fm.Tag
        TabPag.Controls.Add(fm)
        TabPag.Text = fm.Text
        Frm.TabControl1.TabPages.Add(TabPag)
        Frm.TabControl1.SelectedTab = TabPag
        Frm.TabControl1.Focus()

        fm.Show()

    End Sub

    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Me.Refresh()
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Me.Refresh()
    End Sub

    Private Sub pnlCallHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlCallHide.Click
        ' Clicking this panel toggles the tree the same way as the menu item.
        Me.MenuShowTV_Click(Nothing, Nothing)
    End Sub

    Private Sub MenuToDesktop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToDesktop.Click
        Dim node As TreeNode = CType(Me.CM.Tag, TreeNode)
        ' The node's FullPath is stored as the shortcut target, and frmDesktop_Request matches it
        ' back against FullPath.
        frmDesktop.AddDesktopIcon(node.FullPath, node.Text)
    End Sub
    Private Sub frmDesktop_Request(ByVal cMenuPath As String) Handles frmDesktop.Request
        For Each node As TreeNode In Me.TV.getNodes
            If node.FullPath = cMenuPath Then
                NodeMouseDoubleClick(node)
                Exit Sub
            End If
        Next
        ' Reached when no current node has that path, for example after menu rows changed or were
        ' not loaded for this user.
        Common.Debug.myMsg("该快捷方式指向的目标[" & cMenuPath & "]不存在，请确认是否有权限", "提示")
    End Sub

    Private Sub 注册ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 注册ToolStripMenuItem.Click
        AdLibrary.Main.RegForm(Me.ProjectName)
    End Sub

    Private Sub TabControl1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SizeChanged

    End Sub

    Private Sub 测试ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 测试ToolStripMenuItem.Click
        My.Forms.FormMenu.Show()
    End Sub

    Private Sub menusysparam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menusysparam.Click
        Dim form As New FormSysParam
        form.ShowDialog()
        ' The dialog form is disposed once ShowDialog returns.
        form.Dispose()
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        If MessageBox.Show("确定要备份数据库吗？", "系统提示", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub

        DBback()
    End Sub

    Private Sub DBback()
        '判断，如果是Access数据库，则备份Access文件（把Access附件的文件复制了）
        If Common.DataBase.Provider = Common.DataBase.DataProvider.Access Then
            Dim tmpPath As String = Share.getTxtContent(Application.StartupPath + "\\LoginSetting\\AccessPath.txt")  '获取Access路径
            Dim targetDir As String = Application.StartupPath + "\\backup" '目标目录
            '没有创建目录
            If Not System.IO.Directory.Exists(targetDir) Then
                System.IO.Directory.CreateDirectory(targetDir)
            End If
            Dim targetPath As String = targetDir + "\\" + System.DateTime.Now.ToString("yyyyMMddHHmmssfff") + ".mdb" '目标路径
            If (Not Share.BackupAccess(tmpPath, targetPath)) Then
                MessageBox.Show("数据备份失败！", "系统提示")
            Else
                MessageBox.Show("数据备份成功！" & targetDir, "系统提示")
            End If
        End If

        ' For SQL Server a separate backup form is opened instead; any other provider makes no
        ' backup.
        If Common.DataBase.Provider = Common.DataBase.DataProvider.SqlServer Then
            BackUpSQLDataBase.BackUp.Show()
        End If
    End Sub

End Class
End Namespace
