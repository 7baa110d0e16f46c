Namespace OtherForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpgradeInfo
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
    Me.txt1 = New System.Windows.Forms.RichTextBox
    Me.SuspendLayout()
    '
    'txt1
    '
    Me.txt1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txt1.Location = New System.Drawing.Point(0, 0)
    Me.txt1.Name = "txt1"
    Me.txt1.ReadOnly = True
    Me.txt1.Size = New System.Drawing.Size(577, 463)
    Me.txt1.TabIndex = 1
    Me.txt1.Text = ""
    '
    'frmUpgradeInfo
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(577, 463)
    Me.Controls.Add(Me.txt1)
    Me.Name = "frmUpgradeInfo"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "升级信息"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents txt1 As System.Windows.Forms.RichTextBox
End Class
End Namespace
