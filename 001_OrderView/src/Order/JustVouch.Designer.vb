Namespace Order
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JustVouch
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.lblDef5 = New System.Windows.Forms.Label()
        Me.lblDefHeader = New System.Windows.Forms.Label()
        Me.lblDef4 = New System.Windows.Forms.Label()
        Me.dg1 = New Control.MyDataGridView()
        Me.colWhName = New Control.DataGridViewZoomColumn()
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
        Me.colBatch = New Control.DataGridViewZoomColumn()
        Me.colMainComUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDef1 = New Control.DataGridViewZoomColumn()
        Me.colDef2 = New Control.DataGridViewZoomColumn()
        Me.colDef3 = New Control.DataGridViewZoomColumn()
        Me.colDef4 = New Control.DataGridViewZoomColumn()
        Me.colDef5 = New Control.DataGridViewZoomColumn()
        Me.lblDef3 = New System.Windows.Forms.Label()
        Me.lblDef2 = New System.Windows.Forms.Label()
        Me.txtCode = New Control.MyTextBox()
        Me.lblDef1 = New System.Windows.Forms.Label()
        Me.txtAccountDate = New Control.MyTextBox()
        Me.txtDate = New Control.MyTextBox()
        Me.txtAccounter = New Control.MyTextBox()
        Me.txtDef4 = New Control.MyTextBox()
        Me.txtDef5 = New Control.MyTextBox()
        Me.txtDef3 = New Control.MyTextBox()
        Me.txtPsnName = New Control.MyTextBox()
        Me.txtMaxStock = New Control.MyTextBox()
        Me.txtMinStock = New Control.MyTextBox()
        Me.txtStock = New Control.MyTextBox()
        Me.txtMaker = New Control.MyTextBox()
        Me.txtMemo = New Control.MyTextBox()
        Me.txtDef2 = New Control.MyTextBox()
        Me.txtChecker = New Control.MyTextBox()
        Me.txtCheckDate = New Control.MyTextBox()
        Me.txtDepName = New Control.MyTextBox()
        Me.txtDef1 = New Control.MyTextBox()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboTemplate = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TS = New Control.MyToolStrip()
        Me.pnl.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.lblDef5)
        Me.pnl.Controls.Add(Me.lblDefHeader)
        Me.pnl.Controls.Add(Me.lblDef4)
        Me.pnl.Controls.Add(Me.dg1)
        Me.pnl.Controls.Add(Me.lblDef3)
        Me.pnl.Controls.Add(Me.lblDef2)
        Me.pnl.Controls.Add(Me.txtCode)
        Me.pnl.Controls.Add(Me.lblDef1)
        Me.pnl.Controls.Add(Me.txtAccountDate)
        Me.pnl.Controls.Add(Me.txtDate)
        Me.pnl.Controls.Add(Me.txtAccounter)
        Me.pnl.Controls.Add(Me.txtDef4)
        Me.pnl.Controls.Add(Me.txtDef5)
        Me.pnl.Controls.Add(Me.txtDef3)
        Me.pnl.Controls.Add(Me.txtPsnName)
        Me.pnl.Controls.Add(Me.txtMaxStock)
        Me.pnl.Controls.Add(Me.txtMinStock)
        Me.pnl.Controls.Add(Me.txtStock)
        Me.pnl.Controls.Add(Me.txtMaker)
        Me.pnl.Controls.Add(Me.txtMemo)
        Me.pnl.Controls.Add(Me.txtDef2)
        Me.pnl.Controls.Add(Me.txtChecker)
        Me.pnl.Controls.Add(Me.txtCheckDate)
        Me.pnl.Controls.Add(Me.txtDepName)
        Me.pnl.Controls.Add(Me.txtDef1)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 26)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(742, 527)
        Me.pnl.TabIndex = 19
        '
        'lblDef5
        '
        Me.lblDef5.Location = New System.Drawing.Point(387, 477)
        Me.lblDef5.Name = "lblDef5"
        Me.lblDef5.Size = New System.Drawing.Size(99, 17)
        Me.lblDef5.TabIndex = 46
        Me.lblDef5.Text = "自定义标签5"
        '
        'lblDefHeader
        '
        Me.lblDefHeader.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefHeader.Location = New System.Drawing.Point(280, 10)
        Me.lblDefHeader.Name = "lblDefHeader"
        Me.lblDefHeader.Size = New System.Drawing.Size(140, 26)
        Me.lblDefHeader.TabIndex = 0
        Me.lblDefHeader.Text = "存货调整单"
        '
        'lblDef4
        '
        Me.lblDef4.Location = New System.Drawing.Point(292, 477)
        Me.lblDef4.Name = "lblDef4"
        Me.lblDef4.Size = New System.Drawing.Size(88, 17)
        Me.lblDef4.TabIndex = 45
        Me.lblDef4.Text = "自定义标签4"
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
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colWhName, Me.colInvCode, Me.colInvAddCode, Me.colInvName, Me.colInvStd, Me.colInvCCode, Me.colInvCName, Me.colInvDef1, Me.colInvDef2, Me.colInvDef3, Me.colInvFree1, Me.colInvFree2, Me.colBatch, Me.colMainComUnit, Me.colMoney, Me.colDef1, Me.colDef2, Me.colDef3, Me.colDef4, Me.colDef5})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.Location = New System.Drawing.Point(20, 153)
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
        Me.dg1.Size = New System.Drawing.Size(710, 255)
        Me.dg1.TabIndex = 31
        '
        'colWhName
        '
        Me.colWhName.HeaderText = "仓库"
        Me.colWhName.Name = "colWhName"
        Me.colWhName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWhName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWhName.Text = Nothing
        Me.colWhName.Value = Nothing
        Me.colWhName.Width = 80
        '
        'colInvCode
        '
        Me.colInvCode.HeaderText = "存货编码"
        Me.colInvCode.Name = "colInvCode"
        Me.colInvCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvCode.Text = Nothing
        Me.colInvCode.Value = Nothing
        Me.colInvCode.Width = 75
        '
        'colInvAddCode
        '
        Me.colInvAddCode.HeaderText = "存货代码"
        Me.colInvAddCode.Name = "colInvAddCode"
        Me.colInvAddCode.Width = 75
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
        Me.colInvStd.Width = 60
        '
        'colInvCCode
        '
        Me.colInvCCode.HeaderText = "存货分类编码"
        Me.colInvCCode.Name = "colInvCCode"
        Me.colInvCCode.Width = 80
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
        Me.colInvDef1.Width = 80
        '
        'colInvDef2
        '
        Me.colInvDef2.HeaderText = "存货自定义项2"
        Me.colInvDef2.Name = "colInvDef2"
        Me.colInvDef2.Width = 80
        '
        'colInvDef3
        '
        Me.colInvDef3.HeaderText = "存货自定义项3"
        Me.colInvDef3.Name = "colInvDef3"
        Me.colInvDef3.Width = 80
        '
        'colInvFree1
        '
        Me.colInvFree1.HeaderText = "存货自由项1"
        Me.colInvFree1.Name = "colInvFree1"
        Me.colInvFree1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvFree1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvFree1.Text = Nothing
        Me.colInvFree1.Value = Nothing
        Me.colInvFree1.Width = 65
        '
        'colInvFree2
        '
        Me.colInvFree2.HeaderText = "存货自由项2"
        Me.colInvFree2.Name = "colInvFree2"
        Me.colInvFree2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colInvFree2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colInvFree2.Text = Nothing
        Me.colInvFree2.Value = Nothing
        Me.colInvFree2.Width = 65
        '
        'colBatch
        '
        Me.colBatch.HeaderText = "批号"
        Me.colBatch.Name = "colBatch"
        Me.colBatch.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBatch.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colBatch.Text = Nothing
        Me.colBatch.Value = Nothing
        Me.colBatch.Width = 65
        '
        'colMainComUnit
        '
        Me.colMainComUnit.HeaderText = "单位"
        Me.colMainComUnit.Name = "colMainComUnit"
        Me.colMainComUnit.Width = 50
        '
        'colMoney
        '
        Me.colMoney.HeaderText = "金额"
        Me.colMoney.Name = "colMoney"
        Me.colMoney.Width = 65
        '
        'colDef1
        '
        Me.colDef1.HeaderText = "表体自定义项1"
        Me.colDef1.Name = "colDef1"
        Me.colDef1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDef1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDef1.Text = Nothing
        Me.colDef1.Value = Nothing
        Me.colDef1.Width = 80
        '
        'colDef2
        '
        Me.colDef2.HeaderText = "表体自定义项2"
        Me.colDef2.Name = "colDef2"
        Me.colDef2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDef2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDef2.Text = Nothing
        Me.colDef2.Value = Nothing
        Me.colDef2.Width = 80
        '
        'colDef3
        '
        Me.colDef3.HeaderText = "表体自定义项3"
        Me.colDef3.Name = "colDef3"
        Me.colDef3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDef3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDef3.Text = Nothing
        Me.colDef3.Value = Nothing
        Me.colDef3.Width = 80
        '
        'colDef4
        '
        Me.colDef4.HeaderText = "表体自定义项4"
        Me.colDef4.Name = "colDef4"
        Me.colDef4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDef4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDef4.Text = Nothing
        Me.colDef4.Value = Nothing
        Me.colDef4.Width = 80
        '
        'colDef5
        '
        Me.colDef5.HeaderText = "表体自定义项5"
        Me.colDef5.Name = "colDef5"
        Me.colDef5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDef5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDef5.Text = Nothing
        Me.colDef5.Value = Nothing
        Me.colDef5.Width = 80
        '
        'lblDef3
        '
        Me.lblDef3.Location = New System.Drawing.Point(195, 477)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(89, 17)
        Me.lblDef3.TabIndex = 44
        Me.lblDef3.Text = "自定义标签3"
        '
        'lblDef2
        '
        Me.lblDef2.Location = New System.Drawing.Point(111, 477)
        Me.lblDef2.Name = "lblDef2"
        Me.lblDef2.Size = New System.Drawing.Size(89, 17)
        Me.lblDef2.TabIndex = 43
        Me.lblDef2.Text = "自定义标签2"
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCode.Caption = "单 据 号"
        Me.txtCode.CaptionColor = System.Drawing.Color.Black
        Me.txtCode.Location = New System.Drawing.Point(18, 51)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(167, 21)
        Me.txtCode.TabIndex = 2
        Me.txtCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode.Value = Nothing
        '
        'lblDef1
        '
        Me.lblDef1.Location = New System.Drawing.Point(14, 477)
        Me.lblDef1.Name = "lblDef1"
        Me.lblDef1.Size = New System.Drawing.Size(89, 17)
        Me.lblDef1.TabIndex = 42
        Me.lblDef1.Text = "自定义标签1"
        '
        'txtAccountDate
        '
        Me.txtAccountDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccountDate.Caption = "记帐日期"
        Me.txtAccountDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtAccountDate.Location = New System.Drawing.Point(596, 414)
        Me.txtAccountDate.Name = "txtAccountDate"
        Me.txtAccountDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAccountDate.SelectionStart = 0
        Me.txtAccountDate.Size = New System.Drawing.Size(134, 21)
        Me.txtAccountDate.TabIndex = 38
        Me.txtAccountDate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAccountDate.Value = Nothing
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDate.Caption = "单据日期"
        Me.txtDate.CaptionColor = System.Drawing.Color.Black
        Me.txtDate.Location = New System.Drawing.Point(216, 51)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDate.SelectionStart = 0
        Me.txtDate.Size = New System.Drawing.Size(192, 21)
        Me.txtDate.TabIndex = 8
        Me.txtDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtDate.Value = Nothing
        '
        'txtAccounter
        '
        Me.txtAccounter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccounter.Caption = "记 帐 人"
        Me.txtAccounter.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtAccounter.Location = New System.Drawing.Point(449, 414)
        Me.txtAccounter.Name = "txtAccounter"
        Me.txtAccounter.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAccounter.SelectionStart = 0
        Me.txtAccounter.Size = New System.Drawing.Size(134, 21)
        Me.txtAccounter.TabIndex = 37
        Me.txtAccounter.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAccounter.Value = Nothing
        '
        'txtDef4
        '
        Me.txtDef4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef4.Caption = "表头自定项4"
        Me.txtDef4.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef4.Location = New System.Drawing.Point(452, 116)
        Me.txtDef4.Name = "txtDef4"
        Me.txtDef4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef4.SelectionStart = 0
        Me.txtDef4.Size = New System.Drawing.Size(134, 21)
        Me.txtDef4.TabIndex = 29
        Me.txtDef4.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef4.Value = Nothing
        '
        'txtDef5
        '
        Me.txtDef5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef5.Caption = "表头自定项5"
        Me.txtDef5.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef5.Location = New System.Drawing.Point(596, 116)
        Me.txtDef5.Name = "txtDef5"
        Me.txtDef5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef5.SelectionStart = 0
        Me.txtDef5.Size = New System.Drawing.Size(134, 21)
        Me.txtDef5.TabIndex = 30
        Me.txtDef5.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef5.Value = Nothing
        '
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef3.Caption = "表头自定项3"
        Me.txtDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef3.Location = New System.Drawing.Point(309, 116)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(134, 21)
        Me.txtDef3.TabIndex = 28
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef3.Value = Nothing
        '
        'txtPsnName
        '
        Me.txtPsnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPsnName.Caption = "业 务 员"
        Me.txtPsnName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPsnName.Location = New System.Drawing.Point(18, 81)
        Me.txtPsnName.Name = "txtPsnName"
        Me.txtPsnName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPsnName.SelectionStart = 0
        Me.txtPsnName.Size = New System.Drawing.Size(167, 21)
        Me.txtPsnName.TabIndex = 22
        Me.txtPsnName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPsnName.Value = Nothing
        '
        'txtMaxStock
        '
        Me.txtMaxStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxStock.Caption = "最高库存"
        Me.txtMaxStock.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMaxStock.Location = New System.Drawing.Point(309, 441)
        Me.txtMaxStock.Name = "txtMaxStock"
        Me.txtMaxStock.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMaxStock.SelectionStart = 0
        Me.txtMaxStock.Size = New System.Drawing.Size(134, 21)
        Me.txtMaxStock.TabIndex = 41
        Me.txtMaxStock.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMaxStock.Value = Nothing
        '
        'txtMinStock
        '
        Me.txtMinStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinStock.Caption = "最低库存"
        Me.txtMinStock.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMinStock.Location = New System.Drawing.Point(163, 441)
        Me.txtMinStock.Name = "txtMinStock"
        Me.txtMinStock.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMinStock.SelectionStart = 0
        Me.txtMinStock.Size = New System.Drawing.Size(134, 21)
        Me.txtMinStock.TabIndex = 40
        Me.txtMinStock.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMinStock.Value = Nothing
        '
        'txtStock
        '
        Me.txtStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStock.Caption = "现 存 量"
        Me.txtStock.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtStock.Location = New System.Drawing.Point(20, 441)
        Me.txtStock.Name = "txtStock"
        Me.txtStock.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStock.SelectionStart = 0
        Me.txtStock.Size = New System.Drawing.Size(134, 21)
        Me.txtStock.TabIndex = 39
        Me.txtStock.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtStock.Value = Nothing
        '
        'txtMaker
        '
        Me.txtMaker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaker.Caption = "制 单 人"
        Me.txtMaker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMaker.Location = New System.Drawing.Point(18, 414)
        Me.txtMaker.Name = "txtMaker"
        Me.txtMaker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMaker.SelectionStart = 0
        Me.txtMaker.Size = New System.Drawing.Size(134, 21)
        Me.txtMaker.TabIndex = 32
        Me.txtMaker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMaker.Value = Nothing
        '
        'txtMemo
        '
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemo.Caption = "备    注"
        Me.txtMemo.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMemo.Location = New System.Drawing.Point(216, 81)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMemo.SelectionStart = 0
        Me.txtMemo.Size = New System.Drawing.Size(427, 21)
        Me.txtMemo.TabIndex = 25
        Me.txtMemo.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMemo.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef2.Caption = "表头自定项2"
        Me.txtDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef2.Location = New System.Drawing.Point(163, 116)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(134, 21)
        Me.txtDef2.TabIndex = 27
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef2.Value = Nothing
        '
        'txtChecker
        '
        Me.txtChecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChecker.Caption = "审 核 人"
        Me.txtChecker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtChecker.Location = New System.Drawing.Point(161, 414)
        Me.txtChecker.Name = "txtChecker"
        Me.txtChecker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtChecker.SelectionStart = 0
        Me.txtChecker.Size = New System.Drawing.Size(134, 21)
        Me.txtChecker.TabIndex = 33
        Me.txtChecker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtChecker.Value = Nothing
        '
        'txtCheckDate
        '
        Me.txtCheckDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCheckDate.Caption = "审核日期"
        Me.txtCheckDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCheckDate.Location = New System.Drawing.Point(307, 414)
        Me.txtCheckDate.Name = "txtCheckDate"
        Me.txtCheckDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCheckDate.SelectionStart = 0
        Me.txtCheckDate.Size = New System.Drawing.Size(134, 21)
        Me.txtCheckDate.TabIndex = 34
        Me.txtCheckDate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCheckDate.Value = Nothing
        '
        'txtDepName
        '
        Me.txtDepName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDepName.Caption = "部    门"
        Me.txtDepName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDepName.Location = New System.Drawing.Point(466, 51)
        Me.txtDepName.Name = "txtDepName"
        Me.txtDepName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDepName.SelectionStart = 0
        Me.txtDepName.Size = New System.Drawing.Size(177, 21)
        Me.txtDepName.TabIndex = 21
        Me.txtDepName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDepName.Value = Nothing
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef1.Caption = "表头自定项1"
        Me.txtDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef1.Location = New System.Drawing.Point(18, 116)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(134, 21)
        Me.txtDef1.TabIndex = 26
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef1.Value = Nothing
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboTemplate)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(742, 26)
        Me.pnlTop.TabIndex = 21
        '
        'cboTemplate
        '
        Me.cboTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplate.FormattingEnabled = True
        Me.cboTemplate.Location = New System.Drawing.Point(47, 2)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.Size = New System.Drawing.Size(164, 20)
        Me.cboTemplate.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "模板"
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(742, 0)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 20
        Me.TS.Text = "MyToolStrip1"
        '
        'JustVouch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(742, 553)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.TS)
        Me.Name = "JustVouch"
        Me.Text = "存货调整单"
        Me.pnl.ResumeLayout(False)
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblDef5 As System.Windows.Forms.Label
    Friend WithEvents lblDefHeader As System.Windows.Forms.Label
    Friend WithEvents lblDef4 As System.Windows.Forms.Label
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents lblDef3 As System.Windows.Forms.Label
    Friend WithEvents lblDef2 As System.Windows.Forms.Label
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents lblDef1 As System.Windows.Forms.Label
    Friend WithEvents txtAccountDate As Control.MyTextBox
    Friend WithEvents txtDate As Control.MyTextBox
    Friend WithEvents txtAccounter As Control.MyTextBox
    Friend WithEvents txtDef4 As Control.MyTextBox
    Friend WithEvents txtDef5 As Control.MyTextBox
    Friend WithEvents txtDef3 As Control.MyTextBox
    Friend WithEvents txtPsnName As Control.MyTextBox
    Friend WithEvents txtMaxStock As Control.MyTextBox
    Friend WithEvents txtMinStock As Control.MyTextBox
    Friend WithEvents txtStock As Control.MyTextBox
    Friend WithEvents txtMaker As Control.MyTextBox
    Friend WithEvents txtMemo As Control.MyTextBox
    Friend WithEvents txtDef2 As Control.MyTextBox
    Friend WithEvents txtChecker As Control.MyTextBox
    Friend WithEvents txtCheckDate As Control.MyTextBox
    Friend WithEvents txtDepName As Control.MyTextBox
    Friend WithEvents txtDef1 As Control.MyTextBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents colWhName As Control.DataGridViewZoomColumn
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
    Friend WithEvents colBatch As Control.DataGridViewZoomColumn
    Friend WithEvents colMainComUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDef1 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef2 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef3 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef4 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef5 As Control.DataGridViewZoomColumn
End Class
End Namespace
