' Shows a detail ledger for one account code over a date range. ShowData gathers receipt, payment,
' other receipt, other payment and cash-bank transfer vouchers from the business layer and keeps
' those dated inside the range. It turns each one into a debit or credit row, then sorts the rows
' by date and voucher type code. ComputeBalance then adds an opening-balance row, a running
' balance and a total row, and FormatData formats the money columns. All criteria come from the
' private frmQuery instance, which the constructor, Load, Filter and Refresh share.
Option Explicit On 
Option Strict On

Imports Common
Imports Model.Constant
Imports BLL.Order
Imports Print
Imports ExportExcel
Imports DataGridSetting
Imports OrderView

Friend Class frmDetail

    ''' <summary>
    ''' The form holds the account code and dates read by ShowData. It lives as long as this form,
    ''' so reopening the Filter dialog shows the previous criteria.
    ''' </summary>
    Private frmQuery As New frmQuery()

    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)

        MyBase.OnClosed(e)
        ' After the base close, asks the host to close the tab keyed by this form's Tag.
        CloseTabByMsg(CStr(Me.Tag))

    End Sub

#Region "自定义方法"

    ''' <summary>
    ''' Presets the query form's fields so the detail can open straight to a given account and
    ''' period.
    ''' </summary>
    Public Sub New(ByVal cKeMuCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

        Me.frmQuery.txtKeMuCode.Text = cKeMuCode
        ' CStr formats the date using the current culture, so the query form must read it back in
        ' that same culture.
        Me.frmQuery.txtDate1.Text = CStr(dDate1)
        Me.frmQuery.txtDate2.Text = CStr(dDate2)

    End Sub

    Private Sub IniToolStrip()

        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T13_Filter.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True

        Me.TS.TDefine1.Visible = True
        Me.TS.TDefine1.Text = "设置表格"
        Me.TS.TDefine2.Visible = True
        Me.TS.TDefine2.Text = "保存格式"

    End Sub

    ''' <summary>
    ''' Column names are referenced as strings in ShowData, ComputeBalance, FormatData and the
    ''' double-click handler, so a rename must be made everywhere. The money columns are Double so
    ''' the arithmetic and Compute sums work, and the date is DateTime so it sorts by time rather
    ''' than as text.
    ''' </summary>
    Private Function getTable() As DataTable

        Dim dt As New DataTable()
        dt.Columns.Add("单据号")
        dt.Columns.Add("单据日期", GetType(DateTime))
        dt.Columns.Add("单据类型编码")
        dt.Columns.Add("单据类型")
        dt.Columns.Add("摘要")
        dt.Columns.Add("制单人")
        dt.Columns.Add("审核人")
        dt.Columns.Add("客户编码")
        dt.Columns.Add("客户名称")
        dt.Columns.Add("客户简称")
        dt.Columns.Add("供应商编码")
        dt.Columns.Add("供应商名称")
        dt.Columns.Add("供应商简称")
        dt.Columns.Add("借方", GetType(Double))
        dt.Columns.Add("贷方", GetType(Double))
        dt.Columns.Add("余额", GetType(Double))

        Return dt

    End Function

    ''' <summary>
    ''' Binds an empty table so the grid has columns for the saved layout to apply to. The layout is
    ''' keyed by the form's type name and "dg1", the same key the "save format" button writes.
    ''' </summary>
    Private Sub IniDataGridViewColumn()

        Me.dg1.Columns.Clear()
        Me.dg1.DataSource = getTable()
        Me.dg1.ReadOnly = True
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.AllowUserToDeleteRows = False
        Me.dg1.AutoGenerateColumns = False

        Dim sModule As String = Me.GetType().ToString()
        DataGridSetting.DataGridSetting.Create().SettingDataGridView(sModule, "dg1", Me.dg1)


    End Sub

    Private Sub ShowData()

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dt As DataTable = getTable()
            Dim orderBll As New CaiWuOrder()

            Dim allOrders As New Model.Order.CaiWuOrder.OrderInfoCollection()
            ' Transfers are fetched twice, by their first and by their second account field, so a
            ' transfer shows up whether this account is on either side of it.
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu1(VouchType.A19_收款单, Me.frmQuery.cKeMuCode))
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu1(VouchType.A20_付款单, Me.frmQuery.cKeMuCode))
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu1(VouchType.A21_其它收款单, Me.frmQuery.cKeMuCode))
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu1(VouchType.A22_其它付款单, Me.frmQuery.cKeMuCode))
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu1(VouchType.A23_现金银行转帐单, Me.frmQuery.cKeMuCode))
            allOrders.Merge(orderBll.getOrderInfoCollection_byKeMu2(VouchType.A23_现金银行转帐单, Me.frmQuery.cKeMuCode))

            Dim ordersdate As New Model.Order.CaiWuOrder.OrderInfoCollection()
            For Each order As Model.Order.CaiWuOrder.OrderInfo In allOrders
                ' Both ends of the range are inclusive.
                If order.A04_dDate >= Me.frmQuery.dDate1 And order.A04_dDate <= Me.frmQuery.dDate2 Then
                    ordersdate.Add(order)
                End If
            Next

            For Each order As Model.Order.CaiWuOrder.OrderInfo In ordersdate
                Dim dr As DataRow = dt.NewRow()
                dr("单据号") = order.A01_cCode
                dr("单据日期") = order.A04_dDate
                dr("单据类型编码") = order.A02_cVouchType
                dr("单据类型") = VouchType.getOrderName(order.A02_cVouchType)
                dr("摘要") = order.A32_cMemo
                dr("制单人") = order.A33_cMaker
                dr("审核人") = order.A34_cChecker
                dr("客户编码") = order.A09_cCusCode
                dr("客户名称") = order.A10_cCusName
                dr("客户简称") = order.A11_cCusAbbName
                dr("供应商编码") = order.A17_cVenCode
                dr("供应商名称") = order.A18_cVenName
                dr("供应商简称") = order.A19_cVenAbbName

                ' Receipts are debits and payments are credits. A transfer is a credit when the
                ' queried code is in A25_cKeMuCode and a debit when it is in A27_cKeMuCode2. For
                ' example, a 500 transfer shows as credit 500 on the A25 account's ledger and
                ' debit 500 on the A27 account's.
                If order.A02_cVouchType = VouchType.A19_收款单 Or _
                    order.A02_cVouchType = VouchType.A21_其它收款单 Then

                    dr("借方") = order.A31_iMoney

                ElseIf order.A02_cVouchType = VouchType.A20_付款单 Or _
                    order.A02_cVouchType = VouchType.A22_其它付款单 Then

                    dr("贷方") = order.A31_iMoney

                ElseIf order.A02_cVouchType = VouchType.A23_现金银行转帐单 Then
                    If order.A25_cKeMuCode = Me.frmQuery.cKeMuCode Then
                        dr("贷方") = order.A31_iMoney
                    ElseIf order.A27_cKeMuCode2 = Me.frmQuery.cKeMuCode Then
                        dr("借方") = order.A31_iMoney
                    End If
                End If

                dt.Rows.Add(dr)
            Next

            ' DefaultView.Sort does not reorder dt.Rows, so ToTable is needed to make the row
            ' indexes ComputeBalance walks follow date order.
            dt.DefaultView.Sort = "单据日期,单据类型编码"
            dt = dt.DefaultView.ToTable()

            ' Balances must be computed before FormatData rewrites the money cells.
            ComputeBalance(dt)
            FormatData(dt)
            Me.dg1.DataSource = dt.DefaultView
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The opening debit is the begin balance plus Functions.JF for the code and start date, and
    ''' the opening credit is Functions.DF. Each later balance equals the previous balance plus
    ''' debit minus credit. For example, an opening 1000, then debit 200, gives 1200, then credit 50
    ''' gives 1150. When no voucher is in range, the loop does not run and the total row's balance
    ''' equals the opening balance.
    ''' </summary>
    Private Sub ComputeBalance(ByVal dt As DataTable)

        Dim dr As DataRow = dt.NewRow()
        dr("单据类型") = "期初余额"
        dr("借方") = Functions.BeginBalance(Me.frmQuery.cKeMuCode) + Functions.JF(Me.frmQuery.cKeMuCode, Me.frmQuery.dDate1)
        dr("贷方") = Functions.DF(Me.frmQuery.cKeMuCode, Me.frmQuery.dDate1)
        dr("余额") = ConvertData.todbl(dr("借方")) - ConvertData.todbl(dr("贷方"))
        dt.Rows.InsertAt(dr, 0)

        For i As Integer = 0 To dt.Rows.Count - 2
            Dim drFront As DataRow = dt.Rows(i)
            Dim drself As DataRow = dt.Rows(i + 1)

            drself("余额") = ConvertData.todbl(drFront("余额")) + ConvertData.todbl(drself("借方")) - ConvertData.todbl(drself("贷方"))
        Next

        dr = dt.NewRow()
        dr("单据类型") = "合计"
        ' The sums leave out the opening row, so the totals cover only the vouchers in the period.
        dr("借方") = dt.Compute("sum(借方)", "单据类型<>'期初余额'")
        dr("贷方") = dt.Compute("sum(贷方)", "单据类型<>'期初余额'")

        ' The last row before the total holds the final running balance.
        Dim drlast As DataRow = dt.Rows(dt.Rows.Count - 1)
        dr("余额") = drlast("余额")

        dt.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' Runs over every row, including the opening and total rows.
    ''' </summary>
    Private Sub FormatData(ByVal dt As DataTable)

        For Each dr As DataRow In dt.Rows
            Functions.FormatDataTableItem(dr, "借方")
            Functions.FormatDataTableItem(dr, "贷方")
            Functions.FormatDataTableItem(dr, "余额")
        Next

    End Sub

