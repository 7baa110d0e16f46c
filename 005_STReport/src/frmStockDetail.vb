Imports Control
Imports Model.Base.Inventory
Imports Common.DataBase
Imports BLL.Order.CommonOrder
Imports Print
Imports ExportExcel
Imports Model.Order.CommonOrder
Imports DAL.Order.CommonOrder
Imports Model.Constant
Imports Common
Imports OrderView.Orders
Imports System.Windows.Forms
Imports Common.ConvertData
Imports Common.Debug
Imports DAL.Base.Inventory
Imports BLL.Other
Imports Model.Base.Inventory.InventoryInfo
Imports QueryForm.Query
Imports ListNavigator
Imports System.Collections.ObjectModel

''' <summary>
''' Form that lists each warehouse, inventory, free item and batch combination found on inbound and
''' outbound vouchers, and shows a running stock ledger for the combination the navigator is on.
''' </summary>
Friend Class frmStockDetail

    ''' <summary>
    ''' 初始化工具栏
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniToolStrip()
        ' These are the toolbar items that TS_ItemClicked handles; the other toolbar items keep
        ' their default visibility.
        With TS
            .T01_PrintPreview.Visible = True
            .T02_Export.Visible = True

            .T08_First.Visible = True
            .T09_Previous.Visible = True
            .T10_Next.Visible = True
            .T11_Last.Visible = True

            .T13_Filter.Visible = True
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
        End With
    End Sub
    ''' <summary>
    ''' 初始化dataGridView
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniDataGridView()
        With dg1
            ' Only columns built in the designer are shown, so the table from getTable needs a
            ' designer column for each field to be displayed.
            .AutoGenerateColumns = False
            .ReadOnly = True
            .AllowUserToAddRows = False
            Dim col As DataGridViewColumn
            For Each col In .Columns
                ' Each column binds by its header text, so designer headers must match the column
                ' names built in getTable exactly (e.g. "结存"); a mismatched header shows an empty
                ' column.
                col.DataPropertyName = col.HeaderText
                ' Sorting is blocked so rows stay in the order getTable built them: opening row
                ' first, chronological movements, total last, and each running balance computed
                ' from the row above.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub
    ''' <summary>
    ''' 初始化控件，主要是TS、dg、具体的一个明细控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniControls()
        IniToolStrip()
        IniDataGridView()

        Dim def As New BLL.Other.Define
        ' The same user-defined free-item names are also used as column names in the queries in
        ' getInvs, getTable and the filter, so captions and query columns stay in step.
        txtFree1.Caption = def.DefineByName(DefineId.Free01)
        txtFree2.Caption = def.DefineByName(DefineId.Free02)
    End Sub
    ''' <summary>
    ''' 清空数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearData()
        txtWhName.Text = ""
        ' The warehouse box holds the name in Text and the code in Value; both are cleared so a
        ' stale code cannot reach getTable.
        txtWhName.Value = ""
        txtInvCode.Text = ""
        txtInvName.Text = ""
        txtFree1.Text = ""
        txtFree2.Text = ""
        txtBatch.Text = ""

        dg1.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' 获取某个过滤条件下的存货，过滤到仓库、存货、批号、自由项维度
    ''' 实际上是对形式单据相应字段的一个汇总
    ''' </summary>
    ''' <param name="cFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getInvs(ByVal cFilter As String) As Collection(Of DataRow)
        ' Returns one row per distinct warehouse, inventory, free item and batch combination that
        ' passes cFilter. On any exception the message is shown and the function falls through,
        ' returning Nothing to RefreshData.
        Try
            Dim dt As New DataTable
            dt.Columns.Add("仓库编码")
            dt.Columns.Add("仓库名称")
            dt.Columns.Add("存货编码")
            dt.Columns.Add("存货名称")
            dt.Columns.Add("自由项1")
            dt.Columns.Add("自由项2")
            dt.Columns.Add("批号")

            Dim pm As OrdersInfo.PropertyName = OrdersInfo.PM
            Dim def As New BLL.Other.Define
            Dim cFree1 As String = def.DefineByName(DefineId.Free01)
            Dim cFree2 As String = def.DefineByName(DefineId.Free02)


            ' Quoted, comma-separated list of the six voucher types whose lines are combined;
            ' getTable builds the same list, so both must change together.
            Dim cVouchTypes As String = "'" & VouchType.A06_采购入库单 & "','" & VouchType.A07_产成品入库单 _
                & "','" & VouchType.A08_其它入库单 & "','" & VouchType.A09_销售出库单 & "','" _
                & VouchType.A10_材料出库单 & "','" & VouchType.A11_其它出库单 & "'"

            Dim strQuery As String = Orders.Create.getQueryString_byVouchTypes(cVouchTypes)
            ' Wrapped as a derived table aliased "a" so the outer select below can filter and
            ' group over it.
            strQuery = "(" & strQuery & ")a"

            ' Groups by the five dimensions and uses min() to pick one name per code. It orders by
            ' inventory code first, so navigation goes inventory by inventory, then by warehouse.
            ' cFilter is inserted as raw SQL, and the free-item names must be real column names in
            ' the voucher query.
            strQuery = "select " & pm.A09_cWhCode & ",min(" & pm.A10_cWhName & ") as " _
                & pm.A10_cWhName & "," & pm.B05_cInvCode & ",min(" & pm.B07_cInvName & ") as " _
                & pm.B07_cInvName & "," & cFree1 & "," & cFree2 _
                & "," & pm.B16_cBatch & " from " & strQuery & " where " & cFilter _
                & " group by " & pm.A09_cWhCode & "," & pm.B05_cInvCode _
                & "," & cFree1 & "," & cFree2 & "," & pm.B16_cBatch _
                & " order by " & pm.B05_cInvCode & "," & pm.A09_cWhCode & "," & cFree1 _
                & "," & cFree2 & "," & pm.B16_cBatch
            Dim DtOrders As DataTable = GetDt(strQuery)
            ' Copies into fixed Chinese column names so ShowData can read fields by name whatever
            ' the property names map to.
            For Each r As DataRow In DtOrders.Rows
                Dim newrow As DataRow = dt.NewRow
                newrow("仓库编码") = r(pm.A09_cWhCode)
                newrow("仓库名称") = r(pm.A10_cWhName)
                newrow("存货编码") = r(pm.B05_cInvCode)
                newrow("存货名称") = r(pm.B07_cInvName)
                newrow("自由项1") = r(cFree1)
                newrow("自由项2") = r(cFree2)
                newrow("批号") = r(pm.B16_cBatch)
                dt.Rows.Add(newrow)
            Next

            ' The navigator is given a collection of these rows, one record per combination.
            Dim coll As New Collection(Of DataRow)
            For Each r As DataRow In dt.Rows
                coll.Add(r)
            Next
            Return coll
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 获取一个明细表，按时间先后排序
    ''' </summary>
    ''' <param name="cWhCode"></param>
    ''' <param name="cInvCode"></param>
    ''' <param name="cFree1"></param>
    ''' <param name="cFree2"></param>
    ''' <param name="cBatch"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTable(ByVal cWhCode As String, _
                        ByVal cInvCode As String, ByVal cFree1 As String, _
                        ByVal cFree2 As String, ByVal cBatch As String) As DataTable
        ' Builds the ledger for one combination: an opening-balance row, one row per voucher line
        ' ordered by date, a running balance, and a final total row. It returns Nothing after
        ' showing the message if anything throws.
        Try
            Dim DtDetails As New DataTable
            DtDetails.Columns.Add("单据号")
            DtDetails.Columns.Add("单据日期", GetType(Date))
            DtDetails.Columns.Add("单据类型编码")
            DtDetails.Columns.Add("单据类型")
            DtDetails.Columns.Add("来源")
            DtDetails.Columns.Add("业务号")
            DtDetails.Columns.Add("制单人")
            DtDetails.Columns.Add("审核人")
            DtDetails.Columns.Add("入库", GetType(Double))
            DtDetails.Columns.Add("出库", GetType(Double))
            DtDetails.Columns.Add("结存", GetType(Double))

            Dim pm As OrdersInfo.PropertyName = OrdersInfo.PM
            Dim def As New BLL.Other.Define
            Dim _cFree1 As String = def.DefineByName(DefineId.Free01)
            Dim _cFree2 As String = def.DefineByName(DefineId.Free02)

            Dim strQ As String
            Dim strWhere As String
            Dim cVouchTypes As String = "'" & VouchType.A06_采购入库单 & "','" & VouchType.A07_产成品入库单 _
                & "','" & VouchType.A08_其它入库单 & "','" & VouchType.A09_销售出库单 & "','" _
                & VouchType.A10_材料出库单 & "','" & VouchType.A11_其它出库单 & "'"

            strQ = Orders.Create.getQueryString_byVouchTypes(cVouchTypes)
            strQ = "(" & strQ & ")a"

            ' Exact equality on all five dimensions, empty free items and batch included. Single
            ' quotes are doubled before each value is embedded in a SQL literal.
            strWhere = StringField(pm.A09_cWhCode) & "='" & Replace(cWhCode, "'", "''") & "' and " _
                & StringField(pm.B05_cInvCode) & "='" & Replace(cInvCode, "'", "''") & "' and " _
                & StringField(_cFree1) & "='" & Replace(cFree1, "'", "''") & "' and " _
                & StringField(_cFree2) & "='" & Replace(cFree2, "'", "''") & "' and " _
                & StringField(pm.B16_cBatch) & "='" & Replace(cBatch, "'", "''") & "'"

            ' Ordering by date, then voucher type, makes the running balance accumulate
            ' chronologically; lines on the same date follow voucher type order.
            strQ = "select " & pm.A02_cCode & "," & pm.A08_dDate & "," _
                & pm.A03_cVouchType & "," & pm.A06_cSource & "," & pm.A07_cBusCode _
                & "," & pm.A42_cMaker & "," & pm.A43_cChecker & "," & pm.B22_iQuantity _
                & " from " & strQ & " where " & strWhere _
                & " order by " & pm.A08_dDate & "," & pm.A03_cVouchType

            Dim DtOrders As DataTable = GetDt(strQ)
            For Each r As DataRow In DtOrders.Rows
                Dim newrow As DataRow = DtDetails.NewRow
                newrow("单据号") = r(pm.A02_cCode)
                newrow("单据日期") = r(pm.A08_dDate)
                Dim cVouchType As String = tostr(r(pm.A03_cVouchType))
                newrow("单据类型编码") = cVouchType
                newrow("单据类型") = VouchType.getOrderName(cVouchType)
                newrow("来源") = r(pm.A06_cSource)
                newrow("业务号") = r(pm.A07_cBusCode)
                newrow("制单人") = r(pm.A42_cMaker)
                newrow("审核人") = r(pm.A43_cChecker)
                ' The quantity goes into only one of 入库 and 出库, according to whether the voucher
                ' type is inbound; the other cell stays empty.
                If VouchType.RuKuVouch(cVouchType) Then
                    newrow("入库") = FormatNumber(todbl(r(pm.B22_iQuantity)), 4)
                Else
                    newrow("出库") = FormatNumber(todbl(r(pm.B22_iQuantity)), 4)
                End If

                DtDetails.Rows.Add(newrow)
            Next

            '增加期初的行，放在第一行,只要前面切换过了仓库、存货、自由项，这里肯定有些东西
            Dim _Balance As BalanceInfo = InventoryBalance.Create.Query(False, cWhCode, cInvCode, cFree1, cFree2, cBatch)
            Dim newrow1 As DataRow = DtDetails.NewRow
            newrow1("单据号") = "期初"
            newrow1("结存") = 0
            If _Balance IsNot Nothing Then newrow1("结存") = _Balance.A22_iQuantity

            ' Inserted at index 0 so the balance loop below can start from it.
            DtDetails.Rows.InsertAt(newrow1, 0)

            '增加结存列
            For i As Int32 = 1 To DtDetails.Rows.Count - 1
                Dim r1 As DataRow = DtDetails.Rows(i - 1)
                Dim r2 As DataRow = DtDetails.Rows(i)
                Dim dbljc As Double = todbl(r1("结存")) + todbl(r2("入库")) - todbl(r2("出库"))

                r2("结存") = FormatNumber(dbljc, 4)
            Next
            '需要增加一行，合计

            Dim newrow2 As DataRow = DtDetails.NewRow
            ' Taken before the total row is added, so this is the last running balance, or the
            ' opening row when there were no movements.
            Dim rJC As DataRow = DtDetails.Rows(DtDetails.Rows.Count - 1)
            newrow2("单据号") = "合计"
            ' The total row is not yet in the table, so it is not counted. The opening row has
            ' empty 入库 and 出库, which the sum aggregate skips.
            Dim dblRuKu As Double = todbl(DtDetails.Compute("sum(入库)", ""))
            Dim dblChuKu As Double = todbl(DtDetails.Compute("sum(出库)", ""))
            newrow2("入库") = FormatNumber(dblRuKu, 4)
            newrow2("出库") = FormatNumber(dblChuKu, 4)
            newrow2("结存") = rJC("结存")

            DtDetails.Rows.Add(newrow2)

            Return DtDetails
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 刷新数据区，获取符合要求的单据数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshData()
        ' Re-queries with the current cFilter. It then simulates a First click so the navigator
        ' moves to the first combination and ShowData fills the form.
        Dim coll As Collection(Of DataRow) = getInvs(cFilter)
        Nav.DataSource = coll

        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T08_First))
    End Sub
    ''' <summary>
    ''' 将当前记录的详细显示出来
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowData()
        ' Clearing first means an empty navigator leaves a blank form rather than the previous
        ' record.
        ClearData()

        Dim RowCurrent As DataRow = Nav.CurrentItem
        If RowCurrent Is Nothing Then Exit Sub

        Try
            txtWhName.Text = tostr(RowCurrent("仓库名称"))
            txtWhName.Value = tostr(RowCurrent("仓库编码"))
            txtInvCode.Text = tostr(RowCurrent("存货编码"))
            txtInvName.Text = tostr(RowCurrent("存货名称"))
            txtFree1.Text = tostr(RowCurrent("自由项1"))
            txtFree2.Text = tostr(RowCurrent("自由项2"))
            txtBatch.Text = tostr(RowCurrent("批号"))

            ' The warehouse code is read from Value, not from the displayed name, because getTable
            ' filters on the code.
            Dim dtDetail As DataTable = getTable(txtWhName.Value, txtInvCode.Text, txtFree1.Text, txtFree2.Text, txtBatch.Text)
            If dtDetail IsNot Nothing Then dg1.DataSource = dtDetail.DefaultView
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub
    Private Sub frmStockDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IniControls()
        ' Opens the filter dialog straight away; until a filter is accepted, cFilter stays "1=2"
        ' and no rows are found.
        TS_ItemClicked(TS, New ToolStripItemClickedEventArgs(TS.T13_Filter))
    End Sub

    ''' <summary>
    ''' "1=2" is never true in SQL, so a refresh before any filter returns no combinations.
    ''' </summary>
    Private cFilter As String = "1=2"
    ''' <summary>
    ''' Holds the combination rows from getInvs and the current position that ShowData reads.
    ''' </summary>
    Private Nav As New ListNavigator.ListNavigator
    Private Sub TS_ItemClicked(ByVal sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                ' An empty inventory code means no combination is shown, so the grid has no table
                ' to print.
                If txtInvCode.Text = "" Then
                    myMsg("没有数据")
                    Exit Sub
                End If

                Try
                    Dim dtH As New DataTable
                    dtH.Columns.Add("仓库名称")
                    dtH.Columns.Add("存货编码")
                    dtH.Columns.Add("存货名称")
                    dtH.Columns.Add("自由项1")
                    dtH.Columns.Add("自由项2")
                    dtH.Columns.Add("批号")

                    Dim rowH As DataRow = dtH.NewRow
                    rowH("仓库名称") = txtWhName.Text
                    rowH("存货编码") = txtInvCode.Text
                    rowH("存货名称") = txtInvName.Text
                    rowH("自由项1") = txtFree1.Text
                    rowH("自由项2") = txtFree2.Text
                    rowH("批号") = txtBatch.Text
                    dtH.Rows.Add(rowH)

                    ' ShowData binds the grid to the table's DefaultView, so the table is
                    ' recovered through the view, opening and total rows included.
                    Dim dt As DataTable = CType(CType(dg1.DataSource, DataView).Table, DataTable)

                    ' The form's type name is passed as the key, as it also is for the filter
                    ' dialog.
                    Dim key As String = Me.GetType.ToString
                    Preview.Begin(key, dtH, dt)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
                Exit Select
            Case TS.T02_Export.Name
                ' Same guard as print preview: without a current combination the grid is unbound.
                If txtInvCode.Text = "" Then
                    myMsg("没有数据")
                    Exit Sub
                End If

                Try
                    Dim dtE As DataTable = CType(CType(dg1.DataSource, DataView).Table, DataTable)
                    ExportExcel.DataToExcel.toExcel(dtE)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
                Exit Select

            Case TS.T08_First.Name
                Nav.NavigationFirst()
                ShowData()
                Exit Select
            Case TS.T09_Previous.Name
                Nav.NavigationPrevious()
                ShowData()
                Exit Select
            Case TS.T10_Next.Name
                Nav.NavigationNext()
                ShowData()
                Exit Select
            Case TS.T11_Last.Name
                Nav.NavigationLast()
                ShowData()
                Exit Select
            Case TS.T13_Filter.Name
                ' The filter columns are the same five dimensions that getInvs groups by; the
                ' returned string becomes the WHERE clause there.
                Dim key As String = Me.GetType.ToString
                Dim dtFilterPM As New DataTable
                Dim pm As OrdersInfo.PropertyName = OrdersInfo.PM
                Dim def As New BLL.Other.Define
                dtFilterPM.Columns.Add(pm.A09_cWhCode)
                dtFilterPM.Columns.Add(pm.B05_cInvCode)
                dtFilterPM.Columns.Add(def.DefineByName(DefineId.Free01))
                dtFilterPM.Columns.Add(def.DefineByName(DefineId.Free02))
                dtFilterPM.Columns.Add(pm.B16_cBatch)
                Dim cfil1 As String = QueryForm.Query.FilterString_forDataBase(key, dtFilterPM)
                ' An empty result leaves the previous filter and the displayed data unchanged.
                If cfil1 <> "" Then
                    cFilter = cfil1
                    RefreshData()
                End If
                Exit Select
            Case TS.T20_Refresh.Name
                ' Re-runs the current filter and goes back to the first combination.
                RefreshData()
                Exit Select
            Case TS.T21_Exit.Name
                Close()
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' 打开相应的单据
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dg1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Row index -1 is the column header.
        If e.RowIndex = -1 Then Exit Sub

        Try
            Cursor = Cursors.WaitCursor
            Dim dv As DataView = dg1.DataSource
            ' Rows are taken through the bound view, which matches the grid's row order.
            Dim r As DataRow = dv(e.RowIndex).Row
            Dim cCode As String = tostr(r("单据号"))
            Dim cVouchType As String = tostr(r("单据类型编码"))
            ' The opening and total rows have no voucher behind them. Exiting inside the Try still
            ' runs the Finally, so the cursor is restored.
            If cCode = "期初" Or cCode = "合计" Then Exit Sub

            ' The voucher form for this type and number is shown modally and disposed when it
            ' closes.
            Using f As Form = OrderView.Orders.Create.CreateOrderForm(cVouchType, cCode)
                f.ShowDialog()
            End Using
        Catch ex As Exception
            myMsg(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
