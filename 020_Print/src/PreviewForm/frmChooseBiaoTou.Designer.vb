Namespace PreviewForm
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
        Me.cl_项目名称 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cl_项目别名 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cl_显示 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnSelectNo = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboDefinition = New System.Windows.Forms.ComboBox
        Me.cboFormat = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cl_项目名称, Me.cl_项目别名, Me.cl_显示})
        Me.dg1.Location = New System.Drawing.Point(2, 1)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowTemplate.Height = 23
        Me.dg1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.Size = New System.Drawing.Size(359, 358)
        Me.dg1.TabIndex = 0
        '
        'cl_项目名称
        '
        Me.cl_项目名称.DataPropertyName = "项目名称"
        Me.cl_项目名称.HeaderText = "项目名称"
        Me.cl_项目名称.Name = "cl_项目名称"
        Me.cl_项目名称.ReadOnly = True
        Me.cl_项目名称.Width = 130
        '
        'cl_项目别名
        '
        Me.cl_项目别名.DataPropertyName = "项目别名"
        Me.cl_项目别名.HeaderText = "项目别名"
        Me.cl_项目别名.Name = "cl_项目别名"
        Me.cl_项目别名.Width = 150
        '
        'cl_显示
        '
        Me.cl_显示.DataPropertyName = "显示"
        Me.cl_显示.HeaderText = "显示"
        Me.cl_显示.Name = "cl_显示"
        Me.cl_显示.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cl_显示.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.cl_显示.Width = 45
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(375, 18)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll.TabIndex = 1
        Me.btnSelectAll.Text = "全选(&A)"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnSelectNo
        '
        Me.btnSelectNo.Location = New System.Drawing.Point(375, 47)
        Me.btnSelectNo.Name = "btnSelectNo"
        Me.btnSelectNo.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNo.TabIndex = 1
        Me.btnSelectNo.Text = "全清(&D)"
        Me.btnSelectNo.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(368, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "精确小数位:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(368, 199)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "格式化字符串:"
        '
        'cboDefinition
        '
        Me.cboDefinition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefinition.FormattingEnabled = True
        Me.cboDefinition.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.cboDefinition.Location = New System.Drawing.Point(369, 176)
        Me.cboDefinition.Name = "cboDefinition"
        Me.cboDefinition.Size = New System.Drawing.Size(94, 20)
        Me.cboDefinition.TabIndex = 7
        '
        'cboFormat
        '
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.FormattingEnabled = True
        Me.cboFormat.Items.AddRange(New Object() {"无", "0", "0.0", "0.00", "0.000", "0.0000", "000,000", "000,000.0", "000,000.00", "000,000.000", "000,000.0000", "大写金额"})
        Me.cboFormat.Location = New System.Drawing.Point(369, 214)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(94, 20)
        Me.cboFormat.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(375, 123)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(375, 94)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmChooseBiaoTou
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(473, 361)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboFormat)
        Me.Controls.Add(Me.cboDefinition)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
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
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectNo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDefinition As System.Windows.Forms.ComboBox
    Friend WithEvents cboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cl_项目名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_项目别名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_显示 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
End Namespace
