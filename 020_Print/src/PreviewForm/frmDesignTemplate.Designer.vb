Namespace PreviewForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesignTemplate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignTemplate))
        Me.TS = New System.Windows.Forms.ToolStrip()
        Me.TbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.TbtnPageSetting = New System.Windows.Forms.ToolStripButton()
        Me.TbtnBiaoTou = New System.Windows.Forms.ToolStripButton()
        Me.TbtnBiaoTi = New System.Windows.Forms.ToolStripButton()
        Me.TbtnGrid = New System.Windows.Forms.ToolStripButton()
        Me.TbtnLine = New System.Windows.Forms.ToolStripButton()
        Me.TbtnAlign = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TMenuAlignLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMenuAlignRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMenuAlignTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.TMenuAlignBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.TbtnFont = New System.Windows.Forms.ToolStripButton()
        Me.TbtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton()
        Me.PnlMain = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnSave, Me.TbtnPageSetting, Me.TbtnBiaoTou, Me.TbtnBiaoTi, Me.TbtnGrid, Me.TbtnLine, Me.TbtnAlign, Me.TbtnFont, Me.TbtnDelete, Me.TbtnExit})
        Me.TS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(747, 23)
        Me.TS.TabIndex = 1
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnSave
        '
        Me.TbtnSave.Image = CType(resources.GetObject("TbtnSave.Image"), System.Drawing.Image)
        Me.TbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSave.Name = "TbtnSave"
        Me.TbtnSave.Size = New System.Drawing.Size(67, 20)
        Me.TbtnSave.Text = "保存(&S)"
        '
        'TbtnPageSetting
        '
        Me.TbtnPageSetting.Image = CType(resources.GetObject("TbtnPageSetting.Image"), System.Drawing.Image)
        Me.TbtnPageSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnPageSetting.Name = "TbtnPageSetting"
        Me.TbtnPageSetting.Size = New System.Drawing.Size(91, 20)
        Me.TbtnPageSetting.Text = "页面设置(&P)"
        '
        'TbtnBiaoTou
        '
        Me.TbtnBiaoTou.Image = CType(resources.GetObject("TbtnBiaoTou.Image"), System.Drawing.Image)
        Me.TbtnBiaoTou.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnBiaoTou.Name = "TbtnBiaoTou"
        Me.TbtnBiaoTou.Size = New System.Drawing.Size(91, 20)
        Me.TbtnBiaoTou.Text = "表头项目(&H)"
        '
        'TbtnBiaoTi
        '
        Me.TbtnBiaoTi.Image = CType(resources.GetObject("TbtnBiaoTi.Image"), System.Drawing.Image)
        Me.TbtnBiaoTi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnBiaoTi.Name = "TbtnBiaoTi"
        Me.TbtnBiaoTi.Size = New System.Drawing.Size(91, 20)
        Me.TbtnBiaoTi.Text = "表体项目(&G)"
        '
        'TbtnGrid
        '
        Me.TbtnGrid.Image = CType(resources.GetObject("TbtnGrid.Image"), System.Drawing.Image)
        Me.TbtnGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnGrid.Name = "TbtnGrid"
        Me.TbtnGrid.Size = New System.Drawing.Size(91, 20)
        Me.TbtnGrid.Text = "表格大小(&S)"
        '
        'TbtnLine
        '
        Me.TbtnLine.Image = CType(resources.GetObject("TbtnLine.Image"), System.Drawing.Image)
        Me.TbtnLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnLine.Name = "TbtnLine"
        Me.TbtnLine.Size = New System.Drawing.Size(67, 20)
        Me.TbtnLine.Text = "直线(&L)"
        '
        'TbtnAlign
        '
        Me.TbtnAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TbtnAlign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TMenuAlignLeft, Me.TMenuAlignRight, Me.TMenuAlignTop, Me.TMenuAlignBottom})
        Me.TbtnAlign.Image = CType(resources.GetObject("TbtnAlign.Image"), System.Drawing.Image)
        Me.TbtnAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnAlign.Name = "TbtnAlign"
        Me.TbtnAlign.Size = New System.Drawing.Size(42, 16)
        Me.TbtnAlign.Text = "对齐"
        '
        'TMenuAlignLeft
        '
        Me.TMenuAlignLeft.Image = CType(resources.GetObject("TMenuAlignLeft.Image"), System.Drawing.Image)
        Me.TMenuAlignLeft.Name = "TMenuAlignLeft"
        Me.TMenuAlignLeft.Size = New System.Drawing.Size(106, 22)
        Me.TMenuAlignLeft.Text = "左对齐"
        '
        'TMenuAlignRight
        '
        Me.TMenuAlignRight.Image = CType(resources.GetObject("TMenuAlignRight.Image"), System.Drawing.Image)
        Me.TMenuAlignRight.Name = "TMenuAlignRight"
        Me.TMenuAlignRight.Size = New System.Drawing.Size(106, 22)
        Me.TMenuAlignRight.Text = "右对齐"
        '
        'TMenuAlignTop
        '
        Me.TMenuAlignTop.Image = CType(resources.GetObject("TMenuAlignTop.Image"), System.Drawing.Image)
        Me.TMenuAlignTop.Name = "TMenuAlignTop"
        Me.TMenuAlignTop.Size = New System.Drawing.Size(106, 22)
        Me.TMenuAlignTop.Text = "上对齐"
        '
        'TMenuAlignBottom
        '
        Me.TMenuAlignBottom.Image = CType(resources.GetObject("TMenuAlignBottom.Image"), System.Drawing.Image)
        Me.TMenuAlignBottom.Name = "TMenuAlignBottom"
        Me.TMenuAlignBottom.Size = New System.Drawing.Size(106, 22)
        Me.TMenuAlignBottom.Text = "下对齐"
        '
        'TbtnFont
        '
        Me.TbtnFont.Image = CType(resources.GetObject("TbtnFont.Image"), System.Drawing.Image)
        Me.TbtnFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnFont.Name = "TbtnFont"
        Me.TbtnFont.Size = New System.Drawing.Size(67, 20)
        Me.TbtnFont.Text = "字体(&F)"
        '
        'TbtnDelete
        '
        Me.TbtnDelete.Image = CType(resources.GetObject("TbtnDelete.Image"), System.Drawing.Image)
        Me.TbtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnDelete.Name = "TbtnDelete"
        Me.TbtnDelete.Size = New System.Drawing.Size(67, 20)
        Me.TbtnDelete.Text = "删除(&D)"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(67, 20)
        Me.TbtnExit.Text = "退出(&Q)"
        '
        'PnlMain
        '
        Me.PnlMain.AutoScroll = True
        Me.PnlMain.BackColor = System.Drawing.Color.White
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 23)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(747, 438)
        Me.PnlMain.TabIndex = 2
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'frmDesignTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(747, 461)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmDesignTemplate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "设计模板"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnAlign As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TMenuAlignLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TbtnFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TbtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnBiaoTou As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnBiaoTi As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnPageSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnGrid As System.Windows.Forms.ToolStripButton
End Class
End Namespace