#End Region

#Region "界面事件"

    ''' <summary>
    ''' When the account code is already preset, data loads at once. Otherwise the query dialog
    ''' opens, and cancelling it leaves an empty grid.
    ''' </summary>
    Private Sub frmDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.IniToolStrip()
        Me.IniDataGridViewColumn()
        If Me.frmQuery.cKeMuCode <> "" Then
            ShowData()
        ElseIf Me.frmQuery.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ShowData()
        End If

    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked

        Dim sName As String = e.ClickedItem.Name

        If sName = Me.TS.T01_PrintPreview.Name Then

            ' AllowUserToAddRows is False, so RowCount is 0 until data exists. This exit also
            ' keeps the DataView cast below from meeting the plain DataTable bound at startup.
            If Me.dg1.RowCount = 0 Then
                myMsg("没有数据", "提示")
                Exit Sub
            End If

            Try

                Dim dt As DataTable = CType(Me.dg1.DataSource, DataView).ToTable()
                Dim sModuleName As String = Me.GetType().ToString()
                ' The preview layout is looked up by the form's type name.
                Preview.Begin(sModuleName, Nothing, dt)

            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try

        ElseIf sName = Me.TS.T02_Export.Name Then

            If Me.dg1.RowCount = 0 Then
                myMsg("没有数据", "提示")
                Exit Sub
            End If

            Try

                Dim dt As DataTable = CType(Me.dg1.DataSource, DataView).ToTable()
                DataToExcel.toExcel(dt)

            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try

        ElseIf sName = Me.TS.T13_Filter.Name Then

            ' Cancelling the dialog keeps the current data.
            If Me.frmQuery.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ShowData()
            End If

        ElseIf sName = Me.TS.TDefine1.Name Then '设置表格

            Me.dg1.SettingColumns()

        ElseIf sName = Me.TS.TDefine2.Name Then

            Dim sModule As String = Me.GetType().ToString()
            DataGridSetting.DataGridSetting.Create().SaveDataGridViewSetting(sModule, "dg1", Me.dg1)

        ElseIf sName = Me.TS.T20_Refresh.Name Then

            ' Reruns the query with the current criteria.
            ShowData()

        ElseIf sName = Me.TS.T21_Exit.Name Then

            Me.Close()

        End If

    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick

        ' A row index of -1 is the header row.
        If e.RowIndex = -1 Then Exit Sub

        Try

            Me.Cursor = Cursors.WaitCursor
            Dim dv As DataView = CType(Me.dg1.DataSource, DataView)
            ' Sorting a grid bound to a DataView re-sorts the view itself, so the grid row index
            ' also indexes the view.
            Dim dr As DataRow = dv(e.RowIndex).Row
            Dim sOrderCode As String = ConvertData.tostr(dr("单据号"), True)
            Dim sVouchTypeCode As String = ConvertData.tostr(dr("单据类型编码"), True)

            ' The opening-balance and total rows have no voucher type code, so no case matches and
            ' nothing opens.
            Select Case sVouchTypeCode
                Case VouchType.A19_收款单, VouchType.A20_付款单, VouchType.A21_其它收款单, VouchType.A22_其它付款单, VouchType.A23_现金银行转帐单
                    ' The voucher opens modally and is disposed afterwards. The ledger does not
                    ' reload, so Refresh must be pressed to see any edits.
                    Using frm As Form = Orders.Create().CreateOrderForm(sVouchTypeCode, sOrderCode)
                        frm.ShowDialog()
                    End Using
            End Select

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
