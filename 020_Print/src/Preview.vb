' Entry point for printing: validates the report id and the data tables and runs a table upgrade
' once per process. It then adds the extra columns the header and body tables need, stores them
' with the report id in ReportMember's shared state, and shows the template chooser as a modal
' dialog.
Imports Print.ReportMember

Public Class Preview

    Shared CheckTable As Boolean

    Public Shared Sub Begin(ByVal cReportId As String, ByVal BiaoTou As DataTable, ByVal BiaoTi As DataTable)
        ' A cReportId of Nothing also compares equal to "" in Visual Basic, so it is rejected here
        ' too.
        If cReportId = "" Then MsgBox("报表编码不能为空", MsgBoxStyle.Information, "提示") : Exit Sub
        If BiaoTou Is Nothing And BiaoTi Is Nothing Then MsgBox("没有表头表体打印对象", MsgBoxStyle.Information, "提示") : Exit Sub

        If CheckTable = False Then
            Print.Dal.Upgrade.Create().UpgradeNew(Nothing)
            CheckTable = True
        End If

        If BiaoTou Is Nothing And BiaoTi IsNot Nothing Then
            ' With only a body table, the header becomes a full copy of it, schema and rows.
            BiaoTou = BiaoTi.Copy()
        End If

        ' Adding throws if the column already exists, so each column is added only when missing.
        If Not BiaoTou.Columns.Contains("报表标题") Then BiaoTou.Columns.Add("报表标题")
        AppendDefineColumn(BiaoTou)
        ' An empty header gets one blank row, so it always has at least one row.
        If BiaoTou.Rows.Count = 0 Then BiaoTou.Rows.Add(BiaoTou.NewRow())

        If BiaoTi IsNot Nothing Then AppendDefineColumn(BiaoTi)

        ReportMember.cReportId = cReportId
        dtBiaoTou = BiaoTou
        dtBiaoTi = BiaoTi

        Dim frm As New PreviewForm.frmChooseTemplate()
        frm.ShowDialog()

    End Sub

    Private Shared Sub AppendDefineColumn(ByVal dt As DataTable)
        If Not dt.Columns.Contains("自定义标签1") Then dt.Columns.Add("自定义标签1")
        If Not dt.Columns.Contains("自定义标签2") Then dt.Columns.Add("自定义标签2")
        If Not dt.Columns.Contains("自定义标签3") Then dt.Columns.Add("自定义标签3")
        If Not dt.Columns.Contains("自定义标签4") Then dt.Columns.Add("自定义标签4")
        If Not dt.Columns.Contains("自定义标签5") Then dt.Columns.Add("自定义标签5")
    End Sub

End Class
