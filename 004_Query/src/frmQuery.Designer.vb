<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuery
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuery))
        Me.pnl = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDesign = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabCon = New System.Windows.Forms.TabControl
        Me.TP1 = New System.Windows.Forms.TabPage
        Me.TP2 = New System.Windows.Forms.TabPage
        Me.pnlCondition = New System.Windows.Forms.Panel
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnAdd = New System.Windows.Forms.ToolStripButton
        Me.TbtnClear = New System.Windows.Forms.ToolStripButton
        Me.pnl.SuspendLayout()
        Me.TabCon.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.btnSave)
        Me.pnl.Controls.Add(Me.btnDesign)
        Me.pnl.Controls.Add(Me.btnCancel)
        Me.pnl.Controls.Add(Me.btnOK)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl.Location = New System.Drawing.Point(0, 251)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(428, 44)
        Me.pnl.TabIndex = 5
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(293, 7)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 14
        Me.btnSave.Text = "保存(&S)"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDesign
        '
        Me.btnDesign.Location = New System.Drawing.Point(212, 7)
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.Size = New System.Drawing.Size(75, 23)
        Me.btnDesign.TabIndex = 13
        Me.btnDesign.Text = "设置(&D)"
        Me.btnDesign.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(131, 7)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(50, 7)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'TabCon
        '
        Me.TabCon.Controls.Add(Me.TP1)
        Me.TabCon.Controls.Add(Me.TP2)
        Me.TabCon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCon.Location = New System.Drawing.Point(0, 0)
        Me.TabCon.Name = "TabCon"
        Me.TabCon.SelectedIndex = 0
        Me.TabCon.Size = New System.Drawing.Size(428, 251)
        Me.TabCon.TabIndex = 6
        '
        'TP1
        '
        Me.TP1.AutoScroll = True
        Me.TP1.Location = New System.Drawing.Point(4, 21)
        Me.TP1.Name = "TP1"
        Me.TP1.Padding = New System.Windows.Forms.Padding(3)
        Me.TP1.Size = New System.Drawing.Size(420, 226)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "简单查询"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'TP2
        '
        Me.TP2.AutoScroll = True
        Me.TP2.Controls.Add(Me.pnlCondition)
        Me.TP2.Controls.Add(Me.TS)
        Me.TP2.Location = New System.Drawing.Point(4, 21)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New System.Windows.Forms.Padding(3)
        Me.TP2.Size = New System.Drawing.Size(420, 226)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "高级查询"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'pnlCondition
        '
        Me.pnlCondition.AutoScroll = True
        Me.pnlCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCondition.Location = New System.Drawing.Point(3, 28)
        Me.pnlCondition.Name = "pnlCondition"
        Me.pnlCondition.Size = New System.Drawing.Size(414, 195)
        Me.pnlCondition.TabIndex = 14
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnAdd, Me.TbtnClear})
        Me.TS.Location = New System.Drawing.Point(3, 3)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(414, 25)
        Me.TS.TabIndex = 15
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnAdd
        '
        Me.TbtnAdd.Image = CType(resources.GetObject("TbtnAdd.Image"), System.Drawing.Image)
        Me.TbtnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnAdd.Name = "TbtnAdd"
        Me.TbtnAdd.Size = New System.Drawing.Size(49, 22)
        Me.TbtnAdd.Text = "增加"
        '
        'TbtnClear
        '
        Me.TbtnClear.Image = CType(resources.GetObject("TbtnClear.Image"), System.Drawing.Image)
        Me.TbtnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnClear.Name = "TbtnClear"
        Me.TbtnClear.Size = New System.Drawing.Size(49, 22)
        Me.TbtnClear.Text = "清空"
        '
        'frmQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(428, 295)
        Me.Controls.Add(Me.TabCon)
        Me.Controls.Add(Me.pnl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuery"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "查询"
        Me.pnl.ResumeLayout(False)
        Me.TabCon.ResumeLayout(False)
        Me.TP2.ResumeLayout(False)
        Me.TP2.PerformLayout()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents btnDesign As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents TabCon As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents pnlCondition As System.Windows.Forms.Panel
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnClear As System.Windows.Forms.ToolStripButton
End Class
