<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnChangePW = New System.Windows.Forms.Button()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.cboUserName = New System.Windows.Forms.ComboBox()
        Me.btnChangeConnection = New System.Windows.Forms.Button()
        Me.txtDate = New Control.MyTextBox()
        Me.txtPW = New Control.MyTextBox()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.Pic = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnl.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Location = New System.Drawing.Point(259, 91)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(259, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnChangePW
        '
        Me.btnChangePW.Enabled = False
        Me.btnChangePW.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnChangePW.Location = New System.Drawing.Point(259, 145)
        Me.btnChangePW.Name = "btnChangePW"
        Me.btnChangePW.Size = New System.Drawing.Size(81, 24)
        Me.btnChangePW.TabIndex = 6
        Me.btnChangePW.Text = "修改密码(&P)"
        Me.btnChangePW.UseVisualStyleBackColor = True
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(23, 103)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(53, 12)
        Me.lblUser.TabIndex = 4
        Me.lblUser.Text = "用 户 名"
        '
        'cboUserName
        '
        Me.cboUserName.FormattingEnabled = True
        Me.cboUserName.Location = New System.Drawing.Point(75, 99)
        Me.cboUserName.Name = "cboUserName"
        Me.cboUserName.Size = New System.Drawing.Size(161, 20)
        Me.cboUserName.TabIndex = 0
        '
        'btnChangeConnection
        '
        Me.btnChangeConnection.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnChangeConnection.Location = New System.Drawing.Point(259, 172)
        Me.btnChangeConnection.Name = "btnChangeConnection"
        Me.btnChangeConnection.Size = New System.Drawing.Size(81, 24)
        Me.btnChangeConnection.TabIndex = 7
        Me.btnChangeConnection.Text = "修改连接(&S)"
        Me.btnChangeConnection.UseVisualStyleBackColor = True
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDate.Caption = "登录日期"
        Me.txtDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDate.Location = New System.Drawing.Point(22, 168)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDate.SelectionStart = 0
        Me.txtDate.Size = New System.Drawing.Size(214, 21)
        Me.txtDate.TabIndex = 2
        Me.txtDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtDate.Value = Nothing
        '
        'txtPW
        '
        Me.txtPW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPW.Caption = "密    码"
        Me.txtPW.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPW.Location = New System.Drawing.Point(22, 133)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.SelectionStart = 0
        Me.txtPW.Size = New System.Drawing.Size(214, 21)
        Me.txtPW.TabIndex = 1
        Me.txtPW.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPW.Value = Nothing
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.Label1)
        Me.pnl.Controls.Add(Me.Pic)
        Me.pnl.Controls.Add(Me.btnOK)
        Me.pnl.Controls.Add(Me.btnCancel)
        Me.pnl.Controls.Add(Me.btnChangePW)
        Me.pnl.Controls.Add(Me.btnChangeConnection)
        Me.pnl.Controls.Add(Me.cboUserName)
        Me.pnl.Controls.Add(Me.txtPW)
        Me.pnl.Controls.Add(Me.lblUser)
        Me.pnl.Controls.Add(Me.txtDate)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(371, 211)
        Me.pnl.TabIndex = 9
        '
        'Pic
        '
        Me.Pic.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pic.Image = CType(resources.GetObject("Pic.Image"), System.Drawing.Image)
        Me.Pic.Location = New System.Drawing.Point(0, 0)
        Me.Pic.Name = "Pic"
        Me.Pic.Size = New System.Drawing.Size(371, 83)
        Me.Pic.TabIndex = 8
        Me.Pic.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("宋体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(81, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(278, 38)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "金海豚ERP管理系统"
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(371, 211)
        Me.Controls.Add(Me.pnl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登录"
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnChangePW As System.Windows.Forms.Button
    Public WithEvents txtPW As Control.MyTextBox
    Public WithEvents txtDate As Control.MyTextBox
    Public WithEvents lblUser As System.Windows.Forms.Label
    Public WithEvents cboUserName As System.Windows.Forms.ComboBox
    Public WithEvents btnChangeConnection As System.Windows.Forms.Button
    Public WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents Pic As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
