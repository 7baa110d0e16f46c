' Opens voucher windows, template designers, list reports and detail reports for a voucher type
' code. Every public entry point branches on the same code. The seven codes A17 through A23 go to
' the CaiWuOrder classes, A25 to JustVouch, A26 to AccVouch, and any other code to CommonOrder.
' The list and detail forms are account-book grids built from an empty, pre-shaped DataTable plus
' the SQL that fills it. They store the type code in VouchId so that a double-clicked row can
' later open the matching voucher window.
Imports Define.Order
Imports AccountBook

Public Class Orders

    ''' <summary>
    ''' Written by CreateOrderListForm and CreateOrderDetailForm, and read by DoubleClickRow. A
    ''' double-click therefore routes by the type of the most recently created list or detail form
    ''' on this instance.
    ''' </summary>
    Dim VouchId As String

#Region "创建单据窗体"
    ''' <summary>
    ''' Each instance keeps its own VouchId and its own set of Static voucher windows used by
    ''' DoubleClickRow.
    ''' </summary>
    Public Shared Function Create() As Orders
        Return New Orders
    End Function

    ''' <summary>
    ''' Passes an empty string as the voucher code.
    ''' </summary>
    Public Function CreateOrderForm(ByVal VouchType As String) As Windows.Forms.Form
        Return CreateOrderForm(VouchType, "")
    End Function

    ''' <summary>
    ''' 创建单据窗体
    ''' </summary>
    ''' <param name="VouchType">单据类型</param>
    ''' <param name="cOrderCode">单据号码</param>
    ''' <returns>窗体控件</returns>
    Public Function CreateOrderForm(ByVal VouchType As String, ByVal cOrderCode As String) As Windows.Forms.Form
        ' Every branch builds the form for the type and sets cOrderCode before returning it.
        ' CaiWuOrder and CommonOrder receive the type code in their constructor, while JustVouch
        ' and AccVouch take none.
        Select Case VouchType
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                Dim f As New OrderView.Order.CaiWuOrder(VouchType)
                f.cOrderCode = cOrderCode
                Return f
            Case Model.Constant.VouchType.A25_存货调整单
                Dim f As New OrderView.Order.JustVouch
                f.cOrderCode = cOrderCode
                Return f
            Case Model.Constant.VouchType.A26_凭证
                Dim f As New OrderView.Order.AccVouch
                f.cOrderCode = cOrderCode
                Return f
            Case Else
                Dim f As New OrderView.Order.CommonOrder(VouchType)
                f.cOrderCode = cOrderCode
                Return f
        End Select
    End Function

#End Region

