' Shows a detail ledger for one cKeMuCode over a date range. The parameters live in a private
' frmQuery instance: the three-argument constructor fills them in, or the load handler asks for
' them through its dialog. ShowData loads every voucher line for the code, keeps those inside the
' range and sorts them by date. ComputeBalance then adds an opening-balance row, a running 余额 and
' a 合计 row, and FormatData runs before the grid is bound to the table's DefaultView. Toolbar
' clicks reuse that view, and a double-click opens the voucher behind a row.
Imports Common.Debug
Imports Common.ConvertData
Imports Common.Logic
Imports Model.Base
Imports Model.Order
Imports Model.Constant

Friend Class frmDetail

    Inherits System.Windows.Forms.Form

#Region "构造函数，析构函数"
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)

        ' Runs after the base close handling and passes the form's Tag to CloseTabByMsg.
        CloseTabByMsg(Me.Tag)
    End Sub
    Public Sub New()
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Created together with the form, so the parameterized constructor can write into its text
    ''' boxes before the form is shown.
    ''' </summary>
    Private frmQuery As New frmQuery

    Public Sub New(ByVal cKeMuCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date)
        InitializeComponent()

        Me.frmQuery.txtKeMuCode.Text = cKeMuCode
        ' The Date is assigned to Text through implicit conversion, so the text follows the
        ' current culture's date format.
        Me.frmQuery.txtDate1.Text = dDate1
        Me.frmQuery.txtDate2.Text = dDate2
    End Sub
#End Region

