<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseBiaoTou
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
        Me.dg1 = New System.Windows.Forms.DataGridView
        Me.col原名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col别名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col左坐标 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col上坐标 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col宽度 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col高度 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTab位置 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col显示 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnSelectNo = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col原名, Me.col别名, Me.col左坐标, Me.col上坐标, Me.col宽度, Me.col高度, Me.colTab位置, Me.col显示})
        Me.dg1.Location = New System.Drawing.Point(2, 1)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowTemplate.Height = 23
        Me.dg1.Size = New System.Drawing.Size(538, 382)
        Me.dg1.TabIndex = 0
        '
        'col原名
        '
        Me.col原名.HeaderText = "原名"
        Me.col原名.Name = "col原名"
        '
        'col别名
        '
        Me.col别名.HeaderText = "别名"
        Me.col别名.Name = "col别名"
        '
        'col左坐标
        '
        Me.col左坐标.HeaderText = "左坐标"
        Me.col左坐标.Name = "col左坐标"
        Me.col左坐标.Width = 50
        '
        'col上坐标
        '
        Me.col上坐标.HeaderText = "上坐标"
        Me.col上坐标.Name = "col上坐标"
        Me.col上坐标.Width = 50
        '
        'col宽度
        '
        Me.col宽度.HeaderText = "宽度"
        Me.col宽度.Name = "col宽度"
        Me.col宽度.Width = 50
        '
        'col高度
        '
        Me.col高度.HeaderText = "高度"
        Me.col高度.Name = "col高度"
        Me.col高度.Width = 50
        '
        'colTab位置
        '
        Me.colTab位置.HeaderText = "Tab位置"
        Me.colTab位置.Name = "colTab位置"
        Me.colTab位置.Width = 60
        '
        'col显示
        '
        Me.col显示.HeaderText = "显示"
        Me.col显示.Name = "col显示"
        Me.col显示.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.col显示.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.col显示.Width = 50
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(546, 12)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll.TabIndex = 1
        Me.btnSelectAll.Text = "全选(&A)"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnSelectNo
        '
        Me.btnSelectNo.Location = New System.Drawing.Point(546, 41)
        Me.btnSelectNo.Name = "btnSelectNo"
        Me.btnSelectNo.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNo.TabIndex = 1
        Me.btnSelectNo.Text = "全清(&D)"
        Me.btnSelectNo.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(546, 70)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "关闭(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmChooseBiaoTou
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(633, 383)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSelectNo)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.dg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmChooseBiaoTou"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表头项目"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectNo As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents col原名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col别名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col左坐标 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col上坐标 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col宽度 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col高度 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTab位置 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col显示 As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
