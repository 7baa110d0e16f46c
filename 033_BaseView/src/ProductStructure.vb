' Lists product structures in a master grid (dg1) and shows the detail lines of the selected
' structure in a second grid (dg2), with toolbar actions to add, change, copy, delete, check,
' print, export and save grid layouts. On load, the toolbar is set up first, then the grid
' columns, then the data. Selecting a master row loads its details through the BLL. Every edit
' action opens ProductStructureEditor as a modal dialog and then reloads the master list.
' RefreshData and the Change action both re-select rows by A01_Id after a reload.
Imports Model.Base.ProductStructure
Imports BLL.Base
Imports Common

Partial Class ProductStructure

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' The form's Tag holds the key for its hosting tab, so closing the form also closes that
        ' tab.
        Variable.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub

#Region "初始化窗体"

    ''' <summary>
    ''' Runs after IniToolStrip has made every button visible, so it can hide the editing buttons
    ''' when the user lacks edit rights on this archive. The check button's visibility is then
    ''' overwritten by the user's check right either way.
    ''' </summary>
    Private Sub IniToolStrip_byPower()
        Dim PowerMsg = "基础档案-产品结构"
        If Not User.User.Create.CanEdit(User.LoginInfo.UserName, PowerMsg) Then
            TS.T03_Add.Visible = False
            TS.T04_Change.Visible = False
            TS.T05_Delete.Visible = False
            TS.T06_Save.Visible = False
            TS.TDefine4.Visible = False
        End If
        TS.T17_Check.Visible = User.User.Create.CanCheck(User.LoginInfo.UserName, PowerMsg)
    End Sub

    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T02_Export.Visible = True
        TS.T03_Add.Visible = True
        TS.T04_Change.Visible = True
        TS.T05_Delete.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True

        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置表格一"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "设置表格二"
        TS.TDefine3.Visible = True
        TS.TDefine3.Text = "保存格式"

        TS.TDefine4.Visible = True
        TS.TDefine4.Text = "复制结构"

        TS.T17_Check.Visible = True
        TS.T17_Check.Text = "审核/审核"

        ' Must stay last: calling the power check earlier would let the Visible = True lines above
        ' undo its hiding.
        IniToolStrip_byPower()
    End Sub

    ''' <summary>
    ''' Builds the master columns by binding an empty table generated from PSInfo. Turning off
    ''' auto-generation afterwards keeps those columns fixed when the real collection is bound. The
    ''' internal id is removed, and the columns are renamed and given headers from PN and PM. The
    ''' layout saved under this form's type name and "dg1" is then applied.
    ''' </summary>
    Private Sub IniDataGridViewColumn_dg1()
        dg1.Columns.Clear()
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False

        ' The generated table has no rows, so CurrentRow stays Nothing until RefreshData binds the
        ' real collection.
        dg1.DataSource = Global.Common.ConvertData.toTable(GetType(PSInfo))
        dg1.AutoGenerateColumns = False

        Dim PN As PSInfo.PropertyName = PSInfo.PN
        With PN
            dg1.Columns.Remove(.A01_Id)
        End With
        Dim PM As PSInfo.PropertyName = PSInfo.PM
        PropertyName.PropertyName.ChangeDataGridViewColumnName(dg1.Columns, PN, PM)
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg1.Columns, PM, PM)
        Dim ModelName = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create().SettingDataGridView(ModelName, "dg1", dg1)
    End Sub

    ''' <summary>
    ''' Same column setup as dg1, but most PSInfo-level fields and B01_AutoId are removed, so only
    ''' the remaining PSsInfo columns are shown in the detail grid.
    ''' </summary>
    Private Sub IniDataGridViewColumn_dg2()
        dg2.Columns.Clear()
        dg2.ReadOnly = True
        dg2.AllowUserToAddRows = False

        dg2.DataSource = Global.Common.ConvertData.toTable(GetType(PSsInfo))
        dg2.AutoGenerateColumns = False

        Dim PN As PSsInfo.PropertyName = PSsInfo.PN
        With PN
            dg2.Columns.Remove(.A01_Id)
            dg2.Columns.Remove(.A02_cPSPCode)
            dg2.Columns.Remove(.A03_cPSPAddCode)
            dg2.Columns.Remove(.A04_cPSPName)
            dg2.Columns.Remove(.A05_cPSPStd)
            dg2.Columns.Remove(.A06_cPSPCCode)
            dg2.Columns.Remove(.A07_cPSPCName)
            dg2.Columns.Remove(.A08_cPSPDef1_Inv)
            dg2.Columns.Remove(.A09_cPSPDef2_Inv)
            dg2.Columns.Remove(.A10_cPSPDef3_Inv)
            dg2.Columns.Remove(.A11_cPSPFree1)
            dg2.Columns.Remove(.A12_cPSPFree2)
            dg2.Columns.Remove(.A13_cPSPComUnitCode)
            dg2.Columns.Remove(.A14_cPSPComUnitName)
            dg2.Columns.Remove(.A15_cMemo)
            dg2.Columns.Remove(.A16_cChecker)
            dg2.Columns.Remove(.A17_dCheckDate)
            dg2.Columns.Remove(.A18_bChecked)
            dg2.Columns.Remove(.B01_AutoId)
        End With
        Dim PM As PSsInfo.PropertyName = PSsInfo.PM
        PropertyName.PropertyName.ChangeDataGridViewColumnName(dg2.Columns, PN, PM)
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg2.Columns, PM, PM)
        Dim ModelName = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create().SettingDataGridView(ModelName, "dg2", dg2)
    End Sub

    Private Sub IniDataGridViewColumn()
        IniDataGridViewColumn_dg1()
        IniDataGridViewColumn_dg2()
    End Sub

#End Region

#Region "数据操作"

    ''' <summary>
    ''' Remembers the A01_Id of the current master row, reloads the whole collection and re-selects
    ''' the matching row at column 0. With no current row the id stays 0, and if no row matches, the
    ''' grid keeps its default selection. Rebinding dg1 raises CurrentCellChanged, which reloads
    ''' dg2.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim a01_id As Integer
            If Not dg1.DataSource Is Nothing Then
                If Not dg1.CurrentRow Is Nothing Then
                    Dim SelectedInfo As PSInfo = dg1.CurrentRow.DataBoundItem
                    a01_id = SelectedInfo.A01_Id
                End If
            End If

            Dim b As New BLL.Base.ProductStructure
            Dim c = b.getPSInfoCollection
            dg1.DataSource = c

            ' The loop does not exit on a match; with unique ids at most one row is selected.
            For Each r As DataGridViewRow In dg1.Rows
                Dim d As PSInfo = r.DataBoundItem
                If d.A01_Id = a01_id Then
                    dg1.CurrentCell = r.Cells(0)
                End If
            Next
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub ProductStructure_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    ''' <summary>
    ''' Select Case True compares the clicked item's name against each toolbar button's name in
    ''' turn; at most one branch runs.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim mn As String = e.ClickedItem.Name
        Select Case True
            Case mn = TS.T01_PrintPreview.Name

                If dg1.RowCount = 0 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Return
                End If

                Try
                    Dim b As New BLL.Base.ProductStructure
                    Dim c = CType(dg1.DataSource, PSInfoCollection)
                    Dim c2 = CType(dg2.DataSource, PSsInfoCollection)

                    ' Indexes the collection by the grid row index, which relies on grid rows
                    ' being in collection order.
                    Dim d = c.Item(dg1.CurrentCell.RowIndex)

                    Dim t As System.Data.DataTable
                    ' The preview receives two tables: the current master record as a single-row
                    ' table, and all detail lines shown in dg2, both with display column names.
                    ' The preview layout is keyed by this form's type name.
                    t = Global.Common.ConvertData.toTable_byModel(d)
                    PropertyName.PropertyName.ChangeDataColumnName(t.Columns, PSInfo.PN, PSInfo.PM)
                    Dim t2 As DataTable
                    t2 = Global.Common.ConvertData.toTable(c2, GetType(PSsInfo))
                    PropertyName.PropertyName.ChangeDataColumnName(t2.Columns, PSsInfo.PN, PSsInfo.PM)

                    Dim PreviewName = Me.GetType.ToString
                    Print.Preview.Begin(PreviewName, t, t2)
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case mn = TS.T02_Export.Name
                ' The empty check looks at the master grid, but only the detail lines of the
                ' selected structure are exported.
                If dg1.RowCount = 0 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Return
                End If
                Try
                    Dim b As New BLL.Base.ProductStructure
                    Dim c2 = CType(dg2.DataSource, PSsInfoCollection)
                    Dim t2 As DataTable
                    t2 = Global.Common.ConvertData.toTable(c2, GetType(PSsInfo))
                    PropertyName.PropertyName.ChangeDataColumnName(t2.Columns, PSsInfo.PN, PSsInfo.PM)
                    ExportExcel.DataToExcel.toExcel(t2)
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case mn = TS.T03_Add.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    ' A new structure starts from an empty header and an empty detail collection.
                    Dim VE As New AnPSInfo
                    VE.PSInfo = New PSInfo
                    VE.PSsInfos = New PSsInfoCollection

                    Dim f As New ProductStructureEditor(Common.EditType.Add, VE)
                    f.ShowDialog()
                    f.Dispose()
                    RefreshData()
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case mn = TS.T04_Change.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                ' A structure with a non-empty checker is refused, so checked records can only be
                ' changed after cancelling the check.
                If dg1.CurrentRow Is Nothing Then Return
                Dim P As PSInfo = dg1.CurrentRow.DataBoundItem
                If P.A16_cChecker <> "" Then
                    Global.Common.Debug.myMsg("该产品结构已经审核", "提示")
                    Return
                End If

                Try
                    Dim BL As New BLL.Base.ProductStructure
                    Dim VE As New AnPSInfo
                    VE.PSInfo = CType(dg1.CurrentRow.DataBoundItem, PSInfo)
                    ' The grid row only carries the header, so the full record with its details is
                    ' fetched again by id before it is edited.
                    VE = BL.getAnPSInfo(VE.PSInfo.A01_Id)

                    Dim CurrentCell_ColumnIndex = dg1.CurrentCell.ColumnIndex

                    Dim f As New ProductStructureEditor(Common.EditType.Change, VE)
                    f.ShowDialog()
                    f.Dispose()
                    RefreshData()

                    '移动到修改后的位置
                    Dim CurrentID = VE.PSInfo.A01_Id
                    ' Re-selects the edited row in the column the user was in, replacing the
                    ' column-0 selection that RefreshData makes.
                    For Each r As DataGridViewRow In dg1.Rows
                        Dim c As PSInfo = r.DataBoundItem
                        If c.A01_Id = CurrentID Then
                            dg1.CurrentCell = r.Cells(CurrentCell_ColumnIndex)
                            Exit For
                        End If
                    Next

                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try


            Case mn = TS.T05_Delete.Name
                If dg1.CurrentRow Is Nothing Then Return

                Dim P As PSInfo = dg1.CurrentRow.DataBoundItem
                ' The same checked-record guard as Change; after that, a No answer to the
                ' confirmation aborts the delete.
                If P.A16_cChecker <> "" Then
                    Global.Common.Debug.myMsg("该产品结构已经审核", "提示")
                    Return
                End If

                If Global.Common.Functions.Speer("确认要删除该产品结构吗", "提示") = MsgBoxResult.No Then Return

                Try
                    Dim B As PSInfo = dg1.CurrentRow.DataBoundItem
                    Dim BL As New BLL.Base.ProductStructure
                    ' The list is reloaded only when the BLL reports Success; any other result
                    ' leaves the grid as it was.
                    If BL.Delete(B.A01_Id) = Global.Common.ExecResult.Success Then
                        RefreshData()
                    End If
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case mn = TS.T17_Check.Name

                If dg1.CurrentRow Is Nothing Then Return
                Dim CheckInfo As PSInfo = dg1.CurrentRow.DataBoundItem
                Dim BL As New BLL.Base.ProductStructure
                ' Toggles the check state. An empty checker is checked with the logged-in user and
                ' login date; otherwise the existing check is cancelled. Only a Success result
                ' refreshes the grid.
                If CheckInfo.A16_cChecker = "" Then
                    If BL.Check(CheckInfo.A01_Id, User.LoginInfo.UserName, User.LoginInfo.LoginDate) = Global.Common.ExecResult.Success Then
                        RefreshData()
                    End If

                ElseIf CheckInfo.A16_cChecker <> "" Then
                    If BL.CancelCheck(CheckInfo.A01_Id) = Global.Common.ExecResult.Success Then
                        RefreshData()
                    End If
                End If

            Case mn = TS.TDefine1.Name
                dg1.SettingColumns()
            Case mn = TS.TDefine2.Name
                dg2.SettingColumns()

            Case mn = TS.TDefine3.Name
                Dim ModelName = Me.GetType.ToString
                ' Saves under the same form-type and grid-name keys that the IniDataGridViewColumn
                ' methods read on load, so the saved layout is restored the next time the form
                ' opens.
                DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(ModelName, "dg1", dg1)
                DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(ModelName, "dg2", dg2)

            Case mn = TS.TDefine4.Name

                If dg1.CurrentRow Is Nothing Then Return

                Try
                    Dim BL As New BLL.Base.ProductStructure
                    Dim VE As New AnPSInfo
                    VE.PSInfo = CType(dg1.CurrentRow.DataBoundItem, PSInfo)
                    ' Copying loads the full record of the current row and hands it to the editor
                    ' in Add mode, so the new structure starts with the source's header and
                    ' details. Unlike Change, a checked structure may be copied.
                    VE = BL.getAnPSInfo(VE.PSInfo.A01_Id)

                    Dim CurrentCell_ColumnIndex = dg1.CurrentCell.ColumnIndex

                    Dim f As New ProductStructureEditor(Common.EditType.Add, VE)
                    f.ShowDialog()
                    f.Dispose()
                    RefreshData()

                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try


            Case mn = TS.T20_Refresh.Name
                RefreshData()

            Case mn = TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Holds the bound object whose details are in dg2, so moving between cells of the same row
    ''' does not query the BLL again. After RefreshData the rows hold new objects, so the details
    ''' are reloaded.
    ''' </summary>
    Private SelectedPSInfo As PSInfo
    Private Sub dg1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dg1.CurrentCellChanged
        Try
            If dg1.CurrentRow Is Nothing Then Return

            If SelectedPSInfo IsNot dg1.CurrentRow.DataBoundItem Then
                SelectedPSInfo = dg1.CurrentRow.DataBoundItem
                Dim b As New BLL.Base.ProductStructure
                Dim c = b.getAnPSInfo(SelectedPSInfo.A01_Id)
                dg2.DataSource = c.PSsInfos
            End If

        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Available is false when the power check has hidden the Change button, so double-clicking
        ' then does nothing; otherwise it runs the same path as clicking Change.
        If Not TS.T04_Change.Available Then Return
        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T04_Change))
    End Sub

#End Region


End Class
