<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class InventoryFreeEdit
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

    '注意: 以下过程为 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFree1 = New Control.MyTextBox
        Me.txtInvName = New Control.MyTextBox
        Me.txtInvCode = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.txtFree2 = New Control.MyTextBox
        Me.SuspendLayout()
        '
        'txtFree1
        '
        Me.txtFree1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree1.Caption = "自由项1 "
        Me.txtFree1.CaptionColor = System.Drawing.Color.Black
        Me.txtFree1.Location = New System.Drawing.Point(12, 81)
        Me.txtFree1.Name = "txtFree1"
        Me.txtFree1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree1.SelectionStart = 0
        Me.txtFree1.Size = New System.Drawing.Size(185, 21)
        Me.txtFree1.TabIndex = 2
        Me.txtFree1.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtFree1.Value = Nothing
        '
        'txtInvName
        '
        Me.txtInvName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvName.Caption = "存货名称"
        Me.txtInvName.CaptionColor = System.Drawing.Color.Black
        Me.txtInvName.Location = New System.Drawing.Point(12, 59)
        Me.txtInvName.Name = "txtInvName"
        Me.txtInvName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvName.SelectionStart = 0
        Me.txtInvName.Size = New System.Drawing.Size(185, 21)
        Me.txtInvName.TabIndex = 1
        Me.txtInvName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvName.Value = Nothing
        '
        'txtInvCode
        '
        Me.txtInvCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvCode.Caption = "存货编码"
        Me.txtInvCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtInvCode.Location = New System.Drawing.Point(12, 37)
        Me.txtInvCode.Name = "txtInvCode"
        Me.txtInvCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvCode.SelectionStart = 0
        Me.txtInvCode.Size = New System.Drawing.Size(185, 21)
        Me.txtInvCode.TabIndex = 0
        Me.txtInvCode.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtInvCode.Value = Nothing
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(212, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Change
        Me.TS.TabIndex = 21
        Me.TS.Text = "MyToolStrip1"
        '
        'txtFree2
        '
        Me.txtFree2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree2.Caption = "自由项2 "
        Me.txtFree2.CaptionColor = System.Drawing.Color.Black
        Me.txtFree2.Location = New System.Drawing.Point(12, 103)
        Me.txtFree2.Name = "txtFree2"
        Me.txtFree2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree2.SelectionStart = 0
        Me.txtFree2.Size = New System.Drawing.Size(185, 21)
        Me.txtFree2.TabIndex = 3
        Me.txtFree2.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtFree2.Value = Nothing
        '
        'InventoryFreeEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(212, 138)
        Me.Controls.Add(Me.txtFree2)
        Me.Controls.Add(Me.txtFree1)
        Me.Controls.Add(Me.txtInvName)
        Me.Controls.Add(Me.txtInvCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "InventoryFreeEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "存货自由项"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFree1 As Control.MyTextBox
    Friend WithEvents txtInvName As Control.MyTextBox
    Friend WithEvents txtInvCode As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtFree2 As Control.MyTextBox
End Class