#Region "·œ·š"
    Private Sub IniToolStrip()

        'ToolStrip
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
    ''' One schema serves both the empty grid at load and the table ShowData fills, so ShowData and
    ''' ComputeBalance must use these exact column names.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dt As New DataTable
        'A01_
        dt.Columns.Add("凭证号")
        'A02_
        dt.Columns.Add("单据日期", GetType(Date))
        'A03_
        dt.Columns.Add("凭证类别编码")
        'A04_
        dt.Columns.Add("凭证类别名称")
        dt.Columns.Add("制单人")
        dt.Columns.Add("审核人")
        dt.Columns.Add("摘要")
        dt.Columns.Add("方向", GetType(String))
        dt.Columns.Add("借方", GetType(Double))
        dt.Columns.Add("贷方", GetType(Double))
        dt.Columns.Add("余额", GetType(Double))

        Return dt
    End Function

    Private Sub IniDataGridViewColumn()
        Me.dg1.Columns.Clear()
        ' Columns are generated from the empty schema here. Turning AutoGenerateColumns off
        ' afterwards stops the rebinding in ShowData from re-creating them, so the layout applied
        ' from saved settings stays in place.
        Me.dg1.DataSource = getTable()

        Me.dg1.ReadOnly = True
        Me.dg1.AllowUserToAddRows = False
        Me.dg1.AllowUserToDeleteRows = False
        Me.dg1.AutoGenerateColumns = False

        Dim FrmName As String = Me.GetType.ToString
        Dim DgvName As String = "dg1"
        ' FrmName and "dg1" form the key for the saved layout and must match the key used when
        ' saving in TS_ItemClicked.
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(FrmName, DgvName, Me.dg1)
    End Sub
    Private Function getWay(ByVal cKeMuCode As String) As Boolean
        Try
            Dim GradeBaseInfo As GradeBase.Info
            With New BLL.Base.GradeBase
                GradeBaseInfo = .getInfoCollection(GradeBaseType.A05_科目档案).byCode(cKeMuCode)
            End With

            ' True means a debit-way subject. On failure the exception is passed on to the caller.
            Return GradeBaseInfo.A09_bKeMuBalanceWay
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Sub ShowData()

        Try
            Me.Cursor = Cursors.WaitCursor


            Dim dt As DataTable = getTable()

            Dim OrdersInfoCollection As AccVouch.OrdersInfoCollection
            With New BLL.Order.AccVouch

                ' Loads every line for the code. The date range is applied in memory by the loop
                ' below.
                OrdersInfoCollection = .getOrdersInfoCollection_byKeMuCode(frmQuery.cKeMuCode)

            End With

            Dim OrdersInfoCollection_Range As New AccVouch.OrdersInfoCollection

            For Each Order As AccVouch.OrderInfo In OrdersInfoCollection
                ' Both ends are inclusive. With dDate1 = 1 March and dDate2 = 31 March, a voucher
                ' dated 31 March is kept.
                If Order.A02_dDate >= frmQuery.dDate1 And Order.A02_dDate <= frmQuery.dDate2 Then
                    ' The same object is read as OrderInfo for header fields and as OrdersInfo for
                    ' line fields such as B02_cMemo.
                    OrdersInfoCollection_Range.Add(CType(Order, AccVouch.OrdersInfo))
                End If
            Next

            Dim TranWay As String = IIf(getWay(frmQuery.cKeMuCode), "借", "贷")

            For Each Order As AccVouch.OrdersInfo In OrdersInfoCollection_Range
                Dim dr As DataRow = dt.NewRow()

                'A01_cCode
                dr("凭证号") = CType(Order, AccVouch.OrderInfo).A01_cCode
                'A02_dDate
                dr("单据日期") = CType(Order, AccVouch.OrderInfo).A02_dDate
                'A03_
                dr("凭证类别编码") = CType(Order, AccVouch.OrderInfo).A03_cPZTypeCode
                'A04_
                dr("凭证类别名称") = CType(Order, AccVouch.OrderInfo).A04_cPZTypeName
                dr("制单人") = CType(Order, AccVouch.OrderInfo).A06_cMaker
                dr("审核人") = CType(Order, AccVouch.OrderInfo).A07_cChecker
                dr("方向") = TranWay

                'B02_cMemo
                dr("摘要") = Order.B02_cMemo

                ' A zero amount is stored as DBNull so the cell shows blank, and the sum in
                ' ComputeBalance skips it.
                dr("借方") = IIf(Order.B05_iJF = 0, DBNull.Value, Order.B05_iJF)
                dr("贷方") = IIf(Order.B06_iDF = 0, DBNull.Value, Order.B06_iDF)

                dt.Rows.Add(dr)
            Next

            dt.DefaultView.Sort = "单据日期"
            ' ToTable makes a copy whose physical row order follows the sort, which ComputeBalance
            ' relies on because it walks rows by index.
            dt = dt.DefaultView.ToTable

            ' Changes dt in place. It must run after sorting and before FormatData, so balances
            ' are computed from raw amounts in date order.
            ComputeBalance(dt)


            FormatData(dt)

            dg1.DataSource = dt.DefaultView

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub ComputeBalance(ByVal dt As DataTable)
        Dim TranWay As Boolean = getWay(frmQuery.cKeMuCode)

        Dim FX As String = IIf(TranWay, "借", "贷")

        Dim dr As DataRow
        dr = dt.NewRow

        dr("摘要") = "期初余额"
        dr("方向") = FX


        ' For a debit-way subject, 借方 collects the begin balance plus JF and 贷方 collects DF, as
        ' returned for dDate1. A credit-way subject mirrors this.
        If TranWay Then
            dr("借方") = DAL.Base.GradeBase.GradeBase.Create().BeginBalance(frmQuery.cKeMuCode, Nothing) + DAL.Base.GradeBase.GradeBase.Create().JF(frmQuery.cKeMuCode, frmQuery.dDate1)
            dr("贷方") = DAL.Base.GradeBase.GradeBase.Create().DF(frmQuery.cKeMuCode, frmQuery.dDate1)

        Else
            dr("借方") = DAL.Base.GradeBase.GradeBase.Create().JF(frmQuery.cKeMuCode, frmQuery.dDate1)
            dr("贷方") = DAL.Base.GradeBase.GradeBase.Create().BeginBalance(frmQuery.cKeMuCode, Nothing) + DAL.Base.GradeBase.GradeBase.Create().DF(frmQuery.cKeMuCode, frmQuery.dDate1)
        End If

        If TranWay Then
            ' Example: begin balance 1000, JF 300, DF 200 gives 借方 1300, 贷方 200 and 余额 1100.
            dr("余额") = Common.ConvertData.todbl(dr("借方")) - Common.ConvertData.todbl(dr("贷方"))
        Else
            dr("余额") = Common.ConvertData.todbl(dr("贷方")) - Common.ConvertData.todbl(dr("借方"))
        End If

        ' The opening row goes at index 0 so it seeds the running balance.
        dt.Rows.InsertAt(dr, 0)

        Dim ldr, ddr As DataRow
        ' Stopping at Count - 2 keeps i + 1 in range. With no vouchers, Count is 1 and the loop
        ' does not run.
        For i As Integer = 0 To dt.Rows.Count - 2
            ldr = dt.Rows(i)
            ddr = dt.Rows(i + 1)

            If TranWay Then
                ' Each balance equals the previous one plus 借方 minus 贷方. From 1100, a line with 借方
                ' 50 gives 1150. A credit-way subject uses the opposite signs.
                ddr("余额") = Common.ConvertData.todbl(ldr("余额")) + Common.ConvertData.todbl(ddr("借方")) - Common.ConvertData.todbl(ddr("贷方"))
            Else
                ddr("余额") = Common.ConvertData.todbl(ldr("余额")) - Common.ConvertData.todbl(ddr("借方")) + Common.ConvertData.todbl(ddr("贷方"))
            End If
        Next

        dr = dt.NewRow
        dr("摘要") = "合计"
        dr("方向") = FX
        ' The filter matches on 摘要 text, so any row whose 摘要 is 期初余额 is left out of the totals.
        ' With no vouchers, the sum is DBNull.
        dr("借方") = dt.Compute("sum(借方)", "摘要<>'期初余额'")
        dr("贷方") = dt.Compute("sum(贷方)", "摘要<>'期初余额'")

        Dim lastdr As DataRow
        ' Read before the 合计 row is added, so the total shows the last running balance, or the
        ' opening balance when there are no vouchers.
        lastdr = dt.Rows(dt.Rows.Count - 1)
        dr("余额") = lastdr("余额")

        dt.Rows.Add(dr)

    End Sub
    Private Sub FormatData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            FormatDataTableItem(dr, "借方")
            FormatDataTableItem(dr, "贷方")
            FormatDataTableItem(dr, "余额")
        Next
    End Sub

    Private Sub frmDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        IniToolStrip()
        IniDataGridViewColumn()

        ' A code from the constructor skips the dialog. If the dialog is cancelled, the grid keeps
        ' the empty schema.
        If frmQuery.cKeMuCode <> "" Then
            ShowData()
        Else
            If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
                ShowData()
            End If
        End If
    End Sub
