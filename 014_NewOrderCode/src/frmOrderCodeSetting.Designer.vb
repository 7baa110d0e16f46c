<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderCodeSetting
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
        Me.txtPrefixion = New Control.MyTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboAutoNumberLength = New System.Windows.Forms.ComboBox
        Me.txtOrderCodeLength = New Control.MyTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboDatePart = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'txtPrefixion
        '
        Me.txtPrefixion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrefixion.Caption = "固定前缀"
        Me.txtPrefixion.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPrefixion.Location = New System.Drawing.Point(20, 12)
        Me.txtPrefixion.Name = "txtPrefixion"
        Me.txtPrefixion.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrefixion.SelectionStart = 0
        Me.txtPrefixion.Size = New System.Drawing.Size(140, 21)
        Me.txtPrefixion.TabIndex = 6
        Me.txtPrefixion.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPrefixion.Value = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "日期前缀"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "流水号长度"
        '
        'cboAutoNumberLength
        '
        Me.cboAutoNumberLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoNumberLength.FormattingEnabled = True
        Me.cboAutoNumberLength.Location = New System.Drawing.Point(86, 39)
        Me.cboAutoNumberLength.Name = "cboAutoNumberLength"
        Me.cboAutoNumberLength.Size = New System.Drawing.Size(74, 20)
        Me.cboAutoNumberLength.TabIndex = 8
        '
        'txtOrderCodeLength
        '
        Me.txtOrderCodeLength.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtOrderCodeLength.Caption = "单号长度"
        Me.txtOrderCodeLength.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtOrderCodeLength.Enabled = False
        Me.txtOrderCodeLength.Location = New System.Drawing.Point(171, 38)
        Me.txtOrderCodeLength.Name = "txtOrderCodeLength"
        Me.txtOrderCodeLength.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtOrderCodeLength.SelectionStart = 0
        Me.txtOrderCodeLength.Size = New System.Drawing.Size(138, 21)
        Me.txtOrderCodeLength.TabIndex = 6
        Me.txtOrderCodeLength.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtOrderCodeLength.Value = Nothing
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(67, 75)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(174, 75)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboDatePart
        '
        Me.cboDatePart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatePart.FormattingEnabled = True
        Me.cboDatePart.Items.AddRange(New Object() {"无", "YY", "YYMM", "YYMMDD", "YYYY", "YYYYMM", "YYYYMMDD"})
        Me.cboDatePart.Location = New System.Drawing.Point(224, 12)
        Me.cboDatePart.Name = "cboDatePart"
        Me.cboDatePart.Size = New System.Drawing.Size(86, 20)
        Me.cboDatePart.TabIndex = 10
        '
        'frmOrderCodeSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(331, 114)
        Me.Controls.Add(Me.cboDatePart)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboAutoNumberLength)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOrderCodeLength)
        Me.Controls.Add(Me.txtPrefixion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrderCodeSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "设置"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPrefixion As Control.MyTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboAutoNumberLength As System.Windows.Forms.ComboBox
    Friend WithEvents txtOrderCodeLength As Control.MyTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboDatePart As System.Windows.Forms.ComboBox
End Class
