' Lists person records by department and handles print, export, add, edit, delete, filter and
' Excel import for them. On load the form sets up the toolbar and grid columns, then fills the
' department tree from department grade records. Selecting a tree node loads the persons visible
' to the logged-in user, narrows them by the node's code and the saved cFilter expression, and
' binds them to dg1. TS_ItemClicked dispatches every toolbar action. Print and export read the
' grid's bound collection through getTable, and import validates each Excel row with CheckData
' before inserting it inside one transaction.
Imports DataPower
Imports User.LoginInfo
Imports BLL
Imports Common
Imports Model
Imports Control
Imports DAL

Class Person
    ''' <summary>
    ''' Filter expression applied in TV_AfterSelect; it starts as the always-true "1=1" and is
    ''' replaced only when the filter dialog returns a non-empty string, so it persists across node
    ''' selections.
    ''' </summary>
    Dim cFilter As String = "1=1"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Shows the buttons that TS_ItemClicked handles and relabels the four generic slots: set
    ''' format, save format, export template and import data.
    ''' </summary>
    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T03_Add.Visible = True
        TS.T04_Change.Visible = True
        TS.T05_Delete.Visible = True
        TS.T13_Filter.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置格式"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "保存格式"
        TS.TDefine3.Visible = True
        TS.TDefine3.Text = "导出模版"
        TS.TDefine4.Visible = True
        TS.TDefine4.Text = "导入数据"
    End Sub

    ''' <summary>
    ''' Binds an empty table built from the Person.Info type so columns exist before any data.
    ''' AutoGenerateColumns is switched off afterwards so later binding to a person collection keeps
    ''' these columns.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        dg1.Columns.Clear()
        dg1.ReadOnly = True
        dg1.DataSource = Global.Common.ConvertData.toTable(GetType(Model.Base.Person.Info))
        dg1.AutoGenerateColumns = False

        Dim p1 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PN()
        Dim p2 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PM()

        '改变列标题为中文
        PropertyName.PropertyName.ChangeDataGridViewColumnName(dg1.Columns, p1, p2)
        PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg1.Columns, p2, p2)

        Dim Key As String = Me.GetType.ToString
        ' Applies the saved layout under the form's type name and "dg1", the same key that the
        ' save-format button writes to.
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(Key, "dg1", dg1)
    End Sub

    ''' <summary>
    ''' Reloads the department grade records into the tree; it does not set the grid's data itself,
    ''' and any error is shown in a message box.
    ''' </summary>
    Private Sub RefreshData()
        Try

            Dim oBLL As New BLL.Base.GradeBase
            Dim iMdlList As Model.Base.GradeBase.InfoCollection = oBLL.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
            Dim oCollection As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(iMdlList)
            TV.FillGradeInfo(oCollection, True)
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

#Region " 与窗体相关的动作 "
    ''' <summary>
    ''' Columns are prepared before the tree is filled so the grid is ready whenever a node is
    ''' selected.
    ''' </summary>
    Private Sub Person_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Passes the form's Tag, as a string, to Variable.Logic after the base close handling has
        ' run.
        Variable.Logic.CloseTabByMsg(CStr(Tag))
    End Sub
#End Region

#Region " 对数据进行的操作 "
    Private Function getTable() As DataTable
        ' Expects the grid to hold the person collection bound by TV_AfterSelect; the print and
        ' export callers check for rows first.
        Dim iMdlList As Model.Base.Person.InfoCollection = CType(dg1.DataSource, Model.Base.Person.InfoCollection)
        getTable = Global.Common.ConvertData.toTable(iMdlList, GetType(Model.Base.Person.Info))

        Dim p1 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PN()
        Dim p2 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PM()
        ' Renames the table columns using the PN and PM mappings so the output carries the grid's
        ' display headers.
        PropertyName.PropertyName.ChangeDataColumnName(getTable.Columns, p1, p2)
    End Function

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim sName As String = e.ClickedItem.Name
        Select Case sName
            Case TS.T01_PrintPreview.Name
                If dg1.RowCount = 0 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    Dim Key As String = Me.GetType.ToString
                    ' The print layout is looked up by the form's type name.
                    Print.Preview.Begin(Key, Nothing, getTable())
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable())
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T03_Add.Name
                TS.State = MyToolStrip.ToolStripState.Browse
                Try
                    ' The department code is parsed from the selected node's text; with no node
                    ' selected this throws and the message is shown.
                    Dim sCode As String = Global.Common.Functions.getCode(TV.SelectedNode.Text)
                    Dim oBLL As New BLL.Base.GradeBase
                    Dim iMdlList As Model.Base.GradeBase.InfoCollection = oBLL.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
                    Dim iMdl As Model.Base.GradeBase.Info = iMdlList.byCode(sCode)
                    Dim idMdl As New Model.Base.Person.Info

                    ' The new person gets the department prefilled only when the code matches a
                    ' grade record that is a leaf (A06_bEnd); otherwise the editor opens blank.
                    If Not iMdl Is Nothing Then
                        If iMdl.A06_bEnd = True Then
                            idMdl.A03_cDepCode = iMdl.A03_cCode
                            idMdl.A04_cDepName = iMdl.A04_cName
                        End If
                    End If

                    Dim oFrm As New PersonEditor(Common.EditType.Add, idMdl)
                    oFrm.ShowDialog()
                    oFrm.Dispose()
                    ' Refreshes after the dialog closes, whatever the user did in it.
                    RefreshData()
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T04_Change.Name
                TS.State = MyToolStrip.ToolStripState.Browse
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                Try
                    ' The current column index and person code are captured before editing so the
                    ' cursor can be restored afterwards.
                    Dim iMdl As Model.Base.Person.Info = CType(dg1.CurrentRow.DataBoundItem, Model.Base.Person.Info)
                    Dim iColumnIndex As Integer = dg1.CurrentCell.ColumnIndex
                    Dim oFrm As New PersonEditor(Common.EditType.Change, iMdl)
                    oFrm.ShowDialog()
                    oFrm.Dispose()
                    RefreshData()
                    Dim Ky As String = iMdl.A01_cPsnCode
                    ' Scans the grid rows for a case-insensitive code match and moves the current
                    ' cell back to the same column of that row.
                    For Each r As DataGridViewRow In dg1.Rows
                        iMdl = CType(r.DataBoundItem, Model.Base.Person.Info)
                        If iMdl.A01_cPsnCode.ToLower = Ky.ToLower Then
                            dg1.CurrentCell = r.Cells(iColumnIndex)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T05_Delete.Name
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                ' Asks for confirmation; answering No leaves everything unchanged.
                If Global.Common.Functions.Speer("确认要删除该行吗", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If
                Try
                    Dim dMdl As Model.Base.Person.Info = CType(dg1.CurrentRow.DataBoundItem, Model.Base.Person.Info)
                    Dim oBLL As New BLL.Base.Person
                    ' Refreshes only when the delete reports Success.
                    If oBLL.Delete(dMdl.A01_cPsnCode) = ExecResult.Success Then
                        RefreshData()
                    End If
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try

            Case TS.T13_Filter.Name
                Dim sKey As String = Me.GetType.ToString
                ' Builds an empty template table and renames its columns with (PN, PM) so the
                ' filter dialog works with display names.
                Dim dt As DataTable = Global.Common.ConvertData.toTable(GetType(Model.Base.Person.Info))
                Dim p2 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PN()
                Dim p1 As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PM()
                PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, p2, p1)
                Dim sFilter As String = QueryForm.Query.FilterString_forModel(sKey, dt)
                If sFilter <> "" Then
                    ' The dialog's expression is mapped back with the arguments reversed (PM, PN),
                    ' so the stored cFilter uses property names that ListHelper.Filter can apply
                    ' to the collection.
                    cFilter = PropertyName.PropertyName.Replace(sFilter, p1, p2)
                    ' Re-runs the node handler on the current node so the new filter takes effect
                    ' immediately.
                    TV_AfterSelect(TV, New TreeViewEventArgs(TV.SelectedNode))
                End If
            Case TS.TDefine1.Name
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim Key As String = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(Key, "dg1", dg1)
            Case TS.TDefine3.Name
                Try
                    ' The template's column headers are the same names the import reads, so a
                    ' filled template can be imported directly.
                    Dim dt As New DataTable
                    dt.Columns.Add("职员编码")
                    dt.Columns.Add("姓名")
                    dt.Columns.Add("部门编码")
                    dt.Columns.Add("工资类别编码")
                    dt.Columns.Add("性别")
                    dt.Columns.Add("职员属性")
                    dt.Columns.Add("联系电话")
                    dt.Columns.Add("启用日期", GetType(DateTime))
                    ExportExcel.DataToExcel.toExcel(dt)
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine4.Name   '导入
                ' Import reads a table from Excel; a missing table and an empty one both end with
                ' a "no data" message.
                Dim dt As DataTable = ExportExcel.ExcelToData.toData()
                If dt Is Nothing Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                If dt.Rows.Count = 0 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                ' A single command and transaction serve every check and insert, so one failing
                ' row rolls back all the rows inserted before it.
                Dim cmd As System.Data.Common.DbCommand = Global.Common.DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = Global.Common.DataBase.Conn
                Dim trans As System.Data.Common.DbTransaction = Nothing
                Try
                    Global.Common.DataBase.Conn.Open()
                    trans = Global.Common.DataBase.Conn.BeginTransaction()
                    cmd.Transaction = trans
                    For Each r As DataRow In dt.Rows
                        Dim iMdl As New Model.Base.Person.Info
                        iMdl.Nuke.A01_cPsnCode = Global.Common.ConvertData.tostr(r("职员编码"), True)
                        ' Rows with a blank person code are skipped silently instead of raising an
                        ' error.
                        If Trim(iMdl.Nuke.A01_cPsnCode) = "" Then
                            Continue For
                        End If

                        iMdl.Nuke.A02_cPsnName = Global.Common.ConvertData.tostr(r("姓名"), True)
                        iMdl.Nuke.A03_cDepCode = Global.Common.ConvertData.tostr(r("部门编码"), True)
                        iMdl.Nuke.A05_cWTCode = Global.Common.ConvertData.tostr(r("工资类别编码"), True)
                        iMdl.Nuke.A07_cSex = Global.Common.ConvertData.tostr(r("性别"), True)
                        iMdl.Nuke.A08_cProperty = Global.Common.ConvertData.tostr(r("职员属性"), True)
                        iMdl.Nuke.A09_cPhone = Global.Common.ConvertData.tostr(r("联系电话"), True)
                        Dim t As String = Global.Common.ConvertData.tostr(r("启用日期"), True)
                        ' A start date that IsDate rejects throws, aborting and rolling back the
                        ' whole import.
                        If Not IsDate(t) Then
                            Throw New Exception("启用日期不正确")
                        End If
                        iMdl.Nuke.A10_dStartDate = CDate(t)
                        ' Validation runs on the same command and transaction as the insert that
                        ' follows.
                        CheckData(iMdl, cmd)
                        DAL.Base.Person.Person.Create.Insert(iMdl, cmd)
                    Next
                    trans.Commit()
                    Global.Common.Debug.myMsg("导入成功", "提示")
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                    If trans IsNot Nothing Then
                        trans.Rollback()
                    End If
                Finally
                    ' The connection is closed and the cursor restored whatever the outcome; the
                    ' tree is refreshed even after a failed import.
                    Global.Common.DataBase.Conn.Close()
                    Me.Cursor = Cursors.Default
                End Try
                RefreshData()
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Throws at the first broken rule, and its message becomes the import error. The code must be
    ''' non-blank and not already present, the name non-blank, and the department must exist and be
    ''' a leaf. A wage category is checked only when one is given, and sex must be exactly 男 (male)
    ''' or 女 (female).
    ''' </summary>
    Private Sub CheckData(ByVal mdl As Model.Base.Person.Info, ByVal cmd As System.Data.Common.DbCommand)
        If Trim(mdl.Nuke.A01_cPsnCode) = "" Then
            Throw New Exception("职员编码不能为空")
        End If
        If DAL.Base.Person.Person.Create.Exist(mdl.Nuke.A01_cPsnCode, cmd) Then
            Throw New Exception("已经存在职员编码[" + mdl.Nuke.A01_cPsnCode + "]")
        End If
        If Trim(mdl.Nuke.A02_cPsnName) = "" Then
            Throw New Exception("姓名不能为空")
        End If
        ' The department lookup uses the shared command, so it sees the same transaction as the
        ' inserts.
        Dim iGMdl As Model.Base.GradeBase.Info = DAL.Base.GradeBase.GradeBase.Create.Query(Model.Constant.GradeBaseType.A01_部门档案, mdl.Nuke.A03_cDepCode, cmd)
        If iGMdl Is Nothing Then
            Throw New Exception("不存在部门[" + mdl.Nuke.A03_cDepCode + "]")
        End If
        If iGMdl.A06_bEnd = False Then
            Throw New Exception("部门[" + mdl.Nuke.A03_cDepCode + "]不是末级")
        End If
        If Trim(mdl.Nuke.A05_cWTCode) <> "" Then
            If DAL.Base.BaseRecord.BaseRecord.Create.Exist(Model.Constant.BaseRecordType.A04_工资类别, mdl.Nuke.A05_cWTCode, cmd) = False Then
                Throw New Exception("不存在工资类别[" + mdl.Nuke.A05_cWTCode + "]")
            End If
        End If
        ' Any other value, including blank, fails here.
        If mdl.Nuke.A07_cSex <> "男" And mdl.Nuke.A07_cSex <> "女" Then
            Throw New Exception("性别必须是男或女")
        End If
    End Sub

#End Region

#Region " 对部门树发生的事情 "
    ''' <summary>
    ''' Persons come from DataPower for the logged-in user, so only records that user may see are
    ''' listed. They are narrowed with byDepCodeLike using the node's code and then filtered with
    ''' cFilter before binding. Errors, such as having no node selected, are shown in a message box.
    ''' </summary>
    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            Dim sCode As String = Global.Common.Functions.getCode(TV.SelectedNode.Text)
            Dim oBLL As New BLL.Base.Person
            Dim iMdlList As Model.Base.Person.InfoCollection = DataPower.Power.Create.getPerson(User.LoginInfo.UserName)
            iMdlList = iMdlList.byDepCodeLike(0, sCode)
            Global.Common.ListHelper.Filter(iMdlList, cFilter)
            dg1.DataSource = iMdlList
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

#End Region

#Region " DataGrid双击的时候 "
    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Double-clicking a cell reuses the Change path, editing the current row.
        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T04_Change))
    End Sub

#End Region

End Class
