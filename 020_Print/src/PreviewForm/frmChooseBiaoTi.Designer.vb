Namespace PreviewForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseBiaoTi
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
        Me.btnSelectNo = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cboFormat = New System.Windows.Forms.ComboBox
        Me.cboDefinition = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboAlign = New System.Windows.Forms.ComboBox
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFontSize = New System.Windows.Forms.TextBox
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cl_项目名称, Me.cl_项目别名, Me.cl_显示})
        Me.dg1.Location = New System.Drawing.Point(3, 3)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowTemplate.Height = 23
        Me.dg1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.Size = New System.Drawing.Size(359, 442)
        Me.dg1.TabIndex = 1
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
        'btnSelectNo
        '
        Me.btnSelectNo.Location = New System.Drawing.Point(378, 34)
        Me.btnSelectNo.Name = "btnSelectNo"
        Me.btnSelectNo.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNo.TabIndex = 1
        Me.btnSelectNo.Text = "全清(&D)"
        Me.btnSelectNo.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(378, 7)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll.TabIndex = 0
        Me.btnSelectAll.Text = "全选(&A)"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnFirst
        '
        Me.btnFirst.Location = New System.Drawing.Point(378, 70)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(75, 23)
        Me.btnFirst.TabIndex = 2
        Me.btnFirst.Text = "置顶(&T)"
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(378, 93)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 3
        Me.btnPrevious.Text = "上移(&P)"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(378, 116)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "下移(&N)"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.Location = New System.Drawing.Point(378, 139)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(75, 23)
        Me.btnLast.TabIndex = 5
        Me.btnLast.Text = "置底(&B)"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(378, 202)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(378, 175)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cboFormat
        '
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.FormattingEnabled = True
        Me.cboFormat.Items.AddRange(New Object() {"无", "0", "0.0", "0.00", "0.000", "0.0000", "000,000", "000,000.0", "000,000.00", "000,000.000", "000,000.0000"})
        Me.cboFormat.Location = New System.Drawing.Point(369, 291)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(94, 20)
        Me.cboFormat.TabIndex = 9
        '
        'cboDefinition
        '
        Me.cboDefinition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefinition.FormattingEnabled = True
        Me.cboDefinition.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.cboDefinition.Location = New System.Drawing.Point(369, 253)
        Me.cboDefinition.Name = "cboDefinition"
        Me.cboDefinition.Size = New System.Drawing.Size(94, 20)
        Me.cboDefinition.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(367, 276)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "格式化字符串:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(368, 237)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "精确小数位:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(368, 314)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "宽    度:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(368, 353)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "对    齐:"
        '
        'cboAlign
        '
        Me.cboAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlign.FormattingEnabled = True
        Me.cboAlign.Items.AddRange(New Object() {"左", "右", "居中"})
        Me.cboAlign.Location = New System.Drawing.Point(369, 369)
        Me.cboAlign.Name = "cboAlign"
        Me.cboAlign.Size = New System.Drawing.Size(94, 20)
        Me.cboAlign.TabIndex = 11
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(369, 330)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(94, 21)
        Me.txtWidth.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(367, 392)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "字    号:"
        '
        'txtFontSize
        '
        Me.txtFontSize.Location = New System.Drawing.Point(369, 408)
        Me.txtFontSize.Name = "txtFontSize"
        Me.txtFontSize.Size = New System.Drawing.Size(94, 21)
        Me.txtFontSize.TabIndex = 13
        '
        'frmChooseBiaoTi
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(470, 447)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtFontSize)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.cboFormat)
        Me.Controls.Add(Me.cboAlign)
        Me.Controls.Add(Me.cboDefinition)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnSelectNo)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.dg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmChooseBiaoTi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表体项目"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As System.Windows.Forms.DataGridView
    Friend WithEvents cl_项目名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_项目别名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cl_显示 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnSelectNo As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboDefinition As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboAlign As System.Windows.Forms.ComboBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFontSize As System.Windows.Forms.TextBox
End Class
End Namespace
