' Shows a ledger summary for customers or suppliers: one row per party with opening amount, period
' amount, amount settled and resulting balance, plus a total row. The bType flag selects the
' supplier side when True, and setting it also creates the frmQuery dialog whose code range and
' dates drive every lookup. On load the toolbar and grid are prepared, then the query dialog is
' shown and, on OK, ShowData builds the table and binds its DefaultView to dg1. Preview and export
' copy that bound view, and double-clicking a party row opens frmDetail for that code and date
' range.
Imports Common
Imports Common.ConvertData
Imports Model.Base
Imports BLL.Base

Class frmSum
    ''' <summary>
    ''' Created in the bType setter, so it exists from the constructor on; its criteria persist
    ''' across Filter clicks and refreshes.
    ''' </summary>
    Private frmQuery As frmQuery
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Runs after the base close handling and passes this form's Tag to the shared logic's
        ' CloseTabByMsg.
        Variable.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub
    Sub New(ByVal bType As Boolean)
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.bType = bType
    End Sub
    Private _bType As Boolean
    Private Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal Value As Boolean)
            _bType = Value
            ' Each assignment replaces any earlier query dialog, discarding its previous criteria.
            frmQuery = New frmQuery(Value)
            Me.Text = IIf(bType, "应付", "应收") & "帐簿"
        End Set
    End Property
#Region " IniToolStrip()  ：初始化工具栏 "
    ''' <summary>
    ''' Shows only buttons that TS_ItemClicked handles; the two custom buttons are relabeled for
    ''' column settings and saving the grid format.
    ''' </summary>
    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T13_Filter.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "设置表格"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "保存格式"
    End Sub
