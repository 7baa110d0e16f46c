' Builds a running-balance ledger for one customer or one vendor over a date range and shows it in
' grid dg1. The Boolean given to the constructor picks the side: False means customer, True means
' vendor. Setting it rebuilds the query dialog, whose code and dates drive every data call.
' getCustomerData and getVendorData collect invoices and finance documents, keep those inside the
' dates and sort them. They then add an opening-balance row, a per-row running balance and a total
' row before binding. Toolbar actions and double-click read the grid's bound DataView back, so the
' grid must stay bound to a DataView.
Imports Common
Imports Common.Functions
Imports Model.Constant
Imports Model.Order
Imports BLL
Imports DataGridSetting
Imports Print
Imports ExportExcel
Imports Variable.Logic
Imports Common.ConvertData

Friend Class frmDetail

#Region "private field"
    ''' <summary>
    ''' Source of cDWCode1, dDate1 and dDate2 for every query. It is recreated each time bType is
    ''' set, so it is Nothing until bType has been assigned.
    ''' </summary>
    Private frmQuery As frmQuery
#End Region

#Region "protected method"
    ''' <summary>
    ''' The base close logic runs first, then the form's Tag is passed to CloseTabByMsg.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        CloseTabByMsg(Me.Tag)
    End Sub
#End Region

#Region "public method"
    Public Sub New(ByVal bType As Boolean)
        InitializeComponent()
        Me.bType = bType
    End Sub
    ''' <summary>
    ''' bType must be set before the text boxes are filled, because the bType setter is what creates
    ''' frmQuery. The dates go into Text properties through implicit conversion.
    ''' </summary>
    Public Sub New(ByVal bType As Boolean, ByVal cDWCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date)
        InitializeComponent()
        Me.bType = bType
        Me.frmQuery.txtDWCode1.Text = cDWCode
        Me.frmQuery.txtDate1.Text = dDate1
        Me.frmQuery.txtDate2.Text = dDate2
    End Sub
#End Region

