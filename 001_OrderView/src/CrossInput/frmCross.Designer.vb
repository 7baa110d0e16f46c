Namespace CrossInput
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCross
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
        Me.txtInvCode = New Control.MyTextBox()
        Me.txtInvName = New Control.MyTextBox()
        Me.txtPrice = New Control.MyTextBox()
        Me.dg1 = New Control.MyDataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtUnit = New Control.MyTextBox()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtInvCode
        '
        Me.txtInvCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvCode.Caption = "存货编码"
        Me.txtInvCode.CaptionColor = System.Drawing.Color.Black
        Me.txtInvCode.Location = New System.Drawing.Point(12, 12)
        Me.txtInvCode.Name = "txtInvCode"
        Me.txtInvCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvCode.SelectionStart = 0
        Me.txtInvCode.Size = New System.Drawing.Size(160, 21)
        Me.txtInvCode.TabIndex = 0
        Me.txtInvCode.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtInvCode.Value = Nothing
        '
        'txtInvName
        '
        Me.txtInvName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInvName.Caption = "存货名称"
        Me.txtInvName.CaptionColor = System.Drawing.Color.Black
        Me.txtInvName.Enabled = False
        Me.txtInvName.Location = New System.Drawing.Point(178, 12)
        Me.txtInvName.Name = "txtInvName"
        Me.txtInvName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInvName.SelectionStart = 0
        Me.txtInvName.Size = New System.Drawing.Size(160, 21)
        Me.txtInvName.TabIndex = 1
        Me.txtInvName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtInvName.Value = Nothing
        '
        'txtPrice
        '
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrice.Caption = "单价"
        Me.txtPrice.CaptionColor = System.Drawing.Color.Black
        Me.txtPrice.Location = New System.Drawing.Point(435, 12)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrice.SelectionStart = 0
        Me.txtPrice.Size = New System.Drawing.Size(103, 21)
        Me.txtPrice.TabIndex = 3
        Me.txtPrice.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtPrice.Value = Nothing
        '
        'dg1
        '
        Me.dg1.AllowUserToResizeRows = False
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.dg1.Location = New System.Drawing.Point(12, 39)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersVisible = False
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(526, 241)
        Me.dg1.TabIndex = 4
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(119, 289)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(321, 289)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtUnit
        '
        Me.txtUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtUnit.Caption = "单位"
        Me.txtUnit.CaptionColor = System.Drawing.Color.Black
        Me.txtUnit.Enabled = False
        Me.txtUnit.Location = New System.Drawing.Point(344, 12)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtUnit.SelectionStart = 0
        Me.txtUnit.Size = New System.Drawing.Size(86, 21)
        Me.txtUnit.TabIndex = 2
        Me.txtUnit.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtUnit.Value = Nothing
        '
        'frmCross
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(552, 325)
        Me.Controls.Add(Me.txtUnit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.txtInvName)
        Me.Controls.Add(Me.txtInvCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCross"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "交叉录入"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtInvCode As Control.MyTextBox
    Friend WithEvents txtInvName As Control.MyTextBox
    Friend WithEvents txtPrice As Control.MyTextBox
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtUnit As Control.MyTextBox
End Class
End Namespace
