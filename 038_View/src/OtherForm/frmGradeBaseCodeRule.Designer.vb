Namespace OtherForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGradeBaseCodeRule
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dg1 = New Control.MyDataGridView()
        Me.colItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGrade9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "项目"
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.HeaderText = "项目"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 120
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "第1级"
        Me.Column2.HeaderText = "第1级"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 20
        '
        'Column3
        '
        Me.Column3.DataPropertyName = "第2级"
        Me.Column3.HeaderText = "第2级"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 20
        '
        'Column4
        '
        Me.Column4.DataPropertyName = "第3级"
        Me.Column4.HeaderText = "第3级"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 20
        '
        'Column5
        '
        Me.Column5.DataPropertyName = "第4级"
        Me.Column5.HeaderText = "第4级"
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 20
        '
        'Column6
        '
        Me.Column6.DataPropertyName = "第5级"
        Me.Column6.HeaderText = "第5级"
        Me.Column6.Name = "Column6"
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 20
        '
        'Column7
        '
        Me.Column7.DataPropertyName = "第6级"
        Me.Column7.HeaderText = "第6级"
        Me.Column7.Name = "Column7"
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 20
        '
        'Column8
        '
        Me.Column8.DataPropertyName = "第7级"
        Me.Column8.HeaderText = "第7级"
        Me.Column8.Name = "Column8"
        Me.Column8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 20
        '
        'Column9
        '
        Me.Column9.DataPropertyName = "第8级"
        Me.Column9.HeaderText = "第8级"
        Me.Column9.Name = "Column9"
        Me.Column9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 20
        '
        'Column10
        '
        Me.Column10.DataPropertyName = "第9级"
        Me.Column10.HeaderText = "第9级"
        Me.Column10.Name = "Column10"
        Me.Column10.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 20
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.ColumnHeadersHeight = 42
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colItem, Me.colGrade1, Me.colGrade2, Me.colGrade3, Me.colGrade4, Me.colGrade5, Me.colGrade6, Me.colGrade7, Me.colGrade8, Me.colGrade9})
        Me.dg1.Location = New System.Drawing.Point(12, 12)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.ShowCellErrors = False
        Me.dg1.Size = New System.Drawing.Size(341, 241)
        Me.dg1.TabIndex = 6
        '
        'colItem
        '
        Me.colItem.DataPropertyName = "Item"
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.colItem.DefaultCellStyle = DataGridViewCellStyle4
        Me.colItem.HeaderText = "项目"
        Me.colItem.Name = "colItem"
        Me.colItem.ReadOnly = True
        Me.colItem.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colItem.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colItem.Width = 120
        '
        'colGrade1
        '
        Me.colGrade1.DataPropertyName = "Grade1"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade1.DefaultCellStyle = DataGridViewCellStyle5
        Me.colGrade1.HeaderText = "第1级"
        Me.colGrade1.Name = "colGrade1"
        Me.colGrade1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade1.Width = 22
        '
        'colGrade2
        '
        Me.colGrade2.DataPropertyName = "Grade2"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade2.DefaultCellStyle = DataGridViewCellStyle6
        Me.colGrade2.HeaderText = "第2级"
        Me.colGrade2.Name = "colGrade2"
        Me.colGrade2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade2.Width = 22
        '
        'colGrade3
        '
        Me.colGrade3.DataPropertyName = "Grade3"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade3.DefaultCellStyle = DataGridViewCellStyle7
        Me.colGrade3.HeaderText = "第3级"
        Me.colGrade3.Name = "colGrade3"
        Me.colGrade3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade3.Width = 22
        '
        'colGrade4
        '
        Me.colGrade4.DataPropertyName = "Grade4"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade4.DefaultCellStyle = DataGridViewCellStyle8
        Me.colGrade4.HeaderText = "第4级"
        Me.colGrade4.Name = "colGrade4"
        Me.colGrade4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade4.Width = 22
        '
        'colGrade5
        '
        Me.colGrade5.DataPropertyName = "Grade5"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade5.DefaultCellStyle = DataGridViewCellStyle9
        Me.colGrade5.HeaderText = "第5级"
        Me.colGrade5.Name = "colGrade5"
        Me.colGrade5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade5.Width = 22
        '
        'colGrade6
        '
        Me.colGrade6.DataPropertyName = "Grade6"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade6.DefaultCellStyle = DataGridViewCellStyle10
        Me.colGrade6.HeaderText = "第6级"
        Me.colGrade6.Name = "colGrade6"
        Me.colGrade6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade6.Width = 22
        '
        'colGrade7
        '
        Me.colGrade7.DataPropertyName = "Grade7"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade7.DefaultCellStyle = DataGridViewCellStyle11
        Me.colGrade7.HeaderText = "第7级"
        Me.colGrade7.Name = "colGrade7"
        Me.colGrade7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade7.Width = 22
        '
        'colGrade8
        '
        Me.colGrade8.DataPropertyName = "Grade8"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade8.DefaultCellStyle = DataGridViewCellStyle12
        Me.colGrade8.HeaderText = "第8级"
        Me.colGrade8.Name = "colGrade8"
        Me.colGrade8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade8.Width = 22
        '
        'colGrade9
        '
        Me.colGrade9.DataPropertyName = "Grade9"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colGrade9.DefaultCellStyle = DataGridViewCellStyle13
        Me.colGrade9.HeaderText = "第9级"
        Me.colGrade9.Name = "colGrade9"
        Me.colGrade9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colGrade9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGrade9.Width = 22
        '
        'frmGradeBaseCodeRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 270)
        Me.Controls.Add(Me.dg1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGradeBaseCodeRule"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "编码方案"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents colItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrade9 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