#Region "设计单据界面"

    ''' <summary>
    ''' Builds a throwaway voucher form only to reach its pnl panel, then hands that panel to the
    ''' private overload.
    ''' </summary>
    Public Sub Design(ByVal cVouchType As String)
        Select Case cVouchType
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                Dim pnl As New OrderView.Order.CaiWuOrder(cVouchType)
                Design(cVouchType, pnl.pnl)
            Case Model.Constant.VouchType.A25_存货调整单
                Dim order As New OrderView.Order.JustVouch
                Design(cVouchType, order.pnl)
            Case Model.Constant.VouchType.A26_凭证
                ' A26 has no designable layout here, so nothing is opened.
                Return
            Case Else
                Dim pnl As New OrderView.Order.CommonOrder(cVouchType)
                Design(cVouchType, pnl.pnl)
        End Select
    End Sub

    ''' <summary>
    ''' 设计单据界面
    ''' </summary>
    Private Sub Design(ByVal cVouchType As String, ByVal Parent As Windows.Forms.Control)
        ' Only direct children of the panel are visited; text boxes nested inside other containers
        ' keep their current TextBoxType.
        For Each ctrl As Windows.Forms.Control In Parent.Controls
            ' The match is on the exact type, so subclasses of MyTextBox are not switched.
            If ctrl.GetType Is GetType(Control.MyTextBox) Then
                Dim txt As Control.MyTextBox = ctrl
                txt.TextBoxType = Control.TextBoxType.TypeNormal
            End If
        Next
        ' Runs after the text boxes are set to TypeNormal, so the designer sees them in that mode.
        OrderTemplate.OrderTemplate.Create.DesignTemplate(cVouchType, Parent)
    End Sub

#End Region

#Region "单据列表"
    ''' <summary>
    ''' The query text and the column layout come from separate helpers; the account-book form
    ''' receives both and runs the query itself.
    ''' </summary>
    Public Function CreateOrderListForm(ByVal VouchType As String) As Windows.Forms.Form
        VouchId = VouchType
        Dim cQuerySQL As String = getOrderListSQL(VouchType)
        Dim dt As DataTable = getOrderListTable(VouchType)
        ' The form key is this class's full type name plus "_List" plus the type code, so each
        ' type gets a key distinct from its detail form. For example, code "01" ends the key in
        ' "_List01", while the detail form ends in "_Detail01".
        Dim frm As frmAccountBook = AccountBook.AccountBook.CreateAccountBookForm(Me.GetType.ToString & "_List" & VouchType, dt, cQuerySQL)
        frm.Text = Model.Constant.VouchType.getOrderName(VouchType) & "列表"
        ' Double-clicking a grid row opens that row's voucher through DoubleClickRow.
        AddHandler frm.DoubleClickRow, AddressOf Me.DoubleClickRow
        Return frm
    End Function

    ''' <summary>
    ''' 单据列表查询数据库语句
    ''' </summary>
    ''' <param name="VouchId">单据ID</param>
    Public Function getOrderListSQL(ByVal VouchId As String) As String
        ' The A25 and A26 queries are taken without the type code, while the financial and common
        ' queries are built per type.
        Select Case VouchId
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                Return DAL.Order.CaiWuOrder.Order.Create.getQueryString_byVouchType(VouchId)
            Case Model.Constant.VouchType.A25_存货调整单
                Return DAL.Order.JustVouch.Order.Create.getQueryString_byCN
            Case Model.Constant.VouchType.A26_凭证
                Return DAL.Order.AccVouch.Order.Create.getQueryString_byCN
            Case Else
                Return DAL.Order.CommonOrder.Order.Create.getQueryString_byVouchType(VouchId)
        End Select
    End Function

    ''' <summary>
    ''' 设置单据列表表格表头，控制列宽、数字格式等
    ''' </summary>
    ''' <param name="VouchId">单据ID</param>
    Private Function getOrderListTable(ByVal VouchId As String) As DataTable
        Select Case VouchId
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                ' The empty table is shaped from the header model's properties rather than read
                ' from the database.
                Dim dt As DataTable = Common.ConvertData.toTable(GetType(Model.Order.CaiWuOrder.OrderInfo))
                With Model.Order.CaiWuOrder.OrderInfo.PN
                    ' The year and month columns are switched to String before Functions adjusts
                    ' the layout.
                    dt.Columns(.A43_iYear).DataType = GetType(String)
                    dt.Columns(.A44_iMonth).DataType = GetType(String)
                End With
                ' The financial layout helper is also given the type code, because the seven types
                ' share one model.
                Functions.ChangeOrder_CaiWuOrder(dt, VouchId)
                Return dt
            Case Model.Constant.VouchType.A25_存货调整单
                Dim dt As DataTable = Common.ConvertData.toTable(GetType(Model.Order.JustVouch.OrderInfo))
                With Model.Order.JustVouch.OrderInfo.PN
                    dt.Columns(.A22_iYear).DataType = GetType(String)
                    dt.Columns(.A23_iMonth).DataType = GetType(String)
                End With
                Functions.ChangeOrderList_JustVouch(dt)
                Return dt
            Case Model.Constant.VouchType.A26_凭证
                Dim dt As DataTable = Common.ConvertData.toTable(GetType(Model.Order.AccVouch.OrderInfo))
                With Model.Order.AccVouch.OrderInfo.PN
                    dt.Columns(.A11_iYear).DataType = GetType(String)
                    dt.Columns(.A12_iMonth).DataType = GetType(String)
                End With
                Functions.ChangeOrderList_AccVouch(dt)

                Return dt
            Case Else
                Dim sql As String = DAL.Order.CommonOrder.Order.Create.getQueryString_byVouchType(VouchId)
                ' Wrapping the query with a false condition returns no rows but keeps its column
                ' schema. That gives an empty table whose columns match exactly what the list
                ' query produces.
                sql = "select * from (" & sql & ")a where 1=2"
                Dim dt As DataTable = Common.DataBase.GetDt(sql)
                ' Column formatting is applied after the schema is read, so the helper works on
                ' the real query columns.
                Functions.ChangeOrderList_CommonOrder(dt, VouchId)
                Return dt
        End Select
    End Function

#End Region

#Region "单据明细表"
    ''' <summary>
    ''' 创建单据明细表窗体
    ''' </summary>
    Public Function CreateOrderDetailForm(ByVal VouchType As String) As Windows.Forms.Form
        ' Mirrors CreateOrderListForm. It uses the detail query and table and a "_Detail" key, and
        ' hooks the same double-click handler.
        VouchId = VouchType
        Dim cQuerySQL As String = getOrderDetailSQL(VouchType)
        Dim dt As DataTable = getOrderDetailTable(VouchType)
        Dim frm As frmAccountBook = AccountBook.AccountBook.CreateAccountBookForm(Me.GetType.ToString & "_Detail" & VouchType, dt, cQuerySQL)
        frm.Text = Model.Constant.VouchType.getOrderName(VouchType) & "明细表"
        AddHandler frm.DoubleClickRow, AddressOf Me.DoubleClickRow
        Return frm
    End Function

    ''' <summary>
    ''' 单据明细表查询数据库语句
    ''' </summary>
    Public Function getOrderDetailSQL(ByVal VouchId As String) As String
        Select Case VouchId
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                ' For the financial types the detail report uses the same query as the list.
                Return DAL.Order.CaiWuOrder.Order.Create.getQueryString_byVouchType(VouchId)
            Case Model.Constant.VouchType.A25_存货调整单
                ' The detail queries for A25, A26 and common types come from the Orders DAL
                ' classes instead of the Order classes used by the list.
                Return DAL.Order.JustVouch.Orders.Create.getQueryString_byCN
            Case Model.Constant.VouchType.A26_凭证
                Return DAL.Order.AccVouch.Orders.Create.getQueryString_byCN
            Case Else
                Return DAL.Order.CommonOrder.Orders.Create.getQueryString_byVouchType(VouchId)
        End Select
    End Function

    ''' <summary>
    ''' 设置单据明细表表格表头，控制列宽、数字格式等
    ''' </summary>
    Private Function getOrderDetailTable(ByVal VouchId As String) As DataTable
        Select Case VouchId
            Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                ' Financial types reuse the list layout in full, including its Functions
                ' adjustments.
                Dim dt As DataTable = getOrderListTable(VouchId)
                With Model.Order.CaiWuOrder.OrderInfo.PN
                    dt.Columns(.A43_iYear).DataType = GetType(String)
                    dt.Columns(.A44_iMonth).DataType = GetType(String)
                End With
                Return dt
            Case Model.Constant.VouchType.A25_存货调整单
                ' Shaped from the OrdersInfo model, not the OrderInfo model used by the list.
                Dim dt As DataTable = Common.ConvertData.toTable(GetType(Model.Order.JustVouch.OrdersInfo))
                With Model.Order.JustVouch.OrdersInfo.PN
                    dt.Columns(.A22_iYear).DataType = GetType(String)
                    dt.Columns(.A23_iMonth).DataType = GetType(String)
                End With
                Functions.ChangeOrderDetail_JustVouch(dt)

                Return dt
            Case Model.Constant.VouchType.A26_凭证
                Dim dt As DataTable = Common.ConvertData.toTable(GetType(Model.Order.AccVouch.OrdersInfo))
                With Model.Order.AccVouch.OrdersInfo.PN
                    dt.Columns(.A11_iYear).DataType = GetType(String)
                    dt.Columns(.A12_iMonth).DataType = GetType(String)
                End With
                Functions.ChangeOrderDetail_AccVouch(dt)

                Return dt
            Case Else
                Dim sql As String = DAL.Order.CommonOrder.Orders.Create.getQueryString_byVouchType(VouchId)
                ' Same schema-only trick as the list, applied to the common detail query.
                sql = "select * from (" & sql & ")a where 1=2"
                Dim dt As DataTable = Common.DataBase.GetDt(sql)
                Functions.ChangeOrderDetail_CommonOrder(dt, VouchId)
                Return dt
        End Select
    End Function

