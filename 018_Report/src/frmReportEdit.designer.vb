<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportEdit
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
        Me.txtName = New Control.MyTextBox
        Me.txtCode = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.lblShow = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtName.Caption = "报表名称"
        Me.txtName.CaptionColor = System.Drawing.Color.Black
        Me.txtName.Location = New System.Drawing.Point(8, 59)
        Me.txtName.Name = "txtName"
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.SelectionStart = 0
        Me.txtName.Size = New System.Drawing.Size(206, 21)
        Me.txtName.TabIndex = 10
        Me.txtName.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtName.Value = Nothing
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCode.Caption = "报表编码"
        Me.txtCode.CaptionColor = System.Drawing.Color.Black
        Me.txtCode.Location = New System.Drawing.Point(8, 37)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(206, 21)
        Me.txtCode.TabIndex = 9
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
        Me.TS.Size = New System.Drawing.Size(225, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 14
        Me.TS.Text = "MyToolStrip1"
        '
        'lblShow
        '
        Me.lblShow.Location = New System.Drawing.Point(9, 85)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(213, 21)
        Me.lblShow.TabIndex = 15
        Me.lblShow.Text = "编码规则 *** *** *** *** *** ***"
        '
        'frmReportEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(225, 109)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmReportEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "编辑"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtName As Control.MyTextBox
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents lblShow As System.Windows.Forms.Label
End Class
