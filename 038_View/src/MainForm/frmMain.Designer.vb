Imports Control

Namespace MainForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MS = New System.Windows.Forms.MenuStrip
        Me.MenuStart = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuComputer = New System.Windows.Forms.ToolStripMenuItem
        Me.menusysparam = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuReg = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuWindows = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuShowTV = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuShowStatus = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.menuOpenHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.menuUpgradeInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.注册ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.测试ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuDesktop = New System.Windows.Forms.ToolStripMenuItem
        Me.pnl = New System.Windows.Forms.Panel
        Me.TV = New Control.MyTreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SS = New System.Windows.Forms.StatusStrip
        Me.sLblShow = New System.Windows.Forms.ToolStripStatusLabel
        Me.txtShow = New System.Windows.Forms.TextBox
        Me.MenuH = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuV = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuToDesktop = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlCallHide = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.MS.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.SS.SuspendLayout()
        Me.CM.SuspendLayout()
        Me.SuspendLayout()
        '
        'MS
        '
        Me.MS.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStart, Me.MenuWindows, Me.MenuHelp, Me.MenuDesktop})
        Me.MS.Location = New System.Drawing.Point(0, 0)
        Me.MS.Name = "MS"
        Me.MS.Size = New System.Drawing.Size(740, 25)
        Me.MS.TabIndex = 27
        Me.MS.Text = "MS"
        '
        'MenuStart
        '
        Me.MenuStart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.MenuComputer, Me.menusysparam, Me.ToolStripMenuItem4, Me.MenuReg, Me.MenuExit})
        Me.MenuStart.Image = CType(resources.GetObject("MenuStart.Image"), System.Drawing.Image)
        Me.MenuStart.Name = "MenuStart"
        Me.MenuStart.Size = New System.Drawing.Size(60, 21)
        Me.MenuStart.Text = "开始"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'MenuComputer
        '
        Me.MenuComputer.Name = "MenuComputer"
        Me.MenuComputer.Size = New System.Drawing.Size(152, 22)
        Me.MenuComputer.Text = "计算器..."
        '
        'menusysparam
        '
        Me.menusysparam.Name = "menusysparam"
        Me.menusysparam.Size = New System.Drawing.Size(152, 22)
        Me.menusysparam.Text = "系统设置"
        '
        'MenuReg
        '
        Me.MenuReg.Image = CType(resources.GetObject("MenuReg.Image"), System.Drawing.Image)
        Me.MenuReg.Name = "MenuReg"
        Me.MenuReg.Size = New System.Drawing.Size(152, 22)
        Me.MenuReg.Text = "重新登录"
        '
        'MenuExit
        '
        Me.MenuExit.Image = CType(resources.GetObject("MenuExit.Image"), System.Drawing.Image)
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Size = New System.Drawing.Size(152, 22)
        Me.MenuExit.Text = "退出"
        '
        'MenuWindows
        '
        Me.MenuWindows.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuShowTV, Me.MenuShowStatus, Me.ToolStripMenuItem3})
        Me.MenuWindows.Image = CType(resources.GetObject("MenuWindows.Image"), System.Drawing.Image)
        Me.MenuWindows.Name = "MenuWindows"
        Me.MenuWindows.Size = New System.Drawing.Size(60, 21)
        Me.MenuWindows.Text = "窗口"
        '
        'MenuShowTV
        '
        Me.MenuShowTV.Name = "MenuShowTV"
        Me.MenuShowTV.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.MenuShowTV.Size = New System.Drawing.Size(157, 22)
        Me.MenuShowTV.Text = "隐藏目录"
        '
        'MenuShowStatus
        '
        Me.MenuShowStatus.Name = "MenuShowStatus"
        Me.MenuShowStatus.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.MenuShowStatus.Size = New System.Drawing.Size(157, 22)
        Me.MenuShowStatus.Text = "隐藏状态栏"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(154, 6)
        '
        'MenuHelp
        '
        Me.MenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOpenHelp, Me.menuUpgradeInfo, Me.MenuAbout, Me.注册ToolStripMenuItem, Me.测试ToolStripMenuItem})
        Me.MenuHelp.Image = CType(resources.GetObject("MenuHelp.Image"), System.Drawing.Image)
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MenuHelp.Size = New System.Drawing.Size(60, 21)
        Me.MenuHelp.Text = "帮助"
        '
        'menuOpenHelp
        '
        Me.menuOpenHelp.Name = "menuOpenHelp"
        Me.menuOpenHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.menuOpenHelp.Size = New System.Drawing.Size(145, 22)
        Me.menuOpenHelp.Text = "帮助文档"
        '
        'menuUpgradeInfo
        '
        Me.menuUpgradeInfo.Name = "menuUpgradeInfo"
        Me.menuUpgradeInfo.Size = New System.Drawing.Size(145, 22)
        Me.menuUpgradeInfo.Text = "升级信息..."
        '
        'MenuAbout
        '
        Me.MenuAbout.Name = "MenuAbout"
        Me.MenuAbout.Size = New System.Drawing.Size(145, 22)
        Me.MenuAbout.Text = "关于..."
        '
        '注册ToolStripMenuItem
        '
        Me.注册ToolStripMenuItem.Name = "注册ToolStripMenuItem"
        Me.注册ToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.注册ToolStripMenuItem.Text = "注册"
        '
        '测试ToolStripMenuItem
        '
        Me.测试ToolStripMenuItem.Name = "测试ToolStripMenuItem"
        Me.测试ToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.测试ToolStripMenuItem.Text = "测试"
        Me.测试ToolStripMenuItem.Visible = False
        '
        'MenuDesktop
        '
        Me.MenuDesktop.Image = CType(resources.GetObject("MenuDesktop.Image"), System.Drawing.Image)
        Me.MenuDesktop.Name = "MenuDesktop"
        Me.MenuDesktop.Size = New System.Drawing.Size(60, 21)
        Me.MenuDesktop.Text = "桌面"
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnl.Controls.Add(Me.TV)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnl.Location = New System.Drawing.Point(0, 25)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(171, 474)
        Me.pnl.TabIndex = 28
        '
        'TV
        '
        Me.TV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TV.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TV.ForeColor = System.Drawing.Color.Black
        Me.TV.ImageIndex = 0
        Me.TV.ImageList = Me.ImageList1
        Me.TV.Indent = 19
        Me.TV.Location = New System.Drawing.Point(11, 8)
        Me.TV.Name = "TV"
        Me.TV.SelectedImageIndex = 0
        Me.TV.Size = New System.Drawing.Size(159, 463)
        Me.TV.TabIndex = 28
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageList1.Images.SetKeyName(0, "OpenFolder.bmp")
        Me.ImageList1.Images.SetKeyName(1, "DocumentHS.png")
        '
        'SS
        '
        Me.SS.BackColor = System.Drawing.Color.Snow
        Me.SS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sLblShow})
        Me.SS.Location = New System.Drawing.Point(0, 499)
        Me.SS.Name = "SS"
        Me.SS.Size = New System.Drawing.Size(740, 22)
        Me.SS.TabIndex = 30
        Me.SS.Text = "StatusStrip1"
        '
        'sLblShow
        '
        Me.sLblShow.Image = CType(resources.GetObject("sLblShow.Image"), System.Drawing.Image)
        Me.sLblShow.Name = "sLblShow"
        Me.sLblShow.Size = New System.Drawing.Size(51, 17)
        Me.sLblShow.Text = "显示:"
        '
        'txtShow
        '
        Me.txtShow.BackColor = System.Drawing.Color.LightSteelBlue
        Me.txtShow.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtShow.ForeColor = System.Drawing.Color.Black
        Me.txtShow.Location = New System.Drawing.Point(263, 5)
        Me.txtShow.Name = "txtShow"
        Me.txtShow.ReadOnly = True
        Me.txtShow.Size = New System.Drawing.Size(233, 14)
        Me.txtShow.TabIndex = 37
        Me.txtShow.Text = "示例软件 www.samplesoft.example"
        '
        'MenuH
        '
        Me.MenuH.Name = "MenuH"
        Me.MenuH.Size = New System.Drawing.Size(147, 22)
        Me.MenuH.Text = "水平平铺(&H)"
        '
        'MenuV
        '
        Me.MenuV.Name = "MenuV"
        Me.MenuV.Size = New System.Drawing.Size(147, 22)
        Me.MenuV.Text = "垂直平铺(&V)"
        '
        'MenuC
        '
        Me.MenuC.Name = "MenuC"
        Me.MenuC.Size = New System.Drawing.Size(147, 22)
        Me.MenuC.Text = "层叠(&C)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(144, 6)
        '
        'CM
        '
        Me.CM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToDesktop})
        Me.CM.Name = "CM"
        Me.CM.Size = New System.Drawing.Size(137, 26)
        '
        'MenuToDesktop
        '
        Me.MenuToDesktop.Name = "MenuToDesktop"
        Me.MenuToDesktop.Size = New System.Drawing.Size(136, 22)
        Me.MenuToDesktop.Text = "添加到桌面"
        '
        'pnlCallHide
        '
        Me.pnlCallHide.BackColor = System.Drawing.Color.White
        Me.pnlCallHide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlCallHide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCallHide.Location = New System.Drawing.Point(174, 25)
        Me.pnlCallHide.Name = "pnlCallHide"
        Me.pnlCallHide.Size = New System.Drawing.Size(4, 474)
        Me.pnlCallHide.TabIndex = 42
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Splitter1.Location = New System.Drawing.Point(171, 25)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 474)
        Me.Splitter1.TabIndex = 41
        Me.Splitter1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(178, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(562, 474)
        Me.TabControl1.TabIndex = 46
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem4.Text = "数据备份"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(740, 521)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlCallHide)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.txtShow)
        Me.Controls.Add(Me.MS)
        Me.Controls.Add(Me.SS)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MS
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "示例ERP普及版 2.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MS.ResumeLayout(False)
        Me.MS.PerformLayout()
        Me.pnl.ResumeLayout(False)
        Me.SS.ResumeLayout(False)
        Me.SS.PerformLayout()
        Me.CM.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MS As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents TV As MyTreeView
    Friend WithEvents SS As System.Windows.Forms.StatusStrip
    Friend WithEvents sLblShow As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents menuOpenHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuUpgradeInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtShow As System.Windows.Forms.TextBox
    Friend WithEvents MenuStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuComputer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuShowTV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuShowStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuToDesktop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDesktop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlCallHide As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents 注册ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents 测试ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menusysparam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
