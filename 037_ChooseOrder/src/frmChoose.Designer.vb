<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoose
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChoose))
        Me.dg1 = New Control.MyDataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnSelectAll = New System.Windows.Forms.ToolStripButton
        Me.TbtnSelectNo = New System.Windows.Forms.ToolStripButton
        Me.TbtnOK = New System.Windows.Forms.ToolStripButton
        Me.TbtnFilter = New System.Windows.Forms.ToolStripButton
        Me.TbtnSetGrid = New System.Windows.Forms.ToolStripButton
        Me.TbtnSaveSetting = New System.Windows.Forms.ToolStripButton
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(0, 25)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 19
        Me.dg1.Size = New System.Drawing.Size(625, 376)
        Me.dg1.TabIndex = 14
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
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnSelectAll, Me.TbtnSelectNo, Me.TbtnOK, Me.TbtnFilter, Me.TbtnSetGrid, Me.TbtnSaveSetting, Me.TbtnExit})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(625, 25)
        Me.TS.TabIndex = 13
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnSelectAll
        '
        Me.TbtnSelectAll.Image = CType(resources.GetObject("TbtnSelectAll.Image"), System.Drawing.Image)
        Me.TbtnSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSelectAll.Name = "TbtnSelectAll"
        Me.TbtnSelectAll.Size = New System.Drawing.Size(67, 22)
        Me.TbtnSelectAll.Text = "全选(&A)"
        '
        'TbtnSelectNo
        '
        Me.TbtnSelectNo.Image = CType(resources.GetObject("TbtnSelectNo.Image"), System.Drawing.Image)
        Me.TbtnSelectNo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSelectNo.Name = "TbtnSelectNo"
        Me.TbtnSelectNo.Size = New System.Drawing.Size(67, 22)
        Me.TbtnSelectNo.Text = "全清(&C)"
        '
        'TbtnOK
        '
        Me.TbtnOK.Image = CType(resources.GetObject("TbtnOK.Image"), System.Drawing.Image)
        Me.TbtnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnOK.Name = "TbtnOK"
        Me.TbtnOK.Size = New System.Drawing.Size(67, 22)
        Me.TbtnOK.Text = "确定(&O)"
        '
        'TbtnFilter
        '
        Me.TbtnFilter.Image = CType(resources.GetObject("TbtnFilter.Image"), System.Drawing.Image)
        Me.TbtnFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnFilter.Name = "TbtnFilter"
        Me.TbtnFilter.Size = New System.Drawing.Size(67, 22)
        Me.TbtnFilter.Text = "过滤(&F)"
        '
        'TbtnSetGrid
        '
        Me.TbtnSetGrid.Image = CType(resources.GetObject("TbtnSetGrid.Image"), System.Drawing.Image)
        Me.TbtnSetGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSetGrid.Name = "TbtnSetGrid"
        Me.TbtnSetGrid.Size = New System.Drawing.Size(91, 22)
        Me.TbtnSetGrid.Text = "格式设置(&D)"
        '
        'TbtnSaveSetting
        '
        Me.TbtnSaveSetting.Image = CType(resources.GetObject("TbtnSaveSetting.Image"), System.Drawing.Image)
        Me.TbtnSaveSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSaveSetting.Name = "TbtnSaveSetting"
        Me.TbtnSaveSetting.Size = New System.Drawing.Size(91, 22)
        Me.TbtnSaveSetting.Text = "保存格式(&S)"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(67, 22)
        Me.TbtnExit.Text = "退出(&Q)"
        '
        'frmChoose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 401)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmChoose"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "选择单据"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnSelectNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnSetGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnSaveSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
End Class
