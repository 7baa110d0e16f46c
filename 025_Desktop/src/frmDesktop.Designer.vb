<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesktop
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuReName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuProperty = New System.Windows.Forms.ToolStripMenuItem
        Me.CM.SuspendLayout()
        Me.SuspendLayout()
        '
        'CM
        '
        Me.CM.Items.AddRange( _
        New System.Windows.Forms.ToolStripItem() {Me.MenuOpen, _
                Me.MenuDelete, _
                Me.MenuReName, _
                Me.MenuProperty})
        Me.CM.Name = "CM"
        Me.CM.Size = New System.Drawing.Size(153, 114)
        '
        'MenuOpen
        '
        Me.MenuOpen.Name = "MenuOpen"
        Me.MenuOpen.Size = New System.Drawing.Size(152, 22)
        Me.MenuOpen.Text = "打开(&O)"
        '
        'MenuDelete
        '
        Me.MenuDelete.Name = "MenuDelete"
        Me.MenuDelete.Size = New System.Drawing.Size(152, 22)
        Me.MenuDelete.Text = "删除(&D)"
        '
        'MenuReName
        '
        Me.MenuReName.Name = "MenuReName"
        Me.MenuReName.Size = New System.Drawing.Size(152, 22)
        Me.MenuReName.Text = "重命名(&M)"
        '
        'MenuProperty
        '
        Me.MenuProperty.Name = "MenuProperty"
        Me.MenuProperty.Size = New System.Drawing.Size(152, 22)
        Me.MenuProperty.Text = "属性(&R)"
        '
        'frmDesktop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.ForeColor = System.Drawing.Color.LightBlue
        Me.Name = "frmDesktop"
        Me.Text = "桌面"
        Me.CM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuReName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.ToolStripMenuItem
End Class