#End Region

#Region "双击表格中的行"

    Private Sub DoubleClickRow(ByVal sender As Object, ByVal Row As System.Data.DataRow)
        Try
            ' The wait cursor is restored in Finally whether or not the dialog opens or an error
            ' occurs.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' Routes by the stored VouchId, not by the form that raised the event.
            Select Case VouchId
                Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单, Model.Constant.VouchType.A20_付款单, Model.Constant.VouchType.A21_其它收款单, Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                    ' The voucher code is read from the row's code column for the matching model.
                    Dim cOrderCode As String = Common.ConvertData.tostr(Row(Model.Order.CaiWuOrder.OrderInfo.PM.A01_cCode), True)
                    ' Rows with an empty code and total rows labelled 小计 or 合计 are ignored, so
                    ' only real voucher rows open a window.
                    If cOrderCode <> "" And cOrderCode <> "小计" And cOrderCode <> "合计" Then
                        ' Static means this form is created on the first double-click for this
                        ' instance and then reused. Later clicks only change cOrderCode and show
                        ' it again.
                        Static order As New OrderView.Order.CaiWuOrder(VouchId)
                        order.cOrderCode = cOrderCode
                        order.ShowDialog()
                    End If
                Case Model.Constant.VouchType.A25_存货调整单
                    Dim cOrderCode As String = Common.ConvertData.tostr(Row(Model.Order.JustVouch.OrderInfo.PM.A01_cCode), True)
                    If cOrderCode <> "" And cOrderCode <> "小计" And cOrderCode <> "合计" Then
                        Static orderJust As New OrderView.Order.JustVouch
                        orderJust.cOrderCode = cOrderCode
                        orderJust.ShowDialog()
                    End If
                Case Model.Constant.VouchType.A26_凭证
                    Dim cOrderCode As String = Common.ConvertData.tostr(Row(Model.Order.AccVouch.OrderInfo.PM.A01_cCode), True)
                    If cOrderCode <> "" And cOrderCode <> "小计" And cOrderCode <> "合计" Then
                        Static orderAcc As New OrderView.Order.AccVouch
                        orderAcc.cOrderCode = cOrderCode
                        orderAcc.ShowDialog()
                    End If
                Case Else

                    ' Common vouchers read the code from A02_cCode rather than the A01_cCode
                    ' column used by the other branches.
                    Dim cOrderCode As String = Common.ConvertData.tostr(Row(Model.Order.CommonOrder.OrderInfo.PM.A02_cCode), True)
                    If cOrderCode <> "" And cOrderCode <> "小计" And cOrderCode <> "合计" Then
                        Static order2 As New OrderView.Order.CommonOrder(VouchId)
                        order2.cOrderCode = cOrderCode
                        order2.ShowDialog()
                    End If
            End Select
        Catch ex As Exception
            ' Errors are shown in a message box rather than passed back to the grid event.
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub
#End Region



End Class
