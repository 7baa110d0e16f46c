<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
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
        Me.TV = New Control.MyTreeView
        Me.txtQuery = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TS = New Control.MyToolStrip
        Me.Tab = New System.Windows.Forms.TabControl
        Me.TPQueryString = New System.Windows.Forms.TabPage
        Me.TPTest = New System.Windows.Forms.TabPage
        Me.dg1 = New Control.MyDataGridView
        Me.Tab.SuspendLayout()
        Me.TPQueryString.SuspendLayout()
        Me.TPTest.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TV
        '
        Me.TV.Dock = System.Windows.Forms.DockStyle.Top
        Me.TV.HideSelection = False
        Me.TV.Location = New System.Drawing.Point(0, 25)
        Me.TV.Name = "TV"
        Me.TV.Size = New System.Drawing.Size(742, 210)
        Me.TV.TabIndex = 8
        '
        'txtQuery
        '
        Me.txtQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtQuery.Location = New System.Drawing.Point(3, 3)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(728, 254)
        Me.txtQuery.TabIndex = 9
        Me.txtQuery.Text = ""
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 235)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(742, 3)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(742, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 12
        Me.TS.Text = "MyToolStrip1"
        '
        'Tab
        '
        Me.Tab.Controls.Add(Me.TPQueryString)
        Me.Tab.Controls.Add(Me.TPTest)
        Me.Tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab.Location = New System.Drawing.Point(0, 238)
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(742, 285)
        Me.Tab.TabIndex = 13
        '
        'TPQueryString
        '
        Me.TPQueryString.Controls.Add(Me.txtQuery)
        Me.TPQueryString.Location = New System.Drawing.Point(4, 21)
        Me.TPQueryString.Name = "TPQueryString"
        Me.TPQueryString.Padding = New System.Windows.Forms.Padding(3)
        Me.TPQueryString.Size = New System.Drawing.Size(734, 260)
        Me.TPQueryString.TabIndex = 0
        Me.TPQueryString.Text = "SQL语句"
        Me.TPQueryString.UseVisualStyleBackColor = True
        '
        'TPTest
        '
        Me.TPTest.Controls.Add(Me.dg1)
        Me.TPTest.Location = New System.Drawing.Point(4, 21)
        Me.TPTest.Name = "TPTest"
        Me.TPTest.Padding = New System.Windows.Forms.Padding(3)
        Me.TPTest.Size = New System.Drawing.Size(734, 238)
        Me.TPTest.TabIndex = 1
        Me.TPTest.Text = "预览"
        Me.TPTest.UseVisualStyleBackColor = True
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.White
        Me.dg1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(3, 3)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(728, 232)
        Me.dg1.TabIndex = 16
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 523)
        Me.Controls.Add(Me.Tab)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TV)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmReport"
        Me.Text = "帐表管理"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Tab.ResumeLayout(False)
        Me.TPQueryString.ResumeLayout(False)
        Me.TPTest.ResumeLayout(False)
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TV As Control.MyTreeView
    Friend WithEvents txtQuery As System.Windows.Forms.RichTextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents Tab As System.Windows.Forms.TabControl
    Friend WithEvents TPQueryString As System.Windows.Forms.TabPage
    Friend WithEvents TPTest As System.Windows.Forms.TabPage
    Friend WithEvents dg1 As Control.MyDataGridView
End Class
