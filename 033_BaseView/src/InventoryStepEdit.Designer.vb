<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InventoryStepEdit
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
        Me.txtInvName = New Control.MyTextBox
        Me.txtName = New Control.MyTextBox
        Me.txtInvCode = New Control.MyTextBox
        Me.txtCode = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.txtPrice = New Control.MyTextBox
        Me.SuspendLayout()
        '
        'txtInvName
        '
        Me.txtInvName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvName.Caption = "产品名称"
        Me.txtInvName.CaptionColor = System.Drawing.Color.Black
        Me.txtInvName.Location = New System.Drawing.Point(12, 103)
        Me.txtInvName.Name = "txtInvName"
        Me.txtInvName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvName.SelectionStart = 0
        Me.txtInvName.Size = New System.Drawing.Size(185, 21)
        Me.txtInvName.TabIndex = 3
        Me.txtInvName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvName.Value = Nothing
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "工序名称"
        Me.txtName.CaptionColor = System.Drawing.Color.Blue
        Me.txtName.Location = New System.Drawing.Point(12, 59)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(185, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtInvCode
        '
        Me.txtInvCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvCode.Caption = "产品编码"
        Me.txtInvCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtInvCode.Location = New System.Drawing.Point(12, 81)
        Me.txtInvCode.Name = "txtInvCode"
        Me.txtInvCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvCode.SelectionStart = 0
        Me.txtInvCode.Size = New System.Drawing.Size(185, 21)
        Me.txtInvCode.TabIndex = 2
        Me.txtInvCode.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtInvCode.Value = Nothing
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "工序编码"
        Me.txtCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtCode.Location = New System.Drawing.Point(12, 37)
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
        Me.TS.Size = New System.Drawing.Size(214, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 15
        Me.TS.Text = "MyToolStrip1"
        '
        'txtPrice
        '
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrice.Caption = "工    价"
        Me.txtPrice.CaptionColor = System.Drawing.Color.Black
        Me.txtPrice.Location = New System.Drawing.Point(12, 125)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrice.SelectionStart = 0
        Me.txtPrice.Size = New System.Drawing.Size(185, 21)
        Me.txtPrice.TabIndex = 4
        Me.txtPrice.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPrice.Value = Nothing
        '
        'frmStepEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(214, 158)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.txtInvName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtInvCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmStepEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "产品工序"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInvName As Control.MyTextBox
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtInvCode As Control.MyTextBox
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtPrice As Control.MyTextBox
End Class
