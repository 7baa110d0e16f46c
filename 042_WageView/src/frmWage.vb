Imports Common
Imports Model.WA
Imports Model.WA.WageStepTime

''' <summary>
''' The window of the five 工资管理 jobs (see Wage.CreateForm). 增加 and 修改 open the grid for
''' editing, 保存 stores it and 放弃 drops the edit; 删除 removes the current row (the whole month's
''' table in 工资表) at once.
''' </summary>
Friend Class frmWage
    ''' <summary>
    ''' Set once in the constructor. Every Select Case in the form branches on it, so each job
    ''' reuses the same grid and toolbar.
    ''' </summary>
    Private ReadOnly Kind As Integer

    Sub New(ByVal Kind As Integer)
        InitializeComponent()
        Me.Kind = Kind
        ' The caption array is indexed by Kind, so a Kind outside 0 to 4 throws
        ' IndexOutOfRangeException here, before the window is shown.
        Me.Text = New String() {"工资项目", "工资预设", "计件工资", "计时工资", "工资表"}(Kind)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Runs after the base OnClosed, so Closed handlers have already run when the Tag is passed
        ' on.
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    ''' The order matters: toolbar and header first, then year, month and the category picker, then
    ''' the columns, and last RefreshData, which reads those boxes and fills the columns.
    ''' </summary>
    Private Sub frmWage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With TS
            For Each item As ToolStripItem In New ToolStripItem() {.T01_PrintPreview, .T02_Export, .T04_Change, .T05_Delete, .T06_Save, .T07_Cancel, .T20_Refresh, .T21_Exit}
                item.Visible = True
            Next
            ' The defaults table gets its rows from the category's employees in getDefaultTable,
            ' so Kind 1 has no add button.
            .T03_Add.Visible = Kind <> 1
            .T14_AddRow.Visible = Kind = 0 OrElse Kind = 2 OrElse Kind = 3
            ' Check and 弃审 belong only to the wage table. There the add button becomes 计算, because
            ' TS_ItemClicked computes the month's table instead of adding a row.
            .T17_Check.Visible = Kind = 4
            .TDefine1.Visible = Kind = 4
            .TDefine1.Text = "弃审"
            If Kind = 4 Then .T03_Add.Text = "计算"
        End With
        ' getSteps() and getTimes() are called without a category or month, so the piece and time
        ' lists have no header to fill.
        pnlHead.Visible = Kind <> 2 AndAlso Kind <> 3
        txtYear.Visible = Kind = 4
        txtMonth.Visible = Kind = 4
        ' Year and month start at the login date; editing either one reloads through
        ' Header_EndEdit.
        txtYear.Text = User.LoginInfo.LoginDate.Year
        txtMonth.Text = User.LoginInfo.LoginDate.Month
        ChooseForm.Base.BaseRecord.addHandlers(txtWT, ChooseForm.ShowWay.Code, Model.Constant.BaseRecordType.A04_工资类别)
        ' Added after the picker's own handlers, so the reload sees the category it has checked.
        AddHandler txtWT.ValueChanged, AddressOf Header_EndEdit
        ' The defaults and wage tables get a column per wage item, and the items vary by category,
        ' so their columns are generated from the DataTable; the fixed lists use IniColumns.
        dg.AutoGenerateColumns = Kind = 1 OrElse Kind = 4
        IniColumns()
        RefreshData()
    End Sub

    ''' <summary>
    ''' Name and DataPropertyName are both the property name, so a column binds to that property and
    ''' can be found by it. The column is returned so callers can set Width or attach picker
    ''' handlers.
    ''' </summary>
    Private Function AddColumn(Of T As {DataGridViewColumn, New})(ByVal PN As String, ByVal PM As String, Optional ByVal bReadOnly As Boolean = False) As T
        Dim col As New T
        col.DataPropertyName = PN
        col.Name = PN
        col.HeaderText = PM
        col.ReadOnly = bReadOnly
        dg.Columns.Add(col)
        Return col
    End Function

    ''' <summary>
    ''' Items and piece/time entries are lists with fixed columns; the employee tables bring their own.
    ''' </summary>
    Private Sub IniColumns()
        Select Case Kind
            Case 0
                Dim PN As WageProject.WageProjectInfo.PropertyName = WageProject.WageProjectInfo.PN
                Dim PM As WageProject.WageProjectInfo.PropertyName = WageProject.WageProjectInfo.PM
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A04_cWageName, PM.A04_cWageName)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A05_iDisplayIndex, PM.A05_iDisplayIndex)
                AddColumn(Of DataGridViewCheckBoxColumn)(PN.A06_bVisiable, PM.A06_bVisiable)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A07_cFormula, PM.A07_cFormula).Width = 300
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A08_iDefinition, PM.A08_iDefinition)
            Case 2, 3
                Dim PN As StepTimeInfo.PropertyName = StepTimeInfo.PN
                Dim PM As StepTimeInfo.PropertyName = StepTimeInfo.PM
                AddColumn(Of Control.DataGridViewDateColumn)(PN.A16_dDate, PM.A16_dDate)
                ' The employee code column opens the person picker.
                ChooseForm.Base.Person.addHandlers(AddColumn(Of Control.DataGridViewZoomColumn)(PN.A03_cPsnCode, PM.A03_cPsnCode), ChooseForm.ShowWay.Code, False)
                ' Name, department, step name and wage are read-only. SaveStepTime fills the
                ' department and the wage (quantity times price), and the grid shows them after
                ' the reload that follows a successful save.
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A04_cPsnName, PM.A04_cPsnName, True)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A06_cDepName, PM.A06_cDepName, True)
                ChooseForm.Base.InventoryStep.addHandlers(AddColumn(Of Control.DataGridViewZoomColumn)(PN.A07_cStepCode, PM.A07_cStepCode), ChooseForm.ShowWay.Code)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A08_cStepName, PM.A08_cStepName, True)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A13_iQuantity, PM.A13_iQuantity)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A14_iPrice, PM.A14_iPrice)
                AddColumn(Of DataGridViewTextBoxColumn)(PN.A15_iWage, PM.A15_iWage, True)
        End Select
    End Sub

    ''' <summary>
    ''' Each item of the wage table shows with its decimal places, or not at all if hidden.
    ''' </summary>
    Private Sub ShowItems()
        ' LoadTable returns Nothing for a month with no stored table, and then there are no item
        ' columns to format.
        If dg.DataSource Is Nothing Then Exit Sub
        For Each prj As WageTable.ProjectInfo In CType(dg.DataSource, DataTable).ExtendedProperties("Projects")
            dg.Columns(prj.B02_cWageName).Visible = prj.B04_bVisiable
            dg.Columns(prj.B02_cWageName).DefaultCellStyle.Format = "N" & prj.B06_iDefinition
        Next
    End Sub

    Private Sub RefreshData()
        Try
            ' Going back to Browse blocks typing through dg_CellBeginEdit until the next 增加 or 修改.
            TS.State = Control.MyToolStrip.ToolStripState.Browse
            lblChecked.Text = ""
            Dim bll As New BLL.WA.WageStepTime
            Select Case Kind
                Case 0 : dg.DataSource = WageData.getProjects(txtWT.Text)
                Case 1 : dg.DataSource = WageData.getDefaultTable(txtWT.Text)
                Case 2 : dg.DataSource = bll.getSteps()
                Case 3 : dg.DataSource = bll.getTimes()
                Case 4
                    ' The text boxes are converted implicitly to the Integer parameters.
                    ' Non-numeric text throws, and the Catch below shows the message.
                    Dim dt As DataTable = WageData.LoadTable(txtYear.Text, txtMonth.Text, txtWT.Text)
                    dg.DataSource = dt
                    ' lblChecked then acts as the checked flag: DeleteCurrent and 计算 both test it.
                    If dt IsNot Nothing AndAlso CType(dt.ExtendedProperties("Order"), WageTable.OrderInfo).A10_bChecked Then lblChecked.Text = "已审核"
                    ShowItems()
            End Select
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub AddRow()
        Select Case Kind
            Case 0
                Dim mdl As New WageProject.WageProjectInfo
                mdl.A02_cWTCode = txtWT.Text
                ' A new item goes after the existing rows; with 5 rows it gets display index 6.
                ' Its Id stays 0, so SaveProjects inserts it.
                mdl.A05_iDisplayIndex = dg.RowCount + 1
                mdl.A06_bVisiable = True
                mdl.A08_iDefinition = 2
                CType(dg.DataSource, WageProject.WageProjectInfoCollection).Add(mdl)
            Case 2, 3
                Dim mdl As New StepTimeInfo
                ' Kind 3 makes a time entry (True) and Kind 2 a piece entry (False). SaveStepTime
                ' refuses a piece entry with no valid step.
                mdl.A02_bType = Kind = 3
                mdl.A16_dDate = User.LoginInfo.LoginDate
                CType(dg.DataSource, StepTimeInfoCollection).Add(mdl)
        End Select
        ' The bound collection changed outside the grid, so the grid is rebound to show the new
        ' row.
        dg.RebindDataSource()
    End Sub

    ''' <summary>
    ''' Deletes in the store at once; the caller reloads afterwards. Items are deleted by category
    ''' and name, defaults by the employee code in cell 0, and the wage table as the whole month.
    ''' </summary>
    Private Sub DeleteCurrent()
        Select Case Kind
            Case 0
                Dim bll As New BLL.WA.WageProject
                bll.Delete(txtWT.Text, CType(dg.CurrentRow.DataBoundItem, WageProject.WageProjectInfo).A04_cWageName)
            Case 1
                Dim bll As New BLL.WA.WageDefault
                bll.DeleteWageDefaultInfo(dg.CurrentRow.Cells(0).Value)
            Case 2, 3
                Dim bll As New BLL.WA.WageStepTime
                bll.Delete(CType(dg.CurrentRow.DataBoundItem, StepTimeInfo).A01_Id)
            Case 4
                Dim bll As New BLL.WA.WageTable
                If lblChecked.Text <> "" Then myMsg("工资表已审核,不能删除", "提示") : Exit Sub
                bll.Delete(txtYear.Text, txtMonth.Text, txtWT.Text)
        End Select
    End Sub

    Private Function Save() As ExecResult
        Select Case Kind
            Case 0
                Return WageData.SaveProjects(txtWT.Text, dg.DataSource)
            Case 1
                Return WageData.SaveDefaultTable(dg.DataSource)
            Case 2, 3
                ' Entries are saved one by one. The loop stops at the first failure, and entries
                ' saved before it stay stored.
                For Each mdl As StepTimeInfo In CType(dg.DataSource, StepTimeInfoCollection)
                    If WageData.SaveStepTime(mdl) <> ExecResult.Success Then Return ExecResult.Failure
                Next
                Return ExecResult.Success
            Case Else
                ' Kind 4, the wage table, falls to Case Else.
                Return WageData.SaveTable(dg.DataSource, txtYear.Text, txtMonth.Text, txtWT.Text)
        End Select
    End Function

    ''' <summary>
    ''' The printed and exported table, with the captions as column names.
    ''' </summary>
    Private Function getTable() As DataTable
        ' The lists become DataTables with properties renamed to captions. The DataTable kinds are
        ' copied, and their columns already carry captions or item names, so printing cannot
        ' change the bound table.
        Dim dt As DataTable
        Select Case Kind
            Case 0
                dt = ConvertData.toTable(dg.DataSource, GetType(WageProject.WageProjectInfo))
                PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, WageProject.WageProjectInfo.PN, WageProject.WageProjectInfo.PM)
            Case 2, 3
                dt = ConvertData.toTable(dg.DataSource, GetType(StepTimeInfo))
                PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, StepTimeInfo.PN, StepTimeInfo.PM)
            Case Else
                dt = CType(dg.DataSource, DataTable).Copy
        End Select
        Return dt
    End Function

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits the cell being typed, so save, print and export see its value.
        dg.EndEdit()
        Try
            Dim bll As New BLL.WA.WageTable
            Select Case e.ClickedItem.Name
                Case TS.T01_PrintPreview.Name, TS.T02_Export.Name
                    If dg.RowCount = 0 Then myMsg("没有数据", "提示") : Exit Sub
                    If e.ClickedItem Is TS.T01_PrintPreview Then
                        Print.Preview.Begin(Me.GetType.ToString & "_" & Kind, Nothing, getTable())
                    Else
                        ExportExcel.DataToExcel.toExcel(getTable())
                    End If
                Case TS.T03_Add.Name, TS.T14_AddRow.Name
                    ' Every kind except piece and time needs a category. Without one the grid is
                    ' only reloaded.
                    If Kind <> 2 AndAlso Kind <> 3 AndAlso Trim(txtWT.Text) = "" Then
                        myMsg("请选择工资类别", "提示")
                        RefreshData()
                    ElseIf Kind = 4 Then
                        If lblChecked.Text <> "" Then myMsg("工资表已审核,不能修改", "提示") : RefreshData() : Exit Sub
                        ' Replaces the grid with a freshly computed table that is not stored until
                        ' 保存.
                        dg.DataSource = WageData.ComputeTable(txtYear.Text, txtMonth.Text, txtWT.Text)
                        ShowItems()
                    Else
                        AddRow()
                    End If
                Case TS.T05_Delete.Name
                    If dg.CurrentRow Is Nothing Then Exit Sub
                    ' Asks for confirmation; No leaves everything as it was.
                    If Speer("确认要删除吗", "提示") = MsgBoxResult.No Then Exit Sub
                    DeleteCurrent()
                    RefreshData()
                Case TS.T06_Save.Name
                    ' Reloads only on success, so a failed save keeps the edits in the grid for
                    ' correction.
                    If Save() = ExecResult.Success Then RefreshData()
                Case TS.T07_Cancel.Name, TS.T20_Refresh.Name
                    RefreshData()
                Case TS.T17_Check.Name
                    ' Check and 弃审 act on the year, month and category in the header; the reload
                    ' then updates lblChecked.
                    bll.Check(txtYear.Text, txtMonth.Text, txtWT.Text, User.LoginInfo.UserName, User.LoginInfo.LoginDate)
                    RefreshData()
                Case TS.TDefine1.Name
                    bll.CancelCheck(txtYear.Text, txtMonth.Text, txtWT.Text)
                    RefreshData()
                Case TS.T21_Exit.Name
                    Me.Close()
            End Select
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' The grid takes typing only after 增加 or 修改.
    ''' </summary>
    Private Sub dg_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg.CellBeginEdit
        ' Browse is set by RefreshData; cells accept typing only in the states the toolbar enters.
        If TS.State = Control.MyToolStrip.ToolStripState.Browse Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Also receives txtWT.ValueChanged through the handler added in Load. Each reload drops
    ''' unsaved grid edits.
    ''' </summary>
    Private Sub Header_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.EndEdit, txtMonth.EndEdit
        RefreshData()
    End Sub
End Class
