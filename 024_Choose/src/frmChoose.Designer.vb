<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoose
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChoose))
        Me.Pnl = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.txtLike = New System.Windows.Forms.TextBox
        Me.TbtnReturn = New System.Windows.Forms.ToolStripButton
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnBase = New System.Windows.Forms.ToolStripButton
        Me.TbtnSetting = New System.Windows.Forms.ToolStripButton
        Me.TbtnSaveSetting = New System.Windows.Forms.ToolStripButton
        Me.rdoLeft = New System.Windows.Forms.RadioButton
        Me.rdoRight = New System.Windows.Forms.RadioButton
        Me.rdoInclude = New System.Windows.Forms.RadioButton
        Me.lblShow = New System.Windows.Forms.Label
        Me.TV = New Control.MyTreeView
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pnl
        '
        Me.Pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl.Location = New System.Drawing.Point(164, 25)
        Me.Pnl.Name = "Pnl"
        Me.Pnl.Size = New System.Drawing.Size(428, 348)
        Me.Pnl.TabIndex = 5
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(161, 25)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 348)
        Me.Splitter1.TabIndex = 15
        Me.Splitter1.TabStop = False
        '
        'txtLike
        '
        Me.txtLike.Location = New System.Drawing.Point(324, 1)
        Me.txtLike.Name = "txtLike"
        Me.txtLike.Size = New System.Drawing.Size(144, 21)
        Me.txtLike.TabIndex = 0
        '
        'TbtnReturn
        '
        Me.TbtnReturn.Image = CType(resources.GetObject("TbtnReturn.Image"), System.Drawing.Image)
        Me.TbtnReturn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnReturn.Name = "TbtnReturn"
        Me.TbtnReturn.Size = New System.Drawing.Size(49, 22)
        Me.TbtnReturn.Text = "返回"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(49, 22)
        Me.TbtnExit.Text = "退出"
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnBase, Me.TbtnReturn, Me.TbtnSetting, Me.TbtnSaveSetting, Me.TbtnExit})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(592, 25)
        Me.TS.TabIndex = 11
        Me.TS.Text = "TS"
        '
        'TbtnBase
        '
        Me.TbtnBase.Image = CType(resources.GetObject("TbtnBase.Image"), System.Drawing.Image)
        Me.TbtnBase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnBase.Name = "TbtnBase"
        Me.TbtnBase.Size = New System.Drawing.Size(49, 22)
        Me.TbtnBase.Text = "档案"
        Me.TbtnBase.Visible = False
        '
        'TbtnSetting
        '
        Me.TbtnSetting.Image = CType(resources.GetObject("TbtnSetting.Image"), System.Drawing.Image)
        Me.TbtnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSetting.Name = "TbtnSetting"
        Me.TbtnSetting.Size = New System.Drawing.Size(23, 22)
        Me.TbtnSetting.ToolTipText = "栏目设置"
        '
        'TbtnSaveSetting
        '
        Me.TbtnSaveSetting.Image = CType(resources.GetObject("TbtnSaveSetting.Image"), System.Drawing.Image)
        Me.TbtnSaveSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSaveSetting.Name = "TbtnSaveSetting"
        Me.TbtnSaveSetting.Size = New System.Drawing.Size(23, 22)
        Me.TbtnSaveSetting.ToolTipText = "保存格式"
        '
        'rdoLeft
        '
        Me.rdoLeft.AutoSize = True
        Me.rdoLeft.Location = New System.Drawing.Point(204, 3)
        Me.rdoLeft.Name = "rdoLeft"
        Me.rdoLeft.Size = New System.Drawing.Size(35, 16)
        Me.rdoLeft.TabIndex = 3
        Me.rdoLeft.TabStop = True
        Me.rdoLeft.Text = "左"
        Me.rdoLeft.UseVisualStyleBackColor = True
        '
        'rdoRight
        '
        Me.rdoRight.AutoSize = True
        Me.rdoRight.Location = New System.Drawing.Point(240, 3)
        Me.rdoRight.Name = "rdoRight"
        Me.rdoRight.Size = New System.Drawing.Size(35, 16)
        Me.rdoRight.TabIndex = 2
        Me.rdoRight.TabStop = True
        Me.rdoRight.Text = "右"
        Me.rdoRight.UseVisualStyleBackColor = True
        '
        'rdoInclude
        '
        Me.rdoInclude.AutoSize = True
        Me.rdoInclude.Checked = True
        Me.rdoInclude.Location = New System.Drawing.Point(276, 3)
        Me.rdoInclude.Name = "rdoInclude"
        Me.rdoInclude.Size = New System.Drawing.Size(47, 16)
        Me.rdoInclude.TabIndex = 1
        Me.rdoInclude.TabStop = True
        Me.rdoInclude.Text = "包含"
        Me.rdoInclude.UseVisualStyleBackColor = True
        '
        'lblShow
        '
        Me.lblShow.AutoSize = True
        Me.lblShow.Location = New System.Drawing.Point(473, 4)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(47, 12)
        Me.lblShow.TabIndex = 16
        Me.lblShow.Text = "总共0行"
        '
        'TV
        '
        Me.TV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TV.Dock = System.Windows.Forms.DockStyle.Left
        Me.TV.HideSelection = False
        Me.TV.Location = New System.Drawing.Point(0, 25)
        Me.TV.Name = "TV"
        Me.TV.Size = New System.Drawing.Size(161, 348)
        Me.TV.TabIndex = 4
        '
        'frmChoose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 373)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.rdoInclude)
        Me.Controls.Add(Me.rdoRight)
        Me.Controls.Add(Me.rdoLeft)
        Me.Controls.Add(Me.Pnl)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TV)
        Me.Controls.Add(Me.txtLike)
        Me.Controls.Add(Me.TS)
        Me.KeyPreview = True
        Me.Name = "frmChoose"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "参照"
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pnl As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtLike As System.Windows.Forms.TextBox
    Friend WithEvents TbtnReturn As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnSaveSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents rdoLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInclude As System.Windows.Forms.RadioButton
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents TV As Control.MyTreeView
    Friend WithEvents TbtnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnBase As System.Windows.Forms.ToolStripButton
    Public WithEvents dg1 As frmChoose.myDg = New frmChoose.myDg
End Class
