<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePW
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
        Me.txtPW = New Control.MyTextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtNewPW = New Control.MyTextBox
        Me.txtNewPW2 = New Control.MyTextBox
        Me.SuspendLayout()
        '
        'txtPW
        '
        Me.txtPW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPW.Caption = "旧 密 码"
        Me.txtPW.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPW.Location = New System.Drawing.Point(12, 8)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.SelectionStart = 0
        Me.txtPW.Size = New System.Drawing.Size(167, 21)
        Me.txtPW.TabIndex = 0
        Me.txtPW.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPW.Value = Nothing
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(199, 35)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(199, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtNewPW
        '
        Me.txtNewPW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNewPW.Caption = "新 密 码"
        Me.txtNewPW.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtNewPW.Location = New System.Drawing.Point(12, 35)
        Me.txtNewPW.Name = "txtNewPW"
        Me.txtNewPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPW.SelectionStart = 0
        Me.txtNewPW.Size = New System.Drawing.Size(167, 21)
        Me.txtNewPW.TabIndex = 1
        Me.txtNewPW.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtNewPW.Value = Nothing
        '
        'txtNewPW2
        '
        Me.txtNewPW2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNewPW2.Caption = "确认密码"
        Me.txtNewPW2.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtNewPW2.Location = New System.Drawing.Point(12, 62)
        Me.txtNewPW2.Name = "txtNewPW2"
        Me.txtNewPW2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPW2.SelectionStart = 0
        Me.txtNewPW2.Size = New System.Drawing.Size(167, 21)
        Me.txtNewPW2.TabIndex = 2
        Me.txtNewPW2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtNewPW2.Value = Nothing
        '
        'frmChangePW
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 99)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNewPW2)
        Me.Controls.Add(Me.txtNewPW)
        Me.Controls.Add(Me.txtPW)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "修改密码"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtPW As Control.MyTextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtNewPW As Control.MyTextBox
    Friend WithEvents txtNewPW2 As Control.MyTextBox
End Class