#End Region

#Region "ToolStrip"

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim ItemName As String = e.ClickedItem.Name
        Select Case ItemName

            Case TS.T01_PrintPreview.Name

                ' Before ShowData has bound a DataView, the grid has no rows, so this guard also
                ' protects the DirectCast below.
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Return
                End If

                Try
                    Dim dtp As DataTable = DirectCast(dg1.DataSource, DataView).ToTable
                    Dim FrmName As String = Me.GetType.ToString
                    Print.Preview.Begin(FrmName, Nothing, dtp)

                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Return
                End If
                Try
                    Dim dt As DataTable = DirectCast(dg1.DataSource, DataView).ToTable
                    ExportExcel.DataToExcel.toExcel(dt)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case TS.T13_Filter.Name

                ' The same query form is reused, so the dialog reopens with the previous values.
                If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ShowData()
                End If

            Case TS.TDefine1.Name
                Me.dg1.SettingColumns()
            Case TS.TDefine2.Name
                Dim FrmName As String = Me.GetType.ToString
                Dim DgvName As String = "dg1"
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(FrmName, DgvName, Me.dg1)

            Case TS.T20_Refresh.Name
                ShowData()

            Case TS.T21_Exit.Name
                Me.Close()

        End Select
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        Dim rowIndex As Integer = e.RowIndex
        ' A header row gives -1 and is ignored.
        If rowIndex = -1 Then

        Else
            Try
                Me.Cursor = Cursors.WaitCursor

                Dim dv As DataView = dg1.DataSource
                ' Grid row indexes map onto the DataView, since the grid is bound to that view.
                Dim dr As DataRow = dv(rowIndex).Row

                Dim cCode As String = tostr(dr("凭证号"), True)
                Dim OrderType As String = VouchType.A26_凭证

                ' Using disposes the modal voucher form once it closes.
                Using frm As Form = OrderView.Orders.Create.CreateOrderForm(OrderType, cCode)
                    frm.ShowDialog()
                End Using
            Catch ex As Exception
                myMsg(ex.Message, "提示")
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub
#End Region

End Class
