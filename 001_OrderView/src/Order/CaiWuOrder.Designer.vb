Namespace Order
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CaiWuOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDef2 = New System.Windows.Forms.Label
        Me.txtCode = New Control.MyTextBox
        Me.lblDef1 = New System.Windows.Forms.Label
        Me.txtVouchType = New Control.MyTextBox
        Me.txtCusDef2 = New Control.MyTextBox
        Me.txtDate = New Control.MyTextBox
        Me.txtVenDef1 = New Control.MyTextBox
        Me.txtRed = New Control.MyTextBox
        Me.txtVenDef2 = New Control.MyTextBox
        Me.txtPsnName = New Control.MyTextBox
        Me.txtMaker = New Control.MyTextBox
        Me.txtDef4 = New Control.MyTextBox
        Me.txtCusDef3 = New Control.MyTextBox
        Me.txtDef5 = New Control.MyTextBox
        Me.cboTemplate = New System.Windows.Forms.ComboBox
        Me.txtDef3 = New Control.MyTextBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl = New System.Windows.Forms.Panel
        Me.txtPZCode = New Control.MyTextBox
        Me.txtMoney = New Control.MyTextBox
        Me.txtSSName = New Control.MyTextBox
        Me.txtKeMuName2 = New Control.MyTextBox
        Me.txtKeMuName = New Control.MyTextBox
        Me.lblDef5 = New System.Windows.Forms.Label
        Me.lblDefHeader = New System.Windows.Forms.Label
        Me.lblDef4 = New System.Windows.Forms.Label
        Me.lblDef3 = New System.Windows.Forms.Label
        Me.txtVenName = New Control.MyTextBox
        Me.txtMemo = New Control.MyTextBox
        Me.txtDef2 = New Control.MyTextBox
        Me.txtVenDef3 = New Control.MyTextBox
        Me.txtChecker = New Control.MyTextBox
        Me.txtCusDef1 = New Control.MyTextBox
        Me.txtCheckDate = New Control.MyTextBox
        Me.txtDepName = New Control.MyTextBox
        Me.txtCusName = New Control.MyTextBox
        Me.txtDef1 = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.pnlTop.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDef2
        '
        Me.lblDef2.Location = New System.Drawing.Point(198, 257)
        Me.lblDef2.Name = "lblDef2"
        Me.lblDef2.Size = New System.Drawing.Size(89, 17)
        Me.lblDef2.TabIndex = 58
        Me.lblDef2.Text = "自定义标签2"
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCode.Caption = "单 据 号"
        Me.txtCode.CaptionColor = System.Drawing.Color.Black
        Me.txtCode.Location = New System.Drawing.Point(16, 46)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(154, 21)
        Me.txtCode.TabIndex = 0
        Me.txtCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode.Value = Nothing
        '
        'lblDef1
        '
        Me.lblDef1.Location = New System.Drawing.Point(101, 257)
        Me.lblDef1.Name = "lblDef1"
        Me.lblDef1.Size = New System.Drawing.Size(89, 17)
        Me.lblDef1.TabIndex = 28
        Me.lblDef1.Text = "自定义标签1"
        '
        'txtVouchType
        '
        Me.txtVouchType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVouchType.Caption = "单据类型"
        Me.txtVouchType.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVouchType.Location = New System.Drawing.Point(179, 46)
        Me.txtVouchType.Name = "txtVouchType"
        Me.txtVouchType.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVouchType.SelectionStart = 0
        Me.txtVouchType.Size = New System.Drawing.Size(154, 21)
        Me.txtVouchType.TabIndex = 1
        Me.txtVouchType.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVouchType.Value = Nothing
        '
        'txtCusDef2
        '
        Me.txtCusDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef2.Caption = "客户自定项2"
        Me.txtCusDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef2.Location = New System.Drawing.Point(345, 73)
        Me.txtCusDef2.Name = "txtCusDef2"
        Me.txtCusDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef2.SelectionStart = 0
        Me.txtCusDef2.Size = New System.Drawing.Size(154, 21)
        Me.txtCusDef2.TabIndex = 6
        Me.txtCusDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef2.Value = Nothing
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDate.Caption = "单据日期"
        Me.txtDate.CaptionColor = System.Drawing.Color.Black
        Me.txtDate.Location = New System.Drawing.Point(508, 46)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDate.SelectionStart = 0
        Me.txtDate.Size = New System.Drawing.Size(154, 21)
        Me.txtDate.TabIndex = 3
        Me.txtDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtDate.Value = Nothing
        '
        'txtVenDef1
        '
        Me.txtVenDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef1.Caption = "供应商自定项1"
        Me.txtVenDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef1.Location = New System.Drawing.Point(179, 100)
        Me.txtVenDef1.Name = "txtVenDef1"
        Me.txtVenDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef1.SelectionStart = 0
        Me.txtVenDef1.Size = New System.Drawing.Size(154, 21)
        Me.txtVenDef1.TabIndex = 9
        Me.txtVenDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef1.Value = Nothing
        '
        'txtRed
        '
        Me.txtRed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRed.Caption = "是否红字"
        Me.txtRed.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtRed.Location = New System.Drawing.Point(345, 46)
        Me.txtRed.Name = "txtRed"
        Me.txtRed.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRed.SelectionStart = 0
        Me.txtRed.Size = New System.Drawing.Size(154, 21)
        Me.txtRed.TabIndex = 2
        Me.txtRed.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtRed.Value = Nothing
        '
        'txtVenDef2
        '
        Me.txtVenDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef2.Caption = "供应商自定项2"
        Me.txtVenDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef2.Location = New System.Drawing.Point(345, 100)
        Me.txtVenDef2.Name = "txtVenDef2"
        Me.txtVenDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef2.SelectionStart = 0
        Me.txtVenDef2.Size = New System.Drawing.Size(154, 21)
        Me.txtVenDef2.TabIndex = 10
        Me.txtVenDef2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef2.Value = Nothing
        '
        'txtPsnName
        '
        Me.txtPsnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPsnName.Caption = "业 务 员"
        Me.txtPsnName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPsnName.Location = New System.Drawing.Point(508, 127)
        Me.txtPsnName.Name = "txtPsnName"
        Me.txtPsnName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPsnName.SelectionStart = 0
        Me.txtPsnName.Size = New System.Drawing.Size(154, 21)
        Me.txtPsnName.TabIndex = 15
        Me.txtPsnName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPsnName.Value = Nothing
        '
        'txtMaker
        '
        Me.txtMaker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaker.Caption = "制 单 人"
        Me.txtMaker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMaker.Location = New System.Drawing.Point(16, 208)
        Me.txtMaker.Name = "txtMaker"
        Me.txtMaker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMaker.SelectionStart = 0
        Me.txtMaker.Size = New System.Drawing.Size(154, 21)
        Me.txtMaker.TabIndex = 24
        Me.txtMaker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMaker.Value = Nothing
        '
        'txtDef4
        '
        Me.txtDef4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef4.Caption = "表头自定项4"
        Me.txtDef4.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef4.Location = New System.Drawing.Point(345, 181)
        Me.txtDef4.Name = "txtDef4"
        Me.txtDef4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef4.SelectionStart = 0
        Me.txtDef4.Size = New System.Drawing.Size(154, 21)
        Me.txtDef4.TabIndex = 22
        Me.txtDef4.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef4.Value = Nothing
        '
        'txtCusDef3
        '
        Me.txtCusDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef3.Caption = "客户自定项3"
        Me.txtCusDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef3.Location = New System.Drawing.Point(508, 73)
        Me.txtCusDef3.Name = "txtCusDef3"
        Me.txtCusDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef3.SelectionStart = 0
        Me.txtCusDef3.Size = New System.Drawing.Size(154, 21)
        Me.txtCusDef3.TabIndex = 7
        Me.txtCusDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef3.Value = Nothing
        '
        'txtDef5
        '
        Me.txtDef5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef5.Caption = "表头自定项5"
        Me.txtDef5.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef5.Location = New System.Drawing.Point(508, 181)
        Me.txtDef5.Name = "txtDef5"
        Me.txtDef5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef5.SelectionStart = 0
        Me.txtDef5.Size = New System.Drawing.Size(154, 21)
        Me.txtDef5.TabIndex = 23
        Me.txtDef5.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef5.Value = Nothing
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
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef3.Caption = "表头自定项3"
        Me.txtDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef3.Location = New System.Drawing.Point(179, 181)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(154, 21)
        Me.txtDef3.TabIndex = 21
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef3.Value = Nothing
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboTemplate)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(742, 25)
        Me.pnlTop.TabIndex = 21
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
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.Snow
        Me.pnl.Controls.Add(Me.txtPZCode)
        Me.pnl.Controls.Add(Me.txtMoney)
        Me.pnl.Controls.Add(Me.txtSSName)
        Me.pnl.Controls.Add(Me.txtKeMuName2)
        Me.pnl.Controls.Add(Me.txtKeMuName)
        Me.pnl.Controls.Add(Me.lblDef5)
        Me.pnl.Controls.Add(Me.lblDefHeader)
        Me.pnl.Controls.Add(Me.lblDef4)
        Me.pnl.Controls.Add(Me.lblDef3)
        Me.pnl.Controls.Add(Me.lblDef2)
        Me.pnl.Controls.Add(Me.txtCode)
        Me.pnl.Controls.Add(Me.lblDef1)
        Me.pnl.Controls.Add(Me.txtVouchType)
        Me.pnl.Controls.Add(Me.txtCusDef2)
        Me.pnl.Controls.Add(Me.txtDate)
        Me.pnl.Controls.Add(Me.txtVenDef1)
        Me.pnl.Controls.Add(Me.txtRed)
        Me.pnl.Controls.Add(Me.txtDef4)
        Me.pnl.Controls.Add(Me.txtCusDef3)
        Me.pnl.Controls.Add(Me.txtDef5)
        Me.pnl.Controls.Add(Me.txtDef3)
        Me.pnl.Controls.Add(Me.txtVenDef2)
        Me.pnl.Controls.Add(Me.txtPsnName)
        Me.pnl.Controls.Add(Me.txtMaker)
        Me.pnl.Controls.Add(Me.txtVenName)
        Me.pnl.Controls.Add(Me.txtMemo)
        Me.pnl.Controls.Add(Me.txtDef2)
        Me.pnl.Controls.Add(Me.txtVenDef3)
        Me.pnl.Controls.Add(Me.txtChecker)
        Me.pnl.Controls.Add(Me.txtCusDef1)
        Me.pnl.Controls.Add(Me.txtCheckDate)
        Me.pnl.Controls.Add(Me.txtDepName)
        Me.pnl.Controls.Add(Me.txtCusName)
        Me.pnl.Controls.Add(Me.txtDef1)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 25)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(742, 331)
        Me.pnl.TabIndex = 0
        '
        'txtPZCode
        '
        Me.txtPZCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPZCode.Caption = "凭 证 号"
        Me.txtPZCode.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPZCode.Location = New System.Drawing.Point(508, 208)
        Me.txtPZCode.Name = "txtPZCode"
        Me.txtPZCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPZCode.SelectionStart = 0
        Me.txtPZCode.Size = New System.Drawing.Size(154, 21)
        Me.txtPZCode.TabIndex = 27
        Me.txtPZCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPZCode.Value = Nothing
        '
        'txtMoney
        '
        Me.txtMoney.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoney.Caption = "金    额"
        Me.txtMoney.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMoney.Location = New System.Drawing.Point(179, 127)
        Me.txtMoney.Name = "txtMoney"
        Me.txtMoney.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMoney.SelectionStart = 0
        Me.txtMoney.Size = New System.Drawing.Size(154, 21)
        Me.txtMoney.TabIndex = 13
        Me.txtMoney.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMoney.Value = Nothing
        '
        'txtSSName
        '
        Me.txtSSName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSSName.Caption = "结算方式"
        Me.txtSSName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtSSName.Location = New System.Drawing.Point(16, 127)
        Me.txtSSName.Name = "txtSSName"
        Me.txtSSName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSSName.SelectionStart = 0
        Me.txtSSName.Size = New System.Drawing.Size(154, 21)
        Me.txtSSName.TabIndex = 12
        Me.txtSSName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtSSName.Value = Nothing
        '
        'txtKeMuName2
        '
        Me.txtKeMuName2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKeMuName2.Caption = "科    目2"
        Me.txtKeMuName2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtKeMuName2.Location = New System.Drawing.Point(179, 154)
        Me.txtKeMuName2.Name = "txtKeMuName2"
        Me.txtKeMuName2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtKeMuName2.SelectionStart = 0
        Me.txtKeMuName2.Size = New System.Drawing.Size(154, 21)
        Me.txtKeMuName2.TabIndex = 17
        Me.txtKeMuName2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtKeMuName2.Value = Nothing
        '
        'txtKeMuName
        '
        Me.txtKeMuName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKeMuName.Caption = "科    目"
        Me.txtKeMuName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtKeMuName.Location = New System.Drawing.Point(16, 154)
        Me.txtKeMuName.Name = "txtKeMuName"
        Me.txtKeMuName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtKeMuName.SelectionStart = 0
        Me.txtKeMuName.Size = New System.Drawing.Size(154, 21)
        Me.txtKeMuName.TabIndex = 16
        Me.txtKeMuName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtKeMuName.Value = Nothing
        '
        'lblDef5
        '
        Me.lblDef5.Location = New System.Drawing.Point(474, 257)
        Me.lblDef5.Name = "lblDef5"
        Me.lblDef5.Size = New System.Drawing.Size(99, 17)
        Me.lblDef5.TabIndex = 61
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
        Me.lblDef4.Location = New System.Drawing.Point(379, 257)
        Me.lblDef4.Name = "lblDef4"
        Me.lblDef4.Size = New System.Drawing.Size(88, 17)
        Me.lblDef4.TabIndex = 60
        Me.lblDef4.Text = "自定义标签4"
        '
        'lblDef3
        '
        Me.lblDef3.Location = New System.Drawing.Point(282, 257)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(89, 17)
        Me.lblDef3.TabIndex = 59
        Me.lblDef3.Text = "自定义标签3"
        '
        'txtVenName
        '
        Me.txtVenName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenName.Caption = "供 应 商"
        Me.txtVenName.CaptionColor = System.Drawing.Color.Black
        Me.txtVenName.Location = New System.Drawing.Point(16, 100)
        Me.txtVenName.Name = "txtVenName"
        Me.txtVenName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenName.SelectionStart = 0
        Me.txtVenName.Size = New System.Drawing.Size(154, 21)
        Me.txtVenName.TabIndex = 8
        Me.txtVenName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtVenName.Value = Nothing
        '
        'txtMemo
        '
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMemo.Caption = "备    注"
        Me.txtMemo.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMemo.Location = New System.Drawing.Point(345, 154)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMemo.SelectionStart = 0
        Me.txtMemo.Size = New System.Drawing.Size(154, 21)
        Me.txtMemo.TabIndex = 18
        Me.txtMemo.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtMemo.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef2.Caption = "表头自定项2"
        Me.txtDef2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef2.Location = New System.Drawing.Point(16, 181)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(154, 21)
        Me.txtDef2.TabIndex = 20
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef2.Value = Nothing
        '
        'txtVenDef3
        '
        Me.txtVenDef3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenDef3.Caption = "供应商自定项3"
        Me.txtVenDef3.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtVenDef3.Location = New System.Drawing.Point(508, 100)
        Me.txtVenDef3.Name = "txtVenDef3"
        Me.txtVenDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVenDef3.SelectionStart = 0
        Me.txtVenDef3.Size = New System.Drawing.Size(154, 21)
        Me.txtVenDef3.TabIndex = 11
        Me.txtVenDef3.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtVenDef3.Value = Nothing
        '
        'txtChecker
        '
        Me.txtChecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChecker.Caption = "审 核 人"
        Me.txtChecker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtChecker.Location = New System.Drawing.Point(179, 208)
        Me.txtChecker.Name = "txtChecker"
        Me.txtChecker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtChecker.SelectionStart = 0
        Me.txtChecker.Size = New System.Drawing.Size(154, 21)
        Me.txtChecker.TabIndex = 25
        Me.txtChecker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtChecker.Value = Nothing
        '
        'txtCusDef1
        '
        Me.txtCusDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusDef1.Caption = "客户自定项1"
        Me.txtCusDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCusDef1.Location = New System.Drawing.Point(179, 73)
        Me.txtCusDef1.Name = "txtCusDef1"
        Me.txtCusDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusDef1.SelectionStart = 0
        Me.txtCusDef1.Size = New System.Drawing.Size(154, 21)
        Me.txtCusDef1.TabIndex = 5
        Me.txtCusDef1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCusDef1.Value = Nothing
        '
        'txtCheckDate
        '
        Me.txtCheckDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCheckDate.Caption = "审核日期"
        Me.txtCheckDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCheckDate.Location = New System.Drawing.Point(345, 208)
        Me.txtCheckDate.Name = "txtCheckDate"
        Me.txtCheckDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCheckDate.SelectionStart = 0
        Me.txtCheckDate.Size = New System.Drawing.Size(154, 21)
        Me.txtCheckDate.TabIndex = 26
        Me.txtCheckDate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCheckDate.Value = Nothing
        '
        'txtDepName
        '
        Me.txtDepName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDepName.Caption = "部    门"
        Me.txtDepName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDepName.Location = New System.Drawing.Point(345, 127)
        Me.txtDepName.Name = "txtDepName"
        Me.txtDepName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDepName.SelectionStart = 0
        Me.txtDepName.Size = New System.Drawing.Size(154, 21)
        Me.txtDepName.TabIndex = 14
        Me.txtDepName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDepName.Value = Nothing
        '
        'txtCusName
        '
        Me.txtCusName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCusName.Caption = "客    户"
        Me.txtCusName.CaptionColor = System.Drawing.Color.Black
        Me.txtCusName.Location = New System.Drawing.Point(16, 73)
        Me.txtCusName.Name = "txtCusName"
        Me.txtCusName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCusName.SelectionStart = 0
        Me.txtCusName.Size = New System.Drawing.Size(154, 21)
        Me.txtCusName.TabIndex = 4
        Me.txtCusName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtCusName.Value = Nothing
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDef1.Caption = "表头自定项1"
        Me.txtDef1.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDef1.Location = New System.Drawing.Point(508, 154)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(154, 21)
        Me.txtDef1.TabIndex = 19
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef1.Value = Nothing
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
        Me.TS.TabIndex = 19
        Me.TS.Text = "MyToolStrip1"
        '
        'CaiWuOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 356)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.TS)
        Me.Name = "CaiWuOrder"
        Me.Text = "单据"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDef2 As System.Windows.Forms.Label
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents lblDef1 As System.Windows.Forms.Label
    Friend WithEvents txtVouchType As Control.MyTextBox
    Friend WithEvents txtCusDef2 As Control.MyTextBox
    Friend WithEvents txtDate As Control.MyTextBox
    Friend WithEvents txtVenDef1 As Control.MyTextBox
    Friend WithEvents txtRed As Control.MyTextBox
    Friend WithEvents txtVenDef2 As Control.MyTextBox
    Friend WithEvents txtPsnName As Control.MyTextBox
    Friend WithEvents txtMaker As Control.MyTextBox
    Friend WithEvents txtDef4 As Control.MyTextBox
    Friend WithEvents txtCusDef3 As Control.MyTextBox
    Friend WithEvents txtDef5 As Control.MyTextBox
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents txtDef3 As Control.MyTextBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblDef5 As System.Windows.Forms.Label
    Friend WithEvents lblDefHeader As System.Windows.Forms.Label
    Friend WithEvents lblDef4 As System.Windows.Forms.Label
    Friend WithEvents lblDef3 As System.Windows.Forms.Label
    Friend WithEvents txtVenName As Control.MyTextBox
    Friend WithEvents txtMemo As Control.MyTextBox
    Friend WithEvents txtDef2 As Control.MyTextBox
    Friend WithEvents txtVenDef3 As Control.MyTextBox
    Friend WithEvents txtChecker As Control.MyTextBox
    Friend WithEvents txtCusDef1 As Control.MyTextBox
    Friend WithEvents txtCheckDate As Control.MyTextBox
    Friend WithEvents txtDepName As Control.MyTextBox
    Friend WithEvents txtCusName As Control.MyTextBox
    Friend WithEvents txtDef1 As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtSSName As Control.MyTextBox
    Friend WithEvents txtKeMuName2 As Control.MyTextBox
    Friend WithEvents txtKeMuName As Control.MyTextBox
    Friend WithEvents txtMoney As Control.MyTextBox
    Friend WithEvents txtPZCode As Control.MyTextBox
End Class
End Namespace
