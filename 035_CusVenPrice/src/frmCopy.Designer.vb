<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopy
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
        Me.txtCode1 = New Control.MyTextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtCode2 = New Control.MyTextBox()
        Me.SuspendLayout()
        '
        'txtCode1
        '
        Me.txtCode1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode1.Caption = "源 对 象"
        Me.txtCode1.CaptionColor = System.Drawing.Color.Black
        Me.txtCode1.Location = New System.Drawing.Point(12, 10)
        Me.txtCode1.Name = "txtCode1"
        Me.txtCode1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode1.SelectionStart = 0
        Me.txtCode1.Size = New System.Drawing.Size(185, 21)
        Me.txtCode1.TabIndex = 0
        Me.txtCode1.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode1.Value = Nothing
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(19, 65)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(75, 23)
        Me.btnCopy.TabIndex = 2
        Me.btnCopy.Text = "复制(&C)"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(111, 65)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "关闭(&Q)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtCode2
        '
        Me.txtCode2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode2.Caption = "目标对象"
        Me.txtCode2.CaptionColor = System.Drawing.Color.Black
        Me.txtCode2.Location = New System.Drawing.Point(12, 35)
        Me.txtCode2.Name = "txtCode2"
        Me.txtCode2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode2.SelectionStart = 0
        Me.txtCode2.Size = New System.Drawing.Size(185, 21)
        Me.txtCode2.TabIndex = 1
        Me.txtCode2.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode2.Value = Nothing
        '
        'frmCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(214, 99)
        Me.Controls.Add(Me.txtCode2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.txtCode1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "复制"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCode1 As Control.MyTextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtCode2 As Control.MyTextBox
End Class
