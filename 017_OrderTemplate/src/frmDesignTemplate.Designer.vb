<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesignTemplate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDesignTemplate))
        Me.pnl = New System.Windows.Forms.Panel
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnControl = New System.Windows.Forms.ToolStripButton
        Me.TbtnDataGrid = New System.Windows.Forms.ToolStripButton
        Me.TbtnAlign = New System.Windows.Forms.ToolStripDropDownButton
        Me.TMenuAlignLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.TMenuAlignRight = New System.Windows.Forms.ToolStripMenuItem
        Me.TMenuAlignTop = New System.Windows.Forms.ToolStripMenuItem
        Me.TMenuAlignBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.TbtnFont = New System.Windows.Forms.ToolStripButton
        Me.TbtnSave = New System.Windows.Forms.ToolStripButton
        Me.TbtnRefresh = New System.Windows.Forms.ToolStripButton
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.Snow
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 25)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(712, 426)
        Me.pnl.TabIndex = 6
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnControl, Me.TbtnDataGrid, Me.TbtnAlign, Me.TbtnFont, Me.TbtnSave, Me.TbtnRefresh, Me.TbtnExit})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(712, 25)
        Me.TS.TabIndex = 7
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnControl
        '
        Me.TbtnControl.Image = CType(resources.GetObject("TbtnControl.Image"), System.Drawing.Image)
        Me.TbtnControl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnControl.Name = "TbtnControl"
        Me.TbtnControl.Size = New System.Drawing.Size(67, 22)
        Me.TbtnControl.Text = "控件(&C)"
        '
        'TbtnDataGrid
        '
        Me.TbtnDataGrid.Image = CType(resources.GetObject("TbtnDataGrid.Image"), System.Drawing.Image)
        Me.TbtnDataGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnDataGrid.Name = "TbtnDataGrid"
        Me.TbtnDataGrid.Size = New System.Drawing.Size(67, 22)
        Me.TbtnDataGrid.Text = "表格(&G)"
        '
        'TbtnAlign
        '
        Me.TbtnAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TbtnAlign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TMenuAlignLeft, Me.TMenuAlignRight, Me.TMenuAlignTop, Me.TMenuAlignBottom})
        Me.TbtnAlign.Image = CType(resources.GetObject("TbtnAlign.Image"), System.Drawing.Image)
        Me.TbtnAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnAlign.Name = "TbtnAlign"
        Me.TbtnAlign.Size = New System.Drawing.Size(42, 22)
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
        Me.TbtnFont.Size = New System.Drawing.Size(67, 22)
        Me.TbtnFont.Text = "字体(&F)"
        '
        'TbtnSave
        '
        Me.TbtnSave.Image = CType(resources.GetObject("TbtnSave.Image"), System.Drawing.Image)
        Me.TbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSave.Name = "TbtnSave"
        Me.TbtnSave.Size = New System.Drawing.Size(67, 22)
        Me.TbtnSave.Text = "保存(&S)"
        '
        'TbtnRefresh
        '
        Me.TbtnRefresh.Image = CType(resources.GetObject("TbtnRefresh.Image"), System.Drawing.Image)
        Me.TbtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnRefresh.Name = "TbtnRefresh"
        Me.TbtnRefresh.Size = New System.Drawing.Size(67, 22)
        Me.TbtnRefresh.Text = "刷新(&R)"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(67, 22)
        Me.TbtnExit.Text = "退出(&Q)"
        '
        'frmDesignTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 451)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.TS)
        Me.KeyPreview = True
        Me.Name = "frmDesignTemplate"
        Me.Text = "编辑单据模板"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnAlign As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TMenuAlignLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TMenuAlignBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TbtnFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnDataGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnControl As System.Windows.Forms.ToolStripButton
End Class
