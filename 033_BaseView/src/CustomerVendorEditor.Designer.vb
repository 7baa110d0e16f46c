<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerVendorEditor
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
        Me.txtAbbName = New Control.MyTextBox
        Me.txtCode = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.txtName = New Control.MyTextBox
        Me.txtCName = New Control.MyTextBox
        Me.txtAreaName = New Control.MyTextBox
        Me.txtTouchPerson = New Control.MyTextBox
        Me.txtPhone = New Control.MyTextBox
        Me.txtPostNum = New Control.MyTextBox
        Me.txtAddress = New Control.MyTextBox
        Me.txtCreLine = New Control.MyTextBox
        Me.txtEMail = New Control.MyTextBox
        Me.txtEndDate = New Control.MyTextBox
        Me.txtStartDate = New Control.MyTextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TP1 = New System.Windows.Forms.TabPage
        Me.TP2 = New System.Windows.Forms.TabPage
        Me.lblDef3 = New System.Windows.Forms.Label
        Me.txtDef1 = New Control.MyTextBox
        Me.txtDef3 = New Control.MyTextBox
        Me.txtDef2 = New Control.MyTextBox
        Me.lblDef2 = New System.Windows.Forms.Label
        Me.lblDef1 = New System.Windows.Forms.Label
        Me.txtPsnName = New Control.MyTextBox
        Me.txtDepName = New Control.MyTextBox
        Me.TabControl1.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAbbName
        '
        Me.txtAbbName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAbbName.Caption = "单位简称"
        Me.txtAbbName.CaptionColor = System.Drawing.Color.Blue
        Me.txtAbbName.Location = New System.Drawing.Point(12, 28)
        Me.txtAbbName.Name = "txtAbbName"
        Me.txtAbbName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAbbName.SelectionStart = 0
        Me.txtAbbName.Size = New System.Drawing.Size(185, 21)
        Me.txtAbbName.TabIndex = 2
        Me.txtAbbName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAbbName.Value = Nothing
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "单位编码"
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
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(411, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 8
        Me.TS.Text = "MyToolStrip1"
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "单位名称"
        Me.txtName.CaptionColor = System.Drawing.Color.Blue
        Me.txtName.Location = New System.Drawing.Point(203, 6)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(185, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtCName
        '
        Me.txtCName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCName.Caption = "单位分类"
        Me.txtCName.CaptionColor = System.Drawing.Color.Blue
        Me.txtCName.Location = New System.Drawing.Point(203, 28)
        Me.txtCName.Name = "txtCName"
        Me.txtCName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCName.SelectionStart = 0
        Me.txtCName.Size = New System.Drawing.Size(185, 21)
        Me.txtCName.TabIndex = 3
        Me.txtCName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtCName.Value = Nothing
        '
        'txtAreaName
        '
        Me.txtAreaName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAreaName.Caption = "地    区"
        Me.txtAreaName.CaptionColor = System.Drawing.Color.Black
        Me.txtAreaName.Location = New System.Drawing.Point(12, 50)
        Me.txtAreaName.Name = "txtAreaName"
        Me.txtAreaName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAreaName.SelectionStart = 0
        Me.txtAreaName.Size = New System.Drawing.Size(185, 21)
        Me.txtAreaName.TabIndex = 4
        Me.txtAreaName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtAreaName.Value = Nothing
        '
        'txtTouchPerson
        '
        Me.txtTouchPerson.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtTouchPerson.Caption = "联 系 人"
        Me.txtTouchPerson.CaptionColor = System.Drawing.Color.Black
        Me.txtTouchPerson.Location = New System.Drawing.Point(203, 50)
        Me.txtTouchPerson.Name = "txtTouchPerson"
        Me.txtTouchPerson.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtTouchPerson.SelectionStart = 0
        Me.txtTouchPerson.Size = New System.Drawing.Size(185, 21)
        Me.txtTouchPerson.TabIndex = 5
        Me.txtTouchPerson.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtTouchPerson.Value = Nothing
        '
        'txtPhone
        '
        Me.txtPhone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPhone.Caption = "联系电话"
        Me.txtPhone.CaptionColor = System.Drawing.Color.Black
        Me.txtPhone.Location = New System.Drawing.Point(12, 72)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPhone.SelectionStart = 0
        Me.txtPhone.Size = New System.Drawing.Size(185, 21)
        Me.txtPhone.TabIndex = 6
        Me.txtPhone.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPhone.Value = Nothing
        '
        'txtPostNum
        '
        Me.txtPostNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPostNum.Caption = "邮政编码"
        Me.txtPostNum.CaptionColor = System.Drawing.Color.Black
        Me.txtPostNum.Location = New System.Drawing.Point(203, 72)
        Me.txtPostNum.Name = "txtPostNum"
        Me.txtPostNum.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPostNum.SelectionStart = 0
        Me.txtPostNum.Size = New System.Drawing.Size(185, 21)
        Me.txtPostNum.TabIndex = 7
        Me.txtPostNum.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPostNum.Value = Nothing
        '
        'txtAddress
        '
        Me.txtAddress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAddress.Caption = "地    址"
        Me.txtAddress.CaptionColor = System.Drawing.Color.Black
        Me.txtAddress.Location = New System.Drawing.Point(12, 94)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAddress.SelectionStart = 0
        Me.txtAddress.Size = New System.Drawing.Size(376, 21)
        Me.txtAddress.TabIndex = 8
        Me.txtAddress.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtAddress.Value = Nothing
        '
        'txtCreLine
        '
        Me.txtCreLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCreLine.Caption = "信用额度"
        Me.txtCreLine.CaptionColor = System.Drawing.Color.Black
        Me.txtCreLine.Location = New System.Drawing.Point(203, 116)
        Me.txtCreLine.Name = "txtCreLine"
        Me.txtCreLine.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCreLine.SelectionStart = 0
        Me.txtCreLine.Size = New System.Drawing.Size(185, 21)
        Me.txtCreLine.TabIndex = 10
        Me.txtCreLine.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCreLine.Value = Nothing
        '
        'txtEMail
        '
        Me.txtEMail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEMail.Caption = "EMail   "
        Me.txtEMail.CaptionColor = System.Drawing.Color.Black
        Me.txtEMail.Location = New System.Drawing.Point(12, 116)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEMail.SelectionStart = 0
        Me.txtEMail.Size = New System.Drawing.Size(185, 21)
        Me.txtEMail.TabIndex = 9
        Me.txtEMail.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtEMail.Value = Nothing
        '
        'txtEndDate
        '
        Me.txtEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEndDate.Caption = "停用日期"
        Me.txtEndDate.CaptionColor = System.Drawing.Color.Black
        Me.txtEndDate.Location = New System.Drawing.Point(203, 138)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEndDate.SelectionStart = 0
        Me.txtEndDate.Size = New System.Drawing.Size(185, 21)
        Me.txtEndDate.TabIndex = 12
        Me.txtEndDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtEndDate.Value = Nothing
        '
        'txtStartDate
        '
        Me.txtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtStartDate.Caption = "启用日期"
        Me.txtStartDate.CaptionColor = System.Drawing.Color.Blue
        Me.txtStartDate.Location = New System.Drawing.Point(12, 138)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStartDate.SelectionStart = 0
        Me.txtStartDate.Size = New System.Drawing.Size(185, 21)
        Me.txtStartDate.TabIndex = 11
        Me.txtStartDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtStartDate.Value = Nothing
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TP1)
        Me.TabControl1.Controls.Add(Me.TP2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(411, 220)
        Me.TabControl1.TabIndex = 0
        '
        'TP1
        '
        Me.TP1.Controls.Add(Me.txtDepName)
        Me.TP1.Controls.Add(Me.txtPsnName)
        Me.TP1.Controls.Add(Me.txtCode)
        Me.TP1.Controls.Add(Me.txtEndDate)
        Me.TP1.Controls.Add(Me.txtName)
        Me.TP1.Controls.Add(Me.txtStartDate)
        Me.TP1.Controls.Add(Me.txtAreaName)
        Me.TP1.Controls.Add(Me.txtCreLine)
        Me.TP1.Controls.Add(Me.txtTouchPerson)
        Me.TP1.Controls.Add(Me.txtEMail)
        Me.TP1.Controls.Add(Me.txtAbbName)
        Me.TP1.Controls.Add(Me.txtAddress)
        Me.TP1.Controls.Add(Me.txtPhone)
        Me.TP1.Controls.Add(Me.txtPostNum)
        Me.TP1.Controls.Add(Me.txtCName)
        Me.TP1.Location = New System.Drawing.Point(4, 21)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(403, 195)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "基本信息"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.Controls.Add(Me.lblDef3)
        Me.TP2.Controls.Add(Me.txtDef1)
        Me.TP2.Controls.Add(Me.txtDef3)
        Me.TP2.Controls.Add(Me.txtDef2)
        Me.TP2.Controls.Add(Me.lblDef2)
        Me.TP2.Controls.Add(Me.lblDef1)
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
        Me.lblDef3.Location = New System.Drawing.Point(12, 52)
        Me.lblDef3.Name = "lblDef3"
        Me.lblDef3.Size = New System.Drawing.Size(144, 19)
        Me.lblDef3.TabIndex = 18
        Me.lblDef3.Text = "自定义项3"
        Me.lblDef3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDef1
        '
        Me.txtDef1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef1.Caption = ""
        Me.txtDef1.CaptionColor = System.Drawing.Color.Black
        Me.txtDef1.Location = New System.Drawing.Point(160, 6)
        Me.txtDef1.Name = "txtDef1"
        Me.txtDef1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef1.SelectionStart = 0
        Me.txtDef1.Size = New System.Drawing.Size(228, 21)
        Me.txtDef1.TabIndex = 0
        Me.txtDef1.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef1.Value = Nothing
        '
        'txtDef3
        '
        Me.txtDef3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef3.Caption = ""
        Me.txtDef3.CaptionColor = System.Drawing.Color.Black
        Me.txtDef3.Location = New System.Drawing.Point(160, 50)
        Me.txtDef3.Name = "txtDef3"
        Me.txtDef3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef3.SelectionStart = 0
        Me.txtDef3.Size = New System.Drawing.Size(228, 21)
        Me.txtDef3.TabIndex = 2
        Me.txtDef3.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef3.Value = Nothing
        '
        'txtDef2
        '
        Me.txtDef2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDef2.Caption = ""
        Me.txtDef2.CaptionColor = System.Drawing.Color.Black
        Me.txtDef2.Location = New System.Drawing.Point(160, 28)
        Me.txtDef2.Name = "txtDef2"
        Me.txtDef2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDef2.SelectionStart = 0
        Me.txtDef2.Size = New System.Drawing.Size(228, 21)
        Me.txtDef2.TabIndex = 1
        Me.txtDef2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDef2.Value = Nothing
        '
        'lblDef2
        '
        Me.lblDef2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef2.Location = New System.Drawing.Point(12, 29)
        Me.lblDef2.Name = "lblDef2"
        Me.lblDef2.Size = New System.Drawing.Size(144, 19)
        Me.lblDef2.TabIndex = 17
        Me.lblDef2.Text = "自定义项2"
        Me.lblDef2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDef1
        '
        Me.lblDef1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDef1.Location = New System.Drawing.Point(12, 7)
        Me.lblDef1.Name = "lblDef1"
        Me.lblDef1.Size = New System.Drawing.Size(144, 19)
        Me.lblDef1.TabIndex = 17
        Me.lblDef1.Text = "自定义项1"
        Me.lblDef1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPsnName
        '
        Me.txtPsnName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPsnName.Caption = "业 务 员"
        Me.txtPsnName.CaptionColor = System.Drawing.Color.Black
        Me.txtPsnName.Location = New System.Drawing.Point(12, 160)
        Me.txtPsnName.Name = "txtPsnName"
        Me.txtPsnName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPsnName.SelectionStart = 0
        Me.txtPsnName.Size = New System.Drawing.Size(185, 21)
        Me.txtPsnName.TabIndex = 13
        Me.txtPsnName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPsnName.Value = Nothing
        '
        'txtDepName
        '
        Me.txtDepName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDepName.Caption = "部    门"
        Me.txtDepName.CaptionColor = System.Drawing.Color.Black
        Me.txtDepName.Location = New System.Drawing.Point(203, 160)
        Me.txtDepName.Name = "txtDepName"
        Me.txtDepName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDepName.SelectionStart = 0
        Me.txtDepName.Size = New System.Drawing.Size(185, 21)
        Me.txtDepName.TabIndex = 14
        Me.txtDepName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDepName.Value = Nothing
        '
        'CustomerVendorEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 245)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TS)
        Me.Name = "CustomerVendorEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "客户供应商档案"
        Me.TabControl1.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.TP2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAbbName As Control.MyTextBox
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtCName As Control.MyTextBox
    Friend WithEvents txtAreaName As Control.MyTextBox
    Friend WithEvents txtTouchPerson As Control.MyTextBox
    Friend WithEvents txtPhone As Control.MyTextBox
    Friend WithEvents txtPostNum As Control.MyTextBox
    Friend WithEvents txtAddress As Control.MyTextBox
    Friend WithEvents txtCreLine As Control.MyTextBox
    Friend WithEvents txtEMail As Control.MyTextBox
    Friend WithEvents txtEndDate As Control.MyTextBox
    Friend WithEvents txtStartDate As Control.MyTextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents txtDef1 As Control.MyTextBox
    Friend WithEvents txtDef3 As Control.MyTextBox
    Friend WithEvents txtDef2 As Control.MyTextBox
    Friend WithEvents lblDef2 As System.Windows.Forms.Label
    Friend WithEvents lblDef1 As System.Windows.Forms.Label
    Friend WithEvents lblDef3 As System.Windows.Forms.Label
    Friend WithEvents txtDepName As Control.MyTextBox
    Friend WithEvents txtPsnName As Control.MyTextBox
End Class
