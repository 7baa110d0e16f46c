Imports Xunit

''' <summary>打印: the template chooser, designer and preview that every voucher and report prints through.</summary>
Public Class PrintTests
    Private Shared Function Count(ByVal table As String) As Integer
        Return CInt(Common.DataBase.execCmd("select count(*) from " & table, Nothing))
    End Function

    <Fact>
    Public Sub TemplateDesignedSavedPreviewedAndDeletedWithItsColumns()
        Using db As New TestDb
            Dim head As New DataTable, lines As New DataTable
            head.Columns.Add("单据号")
            lines.Columns.Add("存货名称")
            lines.Columns.Add("数量", GetType(Double))
            lines.Rows.Add("螺栓", 12.5)
            Dim steps As Func(Of Form, Boolean)() = {Function(f As Form) f.Text = "选择模板" AndAlso Press(f, "增加"),
                         Function(f As Form) f.Text = "设计模板" AndAlso Tool(f, "TbtnBiaoTi"),
                         Function(f As Form) f.Text = "表体项目" AndAlso Press(f, "全选") AndAlso Press(f, "确定"),
                         Function(f As Form) f.Text = "设计模板" AndAlso Tool(f, "TbtnSave"),
                         Function(f As Form) Input(f, "保存", "发货单"),
                         Function(f As Form) f.Text = "设计模板" AndAlso Tool(f, "TbtnExit"),
                         Function(f As Form) f.Text = "选择模板" AndAlso Find(Of DataGridView)(f, "dg1").Rows.Count = 1 AndAlso Press(f, "预览"),
                         Function(f As Form) f.Text = "预览" AndAlso Tool(f, "TbtnExit")}
            Assert.Equal(steps.Length, Answer(Sub() Print.Preview.Begin("发货单", head, lines), steps))
            Assert.Equal(1, Count("__PrintTemplate"))
            ' both columns of the body and the five 自定义标签 Begin appends
            Assert.Equal(7, Count("__PrintTemplateBiaoTi"))

            head.Columns.Remove("报表标题")
            For i As Integer = 1 To 5
                head.Columns.Remove("自定义标签" & i)
                lines.Columns.Remove("自定义标签" & i)
            Next
            steps = {Function(f As Form) f.Text = "选择模板" AndAlso Press(f, "删除"),
                     Function(f As Form) Yes(f),
                     Function(f As Form) f.Text = "选择模板" AndAlso Find(Of DataGridView)(f, "dg1").Rows.Count = 0 AndAlso Press(f, "取消")}
            Assert.Equal(steps.Length, Answer(Sub() Print.Preview.Begin("发货单", head, lines), steps))
            Assert.Equal(0, Count("__PrintTemplate"))
            Assert.Equal(0, Count("__PrintTemplateBiaoTi"))
        End Using
    End Sub
End Class
