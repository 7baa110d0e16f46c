''' <summary>
''' Shows customers or vendors in a category tree and a grid, with either their opening balance or
''' their computed ending balance, chosen by the two constructor flags. On load the toolbar, then
''' the grid columns, then the category tree are set up in that order. Picking a tree node binds the
''' matching records plus an appended "合计" row to the grid. Editing the opening balance saves the
''' record at once and recomputes that total row. Print preview and Excel export rebuild a table
''' from the bound collection with display column names.
''' </summary>
Friend Class frmBalance
    Public Sub New(ByVal bType As Boolean, ByVal bEndBalance As Boolean)
        MyBase.New()

        '调用设计器生成的代码。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.bType = bType
        Me.bEndBalance = bEndBalance
    End Sub

    Private _bType As Boolean
    Private Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value
            ' True selects vendor wording and False customer wording; combined with the balance
            ' flag this gives four possible window titles.
            Me.Text = IIf(_bType, "供应商", "客户") & IIf(_bEndBalance, "期末余额", "期初余额")
        End Set
    End Property

    Private _bEndBalance As Boolean
    Private Property bEndBalance() As Boolean
        Get
            Return _bEndBalance
        End Get
        Set(ByVal value As Boolean)
            _bEndBalance = value
            Me.Text = IIf(_bType, "供应商", "客户") & IIf(_bEndBalance, "期末余额", "期初余额")
        End Set
    End Property

    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置表格"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "保存格式"
    End Sub

    Private Sub IniDataGridViewColumn()
        With dg1
            .Columns.Clear()

            ' Binding an empty table built from the Info type makes the grid generate one column
            ' per property; turning auto-generation off afterwards keeps those columns when a
            ' collection is bound later.
            .DataSource = Common.ConvertData.toTable(GetType(Model.Base.CustomerVendor.Info))
            .AutoGenerateColumns = False

            Dim pn = Model.Base.CustomerVendor.Info.PN
            .Columns.Remove(pn.A01_Id)
            .Columns.Remove(pn.A02_bType)

            Dim pm = Model.Base.CustomerVendor.Info.PM
            ' Columns are renamed from the pn names to the pm names here, so the later lookups by
            ' pm members work.
            PropertyName.PropertyName.ChangeDataGridViewColumnName(.Columns, pn, pm)
            PropertyName.PropertyName.ChangeDataGridViewColumnHeader(.Columns, pm, pm)

            If Not bType Then
                .Columns(pm.A19_cDef1_DW).Name = "客户自定义项1"
                .Columns(pm.A20_cDef2_DW).Name = "客户自定义项2"
                .Columns(pm.A21_cDef3_DW).Name = "客户自定义项3"
            ElseIf bType Then
                .Columns(pm.A19_cDef1_DW).Name = "供应商自定义项1"
                .Columns(pm.A20_cDef2_DW).Name = "供应商自定义项2"
                .Columns(pm.A21_cDef3_DW).Name = "供应商自定义项3"
            End If

            Define.Define.ChangeDataGridViewColumnByDefine(dg1)

            For Each Column As DataGridViewColumn In .Columns
                ' Only the balance column in opening-balance mode is editable; in ending-balance
                ' mode every column is read-only.
                Column.ReadOnly = IIf(Column.Name = pm.A18_iBalance And Not bEndBalance, False, True)
                If Column.Name = pm.A18_iBalance And bEndBalance Then
                    ' The rename to "期末余额" must match the cell name used by ResetTotalValue.
                    Column.Name = "期末余额"
                    Column.HeaderText = "期末余额"
                End If
            Next

        End With

        ' The key includes both flags, so each of the four form variants loads and saves its own
        ' grid layout; TDefine2 saves under the same key.
        Dim Key As String = Me.GetType.ToString() & "_" & bType & "_" & bEndBalance
        DataGridSetting.DataGridSetting.Create().SettingDataGridView(Key, "dg1", dg1)
    End Sub

    Private Sub RefreshData()
        Try
            Dim mdls = getDWCColl(bType)
            ' Customer or vendor categories are turned into grade nodes and loaded into the tree;
            ' the grid stays empty until a node is selected.
            Dim gis = ConvertData.Control.GradeInfo.toGradeInfos(mdls)
            TV.FillGradeInfo(gis, True)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Function getDWCColl(ByVal bType As Boolean) As Model.Base.GradeBase.InfoCollection
        Dim bll As New BLL.Base.GradeBase
        If Not bType Then
            getDWCColl = bll.getInfoCollection(Model.Constant.GradeBaseType.A02_客户分类)
        Else
            getDWCColl = bll.getInfoCollection(Model.Constant.GradeBaseType.A03_供应商分类)
        End If
    End Function

    Private Sub frmCusBeginBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' EndEdit commits a pending cell edit before the tab tied to this form's Tag is closed.
        dg1.EndEdit()
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Function getTable() As DataTable
        With dg1
            Dim mdls As Model.Base.CustomerVendor.InfoCollection = .DataSource
            getTable = Common.ConvertData.toTable(mdls, GetType(Model.Base.CustomerVendor.Info))
            Dim pn = Model.Base.CustomerVendor.Info.PN
            Dim pm = Model.Base.CustomerVendor.Info.PM
            ' The column renames mirror IniDataGridViewColumn, so the printed or exported headers
            ' match the grid, including the mode-specific balance name.
            PropertyName.PropertyName.ChangeDataColumnName(getTable.Columns, pn, pm)
            If Not bType Then
                getTable.Columns(pm.A19_cDef1_DW).ColumnName = "客户自定义项1"
                getTable.Columns(pm.A20_cDef2_DW).ColumnName = "客户自定义项2"
                getTable.Columns(pm.A21_cDef3_DW).ColumnName = "客户自定义项3"
            ElseIf bType Then
                getTable.Columns(pm.A19_cDef1_DW).ColumnName = "供应商自定义项1"
                getTable.Columns(pm.A20_cDef2_DW).ColumnName = "供应商自定义项2"
                getTable.Columns(pm.A21_cDef3_DW).ColumnName = "供应商自定义项3"
            End If
            getTable.Columns(pm.A18_iBalance).ColumnName = IIf(bEndBalance, "期末余额", "期初余额")
            Define.Define.ChangeDataColumnByDefine(getTable)
        End With
    End Function

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        dg1.EndEdit()

        ' EndEdit above commits any pending cell edit first, so print, export and layout save all
        ' use the latest values.
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' The print title reuses the same type-and-flags string as the grid layout
                    ' key.
                    Dim Title As String = Me.GetType.ToString & "_" & bType & "_" & bEndBalance
                    Print.Preview.Begin(Title, Nothing, getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.TDefine1.Name
                dg1.SettingColumns()

            Case TS.TDefine2.Name
                Dim Key As String = Me.GetType.ToString & "_" & bType & "_" & bEndBalance
                DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(Key, "dg1", dg1)

            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            ' The category code is taken from the node text and used as a prefix-like filter, so a
            ' parent category also lists records in its subcategories.
            Dim strCode As String = Common.Functions.getCode(TV.SelectedNode.Text)
            Dim bll As New BLL.Base.CustomerVendor
            Dim mdls As Model.Base.CustomerVendor.InfoCollection
            If Not bType Then
                mdls = bll.getCustomers
            ElseIf bType Then
                mdls = bll.getVendors
            End If
            mdls = mdls.get_byDWCCodeLike(0, strCode)

            ' In ending-balance mode the stored balance is replaced in memory by a computed
            ' balance, rounded to 2 decimals; the grid is read-only in this mode.
            If bEndBalance Then
                For Each mdl As Model.Base.CustomerVendor.Info In mdls
                    mdl.A18_iBalance = bll.Balance(mdl.A02_bType, mdl.A03_cDWCode)
                    mdl.A18_iBalance = Common.ConvertData.FormatNumber(mdl.A18_iBalance, 2, "")
                Next
            End If
            ' The total row is appended to the collection itself before binding, so it appears as
            ' the last grid row.
            AddTotalRow(mdls)
            dg1.DataSource = mdls

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub AddTotalRow(ByVal mdls As Model.Base.CustomerVendor.InfoCollection)
        Dim pm = Model.Base.CustomerVendor.Info.PN
        Dim mdl As New Model.Base.CustomerVendor.Info
        mdl.A03_cDWCode = "合计"
        ' The total is taken before the Add, so it does not include the new row.
        mdl.A18_iBalance = mdls.Total_byBalance
        mdls.Add(mdl)
    End Sub

    Private Sub ResetTotalValue()
        Dim pm = Model.Base.CustomerVendor.Info.PM
        Dim pn = Model.Base.CustomerVendor.Info.PN
        Dim mdls As Model.Base.CustomerVendor.InfoCollection = dg1.DataSource
        ' The balance cell is found by "期末余额" in ending-balance mode, or by the pm balance name
        ' otherwise, matching the renames in IniDataGridViewColumn.
        Dim strBalance As String = IIf(bEndBalance, "期末余额", pm.A18_iBalance)
        Dim mdl As Model.Base.CustomerVendor.Info = dg1.Rows(dg1.RowCount - 1).DataBoundItem
        If mdl.A03_cDWCode = "合计" Then
            ' Total_byBalance now runs over a collection that includes the total row, so its old
            ' value is subtracted. Example: rows 100 and 50 with a total of 150; after editing 100
            ' to 120 the sum is 120+50+150=320, and 320-150 gives 170.
            mdl.A18_iBalance = mdls.Total_byBalance - mdl.A18_iBalance
            dg1.Rows(dg1.RowCount - 1).Cells(strBalance).Value = mdl.A18_iBalance
            dg1.RefreshRow(dg1.RowCount - 1)
        End If
    End Sub

    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Dim mdl As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
        ' The total row is never editable; any other row can be edited only if CanChangeBalance
        ' allows it for that record's type and code.
        If mdl.A03_cDWCode = "合计" Then
            e.Cancel = True
            Exit Sub
        End If
        Dim bll As New BLL.Base.CustomerVendor
        e.Cancel = Not bll.CanChangeBalance(mdl.A02_bType, mdl.A03_cDWCode)
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim mdl As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
        Dim bll As New BLL.Base.CustomerVendor
        ' Each finished cell edit is saved at once, and then the total row is recomputed.
        bll.UpdateInfo(mdl)
        ResetTotalValue()
    End Sub

End Class
