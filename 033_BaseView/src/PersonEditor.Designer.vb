<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonEditor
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboSex = New System.Windows.Forms.ComboBox()
        Me.txtEndDate = New Control.MyTextBox()
        Me.txtPhone = New Control.MyTextBox()
        Me.txtName = New Control.MyTextBox()
        Me.txtStartDate = New Control.MyTextBox()
        Me.txtProperty = New Control.MyTextBox()
        Me.txtDepName = New Control.MyTextBox()
        Me.txtCode = New Control.MyTextBox()
        Me.TS = New Control.MyToolStrip()
        Me.txtWTName = New Control.MyTextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 129)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "性    别"
        '
        'cboSex
        '
        Me.cboSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex.FormattingEnabled = True
        Me.cboSex.Items.AddRange(New Object() {"男", "女"})
        Me.cboSex.Location = New System.Drawing.Point(61, 126)
        Me.cboSex.Name = "cboSex"
        Me.cboSex.Size = New System.Drawing.Size(132, 20)
        Me.cboSex.TabIndex = 4
        '
        'txtEndDate
        '
        Me.txtEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEndDate.Caption = "停用日期"
        Me.txtEndDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtEndDate.Location = New System.Drawing.Point(8, 214)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEndDate.SelectionStart = 0
        Me.txtEndDate.Size = New System.Drawing.Size(185, 21)
        Me.txtEndDate.TabIndex = 8
        Me.txtEndDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtEndDate.Value = Nothing
        '
        'txtPhone
        '
        Me.txtPhone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPhone.Caption = "联系电话"
        Me.txtPhone.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPhone.Location = New System.Drawing.Point(8, 170)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPhone.SelectionStart = 0
        Me.txtPhone.Size = New System.Drawing.Size(185, 21)
        Me.txtPhone.TabIndex = 6
        Me.txtPhone.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPhone.Value = Nothing
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "姓    名"
        Me.txtName.CaptionColor = System.Drawing.Color.Blue
        Me.txtName.Location = New System.Drawing.Point(8, 60)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(185, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtStartDate
        '
        Me.txtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtStartDate.Caption = "启用日期"
        Me.txtStartDate.CaptionColor = System.Drawing.Color.Blue
        Me.txtStartDate.Location = New System.Drawing.Point(8, 192)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStartDate.SelectionStart = 0
        Me.txtStartDate.Size = New System.Drawing.Size(185, 21)
        Me.txtStartDate.TabIndex = 7
        Me.txtStartDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtStartDate.Value = Nothing
        '
        'txtProperty
        '
        Me.txtProperty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtProperty.Caption = "职员属性"
        Me.txtProperty.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtProperty.Location = New System.Drawing.Point(8, 148)
        Me.txtProperty.Name = "txtProperty"
        Me.txtProperty.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtProperty.SelectionStart = 0
        Me.txtProperty.Size = New System.Drawing.Size(185, 21)
        Me.txtProperty.TabIndex = 5
        Me.txtProperty.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtProperty.Value = Nothing
        '
        'txtDepName
        '
        Me.txtDepName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDepName.Caption = "部门名称"
        Me.txtDepName.CaptionColor = System.Drawing.Color.Blue
        Me.txtDepName.Location = New System.Drawing.Point(8, 82)
        Me.txtDepName.Name = "txtDepName"
        Me.txtDepName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDepName.SelectionStart = 0
        Me.txtDepName.Size = New System.Drawing.Size(185, 21)
        Me.txtDepName.TabIndex = 2
        Me.txtDepName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtDepName.Value = Nothing
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "职员编码"
        Me.txtCode.CaptionColor = System.Drawing.Color.Blue
        Me.txtCode.Location = New System.Drawing.Point(8, 38)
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
        Me.TS.Size = New System.Drawing.Size(208, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 5
        Me.TS.Text = "MyToolStrip1"
        '
        'txtWTName
        '
        Me.txtWTName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtWTName.Caption = "工资类别"
        Me.txtWTName.CaptionColor = System.Drawing.Color.Black
        Me.txtWTName.Location = New System.Drawing.Point(8, 104)
        Me.txtWTName.Name = "txtWTName"
        Me.txtWTName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWTName.SelectionStart = 0
        Me.txtWTName.Size = New System.Drawing.Size(185, 21)
        Me.txtWTName.TabIndex = 3
        Me.txtWTName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtWTName.Value = Nothing
        '
        'PersonEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 255)
        Me.Controls.Add(Me.cboSex)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEndDate)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtStartDate)
        Me.Controls.Add(Me.txtProperty)
        Me.Controls.Add(Me.txtWTName)
        Me.Controls.Add(Me.txtDepName)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "PersonEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "职员档案"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents txtDepName As Control.MyTextBox
    Friend WithEvents txtProperty As Control.MyTextBox
    Friend WithEvents txtPhone As Control.MyTextBox
    Friend WithEvents txtStartDate As Control.MyTextBox
    Friend WithEvents txtEndDate As Control.MyTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSex As System.Windows.Forms.ComboBox
    Friend WithEvents txtWTName As Control.MyTextBox
End Class
