' Business logic for generic vouchers (单据), working with the DAL Order (header) and Orders
' (detail) objects. Read wrappers call the DAL directly. Each public write opens Conn, begins a
' transaction, passes a transaction-bound DbCommand to a worker overload or to inline steps, and
' commits; on any exception it shows the message, rolls back and returns Failure. Insert and
' Delete keep three things in step with the detail rows: the used quantity on each referenced
' source detail, current stock per warehouse, item, free fields and batch, and, for Insert, the
' latest customer or vendor prices. Update deletes the stored voucher and then calls Insert in the
' same transaction, and CheckStock can abort any of these by throwing.
Imports System.Data.Common

Imports Common.DataBase
Imports Model.Order.CommonOrder

Namespace Order
''' <summary>
''' 公用单据
''' </summary>
Public Class CommonOrder

    ''' <summary>
    ''' 获取单据列表
    ''' </summary>
    Public Function getOrderList(ByVal cVouchType As String) As Model.Order.OrderListCollection
        ' On any exception the message is shown through myMsg and the function runs off its end,
        ' returning the return type's default value instead of rethrowing; the other read wrappers
        ' in this class behave the same way.
        Try
            ' Passing Nothing as the command keeps this read outside any transaction started by
            ' this class.
            Return DAL.Order.CommonOrder.Order.Create.QueryOrderList(cVouchType, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' 获取单据Master集合
    ''' </summary>
    Public Function getOrderInfoCollection(ByVal cVouchType As String) As OrderInfoCollection
        Try
            ' CType gives Nothing the type DbCommand, so the Query overload that takes a voucher
            ' type and a command is the one chosen.
            Return DAL.Order.CommonOrder.Order.Create.Query(cVouchType, CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function getOrderInfoCollection_byJoinOrder(ByVal cVouchType As String, ByVal cOrderCode As String) As OrderInfoCollection
        Try
            Return DAL.Order.CommonOrder.Order.Create.Query_byJoinOrder(cVouchType, cOrderCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' 获取单据集合
    ''' </summary>
    Public Function getOrdersInfoCollection(ByVal cVouchType As String) As OrdersInfoCollection
        Try
            Return DAL.Order.CommonOrder.Orders.Create.Query(cVouchType, CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <param name="bChecked">是否已审核</param>
    ''' <param name="bClosed">是否已关闭</param>
    Public Function getOrdersInfoCollection(ByVal cVouchType As String, ByVal bChecked As Boolean, ByVal bClosed As Boolean) As OrdersInfoCollection
        Try
            ' bChecked and bClosed are passed straight through to the DAL as filters on the detail
            ' query.
            Return DAL.Order.CommonOrder.Orders.Create.Query(cVouchType, bChecked, bClosed, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


    ''' <summary>
    ''' 获取客户订单
    ''' </summary>
    Public Function getOrderInfoCollection_byCus(ByVal cVouchType As String, ByVal cCusCode As String) As OrderInfoCollection
        Try
            Return DAL.Order.CommonOrder.Order.Create().Query_byCus(cVouchType, cCusCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


    ''' <summary>
    ''' 获取供应商订单
    ''' </summary>
    Public Function getOrderInfoCollection_byVen(ByVal cVouchType As String, ByVal cVenCode As String) As OrderInfoCollection
        Try
            Return DAL.Order.CommonOrder.Order.Create().Query_byVen(cVouchType, cVenCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' 获取客户订单明细
    ''' </summary>
    Public Function getOrdersInfoCollection_byCus(ByVal cVouchType As String, ByVal cCusCode As String) As Model.Order.CommonOrder.OrdersInfoCollection
        Try
            Return DAL.Order.CommonOrder.Orders.Create().Query_byCus(cVouchType, cCusCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


    ''' <summary>
    ''' 获取供应商订单明细
    ''' </summary>
    Public Function getOrdersInfoCollection_byVen(ByVal cVouchType As String, ByVal cVenCode As String) As Model.Order.CommonOrder.OrdersInfoCollection
        Try
            Return DAL.Order.CommonOrder.Orders.Create().Query_byVen(cVouchType, cVenCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


    ''' <summary>
    ''' 获取一个完整的订单
    ''' </summary>
    Public Function getAnOrderInfo(ByVal cVouchType As String, ByVal cOrderCode As String) As AnOrderInfo
        Try
            ' Pairs the single header from Order.Query with the detail rows from Orders.Query for
            ' the same type and code, which is the shape that Insert and Update consume.
            Dim m As New AnOrderInfo
            m.OrderInfo = DAL.Order.CommonOrder.Order.Create().Query(cVouchType, cOrderCode, Nothing)
            m.OrdersInfos = DAL.Order.CommonOrder.Orders.Create().Query(cVouchType, cOrderCode, Nothing)
            Return m
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


#Region "Delete"

    Public Function Delete(ByVal cVouchType As String, ByVal cOrderCode As String) As Common.ExecResult
        ' Transactional wrapper: every DAL call made by the worker overload uses this command, so
        ' the whole delete commits or rolls back as one unit.
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction = Nothing
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            Delete(cVouchType, cOrderCode, cmd)
            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' tran is still Nothing only if Open or BeginTransaction failed, and then there is
            ' nothing to roll back.
            If Not tran Is Nothing Then tran.Rollback()
            Return Common.ExecResult.Failure
        Finally
            ' The connection is closed on every path: after a commit, after a rollback, or after a
            ' failed open.
            Conn.Close()
        End Try
    End Function

    Public Sub Delete(ByVal cVouchType As String, ByVal cOrderCode As String, ByVal cmd As DbCommand)
        '删除单据
        Dim DMaster As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cOrderCode, cmd)
        ' The details are loaded before anything is deleted, because the same collection is needed
        ' afterwards to reverse the stock.
        Dim DDetails As OrdersInfoCollection = DAL.Order.CommonOrder.Orders.Create.Query(cVouchType, cOrderCode, cmd)
        ' Throwing here makes the calling wrapper roll back and return Failure.
        If DMaster Is Nothing Then Throw New Exception("该单据已经被删除")
        For Each detail As OrdersInfo In DDetails
            ' A non-zero B35_DetailId links this row to a source detail. Passing True subtracts
            ' this row's quantity from the source's used quantity and undoes what Insert added.
            ' Example: source used 8, row quantity 3, result 5.
            If detail.B35_DetailId <> 0 Then
                ChangeUsedQuantity(True, cVouchType, detail.B35_DetailId, detail.B22_iQuantity, cmd)
            End If
            ' The header's warehouse is stamped on each detail so the later ChangeStock reversal
            ' adjusts the stock row of that warehouse.
            detail.A09_cWhCode = DMaster.A09_cWhCode
            DAL.Order.CommonOrder.Orders.Create.Delete(detail.B01_AutoId, cmd)
        Next
        ' The header is removed only after all of its details have been removed.
        DAL.Order.CommonOrder.Order.Create.Delete(cOrderCode, cVouchType, cmd)

        '更新现存量
        If Model.Constant.VouchType.ChangeStock(cVouchType) Then
            ' bType False flips the sign and reverses the movement Insert applied. CheckStock then
            ' aborts if an affected stock row turns negative and the stock option forbids it.
            ChangeStock(DDetails, False, cmd)
            CheckStock(DDetails, cmd)
        End If
    End Sub

#End Region

#Region "Insert"

    ''' <param name="bType">False表示入库,减少UsedQuantity,True表示出库,增加UsedQuantity</param>
    Private Sub ChangeUsedQuantity(ByVal bType As Boolean, ByVal cVouchType As String, ByVal DetailId As Integer, ByVal iQuantity As Double, ByVal cmd As DbCommand)
        ' Only the listed voucher types consume quantity from a source detail. Any other type, or
        ' a DetailId of 0, leaves the source untouched.
        If (cVouchType = Model.Constant.VouchType.A06_采购入库单 Or cVouchType = Model.Constant.VouchType.A02_采购发票 Or cVouchType = Model.Constant.VouchType.A04_发货单 _
        Or cVouchType = Model.Constant.VouchType.A05_销售发票 Or cVouchType = Model.Constant.VouchType.A07_产成品入库单 Or cVouchType = Model.Constant.VouchType.A10_材料出库单) _
        And DetailId <> 0 Then
            ' If no source detail exists for DetailId, nothing is changed and no error is raised.
            Dim d As OrdersInfo = DAL.Order.CommonOrder.Orders.Create.QueryNuke(DetailId, cmd)
            If Not d Is Nothing Then
                d.AutoCompute = True
                ' bType False (from Insert) adds iQuantity and True (from Delete and Update)
                ' subtracts it. Example: used 2, quantity 3; Insert gives 5 and a later Delete
                ' gives 2 again.
                If Not bType Then
                    d.B41_iUsedQuantity += iQuantity
                ElseIf bType Then
                    d.B41_iUsedQuantity -= iQuantity
                End If
                DAL.Order.CommonOrder.Orders.Create.Update(d, cmd)
            End If
        End If
    End Sub

    Public Function Insert(ByVal mdl As AnOrderInfo) As Common.ExecResult
        ' Same transaction pattern as Delete, wrapped around the Insert worker.
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction = Nothing
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            Insert(mdl, cmd)
            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If Not tran Is Nothing Then tran.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Conn.Close()
        End Try
    End Function

    Public Sub Insert(ByVal mdl As AnOrderInfo, ByVal cmd As DbCommand)
        '插入单据
        DAL.Order.CommonOrder.Order.Create.Insert(mdl.OrderInfo, cmd)
        ' The new header's ID is taken as the highest ID, read through the same transaction-bound
        ' command right after the insert. Every detail gets that ID as its link to the header.
        Dim nid As Integer = DAL.Order.CommonOrder.Order.Create.getMaxId(cmd)
        '插入单据明细
        For Each detail As OrdersInfo In mdl.OrdersInfos
            If detail.B35_DetailId <> 0 Then
                ' False adds this row's quantity to the referenced source detail's used quantity.
                ChangeUsedQuantity(False, mdl.OrderInfo.A03_cVouchType, detail.B35_DetailId, detail.B22_iQuantity, cmd)
            End If
            detail.A01_ID = nid
            ' A05_bRdFlag and the warehouse are copied from the header onto each detail, so
            ' ChangeStock's sign and stock key follow the header. Any values the caller set on
            ' these detail fields are overwritten.
            detail.A05_bRdFlag = mdl.OrderInfo.A05_bRdFlag
            detail.A09_cWhCode = mdl.OrderInfo.A09_cWhCode
            DAL.Order.CommonOrder.Orders.Create.Insert(detail, cmd)
        Next

        '更新现存量
        If Model.Constant.VouchType.ChangeStock(mdl.OrderInfo.A03_cVouchType) Then
            ' True applies the movement. CheckStock runs after it so that it sees the new totals.
            ChangeStock(mdl.OrdersInfos, True, cmd)
            CheckStock(mdl.OrdersInfos, cmd)
        End If
        '更新客户供应商价格
        RewriteCusVenPrice(mdl, cmd)
    End Sub

    ''' <summary>
    ''' 更新客户供应商报价,客户供应商的报价取最新的
    ''' </summary>
    Private Sub RewriteCusVenPrice(ByVal mdl As AnOrderInfo, ByVal cmd As DbCommand)
        ' Purchase types update vendor prices and sales types update customer prices. Any other
        ' voucher type skips the price rewrite.
        Select Case mdl.OrderInfo.A03_cVouchType
            Case Model.Constant.VouchType.A01_采购订单, Model.Constant.VouchType.A06_采购入库单, Model.Constant.VouchType.A02_采购发票
                For Each detail As OrdersInfo In mdl.OrdersInfos
                    ' There is one call per detail, in collection order, with the document date,
                    ' vendor, item and unit price.
                    DAL.Base.CustomerVendor.PriceSetting.Create().RewriteVenPrice(mdl.OrderInfo.A08_dDate, mdl.OrderInfo.A21_cVenCode, detail.B05_cInvCode, detail.B24_iPrice, cmd)
                Next
            Case Model.Constant.VouchType.A03_销售订单, Model.Constant.VouchType.A04_发货单, Model.Constant.VouchType.A05_销售发票
                For Each detail As OrdersInfo In mdl.OrdersInfos
                    ' Same as the purchase branch, but keyed by the header's customer code.
                    DAL.Base.CustomerVendor.PriceSetting.Create().RewriteCusPrice(mdl.OrderInfo.A08_dDate, mdl.OrderInfo.A13_cCusCode, detail.B05_cInvCode, detail.B24_iPrice, cmd)
                Next
        End Select
    End Sub

#End Region

#Region "Update"
    '为简单起见,Update相当于先Delete,再Insert
    ''' <summary>
    ''' 更新单据
    ''' </summary>
    Public Function Update(ByVal mdl As AnOrderInfo) As Common.ExecResult
        ' Delete and insert share one transaction, so a failure in Insert also restores the
        ' deleted voucher.
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction = Nothing
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            Dim cCode As String
            Dim cVouchType As String
            ' Type and code come from mdl.OrderInfo.Nuke. This pair identifies the stored voucher
            ' that is removed before Insert writes mdl back.
            cVouchType = mdl.OrderInfo.Nuke.A03_cVouchType
            cCode = mdl.OrderInfo.Nuke.A02_cCode

            '先进行删除操作
            Dim DMaster As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cCode, cmd)
            Dim DDetails As OrdersInfoCollection = DAL.Order.CommonOrder.Orders.Create.Query(cVouchType, cCode, cmd)
            If DMaster Is Nothing Then Throw New Exception("该单据已经被删除")

            ' Same reversal as the Delete worker, done inline: used quantities are given back for
            ' each linked row, then the details and the header are removed.
            For Each detail As OrdersInfo In DDetails
                If detail.B35_DetailId <> 0 Then
                    ChangeUsedQuantity(True, cVouchType, detail.B35_DetailId, detail.B22_iQuantity, cmd)
                End If
                DAL.Order.CommonOrder.Orders.Create.Delete(detail.B01_AutoId, cmd)
            Next

            DAL.Order.CommonOrder.Order.Create.Delete(cCode, cVouchType, cmd)
            '更新现存量
            If Model.Constant.VouchType.ChangeStock(cVouchType) Then
                ' Stock is reversed but not checked here. CheckStock runs only inside Insert after
                ' the new rows are applied, so a temporary negative balance between the two steps
                ' does not abort the update.
                ChangeStock(DDetails, False, cmd)
            End If

            '然后再增加
            Insert(mdl, cmd)
            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If Not tran Is Nothing Then tran.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Applies each detail's quantity to the current-stock row that matches its warehouse, item,
    ''' both free fields and batch.
    ''' </summary>
    Private Sub ChangeStock(ByVal Orders As OrdersInfoCollection, ByVal bType As Boolean, ByVal cmd As DbCommand)
        For Each ord As OrdersInfo In Orders
            Dim sti As Model.ST.CurrentStockInfo = DAL.ST.CurrentStock.Create.Query(ord.A09_cWhCode, ord.B05_cInvCode, ord.B14_cFree1, ord.B15_cFree2, ord.B16_cBatch, cmd)
            ' sign starts at +1 and is negated once for a false A05_bRdFlag and once for a false
            ' bType. bRdFlag True with bType True gives +1, bRdFlag False with bType True gives
            ' -1, and bType False reverses either result.
            Dim sign As Integer = 1
            If Not ord.A05_bRdFlag Then
                sign = -sign
            End If
            If Not bType Then
                sign = -sign
            End If
            If Not sti Is Nothing Then
                Dim stockNuke As Model.ST.CurrentStockInfo.PropertyNuke = sti.Nuke
                ' Example: stock 10, quantity 4, sign -1 gives 6.
                stockNuke.A21_iQuantity += sign * ord.B22_iQuantity
                ' A balance of exactly zero deletes the stock row instead of storing 0.
                If sti.Nuke.A21_iQuantity = 0 Then
                    DAL.ST.CurrentStock.Create.Delete(sti.A01_Id, cmd)
                Else
                    DAL.ST.CurrentStock.Create.Update(sti, cmd)
                End If
            Else
                ' With no stock row yet, one is created holding the signed quantity. A negative
                ' sign against empty stock therefore produces a negative row, which CheckStock
                ' then reports.
                sti = New Model.ST.CurrentStockInfo
                sti.Nuke.A02_cWhCode = ord.A09_cWhCode
                sti.Nuke.A04_cInvCode = ord.B05_cInvCode
                sti.Nuke.A13_cFree1 = ord.B14_cFree1
                sti.Nuke.A14_cFree2 = ord.B15_cFree2
                sti.Nuke.A15_cBatch = ord.B16_cBatch
                sti.Nuke.A21_iQuantity = sign * ord.B22_iQuantity
                DAL.ST.CurrentStock.Create.Insert(sti, cmd)
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Reports stock rows left negative by the current operation and, depending on the stock
    ''' option, throws so that the caller's transaction rolls back.
    ''' </summary>
    Private Sub CheckStock(ByVal mdls As OrdersInfoCollection, ByVal cmd As DbCommand)
        ' Group collapses the list in place, so it works on a copy and the caller keeps every row.
        mdls = mdls.Clone
        With Model.Order.CommonOrder.OrdersInfo.PN
            ' Rows are grouped by warehouse, item, both free fields and batch, so each stock key
            ' is queried and reported once.
            Common.ListHelper.Group(mdls, .B03_cWhCode, .B05_cInvCode, .B14_cFree1, .B15_cFree2, .B16_cBatch)
        End With

        Dim errMsg As String
        For Each mdl As OrdersInfo In mdls
            ' The read goes through the transaction-bound command, so it sees this operation's
            ' uncommitted stock changes.
            Dim sti As Model.ST.CurrentStockInfo = DAL.ST.CurrentStock.Create.Query(mdl.A09_cWhCode, mdl.B05_cInvCode, mdl.B14_cFree1, mdl.B15_cFree2, mdl.B16_cBatch, cmd)
            If Not sti Is Nothing Then
                ' Only a strictly negative balance is reported. Rows at zero were deleted by
                ' ChangeStock and are not found here.
                If sti.A21_iQuantity < 0 Then
                    Dim f As New BLL.Other.Define
                    ' The display names of the two free fields are looked up so that the message
                    ' labels them as configured.
                    Dim cFree1 As String = f.DefineByName(Model.Constant.DefineId.Free01, cmd)
                    Dim cFree2 As String = f.DefineByName(Model.Constant.DefineId.Free02, cmd)
                    errMsg &= "仓库[" & mdl.A09_cWhCode & "],存货[" & mdl.B05_cInvCode & "]," & cFree1 & "[" & mdl.B14_cFree1 & "]," & cFree2 & "[" & mdl.B15_cFree2 _
                        & "],批号[" & mdl.B16_cBatch & "],现存量[" & sti.A21_iQuantity & "]" & vbLf
                End If
            End If
        Next
        Dim StockOption As Variable.StockOption.Options = Variable.StockOption.getValue(cmd)
        ' Ignore skips the check. UnAllowZero throws. AllowZero asks the user through Speer and
        ' throws only on No. An empty errMsg means no negative rows, so nothing happens.
        If errMsg <> "" And StockOption <> Variable.StockOption.Options.Ignore Then
            errMsg = "如果执行该操作,以下存货的现存量小于零:" & vbLf & errMsg
            If StockOption = Variable.StockOption.Options.UnAllowZero Then
                Throw New Exception(errMsg)
            ElseIf StockOption = Variable.StockOption.Options.AllowZero Then
                If Common.Functions.Speer(errMsg, "提示") = MsgBoxResult.No Then
                    Throw New Exception("操作已被取消")
                End If
            End If
        End If

    End Sub

#Region "关闭/打开"
    Public Function Close(ByVal cVouchType As String, ByVal cOrderCode As String, ByVal cCloser As String, ByVal dCloseDate As Date) As Common.ExecResult
        ' Marks the voucher closed with closer and date inside one transaction, cascading to a
        ' linked bill of materials for production orders.
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction = Nothing
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            Dim curOrder As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cOrderCode, cmd)
            ' A missing voucher throws, so the wrapper shows "该单不存在" and returns Failure.
            If curOrder Is Nothing Then
                Throw New Exception("该单不存在")
            End If
            curOrder.Nuke.A45_cCloser = cCloser
            curOrder.Nuke.A46_dCloseDate = dCloseDate
            curOrder.Nuke.A56_bClosed = True
            DAL.Order.CommonOrder.Order.Create.Update(curOrder, cmd)

            '如果关联有物料清单,也关闭
            If curOrder.A03_cVouchType = Model.Constant.VouchType.A24_生产订单 Then
                Dim cOrderName As String = Model.Constant.VouchType.getOrderName(curOrder.A03_cVouchType)
                ' The linked bill of materials is found by the source order name and this order's
                ' code. Only the first match is closed.
                Dim bomOrders As OrderInfoCollection = DAL.Order.CommonOrder.Order.Create.Query_bySource(Model.Constant.VouchType.A27_物料清单, cOrderName, cOrderCode, cmd)
                If bomOrders.Count <> 0 Then
                    curOrder = bomOrders(0)
                Else
                    curOrder = Nothing
                End If
                If Not curOrder Is Nothing Then
                    ' An unchecked bill of materials (empty A43_cChecker) throws, which also rolls
                    ' back the production order's close made just above.
                    If curOrder.A43_cChecker = "" Then
                        Throw New Exception("该单据对应的物料清单尚未审核")
                    End If
                    curOrder.Nuke.A45_cCloser = cCloser
                    curOrder.Nuke.A46_dCloseDate = dCloseDate
                    curOrder.Nuke.A56_bClosed = True
                    DAL.Order.CommonOrder.Order.Create.Update(curOrder, cmd)
                End If
            End If

            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If Not tran Is Nothing Then tran.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Conn.Close()
        End Try
    End Function

    Public Function CancelClose(ByVal cVouchType As String, ByVal cOrderCode As String) As Common.ExecResult
        ' Reverses Close: clears the closer, date and closed flag on the voucher and, for
        ' production orders, on its first linked bill of materials.
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Conn
        Dim tran As DbTransaction = Nothing
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            Dim curOrder As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cOrderCode, cmd)
            If curOrder Is Nothing Then
                Throw New Exception("该单不存在")
            End If
            curOrder.Nuke.A45_cCloser = ""
            ' Date.MinValue is the value written as the cleared close date.
            curOrder.Nuke.A46_dCloseDate = Date.MinValue
            curOrder.Nuke.A56_bClosed = False
            DAL.Order.CommonOrder.Order.Create.Update(curOrder, cmd)

            '如果关联有物料清单,也取消关闭
            If curOrder.A03_cVouchType = Model.Constant.VouchType.A24_生产订单 Then
                Dim cOrderName As String = Model.Constant.VouchType.getOrderName(curOrder.A03_cVouchType)
                Dim bomOrders As OrderInfoCollection = DAL.Order.CommonOrder.Order.Create.Query_bySource(Model.Constant.VouchType.A27_物料清单, cOrderName, cOrderCode, cmd)
                If bomOrders.Count <> 0 Then
                    curOrder = bomOrders(0)
                Else
                    curOrder = Nothing
                End If
                If Not curOrder Is Nothing Then
                    ' Unlike Close, this step does not require the bill of materials to be checked
                    ' before reopening it.
                    curOrder.Nuke.A45_cCloser = ""
                    curOrder.Nuke.A46_dCloseDate = Date.MinValue
                    curOrder.Nuke.A56_bClosed = False
                    DAL.Order.CommonOrder.Order.Create.Update(curOrder, cmd)
                End If
            End If

            tran.Commit()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            If Not tran Is Nothing Then tran.Rollback()
            Return Common.ExecResult.Failure
        Finally
            Conn.Close()
        End Try
    End Function
#End Region


    ''' <summary>
    ''' 是否有未审核的出入库单据
    ''' </summary>
    Public Function ExistStockVouch() As Boolean
        Try
            ' On an exception the message is shown and False is returned, the same result as "none
            ' found".
            Return DAL.Order.CommonOrder.Order.Create.ExistStockVouch(Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function


    ''' <summary>
    ''' 判断订单使用情况
    ''' </summary>
    Public Function isUsed(ByVal cCode As String, ByVal cVouchType As String) As Boolean
        Try
            ' On an exception the message is shown and False is returned, so a failed lookup reads
            ' as "not used".
            Return DAL.Order.CommonOrder.Order.Create.isUsed(cCode, cVouchType, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

End Class
End Namespace
