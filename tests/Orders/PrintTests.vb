Imports Xunit

''' <summary>打印: the template chooser, designer and preview that every voucher and report prints through.</summary>
Public Class PrintTests
    Private Shared Function Count(ByVal table As String) As Integer
        Return CInt(Common.DataBase.execCmd("select count(*) from " & table, Nothing))
    End Function

    ''' <summary>the (Friend) dialog named name: clicks its tool strip item, or presses its button, called item</summary>
    Friend Shared Function Press(ByVal name As String, ByVal item As String) As Func(Of Form, Boolean)
        Return Dialogs.Named(name, Sub(f)
                                       For Each s As ToolStrip In f.Controls.OfType(Of ToolStrip)
                                           ' PerformClick raises no ItemClicked on Mono
                                           If s.Items.ContainsKey(item) Then s.GetType.GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s, {New ToolStripItemClickedEventArgs(s.Items(item))}) : Return
                                       Next
                                       Dialogs.Click(f, item)
                                   End Sub)
    End Function

    ''' <summary>an InputBox titled title: types text and confirms</summary>
    Friend Shared Function Input(ByVal title As String, ByVal text As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.Text <> title OrElse Not f.Controls.OfType(Of TextBox).Any Then Return False
                   f.Controls.OfType(Of TextBox).First.Text = text
                   Return Dialogs.Click(f, "OK")
               End Function
    End Function

    <Fact>
    Public Sub TemplateDesignedSavedPreviewedAndDeletedWithItsColumns()
        Using db As New TestDb
            Dim head As New DataTable, lines As New DataTable
            head.Columns.Add("单据号")
            lines.Columns.Add("存货名称")
            lines.Columns.Add("数量", GetType(Double))
            lines.Rows.Add("螺栓", 12.5)
            Using d As New Dialogs(Press("frmChooseTemplate", "增加(A)"), Press("frmDesignTemplate", "TbtnBiaoTi"),
                                   Press("frmChooseBiaoTi", "全选(A)"), Press("frmChooseBiaoTi", "确定(O)"),
                                   Press("frmDesignTemplate", "TbtnSave"), Input("保存", "发货单"), Press("frmDesignTemplate", "TbtnExit"),
                                   Press("frmChooseTemplate", "预览(O)"), Press("frmPreview", "TbtnExit"))
                Print.Preview.Begin("发货单", head, lines)
            End Using
            Assert.Equal(1, Count("__PrintTemplate"))
            ' both columns of the body and the five 自定义标签 that Begin appends
            Assert.Equal(7, Count("__PrintTemplateBiaoTi"))

            Using d As New Dialogs(Press("frmChooseTemplate", "删除(D)"), Press("frmChooseTemplate", "取消(C)"))
                Print.Preview.Begin("发货单", New DataTable, Nothing)
            End Using
            Assert.Equal(0, Count("__PrintTemplate"))
            Assert.Equal(0, Count("__PrintTemplateBiaoTi"))
        End Using
    End Sub

    ''' <summary>
    ''' 预览 then 打印 of lines under a new template, the print dialog answered by answer: the text of the PDF that
    ''' the PDF queue of test.sh writes (cups-pdf, into ~/PDF of the user who prints), and its page count.
    ''' </summary>
    Private Shared Function PrintedFromThePreview(ByVal lines As DataTable, ByVal answer As Func(Of Form, Boolean), ByRef pages As Integer) As String
        ' Begin makes the print tables once a process; this database is new
        Print.Dal.Upgrade.Create().UpgradeNew()
        Dim home As String = IO.File.ReadAllLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":")).Split(":"c)(5)
        Dim pdfs As New IO.DirectoryInfo(IO.Path.Combine(home, "PDF")), since As Date = Date.Now
        Using d As New Dialogs(Press("frmChooseTemplate", "增加(A)"), Press("frmDesignTemplate", "TbtnBiaoTi"),
                               Press("frmChooseBiaoTi", "全选(A)"), Press("frmChooseBiaoTi", "确定(O)"),
                               Press("frmDesignTemplate", "TbtnSave"), Input("保存", "库存列表"), Press("frmDesignTemplate", "TbtnExit"),
                               Press("frmChooseTemplate", "预览(O)"), Press("frmPreview", "TbtnPrint"), answer,
                               Press("frmPreview", "TbtnExit"))
            Print.Preview.Begin("库存列表", New DataTable, lines)
            Assert.Empty(d.Messages)
        End Using
        Dim pdf As IO.FileInfo = Nothing
        For i As Integer = 1 To 60
            If pdfs.Exists Then pdf = pdfs.GetFiles("*.pdf").FirstOrDefault(Function(p) p.LastWriteTime >= since AndAlso p.Length > 0)
            If pdf IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
            pdfs.Refresh()
        Next
        Assert.NotNull(pdf)
        Threading.Thread.Sleep(1000)
        Dim info As Process = Process.Start(New ProcessStartInfo("pdfinfo", """" & pdf.FullName & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        pages = CInt(info.StandardOutput.ReadToEnd.Split(ControlChars.Lf).First(Function(l) l.StartsWith("Pages:")).Substring(6).Trim)
        Dim text As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & pdf.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        PrintedFromThePreview = text.StandardOutput.ReadToEnd
        pdf.Delete()
    End Function

    <Fact>
    Public Sub PrintedFromThePreviewOnThePrinterWithItsText()
        Using db As New TestDb
            Dim lines As New DataTable
            lines.Columns.Add("存货编码")
            lines.Rows.Add("BOLT-M8")
            Assert.Contains("BOLT-M8", PrintedFromThePreview(lines, Function(f) Dialogs.Click(f, "OK"), 0))
        End Using
    End Sub

    ' Pages 2 to 2 chosen in the print dialog: the printer gets that page alone.
    <Fact>
    Public Sub PrintsOnlyThePagesChosenInThePrintDialog()
        Using db As New TestDb
            Dim lines As New DataTable
            lines.Columns.Add("存货编码")
            For i As Integer = 1 To 100
                lines.Rows.Add("B" & i.ToString("000"))
            Next
            Dim pages As Integer
            Dim text As String = PrintedFromThePreview(lines, Function(f)
                                                                  Dim range As GroupBox = f.Controls.OfType(Of GroupBox).FirstOrDefault(Function(g) g.Text = "Print range")
                                                                  If range Is Nothing Then Return False
                                                                  range.Controls.OfType(Of RadioButton).First(Function(r) r.Text = "Pa&ges").Checked = True
                                                                  Dim fromTo = range.Controls.OfType(Of TextBox).OrderBy(Function(t) t.Left).ToArray
                                                                  fromTo(0).Text = "2" : fromTo(1).Text = "2"
                                                                  Return Dialogs.Click(f, "OK")
                                                              End Function, pages)
            Assert.Equal(1, pages)
            ' the rows of the second page, and not those of the first
            Assert.Matches("B0[1-9][0-9]", text)
            Assert.DoesNotContain("B001", text)
        End Using
    End Sub
End Class
