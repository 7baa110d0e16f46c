<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComputationUnitEdit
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
        Me.txtName = New Control.MyTextBox()
        Me.txtCode = New Control.MyTextBox()
        Me.TS = New Control.MyToolStrip()
        Me.txtRate = New Control.MyTextBox()
        Me.chkMainUnit = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "单位名称"
        Me.txtName.CaptionColor = System.Drawing.Color.Blue
        Me.txtName.Location = New System.Drawing.Point(12, 53)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(185, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "单位编码"
        Me.txtCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtCode.Location = New System.Drawing.Point(12, 31)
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
        Me.TS.Size = New System.Drawing.Size(220, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 22
        Me.TS.Text = "MyToolStrip1"
        '
        'txtRate
        '
        Me.txtRate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtRate.Caption = "换 算 率"
        Me.txtRate.CaptionColor = System.Drawing.Color.Black
        Me.txtRate.Location = New System.Drawing.Point(12, 75)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRate.SelectionStart = 0
        Me.txtRate.Size = New System.Drawing.Size(185, 21)
        Me.txtRate.TabIndex = 2
        Me.txtRate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtRate.Value = Nothing
        '
        'chkMainUnit
        '
        Me.chkMainUnit.AutoSize = True
        Me.chkMainUnit.Location = New System.Drawing.Point(54, 102)
        Me.chkMainUnit.Name = "chkMainUnit"
        Me.chkMainUnit.Size = New System.Drawing.Size(84, 16)
        Me.chkMainUnit.TabIndex = 3
        Me.chkMainUnit.Text = "主计量单位"
        Me.chkMainUnit.UseVisualStyleBackColor = True
        '
        'ComputationUnitEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(220, 132)
        Me.Controls.Add(Me.chkMainUnit)
        Me.Controls.Add(Me.txtRate)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "ComputationUnitEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "计量单位"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtRate As Control.MyTextBox
    Friend WithEvents chkMainUnit As System.Windows.Forms.CheckBox
End Class
