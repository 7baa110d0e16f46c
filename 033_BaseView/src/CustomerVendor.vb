' Shows a customer or vendor register, depending on the Boolean passed to the constructor, with a
' classification tree beside a grid of records. On load it sets up the toolbar, builds the grid
' columns from the model type, then fills the tree with the matching categories. Selecting a node
' loads the records the logged-in user may see, narrows them to that category and to cFilter, and
' binds them to the grid. The toolbar actions all work from the grid's bound collection or from
' bType: print and export go through getTable, add and change open an editor dialog and then
' refresh, and import validates each spreadsheet row with CheckData and inserts all rows in one
' transaction. The bType value is also part of the key for the saved grid layout, print and query
' settings, so customer and vendor views keep separate settings.
Imports Common
Imports System.Data.Common
Friend Class CustomerVendor
    ''' <summary>
    ''' Row filter applied in TV_AfterSelect; it starts as an always-true condition so every record
    ''' in the selected category shows until the Filter action replaces it.
    ''' </summary>
    Dim cFilter As String = "1=1"

    ''' <summary>
    ''' bType is assigned after InitializeComponent so that the setter's title change is applied to
    ''' the built form.
    ''' </summary>
    Public Sub New(ByVal bType As Boolean)

        InitializeComponent()
        Me.bType = bType
    End Sub

    ''' <summary>
    ''' False selects customers and True selects vendors; every branch in this class depends on it,
    ''' and the setter also retitles the window.
    ''' </summary>
    Protected Property bType As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value
            If value = False Then
                Me.Text = "客户档案"
            Else
                Me.Text = "供应商档案"
            End If
        End Set
    End Property
    Private _bType As Boolean

    ''' <summary>
    ''' The four generic TDefine buttons are relabelled as set format, save format, export template
    ''' and import data, matching the TDefine cases handled in TS_ItemClicked.
    ''' </summary>
    Private Sub IniToolStrip()
        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T03_Add.Visible = True
        Me.TS.T04_Change.Visible = True
        Me.TS.T05_Delete.Visible = True
        Me.TS.T13_Filter.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True

        Me.TS.TDefine1.Visible = True
        Me.TS.TDefine1.Text = "设置格式"
        Me.TS.TDefine2.Visible = True
        Me.TS.TDefine2.Text = "保存格式"
        Me.TS.TDefine3.Visible = True
        Me.TS.TDefine3.Text = "导出模版"
        Me.TS.TDefine4.Visible = True
        Me.TS.TDefine4.Text = "导入数据"
    End Sub
    ''' <summary>
    ''' Binds an empty table generated from the model type so the grid creates its columns once. It
    ''' then turns off auto-generation so later binding to an InfoCollection reuses these columns.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        Me.dg1.Columns.Clear()
        Me.dg1.ReadOnly = True
        Me.dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.CustomerVendor.Info))
        Me.dg1.AutoGenerateColumns = False
        Dim PN = Model.Base.CustomerVendor.Info.PN
        Dim PM = Model.Base.CustomerVendor.Info.PM

        '隐藏不必要的列
        dg1.Columns.Remove(PN.A01_Id)
        dg1.Columns.Remove(PN.A02_bType)

        PropertyName.PropertyName.ChangeDataGridViewColumnName(dg1.Columns, PN, PM)
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg1.Columns, PM, PM)
        ' The three user-defined columns get customer or vendor names before Define runs, so
        ' Define sees the type-specific names.
        If bType = False Then
            dg1.Columns(PM.A19_cDef1_DW).Name = "客户自定义项1"
            dg1.Columns(PM.A20_cDef2_DW).Name = "客户自定义项2"
            dg1.Columns(PM.A21_cDef3_DW).Name = "客户自定义项3"
        ElseIf bType = True Then
            dg1.Columns(PM.A19_cDef1_DW).Name = "供应商自定义项1"
            dg1.Columns(PM.A20_cDef2_DW).Name = "供应商自定义项2"
            dg1.Columns(PM.A21_cDef3_DW).Name = "供应商自定义项3"
        End If
        Define.Define.ChangeDataGridViewColumnByDefine(dg1)

        ' Layout key is the full type name plus "_True" or "_False", for example ending in
        ' "CustomerVendor_True" for vendors, so each type keeps its own saved layout.
        Dim Name As String = Me.GetType.ToString & "_" & bType
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(Name, "dg1", Me.dg1)
    End Sub
    ''' <summary>
    ''' Reloads only the classification tree; load errors are shown as a message instead of
    ''' propagating.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim Coll As Model.Base.GradeBase.InfoCollection = getDWCColl(bType)
            Dim Coll2 As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(Coll)
            Me.TV.FillGradeInfo(Coll2, True)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the customer-category or vendor-category grade list from bType.
    ''' </summary>
    Private Function getDWCColl(ByVal bType As Boolean) As Model.Base.GradeBase.InfoCollection
        Dim bll As New BLL.Base.GradeBase()
        Dim Coll As Model.Base.GradeBase.InfoCollection
        If bType = False Then
            Coll = bll.getInfoCollection(Model.Constant.GradeBaseType.A02_客户分类)
        Else
            Coll = bll.getInfoCollection(Model.Constant.GradeBaseType.A03_供应商分类)
        End If
        Return Coll
    End Function

    Private Sub CustomerVendor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub
    ''' <summary>
    ''' Expects dg1.DataSource to hold an InfoCollection, as set by TV_AfterSelect. It converts that
    ''' collection to a table with display names, drops the balance column and applies type-specific
    ''' names and Define, for printing and Excel export.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim Coll As Model.Base.CustomerVendor.InfoCollection = dg1.DataSource
        Dim Table As DataTable = Global.Common.ConvertData.toTable(Coll, GetType(Model.Base.CustomerVendor.Info))
        Dim PN = Model.Base.CustomerVendor.Info.PN
        Dim PM = Model.Base.CustomerVendor.Info.PM
        PropertyName.PropertyName.ChangeDataColumnName(Table.Columns, PN, PM)

        '隐藏不必要的列
        Table.Columns.Remove(PM.A18_iBalance)

        If bType = False Then
            Table.Columns.Item(PM.A19_cDef1_DW).ColumnName = "客户自定义项1"
            Table.Columns.Item(PM.A20_cDef2_DW).ColumnName = "客户自定义项2"
            Table.Columns.Item(PM.A21_cDef3_DW).ColumnName = "客户自定义项3"
        ElseIf bType = True Then
            Table.Columns.Item(PM.A19_cDef1_DW).ColumnName = "供应商自定义项1"
            Table.Columns.Item(PM.A20_cDef2_DW).ColumnName = "供应商自定义项2"
            Table.Columns.Item(PM.A21_cDef3_DW).ColumnName = "供应商自定义项3"
        End If
        Define.Define.ChangeDataColumnByDefine(Table)
        Return Table
    End Function
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case Me.TS.T01_PrintPreview.Name                        '打印预览
                ' Printing an empty grid is refused before building a table.
                If Me.dg1.RowCount = 0 Then
                    Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    Dim Name As String = Me.GetType.ToString & "_" & bType
                    Print.Preview.Begin(Name, Nothing, getTable)
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T02_Export.Name                               '导出
                If Me.dg1.RowCount = 0 Then
                    Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T03_Add.Name                                 '增加
                ' The toolbar is returned to Browse state before the editor opens.
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Try
                    ' Code taken from the selected node's text; with no node selected the
                    ' exception is caught below and shown as a message.
                    Dim DWCCode As String = Functions.getCode(TV.SelectedNode.Text)
                    Dim bll As New BLL.Base.GradeBase
                    Dim Coll As Model.Base.GradeBase.InfoCollection
                    If bType = False Then
                        Coll = bll.getInfoCollection(Model.Constant.GradeBaseType.A02_客户分类)
                    ElseIf bType = True Then
                        Coll = bll.getInfoCollection(Model.Constant.GradeBaseType.A03_供应商分类)
                    End If
                    Dim Grade As Model.Base.GradeBase.Info = Coll.byCode(DWCCode)
                    Dim Info As New Model.Base.CustomerVendor.Info
                    ' The category is pre-filled only when the selected node is an end-level
                    ' category, the same rule CheckData enforces on import.
                    If Not Grade Is Nothing Then
                        If Grade.A06_bEnd = True Then
                            Info.A06_cDWCCode = Grade.A03_cCode
                            Info.A07_cDWCName = Grade.A04_cName
                        End If
                    End If

                    Dim frm As New CustomerVendorEditor(Common.EditType.Add, Info, bType)
                    frm.ShowDialog()
                    frm.Dispose()
                    RefreshData()
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T04_Change.Name                              '修改
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                Try
                    Dim Model As Model.Base.CustomerVendor.Info = Me.dg1.CurrentRow.DataBoundItem
                    ' The column index is remembered so the cursor can be restored after the
                    ' refresh.
                    Dim iColumn As Integer = Me.dg1.CurrentCell.ColumnIndex
                    Dim frm As New CustomerVendorEditor(Common.EditType.Change, Model, bType)
                    frm.ShowDialog()
                    frm.Dispose()

                    RefreshData()

                    '保持光标
                    Dim DWCCode As String = Model.A03_cDWCode
                    For Each Row As DataGridViewRow In dg1.Rows
                        Model = Row.DataBoundItem
                        If Model.A03_cDWCode.ToLower = DWCCode.ToLower Then
                            dg1.CurrentCell = Row.Cells(iColumn)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T13_Filter.Name                              '条件
                ' Builds an empty table with display column names for the query dialog. The
                ' returned condition is converted back from display names to property names before
                ' it is stored in cFilter.
                Dim Name As String = Me.GetType.ToString & "_" & bType

                Dim Table As DataTable = Global.Common.ConvertData.toTable(GetType(Model.Base.CustomerVendor.Info))
                Dim PN = Model.Base.CustomerVendor.Info.PN
                Dim PM = Model.Base.CustomerVendor.Info.PM

                PropertyName.PropertyName.ChangeDataColumnName(Table.Columns, PN, PM)
                Dim Filter As String = QueryForm.Query.FilterString_forModel(Name, Table)
                ' An empty result leaves cFilter unchanged. Otherwise the current node is
                ' reselected by calling TV_AfterSelect directly so the new filter applies at once.
                If Filter <> "" Then
                    cFilter = PropertyName.PropertyName.Replace(Filter, PM, PN)
                    Me.TV_AfterSelect(Me.TV, New TreeViewEventArgs(Me.TV.SelectedNode))
                End If
            Case Me.TS.T05_Delete.Name                              '删除
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                ' Deletion needs explicit confirmation. The row is removed by code through the
                ' customer or vendor delete, and the tree is refreshed only when the delete
                ' reports Success.
                If Functions.Speer("确认要删除该行吗", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If
                Try
                    Dim CV As Model.Base.CustomerVendor.Info = Me.dg1.CurrentRow.DataBoundItem
                    Dim Bll As New BLL.Base.CustomerVendor
                    If bType = False Then
                        If Bll.DeleteCustomer(CV.A03_cDWCode) = ExecResult.Success Then
                            RefreshData()
                        End If
                    ElseIf bType = True Then
                        If Bll.DeleteVendor(CV.A03_cDWCode) = ExecResult.Success Then
                            RefreshData()
                        End If
                    End If
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.TDefine1.Name '设置格式
                dg1.SettingColumns()
            Case Me.TS.TDefine2.Name '保存格式
                Dim DataGridViewName As String = Me.GetType.ToString & "_" & bType
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(DataGridViewName, "dg1", Me.dg1)
            Case Me.TS.TDefine3.Name '导出模版
                Try
                    ' These headers are exactly the column names the import reads below, so
                    ' renaming one here breaks import unless the same name is changed there. The
                    ' credit and date columns are typed so the spreadsheet gets numeric and date
                    ' cells.
                    Dim title As New DataTable
                    title.Columns.Add("单位编码")
                    title.Columns.Add("单位名称")
                    title.Columns.Add("单位简称")
                    title.Columns.Add("单位分类编码")
                    title.Columns.Add("地区编码")
                    title.Columns.Add("联系人")
                    title.Columns.Add("联系电话")
                    title.Columns.Add("邮政编码")
                    title.Columns.Add("地址")
                    title.Columns.Add("EMail")
                    title.Columns.Add("信用额度", Type.GetType("System.Double"))
                    title.Columns.Add("启用日期", Type.GetType("System.DateTime"))
                    title.Columns.Add("业务员编码")
                    ExportExcel.DataToExcel.toExcel(title)
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.TDefine4.Name '导入数据
                ' A missing table and a table with no rows are both reported as no data, before
                ' any database work begins.
                Dim Table As DataTable = ExportExcel.ExcelToData.toData
                If Table Is Nothing Then
                    Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                If Table.Rows.Count = 0 Then
                    Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If

                ' One command on the shared connection carries the transaction, so every check and
                ' insert for the file runs inside it.
                Me.Cursor = Cursors.WaitCursor
                Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = DataBase.Conn
                Dim Trans As DbTransaction = Nothing
                Try
                    DataBase.Conn.Open()
                    Trans = DataBase.Conn.BeginTransaction
                    cmd.Transaction = Trans
                    For Each dr As DataRow In Table.Rows
                        Dim Model As New Model.Base.CustomerVendor.Info
                        Model.Nuke.A02_bType = bType
                        Model.Nuke.A03_cDWCode = Global.Common.ConvertData.tostr(dr("单位编码"), True)
                        ' Rows with a blank code are skipped silently instead of failing the
                        ' import.
                        If Trim(Model.Nuke.A03_cDWCode) = "" Then
                            Continue For
                        End If
                        Model.Nuke.A04_cDWName = Global.Common.ConvertData.tostr(dr("单位名称"), True)
                        Model.Nuke.A05_cDWAbbName = Global.Common.ConvertData.tostr(dr("单位简称"), True)
                        Model.Nuke.A06_cDWCCode = Global.Common.ConvertData.tostr(dr("单位分类编码"), True)
                        Model.Nuke.A08_cAreaCode = Global.Common.ConvertData.tostr(dr("地区编码"), True)
                        Model.Nuke.A10_cTouchPerson = Global.Common.ConvertData.tostr(dr("联系人"), True)
                        Model.Nuke.A11_cPhone = Global.Common.ConvertData.tostr(dr("联系电话"), True)
                        Model.Nuke.A12_cPostNum = Global.Common.ConvertData.tostr(dr("邮政编码"), True)
                        Model.Nuke.A13_cAddress = Global.Common.ConvertData.tostr(dr("地址"), True)
                        Model.Nuke.A14_cEMail = Global.Common.ConvertData.tostr(dr("EMail"), True)
                        Model.Nuke.A17_iCreLine = Global.Common.ConvertData.todbl(dr("信用额度"))
                        Dim StartDate As String = Global.Common.ConvertData.tostr(dr("启用日期"), True)
                        ' A start date that does not parse throws, which aborts the whole file.
                        ' For example, one bad date in 100 rows leaves none of them inserted.
                        If Not IsDate(StartDate) Then
                            Throw New Exception("启用日期不正确")
                        End If
                        Model.Nuke.A15_dStartDate = StartDate
                        Model.Nuke.A22_cPsnCode = Global.Common.ConvertData.tostr(dr("业务员编码"), True)

                        ' Validation runs on the same command and transaction as the inserts, and
                        ' the first failing rule throws.
                        CheckData(Model, cmd)

                        DAL.Base.CustomerVendor.CustomerVendor.Create.Insert(Model, cmd)
                    Next
                    Trans.Commit()
                    Debug.myMsg("导入成功", "提示")
                Catch ex As Exception
                    Debug.myMsg(ex.Message, "提示")
                    If Trans IsNot Nothing Then
                        Trans.Rollback()
                    End If
                Finally
                    ' The connection is closed and the cursor restored whether the import
                    ' succeeded or failed.
                    DataBase.Conn.Close()
                    Me.Cursor = Cursors.Default
                End Try
                RefreshData()
            Case Me.TS.T20_Refresh.Name                             '刷新
                RefreshData()
            Case Me.TS.T21_Exit.Name                                '退出
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Enforces the import rules in order: the code is non-blank and not already present for this
    ''' bType, and the name and abbreviation are non-blank. The category must exist in the customer
    ''' or vendor category list and be end-level. The area and salesperson are optional, but when
    ''' given they must exist, and the area must also be end-level.
    ''' </summary>
    Private Sub CheckData(ByVal mdl As Model.Base.CustomerVendor.Info, ByVal cmd As DbCommand)
        If Trim(mdl.Nuke.A03_cDWCode) = "" Then
            Throw New Exception("单位编码不能为空")
        End If
        If DAL.Base.CustomerVendor.CustomerVendor.Create.Exist(bType, mdl.Nuke.A03_cDWCode, cmd) = True Then
            Throw New Exception("已经存在单位编码[" & mdl.Nuke.A03_cDWCode & "]")
        End If
        If Trim(mdl.Nuke.A04_cDWName) = "" Then
            Throw New Exception("单位名称不能为空")
        End If
        If Trim(mdl.Nuke.A05_cDWAbbName) = "" Then
            Throw New Exception("单位简称不能为空")
        End If
        Dim bCode As String
        bCode = IIf(bType = False, Model.Constant.GradeBaseType.A02_客户分类, Model.Constant.GradeBaseType.A03_供应商分类)
        Dim Info As Model.Base.GradeBase.Info = DAL.Base.GradeBase.GradeBase.Create.Query(bCode, mdl.Nuke.A06_cDWCCode, cmd)
        If Info Is Nothing Then
            Throw New Exception("不存在单位分类[" & mdl.Nuke.A06_cDWCCode & "]")
        End If
        If Info.A06_bEnd = False Then
            Throw New Exception("单位分类[" & mdl.Nuke.A06_cDWCCode & "]不是末级")
        End If
        If Trim(mdl.Nuke.A08_cAreaCode) <> "" Then
            Dim Info2 As Model.Base.GradeBase.Info = DAL.Base.GradeBase.GradeBase.Create.Query(Model.Constant.GradeBaseType.A04_地区分类, mdl.Nuke.A08_cAreaCode, cmd)
            If Info2 Is Nothing Then
                Throw New Exception("不存在地区[" & mdl.Nuke.A08_cAreaCode & "]")
            End If
            If Info2.A06_bEnd = False Then
                Throw New Exception("地区[" & mdl.Nuke.A08_cAreaCode & "]不是末级")
            End If
        End If

        '检查该人员是否已经删除
        If Trim(mdl.Nuke.A22_cPsnCode) <> "" Then
            If DAL.Base.Person.Person.Create.Exist(mdl.Nuke.A22_cPsnCode, cmd) = False Then
                Throw New Exception("不存在业务员[" & mdl.Nuke.A22_cPsnCode & "]")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the records the current user may see, keeps those whose category code matches the
    ''' selected node through get_byDWCCodeLike, applies cFilter and binds the result. The Filter
    ''' action also calls this directly to reapply a new condition.
    ''' </summary>
    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            Dim DWCCode As String = Functions.getCode(Me.TV.SelectedNode.Text)
            Dim bll As New BLL.Base.CustomerVendor
            Dim Coll As Model.Base.CustomerVendor.InfoCollection
            If bType = False Then
                Coll = DataPower.Power.Create.getCustomer(User.LoginInfo.UserName)
            ElseIf bType = True Then
                Coll = DataPower.Power.Create.getVendor(User.LoginInfo.UserName)
            End If
            Coll = Coll.get_byDWCCodeLike(0, DWCCode)

            ListHelper.Filter(Coll, cFilter)
            Me.dg1.DataSource = Coll
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' A double-click reuses the Change toolbar action, so editing behaves the same from either
    ''' place.
    ''' </summary>
    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        TS_ItemClicked(TS, New System.Windows.Forms.ToolStripItemClickedEventArgs(Me.TS.T04_Change))
    End Sub

#Region "设置标题"
    ''' <summary>
    ''' After the base close runs, the tab identified by this form's Tag is closed as well.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub
#End Region
End Class
