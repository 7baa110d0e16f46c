<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPower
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPower))
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.dg1 = New Control.MyDataGridView
        Me.colUserName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TbtnSave = New System.Windows.Forms.ToolStripButton
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.TbtnRefresh = New System.Windows.Forms.ToolStripButton
        Me.TbtnExit = New System.Windows.Forms.ToolStripButton
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.TV = New Control.MyTreeView
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'colName
        '
        Me.colName.HeaderText = "用户名"
        Me.colName.Name = "colName"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(153, 25)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 409)
        Me.Splitter1.TabIndex = 34
        Me.Splitter1.TabStop = False
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUserName})
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Left
        Me.dg1.Location = New System.Drawing.Point(0, 25)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(153, 409)
        Me.dg1.TabIndex = 1
        '
        'colUserName
        '
        Me.colUserName.HeaderText = "用户名"
        Me.colUserName.Name = "colUserName"
        '
        'TbtnSave
        '
        Me.TbtnSave.Image = CType(resources.GetObject("TbtnSave.Image"), System.Drawing.Image)
        Me.TbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnSave.Name = "TbtnSave"
        Me.TbtnSave.Size = New System.Drawing.Size(49, 22)
        Me.TbtnSave.Text = "保存"
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TbtnSave, Me.TbtnRefresh, Me.TbtnExit})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(410, 25)
        Me.TS.TabIndex = 0
        Me.TS.Text = "ToolStrip1"
        '
        'TbtnRefresh
        '
        Me.TbtnRefresh.Image = CType(resources.GetObject("TbtnRefresh.Image"), System.Drawing.Image)
        Me.TbtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnRefresh.Name = "TbtnRefresh"
        Me.TbtnRefresh.Size = New System.Drawing.Size(49, 22)
        Me.TbtnRefresh.Text = "刷新"
        '
        'TbtnExit
        '
        Me.TbtnExit.Image = CType(resources.GetObject("TbtnExit.Image"), System.Drawing.Image)
        Me.TbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TbtnExit.Name = "TbtnExit"
        Me.TbtnExit.Size = New System.Drawing.Size(49, 22)
        Me.TbtnExit.Text = "退出"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(158, 3)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(72, 16)
        Me.chkAll.TabIndex = 3
        Me.chkAll.Text = "所有档案"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'TV
        '
        Me.TV.BackColor = System.Drawing.Color.White
        Me.TV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TV.CheckBoxes = True
        Me.TV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TV.Location = New System.Drawing.Point(158, 25)
        Me.TV.Name = "TV"
        Me.TV.Size = New System.Drawing.Size(252, 409)
        Me.TV.TabIndex = 2
        '
        'frmPower
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 434)
        Me.Controls.Add(Me.TV)
        Me.Controls.Add(Me.chkAll)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.dg1)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmPower"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "数据权限"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents TbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TbtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents colUserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TV As Control.MyTreeView

End Class
