Namespace Order
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseProductStructure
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
        Me.lblFree2 = New System.Windows.Forms.Label
        Me.txtFree2 = New Control.MyTextBox
        Me.lblFree1 = New System.Windows.Forms.Label
        Me.txtInvName = New Control.MyTextBox
        Me.txtFree1 = New Control.MyTextBox
        Me.lblInvName = New System.Windows.Forms.Label
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.txtQuantity = New Control.MyTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFree2
        '
        Me.lblFree2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFree2.Location = New System.Drawing.Point(13, 57)
        Me.lblFree2.Name = "lblFree2"
        Me.lblFree2.Size = New System.Drawing.Size(103, 19)
        Me.lblFree2.TabIndex = 68
        Me.lblFree2.Text = "自由项2"
        Me.lblFree2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFree2
        '
        Me.txtFree2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree2.Caption = ""
        Me.txtFree2.CaptionColor = System.Drawing.Color.Black
        Me.txtFree2.Enabled = False
        Me.txtFree2.Location = New System.Drawing.Point(117, 56)
        Me.txtFree2.Name = "txtFree2"
        Me.txtFree2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree2.SelectionStart = 0
        Me.txtFree2.Size = New System.Drawing.Size(128, 21)
        Me.txtFree2.TabIndex = 2
        Me.txtFree2.TextBoxType = Control.TextBoxType.ForbidChinese
        Me.txtFree2.Value = Nothing
        '
        'lblFree1
        '
        Me.lblFree1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblFree1.Location = New System.Drawing.Point(13, 35)
        Me.lblFree1.Name = "lblFree1"
        Me.lblFree1.Size = New System.Drawing.Size(103, 19)
        Me.lblFree1.TabIndex = 66
        Me.lblFree1.Text = "自由项1"
        Me.lblFree1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInvName
        '
        Me.txtInvName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvName.Caption = ""
        Me.txtInvName.CaptionColor = System.Drawing.Color.Black
        Me.txtInvName.Location = New System.Drawing.Point(117, 12)
        Me.txtInvName.Name = "txtInvName"
        Me.txtInvName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvName.SelectionStart = 0
        Me.txtInvName.Size = New System.Drawing.Size(128, 21)
        Me.txtInvName.TabIndex = 0
        Me.txtInvName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvName.Value = Nothing
        '
        'txtFree1
        '
        Me.txtFree1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFree1.Caption = ""
        Me.txtFree1.CaptionColor = System.Drawing.Color.Black
        Me.txtFree1.Enabled = False
        Me.txtFree1.Location = New System.Drawing.Point(117, 34)
        Me.txtFree1.Name = "txtFree1"
        Me.txtFree1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFree1.SelectionStart = 0
        Me.txtFree1.Size = New System.Drawing.Size(128, 21)
        Me.txtFree1.TabIndex = 1
        Me.txtFree1.TextBoxType = Control.TextBoxType.ForbidChinese
        Me.txtFree1.Value = Nothing
        '
        'lblInvName
        '
        Me.lblInvName.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblInvName.ForeColor = System.Drawing.Color.Black
        Me.lblInvName.Location = New System.Drawing.Point(13, 13)
        Me.lblInvName.Name = "lblInvName"
        Me.lblInvName.Size = New System.Drawing.Size(103, 19)
        Me.lblInvName.TabIndex = 65
        Me.lblInvName.Text = "产品"
        Me.lblInvName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblQuantity
        '
        Me.lblQuantity.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblQuantity.Location = New System.Drawing.Point(13, 79)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(103, 19)
        Me.lblQuantity.TabIndex = 71
        Me.lblQuantity.Text = "数量"
        Me.lblQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQuantity
        '
        Me.txtQuantity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtQuantity.Caption = ""
        Me.txtQuantity.CaptionColor = System.Drawing.Color.Black
        Me.txtQuantity.Location = New System.Drawing.Point(117, 78)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtQuantity.SelectionStart = 0
        Me.txtQuantity.Size = New System.Drawing.Size(128, 21)
        Me.txtQuantity.TabIndex = 5
        Me.txtQuantity.TextBoxType = Control.TextBoxType.ForbidChinese
        Me.txtQuantity.Value = Nothing
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(42, 108)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(147, 108)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ChooseProductStructure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(267, 149)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblQuantity)
        Me.Controls.Add(Me.txtQuantity)
        Me.Controls.Add(Me.lblFree2)
        Me.Controls.Add(Me.txtFree2)
        Me.Controls.Add(Me.lblFree1)
        Me.Controls.Add(Me.txtInvName)
        Me.Controls.Add(Me.txtFree1)
        Me.Controls.Add(Me.lblInvName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChooseProductStructure"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "引用产品结构"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFree2 As System.Windows.Forms.Label
    Friend WithEvents txtFree2 As Control.MyTextBox
    Friend WithEvents lblFree1 As System.Windows.Forms.Label
    Friend WithEvents txtInvName As Control.MyTextBox
    Friend WithEvents txtFree1 As Control.MyTextBox
    Friend WithEvents lblInvName As System.Windows.Forms.Label
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents txtQuantity As Control.MyTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
