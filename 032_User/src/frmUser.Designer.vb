<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUser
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
        Me.dg1 = New Control.MyDataGridView
        Me.TS = New Control.MyToolStrip
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAdm = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colStop = New System.Windows.Forms.DataGridViewCheckBoxColumn
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colAdm, Me.colStop})
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(0, 25)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(365, 219)
        Me.dg1.TabIndex = 14
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(365, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 13
        Me.TS.Text = "MyToolStrip1"
        '
        'colName
        '
        Me.colName.HeaderText = "用户名"
        Me.colName.Name = "colName"
        '
        'colAdm
        '
        Me.colAdm.HeaderText = "管理员"
        Me.colAdm.Name = "colAdm"
        Me.colAdm.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colAdm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colAdm.Width = 55
        '
        'colStop
        '
        Me.colStop.HeaderText = "注销"
        Me.colStop.Name = "colStop"
        Me.colStop.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStop.Width = 50
        '
        'frmUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 244)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "用户档案"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAdm As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colStop As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
