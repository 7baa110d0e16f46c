' Form for laying out an order template on a hosted control. Assigning ParentObject puts that
' control into pnl, makes any grid on it read-only, and adds a caption entry for each of its
' BiaoTouInfo items. Load passes the same control to the Designer des and draws the template with
' id TemplateId onto it, so ParentObject must be assigned before the form loads. Toolbar clicks
' are dispatched by item name to the field chooser, grid column settings, font, save, refresh or
' exit. Closing detaches the designer and asks the logic layer to close the tab named by Tag.
Imports DesignControl
Imports OrderTemplate.Model
Imports Common

Partial Friend Class frmDesignTemplate
    Dim des As New Designer
    Public cOrderId As String
    Public TemplateId As Integer
    Dim _ParentObject As Windows.Forms.Control
    ''' <summary>
    ''' Entries are appended on every ParentObject assignment and are never cleared here.
    ''' </summary>
    Dim ControlCaptions As New ControlCaptionCollection
    Public Property ParentObject() As Windows.Forms.Control
        Get
            Return _ParentObject
        End Get
        Set(value As Windows.Forms.Control)
            ' Takes the previous control out of the panel so that only one hosted control remains.
            If _ParentObject IsNot Nothing Then pnl.Controls.Remove(_ParentObject)
            _ParentObject = value
            If value IsNot Nothing Then
                pnl.Controls.Add(value)
            End If
            Dim grd As Control.MyDataGridView
            grd = Share.DataGrid(ParentObject)
            If grd IsNot Nothing Then grd.ReadOnly = True
            ' Each header entry adds one control-id/caption pair.
            For Each s As BiaoTouInfo In Share.BiaoTous(ParentObject)
                Dim c As New ControlCaption
                c.cControlId = s.A03_cControlId
                c.cCaption = s.A04_cCaption
                ControlCaptions.Add(c)
            Next
        End Set
    End Property
    Private Sub frmTemplateEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' des gets the same control that ShowTemplate draws onto.
        des.ParentObject = ParentObject
        OrderTemplate.Create().ShowTemplate(TemplateId, ParentObject)
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Detaches the designer before the tab is closed.
        des.ParentObject = Nothing
        Variable.Logic.CloseTabByMsg(Tag)
    End Sub


    '单击菜单条时
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim menuname As String = e.ClickedItem.Name
        If menuname = TbtnControl.Name Then
            ' The chooser receives both the caption list and the hosted control's current header
            ' collection.
            Dim frm As New frmChooseBiaoTou(ControlCaptions, Share.BiaoTous(ParentObject))
            frm.ShowDialog()
            frm.Dispose()
        ElseIf menuname = TbtnDataGrid.Name Then
            Dim g As Control.MyDataGridView
            g = Share.DataGrid(ParentObject)
            If g IsNot Nothing Then g.SettingColumns()
        ElseIf menuname = TbtnFont.Name Then
            ' The font dialog opens only when something is selected. It starts from the selected
            ' object's font, and the chosen font is applied only on OK.
            If des.SelectedObjects.ExistItem Then
                Dim Fd As New FontDialog
                Fd.Font = des.SelectedObject.Font
                If Fd.ShowDialog() = Windows.Forms.DialogResult.OK Then des.SetFont(Fd.Font)
            End If
        ElseIf menuname = TbtnSave.Name Then
            Try
                ' An id of 0 marks a template that has never been saved, so it is inserted as new.
                If TemplateId = 0 Then '新增
                    Dim s As String = InputBox("请输入模板名称", "保存", "单据模板")
                    ' An empty name, which is also what InputBox returns on Cancel, skips the
                    ' save.
                    If s <> "" Then
                        Dim Info As New AnTemplateInfo
                        Info.TemplateInfo = New TemplateInfo
                        Info.TemplateInfo.A02_cOrderId = cOrderId
                        Info.TemplateInfo.A03_cTemplateName = s
                        Info.BiaoTiInfos = Share.BiaoTis(ParentObject)
                        Info.BiaoTouInfos = Share.BiaoTous(ParentObject)
                        If Bll.OrderTemplate.Create.Insert(Info) = ExecResult.Success Then
                            ' Reads the new id back as the table's highest id, so later saves take
                            ' the update branch.
                            TemplateId = Dal.Template.Create.getMaxId(Nothing)
                        End If
                    End If
                Else
                    ' Reloads the stored record so that its TemplateInfo is kept, and replaces
                    ' only the two collections with the current layout.
                    Dim Info As AnTemplateInfo = Bll.OrderTemplate.Create.getAnTemplateInfo(TemplateId)
                    Info.BiaoTiInfos = Share.BiaoTis(ParentObject)
                    Info.BiaoTouInfos = Share.BiaoTous(ParentObject)
                    Bll.OrderTemplate.Create.Update(Info)
                End If
            Catch ex As Exception
                ' Any save error is shown to the user instead of propagating.
                myMsg(ex.Message, "提示")
            End Try
        ElseIf menuname = TbtnRefresh.Name Then
            OrderTemplate.Create().ShowTemplate(TemplateId, ParentObject)
        ElseIf menuname = TbtnExit.Name Then
            Close()
        End If
    End Sub
    Private Sub TMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMenuAlignLeft.Click, TMenuAlignRight.Click, TMenuAlignTop.Click, TMenuAlignBottom.Click
        ' All four alignment items share this handler, and the clicked item's name selects the
        ' action.
        Select Case sender.Name
            Case TMenuAlignLeft.Name : des.AlignLeft()
            Case TMenuAlignRight.Name : des.AlignRight()
            Case TMenuAlignTop.Name : des.AlignTop()
            Case TMenuAlignBottom.Name : des.AlignBottom()
        End Select
    End Sub
    '键盘按下时
    Private Sub TemplateEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Delete Then
            For Each ctrl As Windows.Forms.Control In des.SelectedObjects
                ' Delete hides the selected controls rather than removing them. Only controls
                ' whose exact type is MyDataGridView stay visible.
                If ctrl.GetType IsNot GetType(Control.MyDataGridView) Then ctrl.Visible = False
            Next
            des.SelectedNo()
        Else
            ' All other keys go to the designer.
            des.DesignByKeyDown(e)
        End If
    End Sub

End Class
