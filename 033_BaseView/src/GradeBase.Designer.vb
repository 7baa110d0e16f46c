<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GradeBase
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
        Me.TV = New Control.MyTreeView()
        Me.txtCode = New Control.MyTextBox()
        Me.txtName = New Control.MyTextBox()
        Me.lblShow = New System.Windows.Forms.Label()
        Me.lblWay = New System.Windows.Forms.Label()
        Me.rdo1 = New System.Windows.Forms.RadioButton()
        Me.rdo2 = New System.Windows.Forms.RadioButton()
        Me.chkCashBank = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(511, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 0
        Me.TS.Text = "MyToolStrip1"
        '
        'TV
        '
        Me.TV.Dock = System.Windows.Forms.DockStyle.Left
        Me.TV.HideSelection = False
        Me.TV.Location = New System.Drawing.Point(0, 25)
        Me.TV.Name = "TV"
        Me.TV.Size = New System.Drawing.Size(251, 392)
        Me.TV.TabIndex = 3
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "编    码"
        Me.txtCode.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCode.Location = New System.Drawing.Point(275, 35)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(213, 21)
        Me.txtCode.TabIndex = 0
        Me.txtCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode.Value = Nothing
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "名    称"
        Me.txtName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtName.Location = New System.Drawing.Point(275, 62)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(213, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'lblShow
        '
        Me.lblShow.Location = New System.Drawing.Point(276, 90)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(199, 30)
        Me.lblShow.TabIndex = 4
        Me.lblShow.Text = "编码规则:** **"
        '
        'lblWay
        '
        Me.lblWay.AutoSize = True
        Me.lblWay.Location = New System.Drawing.Point(276, 122)
        Me.lblWay.Name = "lblWay"
        Me.lblWay.Size = New System.Drawing.Size(59, 12)
        Me.lblWay.TabIndex = 5
        Me.lblWay.Text = "余额方向:"
        '
        'rdo1
        '
        Me.rdo1.AutoSize = True
        Me.rdo1.Checked = True
        Me.rdo1.Location = New System.Drawing.Point(341, 121)
        Me.rdo1.Name = "rdo1"
        Me.rdo1.Size = New System.Drawing.Size(47, 16)
        Me.rdo1.TabIndex = 6
        Me.rdo1.TabStop = True
        Me.rdo1.Text = "借方"
        Me.rdo1.UseVisualStyleBackColor = True
        '
        'rdo2
        '
        Me.rdo2.AutoSize = True
        Me.rdo2.Location = New System.Drawing.Point(394, 121)
        Me.rdo2.Name = "rdo2"
        Me.rdo2.Size = New System.Drawing.Size(47, 16)
        Me.rdo2.TabIndex = 6
        Me.rdo2.TabStop = True
        Me.rdo2.Text = "贷方"
        Me.rdo2.UseVisualStyleBackColor = True
        '
        'chkCashBank
        '
        Me.chkCashBank.AutoSize = True
        Me.chkCashBank.Location = New System.Drawing.Point(277, 144)
        Me.chkCashBank.Name = "chkCashBank"
        Me.chkCashBank.Size = New System.Drawing.Size(96, 16)
        Me.chkCashBank.TabIndex = 7
        Me.chkCashBank.Text = "是否现金银行"
        Me.chkCashBank.UseVisualStyleBackColor = True
        '
        'GradeBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(511, 417)
        Me.Controls.Add(Me.chkCashBank)
        Me.Controls.Add(Me.rdo2)
        Me.Controls.Add(Me.rdo1)
        Me.Controls.Add(Me.lblWay)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.TV)
        Me.Controls.Add(Me.TS)
        Me.Name = "GradeBase"
        Me.Text = "级次档案"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents TV As Control.MyTreeView
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents lblWay As System.Windows.Forms.Label
    Friend WithEvents rdo1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCashBank As System.Windows.Forms.CheckBox
End Class
