<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreate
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
        Me.dg1 = New Control.MyDataGridView
        Me.colSelect = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVouchType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVouchName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colRed = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCusCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCusName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVenCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVenName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colJFCode = New Control.DataGridViewZoomColumn
        Me.colJFName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDFCode = New Control.DataGridViewZoomColumn
        Me.colDFName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMoney = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMemo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMaker = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colChecker = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TS = New Control.MyToolStrip
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboPZType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.Snow
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSelect, Me.colCode, Me.colVouchType, Me.colVouchName, Me.colRed, Me.colDate, Me.colCusCode, Me.colCusName, Me.colVenCode, Me.colVenName, Me.colJFCode, Me.colJFName, Me.colDFCode, Me.colDFName, Me.colMoney, Me.colMemo, Me.colMaker, Me.colChecker})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(0, 51)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(714, 446)
        Me.dg1.TabIndex = 32
        '
        'colSelect
        '
        Me.colSelect.DataPropertyName = "选择"
        Me.colSelect.HeaderText = "选择"
        Me.colSelect.Name = "colSelect"
        Me.colSelect.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSelect.Width = 50
        '
        'colCode
        '
        Me.colCode.DataPropertyName = "单据号"
        Me.colCode.HeaderText = "单据号"
        Me.colCode.Name = "colCode"
        Me.colCode.ReadOnly = True
        '
        'colVouchType
        '
        Me.colVouchType.DataPropertyName = "单据类型"
        Me.colVouchType.HeaderText = "单据类型"
        Me.colVouchType.Name = "colVouchType"
        Me.colVouchType.ReadOnly = True
        Me.colVouchType.Width = 80
        '
        'colVouchName
        '
        Me.colVouchName.DataPropertyName = "单据名称"
        Me.colVouchName.HeaderText = "单据名称"
        Me.colVouchName.Name = "colVouchName"
        Me.colVouchName.ReadOnly = True
        '
        'colRed
        '
        Me.colRed.DataPropertyName = "是否红字"
        Me.colRed.HeaderText = "是否红字"
        Me.colRed.Name = "colRed"
        Me.colRed.ReadOnly = True
        Me.colRed.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colRed.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colRed.Width = 65
        '
        'colDate
        '
        Me.colDate.DataPropertyName = "单据日期"
        Me.colDate.HeaderText = "单据日期"
        Me.colDate.Name = "colDate"
        Me.colDate.ReadOnly = True
        '
        'colCusCode
        '
        Me.colCusCode.DataPropertyName = "客户编码"
        Me.colCusCode.HeaderText = "客户编码"
        Me.colCusCode.Name = "colCusCode"
        Me.colCusCode.ReadOnly = True
        Me.colCusCode.Width = 80
        '
        'colCusName
        '
        Me.colCusName.DataPropertyName = "客户名称"
        Me.colCusName.HeaderText = "客户名称"
        Me.colCusName.Name = "colCusName"
        Me.colCusName.ReadOnly = True
        '
        'colVenCode
        '
        Me.colVenCode.DataPropertyName = "供应商编码"
        Me.colVenCode.HeaderText = "供应商编码"
        Me.colVenCode.Name = "colVenCode"
        Me.colVenCode.ReadOnly = True
        Me.colVenCode.Width = 80
        '
        'colVenName
        '
        Me.colVenName.DataPropertyName = "供应商名称"
        Me.colVenName.HeaderText = "供应商名称"
        Me.colVenName.Name = "colVenName"
        Me.colVenName.ReadOnly = True
        '
        'colJFCode
        '
        Me.colJFCode.DataPropertyName = "借方科目编码"
        Me.colJFCode.HeaderText = "借方科目编码"
        Me.colJFCode.Name = "colJFCode"
        Me.colJFCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colJFCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colJFCode.Text = Nothing
        Me.colJFCode.Value = Nothing
        '
        'colJFName
        '
        Me.colJFName.DataPropertyName = "借方科目名称"
        Me.colJFName.HeaderText = "借方科目名称"
        Me.colJFName.Name = "colJFName"
        Me.colJFName.ReadOnly = True
        Me.colJFName.Width = 120
        '
        'colDFCode
        '
        Me.colDFCode.DataPropertyName = "贷方科目编码"
        Me.colDFCode.HeaderText = "贷方科目编码"
        Me.colDFCode.Name = "colDFCode"
        Me.colDFCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDFCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDFCode.Text = Nothing
        Me.colDFCode.Value = Nothing
        '
        'colDFName
        '
        Me.colDFName.DataPropertyName = "贷方科目名称"
        Me.colDFName.HeaderText = "贷方科目名称"
        Me.colDFName.Name = "colDFName"
        Me.colDFName.ReadOnly = True
        Me.colDFName.Width = 120
        '
        'colMoney
        '
        Me.colMoney.DataPropertyName = "金额"
        Me.colMoney.HeaderText = "金额"
        Me.colMoney.Name = "colMoney"
        Me.colMoney.ReadOnly = True
        Me.colMoney.Width = 80
        '
        'colMemo
        '
        Me.colMemo.DataPropertyName = "备注"
        Me.colMemo.HeaderText = "备注"
        Me.colMemo.Name = "colMemo"
        Me.colMemo.ReadOnly = True
        Me.colMemo.Width = 180
        '
        'colMaker
        '
        Me.colMaker.DataPropertyName = "制单人"
        Me.colMaker.HeaderText = "制单人"
        Me.colMaker.Name = "colMaker"
        Me.colMaker.ReadOnly = True
        Me.colMaker.Width = 60
        '
        'colChecker
        '
        Me.colChecker.DataPropertyName = "审核人"
        Me.colChecker.HeaderText = "审核人"
        Me.colChecker.Name = "colChecker"
        Me.colChecker.ReadOnly = True
        Me.colChecker.Width = 60
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(714, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 33
        Me.TS.Text = "MyToolStrip1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboPZType)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(714, 26)
        Me.Panel1.TabIndex = 34
        '
        'cboPZType
        '
        Me.cboPZType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPZType.FormattingEnabled = True
        Me.cboPZType.Location = New System.Drawing.Point(79, 3)
        Me.cboPZType.Name = "cboPZType"
        Me.cboPZType.Size = New System.Drawing.Size(159, 20)
        Me.cboPZType.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "凭证类别"
        '
        'frmCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 497)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmCreate"
        Me.Text = "生成凭证"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents colSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVouchType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVouchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRed As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCusCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCusName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVenCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVenName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJFCode As Control.DataGridViewZoomColumn
    Friend WithEvents colJFName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDFCode As Control.DataGridViewZoomColumn
    Friend WithEvents colDFName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMemo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMaker As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChecker As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboPZType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
