<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeMuSetting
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

    '注意：以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtYSKeMu = New Control.MyTextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtYFKeMu = New Control.MyTextBox()
        Me.SuspendLayout()
        '
        'txtYSKeMu
        '
        Me.txtYSKeMu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtYSKeMu.Caption = "应收科目"
        Me.txtYSKeMu.CaptionColor = System.Drawing.Color.Blue
        Me.txtYSKeMu.Location = New System.Drawing.Point(12, 12)
        Me.txtYSKeMu.Name = "txtYSKeMu"
        Me.txtYSKeMu.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtYSKeMu.SelectionStart = 0
        Me.txtYSKeMu.Size = New System.Drawing.Size(188, 21)
        Me.txtYSKeMu.TabIndex = 0
        Me.txtYSKeMu.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtYSKeMu.Value = Nothing
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(216, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 39)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtYFKeMu
        '
        Me.txtYFKeMu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtYFKeMu.Caption = "应付科目"
        Me.txtYFKeMu.CaptionColor = System.Drawing.Color.Blue
        Me.txtYFKeMu.Location = New System.Drawing.Point(12, 39)
        Me.txtYFKeMu.Name = "txtYFKeMu"
        Me.txtYFKeMu.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtYFKeMu.SelectionStart = 0
        Me.txtYFKeMu.Size = New System.Drawing.Size(188, 21)
        Me.txtYFKeMu.TabIndex = 1
        Me.txtYFKeMu.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtYFKeMu.Value = Nothing
        '
        'KeMuSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(313, 79)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtYFKeMu)
        Me.Controls.Add(Me.txtYSKeMu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KeMuSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "科目设置"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtYSKeMu As Control.MyTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtYFKeMu As Control.MyTextBox
End Class
