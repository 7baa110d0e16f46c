<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderCode
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dg1 = New System.Windows.Forms.DataGridView
        Me.btnSetting = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.AllowUserToDeleteRows = False
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnCount = 5
        Me.dg1.Columns(0).HeaderText = "类型"
        Me.dg1.Columns(0).Visible = False
        Me.dg1.Columns(1).HeaderText = "单据"
        Me.dg1.Columns(1).Width = 130
        Me.dg1.Columns(2).HeaderText = "固定前缀"
        Me.dg1.Columns(3).HeaderText = "日期"
        Me.dg1.Columns(4).HeaderText = "流水号长度"
        Me.dg1.Location = New System.Drawing.Point(0, 0)
        Me.dg1.MultiSelect = False
        Me.dg1.Name = "dg1"
        Me.dg1.ReadOnly = True
        Me.dg1.RowHeadersVisible = False
        Me.dg1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg1.Size = New System.Drawing.Size(440, 400)
        Me.dg1.TabIndex = 0
        '
        'btnSetting
        '
        Me.btnSetting.Location = New System.Drawing.Point(450, 12)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(75, 23)
        Me.btnSetting.TabIndex = 1
        Me.btnSetting.Text = "设置(&S)"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(450, 41)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "退出(&Q)"
        '
        'frmOrderCode
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(535, 400)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.dg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrderCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "单据号设置"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents dg1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
