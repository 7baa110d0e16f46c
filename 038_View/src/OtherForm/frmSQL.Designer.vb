Namespace OtherForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQL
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
        Me.cboDefine = New System.Windows.Forms.ComboBox()
        Me.cboBaseRecord = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboGradeBase = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboOrderList = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboOrderDetail = New System.Windows.Forms.ComboBox()
        Me.txt1 = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "自定义项"
        '
        'cboDefine
        '
        Me.cboDefine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefine.FormattingEnabled = True
        Me.cboDefine.Location = New System.Drawing.Point(62, 12)
        Me.cboDefine.Name = "cboDefine"
        Me.cboDefine.Size = New System.Drawing.Size(141, 20)
        Me.cboDefine.TabIndex = 1
        '
        'cboBaseRecord
        '
        Me.cboBaseRecord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseRecord.FormattingEnabled = True
        Me.cboBaseRecord.Location = New System.Drawing.Point(273, 12)
        Me.cboBaseRecord.Name = "cboBaseRecord"
        Me.cboBaseRecord.Size = New System.Drawing.Size(141, 20)
        Me.cboBaseRecord.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(219, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "基础档案"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(433, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "级次档案"
        '
        'cboGradeBase
        '
        Me.cboGradeBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGradeBase.FormattingEnabled = True
        Me.cboGradeBase.Location = New System.Drawing.Point(487, 12)
        Me.cboGradeBase.Name = "cboGradeBase"
        Me.cboGradeBase.Size = New System.Drawing.Size(141, 20)
        Me.cboGradeBase.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "单据列表"
        '
        'cboOrderList
        '
        Me.cboOrderList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrderList.FormattingEnabled = True
        Me.cboOrderList.Location = New System.Drawing.Point(62, 38)
        Me.cboOrderList.Name = "cboOrderList"
        Me.cboOrderList.Size = New System.Drawing.Size(141, 20)
        Me.cboOrderList.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(219, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "单据明细"
        '
        'cboOrderDetail
        '
        Me.cboOrderDetail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrderDetail.FormattingEnabled = True
        Me.cboOrderDetail.Location = New System.Drawing.Point(273, 38)
        Me.cboOrderDetail.Name = "cboOrderDetail"
        Me.cboOrderDetail.Size = New System.Drawing.Size(141, 20)
        Me.cboOrderDetail.TabIndex = 3
        '
        'txt1
        '
        Me.txt1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt1.Location = New System.Drawing.Point(10, 71)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(621, 357)
        Me.txt1.TabIndex = 4
        Me.txt1.Text = ""
        Me.txt1.WordWrap = False
        '
        'frmSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 440)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.cboOrderDetail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboOrderList)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboGradeBase)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboBaseRecord)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboDefine)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmSQL"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "查询语法"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDefine As System.Windows.Forms.ComboBox
    Friend WithEvents cboBaseRecord As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboGradeBase As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboOrderList As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboOrderDetail As System.Windows.Forms.ComboBox
    Friend WithEvents txt1 As System.Windows.Forms.RichTextBox
End Class
End Namespace
