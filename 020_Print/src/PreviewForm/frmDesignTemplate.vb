' Lays out a print template on a scrollable panel and saves it. The constructor fills a fixed pool
' of line objects, loads a saved template by id, and copies its page settings, BiaoTou items,
' BiaoTi items and lines onto objects held by the page-setting form, the two chooser forms and the
' pool. Load places their labels on PnlMain and colours them, and a timer keeps redrawing a
' centimetre ruler and the paper outline. Toolbar clicks open those dialogs, reveal lines, and
' hide or align controls through the designer. Save gathers only the visible items into a template
' object for Insert or Update.
Imports Print.Model
Imports Common
Imports Print.Bll

Namespace PreviewForm
Friend Class frmDesignTemplate
    ''' <summary>
    ''' Selection, keyboard moves, font changes and alignment of controls on PnlMain all go through
    ''' this designer; its ParentObject is set in Load.
    ''' </summary>
    Private Des As New DesignControl.Designer
    ''' <summary>
    ''' Its TemplateInfo holds the page settings and the grid panel; saving, drawing and colouring
    ''' all read this one object.
    ''' </summary>
    Private frmPageSetting As New frmPageSetting
    ''' <summary>
    ''' The chooser forms own the item collections whose labels are placed on this form, so the
    ''' dialogs edit the same objects that get saved.
    ''' </summary>
    Private frmChooseBiaoTou As New frmChooseBiaoTou
    Private frmChooseBiaoTi As New frmChooseBiaoTi
    ''' <summary>
    ''' Fixed pool of lines; none are created later, they are only shown, so a template holds at
    ''' most 50 lines.
    ''' </summary>
    Private Lines As New Model.LineInfoCollection

    Public Sub New(Optional ByVal TemplateId As Int32 = 0)
        InitializeComponent()
        ' Each pool line's control is added to PnlMain up front, so later steps only change
        ' visibility and coordinates.
        For i As Int32 = 1 To 50
            Dim info As New Model.LineInfo
            Lines.Add(info)
            Me.PnlMain.Controls.Add(info.Line)
        Next

        ' TemplateId 0 is the default for a new template; if the result carries no TemplateInfo,
        ' the page settings keep their defaults.
        Dim AnTemplateInfo As Model.AnTemplateInfo = PrintTemplate.Create.getAnTemplateInfo(TemplateId)
        If AnTemplateInfo.TemplateInfo IsNot Nothing Then
            With Me.frmPageSetting.TemplateInfo
                ' The id comes from the argument; a nonzero id makes Save call Update instead of
                ' Insert.
                .A01_TemplateId = TemplateId
                .A02_cReportId = AnTemplateInfo.TemplateInfo.A02_cReportId
                .A03_cTemplateName = AnTemplateInfo.TemplateInfo.A03_cTemplateName
                .A04_cPageName = AnTemplateInfo.TemplateInfo.A04_cPageName
                .A05_iPageWay = AnTemplateInfo.TemplateInfo.A05_iPageWay

                .A06_iDataGridLeft = AnTemplateInfo.TemplateInfo.A06_iDataGridLeft
                .A07_iDataGridTop = AnTemplateInfo.TemplateInfo.A07_iDataGridTop
                .A08_iDataGridWidth = AnTemplateInfo.TemplateInfo.A08_iDataGridWidth
                .A09_iDataGridHeight = AnTemplateInfo.TemplateInfo.A09_iDataGridHeight
                .A10_iDataHeaderHeight = AnTemplateInfo.TemplateInfo.A10_iDataHeaderHeight
                .A11_iDataRowHeight = AnTemplateInfo.TemplateInfo.A11_iDataRowHeight
                .A12_bTaoDa = AnTemplateInfo.TemplateInfo.A12_bTaoDa
            End With
        End If

        ' Saved items are applied only when the report supports them; `And` evaluates both sides.
        If ReportMember.ExistBiaoTou And AnTemplateInfo.BiaoTouInfos IsNot Nothing Then
            For Each MdlBiaoTou As BiaoTouInfo In AnTemplateInfo.BiaoTouInfos
                SetBiaoTou(MdlBiaoTou)
            Next
        End If

        If ReportMember.ExistBiaoTi And AnTemplateInfo.BiaoTiInfos IsNot Nothing Then
            For Each MdlBiaoTi As BiaoTiInfo In AnTemplateInfo.BiaoTiInfos
                SetBiaoTi(MdlBiaoTi)
            Next
        End If

        ' Each saved line takes the next unused pool slot; once all 50 are used, further saved
        ' lines are dropped.
        If AnTemplateInfo.LineInfos IsNot Nothing Then
            For Each MdlLine As LineInfo In AnTemplateInfo.LineInfos
                ShowAnLine(MdlLine)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Takes the first pool entry whose Visible is False, marks it and its control visible, copies
    ''' the coordinates and stops; if none is free, nothing changes.
    ''' </summary>
    Private Sub ShowAnLine(ByVal mdl As Model.LineInfo)
        For Each info As Model.LineInfo In Lines
            If info.Visible = False Then
                info.Visible = True
                info.Line.Visible = True
                info.A03_x1 = mdl.A03_x1
                info.A04_y1 = mdl.A04_y1
                info.A05_x2 = mdl.A05_x2
                info.A06_y2 = mdl.A06_y2
                Exit Sub
            End If
        Next
    End Sub

    Private Sub SetBiaoTou(ByVal mdl As BiaoTouInfo)
        ' Saved items are matched by column name against the chooser's list and skipped if no
        ' match exists; values go onto the existing item, so its label stays the one AddControl
        ' places.
        Dim info As BiaoTouInfo = Me.frmChooseBiaoTou.BiaoTouInfos.byColumnName(mdl.A03_cColumnName)
        If info Is Nothing = False Then
            With info
                .A04_cColumnByName = mdl.A04_cColumnByName
                .A05_iLeft = mdl.A05_iLeft
                .A06_iTop = mdl.A06_iTop
                .A07_iWidth = mdl.A07_iWidth
                .A08_iHeight = mdl.A08_iHeight
                .A09_iFontSize = mdl.A09_iFontSize
                .A10_bBold = mdl.A10_bBold
                .A11_bItalic = mdl.A11_bItalic
                .A12_bUnderLine = mdl.A12_bUnderLine
                .A13_iNumberDefinition = mdl.A13_iNumberDefinition
                .A14_cNumberFormat = mdl.A14_cNumberFormat
                ' Loaded items are marked shown whatever their saved flag was.
                .A15_bShow = True
            End With
        End If
    End Sub

    Private Sub SetBiaoTi(ByVal mdl As BiaoTiInfo)
        Dim info As BiaoTiInfo = Me.frmChooseBiaoTi.BiaoTiInfos.byColumnName(mdl.A03_cColumnName)
        If info Is Nothing = False Then
            With info
                .A04_cColumnByName = mdl.A04_cColumnByName
                .A05_iLeft = mdl.A05_iLeft
                .A06_iWidth = mdl.A06_iWidth
                .A07_iFontSize = mdl.A07_iFontSize
                .A08_iAlign = mdl.A08_iAlign
                .A09_iNumberDefinition = mdl.A09_iNumberDefinition
                .A10_cNumberFormat = mdl.A10_cNumberFormat
                .A11_bShow = True

                ' LastIndex is read after A11_bShow is set, and the item is then moved to
                ' LastIndex - 1; e.g. a count of 3 puts it at index 2, so items loaded one after
                ' another keep their saved order.
                Dim LastIndex As Int32 = Me.frmChooseBiaoTi.BiaoTiInfos.Count_byShow
                Me.frmChooseBiaoTi.BiaoTiInfos.Remove(info)
                Me.frmChooseBiaoTi.BiaoTiInfos.Insert(LastIndex - 1, info)

            End With
        End If
    End Sub

    Public Shared Function getAnCMInterval() As Single
        ' 100 tenths of a millimetre is one centimetre, converted to display units (hundredths of
        ' an inch), so this is about 39.37.
        Return System.Drawing.Printing.PrinterUnitConvert.Convert(100, System.Drawing.Printing.PrinterUnit.TenthsOfAMillimeter, System.Drawing.Printing.PrinterUnit.Display)
    End Function

    Public Shared Function getCMTotal(ByVal Display As Single) As Single
        Dim AnCMInterval As Single = getAnCMInterval()
        ' Turns a display length into centimetres; e.g. 800 / 39.37 is about 20.3.
        Return Display / AnCMInterval
    End Function

    Private Sub DrawRule()
        ' Draws straight onto the panel's surface, which keeps nothing, so the timer redraws it;
        ' Clear removes the previous tick's numbers.
        Dim G As Graphics = Me.PnlMain.CreateGraphics
        G.Clear(Me.PnlMain.BackColor)

        'CM
        Dim AnCMInterval As Int32 = getAnCMInterval

        '纵横坐标
        Dim startH As Integer = getCMTotal(Me.PnlMain.Width)
        ' startH is the visible width in whole centimetres and totalH adds the scroll offset; e.g.
        ' width 800 scrolled 400 gives 20 and 30, so lenH is 10 and the labels read 11 to 30,
        ' spaced 39 pixels apart after AnCMInterval is rounded.
        Dim totalH As Int32 = getCMTotal(Me.PnlMain.HorizontalScroll.Value + Me.PnlMain.Width)

        Dim startV As Integer = getCMTotal(Me.PnlMain.Height)
        Dim totalV As Int32 = getCMTotal(Me.PnlMain.VerticalScroll.Value + Me.PnlMain.Height)

        Dim lenH As Int32 = totalH - startH
        Dim lenV As Int32 = totalV - startV

        ' Corner mark at the origin where both rulers meet.
        G.DrawString("┌", Me.PnlMain.Font, Brushes.Black, 0, 0)
        For i As Int32 = 1 To startH
            G.DrawString(lenH + i, Me.Font, Brushes.Black, i * AnCMInterval, 0)
        Next
        For i As Int32 = 1 To startV
            G.DrawString(lenV + i, Me.Font, Brushes.Black, 0, i * AnCMInterval)
        Next

        Dim PageName As String = Me.frmPageSetting.TemplateInfo.A04_cPageName
        ' An empty page name falls back to A4.
        PageName = CStr(IIf(PageName = "", "A4", PageName))

        Dim D As New System.Drawing.Printing.PrintDocument
        ' Paper sizes come from the default printer settings and are matched by trimmed,
        ' lower-cased name; if nothing matches, no outline is drawn.
        For Each p As System.Drawing.Printing.PaperSize In D.PrinterSettings.PaperSizes
            If p.PaperName.ToLower.Trim = Trim(PageName).ToLower() Then
                ' Paper sizes are in hundredths of an inch, the same unit as the display here;
                ' landscape swaps width and height.
                Dim pWidth As Integer = CInt(IIf(Me.frmPageSetting.TemplateInfo.A05_iPageWay = PageWays.Port, p.Width, p.Height))
                Dim pHeight As Integer = CInt(IIf(Me.frmPageSetting.TemplateInfo.A05_iPageWay = PageWays.Port, p.Height, p.Width))
                ' Subtracting the scroll offsets makes the outline move with the scrolled content.
                pWidth -= Me.PnlMain.HorizontalScroll.Value
                pHeight -= Me.PnlMain.VerticalScroll.Value
                G.DrawLine(Pens.Gray, pWidth, 0, pWidth, pHeight)
                G.DrawLine(Pens.Gray, 0, pHeight, pWidth, pHeight)
            End If
        Next
        G.Dispose()
    End Sub

    Private Sub frmDesignTemplate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                ' Delete goes through the toolbar handler so hiding happens in one place; every
                ' key is then passed on to the designer.
                TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(Me.TbtnDelete))
        End Select

        Me.Des.DesignByKeyDown(e)
    End Sub

    Private Sub AddControl()
        ' BiaoTou labels sit directly on PnlMain, while BiaoTi labels go inside the grid panel and
        ' move with it; the grid panel shows only when the report has BiaoTi items.
        Me.PnlMain.Controls.Add(Me.frmPageSetting.TemplateInfo.pnl)
        Me.frmPageSetting.TemplateInfo.pnl.Visible = ReportMember.ExistBiaoTi

        For Each MdlBiaoTou As BiaoTouInfo In Me.frmChooseBiaoTou.BiaoTouInfos
            Me.PnlMain.Controls.Add(MdlBiaoTou.lbl)
        Next
        For Each MdlBiaoTi As BiaoTiInfo In Me.frmChooseBiaoTi.BiaoTiInfos
            Me.frmPageSetting.TemplateInfo.pnl.Controls.Add(MdlBiaoTi.lbl)
        Next
    End Sub

    Private Sub PageSettingChanged()
        ' The A12_bTaoDa flag turns all labels grey; BiaoTi label heights follow the header
        ' height. This runs on load and after the page-setting dialog returns OK.
        Dim NoColor As Boolean = Me.frmPageSetting.TemplateInfo.A12_bTaoDa
        For Each MdlBiaoTou As BiaoTouInfo In Me.frmChooseBiaoTou.BiaoTouInfos
            MdlBiaoTou.lbl.ForeColor = DirectCast(IIf(NoColor, System.Drawing.Color.Gray, Color.Black), Color)
        Next
        For Each MdlBiaoTi As BiaoTiInfo In Me.frmChooseBiaoTi.BiaoTiInfos
            MdlBiaoTi.lbl.ForeColor = DirectCast(IIf(NoColor, System.Drawing.Color.Gray, Color.Black), Color)
            MdlBiaoTi.lbl.Height = Me.frmPageSetting.TemplateInfo.A10_iDataHeaderHeight
        Next

    End Sub

    Private Sub frmDesignTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TbtnBiaoTou.Visible = ReportMember.ExistBiaoTou()
        Me.TbtnBiaoTi.Visible = ReportMember.ExistBiaoTi()
        ' The grid button follows ExistBiaoTi because the grid panel only holds BiaoTi labels.
        Me.TbtnGrid.Visible = ReportMember.ExistBiaoTi()
        Me.Des.ParentObject = Me.PnlMain
        PageSettingChanged()
        AddControl()
    End Sub

    Private Function getAnTemplateInfo() As Model.AnTemplateInfo
        ' Scrolling back to the origin shifts child controls to their unscrolled locations before
        ' the items are gathered.
        Me.PnlMain.AutoScrollPosition = New Point(0, 0)

        Dim mdlAnTemplateInfo As New Model.AnTemplateInfo

        Dim mdlTemplateInfo As TemplateInfo = Me.frmPageSetting.TemplateInfo
        ' The report id is stamped from ReportMember at save time.
        mdlTemplateInfo.A02_cReportId = ReportMember.cReportId
        mdlAnTemplateInfo.TemplateInfo = mdlTemplateInfo

        Dim mdlList As BiaoTouInfoCollection = New BiaoTouInfoCollection
        For Each mdlBiaoTouInfo As BiaoTouInfo In Me.frmChooseBiaoTou.BiaoTouInfos
            ' Items are picked by label visibility, so anything hidden by Delete is left out; the
            ' collections hold the same objects, not copies.
            If mdlBiaoTouInfo.lbl.Visible Then
                mdlList.Add(mdlBiaoTouInfo)
            End If
        Next
        mdlAnTemplateInfo.BiaoTouInfos = mdlList

        Dim mdlBiaoTiList As BiaoTiInfoCollection = New BiaoTiInfoCollection
        For Each mdlBiaoTiInfo As BiaoTiInfo In Me.frmChooseBiaoTi.BiaoTiInfos
            If mdlBiaoTiInfo.lbl.Visible Then
                mdlBiaoTiList.Add(mdlBiaoTiInfo)
            End If
        Next
        mdlAnTemplateInfo.BiaoTiInfos = mdlBiaoTiList

        Dim mdlLineList As LineInfoCollection = New LineInfoCollection
        For Each info As LineInfo In Me.Lines
            If info.Line.Visible Then
                mdlLineList.Add(info)
            End If
        Next
        mdlAnTemplateInfo.LineInfos = mdlLineList

        Return mdlAnTemplateInfo
    End Function

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case Me.TbtnSave.Name
                ' Id 0 means not yet saved. InputBox returns an empty string on Cancel, which
                ' aborts the save. After a successful Insert, getMaxId supplies the id so later
                ' saves update; the Update result is not checked.
                If Me.frmPageSetting.TemplateInfo.A01_TemplateId = 0 Then
                    Me.frmPageSetting.TemplateInfo.A03_cTemplateName = InputBox("请输入模板名称", "保存", "打印模板")
                    If Me.frmPageSetting.TemplateInfo.A03_cTemplateName = "" Then Exit Sub
                    If Bll.PrintTemplate.Create.Insert(getAnTemplateInfo) = ExecResult.Success Then
                        Me.frmPageSetting.TemplateInfo.A01_TemplateId = Bll.PrintTemplate.Create.getMaxId
                    End If
                Else
                    Print.Bll.PrintTemplate.Create.Update(getAnTemplateInfo)
                End If

            Case Me.TbtnPageSetting.Name
                ' Selection is cleared before each modal dialog.
                Me.Des.SelectedNo()
                If Me.frmPageSetting.ShowDialog = Windows.Forms.DialogResult.OK Then
                    PageSettingChanged()
                End If
            Case Me.TbtnBiaoTou.Name
                Me.Des.SelectedNo()
                Me.frmChooseBiaoTou.ShowDialog()
            Case Me.TbtnBiaoTi.Name
                Me.Des.SelectedNo()
                Me.frmChooseBiaoTi.ShowDialog()
            Case Me.TbtnGrid.Name
                ' The grid size dialog edits the grid panel directly.
                Dim f As New frmGridSize(Me.frmPageSetting.TemplateInfo.pnl)
                f.ShowDialog()
            Case Me.TbtnLine.Name

                ' Reveals the first hidden pool line; this tests Line.Visible, not the entry's
                ' Visible flag, and once all 50 are showing nothing happens.
                For Each Info As Model.LineInfo In Lines
                    If Info.Line.Visible = False Then
                        Info.Line.Visible = True
                        Exit For
                    End If
                Next

            Case Me.TbtnFont.Name

                ' The dialog starts from the selected control's font, and the choice is applied
                ' through the designer.
                If Me.Des.SelectedObjects.ExistItem Then
                    Dim f As New FontDialog
                    f.Font = Me.Des.SelectedObject.Font
                    If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.Des.SetFont(f.Font)
                    End If
                End If
            Case Me.TbtnDelete.Name
                ' Deleting only hides controls, and the grid panel is never hidden, which keeps
                ' the BiaoTi labels inside it.
                For Each c As Windows.Forms.Control In Me.Des.SelectedObjects
                    If c Is Me.frmPageSetting.TemplateInfo.pnl = False Then
                        c.Visible = False
                    End If
                Next
                Me.Des.SelectedNo()
            Case Me.TbtnExit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub TMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TMenuAlignLeft.Click, TMenuAlignRight.Click, TMenuAlignTop.Click, TMenuAlignBottom.Click
        ' sender.Name is resolved late-bound, and the branch is picked by comparing item names.
        Select Case sender.Name
            Case Me.TMenuAlignLeft.Name
                Me.Des.AlignLeft()
            Case Me.TMenuAlignRight.Name
                Me.Des.AlignRight()
            Case Me.TMenuAlignTop.Name
                Me.Des.AlignTop()
            Case Me.TMenuAlignBottom.Name
                Me.Des.AlignBottom()
        End Select
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The ruler is repainted on every tick because panel drawing does not persist.
        DrawRule()
    End Sub

    Private Sub TbtnAlign_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbtnAlign.DropDownOpening
        For Each Item As ToolStripItem In Me.TbtnAlign.DropDownItems
            ' Alignment needs a reference and a target, so the items are enabled only when two or
            ' more controls are selected.
            Item.Enabled = CBool(IIf(Me.Des.SelectedObjects.Count >= 2, True, False))
        Next
    End Sub

End Class
End Namespace
