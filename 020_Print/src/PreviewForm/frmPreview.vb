' Previews a report laid out by a print template and sends it to a printer. The constructor loads
' the template for the given id and builds the drawing helper from it. On load, the form fills the
' zoom list, applies the template's paper size and orientation, and binds the print document to
' the preview control. Each PrintPage call draws one page from the shared ReportMember tables: a
' page-number line unless A12_bTaoDa is set, then the header, then that page's slice of body rows.
' nPrintPage is the page cursor and nEndPage an optional stop. Printing swaps the document's
' controller and sets the range around Print.
Namespace PreviewForm
Friend Class frmPreview
    Private Draw As Draw.Draw
    Private AnTemplateInfo As New Print.Model.AnTemplateInfo
    Public Sub New(ByVal TemplateId As Integer)
        InitializeComponent()
        ' Draw must be built after this line, since it takes the loaded template; the instance
        ' from the field initializer is replaced here.
        AnTemplateInfo = Bll.PrintTemplate.Create.getAnTemplateInfo(TemplateId)
        Draw = New Draw.Draw(AnTemplateInfo)
    End Sub
   
    '显示尺寸
    Private Sub ShowSize()
        TcboSize.DropDownStyle = ComboBoxStyle.DropDownList
        TcboSize.Items.Clear()
        ' Fills zoom percentages from 100 down to 1, so index 0 is 100 and selecting it sets a
        ' zoom of 1.0 through TcboSize_SelectedIndexChanged.
        Dim iCount As Integer = 100
        Do Until iCount < 1
            TcboSize.Items.Add(iCount)
            iCount = iCount - 1
        Loop
        TcboSize.SelectedIndex = 0
    End Sub
    '设置纸张大小与方向
    Private Sub setPrintPreviewPage()
        Dim cPageName As String = AnTemplateInfo.TemplateInfo.A04_cPageName
        Dim iPageWay As Integer = AnTemplateInfo.TemplateInfo.A05_iPageWay
        ' The loop does not stop at a match, so if several sizes share the name the last one wins;
        ' with no match the printer's default paper stays.
        For Each ps As System.Drawing.Printing.PaperSize In PD.PrinterSettings.PaperSizes
            If ps.PaperName = cPageName Then
                PD.DefaultPageSettings.PaperSize = ps '设置具体纸张
            End If
        Next
        '设置纸张方向 iPageWay 为0时纵向，否则横向
        PD.DefaultPageSettings.Landscape = IIf(iPageWay = 0, False, True)
    End Sub
    Private Sub frmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowSize()
        setPrintPreviewPage()
        ' The document is bound after its page settings are set, so the preview renders with the
        ' template's paper and orientation.
        PPC.Document = PD
        ' Called directly so the page label is filled before the user changes pages.
        PPC_StartPageChanged(Nothing, Nothing)
    End Sub
    '控制按钮点击事件
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TbtnPrint.Name
                Dim PrintDialog As New PrintDialog
                PrintDialog.Document = PD
                '页数
                PrintDialog.AllowSomePages = True
                ' 范围
                PrintDialog.AllowSelection = True
                '显示对话框
                If PrintDialog.ShowDialog = DialogResult.OK Then
                    ' The preview control keeps its own controller on the document; printing goes
                    ' through a printer's controller, and the preview's comes back for its pages.
                    Dim PreviewController As System.Drawing.Printing.PrintController = PPC.Document.PrintController
                    PPC.Document.PrintController = New System.Drawing.Printing.StandardPrintController
                    ' The range chosen: pages from..to, or the page the preview shows for a selection.
                    Select Case PD.PrinterSettings.PrintRange
                        Case System.Drawing.Printing.PrintRange.SomePages
                            ' The dialog's pages are one-based and nPrintPage is zero-based: pages
                            ' 2 to 3 give nPrintPage 1 and nEndPage 2.
                            nPrintPage = PD.PrinterSettings.FromPage - 1 : nEndPage = PD.PrinterSettings.ToPage - 1
                        Case System.Drawing.Printing.PrintRange.Selection
                            nPrintPage = PPC.StartPage : nEndPage = PPC.StartPage
                    End Select
                    PPC.Document.Print()
                    ' Restores the full-range state so the next preview renders every page.
                    nPrintPage = 0 : nEndPage = -1
                    PPC.Document.PrintController = PreviewController
                End If
            Case TbtnFirst.Name
                PPC.StartPage = 0
            Case TbtnPrevious.Name
                ' Keeps the zero-based StartPage from going below the first page.
                If PPC.StartPage > 0 Then
                    PPC.StartPage -= 1
                End If
            Case TbtnNext.Name
                PPC.StartPage += 1
            Case TbtnLast.Name
                PPC.StartPage = getPageTotal()
            Case TbtnExit.Name
                Me.Close()
        End Select
    End Sub
    '获取行数值
    Private Function getRowTotal() As Integer
        Dim iRowTotal As Integer
        ' A missing body table counts as zero rows, which makes getPageBiaoTi copy no rows.
        If Not ReportMember.ExistBiaoTi Then Return 0
        iRowTotal = ReportMember.dtBiaoTi.Rows.Count
        Return iRowTotal
    End Function
    '页数序号计算
    Private Function getPageTotal() As Integer
        Dim iPageTotal, iRowTotal As Integer
        ' With no body rows the report still counts as one page, the header-only page PD_PrintPage
        ' draws.
        If Not ReportMember.ExistBiaoTi Then Return 1
        If ReportMember.dtBiaoTi.Rows.Count = 0 Then Return 1
        ' Pages hold getPageRowTotal rows each, the count getPageBiaoTi takes per page, so every row
        ' is printed: 29 rows at 14 a page give 3 pages.
        iRowTotal = ReportMember.dtBiaoTi.Rows.Count
        iPageTotal = iRowTotal \ getPageRowTotal()
        If iRowTotal Mod getPageRowTotal() <> 0 Then iPageTotal += 1
        Return iPageTotal
    End Function
    '获取每页行数
    Private Function getPageRowTotal() As Integer
        Dim iGridHeight, iRowHeight, iRowTotal As Integer
        iRowHeight = AnTemplateInfo.TemplateInfo.A11_iDataRowHeight
        iGridHeight = AnTemplateInfo.TemplateInfo.A09_iDataGridHeight
        ' One row's height is taken off the usable grid height before dividing: height 310 and row
        ' 20 give 300, then 280, then 14 rows a page.
        iGridHeight = iGridHeight - iGridHeight Mod iRowHeight
        iGridHeight -= iRowHeight
        ' iGridHeight is already a multiple of iRowHeight here, so the division is exact before it
        ' is stored as Integer.
        iRowTotal = iGridHeight / iRowHeight
        Return iRowTotal
    End Function
    '获取每页的表体
    Private Function getPageBiaoTi(ByVal PageIndex As Integer) As DataTable
        Dim dt As DataTable
        Dim iPageStartIndex, iPageEndIndex, iRowHeight As Integer
        Dim dr As DataRow

        ' With 14 rows a page and 29 rows, page index 2 starts at 28 and its end is cut to 29 - 1
        ' = 28, so one row is copied.
        iPageStartIndex = getPageRowTotal() * PageIndex
        iPageEndIndex = iPageStartIndex + getPageRowTotal()
        iPageEndIndex = IIf(iPageEndIndex > getRowTotal(), getRowTotal(), iPageEndIndex) - 1
        iRowHeight = AnTemplateInfo.TemplateInfo.A11_iDataRowHeight
        ' Clone copies only the table's columns; rows are added from ItemArray, so the page table
        ' holds new rows.
        dt = ReportMember.dtBiaoTi.Clone()
        For i As Integer = iPageStartIndex To iPageEndIndex
            dr = ReportMember.dtBiaoTi.Rows(i)
            dt.Rows.Add(dr.ItemArray)
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Zero-based page the next PrintPage call draws; preview rendering and printing both advance
    ''' and reset it.
    ''' </summary>
    Private nPrintPage As Integer
    ''' <summary>
    ''' Zero-based last page of a print limited to a range; -1 when printing runs to the last page.
    ''' </summary>
    Private nEndPage As Integer = -1
    Private Sub PD_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim g As Graphics = e.Graphics
        Dim drawString As Draw.DrawStringInfo
        Dim dt As DataTable
        If Not AnTemplateInfo.TemplateInfo.A12_bTaoDa Then
            drawString = New Print.Draw.DrawStringInfo
            drawString.Color = Color.Black
            ' The line reads "page n of m", with n one-based from nPrintPage.
            drawString.cText = "第" & nPrintPage + 1 & "页,共" & getPageTotal() & "页"
            drawString.iLineAlign = 2
            drawString.iAlign = 2
            drawString.iFontSize = 9
            drawString.iHeight = 30
            drawString.iLeft = 0
            ' The text box spans the full page width and sits 50 units above the page bottom.
            drawString.iTop = e.PageBounds.Bottom - 50
            drawString.iWidth = e.PageBounds.Right
            Draw.DrawString(g, drawString)
        End If

        '表头线条
        Draw.DrawBiaoTouLine(g)
        '程序中没有生成数据表
        If Not ReportMember.ExistBiaoTou Then
            '不做任何处理
        Else
            Draw.DrawBiaoTou(g, ReportMember.dtBiaoTou)
        End If
        ' Without a body table HasMorePages stays False, so the document ends after this one page.
        If Not ReportMember.ExistBiaoTi Then
        Else
            dt = getPageBiaoTi(nPrintPage)
            Draw.DrawBiaoTi(g, dt)
            Draw.DrawBiaoTiLine(g, dt)
            ' Stops at the last page or at nEndPage; nEndPage of -1 never matches a page index, so
            ' the run goes to the last page.
            If nPrintPage < getPageTotal() - 1 And nPrintPage <> nEndPage Then
                nPrintPage = nPrintPage + 1
                e.HasMorePages = True
            Else
                ' Resets after the last page, or the range's, so the next preview or print starts
                ' again at page one.
                nPrintPage = 0
            End If
        End If
    End Sub
    Private Sub PPC_StartPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PPC.StartPageChanged
        ' StartPage is zero-based, so 1 is added for the label.
        TlblShow.Text = "第" & PPC.StartPage + 1 & "页 共" & getPageTotal() & "页"
    End Sub
    Private Sub TcboSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TcboSize.SelectedIndexChanged
        Dim Number As Integer = CInt(TcboSize.Text)
        ' The list holds percentages, so 75 gives a zoom of 0.75.
        PPC.Zoom = Number / 100
    End Sub
End Class
End Namespace
