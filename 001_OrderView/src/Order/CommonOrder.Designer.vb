Namespace Order
Partial Class CommonOrder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnl = New System.Windows.Forms.Panel
        Me.txtBalance = New Control.MyTextBox
        Me.txtReceiveMoney = New Control.MyTextBox
        Me.txtOrderMoney = New Control.MyTextBox
        Me.txtPreBalance = New Control.MyTextBox
        Me.lblDef5 = New System.Windows.Forms.Label
        Me.lblDefHeader = New System.Windows.Forms.Label
        Me.lblDef4 = New System.Windows.Forms.Label
        Me.dg1 = New Control.MyDataGridView
        Me.colRowType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colWhName = New Control.DataGridViewZoomColumn
        Me.colInvCode = New Control.DataGridViewZoomColumn
        Me.colInvAddCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvStd = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvCCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvCName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvDef1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvDef2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvDef3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInvFree1 = New Control.DataGridViewZoomColumn
        Me.colInvFree2 = New Control.DataGridViewZoomColumn
        Me.colBatch = New Control.DataGridViewZoomColumn
        Me.colMainComUnit = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAssComUnit = New Control.DataGridViewZoomColumn
        Me.colChangeRate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPrice = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMoney = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaxRate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTax = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaxPrice = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaxMoney = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colPlanDate = New Control.DataGridViewDateColumn
        Me.colCheckQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colCheckNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIOQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIONum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDef1 = New Control.DataGridViewZoomColumn
        Me.colDef2 = New Control.DataGridViewZoomColumn
        Me.colDef3 = New Control.DataGridViewZoomColumn
        Me.colDef4 = New Control.DataGridViewZoomColumn
        Me.colDef5 = New Control.DataGridViewZoomColumn
        Me.colUsedQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUsedNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUnusedQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUnusedNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblDef3 = New System.Windows.Forms.Label
        Me.txtId = New Control.MyTextBox
        Me.lblDef2 = New System.Windows.Forms.Label
        Me.txtCode = New Control.MyTextBox
        Me.lblDef1 = New System.Windows.Forms.Label
        Me.txtBusCode = New Control.MyTextBox
        Me.txtVouchType = New Control.MyTextBox
        Me.txtCusDef2 = New Control.MyTextBox
        Me.txtAccountDate = New Control.MyTextBox
        Me.txtDate = New Control.MyTextBox
        Me.txtAccounter = New Control.MyTextBox
        Me.txtVenDef1 = New Control.MyTextBox
        Me.txtRed = New Control.MyTextBox
        Me.txtCloseDate = New Control.MyTextBox
        Me.txtSTName = New Control.MyTextBox
        Me.txtDef4 = New Control.MyTextBox
        Me.txtCusDef3 = New Control.MyTextBox
        Me.txtDef5 = New Control.MyTextBox
        Me.txtDef3 = New Control.MyTextBox
        Me.txtIRdName = New Control.MyTextBox
        Me.txtWhName = New Control.MyTextBox
        Me.txtORdName = New Control.MyTextBox
        Me.txtVenDef2 = New Control.MyTextBox
        Me.txtPsnName = New Control.MyTextBox
        Me.txtMaxStock = New Control.MyTextBox
        Me.txtMinStock = New Control.MyTextBox
        Me.txtStock = New Control.MyTextBox
        Me.txtMaker = New Control.MyTextBox
        Me.txtRdFlag = New Control.MyTextBox
        Me.txtCloser = New Control.MyTextBox
        Me.txtPTName = New Control.MyTextBox
        Me.txtVenName = New Control.MyTextBox
        Me.txtMemo = New Control.MyTextBox
        Me.txtDef2 = New Control.MyTextBox
        Me.txtWhName2 = New Control.MyTextBox
        Me.txtVenDef3 = New Control.MyTextBox
        Me.txtChecker = New Control.MyTextBox
        Me.txtCusDef1 = New Control.MyTextBox
        Me.txtSource = New Control.MyTextBox
        Me.txtCheckDate = New Control.MyTextBox
        Me.txtDepName = New Control.MyTextBox
        Me.txtCusName = New Control.MyTextBox
        Me.txtDef1 = New Control.MyTextBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.btnInsertInvs = New System.Windows.Forms.Button
        Me.btnDefaultWH = New System.Windows.Forms.Button
        Me.btnLookJoinOrder = New System.Windows.Forms.Button
        Me.btnCross = New System.Windows.Forms.Button
        Me.cboTemplate = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TS = New Control.MyToolStrip
        Me.pnl.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.AutoSize = True
        Me.pnl.Controls.Add(Me.txtBalance)
        Me.pnl.Controls.Add(Me.txtReceiveMoney)
        Me.pnl.Controls.Add(Me.txtOrderMoney)
        Me.pnl.Controls.Add(Me.txtPreBalance)
        Me.pnl.Controls.Add(Me.lblDef5)
        Me.pnl.Controls.Add(Me.lblDefHeader)
        Me.pnl.Controls.Add(Me.lblDef4)
        Me.pnl.Controls.Add(Me.dg1)
        Me.pnl.Controls.Add(Me.lblDef3)
        Me.pnl.Controls.Add(Me.txtId)
        Me.pnl.Controls.Add(Me.lblDef2)
        Me.pnl.Controls.Add(Me.txtCode)
        Me.pnl.Controls.Add(Me.lblDef1)
        Me.pnl.Controls.Add(Me.txtBusCode)
        Me.pnl.Controls.Add(Me.txtVouchType)
        Me.pnl.Controls.Add(Me.txtCusDef2)
        Me.pnl.Controls.Add(Me.txtAccountDate)
        Me.pnl.Controls.Add(Me.txtDate)
        Me.pnl.Controls.Add(Me.txtAccounter)
        Me.pnl.Controls.Add(Me.txtVenDef1)
        Me.pnl.Controls.Add(Me.txtRed)
        Me.pnl.Controls.Add(Me.txtCloseDate)
        Me.pnl.Controls.Add(Me.txtSTName)
        Me.pnl.Controls.Add(Me.txtDef4)
        Me.pnl.Controls.Add(Me.txtCusDef3)
        Me.pnl.Controls.Add(Me.txtDef5)
        Me.pnl.Controls.Add(Me.txtDef3)
        Me.pnl.Controls.Add(Me.txtIRdName)
        Me.pnl.Controls.Add(Me.txtWhName)
        Me.pnl.Controls.Add(Me.txtORdName)
        Me.pnl.Controls.Add(Me.txtVenDef2)
        Me.pnl.Controls.Add(Me.txtPsnName)
        Me.pnl.Controls.Add(Me.txtMaxStock)
        Me.pnl.Controls.Add(Me.txtMinStock)
        Me.pnl.Controls.Add(Me.txtStock)
        Me.pnl.Controls.Add(Me.txtMaker)
        Me.pnl.Controls.Add(Me.txtRdFlag)
        Me.pnl.Controls.Add(Me.txtCloser)
        Me.pnl.Controls.Add(Me.txtPTName)
        Me.pnl.Controls.Add(Me.txtVenName)
        Me.pnl.Controls.Add(Me.txtMemo)
        Me.pnl.Controls.Add(Me.txtDef2)
        Me.pnl.Controls.Add(Me.txtWhName2)
        Me.pnl.Controls.Add(Me.txtVenDef3)
        Me.pnl.Controls.Add(Me.txtChecker)
        Me.pnl.Controls.Add(Me.txtCusDef1)
        Me.pnl.Controls.Add(Me.txtSource)
        Me.pnl.Controls.Add(Me.txtCheckDate)
        Me.pnl.Controls.Add(Me.txtDepName)
        Me.pnl.Controls.Add(Me.txtCusName)
        Me.pnl.Controls.Add(Me.txtDef1)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 26)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(742, 527)
        Me.pnl.TabIndex = 0
        '
        'txtBalance
        '
        Me.txtBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBalance.Caption = "累计结欠"
        Me.txtBalance.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtBalance.Location = New System.Drawing.Point(532, 497)
        Me.txtBalance.Name = "txtBalance"
        Me.txtBalance.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBalance.SelectionStart = 0
        Me.txtBalance.Size = New System.Drawing.Size(134, 21)
        Me.txtBalance.TabIndex = 50
        Me.txtBalance.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtBalance.Value = Nothing
        '
        'txtReceiveMoney
        '
        Me.txtReceiveMoney.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiveMoney.Caption = "本次收款"
        Me.txtReceiveMoney.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtReceiveMoney.Location = New System.Drawing.Point(386, 497)
        Me.txtReceiveMoney.Name = "txtReceiveMoney"
        Me.txtReceiveMoney.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtReceiveMoney.SelectionStart = 0
        Me.txtReceiveMoney.Size = New System.Drawing.Size(134, 21)
        Me.txtReceiveMoney.TabIndex = 51
        Me.txtReceiveMoney.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtReceiveMoney.Value = Nothing
        '
        'txtOrderMoney
        '
        Me.txtOrderMoney.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrderMoney.Caption = "本单金额"
        Me.txtOrderMoney.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtOrderMoney.Location = New System.Drawing.Point(245, 497)
        Me.txtOrderMoney.Name = "txtOrderMoney"
        Me.txtOrderMoney.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtOrderMoney.SelectionStart = 0
        Me.txtOrderMoney.Size = New System.Drawing.Size(134, 21)
        Me.txtOrderMoney.TabIndex = 48
        Me.txtOrderMoney.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtOrderMoney.Value = Nothing
        '
        'txtPreBalance
        '
        Me.txtPreBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPreBalance.Caption = "上期结欠"
        Me.txtPreBalance.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPreBalance.Location = New System.Drawing.Point(97, 497)
        Me.txtPreBalance.Name = "txtPreBalance"
        Me.txtPreBalance.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPreBalance.SelectionStart = 0
        Me.txtPreBalance.Size = New System.Drawing.Size(134, 21)
        Me.txtPreBalance.TabIndex = 49
        Me.txtPreBalance.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPreBalance.Value = Nothing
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
        Me.lblDefHeader.Text = "自定义标题"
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
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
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
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRowType, Me.colWhName, Me.colInvCode, Me.colInvAddCode, Me.colInvName, Me.colInvStd, Me.colInvCCode, Me.colInvCName, Me.colInvDef1, Me.colInvDef2, Me.colInvDef3, Me.colInvFree1, Me.colInvFree2, Me.colBatch, Me.colMainComUnit, Me.colAssComUnit, Me.colChangeRate, Me.colQuantity, Me.colNum, Me.colPrice, Me.colMoney, Me.colTaxRate, Me.colTax, Me.colTaxPrice, Me.colTaxMoney, Me.colPlanDate, Me.colCheckQuantity, Me.colCheckNum, Me.colIOQuantity, Me.colIONum, Me.colDef1, Me.colDef2, Me.colDef3, Me.colDef4, Me.colDef5, Me.colUsedQuantity, Me.colUsedNum, Me.colUnusedQuantity, Me.colUnusedNum})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.Location = New System.Drawing.Point(18, 200)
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
        Me.dg1.Size = New System.Drawing.Size(710, 208)
        Me.dg1.TabIndex = 31
        '
        'colRowType
        '
        Me.colRowType.HeaderText = "行类型"
        Me.colRowType.Name = "colRowType"
        Me.colRowType.Width = 55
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
        'colAssComUnit
        '
        Me.colAssComUnit.HeaderText = "辅单位"
        Me.colAssComUnit.Name = "colAssComUnit"
        Me.colAssComUnit.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colAssComUnit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colAssComUnit.Text = Nothing
        Me.colAssComUnit.Value = Nothing
        Me.colAssComUnit.Width = 55
        '
        'colChangeRate
        '
        Me.colChangeRate.HeaderText = "换算率"
        Me.colChangeRate.Name = "colChangeRate"
        Me.colChangeRate.Width = 55
        '
        'colQuantity
        '
        Me.colQuantity.HeaderText = "数量"
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Width = 60
        '
        'colNum
        '
        Me.colNum.HeaderText = "件数"
        Me.colNum.Name = "colNum"
        Me.colNum.Width = 60
        '
        'colPrice
        '
        Me.colPrice.HeaderText = "单价"
        Me.colPrice.Name = "colPrice"
        Me.colPrice.Width = 60
        '
        'colMoney
        '
        Me.colMoney.HeaderText = "金额"
        Me.colMoney.Name = "colMoney"
        Me.colMoney.Width = 65
        '
        'colTaxRate
        '
        Me.colTaxRate.HeaderText = "税率"
        Me.colTaxRate.Name = "colTaxRate"
        Me.colTaxRate.Width = 60
        '
        'colTax
        '
        Me.colTax.HeaderText = "税额"
        Me.colTax.Name = "colTax"
        Me.colTax.Width = 60
        '
        'colTaxPrice
        '
        Me.colTaxPrice.HeaderText = "含税单价"
        Me.colTaxPrice.Name = "colTaxPrice"
        Me.colTaxPrice.Width = 65
        '
        'colTaxMoney
        '
        Me.colTaxMoney.HeaderText = "含税金额"
        Me.colTaxMoney.Name = "colTaxMoney"
        Me.colTaxMoney.Width = 65
        '
        'colPlanDate
        '
        Me.colPlanDate.HeaderText = "计划日期"
        Me.colPlanDate.Name = "colPlanDate"
        Me.colPlanDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPlanDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colPlanDate.Width = 80
        '
        'colCheckQuantity
        '
        Me.colCheckQuantity.HeaderText = "盘点数量"
        Me.colCheckQuantity.Name = "colCheckQuantity"
        Me.colCheckQuantity.Width = 75
        '
        'colCheckNum
        '
        Me.colCheckNum.HeaderText = "盘点件数"
        Me.colCheckNum.Name = "colCheckNum"
        Me.colCheckNum.Width = 75
        '
        'colIOQuantity
        '
        Me.colIOQuantity.HeaderText = "盈亏数量"
        Me.colIOQuantity.Name = "colIOQuantity"
        Me.colIOQuantity.Width = 75
        '
        'colIONum
        '
        Me.colIONum.HeaderText = "盈亏件数"
        Me.colIONum.Name = "colIONum"
        Me.colIONum.Width = 75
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
        'colUsedQuantity
        '
        Me.colUsedQuantity.HeaderText = "已参照数量"
        Me.colUsedQuantity.Name = "colUsedQuantity"
        Me.colUsedQuantity.Width = 80
        '
        'colUsedNum
        '
        Me.colUsedNum.HeaderText = "已参照件数"
        Me.colUsedNum.Name = "colUsedNum"
        Me.colUsedNum.Width = 80
        '
        'colUnusedQuantity
        '
        Me.colUnusedQuantity.HeaderText = "未参照数量"
        Me.colUnusedQuantity.Name = "colUnusedQuantity"
        Me.colUnusedQuantity.Width = 80
        '
        'colUnusedNum
        '
        Me.colUnusedNum.HeaderText = "未参照件数"
        Me.colUnusedNum.Name = "colUnusedNum"
        Me.colUnusedNum.Width = 80
        '
        'lblDef3
        '
        Me.lblDef3.Location = New System.Drawing.Point(195, 477)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(89, 17)
        Me.lblDef3.TabIndex = 44
        Me.lblDef3.Text = "自定义标签3"
        '
        'txtId
        '
        Me.txtId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtId.Caption = "主表标识"
        Me.txtId.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtId.Location = New System.Drawing.Point(16, 38)
        Me.txtId.Name = "txtId"
        Me.txtId.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtId.SelectionStart = 0
        Me.txtId.Size = New System.Drawing.Size(134, 21)
        Me.txtId.TabIndex = 1
        Me.txtId.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtId.Value = Nothing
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
        Me.txtCode.Location = New System.Drawing.Point(161, 38)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(134, 21)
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
        'txtBusCode
        '
        Me.txtBusCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBusCode.Caption = "业 务 号"
        Me.txtBusCode.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtBusCode.Location = New System.Drawing.Point(161, 65)
        Me.txtBusCode.Name = "txtBusCode"
        Me.txtBusCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBusCode.SelectionStart = 0
        Me.txtBusCode.Size = New System.Drawing.Size(134, 21)
        Me.txtBusCode.TabIndex = 7
        Me.txtBusCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtBusCode.Value = Nothing
        '
        'txtVouchType
        '
        Me.txtVouchType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVouchType.Caption = "单据类型"
        Me.txtVouchType.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVouchType.Location = New System.Drawing.Point(307, 38)
        Me.txtVouchType.Name = "txtVouchType"
        Me.txtVouchType.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVouchType.SelectionStart = 0
        Me.txtVouchType.Size = New System.Drawing.Size(134, 21)
        Me.txtVouchType.TabIndex = 3
        Me.txtVouchType.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVouchType.Value = Nothing
        '
        'txtCusDef2
        '
        Me.txtCusDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef2.Caption = "客户自定项2"
        Me.txtCusDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef2.Location = New System.Drawing.Point(307, 92)
        Me.txtCusDef2.Name = "txtCusDef2"
        Me.txtCusDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef2.SelectionStart = 0
        Me.txtCusDef2.Size = New System.Drawing.Size(134, 21)
        Me.txtCusDef2.TabIndex = 13
        Me.txtCusDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef2.Value = Nothing
        '
        'txtAccountDate
        '
        Me.txtAccountDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccountDate.Caption = "记帐日期"
        Me.txtAccountDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtAccountDate.Location = New System.Drawing.Point(161, 441)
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
        Me.txtDate.Location = New System.Drawing.Point(307, 65)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDate.SelectionStart = 0
        Me.txtDate.Size = New System.Drawing.Size(134, 21)
        Me.txtDate.TabIndex = 8
        Me.txtDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtDate.Value = Nothing
        '
        'txtAccounter
        '
        Me.txtAccounter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccounter.Caption = "记 帐 人"
        Me.txtAccounter.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtAccounter.Location = New System.Drawing.Point(18, 441)
        Me.txtAccounter.Name = "txtAccounter"
        Me.txtAccounter.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAccounter.SelectionStart = 0
        Me.txtAccounter.Size = New System.Drawing.Size(134, 21)
        Me.txtAccounter.TabIndex = 37
        Me.txtAccounter.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAccounter.Value = Nothing
        '
        'txtVenDef1
        '
        Me.txtVenDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef1.Caption = "供应商自定项1"
        Me.txtVenDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef1.Location = New System.Drawing.Point(16, 119)
        Me.txtVenDef1.Name = "txtVenDef1"
        Me.txtVenDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef1.SelectionStart = 0
        Me.txtVenDef1.Size = New System.Drawing.Size(134, 21)
        Me.txtVenDef1.TabIndex = 16
        Me.txtVenDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef1.Value = Nothing
        '
        'txtRed
        '
        Me.txtRed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRed.Caption = "是否红字"
        Me.txtRed.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtRed.Location = New System.Drawing.Point(450, 38)
        Me.txtRed.Name = "txtRed"
        Me.txtRed.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRed.SelectionStart = 0
        Me.txtRed.Size = New System.Drawing.Size(134, 21)
        Me.txtRed.TabIndex = 4
        Me.txtRed.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtRed.Value = Nothing
        '
        'txtCloseDate
        '
        Me.txtCloseDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloseDate.Caption = "关闭日期"
        Me.txtCloseDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCloseDate.Location = New System.Drawing.Point(597, 414)
        Me.txtCloseDate.Name = "txtCloseDate"
        Me.txtCloseDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCloseDate.SelectionStart = 0
        Me.txtCloseDate.Size = New System.Drawing.Size(134, 21)
        Me.txtCloseDate.TabIndex = 36
        Me.txtCloseDate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCloseDate.Value = Nothing
        '
        'txtSTName
        '
        Me.txtSTName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSTName.Caption = "销售类型"
        Me.txtSTName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtSTName.Location = New System.Drawing.Point(450, 119)
        Me.txtSTName.Name = "txtSTName"
        Me.txtSTName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSTName.SelectionStart = 0
        Me.txtSTName.Size = New System.Drawing.Size(134, 21)
        Me.txtSTName.TabIndex = 19
        Me.txtSTName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtSTName.Value = Nothing
        '
        'txtDef4
        '
        Me.txtDef4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef4.Caption = "表头自定项4"
        Me.txtDef4.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef4.Location = New System.Drawing.Point(450, 173)
        Me.txtDef4.Name = "txtDef4"
        Me.txtDef4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef4.SelectionStart = 0
        Me.txtDef4.Size = New System.Drawing.Size(134, 21)
        Me.txtDef4.TabIndex = 29
        Me.txtDef4.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef4.Value = Nothing
        '
        'txtCusDef3
        '
        Me.txtCusDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef3.Caption = "客户自定项3"
        Me.txtCusDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef3.Location = New System.Drawing.Point(450, 92)
        Me.txtCusDef3.Name = "txtCusDef3"
        Me.txtCusDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef3.SelectionStart = 0
        Me.txtCusDef3.Size = New System.Drawing.Size(134, 21)
        Me.txtCusDef3.TabIndex = 14
        Me.txtCusDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef3.Value = Nothing
        '
        'txtDef5
        '
        Me.txtDef5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef5.Caption = "表头自定项5"
        Me.txtDef5.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef5.Location = New System.Drawing.Point(594, 173)
        Me.txtDef5.Name = "txtDef5"
        Me.txtDef5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef5.SelectionStart = 0
        Me.txtDef5.Size = New System.Drawing.Size(134, 21)
        Me.txtDef5.TabIndex = 30
        Me.txtDef5.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef5.Value = Nothing
        '
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef3.Caption = "表头自定项3"
        Me.txtDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef3.Location = New System.Drawing.Point(307, 173)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(134, 21)
        Me.txtDef3.TabIndex = 28
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef3.Value = Nothing
        '
        'txtIRdName
        '
        Me.txtIRdName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIRdName.Caption = "入库类别"
        Me.txtIRdName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtIRdName.Location = New System.Drawing.Point(450, 146)
        Me.txtIRdName.Name = "txtIRdName"
        Me.txtIRdName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtIRdName.SelectionStart = 0
        Me.txtIRdName.Size = New System.Drawing.Size(134, 21)
        Me.txtIRdName.TabIndex = 24
        Me.txtIRdName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtIRdName.Value = Nothing
        '
        'txtWhName
        '
        Me.txtWhName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWhName.Caption = "仓    库"
        Me.txtWhName.CaptionColor = System.Drawing.Color.Black
        Me.txtWhName.Location = New System.Drawing.Point(450, 65)
        Me.txtWhName.Name = "txtWhName"
        Me.txtWhName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWhName.SelectionStart = 0
        Me.txtWhName.Size = New System.Drawing.Size(134, 21)
        Me.txtWhName.TabIndex = 9
        Me.txtWhName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtWhName.Value = Nothing
        '
        'txtORdName
        '
        Me.txtORdName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtORdName.Caption = "出库类别"
        Me.txtORdName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtORdName.Location = New System.Drawing.Point(307, 146)
        Me.txtORdName.Name = "txtORdName"
        Me.txtORdName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtORdName.SelectionStart = 0
        Me.txtORdName.Size = New System.Drawing.Size(134, 21)
        Me.txtORdName.TabIndex = 23
        Me.txtORdName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtORdName.Value = Nothing
        '
        'txtVenDef2
        '
        Me.txtVenDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef2.Caption = "供应商自定项2"
        Me.txtVenDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef2.Location = New System.Drawing.Point(161, 119)
        Me.txtVenDef2.Name = "txtVenDef2"
        Me.txtVenDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef2.SelectionStart = 0
        Me.txtVenDef2.Size = New System.Drawing.Size(134, 21)
        Me.txtVenDef2.TabIndex = 17
        Me.txtVenDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef2.Value = Nothing
        '
        'txtPsnName
        '
        Me.txtPsnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPsnName.Caption = "业 务 员"
        Me.txtPsnName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPsnName.Location = New System.Drawing.Point(161, 146)
        Me.txtPsnName.Name = "txtPsnName"
        Me.txtPsnName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPsnName.SelectionStart = 0
        Me.txtPsnName.Size = New System.Drawing.Size(134, 21)
        Me.txtPsnName.TabIndex = 22
        Me.txtPsnName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPsnName.Value = Nothing
        '
        'txtMaxStock
        '
        Me.txtMaxStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxStock.Caption = "最高库存"
        Me.txtMaxStock.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMaxStock.Location = New System.Drawing.Point(596, 441)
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
        Me.txtMinStock.Location = New System.Drawing.Point(449, 441)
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
        Me.txtStock.Location = New System.Drawing.Point(309, 441)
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
        'txtRdFlag
        '
        Me.txtRdFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRdFlag.Caption = "收发标识"
        Me.txtRdFlag.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtRdFlag.Location = New System.Drawing.Point(594, 38)
        Me.txtRdFlag.Name = "txtRdFlag"
        Me.txtRdFlag.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRdFlag.SelectionStart = 0
        Me.txtRdFlag.Size = New System.Drawing.Size(134, 21)
        Me.txtRdFlag.TabIndex = 5
        Me.txtRdFlag.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtRdFlag.Value = Nothing
        '
        'txtCloser
        '
        Me.txtCloser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloser.Caption = "关 闭 人"
        Me.txtCloser.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCloser.Location = New System.Drawing.Point(450, 414)
        Me.txtCloser.Name = "txtCloser"
        Me.txtCloser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCloser.SelectionStart = 0
        Me.txtCloser.Size = New System.Drawing.Size(134, 21)
        Me.txtCloser.TabIndex = 35
        Me.txtCloser.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCloser.Value = Nothing
        '
        'txtPTName
        '
        Me.txtPTName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPTName.Caption = "采购类型"
        Me.txtPTName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPTName.Location = New System.Drawing.Point(594, 119)
        Me.txtPTName.Name = "txtPTName"
        Me.txtPTName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPTName.SelectionStart = 0
        Me.txtPTName.Size = New System.Drawing.Size(134, 21)
        Me.txtPTName.TabIndex = 20
        Me.txtPTName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPTName.Value = Nothing
        '
        'txtVenName
        '
        Me.txtVenName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenName.Caption = "供 应 商"
        Me.txtVenName.CaptionColor = System.Drawing.Color.Black
        Me.txtVenName.Location = New System.Drawing.Point(594, 92)
        Me.txtVenName.Name = "txtVenName"
        Me.txtVenName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenName.SelectionStart = 0
        Me.txtVenName.Size = New System.Drawing.Size(134, 21)
        Me.txtVenName.TabIndex = 15
        Me.txtVenName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtVenName.Value = Nothing
        '
        'txtMemo
        '
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemo.Caption = "备    注"
        Me.txtMemo.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMemo.Location = New System.Drawing.Point(594, 146)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMemo.SelectionStart = 0
        Me.txtMemo.Size = New System.Drawing.Size(134, 21)
        Me.txtMemo.TabIndex = 25
        Me.txtMemo.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtMemo.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef2.Caption = "表头自定项2"
        Me.txtDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef2.Location = New System.Drawing.Point(161, 173)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(134, 21)
        Me.txtDef2.TabIndex = 27
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef2.Value = Nothing
        '
        'txtWhName2
        '
        Me.txtWhName2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWhName2.Caption = "仓   库2"
        Me.txtWhName2.CaptionColor = System.Drawing.Color.Black
        Me.txtWhName2.Location = New System.Drawing.Point(594, 65)
        Me.txtWhName2.Name = "txtWhName2"
        Me.txtWhName2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWhName2.SelectionStart = 0
        Me.txtWhName2.Size = New System.Drawing.Size(134, 21)
        Me.txtWhName2.TabIndex = 10
        Me.txtWhName2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtWhName2.Value = Nothing
        '
        'txtVenDef3
        '
        Me.txtVenDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef3.Caption = "供应商自定项3"
        Me.txtVenDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef3.Location = New System.Drawing.Point(307, 119)
        Me.txtVenDef3.Name = "txtVenDef3"
        Me.txtVenDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef3.SelectionStart = 0
        Me.txtVenDef3.Size = New System.Drawing.Size(134, 21)
        Me.txtVenDef3.TabIndex = 18
        Me.txtVenDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef3.Value = Nothing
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
        'txtCusDef1
        '
        Me.txtCusDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef1.Caption = "客户自定项1"
        Me.txtCusDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef1.Location = New System.Drawing.Point(161, 92)
        Me.txtCusDef1.Name = "txtCusDef1"
        Me.txtCusDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef1.SelectionStart = 0
        Me.txtCusDef1.Size = New System.Drawing.Size(134, 21)
        Me.txtCusDef1.TabIndex = 12
        Me.txtCusDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef1.Value = Nothing
        '
        'txtSource
        '
        Me.txtSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSource.Caption = "单据来源"
        Me.txtSource.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtSource.Location = New System.Drawing.Point(16, 65)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSource.SelectionStart = 0
        Me.txtSource.Size = New System.Drawing.Size(134, 21)
        Me.txtSource.TabIndex = 6
        Me.txtSource.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtSource.Value = Nothing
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
        Me.txtDepName.Location = New System.Drawing.Point(16, 146)
        Me.txtDepName.Name = "txtDepName"
        Me.txtDepName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDepName.SelectionStart = 0
        Me.txtDepName.Size = New System.Drawing.Size(134, 21)
        Me.txtDepName.TabIndex = 21
        Me.txtDepName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDepName.Value = Nothing
        '
        'txtCusName
        '
        Me.txtCusName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusName.Caption = "客    户"
        Me.txtCusName.CaptionColor = System.Drawing.Color.Black
        Me.txtCusName.Location = New System.Drawing.Point(16, 92)
        Me.txtCusName.Name = "txtCusName"
        Me.txtCusName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusName.SelectionStart = 0
        Me.txtCusName.Size = New System.Drawing.Size(134, 21)
        Me.txtCusName.TabIndex = 11
        Me.txtCusName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtCusName.Value = Nothing
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef1.Caption = "表头自定项1"
        Me.txtDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef1.Location = New System.Drawing.Point(16, 173)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(134, 21)
        Me.txtDef1.TabIndex = 26
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef1.Value = Nothing
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnInsertInvs)
        Me.pnlTop.Controls.Add(Me.btnDefaultWH)
        Me.pnlTop.Controls.Add(Me.btnLookJoinOrder)
        Me.pnlTop.Controls.Add(Me.btnCross)
        Me.pnlTop.Controls.Add(Me.cboTemplate)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(742, 26)
        Me.pnlTop.TabIndex = 18
        '
        'btnInsertInvs
        '
        Me.btnInsertInvs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInsertInvs.Location = New System.Drawing.Point(305, 1)
        Me.btnInsertInvs.Name = "btnInsertInvs"
        Me.btnInsertInvs.Size = New System.Drawing.Size(75, 24)
        Me.btnInsertInvs.TabIndex = 3
        Me.btnInsertInvs.Text = "多选录入.."
        Me.btnInsertInvs.UseVisualStyleBackColor = True
        '
        'btnDefaultWH
        '
        Me.btnDefaultWH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDefaultWH.Location = New System.Drawing.Point(481, 1)
        Me.btnDefaultWH.Name = "btnDefaultWH"
        Me.btnDefaultWH.Size = New System.Drawing.Size(75, 24)
        Me.btnDefaultWH.TabIndex = 2
        Me.btnDefaultWH.Text = "发货仓库.."
        Me.btnDefaultWH.UseVisualStyleBackColor = True
        '
        'btnLookJoinOrder
        '
        Me.btnLookJoinOrder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLookJoinOrder.Location = New System.Drawing.Point(393, 1)
        Me.btnLookJoinOrder.Name = "btnLookJoinOrder"
        Me.btnLookJoinOrder.Size = New System.Drawing.Size(75, 24)
        Me.btnLookJoinOrder.TabIndex = 1
        Me.btnLookJoinOrder.Text = "联查单据.."
        Me.btnLookJoinOrder.UseVisualStyleBackColor = True
        '
        'btnCross
        '
        Me.btnCross.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCross.Location = New System.Drawing.Point(217, 1)
        Me.btnCross.Name = "btnCross"
        Me.btnCross.Size = New System.Drawing.Size(75, 24)
        Me.btnCross.TabIndex = 0
        Me.btnCross.Text = "交叉录入.."
        Me.btnCross.UseVisualStyleBackColor = True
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
        Me.TS.TabIndex = 9
        Me.TS.Text = "MyToolStrip1"
        '
        'CommonOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(742, 553)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.TS)
        Me.Name = "CommonOrder"
        Me.Text = "单据"
        Me.pnl.ResumeLayout(False)
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
