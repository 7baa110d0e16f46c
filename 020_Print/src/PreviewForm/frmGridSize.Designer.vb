Namespace PreviewForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridSize
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtWidth = New System.Windows.Forms.NumericUpDown
        Me.txtHeight = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Text = "宽度:"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Text = "高度:"
        Me.txtWidth.Location = New System.Drawing.Point(60, 12)
        Me.txtWidth.Maximum = 5000
        Me.txtWidth.Minimum = 10
        Me.txtWidth.Size = New System.Drawing.Size(100, 21)
        Me.txtHeight.Location = New System.Drawing.Point(60, 39)
        Me.txtHeight.Maximum = 5000
        Me.txtHeight.Minimum = 10
        Me.txtHeight.Size = New System.Drawing.Size(100, 21)
        Me.btnOK.Location = New System.Drawing.Point(12, 72)
        Me.btnOK.Size = New System.Drawing.Size(70, 23)
        Me.btnOK.Text = "确定(&O)"
        Me.btnCancel.Location = New System.Drawing.Point(90, 72)
        Me.btnCancel.Size = New System.Drawing.Size(70, 23)
        Me.btnCancel.Text = "取消(&C)"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(176, 106)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "表格大小"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
