' Dialog for adding or changing one report entry. The constructor sets the mode first, then keeps
' the passed model and copies its code and name into the text boxes. Later, the ReportInfo getter
' builds a fresh model from those boxes plus values kept from the original. Saving first checks
' for empty fields. In add mode it then checks the code, inserts the entry and marks the parent as
' not last level; in change mode it updates the entry. Both go through the business layer, and the
' form closes only on success.
Imports Common.Db.VB.Execute
Imports Common.Db.VB


Partial Friend Class frmReportEdit
    Private _EditType As Boolean
    Private mdlBK As Model.ReportInfo


    Public Sub New(ByVal EditType As Boolean, ByVal ReportInfo As Model.ReportInfo)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        Me.EditType = EditType
        mdlBK = ReportInfo
        Me.ReportInfo = ReportInfo
    End Sub
    Private Sub IniToolStrip()
        Me.TS.T06_Save.Visible = True
        Me.TS.T07_Cancel.Visible = True
    End Sub
    Private Property EditType() As Boolean
        Get
            Return _EditType
        End Get
        Set(ByVal value As Boolean)
            _EditType = value
            If value = False Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = True Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                ' In change mode the code box is locked, so only the name can be changed.
                Me.txtCode.Enabled = False
            End If
        End Set
    End Property
    Private Property ReportInfo() As Model.ReportInfo
        Get
            Dim dlu As New Model.ReportInfo
            With dlu.Nuke()
                .A01_cReportCode = Me.txtCode.Text.Trim
                .A02_cReportName = Me.txtName.Text.Trim
                If EditType = False Then
                    ' A new entry takes its level from its code and starts as last level; its
                    ' query string stays unset.
                    .A03_iGrade = frmReport.getGrade(.A01_cReportCode)
                    .A04_bEnd = True
                Else
                    ' Editing keeps the level, last-level flag and query string from the model
                    ' passed to the constructor, since this form shows none of them.
                    .A03_iGrade = mdlBK.A03_iGrade
                    .A04_bEnd = mdlBK.A04_bEnd
                    .A05_cQueryString = mdlBK.A05_cQueryString
                End If
            End With
            Return dlu
        End Get
        Set(ByVal value As Model.ReportInfo)
            Me.txtCode.Text = value.A01_cReportCode
            Me.txtName.Text = value.A02_cReportName
        End Set
    End Property

    Private Sub frmReportEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked

        Select Case e.ClickedItem.Name
            Case TS.T06_Save.Name
                If Me.txtCode.Text.Trim = "" Then
                    Common.Debug.myMsg("报表编码不能为空", "提示")
                    Exit Sub
                End If
                If Me.txtName.Text.Trim = "" Then
                    Common.Debug.myMsg("报表名称不能为空", "提示")
                    Exit Sub
                End If
                ' Built here from the text boxes, so the trimmed code and name are what gets
                ' saved.
                Dim dlu = ReportInfo
                If EditType = False Then
                    If frmReport.isPass(Me.txtCode.Text) = False Then
                        Common.Debug.myMsg("非法编码", "提示")
                        Exit Sub
                    End If
                    If Bll.Report.Create.Insert(dlu) = Common.ExecResult.Success Then
                        ' The parent, found from the entered code, is no longer a last level.
                        Dim ParentCode As String = frmReport.getParentCode(Me.txtCode.Text)
                        frmReport.UpdateGradeBase(ParentCode, False)
                        Me.Close()
                    End If
                ElseIf EditType = True Then
                    ' On any result other than Success, the form stays open with the entered
                    ' values.
                    If Bll.Report.Create.Update(dlu) = Common.ExecResult.Success Then
                        Me.Close()
                    End If
                End If


            Case TS.T07_Cancel.Name
                Close()
        End Select
    End Sub
End Class
