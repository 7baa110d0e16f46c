<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCusCPrice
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
        Me.dg1 = New Control.MyDataGridView()
        Me.clCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clEnd = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TS = New Control.MyToolStrip()
        Me.dg2 = New Control.MyDataGridView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.colInvCode = New Control.DataGridViewZoomColumn()
        Me.colInvAddCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvStd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvCCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvCName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDef1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDef2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDef3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUnitCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUnitName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clCode, Me.clName, Me.clEnd})
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Left
        Me.dg1.Location = New System.Drawing.Point(0, 25)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(341, 350)
        Me.dg1.TabIndex = 16
        '
        'clCode
        '
        Me.clCode.HeaderText = "客户分类编码"
        Me.clCode.Name = "clCode"
        '
        'clName
        '
        Me.clName.HeaderText = "客户分类名称"
        Me.clName.Name = "clName"
        '
        'clEnd
        '
        Me.clEnd.HeaderText = "末级"
        Me.clEnd.Name = "clEnd"
        Me.clEnd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clEnd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(583, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Add
        Me.TS.TabIndex = 15
        Me.TS.Text = "MyToolStrip1"
        '
        'dg2
        '
        Me.dg2.BackgroundColor = System.Drawing.Color.White
        Me.dg2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg2.ColumnHeadersHeight = 25
        Me.dg2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInvCode, Me.colInvAddCode, Me.colInvName, Me.colInvStd, Me.colInvCCode, Me.colInvCName, Me.colDef1, Me.colDef2, Me.colDef3, Me.colUnitCode, Me.colUnitName, Me.colPrice})
        Me.dg2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg2.Location = New System.Drawing.Point(344, 25)
        Me.dg2.Name = "dg2"
        Me.dg2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg2.RowHeadersWidth = 25
        Me.dg2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg2.RowTemplate.Height = 20
        Me.dg2.Size = New System.Drawing.Size(239, 350)
        Me.dg2.TabIndex = 18
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(341, 25)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 350)
        Me.Splitter1.TabIndex = 17
        Me.Splitter1.TabStop = False
        '
        'colInvCode
        '
        Me.colInvCode.HeaderText = "存货编码"
        Me.colInvCode.Name = "colInvCode"
        Me.colInvCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvCode.Text = Nothing
        Me.colInvCode.Value = Nothing
        '
        'colInvAddCode
        '
        Me.colInvAddCode.HeaderText = "存货代码"
        Me.colInvAddCode.Name = "colInvAddCode"
        '
        'colInvName
        '
        Me.colInvName.HeaderText = "存货名称"
        Me.colInvName.Name = "colInvName"
        '
        'colInvStd
        '
        Me.colInvStd.HeaderText = "规格型号"
        Me.colInvStd.Name = "colInvStd"
        '
        'colInvCCode
        '
        Me.colInvCCode.HeaderText = "存货分类编码"
        Me.colInvCCode.Name = "colInvCCode"
        '
        'colInvCName
        '
        Me.colInvCName.HeaderText = "存货分类名称"
        Me.colInvCName.Name = "colInvCName"
        '
        'colDef1
        '
        Me.colDef1.HeaderText = "存货自定义项1"
        Me.colDef1.Name = "colDef1"
        '
        'colDef2
        '
        Me.colDef2.HeaderText = "存货自定义项2"
        Me.colDef2.Name = "colDef2"
        '
        'colDef3
        '
        Me.colDef3.HeaderText = "存货自定义项3"
        Me.colDef3.Name = "colDef3"
        '
        'colUnitCode
        '
        Me.colUnitCode.HeaderText = "单位编码"
        Me.colUnitCode.Name = "colUnitCode"
        '
        'colUnitName
        '
        Me.colUnitName.HeaderText = "单位名称"
        Me.colUnitName.Name = "colUnitName"
        '
        'colPrice
        '
        Me.colPrice.HeaderText = "单价"
        Me.colPrice.Name = "colPrice"
        '
        'frmCusCPrice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 375)
        Me.Controls.Add(Me.dg2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmCusCPrice"
        Me.Text = "客户分类价格表"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents dg2 As Control.MyDataGridView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents clCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clEnd As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colInvCode As Control.DataGridViewZoomColumn
    Friend WithEvents colInvAddCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvStd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvCCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvCName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDef1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDef2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDef3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnitCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnitName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrice As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
