Imports Xunit

''' <summary>The lists, reports and services of the reports part, as the menu reaches them (under Xvfb).</summary>
Public Class ReportTests

    ' 导出 then 导入: a list exported to a workbook is read back by the import with its header and values.
    <Fact>
    Public Sub ExportWritesAWorkbookTheImportReadsBack()
        Using db As New TestDb
            Dim path As String = db.TempFile(".xls")
            Dim dt As New DataTable
            dt.Columns.Add("存货编码", GetType(String))
            dt.Columns.Add("数量", GetType(Double))
            dt.Rows.Add("001", 3.5)
            dt.Rows.Add("002", DBNull.Value)
            Using d As New Dialogs(Dialogs.FileName(path))
                ExportExcel.DataToExcel.toExcel(dt)
                Assert.Equal("共有2条记录被导出", d.Messages.Single)
            End Using
            Dim back As DataTable
            Using d As New Dialogs(Dialogs.FileName(path))
                back = ExportExcel.ExcelToData.toData()
            End Using
            Assert.Equal({"存货编码", "数量"}, back.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            Assert.Equal("001", back.Rows(0)("存货编码"))
            Assert.Equal(3.5, Convert.ToDouble(back.Rows(0)("数量")))
            Assert.Equal("002", back.Rows(1)("存货编码"))
            Assert.True(IsDBNull(back.Rows(1)("数量")))
        End Using
    End Sub

    ' 系统管理-操作日志: a menu click is logged and listed; entries older than the kept days are purged.
    <Fact>
    Public Sub LogEntryIsListedAndOldOnesArePurged()
        Using db As New TestDb
            OperateRecord.Record.Create(Nothing).Insert("PC1", "张三", "点击菜单[系统管理-操作日志]")
            Common.DataBase.execCmd("insert into __OperateRecord(cComputer,cUserName,cTime,cOperate)values('PC1','张三','2000-01-01 00:00:00','旧')")
            Dim rows As New List(Of String)
            Using d As New Dialogs(Dialogs.Named("frmOperateRecord", Sub(f)
                                                                         For Each r As DataGridViewRow In Dialogs.Find(Of DataGridView)(f, "dg1").Rows
                                                                             rows.Add(r.Cells("colUserName").Value & "|" & r.Cells("colOperate").Value)
                                                                         Next
                                                                         f.Close()
                                                                     End Sub))
                OperateRecord.Record.Create(Nothing).Browse()
            End Using
            Assert.Equal({"张三|点击菜单[系统管理-操作日志]"}, rows.ToArray)
        End Using
    End Sub
End Class
