Namespace PreviewForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreview))
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnPrint = New System.Windows.Forms.ToolStripButton
        Me.TbtnFirst = New System.Windows.Forms.ToolStripButton
        Me.TbtnPrevious = New System.Windows.Forms.ToolStripButton
        Me.TbtnNext = New System.Windows.Forms.ToolStripButton
        Me.TbtnLast = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.TcboSize = New System.Windows.Forms.ToolStripComboBox
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        Me.TlblShow = New System.Windows.Forms.ToolStripLabel
        Me.PPC = New System.Windows.Forms.PrintPreviewControl
        Me.PD = New System.Drawing.Printing.PrintDocument
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnPrint, Me.TbtnFirst, Me.TbtnPrevious, Me.TbtnNext, Me.TbtnLast, Me.ToolStripLabel1, Me.TcboSize, Me.TbtnExit, Me.TlblShow})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(569, 25)
        Me.TS.TabIndex = 0
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnPrint
        '
        Me.TbtnPrint.Image = CType(resources.GetObject("TbtnPrint.Image"), System.Drawing.Image)
        Me.TbtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnPrint.Name = "TbtnPrint"
        Me.TbtnPrint.Size = New System.Drawing.Size(67, 22)
        Me.TbtnPrint.Text = "打印(&P)"
        '
        'TbtnFirst
        '
        Me.TbtnFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TbtnFirst.Image = CType(resources.GetObject("TbtnFirst.Image"), System.Drawing.Image)
        Me.TbtnFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnFirst.Name = "TbtnFirst"
        Me.TbtnFirst.Size = New System.Drawing.Size(23, 22)
        Me.TbtnFirst.Text = "首张"
        '
        'TbtnPrevious
        '
        Me.TbtnPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TbtnPrevious.Image = CType(resources.GetObject("TbtnPrevious.Image"), System.Drawing.Image)
        Me.TbtnPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnPrevious.Name = "TbtnPrevious"
        Me.TbtnPrevious.Size = New System.Drawing.Size(23, 22)
        Me.TbtnPrevious.Text = "上张"
        '
        'TbtnNext
        '
        Me.TbtnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TbtnNext.Image = CType(resources.GetObject("TbtnNext.Image"), System.Drawing.Image)
        Me.TbtnNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnNext.Name = "TbtnNext"
        Me.TbtnNext.Size = New System.Drawing.Size(23, 22)
        Me.TbtnNext.Text = "下张"
        '
        'TbtnLast
        '
        Me.TbtnLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TbtnLast.Image = CType(resources.GetObject("TbtnLast.Image"), System.Drawing.Image)
        Me.TbtnLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnLast.Name = "TbtnLast"
        Me.TbtnLast.Size = New System.Drawing.Size(23, 22)
        Me.TbtnLast.Text = "末张"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripLabel1.Text = "大小"
        '
        'TcboSize
        '
        Me.TcboSize.Name = "TcboSize"
        Me.TcboSize.Size = New System.Drawing.Size(75, 25)
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(67, 22)
        Me.TbtnExit.Text = "关闭(&Q)"
        '
        'TlblShow
        '
        Me.TlblShow.Name = "TlblShow"
        Me.TlblShow.Size = New System.Drawing.Size(71, 22)
        Me.TlblShow.Text = "第1张 共1张"
        '
        'PPC
        '
        Me.PPC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PPC.Location = New System.Drawing.Point(0, 25)
        Me.PPC.Name = "PPC"
        Me.PPC.Size = New System.Drawing.Size(569, 381)
        Me.PPC.TabIndex = 1
        '
        'frmPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 406)
        Me.Controls.Add(Me.PPC)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "预览"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnPrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents PPC As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TlblShow As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PD As System.Drawing.Printing.PrintDocument
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TcboSize As System.Windows.Forms.ToolStripComboBox
End Class
End Namespace