#Region "private property"
    Dim _bType As Boolean
    ''' <summary>
    ''' Assigning a value replaces frmQuery, so any criteria already entered are discarded.
    ''' </summary>
    Private Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value
            Me.frmQuery = New frmQuery(value)
            ' Only a single code is used: every query reads cDWCode1 alone.
            Me.frmQuery.txtDWCode2.Visible = False
            ' The getter already returns the new value here. True gives the 供应商 caption and False
            ' gives the 客户 caption.
            Me.Text = IIf(bType, "供应商", "客户") & "往来明细帐"
        End Set
    End Property
#End Region

#Region "private method"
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

    ''' <summary>
    ''' Returns an empty table with the ledger schema, used both for the grid layout and for
    ''' collecting rows. Only one side's code, name and amount columns are added. Amounts are Double
    ''' so DataTable.Compute can sum them, and the date column is Date so sorting is chronological.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dt As New DataTable
        With dt.Columns
            .Add("单据号")
            .Add("单据日期", GetType(Date))
            .Add("单据类型编码")
            .Add("单据类型")
            .Add("摘要")
            .Add("制单人")
            .Add("审核人")
            If Not bType Then
                .Add("客户编码")
                .Add("客户名称")
                .Add("客户简称")
                .Add("应收", GetType(Double))
                .Add("收款", GetType(Double))
            ElseIf bType Then
                .Add("供应商编码")
                .Add("供应商名称")
                .Add("供应商简称")
                .Add("应付", GetType(Double))
                .Add("付款", GetType(Double))
            End If

            .Add("余额", GetType(Double))
        End With
        Return dt
    End Function

    ''' <summary>
    ''' Binding an empty schema table generates the columns once. Turning AutoGenerateColumns off
    ''' afterwards keeps those columns, and the saved layout applied to them, when ShowData rebinds.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        dg1.Columns.Clear()
        dg1.DataSource = getTable()
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False
        dg1.AutoGenerateColumns = False

        ' The layout key is the form's full type name plus "_True" or "_False", so customer and
        ' vendor layouts are stored apart. Print preview and saving use the same key.
        Dim VBS As String = Me.GetType.ToString & "_" & bType
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(VBS, "dg1", dg1)
    End Sub

    Private Function getCustomerData() As DataTable
        Dim dt As DataTable = getTable()

        Dim orderBLL As New BLL.Order.CommonOrder

        Dim p As Model.Order.CommonOrder.OrderInfo.PropertyName = Model.Order.CommonOrder.OrderInfo.PN
        ' Fetches every sales invoice for the code, then keeps only those whose date lies between
        ' dDate1 and dDate2, both ends included.
        Dim _CustomerOrderList As Model.Order.CommonOrder.OrderInfoCollection = orderBLL.getOrderInfoCollection_byCus(VouchType.A05_销售发票, frmQuery.cDWCode1)
        Dim customerOrderList As New Model.Order.CommonOrder.OrderInfoCollection
        For Each customerOrder As Model.Order.CommonOrder.OrderInfo In _CustomerOrderList
            If customerOrder.A08_dDate >= frmQuery.dDate1 And customerOrder.A08_dDate <= frmQuery.dDate2 Then
                customerOrderList.Add(customerOrder)
            End If
        Next

        ' Invoice rows fill only 应收 and leave 收款 empty.
        For Each orderItem As Model.Order.CommonOrder.OrderInfo In customerOrderList
            Dim dr As DataRow = dt.NewRow
            dr.Item("单据号") = orderItem.A02_cCode
            dr.Item("单据日期") = orderItem.A08_dDate
            dr.Item("单据类型编码") = orderItem.A03_cVouchType
            dr.Item("单据类型") = VouchType.getOrderName(orderItem.A03_cVouchType)
            dr.Item("摘要") = orderItem.A41_cMemo
            dr.Item("制单人") = orderItem.A42_cMaker
            dr.Item("审核人") = orderItem.A43_cChecker
            dr.Item("客户编码") = orderItem.A13_cCusCode
            dr.Item("客户名称") = orderItem.A14_cCusName
            dr.Item("客户简称") = orderItem.A15_cCusAbbName
            dr.Item("应收") = orderItem.A58_iMoney
            dt.Rows.Add(dr)
        Next

        Dim caiwuOrderBLL As New BLL.Order.CaiWuOrder
        Dim p1 As Model.Order.CaiWuOrder.OrderInfo.PropertyName = Model.Order.CaiWuOrder.OrderInfo.PN
        ' Other-receivable documents and receipts are fetched separately and merged into one list,
        ' then date-filtered the same way as invoices.
        Dim _CaiwuOrderList As Model.Order.CaiWuOrder.OrderInfoCollection = caiwuOrderBLL.getOrderInfoCollection_byCus(VouchType.A17_其它应收单, frmQuery.cDWCode1)
        _CaiwuOrderList.Merge(caiwuOrderBLL.getOrderInfoCollection_byCus(VouchType.A19_收款单, frmQuery.cDWCode1))

        Dim caiwuOrderList As New Model.Order.CaiWuOrder.OrderInfoCollection
        For Each caiwuItem As Model.Order.CaiWuOrder.OrderInfo In _CaiwuOrderList
            If caiwuItem.A04_dDate >= frmQuery.dDate1 And caiwuItem.A04_dDate <= frmQuery.dDate2 Then
                caiwuOrderList.Add(caiwuItem)
            End If
        Next

        For Each orderItem As Model.Order.CaiWuOrder.OrderInfo In caiwuOrderList
            Dim dr As DataRow = dt.NewRow
            dr.Item("单据号") = orderItem.A01_cCode
            dr.Item("单据日期") = orderItem.A04_dDate
            dr.Item("单据类型编码") = orderItem.A02_cVouchType
            dr.Item("单据类型") = VouchType.getOrderName(orderItem.A02_cVouchType)
            dr.Item("摘要") = orderItem.A32_cMemo
            dr.Item("制单人") = orderItem.A33_cMaker
            dr.Item("审核人") = orderItem.A34_cChecker
            dr.Item("客户编码") = orderItem.A09_cCusCode
            dr.Item("客户名称") = orderItem.A10_cCusName
            dr.Item("客户简称") = orderItem.A11_cCusAbbName
            ' An other-receivable document adds to 应收. Any other document in this list (a receipt)
            ' goes into 收款.
            If orderItem.A02_cVouchType = VouchType.A17_其它应收单 Then
                dr.Item("应收") = orderItem.A31_iMoney
            Else
                dr.Item("收款") = orderItem.A31_iMoney
            End If
            dt.Rows.Add(dr)
        Next

        ' Sorts by date, then by type code, so same-day documents keep a fixed order. ToTable
        ' copies the rows in sorted order, which the running-balance loop needs because it walks
        ' Rows by index, not the view.
        dt.DefaultView.Sort = "单据日期,单据类型编码"
        Dim ret As DataTable = dt.DefaultView.ToTable

        ComputeCustomerBalance(ret)
        FormatCustomerData(ret)
        Return ret
    End Function
    ''' <summary>
    ''' Inserts an opening row at index 0. Its 应收 is the starting balance plus receivables before
    ''' dDate1, and its 收款 is receipts before dDate1. Each following row's 余额 is the previous 余额
    ''' plus its 应收 minus its 收款. Example: opening 1000 − 400 = 600; an invoice of 500 gives 1100; a
    ''' receipt of 300 gives 800.
    ''' </summary>
    Private Sub ComputeCustomerBalance(ByVal dt As DataTable)
        Dim cv As New BLL.Base.CustomerVendor
        Dim dr As DataRow = dt.NewRow
        dr.Item("单据类型") = "期初余额"
        dr.Item("应收") = cv.BeginBalance(False, frmQuery.cDWCode1) + cv.YS(frmQuery.cDWCode1, frmQuery.dDate1)
        dr.Item("收款") = cv.SK(frmQuery.cDWCode1, frmQuery.dDate1)

        dr.Item("余额") = todbl(dr.Item("应收")) - todbl(dr.Item("收款"))

        dt.Rows.InsertAt(dr, 0)

        ' The loop stops at Count − 2 because each pass writes row i + 1. It runs before the total
        ' row exists, so the total row is not chained.
        For i As Integer = 0 To dt.Rows.Count - 2
            Dim dr1 As DataRow = dt.Rows(i)
            Dim dr2 As DataRow = dt.Rows(i + 1)
            dr2.Item("余额") = todbl(dr1.Item("余额")) + todbl(dr2.Item("应收")) - todbl(dr2.Item("收款"))
        Next

        ' The sums exclude the opening row by its 单据类型 text and skip empty cells. With no
        ' documents both sums are DBNull, and 余额 repeats the opening balance.
        dr = dt.NewRow
        dr.Item("单据类型") = "合计"
        dr.Item("应收") = (dt.Compute("sum(应收)", "单据类型<>'期初余额'"))
        dr.Item("收款") = (dt.Compute("sum(收款)", "单据类型<>'期初余额'"))
        ' The last row at this point is the final document, or the opening row when there are
        ' none, so its 余额 is the closing balance.
        Dim dr3 As DataRow = dt.Rows(dt.Rows.Count - 1)
        dr.Item("余额") = dr3.Item("余额")
        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' Runs over every row, including the opening and total rows, after all balances and sums are
    ''' computed.
    ''' </summary>
    Private Sub FormatCustomerData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            Functions.FormatDataTableItem(dr, "应收")
            Functions.FormatDataTableItem(dr, "收款")
            Functions.FormatDataTableItem(dr, "余额")
        Next
    End Sub

    ''' <summary>
    ''' Mirrors getCustomerData for the vendor side: purchase invoices feed 应付, and vendor columns
    ''' replace customer columns.
    ''' </summary>
    Private Function getVendorData() As DataTable
        Dim dt As DataTable = getTable()

        Dim orderBLL As New BLL.Order.CommonOrder

        Dim p As Model.Order.CommonOrder.OrderInfo.PropertyName = Model.Order.CommonOrder.OrderInfo.PN
        Dim _vendorOrderList As Model.Order.CommonOrder.OrderInfoCollection = orderBLL.getOrderInfoCollection_byVen(VouchType.A02_采购发票, frmQuery.cDWCode1)
        Dim vendorOrderList As New Model.Order.CommonOrder.OrderInfoCollection
        For Each vendorOrder As Model.Order.CommonOrder.OrderInfo In _vendorOrderList
            If vendorOrder.A08_dDate >= frmQuery.dDate1 And vendorOrder.A08_dDate <= frmQuery.dDate2 Then
                vendorOrderList.Add(vendorOrder)
            End If
        Next

        For Each orderItem As Model.Order.CommonOrder.OrderInfo In vendorOrderList
            Dim dr As DataRow = dt.NewRow
            dr.Item("单据号") = orderItem.A02_cCode
            dr.Item("单据日期") = orderItem.A08_dDate
            dr.Item("单据类型编码") = orderItem.A03_cVouchType
            dr.Item("单据类型") = VouchType.getOrderName(orderItem.A03_cVouchType)
            dr.Item("摘要") = orderItem.A41_cMemo
            dr.Item("制单人") = orderItem.A42_cMaker
            dr.Item("审核人") = orderItem.A43_cChecker
            dr.Item("供应商编码") = orderItem.A21_cVenCode
            dr.Item("供应商名称") = orderItem.A22_cVenName
            dr.Item("供应商简称") = orderItem.A23_cVenAbbName
            dr.Item("应付") = orderItem.A58_iMoney
            dt.Rows.Add(dr)
        Next

        Dim caiwuOrderBLL As New BLL.Order.CaiWuOrder
        Dim p1 As Model.Order.CaiWuOrder.OrderInfo.PropertyName = Model.Order.CaiWuOrder.OrderInfo.PN
        ' Other-payable documents and payments are merged, then filtered by the same inclusive
        ' date range.
        Dim _CaiwuOrderList As Model.Order.CaiWuOrder.OrderInfoCollection = caiwuOrderBLL.getOrderInfoCollection_byVen(VouchType.A18_其它应付单, frmQuery.cDWCode1)
        _CaiwuOrderList.Merge(caiwuOrderBLL.getOrderInfoCollection_byVen(VouchType.A20_付款单, frmQuery.cDWCode1))

        Dim caiwuOrderList As New Model.Order.CaiWuOrder.OrderInfoCollection
        For Each caiwuItem As Model.Order.CaiWuOrder.OrderInfo In _CaiwuOrderList
            If caiwuItem.A04_dDate >= frmQuery.dDate1 And caiwuItem.A04_dDate <= frmQuery.dDate2 Then
                caiwuOrderList.Add(caiwuItem)
            End If
        Next

        For Each orderItem As Model.Order.CaiWuOrder.OrderInfo In caiwuOrderList
            Dim dr As DataRow = dt.NewRow
            dr.Item("单据号") = orderItem.A01_cCode
            dr.Item("单据日期") = orderItem.A04_dDate
            dr.Item("单据类型编码") = orderItem.A02_cVouchType
            dr.Item("单据类型") = VouchType.getOrderName(orderItem.A02_cVouchType)
            dr.Item("摘要") = orderItem.A32_cMemo
            dr.Item("制单人") = orderItem.A33_cMaker
            dr.Item("审核人") = orderItem.A34_cChecker
            dr.Item("供应商编码") = orderItem.A17_cVenCode
            dr.Item("供应商名称") = orderItem.A18_cVenName
            dr.Item("供应商简称") = orderItem.A19_cVenAbbName
            ' An other-payable document adds to 应付. A payment goes into 付款.
            If orderItem.A02_cVouchType = VouchType.A18_其它应付单 Then
                dr.Item("应付") = orderItem.A31_iMoney
            Else
                dr.Item("付款") = orderItem.A31_iMoney
            End If
            dt.Rows.Add(dr)
        Next

        dt.DefaultView.Sort = "单据日期,单据类型编码"
        Dim ret As DataTable = dt.DefaultView.ToTable

        ComputeVendorBalance(ret)
        FormatVenderData(ret)
        Return ret
    End Function
    ''' <summary>
    ''' Same scheme as ComputeCustomerBalance. The opening 应付 is the vendor starting balance plus
    ''' payables before dDate1, and the opening 付款 is payments before dDate1. 余额 runs as previous +
    ''' 应付 − 付款.
    ''' </summary>
    Private Sub ComputeVendorBalance(ByVal dt As DataTable)
        Dim cv As New BLL.Base.CustomerVendor
        Dim dr As DataRow = dt.NewRow
        dr.Item("单据类型") = "期初余额"
        dr.Item("应付") = cv.BeginBalance(True, frmQuery.cDWCode1) + cv.YF(frmQuery.cDWCode1, frmQuery.dDate1)
        dr.Item("付款") = cv.FK(frmQuery.cDWCode1, frmQuery.dDate1)

        dr.Item("余额") = todbl(dr.Item("应付")) - todbl(dr.Item("付款"))

        dt.Rows.InsertAt(dr, 0)

        For i As Integer = 0 To dt.Rows.Count - 2
            Dim dr1 As DataRow = dt.Rows(i)
            Dim dr2 As DataRow = dt.Rows(i + 1)
            dr2.Item("余额") = todbl(dr1.Item("余额")) + todbl(dr2.Item("应付")) - todbl(dr2.Item("付款"))
        Next

        dr = dt.NewRow
        dr.Item("单据类型") = "合计"
        ' Totals skip the opening row, and 余额 is copied from the last data row before the total
        ' row is appended.
        dr.Item("应付") = (dt.Compute("sum(应付)", "单据类型<>'期初余额'"))
        dr.Item("付款") = (dt.Compute("sum(付款)", "单据类型<>'期初余额'"))
        Dim dr3 As DataRow = dt.Rows(dt.Rows.Count - 1)
        dr.Item("余额") = dr3.Item("余额")
        dt.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' Formats the vendor amount columns on every row once balances are final.
    ''' </summary>
    Private Sub FormatVenderData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            Functions.FormatDataTableItem(dr, "应付")
            Functions.FormatDataTableItem(dr, "付款")
            Functions.FormatDataTableItem(dr, "余额")
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the whole ledger from the current frmQuery criteria and binds its DefaultView. On
    ''' an exception the message is shown and the previous binding stays.
    ''' </summary>
    Private Sub ShowData()
        Try
            If bType = False Then
                dg1.DataSource = getCustomerData().DefaultView
            ElseIf bType = True Then
                dg1.DataSource = getVendorData().DefaultView
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "event handler"
    ''' <summary>
    ''' Columns are set up before any data is bound. When no code is present the query dialog opens,
    ''' and cancelling it leaves an empty grid.
    ''' </summary>
    Private Sub frmDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        IniDataGridViewColumn()

        If Not frmQuery.cDWCode1 = "" Then
            ShowData()
        Else
            If frmQuery.ShowDialog = DialogResult.OK Then
                ShowData()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked item's Name, compared with each known toolbar item.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                ' An empty grid is reported instead of previewed or exported.
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' Copies the bound view, including the opening and total rows, in the order
                    ' the view currently presents.
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    Dim VBS As String = Me.GetType.ToString & "_" & bType
                    Preview.Begin(VBS, Nothing, dt)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    DataToExcel.toExcel(dt)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T13_Filter.Name
                ' Reopens the same frmQuery instance, so the previous criteria are still filled
                ' in.
                If frmQuery.ShowDialog() = DialogResult.OK Then
                    ShowData()
                End If
            Case TS.TDefine1.Name
                ' Changes made here are kept only when the second custom button saves them under
                ' the layout key.
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim VBS As String = Me.GetType.ToString & "_" & bType
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(VBS, "dg1", dg1)
            Case TS.T20_Refresh.Name
                ' Reruns the queries with unchanged criteria, picking up any new documents.
                ShowData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Header double-clicks give RowIndex −1 and are ignored.
    ''' </summary>
    Private Sub dg1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dv As DataView = CType(dg1.DataSource, DataView)
            ' The row is looked up through the DataView, so the index follows the order the grid
            ' shows.
            Dim dr As DataRow = dv(e.RowIndex).Row
            Dim cCode As String = tostr(dr.Item("单据号"), True)
            Dim cVouchType As String = tostr(dr.Item("单据类型编码"), True)
            ' Only the six document types open a form. The opening and total rows have no type
            ' code and fall through without action.
            Select Case cVouchType
                Case VouchType.A02_采购发票, VouchType.A05_销售发票
                    ' The document form is shown modally and disposed when the Using block ends.
                    Using ofm As Form = OrderView.Orders.Create.CreateOrderForm(cVouchType, cCode)
                        ofm.ShowDialog()
                    End Using
                Case VouchType.A17_其它应收单, VouchType.A18_其它应付单, VouchType.A19_收款单, VouchType.A20_付款单
                    Using ofm As Form = OrderView.Orders.Create.CreateOrderForm(cVouchType, cCode)
                        ofm.ShowDialog()
                    End Using
            End Select

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            ' The wait cursor is reset even when opening the document fails.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
