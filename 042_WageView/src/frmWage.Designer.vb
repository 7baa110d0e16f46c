<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWage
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TS = New Control.MyToolStrip()
        Me.pnlHead = New System.Windows.Forms.Panel()
        Me.txtWT = New Control.MyTextBox()
        Me.txtYear = New Control.MyTextBox()
        Me.txtMonth = New Control.MyTextBox()
        Me.lblChecked = New System.Windows.Forms.Label()
        Me.dg = New Control.MyDataGridView()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHead.SuspendLayout()
        Me.SuspendLayout()
        '
        'TS
        '
        Me.TS.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(640, 25)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 0
        '
        'pnlHead
        '
        Me.pnlHead.Controls.Add(Me.txtWT)
        Me.pnlHead.Controls.Add(Me.txtYear)
        Me.pnlHead.Controls.Add(Me.txtMonth)
        Me.pnlHead.Controls.Add(Me.lblChecked)
        Me.pnlHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHead.Location = New System.Drawing.Point(0, 25)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(640, 32)
        Me.pnlHead.TabIndex = 1
        '
        'txtWT
        '
        Me.txtWT.Caption = "工资类别"
        Me.txtWT.Location = New System.Drawing.Point(8, 5)
        Me.txtWT.Name = "txtWT"
        Me.txtWT.Size = New System.Drawing.Size(200, 21)
        Me.txtWT.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtWT.TabIndex = 0
        '
        'txtYear
        '
        Me.txtYear.Caption = "年"
        Me.txtYear.Location = New System.Drawing.Point(220, 5)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(90, 21)
        Me.txtYear.TextBoxType = Control.TextBoxType.ForbidChinese
        Me.txtYear.TabIndex = 1
        '
        'txtMonth
        '
        Me.txtMonth.Caption = "月"
        Me.txtMonth.Location = New System.Drawing.Point(320, 5)
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.Size = New System.Drawing.Size(70, 21)
        Me.txtMonth.TextBoxType = Control.TextBoxType.ForbidChinese
        Me.txtMonth.TabIndex = 2
        '
        'lblChecked
        '
        Me.lblChecked.AutoSize = True
        Me.lblChecked.ForeColor = System.Drawing.Color.Red
        Me.lblChecked.Location = New System.Drawing.Point(400, 9)
        Me.lblChecked.Name = "lblChecked"
        '
        'dg
        '
        Me.dg.BackgroundColor = System.Drawing.Color.White
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg.ColumnHeadersHeight = 25
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 57)
        Me.dg.Name = "dg"
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.RowHeadersWidth = 25
        Me.dg.RowTemplate.Height = 20
        Me.dg.Size = New System.Drawing.Size(640, 383)
        Me.dg.TabIndex = 2
        '
        'frmWage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 440)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlHead)
        Me.Controls.Add(Me.TS)
        Me.Name = "frmWage"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHead.ResumeLayout(False)
        Me.pnlHead.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents txtWT As Control.MyTextBox
    Friend WithEvents txtYear As Control.MyTextBox
    Friend WithEvents txtMonth As Control.MyTextBox
    Friend WithEvents lblChecked As System.Windows.Forms.Label
    Friend WithEvents dg As Control.MyDataGridView
End Class
