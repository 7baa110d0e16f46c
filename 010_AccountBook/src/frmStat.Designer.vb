<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStat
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
        Me.dgGroupField = New System.Windows.Forms.DataGridView()
        Me.cl_列名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cl_选择 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgTotalField = New System.Windows.Forms.DataGridView()
        Me.cl_列名2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cl_选择2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSelectNo = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSelectNo2 = New System.Windows.Forms.Button()
        Me.btnSelectAll2 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkTotal = New System.Windows.Forms.CheckBox()
        Me.cboTotalField = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkMinTotal = New System.Windows.Forms.CheckBox()
        Me.cboMinTotalField = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgGroupField, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgTotalField, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgGroupField
        '
        Me.dgGroupField.BackgroundColor = System.Drawing.Color.White
        Me.dgGroupField.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgGroupField.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cl_列名, Me.cl_选择})
        Me.dgGroupField.Location = New System.Drawing.Point(7, 21)
        Me.dgGroupField.Name = "dgGroupField"
        Me.dgGroupField.RowHeadersVisible = False
        Me.dgGroupField.RowTemplate.Height = 20
        Me.dgGroupField.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgGroupField.Size = New System.Drawing.Size(185, 194)
        Me.dgGroupField.TabIndex = 0
        '
        'cl_列名
        '
        Me.cl_列名.DataPropertyName = "列名"
        Me.cl_列名.HeaderText = "列名"
        Me.cl_列名.Name = "cl_列名"
        '
        'cl_选择
        '
        Me.cl_选择.DataPropertyName = "选择"
        Me.cl_选择.HeaderText = "选择"
        Me.cl_选择.Name = "cl_选择"
        Me.cl_选择.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cl_选择.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.cl_选择.Width = 55
        '
        'dgTotalField
        '
        Me.dgTotalField.BackgroundColor = System.Drawing.Color.White
        Me.dgTotalField.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgTotalField.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cl_列名2, Me.cl_选择2})
        Me.dgTotalField.Location = New System.Drawing.Point(9, 21)
        Me.dgTotalField.Name = "dgTotalField"
        Me.dgTotalField.RowHeadersVisible = False
        Me.dgTotalField.RowTemplate.Height = 20
        Me.dgTotalField.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgTotalField.Size = New System.Drawing.Size(183, 194)
        Me.dgTotalField.TabIndex = 0
        '
        'cl_列名2
        '
        Me.cl_列名2.DataPropertyName = "列名"
        Me.cl_列名2.HeaderText = "列名"
        Me.cl_列名2.Name = "cl_列名2"
        '
        'cl_选择2
        '
        Me.cl_选择2.DataPropertyName = "选择"
        Me.cl_选择2.HeaderText = "选择"
        Me.cl_选择2.Name = "cl_选择2"
        Me.cl_选择2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cl_选择2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.cl_选择2.Width = 55
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSelectNo)
        Me.GroupBox1.Controls.Add(Me.dgGroupField)
        Me.GroupBox1.Controls.Add(Me.btnSelectAll)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 252)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "分组项"
        '
        'btnSelectNo
        '
        Me.btnSelectNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectNo.Location = New System.Drawing.Point(102, 221)
        Me.btnSelectNo.Name = "btnSelectNo"
        Me.btnSelectNo.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNo.TabIndex = 2
        Me.btnSelectNo.Text = "全清"
        Me.btnSelectNo.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.Location = New System.Drawing.Point(21, 221)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll.TabIndex = 1
        Me.btnSelectAll.Text = "全选"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSelectNo2)
        Me.GroupBox2.Controls.Add(Me.dgTotalField)
        Me.GroupBox2.Controls.Add(Me.btnSelectAll2)
        Me.GroupBox2.Location = New System.Drawing.Point(233, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 252)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "累加项"
        '
        'btnSelectNo2
        '
        Me.btnSelectNo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectNo2.Location = New System.Drawing.Point(101, 221)
        Me.btnSelectNo2.Name = "btnSelectNo2"
        Me.btnSelectNo2.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNo2.TabIndex = 2
        Me.btnSelectNo2.Text = "全清"
        Me.btnSelectNo2.UseVisualStyleBackColor = True
        '
        'btnSelectAll2
        '
        Me.btnSelectAll2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll2.Location = New System.Drawing.Point(20, 221)
        Me.btnSelectAll2.Name = "btnSelectAll2"
        Me.btnSelectAll2.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll2.TabIndex = 1
        Me.btnSelectAll2.Text = "全选"
        Me.btnSelectAll2.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(233, 329)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(123, 329)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(76, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkTotal
        '
        Me.chkTotal.AutoSize = True
        Me.chkTotal.Location = New System.Drawing.Point(233, 270)
        Me.chkTotal.Name = "chkTotal"
        Me.chkTotal.Size = New System.Drawing.Size(84, 16)
        Me.chkTotal.TabIndex = 2
        Me.chkTotal.Text = "显示合计行"
        Me.chkTotal.UseVisualStyleBackColor = True
        '
        'cboTotalField
        '
        Me.cboTotalField.FormattingEnabled = True
        Me.cboTotalField.Location = New System.Drawing.Point(256, 292)
        Me.cboTotalField.Name = "cboTotalField"
        Me.cboTotalField.Size = New System.Drawing.Size(121, 20)
        Me.cboTotalField.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(233, 295)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "列"
        '
        'chkMinTotal
        '
        Me.chkMinTotal.AutoSize = True
        Me.chkMinTotal.Location = New System.Drawing.Point(12, 270)
        Me.chkMinTotal.Name = "chkMinTotal"
        Me.chkMinTotal.Size = New System.Drawing.Size(84, 16)
        Me.chkMinTotal.TabIndex = 0
        Me.chkMinTotal.Text = "显示小计行"
        Me.chkMinTotal.UseVisualStyleBackColor = True
        '
        'cboMinTotalField
        '
        Me.cboMinTotalField.FormattingEnabled = True
        Me.cboMinTotalField.Location = New System.Drawing.Point(35, 292)
        Me.cboMinTotalField.Name = "cboMinTotalField"
        Me.cboMinTotalField.Size = New System.Drawing.Size(121, 20)
        Me.cboMinTotalField.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 295)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "列"
        '
        'frmStat
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(447, 372)
        Me.Controls.Add(Me.chkMinTotal)
        Me.Controls.Add(Me.cboMinTotalField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkTotal)
        Me.Controls.Add(Me.cboTotalField)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmStat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "统计"
        CType(Me.dgGroupField, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgTotalField, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgGroupField As System.Windows.Forms.DataGridView
    Friend WithEvents dgTotalField As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectNo As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectNo2 As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll2 As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkTotal As System.Windows.Forms.CheckBox
    Friend WithEvents cboTotalField As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMinTotal As System.Windows.Forms.CheckBox
    Friend WithEvents cboMinTotalField As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cl_列名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_选择 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cl_列名2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_选择2 As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
