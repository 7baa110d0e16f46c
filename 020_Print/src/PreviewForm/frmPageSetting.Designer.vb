Namespace PreviewForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPageSetting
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboPages = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.rdo1 = New System.Windows.Forms.RadioButton
        Me.rdo2 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDataRowHeight = New System.Windows.Forms.TextBox
        Me.chkTaoDa = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Grp1 = New System.Windows.Forms.GroupBox
        Me.pnlPage = New System.Windows.Forms.Panel
        Me.txtDataHeaderHeight = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Grp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(158, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "纸型:"
        '
        'cboPages
        '
        Me.cboPages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPages.FormattingEnabled = True
        Me.cboPages.Location = New System.Drawing.Point(199, 12)
        Me.cboPages.Name = "cboPages"
        Me.cboPages.Size = New System.Drawing.Size(100, 20)
        Me.cboPages.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(158, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "方向:"
        '
        'rdo1
        '
        Me.rdo1.AutoSize = True
        Me.rdo1.Checked = True
        Me.rdo1.Location = New System.Drawing.Point(199, 34)
        Me.rdo1.Name = "rdo1"
        Me.rdo1.Size = New System.Drawing.Size(47, 16)
        Me.rdo1.TabIndex = 1
        Me.rdo1.TabStop = True
        Me.rdo1.Text = "纵向"
        Me.rdo1.UseVisualStyleBackColor = True
        '
        'rdo2
        '
        Me.rdo2.AutoSize = True
        Me.rdo2.Location = New System.Drawing.Point(252, 34)
        Me.rdo2.Name = "rdo2"
        Me.rdo2.Size = New System.Drawing.Size(47, 16)
        Me.rdo2.TabIndex = 2
        Me.rdo2.TabStop = True
        Me.rdo2.Text = "横向"
        Me.rdo2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(158, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "行高:"
        '
        'txtDataRowHeight
        '
        Me.txtDataRowHeight.Location = New System.Drawing.Point(199, 76)
        Me.txtDataRowHeight.Name = "txtDataRowHeight"
        Me.txtDataRowHeight.Size = New System.Drawing.Size(100, 21)
        Me.txtDataRowHeight.TabIndex = 4
        '
        'chkTaoDa
        '
        Me.chkTaoDa.AutoSize = True
        Me.chkTaoDa.Location = New System.Drawing.Point(162, 100)
        Me.chkTaoDa.Name = "chkTaoDa"
        Me.chkTaoDa.Size = New System.Drawing.Size(72, 16)
        Me.chkTaoDa.TabIndex = 5
        Me.chkTaoDa.Text = "是否套打"
        Me.chkTaoDa.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(235, 123)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(150, 123)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Grp1
        '
        Me.Grp1.Controls.Add(Me.pnlPage)
        Me.Grp1.Location = New System.Drawing.Point(6, 3)
        Me.Grp1.Name = "Grp1"
        Me.Grp1.Size = New System.Drawing.Size(137, 150)
        Me.Grp1.TabIndex = 12
        Me.Grp1.TabStop = False
        Me.Grp1.Text = "预览"
        '
        'pnlPage
        '
        Me.pnlPage.BackColor = System.Drawing.Color.White
        Me.pnlPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPage.Location = New System.Drawing.Point(15, 22)
        Me.pnlPage.Name = "pnlPage"
        Me.pnlPage.Size = New System.Drawing.Size(95, 99)
        Me.pnlPage.TabIndex = 0
        '
        'txtDataHeaderHeight
        '
        Me.txtDataHeaderHeight.Location = New System.Drawing.Point(199, 53)
        Me.txtDataHeaderHeight.Name = "txtDataHeaderHeight"
        Me.txtDataHeaderHeight.Size = New System.Drawing.Size(100, 21)
        Me.txtDataHeaderHeight.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(158, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "列高:"
        '
        'frmPageSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(316, 159)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDataHeaderHeight)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Grp1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkTaoDa)
        Me.Controls.Add(Me.txtDataRowHeight)
        Me.Controls.Add(Me.rdo2)
        Me.Controls.Add(Me.rdo1)
        Me.Controls.Add(Me.cboPages)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmPageSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "页面设置"
        Me.Grp1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPages As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdo1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDataRowHeight As System.Windows.Forms.TextBox
    Friend WithEvents chkTaoDa As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPage As System.Windows.Forms.Panel
    Friend WithEvents txtDataHeaderHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
