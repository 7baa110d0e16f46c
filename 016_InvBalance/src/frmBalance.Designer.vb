<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalance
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TS = New Control.MyToolStrip()
        Me.dg1 = New Control.MyDataGridView()
        Me.colInvCode = New Control.DataGridViewZoomColumn()
        Me.colInvAddCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvStd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvCCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvCName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvDef1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvDef2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvDef3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvFree1 = New Control.DataGridViewZoomColumn()
        Me.colInvFree2 = New Control.DataGridViewZoomColumn()
        Me.colBatch = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMainComUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAssComUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChangeRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboWh = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnInputData = New System.Windows.Forms.Button()
        Me.btnExportTemplate = New System.Windows.Forms.Button()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(601, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 20
        Me.TS.Text = "MyToolStrip1"
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInvCode, Me.colInvAddCode, Me.colInvName, Me.colInvStd, Me.colInvCCode, Me.colInvCName, Me.colInvDef1, Me.colInvDef2, Me.colInvDef3, Me.colInvFree1, Me.colInvFree2, Me.colBatch, Me.colMainComUnit, Me.colAssComUnit, Me.colChangeRate, Me.colQuantity, Me.colNum, Me.colPrice, Me.colMoney})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle5
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(0, 53)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(601, 365)
        Me.dg1.TabIndex = 63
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
        'colInvDef1
        '
        Me.colInvDef1.HeaderText = "存货自定义项1"
        Me.colInvDef1.Name = "colInvDef1"
        '
        'colInvDef2
        '
        Me.colInvDef2.HeaderText = "存货自定义项2"
        Me.colInvDef2.Name = "colInvDef2"
        '
        'colInvDef3
        '
        Me.colInvDef3.HeaderText = "存货自定义项3"
        Me.colInvDef3.Name = "colInvDef3"
        '
        'colInvFree1
        '
        Me.colInvFree1.HeaderText = "存货自由项1"
        Me.colInvFree1.Name = "colInvFree1"
        Me.colInvFree1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvFree1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvFree1.Text = Nothing
        Me.colInvFree1.Value = Nothing
        '
        'colInvFree2
        '
        Me.colInvFree2.HeaderText = "存货自由项2"
        Me.colInvFree2.Name = "colInvFree2"
        Me.colInvFree2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvFree2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvFree2.Text = Nothing
        Me.colInvFree2.Value = Nothing
        '
        'colBatch
        '
        Me.colBatch.HeaderText = "批号"
        Me.colBatch.Name = "colBatch"
        '
        'colMainComUnit
        '
        Me.colMainComUnit.HeaderText = "单位"
        Me.colMainComUnit.Name = "colMainComUnit"
        '
        'colAssComUnit
        '
        Me.colAssComUnit.HeaderText = "辅单位"
        Me.colAssComUnit.Name = "colAssComUnit"
        Me.colAssComUnit.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colChangeRate
        '
        Me.colChangeRate.HeaderText = "换算率"
        Me.colChangeRate.Name = "colChangeRate"
        '
        'colQuantity
        '
        Me.colQuantity.HeaderText = "数量"
        Me.colQuantity.Name = "colQuantity"
        '
        'colNum
        '
        Me.colNum.HeaderText = "件数"
        Me.colNum.Name = "colNum"
        '
        'colPrice
        '
        Me.colPrice.HeaderText = "单价"
        Me.colPrice.Name = "colPrice"
        '
        'colMoney
        '
        Me.colMoney.HeaderText = "金额"
        Me.colMoney.Name = "colMoney"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "仓库"
        '
        'cboWh
        '
        Me.cboWh.FormattingEnabled = True
        Me.cboWh.Location = New System.Drawing.Point(41, 3)
        Me.cboWh.Name = "cboWh"
        Me.cboWh.Size = New System.Drawing.Size(197, 20)
        Me.cboWh.TabIndex = 66
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnInputData)
        Me.Panel1.Controls.Add(Me.btnExportTemplate)
        Me.Panel1.Controls.Add(Me.cboWh)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(601, 28)
        Me.Panel1.TabIndex = 67
        '
        'btnInputData
        '
        Me.btnInputData.Location = New System.Drawing.Point(347, 3)
        Me.btnInputData.Name = "btnInputData"
        Me.btnInputData.Size = New System.Drawing.Size(75, 23)
        Me.btnInputData.TabIndex = 68
        Me.btnInputData.Text = "导入数据.."
        Me.btnInputData.UseVisualStyleBackColor = True
        '
        'btnExportTemplate
        '
        Me.btnExportTemplate.Location = New System.Drawing.Point(266, 3)
        Me.btnExportTemplate.Name = "btnExportTemplate"
        Me.btnExportTemplate.Size = New System.Drawing.Size(75, 23)
        Me.btnExportTemplate.TabIndex = 67
        Me.btnExportTemplate.Text = "导出模板.."
        Me.btnExportTemplate.UseVisualStyleBackColor = True
        '
        'frmBalance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 418)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmBalance"
        Me.Text = "期初"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboWh As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnInputData As System.Windows.Forms.Button
    Friend WithEvents btnExportTemplate As System.Windows.Forms.Button
    Friend WithEvents colInvCode As Control.DataGridViewZoomColumn
    Friend WithEvents colInvAddCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvStd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvCCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvCName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvDef1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvDef2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvDef3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvFree1 As Control.DataGridViewZoomColumn
    Friend WithEvents colInvFree2 As Control.DataGridViewZoomColumn
    Friend WithEvents colBatch As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMainComUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAssComUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChangeRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMoney As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
