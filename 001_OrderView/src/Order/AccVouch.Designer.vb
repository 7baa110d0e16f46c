Namespace Order
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccVouch
#Region " Windows Form 设计器生成的代码 "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblDefHeader As System.Windows.Forms.Label
    Friend WithEvents dg1 As Control.MyDataGridView
    Friend WithEvents txtCode As Control.MyTextBox
    Friend WithEvents txtDate As Control.MyTextBox
    Friend WithEvents txtDoc As Control.MyTextBox
    Friend WithEvents txtMaker As Control.MyTextBox
    Friend WithEvents txtChecker As Control.MyTextBox
    Friend WithEvents txtCheckDate As Control.MyTextBox
    Friend WithEvents txtPZTypeName As Control.MyTextBox
    Friend WithEvents TS As Control.MyToolStrip
    Friend WithEvents colMemo As Control.DataGridViewZoomColumn
    Friend WithEvents colKeMuCode As Control.DataGridViewZoomColumn
    Friend WithEvents colKeMuName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDF As System.Windows.Forms.DataGridViewTextBoxColumn
    'Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改此过程。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnl = New System.Windows.Forms.Panel
        Me.lblDefHeader = New System.Windows.Forms.Label
        Me.dg1 = New Control.MyDataGridView
        Me.txtCode = New Control.MyTextBox
        Me.txtDate = New Control.MyTextBox
        Me.txtDoc = New Control.MyTextBox
        Me.txtMaker = New Control.MyTextBox
        Me.txtChecker = New Control.MyTextBox
        Me.txtCheckDate = New Control.MyTextBox
        Me.txtPZTypeName = New Control.MyTextBox
        Me.TS = New Control.MyToolStrip
        Me.colMemo = New Control.DataGridViewZoomColumn
        Me.colKeMuCode = New Control.DataGridViewZoomColumn
        Me.colKeMuName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colJF = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDF = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnl.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.Snow
        Me.pnl.Controls.Add(Me.lblDefHeader)
        Me.pnl.Controls.Add(Me.dg1)
        Me.pnl.Controls.Add(Me.txtCode)
        Me.pnl.Controls.Add(Me.txtDate)
        Me.pnl.Controls.Add(Me.txtDoc)
        Me.pnl.Controls.Add(Me.txtMaker)
        Me.pnl.Controls.Add(Me.txtChecker)
        Me.pnl.Controls.Add(Me.txtCheckDate)
        Me.pnl.Controls.Add(Me.txtPZTypeName)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(718, 443)
        Me.pnl.TabIndex = 21
        '
        'lblDefHeader
        '
        Me.lblDefHeader.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefHeader.Location = New System.Drawing.Point(280, 12)
        Me.lblDefHeader.Name = "lblDefHeader"
        Me.lblDefHeader.Size = New System.Drawing.Size(140, 26)
        Me.lblDefHeader.TabIndex = 0
        Me.lblDefHeader.Text = "记帐凭证"
        '
        'dg1
        '
        Me.dg1.BackgroundColor = System.Drawing.Color.Snow
        Me.dg1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dg1.ColumnHeadersHeight = 25
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMemo, Me.colKeMuCode, Me.colKeMuName, Me.colJF, Me.colDF})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg1.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg1.Location = New System.Drawing.Point(18, 119)
        Me.dg1.Name = "dg1"
        Me.dg1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dg1.RowHeadersWidth = 25
        Me.dg1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg1.RowTemplate.Height = 20
        Me.dg1.Size = New System.Drawing.Size(680, 255)
        Me.dg1.TabIndex = 4
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCode.Caption = "凭 证 号"
        Me.txtCode.CaptionColor = System.Drawing.Color.Black
        Me.txtCode.Location = New System.Drawing.Point(18, 51)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCode.SelectionStart = 0
        Me.txtCode.Size = New System.Drawing.Size(167, 21)
        Me.txtCode.TabIndex = 0
        Me.txtCode.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCode.Value = Nothing
        '
        'txtDate
        '
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDate.Caption = "单据日期"
        Me.txtDate.CaptionColor = System.Drawing.Color.Black
        Me.txtDate.Location = New System.Drawing.Point(216, 51)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDate.SelectionStart = 0
        Me.txtDate.Size = New System.Drawing.Size(192, 21)
        Me.txtDate.TabIndex = 1
        Me.txtDate.TextBoxType = Control.TextBoxType.TypeTime
        Me.txtDate.Value = Nothing
        '
        'txtDoc
        '
        Me.txtDoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDoc.Caption = "附单据数"
        Me.txtDoc.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtDoc.Location = New System.Drawing.Point(18, 81)
        Me.txtDoc.Name = "txtDoc"
        Me.txtDoc.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDoc.SelectionStart = 0
        Me.txtDoc.Size = New System.Drawing.Size(167, 21)
        Me.txtDoc.TabIndex = 3
        Me.txtDoc.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtDoc.Value = Nothing
        '
        'txtMaker
        '
        Me.txtMaker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaker.Caption = "制 单 人"
        Me.txtMaker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtMaker.Location = New System.Drawing.Point(16, 394)
        Me.txtMaker.Name = "txtMaker"
        Me.txtMaker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtMaker.SelectionStart = 0
        Me.txtMaker.Size = New System.Drawing.Size(134, 21)
        Me.txtMaker.TabIndex = 5
        Me.txtMaker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtMaker.Value = Nothing
        '
        'txtChecker
        '
        Me.txtChecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChecker.Caption = "审 核 人"
        Me.txtChecker.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtChecker.Location = New System.Drawing.Point(159, 394)
        Me.txtChecker.Name = "txtChecker"
        Me.txtChecker.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtChecker.SelectionStart = 0
        Me.txtChecker.Size = New System.Drawing.Size(134, 21)
        Me.txtChecker.TabIndex = 6
        Me.txtChecker.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtChecker.Value = Nothing
        '
        'txtCheckDate
        '
        Me.txtCheckDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCheckDate.Caption = "审核日期"
        Me.txtCheckDate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtCheckDate.Location = New System.Drawing.Point(305, 394)
        Me.txtCheckDate.Name = "txtCheckDate"
        Me.txtCheckDate.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtCheckDate.SelectionStart = 0
        Me.txtCheckDate.Size = New System.Drawing.Size(134, 21)
        Me.txtCheckDate.TabIndex = 7
        Me.txtCheckDate.TextBoxType = Control.TextBoxType.TypeNormal
        Me.txtCheckDate.Value = Nothing
        '
        'txtPZTypeName
        '
        Me.txtPZTypeName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPZTypeName.Caption = "凭证类别"
        Me.txtPZTypeName.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.txtPZTypeName.Location = New System.Drawing.Point(466, 51)
        Me.txtPZTypeName.Name = "txtPZTypeName"
        Me.txtPZTypeName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPZTypeName.SelectionStart = 0
        Me.txtPZTypeName.Size = New System.Drawing.Size(177, 21)
        Me.txtPZTypeName.TabIndex = 2
        Me.txtPZTypeName.TextBoxType = Control.TextBoxType.TypeZoom
        Me.txtPZTypeName.Value = Nothing
        '
        'TS
        '
        Me.TS.Checked = False
        Me.TS.Closed = False
        Me.TS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS.Size = New System.Drawing.Size(718, 0)
        Me.TS.State = Control.MyToolStrip.ToolStripState.Browse
        Me.TS.TabIndex = 22
        Me.TS.Text = "MyToolStrip1"
        '
        'colMemo
        '
        Me.colMemo.HeaderText = "摘要"
        Me.colMemo.Name = "colMemo"
        Me.colMemo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colMemo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colMemo.Text = Nothing
        Me.colMemo.Value = Nothing
        Me.colMemo.Width = 200
        '
        'colKeMuCode
        '
        Me.colKeMuCode.HeaderText = "科目编码"
        Me.colKeMuCode.Name = "colKeMuCode"
        Me.colKeMuCode.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colKeMuCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colKeMuCode.Text = Nothing
        Me.colKeMuCode.Value = Nothing
        Me.colKeMuCode.Width = 80
        '
        'colKeMuName
        '
        Me.colKeMuName.HeaderText = "科目名称"
        Me.colKeMuName.Name = "colKeMuName"
        Me.colKeMuName.ReadOnly = True
        Me.colKeMuName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colKeMuName.Width = 150
        '
        'colJF
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colJF.DefaultCellStyle = DataGridViewCellStyle4
        Me.colJF.HeaderText = "借方金额"
        Me.colJF.Name = "colJF"
        Me.colJF.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colDF
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colDF.DefaultCellStyle = DataGridViewCellStyle5
        Me.colDF.HeaderText = "贷方金额"
        Me.colDF.Name = "colDF"
        Me.colDF.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AccVouch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 443)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.TS)
        Me.Name = "AccVouch"
        Me.Text = "凭证"
        Me.pnl.ResumeLayout(False)
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
End Namespace