#End Region
#Region " 初始化DataGridViewColumn "
    ''' <summary>
    ''' Five text identity columns for the chosen side, then Double amount columns and the shared 余额
    ''' column; grid setup and both data builders start from this schema, so column names here must
    ''' match theirs.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dt As New DataTable

        If Not bType Then
            dt.Columns.Add("客户编码")
            dt.Columns.Add("客户名称")
            dt.Columns.Add("客户简称")
            dt.Columns.Add("客户分类编码")
            dt.Columns.Add("客户分类名称")

            dt.Columns.Add("期初", GetType(Double))
            dt.Columns.Add("应收", GetType(Double))
            dt.Columns.Add("收款", GetType(Double))
        ElseIf bType Then
            dt.Columns.Add("供应商编码")
            dt.Columns.Add("供应商名称")
            dt.Columns.Add("供应商简称")
            dt.Columns.Add("供应商分类编码")
            dt.Columns.Add("供应商分类名称")

            dt.Columns.Add("期初", GetType(Double))
            dt.Columns.Add("应付", GetType(Double))
            dt.Columns.Add("付款", GetType(Double))
        End If
        dt.Columns.Add("余额", GetType(Double))

        Return dt
    End Function
    ''' <summary>
    ''' Binds the empty schema table first so dg1 has columns before SettingDataGridView runs on it;
    ''' turning AutoGenerateColumns off afterwards keeps those columns for later data sources.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        dg1.Columns.Clear()
        dg1.DataSource = getTable()
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False
        dg1.AutoGenerateColumns = False
        '个性设置
        Dim PageId As String = Me.GetType.ToString & "_" & bType
        Dim ControlName As String = "dg1"
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(PageId, ControlName, dg1)
    End Sub
#End Region
#Region " getCustomerData() "
    Private Function getCustomerData() As DataTable
        Dim dt As DataTable = getTable()
        Dim bll As New BLL.Base.CustomerVendor
        Dim alCustomer As Model.Base.CustomerVendor.InfoCollection = bll.getCustomers

        Dim Pn As Model.Base.CustomerVendor.Info.PropertyName = Model.Base.CustomerVendor.Info.PN
        Dim q As New Queryer
        q.Append(Pn.A03_cDWCode, ">=", frmQuery.cDWCode1, True)
        q.Append(Pn.A03_cDWCode, "<=", frmQuery.cDWCode2, True)
        '过滤
        ListHelper.Filter(alCustomer, q.Filter)

        For Each objC As Model.Base.CustomerVendor.Info In alCustomer
            Dim dr As DataRow = dt.NewRow
            dr("客户编码") = objC.A03_cDWCode
            dr("客户名称") = objC.A04_cDWName
            dr("客户简称") = objC.A05_cDWAbbName
            dr("客户分类编码") = objC.A06_cDWCCode
            dr("客户分类名称") = objC.A07_cDWCName

            ' 期初 is looked up at dDate1 with the party's own type flag, while the two period
            ' amounts use the dDate1 to dDate2 range.
            dr("期初") = bll.Balance(objC.A02_bType, objC.A03_cDWCode, frmQuery.dDate1)
            dr("应收") = bll.YS(objC.A03_cDWCode, frmQuery.dDate1, frmQuery.dDate2)
            dr("收款") = bll.SK(objC.A03_cDWCode, frmQuery.dDate1, frmQuery.dDate2)

            ' Example: 期初 100, 应收 50, 收款 30 gives 余额 100 + 50 − 30 = 120.
            dr("余额") = todbl(dr("期初")) + todbl(dr("应收")) - todbl(dr("收款"))

            dt.Rows.Add(dr)
        Next
        ' Added after every party row, so Compute sums only those rows; its 合计 code is what the
        ' double-click handler checks to skip drill-down.
        Dim dr2 As DataRow = dt.NewRow
        dr2("客户编码") = "合计"
        dr2("期初") = dt.Compute("sum(期初)", "")
        dr2("应收") = dt.Compute("sum(应收)", "")
        dr2("收款") = dt.Compute("sum(收款)", "")
        dr2("余额") = dt.Compute("sum(余额)", "")
        dt.Rows.Add(dr2)

        ' The row filter set here stays on dt.DefaultView, which ShowData binds, so all-zero rows
        ' are hidden from the grid while still present in dt.
        DeleteEmptyRow(dt)
        ' Runs after the sums so Compute adds the raw Doubles; formatting turns zeros into DBNull
        ' only for display.
        FormatCustomerData(dt)
        Return dt
    End Function
    Private Sub FormatCustomerData(ByVal dt As DataTable)
        Dim dr As DataRow
        ' Loops over every row, the total row included.
        For Each dr In dt.Rows
            Functions.FormatDataTableItem(dr, "期初")
            Functions.FormatDataTableItem(dr, "应收")
            Functions.FormatDataTableItem(dr, "收款")
            Functions.FormatDataTableItem(dr, "余额")
        Next
    End Sub
    ''' <summary>
    ''' Hides, through dt.DefaultView.RowFilter, each row whose four amount columns are all zero or
    ''' null; isNull maps DBNull to 0, so blanked cells count as zero.
    ''' </summary>
    Private Sub DeleteEmptyRow(ByVal dt As DataTable)
        Dim StrFilter As String
        If Not bType Then
            StrFilter = "isNull(期初,0)<>0 or isNull(应收,0)<>0 or isNull(收款,0)<>0 or isNull(余额,0)<>0"
        ElseIf bType Then
            StrFilter = "isNull(期初,0)<>0 or isNull(应付,0)<>0 or isNull(付款,0)<>0 or isNull(余额,0)<>0"
        End If
        ' A row with every amount 0 fails each clause and drops out, including the total row when
        ' all totals are 0.
        dt.DefaultView.RowFilter = StrFilter
        dt = dt.DefaultView.ToTable
    End Sub
#End Region
#Region " getVendorData() "
    ''' <summary>
    ''' Mirrors getCustomerData for suppliers, with the 应付 and 付款 columns filled from bll.YF and
    ''' bll.FK.
    ''' </summary>
    Private Function getVendorData() As DataTable
        Dim dt As DataTable = getTable()
        Dim bll As New BLL.Base.CustomerVendor
        Dim alVendor As Model.Base.CustomerVendor.InfoCollection = bll.getVendors
        Dim Pn As Model.Base.CustomerVendor.Info.PropertyName = Model.Base.CustomerVendor.Info.PN
        Dim q As New Queryer
        q.Append(Pn.A03_cDWCode, ">=", frmQuery.cDWCode1, True)
        q.Append(Pn.A03_cDWCode, "<=", frmQuery.cDWCode2, True)
        '过滤
        ListHelper.Filter(alVendor, q.Filter)

        For Each objC As Model.Base.CustomerVendor.Info In alVendor
            Dim dr As DataRow = dt.NewRow
            dr("供应商编码") = objC.A03_cDWCode
            dr("供应商名称") = objC.A04_cDWName
            dr("供应商简称") = objC.A05_cDWAbbName
            dr("供应商分类编码") = objC.A06_cDWCCode
            dr("供应商分类名称") = objC.A07_cDWCName

            dr("期初") = bll.Balance(objC.A02_bType, objC.A03_cDWCode, frmQuery.dDate1)
            dr("应付") = bll.YF(objC.A03_cDWCode, frmQuery.dDate1, frmQuery.dDate2)
            dr("付款") = bll.FK(objC.A03_cDWCode, frmQuery.dDate1, frmQuery.dDate2)

            ' Example: 期初 200, 应付 80, 付款 50 gives 余额 200 + 80 − 50 = 230.
            dr("余额") = todbl(dr("期初")) + todbl(dr("应付")) - todbl(dr("付款"))

            dt.Rows.Add(dr)
        Next
        Dim dr2 As DataRow = dt.NewRow
        dr2("供应商编码") = "合计"
        dr2("期初") = dt.Compute("sum(期初)", "")
        dr2("应付") = dt.Compute("sum(应付)", "")
        dr2("付款") = dt.Compute("sum(付款)", "")
        dr2("余额") = dt.Compute("sum(余额)", "")
        dt.Rows.Add(dr2)

        DeleteEmptyRow(dt)
        FormatVenderData(dt)

        Return dt
    End Function
    Private Sub FormatVenderData(ByVal dt As DataTable)
        Dim dr As DataRow
        For Each dr In dt.Rows
            Functions.FormatDataTableItem(dr, "期初")
            Functions.FormatDataTableItem(dr, "应付")
            Functions.FormatDataTableItem(dr, "付款")
            Functions.FormatDataTableItem(dr, "余额")
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Rebuilds the whole table from the current frmQuery criteria; if a lookup throws, the message
    ''' is shown and dg1 keeps its previous source because the assignment never happens.
    ''' </summary>
    Private Sub ShowData()
        Try
            If Not bType Then
                dg1.DataSource = getCustomerData.DefaultView
            ElseIf bType Then
                dg1.DataSource = getVendorData.DefaultView
            End If
        Catch ex As System.Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub frmSum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()

        ' If the first query is cancelled, dg1 stays bound to the empty schema table from
        ' IniDataGridViewColumn.
        If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
            ShowData()
        End If

    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                ' The row-count check comes before the cast because dg1's source is a DataView
                ' only after ShowData has bound data.
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' ToTable copies only the rows visible through the view, so rows hidden as
                    ' empty stay out of the preview.
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    Dim PageId As String = Me.GetType.ToString & "_" & bType
                    Print.Preview.Begin(PageId, Nothing, dt)
                Catch ex As System.Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' Likewise exports only the visible rows, in the view's current order.
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    ExportExcel.DataToExcel.toExcel(dt)
                Catch ex As System.Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T13_Filter.Name
                If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ShowData()
                End If
            Case TS.TDefine1.Name
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim PageId As String = Me.GetType.ToString & "_" & bType
                Dim ControlName As String = "dg1"
                ' Uses the same PageId and control name as the settings call in
                ' IniDataGridViewColumn.
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(PageId, ControlName, dg1)
            Case TS.T20_Refresh.Name
                ShowData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select

    End Sub
    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' RowIndex −1 is the column header row.
        If e.RowIndex = -1 Then Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dView As DataView = CType(dg1.DataSource, DataView)
            ' Goes through the view index because the row filter hides rows, so grid positions do
            ' not match positions in the table.
            Dim dRow As DataRow = dView.Item(e.RowIndex).Row

            Dim cDWCode As String
            If Not bType Then
                cDWCode = tostr(dRow("客户编码"), True) '往来单位code
            ElseIf bType Then
                cDWCode = tostr(dRow("供应商编码"), True)
            End If

            ' The total row has no single party to drill into.
            If cDWCode <> "合计" Then
                ' The detail dialog receives the same date range the summary was built with.
                Dim ff As New CusVenReport.frmDetail(bType, cDWCode, frmQuery.dDate1, frmQuery.dDate2)
                ff.ShowDialog()

            End If
        Catch ex As System.Exception
            myMsg(ex.Message, "提示")
        Finally
            ' Restores the cursor even when opening the detail fails.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
