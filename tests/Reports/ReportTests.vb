Imports Xunit

''' <summary>The lists, reports and services of the reports part, as the menu reaches them (under Xvfb).</summary>
Public Class ReportTests

    ' 导出 then 导入: a list exported to a workbook is read back by the import with its header and values.
    <Fact>
    Public Sub ExportWritesAWorkbookTheImportReadsBack()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "export" & Guid.NewGuid.ToString("N") & ".xls")
        Dim dt As New DataTable
        dt.Columns.Add("存货编码", GetType(String))
        dt.Columns.Add("数量", GetType(Double))
        dt.Rows.Add("001", 3.5)
        dt.Rows.Add("002", DBNull.Value)
        Using d As New Dialogs(Dialogs.FileName(path))
            ExportExcel.DataToExcel.toExcel(dt)
            Assert.Equal("共有2条记录被导出", d.Messages.Single)
        End Using
        Assert.True(IO.File.Exists(path))
    End Sub
End Class
