<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductStructureEditor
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
        Me.TS = New Control.MyToolStrip()
        Me.lblDef1 = New System.Windows.Forms.Label()
        Me.lblFree2 = New System.Windows.Forms.Label()
        Me.txtPSPAddCode = New Control.MyTextBox()
        Me.txtFree2 = New Control.MyTextBox()
        Me.txtPSPCName = New Control.MyTextBox()
        Me.txtDef1 = New Control.MyTextBox()
        Me.lblPSPCName = New System.Windows.Forms.Label()
        Me.lblPSPAddCode = New System.Windows.Forms.Label()
        Me.lblDef3 = New System.Windows.Forms.Label()
        Me.lblFree1 = New System.Windows.Forms.Label()
        Me.txtPSPCode = New Control.MyTextBox()
        Me.txtFree1 = New Control.MyTextBox()
        Me.txtPSPStd = New Control.MyTextBox()
        Me.txtDef3 = New Control.MyTextBox()
        Me.lblStd = New System.Windows.Forms.Label()
        Me.lblPSPCode = New System.Windows.Forms.Label()
        Me.lblDef2 = New System.Windows.Forms.Label()
        Me.txtPSPName = New Control.MyTextBox()
        Me.txtPSPComUnit = New Control.MyTextBox()
        Me.txtDef2 = New Control.MyTextBox()
        Me.lblComUnit = New System.Windows.Forms.Label()
        Me.lblPSPName = New System.Windows.Forms.Label()
        Me.dg1 = New Control.MyDataGridView()
        Me.clPSCode = New Control.DataGridViewZoomColumn()
        Me.clPSAddCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSStd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSCCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSCName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSComUnitCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSComUnitName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clAssComUnitCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clAssComUnitName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clChangeRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSFree1 = New Control.DataGridViewZoomColumn()
        Me.clPSFree2 = New Control.DataGridViewZoomColumn()
        Me.clPSDef1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSDef2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSDef3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clWhName = New Control.DataGridViewZoomColumn()
        Me.clPSQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clPSNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clWasteRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.txtMemo = New Control.MyTextBox()
        Me.lblChecker = New System.Windows.Forms.Label()
        Me.txtChecker = New Control.MyTextBox()
        Me.txtCheckDate = New Control.MyTextBox()
        Me.lblCheckDate = New System.Windows.Forms.Label()
        Me.btnchooseInv = New System.Windows.Forms.Button()
        Me.btnPS = New System.Windows.Forms.Button()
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
        Me.TS.Size = New System.Drawing.Size(733, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 8
        Me.TS.Text = "MyToolStrip1"
        '
        'lblDef1
        '
        Me.lblDef1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef1.Location = New System.Drawing.Point(488, 80)
        Me.lblDef1.Name = "lblDef1"
        Me.lblDef1.Size = New System.Drawing.Size(103, 19)
        Me.lblDef1.TabIndex = 50
        Me.lblDef1.Text = "自定义项1"
        Me.lblDef1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFree2
        '
        Me.lblFree2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFree2.Location = New System.Drawing.Point(250, 80)
        Me.lblFree2.Name = "lblFree2"
        Me.lblFree2.Size = New System.Drawing.Size(103, 19)
        Me.lblFree2.TabIndex = 49
        Me.lblFree2.Text = "自由项2"
        Me.lblFree2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPSPAddCode
        '
        Me.txtPSPAddCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPAddCode.Caption = ""
        Me.txtPSPAddCode.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPAddCode.Enabled = False
        Me.txtPSPAddCode.Location = New System.Drawing.Point(354, 35)
        Me.txtPSPAddCode.Name = "txtPSPAddCode"
        Me.txtPSPAddCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPAddCode.SelectionStart = 0
        Me.txtPSPAddCode.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPAddCode.TabIndex = 1
        Me.txtPSPAddCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPAddCode.Value = Nothing
        '
        'txtFree2
        '
        Me.txtFree2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree2.Caption = ""
        Me.txtFree2.CaptionColor = System.Drawing.Color.Black
        Me.txtFree2.Location = New System.Drawing.Point(354, 79)
        Me.txtFree2.Name = "txtFree2"
        Me.txtFree2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree2.SelectionStart = 0
        Me.txtFree2.Size = New System.Drawing.Size(128, 21)
        Me.txtFree2.TabIndex = 7
        Me.txtFree2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtFree2.Value = Nothing
        '
        'txtPSPCName
        '
        Me.txtPSPCName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPCName.Caption = ""
        Me.txtPSPCName.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPCName.Enabled = False
        Me.txtPSPCName.Location = New System.Drawing.Point(354, 57)
        Me.txtPSPCName.Name = "txtPSPCName"
        Me.txtPSPCName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPCName.SelectionStart = 0
        Me.txtPSPCName.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPCName.TabIndex = 4
        Me.txtPSPCName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPCName.Value = Nothing
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef1.Caption = ""
        Me.txtDef1.CaptionColor = System.Drawing.Color.Black
        Me.txtDef1.Location = New System.Drawing.Point(592, 79)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(128, 21)
        Me.txtDef1.TabIndex = 10
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef1.Value = Nothing
        '
        'lblPSPCName
        '
        Me.lblPSPCName.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPSPCName.Location = New System.Drawing.Point(250, 58)
        Me.lblPSPCName.Name = "lblPSPCName"
        Me.lblPSPCName.Size = New System.Drawing.Size(103, 19)
        Me.lblPSPCName.TabIndex = 48
        Me.lblPSPCName.Text = "产品分类"
        Me.lblPSPCName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPSPAddCode
        '
        Me.lblPSPAddCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPSPAddCode.Location = New System.Drawing.Point(250, 36)
        Me.lblPSPAddCode.Name = "lblPSPAddCode"
        Me.lblPSPAddCode.Size = New System.Drawing.Size(103, 19)
        Me.lblPSPAddCode.TabIndex = 47
        Me.lblPSPAddCode.Text = "产品代码"
        Me.lblPSPAddCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDef3
        '
        Me.lblDef3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef3.Location = New System.Drawing.Point(250, 102)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(103, 19)
        Me.lblDef3.TabIndex = 46
        Me.lblDef3.Text = "自定义项3"
        Me.lblDef3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFree1
        '
        Me.lblFree1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFree1.Location = New System.Drawing.Point(12, 80)
        Me.lblFree1.Name = "lblFree1"
        Me.lblFree1.Size = New System.Drawing.Size(103, 19)
        Me.lblFree1.TabIndex = 44
        Me.lblFree1.Text = "自由项1"
        Me.lblFree1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPSPCode
        '
        Me.txtPSPCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPCode.Caption = ""
        Me.txtPSPCode.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPCode.Location = New System.Drawing.Point(116, 35)
        Me.txtPSPCode.Name = "txtPSPCode"
        Me.txtPSPCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPCode.SelectionStart = 0
        Me.txtPSPCode.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPCode.TabIndex = 0
        Me.txtPSPCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPCode.Value = Nothing
        '
        'txtFree1
        '
        Me.txtFree1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree1.Caption = ""
        Me.txtFree1.CaptionColor = System.Drawing.Color.Black
        Me.txtFree1.Location = New System.Drawing.Point(116, 79)
        Me.txtFree1.Name = "txtFree1"
        Me.txtFree1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree1.SelectionStart = 0
        Me.txtFree1.Size = New System.Drawing.Size(128, 21)
        Me.txtFree1.TabIndex = 6
        Me.txtFree1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtFree1.Value = Nothing
        '
        'txtPSPStd
        '
        Me.txtPSPStd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPStd.Caption = ""
        Me.txtPSPStd.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPStd.Enabled = False
        Me.txtPSPStd.Location = New System.Drawing.Point(116, 57)
        Me.txtPSPStd.Name = "txtPSPStd"
        Me.txtPSPStd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPStd.SelectionStart = 0
        Me.txtPSPStd.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPStd.TabIndex = 3
        Me.txtPSPStd.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPStd.Value = Nothing
        '
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef3.Caption = ""
        Me.txtDef3.CaptionColor = System.Drawing.Color.Black
        Me.txtDef3.Location = New System.Drawing.Point(354, 101)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(128, 21)
        Me.txtDef3.TabIndex = 12
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef3.Value = Nothing
        '
        'lblStd
        '
        Me.lblStd.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblStd.Location = New System.Drawing.Point(12, 58)
        Me.lblStd.Name = "lblStd"
        Me.lblStd.Size = New System.Drawing.Size(103, 19)
        Me.lblStd.TabIndex = 42
        Me.lblStd.Text = "规格型号"
        Me.lblStd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPSPCode
        '
        Me.lblPSPCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPSPCode.ForeColor = System.Drawing.Color.Black
        Me.lblPSPCode.Location = New System.Drawing.Point(12, 36)
        Me.lblPSPCode.Name = "lblPSPCode"
        Me.lblPSPCode.Size = New System.Drawing.Size(103, 19)
        Me.lblPSPCode.TabIndex = 43
        Me.lblPSPCode.Text = "产品编码"
        Me.lblPSPCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDef2
        '
        Me.lblDef2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef2.Location = New System.Drawing.Point(12, 102)
        Me.lblDef2.Name = "lblDef2"
        Me.lblDef2.Size = New System.Drawing.Size(103, 19)
        Me.lblDef2.TabIndex = 60
        Me.lblDef2.Text = "自定义项2"
        Me.lblDef2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPSPName
        '
        Me.txtPSPName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPName.Caption = ""
        Me.txtPSPName.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPName.Enabled = False
        Me.txtPSPName.Location = New System.Drawing.Point(592, 35)
        Me.txtPSPName.Name = "txtPSPName"
        Me.txtPSPName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPName.SelectionStart = 0
        Me.txtPSPName.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPName.TabIndex = 2
        Me.txtPSPName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPName.Value = Nothing
        '
        'txtPSPComUnit
        '
        Me.txtPSPComUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPSPComUnit.Caption = ""
        Me.txtPSPComUnit.CaptionColor = System.Drawing.Color.Black
        Me.txtPSPComUnit.Enabled = False
        Me.txtPSPComUnit.Location = New System.Drawing.Point(592, 57)
        Me.txtPSPComUnit.Name = "txtPSPComUnit"
        Me.txtPSPComUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPSPComUnit.SelectionStart = 0
        Me.txtPSPComUnit.Size = New System.Drawing.Size(128, 21)
        Me.txtPSPComUnit.TabIndex = 5
        Me.txtPSPComUnit.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPSPComUnit.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef2.Caption = ""
        Me.txtDef2.CaptionColor = System.Drawing.Color.Black
        Me.txtDef2.Location = New System.Drawing.Point(116, 101)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(128, 21)
        Me.txtDef2.TabIndex = 11
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDef2.Value = Nothing
        '
        'lblComUnit
        '
        Me.lblComUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblComUnit.Location = New System.Drawing.Point(488, 58)
        Me.lblComUnit.Name = "lblComUnit"
        Me.lblComUnit.Size = New System.Drawing.Size(103, 19)
        Me.lblComUnit.TabIndex = 58
        Me.lblComUnit.Text = "单位"
        Me.lblComUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPSPName
        '
        Me.lblPSPName.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPSPName.Location = New System.Drawing.Point(488, 36)
        Me.lblPSPName.Name = "lblPSPName"
        Me.lblPSPName.Size = New System.Drawing.Size(103, 19)
        Me.lblPSPName.TabIndex = 57
        Me.lblPSPName.Text = "产品名称"
        Me.lblPSPName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dg1
        '
        Me.dg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clPSCode, Me.clPSAddCode, Me.clPSName, Me.clPSStd, Me.clPSCCode, Me.clPSCName, Me.clPSComUnitCode, Me.clPSComUnitName, Me.clAssComUnitCode, Me.clAssComUnitName, Me.clChangeRate, Me.clPSFree1, Me.clPSFree2, Me.clPSDef1, Me.clPSDef2, Me.clPSDef3, Me.clWhName, Me.clPSQuantity, Me.clPSNum, Me.clWasteRate})
        Me.dg1.Location = New System.Drawing.Point(12, 128)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(708, 331)
        Me.dg1.TabIndex = 23
        '
        'clPSCode
        '
        Me.clPSCode.HeaderText = "物料编码"
        Me.clPSCode.Name = "clPSCode"
        Me.clPSCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clPSCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clPSCode.Text = Nothing
        Me.clPSCode.Value = Nothing
        '
        'clPSAddCode
        '
        Me.clPSAddCode.HeaderText = "物料代码"
        Me.clPSAddCode.Name = "clPSAddCode"
        '
        'clPSName
        '
        Me.clPSName.HeaderText = "物料名称"
        Me.clPSName.Name = "clPSName"
        '
        'clPSStd
        '
        Me.clPSStd.HeaderText = "规格型号"
        Me.clPSStd.Name = "clPSStd"
        '
        'clPSCCode
        '
        Me.clPSCCode.HeaderText = "物料分类编码"
        Me.clPSCCode.Name = "clPSCCode"
        '
        'clPSCName
        '
        Me.clPSCName.HeaderText = "物料分类名称"
        Me.clPSCName.Name = "clPSCName"
        '
        'clPSComUnitCode
        '
        Me.clPSComUnitCode.HeaderText = "单位编码"
        Me.clPSComUnitCode.Name = "clPSComUnitCode"
        '
        'clPSComUnitName
        '
        Me.clPSComUnitName.HeaderText = "单位"
        Me.clPSComUnitName.Name = "clPSComUnitName"
        '
        'clAssComUnitCode
        '
        Me.clAssComUnitCode.HeaderText = "辅单位编码"
        Me.clAssComUnitCode.Name = "clAssComUnitCode"
        '
        'clAssComUnitName
        '
        Me.clAssComUnitName.HeaderText = "辅单位"
        Me.clAssComUnitName.Name = "clAssComUnitName"
        '
        'clChangeRate
        '
        Me.clChangeRate.HeaderText = "换算率"
        Me.clChangeRate.Name = "clChangeRate"
        '
        'clPSFree1
        '
        Me.clPSFree1.HeaderText = "自由项1"
        Me.clPSFree1.Name = "clPSFree1"
        Me.clPSFree1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clPSFree1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clPSFree1.Text = Nothing
        Me.clPSFree1.Value = Nothing
        '
        'clPSFree2
        '
        Me.clPSFree2.HeaderText = "自由项2"
        Me.clPSFree2.Name = "clPSFree2"
        Me.clPSFree2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clPSFree2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clPSFree2.Text = Nothing
        Me.clPSFree2.Value = Nothing
        '
        'clPSDef1
        '
        Me.clPSDef1.HeaderText = "自定义项1"
        Me.clPSDef1.Name = "clPSDef1"
        '
        'clPSDef2
        '
        Me.clPSDef2.HeaderText = "自定义项2"
        Me.clPSDef2.Name = "clPSDef2"
        '
        'clPSDef3
        '
        Me.clPSDef3.HeaderText = "自定义项3"
        Me.clPSDef3.Name = "clPSDef3"
        '
        'clWhName
        '
        Me.clWhName.HeaderText = "仓库"
        Me.clWhName.Name = "clWhName"
        Me.clWhName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clWhName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clWhName.Text = Nothing
        Me.clWhName.Value = Nothing
        '
        'clPSQuantity
        '
        Me.clPSQuantity.HeaderText = "额定数量"
        Me.clPSQuantity.Name = "clPSQuantity"
        '
        'clPSNum
        '
        Me.clPSNum.HeaderText = "定额件数"
        Me.clPSNum.Name = "clPSNum"
        '
        'clWasteRate
        '
        Me.clWasteRate.HeaderText = "损耗率"
        Me.clWasteRate.Name = "clWasteRate"
        '
        'lblMemo
        '
        Me.lblMemo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblMemo.Location = New System.Drawing.Point(12, 462)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(103, 19)
        Me.lblMemo.TabIndex = 64
        Me.lblMemo.Text = "备注"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtMemo.Caption = ""
        Me.txtMemo.CaptionColor = System.Drawing.Color.Black
        Me.txtMemo.Location = New System.Drawing.Point(116, 461)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMemo.SelectionStart = 0
        Me.txtMemo.Size = New System.Drawing.Size(604, 21)
        Me.txtMemo.TabIndex = 20
        Me.txtMemo.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMemo.Value = Nothing
        '
        'lblChecker
        '
        Me.lblChecker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblChecker.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblChecker.Location = New System.Drawing.Point(12, 484)
        Me.lblChecker.Name = "lblChecker"
        Me.lblChecker.Size = New System.Drawing.Size(103, 19)
        Me.lblChecker.TabIndex = 66
        Me.lblChecker.Text = "审核人"
        Me.lblChecker.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtChecker
        '
        Me.txtChecker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtChecker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtChecker.Caption = ""
        Me.txtChecker.CaptionColor = System.Drawing.Color.Black
        Me.txtChecker.Enabled = False
        Me.txtChecker.Location = New System.Drawing.Point(116, 483)
        Me.txtChecker.Name = "txtChecker"
        Me.txtChecker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtChecker.SelectionStart = 0
        Me.txtChecker.Size = New System.Drawing.Size(128, 21)
        Me.txtChecker.TabIndex = 21
        Me.txtChecker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtChecker.Value = Nothing
        '
        'txtCheckDate
        '
        Me.txtCheckDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCheckDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCheckDate.Caption = ""
        Me.txtCheckDate.CaptionColor = System.Drawing.Color.Black
        Me.txtCheckDate.Enabled = False
        Me.txtCheckDate.Location = New System.Drawing.Point(354, 484)
        Me.txtCheckDate.Name = "txtCheckDate"
        Me.txtCheckDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCheckDate.SelectionStart = 0
        Me.txtCheckDate.Size = New System.Drawing.Size(128, 21)
        Me.txtCheckDate.TabIndex = 22
        Me.txtCheckDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtCheckDate.Value = Nothing
        '
        'lblCheckDate
        '
        Me.lblCheckDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCheckDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCheckDate.Location = New System.Drawing.Point(250, 485)
        Me.lblCheckDate.Name = "lblCheckDate"
        Me.lblCheckDate.Size = New System.Drawing.Size(103, 19)
        Me.lblCheckDate.TabIndex = 66
        Me.lblCheckDate.Text = "审核日期"
        Me.lblCheckDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnchooseInv
        '
        Me.btnchooseInv.Location = New System.Drawing.Point(488, 101)
        Me.btnchooseInv.Name = "btnchooseInv"
        Me.btnchooseInv.Size = New System.Drawing.Size(87, 23)
        Me.btnchooseInv.TabIndex = 68
        Me.btnchooseInv.Text = "多选录入(&M)"
        Me.btnchooseInv.UseVisualStyleBackColor = True
        '
        'btnPS
        '
        Me.btnPS.Location = New System.Drawing.Point(592, 101)
        Me.btnPS.Name = "btnPS"
        Me.btnPS.Size = New System.Drawing.Size(87, 23)
        Me.btnPS.TabIndex = 69
        Me.btnPS.Text = "查看结构"
        Me.btnPS.UseVisualStyleBackColor = True
        '
        'ProductStructureEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(733, 523)
        Me.Controls.Add(Me.btnPS)
        Me.Controls.Add(Me.btnchooseInv)
        Me.Controls.Add(Me.lblCheckDate)
        Me.Controls.Add(Me.lblChecker)
        Me.Controls.Add(Me.txtCheckDate)
        Me.Controls.Add(Me.txtChecker)
        Me.Controls.Add(Me.lblMemo)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.lblDef2)
        Me.Controls.Add(Me.txtPSPName)
        Me.Controls.Add(Me.txtPSPComUnit)
        Me.Controls.Add(Me.txtDef2)
        Me.Controls.Add(Me.lblComUnit)
        Me.Controls.Add(Me.lblPSPName)
        Me.Controls.Add(Me.lblDef1)
        Me.Controls.Add(Me.lblFree2)
        Me.Controls.Add(Me.txtPSPAddCode)
        Me.Controls.Add(Me.txtFree2)
        Me.Controls.Add(Me.txtPSPCName)
        Me.Controls.Add(Me.txtDef1)
        Me.Controls.Add(Me.lblPSPCName)
        Me.Controls.Add(Me.lblPSPAddCode)
        Me.Controls.Add(Me.lblDef3)
        Me.Controls.Add(Me.lblFree1)
        Me.Controls.Add(Me.txtPSPCode)
        Me.Controls.Add(Me.txtFree1)
        Me.Controls.Add(Me.txtPSPStd)
        Me.Controls.Add(Me.txtDef3)
        Me.Controls.Add(Me.lblStd)
        Me.Controls.Add(Me.lblPSPCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "ProductStructureEditor"
        Me.ShowInTaskbar = False
        Me.Text = "产品结构"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents lblDef1 As System.Windows.Forms.Label
    Friend WithEvents lblFree2 As System.Windows.Forms.Label
    Friend WithEvents txtPSPAddCode As Control.MyTextBox
    Friend WithEvents txtFree2 As Control.MyTextBox
    Friend WithEvents txtPSPCName As Control.MyTextBox
    Friend WithEvents txtDef1 As Control.MyTextBox
    Friend WithEvents lblPSPCName As System.Windows.Forms.Label
    Friend WithEvents lblPSPAddCode As System.Windows.Forms.Label
    Friend WithEvents lblDef3 As System.Windows.Forms.Label
    Friend WithEvents lblFree1 As System.Windows.Forms.Label
    Friend WithEvents txtPSPCode As Control.MyTextBox
    Friend WithEvents txtFree1 As Control.MyTextBox
    Friend WithEvents txtPSPStd As Control.MyTextBox
    Friend WithEvents txtDef3 As Control.MyTextBox
    Friend WithEvents lblStd As System.Windows.Forms.Label
    Friend WithEvents lblPSPCode As System.Windows.Forms.Label
    Friend WithEvents lblDef2 As System.Windows.Forms.Label
    Friend WithEvents txtPSPName As Control.MyTextBox
    Friend WithEvents txtPSPComUnit As Control.MyTextBox
    Friend WithEvents txtDef2 As Control.MyTextBox
    Friend WithEvents lblComUnit As System.Windows.Forms.Label
    Friend WithEvents lblPSPName As System.Windows.Forms.Label
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As Control.MyTextBox
    Friend WithEvents lblChecker As System.Windows.Forms.Label
    Friend WithEvents txtChecker As Control.MyTextBox
    Friend WithEvents txtCheckDate As Control.MyTextBox
    Friend WithEvents lblCheckDate As System.Windows.Forms.Label
    Friend WithEvents clPSCode As Control.DataGridViewZoomColumn
    Friend WithEvents clPSAddCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSStd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSCCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSCName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSComUnitCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSComUnitName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clAssComUnitCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clAssComUnitName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clChangeRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSFree1 As Control.DataGridViewZoomColumn
    Friend WithEvents clPSFree2 As Control.DataGridViewZoomColumn
    Friend WithEvents clPSDef1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSDef2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSDef3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clWhName As Control.DataGridViewZoomColumn
    Friend WithEvents clPSQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clPSNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clWasteRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnchooseInv As System.Windows.Forms.Button
    Friend WithEvents btnPS As System.Windows.Forms.Button
End Class
