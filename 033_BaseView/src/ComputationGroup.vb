' A form for maintaining groups of measurement units and the units inside them. A tree lists every
' group, and a grid shows the units of the group selected in the tree. On load, the toolbar is set
' up first, then the grid columns, then the tree is filled; that order lets later bindings reuse
' the prepared columns. Every toolbar action creates a fresh BLL.Base.ComputationUnit, opens a
' modal editor or runs a delete, and then rebuilds the tree. Errors in each action are shown with
' myMsg and go no further.
Imports Common
Imports Model
Imports BLL
Imports PropertyName
Imports Variable

Friend Class ComputationGroup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the standard add, change, delete, refresh and exit buttons, plus five custom buttons.
    ''' TS_ItemClicked uses the custom ones for grid layout, saving the layout, and adding, changing
    ''' and deleting a unit.
    ''' </summary>
    Private Sub IniToolStrip()
        '初始化工具条
        TS.T03_Add.Visible = True
        TS.T04_Change.Visible = True
        TS.T05_Delete.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True

        TS.TDefine1.Visible = True : TS.TDefine1.Text = "格式设置"
        TS.TDefine2.Visible = True : TS.TDefine2.Text = "保存格式"
        TS.TDefine3.Visible = True : TS.TDefine3.Text = "新增单位"
        TS.TDefine4.Visible = True : TS.TDefine4.Text = "修改单位"
        TS.TDefine5.Visible = True : TS.TDefine5.Text = "删除单位"
    End Sub
    ''' <summary>
    ''' Binding an empty table built from the UnitInfo type makes the grid generate one column per
    ''' property. Auto-generation is then turned off, so the UnitInfoCollection bound later in
    ''' TV_AfterSelect reuses these renamed and styled columns instead of adding new ones.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        '初始化明细表
        Dim strFormName As String

        ' Clearing first keeps a second call from stacking a duplicate column set.
        dg1.Columns.Clear()

        dg1.ReadOnly = True

        dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.ComputationUnit.UnitInfo))
        dg1.AutoGenerateColumns = False

        Dim pn As Model.Base.ComputationUnit.UnitInfo.PropertyName, pm As Model.Base.ComputationUnit.UnitInfo.PropertyName
        pn = Model.Base.ComputationUnit.UnitInfo.PN() : pm = Model.Base.ComputationUnit.UnitInfo.PM()
        ' Column names are converted from the PN set to the PM set, and headers are then set with
        ' PM for both arguments so they match the renamed columns.
        PropertyName.PropertyName.ChangeDataGridViewColumnName(dg1.Columns, pn, pm)
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg1.Columns, pm, pm)

        strFormName = Me.GetType.ToString
        ' The layout is keyed by the form's type name and "dg1", the same key that the TDefine2
        ' branch saves under, so a saved layout comes back on the next load.
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(strFormName, "dg1", dg1)
    End Sub
    ''' <summary>
    ''' Rebuilds the tree as a flat list, with every group added at grade 1. If the fetch throws,
    ''' FillGradeInfo is never reached and the old tree stays as it was.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim BLL As BLL.Base.ComputationUnit
            Dim InfoCollection As Model.Base.ComputationUnit.GroupInfoCollection
            Dim gradeInfoCollection As Control.MyTreeView.GradeInfoCollection
            Dim gradeInfo As Control.MyTreeView.GradeInfo
            BLL = New BLL.Base.ComputationUnit
            InfoCollection = BLL.getGroupInfoCollection()
            gradeInfoCollection = New Control.MyTreeView.GradeInfoCollection
            For Each myInfo As Model.Base.ComputationUnit.GroupInfo In InfoCollection
                gradeInfo = New Control.MyTreeView.GradeInfo
                gradeInfo.cCode = myInfo.A01_cComGroupCode
                ' Any non-zero type counts as fixed conversion. For example, a group named Weight
                ' with A03_iType = 1 appears as "Weight<固定换算>", and with 0 it appears as
                ' "Weight<无换算>".
                gradeInfo.cName = myInfo.A02_cComGroupName & "<" & IIf(myInfo.A03_iType = 0, "无换算", "固定换算") & ">"
                gradeInfo.iGrade = 1
                gradeInfoCollection.Add(gradeInfo)
            Next
            Me.TV.FillGradeInfo(gradeInfoCollection, True)
            Me.TV.ExpandAll()
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub ComputationGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call IniToolStrip()

        Call IniDataGridViewColumn()

        Call RefreshData()
    End Sub
    ''' <summary>
    ''' Dispatch compares the clicked item's Name. dg1_CellDoubleClick reaches the TDefine4 branch
    ''' through this handler with a constructed argument.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T03_Add.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    Dim cCode As String
                    ' If no node is selected, this line throws, and the catch reports it before
                    ' any dialog opens.
                    cCode = getCode(Me.TV.SelectedNode.Text)
                    Dim info As Model.Base.ComputationUnit.GroupInfo
                    info = New Model.Base.ComputationUnit.GroupInfo
                    Dim ufe As New ComputationGroupEditor(Common.EditType.Add, info)
                    ufe.ShowDialog()
                    ufe.Dispose()
                    Call RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T04_Change.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    Dim CCODE As String
                    CCODE = getCode(Me.TV.SelectedNode.Text)
                    ' An empty code from getCode leaves the handler without opening the editor.
                    If CCODE = "" Then Exit Sub
                    Dim BLL As BLL.Base.ComputationUnit
                    Dim infoCollection As Model.Base.ComputationUnit.GroupInfoCollection
                    Dim info As Model.Base.ComputationUnit.GroupInfo
                    Dim UFE As ComputationGroupEditor
                    BLL = New BLL.Base.ComputationUnit
                    infoCollection = BLL.getGroupInfoCollection
                    ' The group is looked up again from the BLL rather than taken from the tree.
                    ' If the code is no longer found, nothing opens and the tree is not refreshed.
                    info = infoCollection.byComGroupCode(CCODE)
                    If Not info Is Nothing Then
                        UFE = New ComputationGroupEditor(Common.EditType.Change, info)
                        UFE.ShowDialog()
                        UFE.Dispose()
                        Call RefreshData()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.T05_Delete.Name
                Dim cCode As String
                ' This branch checks for a missing selection outside the Try, because getCode here
                ' would not be covered by a catch.
                If Me.TV.SelectedNode Is Nothing Then Exit Sub
                cCode = getCode(Me.TV.SelectedNode.Text)
                If cCode = "" Then Exit Sub
                ' Answering No to the confirmation cancels. The tree is rebuilt only when the
                ' delete returns ExecResult.Success.
                If Speer("确认要删除计量单位组[" + cCode + "]吗", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    Dim BLL As BLL.Base.ComputationUnit
                    Dim opResult As ExecResult
                    BLL = New BLL.Base.ComputationUnit
                    opResult = BLL.DeleteGroupInfo(cCode)
                    If opResult = ExecResult.Success Then
                        Call Me.RefreshData()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.TDefine1.Name
                Me.dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim strFormName As String
                strFormName = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(strFormName, "dg1", dg1)
            Case TS.TDefine3.Name
                Try
                    Dim CCODE As String
                    CCODE = getCode(Me.TV.SelectedNode.Text)
                    If CCODE = "" Then Exit Sub
                    Dim BLL As BLL.Base.ComputationUnit
                    Dim infoGCollection As Model.Base.ComputationUnit.GroupInfoCollection
                    Dim infoG As Model.Base.ComputationUnit.GroupInfo
                    Dim info As Model.Base.ComputationUnit.UnitInfo
                    Dim UFE As ComputationUnitEdit
                    BLL = New BLL.Base.ComputationUnit
                    infoGCollection = BLL.getGroupInfoCollection
                    ' The new unit is prefilled with the selected group's code, name and
                    ' conversion type. If the group lookup fails, the editor opens with those
                    ' fields unset.
                    infoG = infoGCollection.byComGroupCode(CCODE)
                    info = New Model.Base.ComputationUnit.UnitInfo
                    If Not infoG Is Nothing Then
                        info.A03_cComGroupCode = infoG.A01_cComGroupCode
                        info.A04_cComGroupName = infoG.A02_cComGroupName
                        info.A05_iType = infoG.A03_iType
                    End If
                    UFE = New ComputationUnitEdit(Common.EditType.Add, info)
                    UFE.ShowDialog()
                    UFE.Dispose()
                    Call Me.RefreshData()
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine4.Name
                If Me.dg1.CurrentRow Is Nothing Then Exit Sub
                Try
                    Dim info As Model.Base.ComputationUnit.UnitInfo
                    Dim cCode As String
                    Dim colIndex As Integer
                    ' The current row is expected to hold a UnitInfo, which is true once
                    ' TV_AfterSelect has bound a UnitInfoCollection. A failed conversion is
                    ' reported by the catch.
                    info = Me.dg1.CurrentRow.DataBoundItem
                    ' The column index and, after the dialog, the unit code are kept so the same
                    ' unit and column can be focused again after the refresh.
                    colIndex = Me.dg1.CurrentCell.ColumnIndex
                    Dim UFE As ComputationUnitEdit
                    UFE = New ComputationUnitEdit(Common.EditType.Change, info)
                    UFE.ShowDialog()
                    UFE.Dispose()

                    Call Me.RefreshData()

                    cCode = info.A01_cComUnitCode
                    For Each row As DataGridViewRow In Me.dg1.Rows
                        info = row.DataBoundItem
                        ' Codes are compared case-insensitively, and the first matching row gets
                        ' the current cell in the remembered column. If no row matches, the focus
                        ' is left as it is.
                        If info.A01_cComUnitCode.ToLower = cCode.ToLower Then
                            Me.dg1.CurrentCell = row.Cells(colIndex)
                            Exit For
                        End If
                    Next


                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.TDefine5.Name
                If Me.dg1.CurrentRow Is Nothing Then Exit Sub
                If Speer("确认要删除该行吗", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    Dim info As Model.Base.ComputationUnit.UnitInfo
                    Dim BLL As BLL.Base.ComputationUnit
                    Dim opResult As ExecResult
                    info = Me.dg1.CurrentRow.DataBoundItem
                    BLL = New BLL.Base.ComputationUnit
                    ' Deletion is by unit code, and the tree is rebuilt only on
                    ' ExecResult.Success.
                    opResult = BLL.DeleteUnitInfo(info.A01_cComUnitCode)
                    If opResult = ExecResult.Success Then
                        Call Me.RefreshData()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.T20_Refresh.Name
                Call Me.RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            Dim strCode As String
            Dim BLL As BLL.Base.ComputationUnit
            Dim infoCollection As Model.Base.ComputationUnit.UnitInfoCollection
            ' All units are fetched and then filtered to the selected group's code. The filtered
            ' collection is bound to the grid, whose columns were fixed in IniDataGridViewColumn.
            strCode = getCode(Me.TV.SelectedNode.Text)
            BLL = New BLL.Base.ComputationUnit
            infoCollection = BLL.getUnitInfoCollection
            infoCollection = infoCollection.byComGroupCode(strCode)
            Me.dg1.DataSource = infoCollection
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' A double-click acts like the change-unit button, so it edits whatever row is current.
        Call TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.TDefine4))
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' After the base close processing finishes, the form's Tag is passed to CloseTabByMsg.
        CloseTabByMsg(Tag)
    End Sub
End Class
