' Lets the user pick, preview, add, change, copy, delete and rename print templates for the
' current report in a grid. On load the grid column is bound first, then the template collection
' for ReportMember.cReportId is fetched and bound. Add, change, copy and a successful delete
' refetch that collection through ShowData. Preview, grid double-click and the Enter key all run
' through btn_Click, and an edited name cell is written back as soon as its edit ends.
Imports Common
Imports Print.Bll
Imports Print.Model
Imports Common.Functions

Namespace PreviewForm
Friend Class frmChooseTemplate

    ''' <summary>
    ''' Columns are not generated, so only the name column is bound, to the property name read from
    ''' TemplateInfo.PN. The grid and that column stay editable so names can be changed in place.
    ''' </summary>
    Private Sub IniDataGridView()
        dg1.AutoGenerateColumns = False
        dg1.ReadOnly = False
        cl_模板名.ReadOnly = False
        Dim pn As TemplateInfo.PropertyName = TemplateInfo.PN
        cl_模板名.DataPropertyName = pn.A03_cTemplateName
    End Sub

    Private Sub ShowData()
        Dim cols As TemplateInfoCollection = Bll.PrintTemplate.Create.getTemplateInfoCollection(ReportMember.cReportId)
        dg1.DataSource = cols
    End Sub

    Private Sub frmChooseTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.IniDataGridView()
        Me.ShowData()
    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click, btnCancel.Click, btnAdd.Click, btnDelete.Click, btnChange.Click, btnCopy.Click
        ' The handler dispatches on the sender's Name, so calls made from other handlers pass
        ' btnPreview as the sender to get the preview path.
        Select Case sender.Name
            Case btnPreview.Name
                If dg1.CurrentRow Is Nothing Then Return
                ' The form closes before the preview dialog opens, but the selected row's bound
                ' item is still read afterwards.
                Me.Close()
                Dim info As TemplateInfo = CType(dg1.CurrentRow.DataBoundItem, TemplateInfo)
                Dim f As New frmPreview(info.A01_TemplateId)
                f.ShowDialog()
            Case btnCancel.Name
                Me.Close()
            Case btnAdd.Name
                ' The Add button passes 0 in place of a selected template's id.
                Dim f As New frmDesignTemplate(0)
                f.ShowDialog()
                Me.ShowData()
            Case btnChange.Name
                If dg1.CurrentRow Is Nothing Then Return
                Dim info As TemplateInfo = CType(dg1.CurrentRow.DataBoundItem, TemplateInfo)
                Dim f As New frmDesignTemplate(info.A01_TemplateId)
                f.ShowDialog()
                Me.ShowData()
            Case btnDelete.Name
                If dg1.CurrentRow Is Nothing Then Return
                ' Only a No answer stops the delete. The grid is reloaded only when Delete returns
                ' Success.
                If Speer("确认要删除该模板吗?", "提示") = MsgBoxResult.No Then Return
                Dim info As TemplateInfo = CType(dg1.CurrentRow.DataBoundItem, TemplateInfo)
                If Bll.PrintTemplate.Create.Delete(info.A01_TemplateId) = ExecResult.Success Then
                    Me.ShowData()
                End If
            Case btnCopy.Name
                If dg1.CurrentRow Is Nothing Then Return
                Dim oldinfo As TemplateInfo = CType(dg1.CurrentRow.DataBoundItem, TemplateInfo)
                Dim newTemplateName As String = InputBox("请输入新的模板名称", "复制模板", "打印模板")
                ' An empty name skips the copy, and so does Cancel, because InputBox returns an
                ' empty string then.
                If newTemplateName <> "" Then
                    Dim oldAntemplateinfo As AnTemplateInfo = Bll.PrintTemplate.Create.getAnTemplateInfo(oldinfo.A01_TemplateId)
                    ' The fetched template is renamed and passed to Insert, so the copy keeps
                    ' everything but the name.
                    oldAntemplateinfo.TemplateInfo.A03_cTemplateName = newTemplateName
                    Bll.PrintTemplate.Create.Insert(oldAntemplateinfo)
                    Me.ShowData()
                End If
        End Select
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' EndEdit commits a pending cell edit, which raises CellEndEdit and saves it.
        dg1.EndEdit()
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        Me.btn_Click(Me.btnPreview, Nothing)
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim info As TemplateInfo = CType(dg1.CurrentRow.DataBoundItem, TemplateInfo)
        ' The row is written through Dal with Nothing as the second argument, and the grid is not
        ' reloaded.
        Dal.Template.Create.Update(info, Nothing)
    End Sub

    Private Sub dg1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dg1.KeyDown
        ' Enter acts the same as the Preview button.
        If e.KeyCode = Keys.Enter Then
            Me.btn_Click(Me.btnPreview, Nothing)
        End If
    End Sub
End Class
End Namespace
