Imports System.Collections.ObjectModel
Imports Delegates
Imports Common
Imports Variable

Public NotInheritable Class frmAccountBook
    ''' <summary>
    ''' Runs the base close handling first, then passes the form's Tag to CloseTabByMsg so the
    ''' hosting tab for this form is closed with it.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        CloseTabByMsg(Me.Tag)
    End Sub

    Public Delegate Sub DoFilterEventHandler(ByVal cFrmId As String, ByVal dtCols As DataTable, ByRef Filter As String)
    Public Shared Event DoFilter As DoFilterEventHandler
    Public Event DoubleClickRow As DoubleClickRowHandler
    Private frmId As String
    Private SQLString As String
    Private dtFrame As DataTable
    ''' <summary>
    ''' Starts as an always-false condition, so any query run before a filter is chosen returns
    ''' column structure but no rows.
    ''' </summary>
    Private Filter As String = "1=2"
    Private frmStat As frmStat
    ''' <summary>
    ''' Temporary helper column used only inside AppendMinTotalRow: detail rows get 1 and subtotal
    ''' rows get 2, so sorting puts each subtotal after its group; it is removed before the table is
    ''' returned.
    ''' </summary>
    Private IndexField As String = "Index123456_Index123456"

    Friend Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' dtFrame supplies the column list that every generated select statement is built from, and
    ''' frmStat is created over the same frame so its field choices match those columns.
    ''' </summary>
    Friend Sub New(ByVal frmId As String, ByVal dtFrame As DataTable, ByVal SQLString As String)
        InitializeComponent()
        Me.frmId = frmId
        Me.SQLString = SQLString
        Me.dtFrame = dtFrame
        frmStat = New frmStat(dtFrame)
    End Sub

    Private Function getDataTableFrame() As DataTable
        ' Wraps the base query and adds an always-false condition, giving the result's columns
        ' without fetching rows.
        Dim SQLString As String = "select * from (" & Me.SQLString & ")a where 1=2"
        Return DataBase.GetDt(SQLString)
    End Function

    Private Sub IniDataGridView()
        dg.AllowUserToAddRows = False
        dg.AllowUserToDeleteRows = False
        dg.ReadOnly = True
        dg.Columns.Clear()
        ' Binds an empty clone of the frame so the grid creates its columns from the schema before
        ' any data exists.
        dg.DataSource = dtFrame.Clone
        ' Set after binding, so the columns already created stay, and later rebinds in ShowData do
        ' not generate columns again.
        dg.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Pipeline: detail or grouped rows first, then optional subtotal rows, then the grand total
    ''' last, so the total row ends up at the bottom.
    ''' </summary>
    Private Sub ShowData()
        Dim ShowData As DataTable
        If frmStat.GroupFields.ExistItem Then
            ShowData = getGroupData(frmStat.GroupFields, frmStat.TotalFields, False)
        Else
            ShowData = getData()
        End If
        If frmStat.bMinTotalRow Then
            ShowData = AppendMinTotalRow(ShowData, frmStat.MinTotalField, frmStat.TotalFields)
        End If
        If frmStat.bTotalRow Then
            AppendTotalRow(ShowData, frmStat.TotalField, frmStat.TotalFields)
        End If
        ' Binds a DataView; printing, export and the double-click handler all cast DataSource back
        ' to DataView.
        dg.DataSource = ShowData.DefaultView
    End Sub

    Private Function getData() As DataTable
        Dim ColumnName As String
        For Each col As DataColumn In dtFrame.Columns
            ' ColumnName starts as Nothing, which VB compares equal to "", so the first name gets
            ' no leading comma; columns A and B give "A,B".
            ColumnName &= IIf(ColumnName <> "", ",", "") & col.ColumnName
        Next
        Dim SQLString As String = "select " & ColumnName & " from (" & Me.SQLString & ")a where " & Filter
        Return DataBase.GetDt(SQLString)
    End Function

    Private Function getGroupData(ByVal GroupFields As StringCollection, ByVal TotalFields As StringCollection, ByVal bType As Boolean) As DataTable
        Dim ColumnName As String
        Dim GroupName As String
        Dim type As New Collection(Of String)
        ' bType picks the aggregate for columns that are neither grouped nor summed: True
        ' (subtotal rows) uses min, False uses max.
        Dim cProperty As String = IIf(bType, "min", "max")
        For Each col As DataColumn In dtFrame.Columns
            If GroupFields.Contains(col.ColumnName) Then
                GroupName &= IIf(GroupName <> "", ",", "") & col.ColumnName
                ColumnName &= IIf(ColumnName <> "", ",", "") & col.ColumnName
            ElseIf TotalFields.Contains(col.ColumnName) Then
                ColumnName &= IIf(ColumnName <> "", ",", "") & "sum(" & col.ColumnName & ") as " & col.ColumnName
            Else
                If col.DataType Is GetType(Boolean) Then
                    ColumnName &= IIf(ColumnName <> "", ",", "") & "Null as " & col.ColumnName
                    ' Boolean columns are selected as Null and remembered here, then rebuilt as
                    ' Boolean columns after the query.
                    type.Add(col.ColumnName)
                Else
                    ColumnName &= IIf(ColumnName <> "", ",", "") & cProperty & "(" & col.ColumnName & ") as " & col.ColumnName
                End If
            End If
        Next
        ' Example: GroupFields {Dept}, TotalFields {Amount}, other column Name gives "select
        ' Dept,sum(Amount) as Amount,max(Name) as Name from (...)a where <Filter> group by Dept".
        Dim SQLString As String = "select " & ColumnName & " from (" & Me.SQLString & ")a where " & Filter & " group by " & GroupName
        Dim dt As DataTable = DataBase.GetDt(SQLString)
        For Each cName As String In type
            ' Remove then Add moves each such column to the end of the table, and its values are
            ' empty.
            dt.Columns.Remove(cName)
            dt.Columns.Add(cName, GetType(Boolean))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Tags the incoming rows with 1, fetches one aggregated row per MinTotalField value tagged 2,
    ''' merges and sorts them, then labels and untags the subtotal rows.
    ''' </summary>
    Private Function AppendMinTotalRow(ByVal dt As DataTable, ByVal MinTotalField As String, ByVal TotalFields As StringCollection) As DataTable
        dt.Columns.Add(IndexField, GetType(Double))
        DataTableHelper.Create.SetValue(dt, IndexField, 1)
        Dim HName As New StringCollection
        HName.Add(MinTotalField)
        Dim MindtTotal As DataTable = getGroupData(HName, TotalFields, True)
        MindtTotal.Columns.Add(IndexField, GetType(Double))
        DataTableHelper.Create.SetValue(MindtTotal, IndexField, 2)


        ' TotalFields is extended only for the DeleteValue call and restored afterwards, because
        ' the same collection belongs to frmStat and is reused on every ShowData.
        TotalFields.Add(MinTotalField)
        TotalFields.Add(IndexField)
        DataTableHelper.Create.DeleteValue(MindtTotal, TotalFields)

        dt.Merge(MindtTotal)
        Dim sort As New StringCollection
        sort.Add(MinTotalField)
        sort.Add(IndexField)

        ' Sorting by MinTotalField then IndexField places rows tagged 2 after the rows tagged 1
        ' for the same value: A(1), A(1), A(2).
        dt = DataTableHelper.Create.Sort(dt, sort)
        For Each dr As DataRow In dt.Rows()
            If ConvertData.todbl(dr(IndexField)) = 2 Then
                ' A group value A becomes "(A)小计" in that row.
                dr(MinTotalField) = "(" & ConvertData.tostr(dr(MinTotalField), True) & ")小计"
            End If
        Next
        dt.Columns.Remove(IndexField)
        TotalFields.Remove(MinTotalField)
        TotalFields.Remove(IndexField)
        Return dt
    End Function

    ''' <summary>
    ''' Computes the grand total over the whole filtered query, not over dt, so subtotal rows
    ''' already in dt are not counted again.
    ''' </summary>
    Private Sub AppendTotalRow(ByVal dt As DataTable, ByVal cSginField As String, ByVal TotalFields As StringCollection)
        Dim ColumnName As String
        For Each col As DataColumn In dt.Columns
            If TotalFields.Contains(col.ColumnName) Then
                ColumnName &= IIf(ColumnName <> "", ",", "") & "sum(" & col.ColumnName & ") as " & col.ColumnName
            ElseIf col.ColumnName.ToLower = Trim(cSginField).ToLower Then
                ColumnName &= IIf(ColumnName <> "", ",", "") & "'' as " & col.ColumnName
            Else
                ColumnName &= IIf(ColumnName <> "", ",", "") & "Null as " & col.ColumnName
            End If
        Next
        Dim SQLString As String = "select " & ColumnName & " from (" & Me.SQLString & ")a where " & Filter
        Dim Total As DataTable = DataBase.GetDt(SQLString)
        Total.Rows(0)(cSginField) = "合计"
        ' The select list follows dt's column order, so ItemArray lines up with dt's columns when
        ' the row is added.
        dt.Rows.Add(Total.Rows(0).ItemArray)
    End Sub

    Private Sub frmAccountBook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniDataGridView()
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(frmId, "dg", dg)
        ' Simulates a Filter click on load, so a filter is requested and data loaded as soon as
        ' the form opens.
        TS_ItemClicked(TS, New System.Windows.Forms.ToolStripItemClickedEventArgs(TbtnFilter))
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Try
            Me.Cursor = Cursors.WaitCursor
            Select Case e.ClickedItem.Name
                Case TbtnPrint.Name
                    If dg.RowCount = 0 Then
                        myMsg("没有数据", "提示")
                        Exit Sub
                    End If
                    Try
                        ' ToTable copies the rows in the view's current order for printing.
                        Dim dtData As DataTable = CType(dg.DataSource, DataView).ToTable
                        Print.Preview.Begin(frmId, Nothing, dtData)
                    Catch ex As Exception
                        myMsg(ex.Message, "提示")
                    End Try
                Case TbtnExport.Name
                    If dg.RowCount = 0 Then
                        myMsg("没有数据", "提示")
                        Exit Sub
                    End If
                    Try
                        Dim dtExport As DataTable = CType(dg.DataSource, DataView).ToTable
                        ExportExcel.DataToExcel.toExcel(dtExport)
                    Catch ex As Exception
                        myMsg(ex.Message, "提示")
                    End Try
                Case TbtnFilter.Name
                    Dim Filter As String
                    ' Shared event; a handler writes the condition through the ByRef Filter. With
                    ' no handler or an empty result, Filter stays Nothing, the old filter is kept
                    ' and nothing reloads.
                    RaiseEvent DoFilter(frmId, dtFrame, Filter)
                    If Filter <> "" Then
                        Me.Filter = Filter
                        ShowData()
                    End If
                Case TbtnStat.Name
                    If frmStat.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ShowData()
                    End If
                Case TbtnSetting.Name
                    dg.SettingColumns()
                Case TbtnSaveSetting.Name
                    DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(frmId, "dg", dg)
                Case TbtnRefresh.Name
                    ShowData()
                Case TbtnExit.Name
                    Me.Close()
            End Select
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            ' Runs also on the Exit Sub paths above, so the wait cursor is always cleared.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        ' RowIndex -1 is the header row, which has no data row behind it.
        If e.RowIndex = -1 Then Exit Sub
        Dim vi As DataView = dg.DataSource
        ' Indexes the bound view, whose order matches the grid's rows, so the DataRow raised is
        ' the one shown at that position.
        Dim dr As DataRow = vi(e.RowIndex).Row
        RaiseEvent DoubleClickRow(Me, dr)
    End Sub

End Class
