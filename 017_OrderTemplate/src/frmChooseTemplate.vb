Imports OrderTemplate.Model
Imports Common

''' <summary>
''' 单据设计: lists the templates of one voucher type and opens the designer on ParentObject.
''' </summary>
Friend Class frmChooseTemplate
    Public cOrderId As String
    Public ParentObject As Windows.Forms.Control

    Private Sub ShowData()
        dg1.AutoGenerateColumns = False
        cl_模板名.DataPropertyName = TemplateInfo.PN.A03_cTemplateName
        dg1.DataSource = OrderTemplate.Create().getTemplateInfoCollection(cOrderId)
    End Sub

    Private Sub frmChooseTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowData()
    End Sub

    Private Sub Design(ByVal TemplateId As Integer)
        Dim f As New frmDesignTemplate
        f.cOrderId = cOrderId
        f.TemplateId = TemplateId
        f.ParentObject = ParentObject
        f.ShowDialog()
        ShowData()
    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, btnChange.Click, btnDelete.Click, btnCancel.Click
        Select Case sender.Name
            Case btnAdd.Name
                ' A new template starts as the voucher form's own layout, so the first one saved on
                ' an empty database shows every field the form has.
                Dim s As String = InputBox("请输入模板名称", "增加", "单据模板")
                If s = "" Then Return
                Dim Info As New AnTemplateInfo
                Info.TemplateInfo = New TemplateInfo
                Info.TemplateInfo.A02_cOrderId = cOrderId
                Info.TemplateInfo.A03_cTemplateName = s
                Info.BiaoTiInfos = Share.BiaoTis(ParentObject)
                Info.BiaoTouInfos = Share.BiaoTous(ParentObject)
                ' The voucher form keeps on its panel only the fields its type uses, and is not shown
                ' yet (so each field reads as hidden): every field on the panel starts shown.
                For Each b As BiaoTouInfo In Info.BiaoTouInfos
                    b.A10_bShow = True
                Next
                If Bll.OrderTemplate.Create.Insert(Info) <> ExecResult.Success Then Return
                Design(Dal.Template.Create.getMaxId(Nothing))
            Case btnChange.Name
                If dg1.CurrentRow Is Nothing Then Return
                Design(CType(dg1.CurrentRow.DataBoundItem, TemplateInfo).A01_TemplateId)
            Case btnDelete.Name
                If dg1.CurrentRow Is Nothing Then Return
                If MsgBox("确认要删除该模板吗?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "提示") = MsgBoxResult.No Then Return
                Bll.OrderTemplate.Create.Delete(CType(dg1.CurrentRow.DataBoundItem, TemplateInfo).A01_TemplateId)
                ShowData()
            Case btnCancel.Name
                Close()
        End Select
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        btn_Click(btnChange, Nothing)
    End Sub
End Class
