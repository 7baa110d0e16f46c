<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccountBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccountBook))
        Me.dg = New Control.MyDataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TbtnStat = New System.Windows.Forms.ToolStripButton
        Me.TbtnFilter = New System.Windows.Forms.ToolStripButton
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnPrint = New System.Windows.Forms.ToolStripButton
        Me.TbtnExport = New System.Windows.Forms.ToolStripButton
        Me.TbtnSetting = New System.Windows.Forms.ToolStripButton
        Me.TbtnSaveSetting = New System.Windows.Forms.ToolStripButton
        Me.TbtnRefresh = New System.Windows.Forms.ToolStripButton
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.BackgroundColor = System.Drawing.Color.White
        Me.dg.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 23)
        Me.dg.Name = "dg"
        Me.dg.RowHeadersVisible = False
        Me.dg.RowTemplate.Height = 20
        Me.dg.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg.Size = New System.Drawing.Size(742, 500)
        Me.dg.TabIndex = 12
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Column4"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Column5"
        Me.Column5.Name = "Column5"
        '
        'TbtnStat
        '
        Me.TbtnStat.Image = CType(resources.GetObject("TbtnStat.Image"), System.Drawing.Image)
        Me.TbtnStat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnStat.Name = "TbtnStat"
        Me.TbtnStat.Size = New System.Drawing.Size(67, 20)
        Me.TbtnStat.Text = "统计(&T)"
        '
        'TbtnFilter
        '
        Me.TbtnFilter.Image = CType(resources.GetObject("TbtnFilter.Image"), System.Drawing.Image)
        Me.TbtnFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnFilter.Name = "TbtnFilter"
        Me.TbtnFilter.Size = New System.Drawing.Size(67, 20)
        Me.TbtnFilter.Text = "过滤(&F)"
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnPrint, Me.TbtnExport, Me.TbtnFilter, Me.TbtnStat, Me.TbtnSetting, Me.TbtnSaveSetting, Me.TbtnRefresh, Me.TbtnExit})
        Me.TS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(742, 23)
        Me.TS.TabIndex = 11
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnPrint
        '
        Me.TbtnPrint.Image = CType(resources.GetObject("TbtnPrint.Image"), System.Drawing.Image)
        Me.TbtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnPrint.Name = "TbtnPrint"
        Me.TbtnPrint.Size = New System.Drawing.Size(67, 20)
        Me.TbtnPrint.Text = "打印(&P)"
        '
        'TbtnExport
        '
        Me.TbtnExport.Image = CType(resources.GetObject("TbtnExport.Image"), System.Drawing.Image)
        Me.TbtnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExport.Name = "TbtnExport"
        Me.TbtnExport.Size = New System.Drawing.Size(67, 20)
        Me.TbtnExport.Text = "导出(&E)"
        '
        'TbtnSetting
        '
        Me.TbtnSetting.Image = CType(resources.GetObject("TbtnSetting.Image"), System.Drawing.Image)
        Me.TbtnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSetting.Name = "TbtnSetting"
        Me.TbtnSetting.Size = New System.Drawing.Size(67, 20)
        Me.TbtnSetting.Text = "格式(&C)"
        '
        'TbtnSaveSetting
        '
        Me.TbtnSaveSetting.Image = CType(resources.GetObject("TbtnSaveSetting.Image"), System.Drawing.Image)
        Me.TbtnSaveSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSaveSetting.Name = "TbtnSaveSetting"
        Me.TbtnSaveSetting.Size = New System.Drawing.Size(91, 20)
        Me.TbtnSaveSetting.Text = "保存格式(&S)"
        '
        'TbtnRefresh
        '
        Me.TbtnRefresh.Image = CType(resources.GetObject("TbtnRefresh.Image"), System.Drawing.Image)
        Me.TbtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnRefresh.Name = "TbtnRefresh"
        Me.TbtnRefresh.Size = New System.Drawing.Size(67, 20)
        Me.TbtnRefresh.Text = "刷新(&R)"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(67, 20)
        Me.TbtnExit.Text = "退出(&Q)"
        '
        'frmAccountBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 523)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmAccountBook"
        Me.Text = "单据列表"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg As Control.MyDataGridView
    Friend WithEvents TbtnStat As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnSaveSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TbtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExport As System.Windows.Forms.ToolStripButton
End Class
