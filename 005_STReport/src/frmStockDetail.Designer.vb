<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockDetail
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TS = New Control.MyToolStrip()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.lblDefHeader = New System.Windows.Forms.Label()
        Me.dg1 = New Control.MyDataGridView()
        Me.txtWhName = New Control.MyTextBox()
        Me.txtInvCode = New Control.MyTextBox()
        Me.txtBatch = New Control.MyTextBox()
        Me.txtFree2 = New Control.MyTextBox()
        Me.txtFree1 = New Control.MyTextBox()
        Me.txtInvName = New Control.MyTextBox()
        Me.colCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVouchType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBusCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMaker = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChecker = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRuKu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChuKu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnl.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(772, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 10
        Me.TS.Text = "MyToolStrip1"
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.Snow
        Me.pnl.Controls.Add(Me.lblDefHeader)
        Me.pnl.Controls.Add(Me.dg1)
        Me.pnl.Controls.Add(Me.txtWhName)
        Me.pnl.Controls.Add(Me.txtInvCode)
        Me.pnl.Controls.Add(Me.txtBatch)
        Me.pnl.Controls.Add(Me.txtFree2)
        Me.pnl.Controls.Add(Me.txtFree1)
        Me.pnl.Controls.Add(Me.txtInvName)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 25)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(772, 418)
        Me.pnl.TabIndex = 22
        '
        'lblDefHeader
        '
        Me.lblDefHeader.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefHeader.Location = New System.Drawing.Point(280, 12)
        Me.lblDefHeader.Name = "lblDefHeader"
        Me.lblDefHeader.Size = New System.Drawing.Size(140, 26)
        Me.lblDefHeader.TabIndex = 0
        Me.lblDefHeader.Text = "库存台帐"
        '
        'dg1
        '
        Me.dg1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCode, Me.colDate, Me.colVouchType, Me.colSource, Me.colBusCode, Me.colMaker, Me.colChecker, Me.colRuKu, Me.colChuKu, Me.colQuantity})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.Location = New System.Drawing.Point(7, 119)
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
        Me.dg1.Size = New System.Drawing.Size(758, 287)
        Me.dg1.TabIndex = 6
        '
        'txtWhName
        '
        Me.txtWhName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWhName.Caption = "仓    库"
        Me.txtWhName.CaptionColor = System.Drawing.Color.Black
        Me.txtWhName.Location = New System.Drawing.Point(18, 51)
        Me.txtWhName.Name = "txtWhName"
        Me.txtWhName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWhName.SelectionStart = 0
        Me.txtWhName.Size = New System.Drawing.Size(167, 21)
        Me.txtWhName.TabIndex = 0
        Me.txtWhName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtWhName.Value = Nothing
        '
        'txtInvCode
        '
        Me.txtInvCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInvCode.Caption = "存货编码"
        Me.txtInvCode.CaptionColor = System.Drawing.Color.Black
        Me.txtInvCode.Location = New System.Drawing.Point(237, 51)
        Me.txtInvCode.Name = "txtInvCode"
        Me.txtInvCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvCode.SelectionStart = 0
        Me.txtInvCode.Size = New System.Drawing.Size(167, 21)
        Me.txtInvCode.TabIndex = 1
        Me.txtInvCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvCode.Value = Nothing
        '
        'txtBatch
        '
        Me.txtBatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBatch.Caption = "批    号"
        Me.txtBatch.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtBatch.Location = New System.Drawing.Point(466, 81)
        Me.txtBatch.Name = "txtBatch"
        Me.txtBatch.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBatch.SelectionStart = 0
        Me.txtBatch.Size = New System.Drawing.Size(167, 21)
        Me.txtBatch.TabIndex = 5
        Me.txtBatch.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtBatch.Value = Nothing
        '
        'txtFree2
        '
        Me.txtFree2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFree2.Caption = "自由项2"
        Me.txtFree2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtFree2.Location = New System.Drawing.Point(237, 81)
        Me.txtFree2.Name = "txtFree2"
        Me.txtFree2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree2.SelectionStart = 0
        Me.txtFree2.Size = New System.Drawing.Size(167, 21)
        Me.txtFree2.TabIndex = 4
        Me.txtFree2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtFree2.Value = Nothing
        '
        'txtFree1
        '
        Me.txtFree1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFree1.Caption = "自由项1"
        Me.txtFree1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtFree1.Location = New System.Drawing.Point(18, 81)
        Me.txtFree1.Name = "txtFree1"
        Me.txtFree1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree1.SelectionStart = 0
        Me.txtFree1.Size = New System.Drawing.Size(167, 21)
        Me.txtFree1.TabIndex = 3
        Me.txtFree1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtFree1.Value = Nothing
        '
        'txtInvName
        '
        Me.txtInvName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInvName.Caption = "存货名称"
        Me.txtInvName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtInvName.Location = New System.Drawing.Point(466, 51)
        Me.txtInvName.Name = "txtInvName"
        Me.txtInvName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvName.SelectionStart = 0
        Me.txtInvName.Size = New System.Drawing.Size(167, 21)
        Me.txtInvName.TabIndex = 2
        Me.txtInvName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvName.Value = Nothing
        '
        'colCode
        '
        Me.colCode.HeaderText = "单据号"
        Me.colCode.Name = "colCode"
        Me.colCode.Width = 80
        '
        'colDate
        '
        Me.colDate.HeaderText = "单据日期"
        Me.colDate.Name = "colDate"
        Me.colDate.Width = 80
        '
        'colVouchType
        '
        Me.colVouchType.HeaderText = "单据类型"
        Me.colVouchType.Name = "colVouchType"
        Me.colVouchType.Width = 85
        '
        'colSource
        '
        Me.colSource.HeaderText = "来源"
        Me.colSource.Name = "colSource"
        Me.colSource.Width = 85
        '
        'colBusCode
        '
        Me.colBusCode.HeaderText = "业务号"
        Me.colBusCode.Name = "colBusCode"
        Me.colBusCode.Width = 80
        '
        'colMaker
        '
        Me.colMaker.HeaderText = "制单人"
        Me.colMaker.Name = "colMaker"
        Me.colMaker.Width = 55
        '
        'colChecker
        '
        Me.colChecker.HeaderText = "审核人"
        Me.colChecker.Name = "colChecker"
        Me.colChecker.Width = 55
        '
        'colRuKu
        '
        Me.colRuKu.HeaderText = "入库"
        Me.colRuKu.Name = "colRuKu"
        Me.colRuKu.Width = 65
        '
        'colChuKu
        '
        Me.colChuKu.HeaderText = "出库"
        Me.colChuKu.Name = "colChuKu"
        Me.colChuKu.Width = 65
        '
        'colQuantity
        '
        Me.colQuantity.HeaderText = "结存"
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Width = 65
        '
        'frmStockDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 443)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmStockDetail"
        Me.Text = "库存台帐"
        Me.pnl.ResumeLayout(False)
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblDefHeader As System.Windows.Forms.Label
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents txtWhName As Control.MyTextBox
    Friend WithEvents txtInvCode As Control.MyTextBox
    Friend WithEvents txtFree1 As Control.MyTextBox
    Friend WithEvents txtInvName As Control.MyTextBox
    Friend WithEvents txtBatch As Control.MyTextBox
    Friend WithEvents txtFree2 As Control.MyTextBox
    Friend WithEvents colCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVouchType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBusCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMaker As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChecker As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRuKu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChuKu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
