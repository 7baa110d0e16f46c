<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InventoryEditor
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TP1 = New System.Windows.Forms.TabPage()
        Me.chkBatch = New System.Windows.Forms.CheckBox()
        Me.chkService = New System.Windows.Forms.CheckBox()
        Me.txtCode = New Control.MyTextBox()
        Me.txtEndDate = New Control.MyTextBox()
        Me.txtAddCode = New Control.MyTextBox()
        Me.txtStartDate = New Control.MyTextBox()
        Me.txtCName = New Control.MyTextBox()
        Me.txtSTComUnit = New Control.MyTextBox()
        Me.txtComGrp = New Control.MyTextBox()
        Me.txtSAComUnit = New Control.MyTextBox()
        Me.txtName = New Control.MyTextBox()
        Me.txtComUnit = New Control.MyTextBox()
        Me.txtPUComUnit = New Control.MyTextBox()
        Me.txtStd = New Control.MyTextBox()
        Me.TP2 = New System.Windows.Forms.TabPage()
        Me.lblDef3 = New System.Windows.Forms.Label()
        Me.txtDef1 = New Control.MyTextBox()
        Me.txtDef3 = New Control.MyTextBox()
        Me.txtDef2 = New Control.MyTextBox()
        Me.lblDef2 = New System.Windows.Forms.Label()
        Me.lblDef1 = New System.Windows.Forms.Label()
        Me.chkFree2 = New System.Windows.Forms.CheckBox()
        Me.chkFree1 = New System.Windows.Forms.CheckBox()
        Me.TP3 = New System.Windows.Forms.TabPage()
        Me.txtCost = New Control.MyTextBox()
        Me.txtMaxCost = New Control.MyTextBox()
        Me.txtLowerStock = New Control.MyTextBox()
        Me.txtTopStock = New Control.MyTextBox()
        Me.txtPrice = New Control.MyTextBox()
        Me.txtMinPrice = New Control.MyTextBox()
        Me.TabControl1.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(411, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 14
        Me.TS.Text = "MyToolStrip1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TP1)
        Me.TabControl1.Controls.Add(Me.TP2)
        Me.TabControl1.Controls.Add(Me.TP3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(411, 199)
        Me.TabControl1.TabIndex = 15
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.chkBatch)
        Me.TP1.Controls.Add(Me.chkService)
        Me.TP1.Controls.Add(Me.txtCode)
        Me.TP1.Controls.Add(Me.txtEndDate)
        Me.TP1.Controls.Add(Me.txtAddCode)
        Me.TP1.Controls.Add(Me.txtStartDate)
        Me.TP1.Controls.Add(Me.txtCName)
        Me.TP1.Controls.Add(Me.txtSTComUnit)
        Me.TP1.Controls.Add(Me.txtComGrp)
        Me.TP1.Controls.Add(Me.txtSAComUnit)
        Me.TP1.Controls.Add(Me.txtName)
        Me.TP1.Controls.Add(Me.txtComUnit)
        Me.TP1.Controls.Add(Me.txtPUComUnit)
        Me.TP1.Controls.Add(Me.txtStd)
        Me.TP1.Location = New System.Drawing.Point(4, 21)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(403, 174)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "基本信息"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'chkBatch
        '
        Me.chkBatch.AutoSize = True
        Me.chkBatch.Location = New System.Drawing.Point(142, 143)
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.Size = New System.Drawing.Size(72, 16)
        Me.chkBatch.TabIndex = 13
        Me.chkBatch.Text = "批次管理"
        Me.chkBatch.UseVisualStyleBackColor = True
        '
        'chkService
        '
        Me.chkService.AutoSize = True
        Me.chkService.Location = New System.Drawing.Point(64, 143)
        Me.chkService.Name = "chkService"
        Me.chkService.Size = New System.Drawing.Size(72, 16)
        Me.chkService.TabIndex = 12
        Me.chkService.Text = "劳务费用"
        Me.chkService.UseVisualStyleBackColor = True
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "存货编码"
        Me.txtCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtCode.Location = New System.Drawing.Point(12, 6)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(185, 21)
        Me.txtCode.TabIndex = 0
        Me.txtCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode.Value = Nothing
        '
        'txtEndDate
        '
        Me.txtEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEndDate.Caption = "停用日期"
        Me.txtEndDate.CaptionColor = System.Drawing.Color.Black
        Me.txtEndDate.Location = New System.Drawing.Point(203, 116)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEndDate.SelectionStart = 0
        Me.txtEndDate.Size = New System.Drawing.Size(185, 21)
        Me.txtEndDate.TabIndex = 11
        Me.txtEndDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtEndDate.Value = Nothing
        '
        'txtAddCode
        '
        Me.txtAddCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAddCode.Caption = "存货代码"
        Me.txtAddCode.CaptionColor = System.Drawing.Color.Black
        Me.txtAddCode.Location = New System.Drawing.Point(203, 6)
        Me.txtAddCode.Name = "txtAddCode"
        Me.txtAddCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAddCode.SelectionStart = 0
        Me.txtAddCode.Size = New System.Drawing.Size(185, 21)
        Me.txtAddCode.TabIndex = 1
        Me.txtAddCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAddCode.Value = Nothing
        '
        'txtStartDate
        '
        Me.txtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtStartDate.Caption = "启用日期"
        Me.txtStartDate.CaptionColor = System.Drawing.Color.Blue
        Me.txtStartDate.Location = New System.Drawing.Point(12, 116)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStartDate.SelectionStart = 0
        Me.txtStartDate.Size = New System.Drawing.Size(185, 21)
        Me.txtStartDate.TabIndex = 10
        Me.txtStartDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtStartDate.Value = Nothing
        '
        'txtCName
        '
        Me.txtCName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCName.Caption = "存货分类"
        Me.txtCName.CaptionColor = System.Drawing.Color.Blue
        Me.txtCName.Location = New System.Drawing.Point(12, 50)
        Me.txtCName.Name = "txtCName"
        Me.txtCName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCName.SelectionStart = 0
        Me.txtCName.Size = New System.Drawing.Size(185, 21)
        Me.txtCName.TabIndex = 4
        Me.txtCName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtCName.Value = Nothing
        '
        'txtSTComUnit
        '
        Me.txtSTComUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSTComUnit.Caption = "库存单位"
        Me.txtSTComUnit.CaptionColor = System.Drawing.Color.Blue
        Me.txtSTComUnit.Location = New System.Drawing.Point(203, 94)
        Me.txtSTComUnit.Name = "txtSTComUnit"
        Me.txtSTComUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSTComUnit.SelectionStart = 0
        Me.txtSTComUnit.Size = New System.Drawing.Size(185, 21)
        Me.txtSTComUnit.TabIndex = 9
        Me.txtSTComUnit.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtSTComUnit.Value = Nothing
        '
        'txtComGrp
        '
        Me.txtComGrp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtComGrp.Caption = "单 位 组"
        Me.txtComGrp.CaptionColor = System.Drawing.Color.Blue
        Me.txtComGrp.Location = New System.Drawing.Point(203, 50)
        Me.txtComGrp.Name = "txtComGrp"
        Me.txtComGrp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtComGrp.SelectionStart = 0
        Me.txtComGrp.Size = New System.Drawing.Size(185, 21)
        Me.txtComGrp.TabIndex = 5
        Me.txtComGrp.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtComGrp.Value = Nothing
        '
        'txtSAComUnit
        '
        Me.txtSAComUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSAComUnit.Caption = "销售单位"
        Me.txtSAComUnit.CaptionColor = System.Drawing.Color.Blue
        Me.txtSAComUnit.Location = New System.Drawing.Point(12, 94)
        Me.txtSAComUnit.Name = "txtSAComUnit"
        Me.txtSAComUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSAComUnit.SelectionStart = 0
        Me.txtSAComUnit.Size = New System.Drawing.Size(185, 21)
        Me.txtSAComUnit.TabIndex = 8
        Me.txtSAComUnit.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtSAComUnit.Value = Nothing
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "存货名称"
        Me.txtName.CaptionColor = System.Drawing.Color.Blue
        Me.txtName.Location = New System.Drawing.Point(12, 28)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(185, 21)
        Me.txtName.TabIndex = 2
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtComUnit
        '
        Me.txtComUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtComUnit.Caption = "主 单 位"
        Me.txtComUnit.CaptionColor = System.Drawing.Color.Blue
        Me.txtComUnit.Location = New System.Drawing.Point(12, 72)
        Me.txtComUnit.Name = "txtComUnit"
        Me.txtComUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtComUnit.SelectionStart = 0
        Me.txtComUnit.Size = New System.Drawing.Size(185, 21)
        Me.txtComUnit.TabIndex = 6
        Me.txtComUnit.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtComUnit.Value = Nothing
        '
        'txtPUComUnit
        '
        Me.txtPUComUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPUComUnit.Caption = "采购单位"
        Me.txtPUComUnit.CaptionColor = System.Drawing.Color.Blue
        Me.txtPUComUnit.Location = New System.Drawing.Point(203, 72)
        Me.txtPUComUnit.Name = "txtPUComUnit"
        Me.txtPUComUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPUComUnit.SelectionStart = 0
        Me.txtPUComUnit.Size = New System.Drawing.Size(185, 21)
        Me.txtPUComUnit.TabIndex = 7
        Me.txtPUComUnit.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPUComUnit.Value = Nothing
        '
        'txtStd
        '
        Me.txtStd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtStd.Caption = "规格型号"
        Me.txtStd.CaptionColor = System.Drawing.Color.Black
        Me.txtStd.Location = New System.Drawing.Point(203, 28)
        Me.txtStd.Name = "txtStd"
        Me.txtStd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStd.SelectionStart = 0
        Me.txtStd.Size = New System.Drawing.Size(185, 21)
        Me.txtStd.TabIndex = 3
        Me.txtStd.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtStd.Value = Nothing
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.lblDef3)
        Me.TP2.Controls.Add(Me.txtDef1)
        Me.TP2.Controls.Add(Me.txtDef3)
        Me.TP2.Controls.Add(Me.txtDef2)
        Me.TP2.Controls.Add(Me.lblDef2)
        Me.TP2.Controls.Add(Me.lblDef1)
        Me.TP2.Controls.Add(Me.chkFree2)
        Me.TP2.Controls.Add(Me.chkFree1)
        Me.TP2.Location = New System.Drawing.Point(4, 21)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(403, 174)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "自定义项"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'lblDef3
        '
        Me.lblDef3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef3.Location = New System.Drawing.Point(13, 56)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(144, 19)
        Me.lblDef3.TabIndex = 39
        Me.lblDef3.Text = "自定义项3"
        Me.lblDef3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef1.Caption = ""
        Me.txtDef1.CaptionColor = System.Drawing.Color.Black
        Me.txtDef1.Location = New System.Drawing.Point(161, 10)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(228, 21)
        Me.txtDef1.TabIndex = 34
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef1.Value = Nothing
        '
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef3.Caption = ""
        Me.txtDef3.CaptionColor = System.Drawing.Color.Black
        Me.txtDef3.Location = New System.Drawing.Point(161, 54)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(228, 21)
        Me.txtDef3.TabIndex = 36
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef3.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef2.Caption = ""
        Me.txtDef2.CaptionColor = System.Drawing.Color.Black
        Me.txtDef2.Location = New System.Drawing.Point(161, 32)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(228, 21)
        Me.txtDef2.TabIndex = 35
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef2.Value = Nothing
        '
        'lblDef2
        '
        Me.lblDef2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef2.Location = New System.Drawing.Point(13, 33)
        Me.lblDef2.Name = "lblDef2"
        Me.lblDef2.Size = New System.Drawing.Size(144, 19)
        Me.lblDef2.TabIndex = 38
        Me.lblDef2.Text = "自定义项2"
        Me.lblDef2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDef1
        '
        Me.lblDef1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef1.Location = New System.Drawing.Point(13, 11)
        Me.lblDef1.Name = "lblDef1"
        Me.lblDef1.Size = New System.Drawing.Size(144, 19)
        Me.lblDef1.TabIndex = 37
        Me.lblDef1.Text = "自定义项1"
        Me.lblDef1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkFree2
        '
        Me.chkFree2.AutoSize = True
        Me.chkFree2.Location = New System.Drawing.Point(206, 92)
        Me.chkFree2.Name = "chkFree2"
        Me.chkFree2.Size = New System.Drawing.Size(66, 16)
        Me.chkFree2.TabIndex = 33
        Me.chkFree2.Text = "自由项2"
        Me.chkFree2.UseVisualStyleBackColor = True
        '
        'chkFree1
        '
        Me.chkFree1.AutoSize = True
        Me.chkFree1.Location = New System.Drawing.Point(14, 92)
        Me.chkFree1.Name = "chkFree1"
        Me.chkFree1.Size = New System.Drawing.Size(66, 16)
        Me.chkFree1.TabIndex = 32
        Me.chkFree1.Text = "自由项1"
        Me.chkFree1.UseVisualStyleBackColor = True
        '
        'TP3
        '
        Me.TP3.Controls.Add(Me.txtCost)
        Me.TP3.Controls.Add(Me.txtMaxCost)
        Me.TP3.Controls.Add(Me.txtLowerStock)
        Me.TP3.Controls.Add(Me.txtTopStock)
        Me.TP3.Controls.Add(Me.txtPrice)
        Me.TP3.Controls.Add(Me.txtMinPrice)
        Me.TP3.Location = New System.Drawing.Point(4, 21)
        Me.TP3.Name = "TP3"
        Me.TP3.Size = New System.Drawing.Size(403, 174)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "其它"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'txtCost
        '
        Me.txtCost.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCost.Caption = "参考成本"
        Me.txtCost.CaptionColor = System.Drawing.Color.Black
        Me.txtCost.Location = New System.Drawing.Point(13, 7)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCost.SelectionStart = 0
        Me.txtCost.Size = New System.Drawing.Size(185, 21)
        Me.txtCost.TabIndex = 0
        Me.txtCost.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCost.Value = Nothing
        '
        'txtMaxCost
        '
        Me.txtMaxCost.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtMaxCost.Caption = "最高进价"
        Me.txtMaxCost.CaptionColor = System.Drawing.Color.Black
        Me.txtMaxCost.Location = New System.Drawing.Point(13, 29)
        Me.txtMaxCost.Name = "txtMaxCost"
        Me.txtMaxCost.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMaxCost.SelectionStart = 0
        Me.txtMaxCost.Size = New System.Drawing.Size(185, 21)
        Me.txtMaxCost.TabIndex = 2
        Me.txtMaxCost.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMaxCost.Value = Nothing
        '
        'txtLowerStock
        '
        Me.txtLowerStock.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLowerStock.Caption = "最低库存"
        Me.txtLowerStock.CaptionColor = System.Drawing.Color.Black
        Me.txtLowerStock.Location = New System.Drawing.Point(13, 51)
        Me.txtLowerStock.Name = "txtLowerStock"
        Me.txtLowerStock.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtLowerStock.SelectionStart = 0
        Me.txtLowerStock.Size = New System.Drawing.Size(185, 21)
        Me.txtLowerStock.TabIndex = 4
        Me.txtLowerStock.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtLowerStock.Value = Nothing
        '
        'txtTopStock
        '
        Me.txtTopStock.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtTopStock.Caption = "最高库存"
        Me.txtTopStock.CaptionColor = System.Drawing.Color.Black
        Me.txtTopStock.Location = New System.Drawing.Point(204, 51)
        Me.txtTopStock.Name = "txtTopStock"
        Me.txtTopStock.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtTopStock.SelectionStart = 0
        Me.txtTopStock.Size = New System.Drawing.Size(185, 21)
        Me.txtTopStock.TabIndex = 5
        Me.txtTopStock.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtTopStock.Value = Nothing
        '
        'txtPrice
        '
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrice.Caption = "参考售价"
        Me.txtPrice.CaptionColor = System.Drawing.Color.Black
        Me.txtPrice.Location = New System.Drawing.Point(204, 7)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrice.SelectionStart = 0
        Me.txtPrice.Size = New System.Drawing.Size(185, 21)
        Me.txtPrice.TabIndex = 1
        Me.txtPrice.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPrice.Value = Nothing
        '
        'txtMinPrice
        '
        Me.txtMinPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtMinPrice.Caption = "最低售价"
        Me.txtMinPrice.CaptionColor = System.Drawing.Color.Black
        Me.txtMinPrice.Location = New System.Drawing.Point(204, 29)
        Me.txtMinPrice.Name = "txtMinPrice"
        Me.txtMinPrice.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMinPrice.SelectionStart = 0
        Me.txtMinPrice.Size = New System.Drawing.Size(185, 21)
        Me.txtMinPrice.TabIndex = 3
        Me.txtMinPrice.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMinPrice.Value = Nothing
        '
        'InventoryEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 224)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TS)
        Me.Name = "InventoryEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "存货档案"
        Me.TabControl1.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP1.PerformLayout()
        Me.TP2.ResumeLayout(False)
        Me.TP2.PerformLayout()
        Me.TP3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents txtAddCode As Control.MyTextBox
    Friend WithEvents txtCName As Control.MyTextBox
    Friend WithEvents txtComGrp As Control.MyTextBox
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtComUnit As Control.MyTextBox
    Friend WithEvents txtPUComUnit As Control.MyTextBox
    Friend WithEvents txtStd As Control.MyTextBox
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents txtEndDate As Control.MyTextBox
    Friend WithEvents txtStartDate As Control.MyTextBox
    Friend WithEvents txtSTComUnit As Control.MyTextBox
    Friend WithEvents txtSAComUnit As Control.MyTextBox
    Friend WithEvents chkBatch As System.Windows.Forms.CheckBox
    Friend WithEvents chkService As System.Windows.Forms.CheckBox
    Friend WithEvents chkFree2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkFree1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtCost As Control.MyTextBox
    Friend WithEvents txtMaxCost As Control.MyTextBox
    Friend WithEvents txtLowerStock As Control.MyTextBox
    Friend WithEvents txtTopStock As Control.MyTextBox
    Friend WithEvents txtPrice As Control.MyTextBox
    Friend WithEvents txtMinPrice As Control.MyTextBox
    Friend WithEvents lblDef3 As System.Windows.Forms.Label
    Friend WithEvents txtDef1 As Control.MyTextBox
    Friend WithEvents txtDef3 As Control.MyTextBox
    Friend WithEvents txtDef2 As Control.MyTextBox
    Friend WithEvents lblDef2 As System.Windows.Forms.Label
    Friend WithEvents lblDef1 As System.Windows.Forms.Label
End Class
