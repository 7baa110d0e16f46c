<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataConnection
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
        Me.rdoAccess = New System.Windows.Forms.RadioButton
        Me.rdoSqlServer = New System.Windows.Forms.RadioButton
        Me.txtAccessPath = New Control.MyTextBox
        Me.txtServer = New Control.MyTextBox
        Me.txtDataBase = New Control.MyTextBox
        Me.txtUser = New Control.MyTextBox
        Me.txtPW = New Control.MyTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rdoAccess
        '
        Me.rdoAccess.AutoSize = True
        Me.rdoAccess.Checked = True
        Me.rdoAccess.Location = New System.Drawing.Point(12, 12)
        Me.rdoAccess.Name = "rdoAccess"
        Me.rdoAccess.Size = New System.Drawing.Size(107, 16)
        Me.rdoAccess.TabIndex = 0
        Me.rdoAccess.TabStop = True
        Me.rdoAccess.Text = "单机版(Access)"
        Me.rdoAccess.UseVisualStyleBackColor = True
        '
        'txtAccessPath
        '
        Me.txtAccessPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAccessPath.Caption = "数据文件"
        Me.txtAccessPath.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtAccessPath.Location = New System.Drawing.Point(30, 34)
        Me.txtAccessPath.Name = "txtAccessPath"
        Me.txtAccessPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAccessPath.SelectionStart = 0
        Me.txtAccessPath.Size = New System.Drawing.Size(260, 21)
        Me.txtAccessPath.TabIndex = 1
        Me.txtAccessPath.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtAccessPath.Value = Nothing
        '
        'rdoSqlServer
        '
        Me.rdoSqlServer.AutoSize = True
        Me.rdoSqlServer.Location = New System.Drawing.Point(12, 66)
        Me.rdoSqlServer.Name = "rdoSqlServer"
        Me.rdoSqlServer.Size = New System.Drawing.Size(125, 16)
        Me.rdoSqlServer.TabIndex = 2
        Me.rdoSqlServer.Text = "网络版(SQL Server)"
        Me.rdoSqlServer.UseVisualStyleBackColor = True
        '
        'txtServer
        '
        Me.txtServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtServer.Caption = "服 务 器"
        Me.txtServer.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtServer.Location = New System.Drawing.Point(30, 88)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtServer.SelectionStart = 0
        Me.txtServer.Size = New System.Drawing.Size(260, 21)
        Me.txtServer.TabIndex = 3
        Me.txtServer.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtServer.Value = Nothing
        '
        'txtDataBase
        '
        Me.txtDataBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDataBase.Caption = "数 据 库"
        Me.txtDataBase.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDataBase.Location = New System.Drawing.Point(30, 115)
        Me.txtDataBase.Name = "txtDataBase"
        Me.txtDataBase.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDataBase.SelectionStart = 0
        Me.txtDataBase.Size = New System.Drawing.Size(260, 21)
        Me.txtDataBase.TabIndex = 4
        Me.txtDataBase.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDataBase.Value = Nothing
        '
        'txtUser
        '
        Me.txtUser.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtUser.Caption = "用 户 名"
        Me.txtUser.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtUser.Location = New System.Drawing.Point(30, 142)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtUser.SelectionStart = 0
        Me.txtUser.Size = New System.Drawing.Size(260, 21)
        Me.txtUser.TabIndex = 5
        Me.txtUser.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtUser.Value = Nothing
        '
        'txtPW
        '
        Me.txtPW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPW.Caption = "密    码"
        Me.txtPW.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPW.Location = New System.Drawing.Point(30, 169)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.SelectionStart = 0
        Me.txtPW.Size = New System.Drawing.Size(260, 21)
        Me.txtPW.TabIndex = 6
        Me.txtPW.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPW.Value = Nothing
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 203)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(215, 203)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDataConnection
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(308, 238)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPW)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.txtDataBase)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.rdoSqlServer)
        Me.Controls.Add(Me.txtAccessPath)
        Me.Controls.Add(Me.rdoAccess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataConnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "数据连接"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoAccess As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSqlServer As System.Windows.Forms.RadioButton
    Friend WithEvents txtAccessPath As Control.MyTextBox
    Friend WithEvents txtServer As Control.MyTextBox
    Friend WithEvents txtDataBase As Control.MyTextBox
    Friend WithEvents txtUser As Control.MyTextBox
    Friend WithEvents txtPW As Control.MyTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
