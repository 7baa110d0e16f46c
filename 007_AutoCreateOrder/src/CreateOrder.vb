' Derives new vouchers from a saved source voucher, and removes derived vouchers again. Each
' Create method reads the source header and rows by voucher type and code, blanks their define
' fields in most cases, and copies them into one or more new OrderInfo/OrdersInfo models. Each new
' voucher gets a fresh code from NewOrderCode, reset maker, checker, close and account fields, and
' rows whose B35_DetailId holds the source row's B01_AutoId; each header-plus-rows pair then goes
' to the shared OrderBll.Insert. Most Create methods also write the source type's name into
' A06_cSource and the source code into A07_cBusCode, and the matching Delete method queries by
' those two values. A Delete method throws once a found voucher has a checker and otherwise
' deletes the vouchers one at a time. Every read, code request, insert and delete runs on the
' caller's cmd, so the caller decides the connection and any transaction around a whole run.
Imports Common
Imports NewOrderCode
Imports Model.Constant
Imports Model.Order.CommonOrder
Imports Model.Base
Imports Model.Base.ProductStructure
Imports Model.Base.Inventory
Imports DAL.Order.CommonOrder

''' <summary>
''' All members are Shared and there is no per-instance state, so callers use the methods directly
''' on the class; the two shared fields below are the only state kept between calls.
''' </summary>
Public Class CreateOrder
    ''' <summary>
    ''' Property-name holder for OrdersInfo; its members, such as B03_cWhCode and B05_cInvCode, are
    ''' passed as the field to group or sort by in ListHelper.Group and ListHelper.Sort, and are
    ''' joined with commas for a multi-field sort.
    ''' </summary>
    Private Shared PN As Model.Order.CommonOrder.OrdersInfo.PropertyName = Model.Order.CommonOrder.OrdersInfo.PN
    ''' <summary>
    ''' One business-layer instance shared by every method of the class; every Insert and Delete in
    ''' this file goes through it together with the caller's cmd.
    ''' </summary>
    Private Shared OrderBll As New BLL.Order.CommonOrder

    ''' <summary>
    ''' Blanks the header's five define fields A50 to A54, so headers copied from this model by
    ''' ConvertData.CopyModel start with them empty. It changes only the in-memory model loaded for
    ''' the current call; nothing in this class writes that model back to the source voucher.
    ''' </summary>
    Private Shared Sub DeleteOrderDefine(ByVal mdl As OrderInfo)
        mdl.Nuke.A50_cDef1_M = ""
        mdl.Nuke.A51_cDef2_M = ""
        mdl.Nuke.A52_cDef3_M = ""
        mdl.Nuke.A53_cDef4_M = ""
        mdl.Nuke.A54_cDef5_M = ""
    End Sub

    ''' <summary>
    ''' Row counterpart: on every row it blanks A50 to A54 directly on the row and the five row
    ''' define fields B36 to B40 through Nuke, so rows copied afterwards carry none of them. An
    ''' empty collection passes through unchanged.
    ''' </summary>
    Private Shared Sub DeleteOrderDefine(ByVal mdls As OrdersInfoCollection)
        Dim m As OrdersInfo
        For Each m In mdls
            m.A50_cDef1_M = ""
            m.A51_cDef2_M = ""
            m.A52_cDef3_M = ""
            m.A53_cDef4_M = ""
            m.A54_cDef5_M = ""
            m.Nuke.B36_cDef1_D = ""
            m.Nuke.B37_cDef2_D = ""
            m.Nuke.B38_cDef3_D = ""
            m.Nuke.B39_cDef4_D = ""
            m.Nuke.B40_cDef5_D = ""
        Next
    End Sub

    ''' <summary>
    ''' Builds one 采购发票 from a 采购入库单: one header and one row per source row. The rows keep their
    ''' copied prices and amounts, so the header money can be summed from them. A06_cSource and
    ''' A07_cBusCode are not set here, so they hold whatever CopyModel brings over from the source
    ''' header. Nothing is inserted when no header matches cOrderCode.
    ''' </summary>
    Public Shared Sub Create采购发票From采购入库单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iorderv As OrderInfo
        Dim iordersv As OrdersInfoCollection
        Dim iordersiv As OrdersInfoCollection
        Dim iorderiv As OrdersInfo
        Dim iordersitv As OrdersInfo
        Dim anOrder As AnOrderInfo

        iOrderCode = VouchType.A06_采购入库单

        ' The rows are queried before the header is checked; when the header is missing, the row
        ' result is dropped and the method returns.
        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        ' Define fields are blanked before any copy is made, because every new header and row
        ' below is copied from these two models.
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        iorderv = New OrderInfo()
        ConvertData.CopyModel(iorder, iorderv)
        ' The new code is requested for the target type and the given date through cmd, before
        ' anything is inserted.
        iorderv.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A02_采购发票, dDate, cmd)
        iorderv.Nuke.A03_cVouchType = Model.Constant.VouchType.A02_采购发票
        ' The flags and fields from here down reset the copy as a new voucher made by cMaker, with
        ' no checker, closer or accounter. The header warehouse is emptied, while each row keeps
        ' its own copied B03_cWhCode.
        iorderv.Nuke.A05_bRdFlag = False
        iorderv.Nuke.A08_dDate = dDate
        iorderv.Nuke.A09_cWhCode = ""
        iorderv.Nuke.A42_cMaker = cMaker
        iorderv.Nuke.A43_cChecker = ""
        iorderv.Nuke.A44_dCheckDate = Nothing
        iorderv.Nuke.A45_cCloser = ""
        iorderv.Nuke.A46_dCloseDate = Nothing
        iorderv.Nuke.A47_cAccounter = ""
        iorderv.Nuke.A48_dAccountDate = Nothing
        iorderv.Nuke.A49_TemplateId = Nothing
        ' Set to 0 first and overwritten after the row loop, once the row total is known.
        iorderv.Nuke.A58_iMoney = 0
        iorderv.Nuke.A55_bChecked = False
        iorderv.Nuke.A56_bClosed = False
        iorderv.Nuke.A57_bAccounted = False

        iordersv = New OrdersInfoCollection()
        ' iordersiv points to the same collection as iorders; the loop only reads it, and each
        ' invoice row is a separate OrdersInfo filled by CopyModel.
        iordersiv = iorders
        For Each iorderiv In iordersiv
            iordersitv = New OrdersInfo()
            ConvertData.CopyModel(iorderiv, iordersitv)
            ' Links the invoice row back to its source row; for example, a receipt row with
            ' B01_AutoId 57 yields an invoice row whose B35_DetailId is 57.
            iordersitv.Nuke.B35_DetailId = iorderiv.B01_AutoId
            iordersv.Add(iordersitv)
        Next

        ' The header amount is the Total_byTaxMoney of the new rows, which still hold the amounts
        ' copied from the receipt.
        iorderv.Nuke.A58_iMoney = iordersv.Total_byTaxMoney

        anOrder = New AnOrderInfo()
        anOrder.OrderInfo = iorderv
        anOrder.OrdersInfos = iordersv

        ' Header and rows are written together in a single Insert call on cmd.
        OrderBll.Insert(anOrder, cmd)
    End Sub

    ''' <summary>
    ''' Same flow as the purchase invoice, producing a 销售发票 from a 发货单. The one difference is that
    ''' each invoice row also has B03_cWhCode emptied, so neither the header nor the rows name a
    ''' warehouse. A06_cSource and A07_cBusCode again come from CopyModel rather than being set
    ''' here.
    ''' </summary>
    Public Shared Sub Create销售发票From发货单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iorderv As OrderInfo
        Dim iordersv As OrdersInfoCollection
        Dim iordersiv As OrdersInfoCollection
        Dim iorderiv As OrdersInfo
        Dim iordersitv As OrdersInfo
        Dim anOrder As AnOrderInfo

        iOrderCode = VouchType.A04_发货单

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        ' Without a matching header, no code is requested and nothing is created.
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        iorderv = New OrderInfo()
        ConvertData.CopyModel(iorder, iorderv)
        iorderv.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A05_销售发票, dDate, cmd)
        iorderv.Nuke.A03_cVouchType = Model.Constant.VouchType.A05_销售发票
        iorderv.Nuke.A05_bRdFlag = False
        iorderv.Nuke.A08_dDate = dDate
        iorderv.Nuke.A09_cWhCode = ""
        iorderv.Nuke.A42_cMaker = cMaker
        iorderv.Nuke.A43_cChecker = ""
        iorderv.Nuke.A44_dCheckDate = Nothing
        iorderv.Nuke.A45_cCloser = ""
        iorderv.Nuke.A46_dCloseDate = Nothing
        iorderv.Nuke.A47_cAccounter = ""
        iorderv.Nuke.A48_dAccountDate = Nothing
        iorderv.Nuke.A49_TemplateId = Nothing
        iorderv.Nuke.A58_iMoney = 0
        iorderv.Nuke.A55_bChecked = False
        iorderv.Nuke.A56_bClosed = False
        iorderv.Nuke.A57_bAccounted = False

        iordersv = New OrdersInfoCollection()
        iordersiv = iorders
        For Each iorderiv In iordersiv
            iordersitv = New OrdersInfo()
            ConvertData.CopyModel(iorderiv, iordersitv)
            ' The row warehouse is cleared here, whereas the purchase invoice keeps it.
            iordersitv.Nuke.B03_cWhCode = ""
            iordersitv.Nuke.B35_DetailId = iorderiv.B01_AutoId
            iordersv.Add(iordersitv)
        Next

        ' Computed after the loop, so it sums the taxed amount of every copied row.
        iorderv.Nuke.A58_iMoney = iordersv.Total_byTaxMoney

        anOrder = New AnOrderInfo()
        anOrder.OrderInfo = iorderv
        anOrder.OrdersInfos = iordersv

        OrderBll.Insert(anOrder, cmd)
    End Sub

    ''' <summary>
    ''' Splits one 发货单 into 销售出库单 vouchers, one for each entry of the warehouse-grouped copy of its
    ''' rows. Each outbound header gets the 发货单 name and code in A06_cSource and A07_cBusCode, which
    ''' DeleteForm发货单 uses to find it again. The rows keep their quantities but have their warehouse
    ''' emptied and every price, tax rate, tax and amount zeroed. The header A58_iMoney stays 0.
    ''' </summary>
    Public Shared Sub CreateFrom发货单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iordersf As OrdersInfoCollection

        Dim iorderv As OrderInfo
        Dim iordersv As OrdersInfoCollection
        Dim iorderiv As OrdersInfo
        Dim iordersiiv As OrdersInfoCollection
        Dim iordersitv As OrdersInfo
        Dim iordersitvv As OrdersInfo
        Dim anOrder As AnOrderInfo

        iOrderCode = VouchType.A04_发货单
        ' iOrderName is the text written to A06_cSource. The Delete method derives it the same way
        ' from the same type, and the two must stay in step or the generated vouchers can no
        ' longer be found.
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        ' Grouping runs on the clone. The row lookups inside the loop read iorders, so each
        ' grouped entry supplies only its B03_cWhCode.
        iordersf = iorders.Clone
        ListHelper.Group(iordersf, PN.B03_cWhCode)
        For Each iorderiv In iordersf

            iorderv = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderv)
            ' A separate code request is made on every pass, so each warehouse group gets its own
            ' 销售出库单 code.
            iorderv.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A09_销售出库单, dDate, cmd)
            iorderv.Nuke.A03_cVouchType = Model.Constant.VouchType.A09_销售出库单
            iorderv.Nuke.A05_bRdFlag = False
            iorderv.Nuke.A06_cSource = iOrderName
            iorderv.Nuke.A07_cBusCode = cOrderCode
            iorderv.Nuke.A08_dDate = dDate
            ' The group's warehouse goes on the header; the rows copied below have theirs cleared.
            iorderv.Nuke.A09_cWhCode = iorderiv.B03_cWhCode
            iorderv.Nuke.A42_cMaker = cMaker
            iorderv.Nuke.A43_cChecker = ""
            iorderv.Nuke.A44_dCheckDate = Nothing
            iorderv.Nuke.A45_cCloser = ""
            iorderv.Nuke.A46_dCloseDate = Nothing
            iorderv.Nuke.A47_cAccounter = ""
            iorderv.Nuke.A48_dAccountDate = Nothing
            iorderv.Nuke.A49_TemplateId = Nothing
            iorderv.Nuke.A58_iMoney = 0
            iorderv.Nuke.A55_bChecked = False
            iorderv.Nuke.A56_bClosed = False
            iorderv.Nuke.A57_bAccounted = False

            iordersv = New OrdersInfoCollection()
            ' The rows for this voucher are the result of byBTWhCode on the ungrouped iorders with
            ' this pass's warehouse code, not the grouped entries.
            iordersiiv = iorders.byBTWhCode(iorderiv.B03_cWhCode)
            For Each iordersitvv In iordersiiv
                iordersitv = New OrdersInfo()
                ConvertData.CopyModel(iordersitvv, iordersitv)
                iordersitv.Nuke.B03_cWhCode = ""

                ' Prices, tax rate, tax and amounts are zeroed, so the outbound voucher carries
                ' quantities and item data only.
                iordersitv.Nuke.B24_iPrice = 0
                iordersitv.Nuke.B25_iMoney = 0
                iordersitv.Nuke.B26_iTaxRate = 0
                iordersitv.Nuke.B27_iTax = 0
                iordersitv.Nuke.B28_iTaxPrice = 0
                iordersitv.Nuke.B29_iTaxMoney = 0

                ' Each outbound row points back to the 发货单 row it was copied from.
                iordersitv.Nuke.B35_DetailId = iordersitvv.B01_AutoId
                iordersv.Add(iordersitv)

            Next

            anOrder = New AnOrderInfo()
            anOrder.OrderInfo = iorderv
            anOrder.OrdersInfos = iordersv

            ' The insert happens inside the loop, so each warehouse's voucher is written before
            ' the next pass requests its code.
            OrderBll.Insert(anOrder, cmd)
        Next

    End Sub

    ''' <summary>
    ''' Removes every 销售出库单 whose source name and business code match this 发货单. The checker test
    ''' runs on each voucher inside the loop. If the second of three vouchers is checked, the first
    ''' has already been deleted through cmd when the exception is raised; whether that deletion
    ''' stays depends on how the caller runs cmd.
    ''' </summary>
    Public Shared Sub DeleteForm发货单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A04_发货单
        iOrderName = VouchType.getOrderName(iOrderCode)

        ' The name passed here must equal what CreateFrom发货单 wrote into A06_cSource, or the query
        ' returns nothing and nothing is deleted.
        iorders = Order.Create.Query_bySource(VouchType.A09_销售出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            ' Any non-empty A43_cChecker counts as checked and stops the whole method; an empty
            ' string lets the delete go ahead.
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("发货单对应的销售出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next
    End Sub

#Region " 库存类: "
    ''' <summary>
    ''' Turns one 调拨单 into a pair of vouchers that share the same rows: a 其它出库单 on the header
    ''' warehouse A09_cWhCode, then a 其它入库单 on A11_cWhCode2. Both headers get the 调拨单 name and code
    ''' as their source. The row prices and amounts are zeroed once, and both inserts use those
    ''' rows.
    ''' </summary>
    Public Shared Sub CreateForm调拨单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection

        Dim iorderc As OrderInfo
        Dim iordersc As OrdersInfoCollection
        Dim iorderici As OrdersInfo
        Dim iordersitci As OrdersInfo
        Dim anOrder As AnOrderInfo

        iOrderCode = VouchType.A12_调拨单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        iorderc = New OrderInfo()
        ConvertData.CopyModel(iorder, iorderc)
        iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A11_其它出库单, dDate, cmd)
        iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A11_其它出库单
        iorderc.Nuke.A05_bRdFlag = False
        iorderc.Nuke.A06_cSource = iOrderName
        iorderc.Nuke.A07_cBusCode = cOrderCode
        iorderc.Nuke.A08_dDate = dDate
        iorderc.Nuke.A09_cWhCode = iorder.Nuke.A09_cWhCode '现除原仓库
        ' The outbound header keeps the copied A37_cORdCode and an empty A39_cIRdCode. The inbound
        ' step below empties A37 and restores A39 from the source header.
        iorderc.Nuke.A39_cIRdCode = ""
        iorderc.Nuke.A42_cMaker = cMaker
        iorderc.Nuke.A43_cChecker = ""
        iorderc.Nuke.A44_dCheckDate = Nothing
        iorderc.Nuke.A45_cCloser = ""
        iorderc.Nuke.A46_dCloseDate = Nothing
        iorderc.Nuke.A47_cAccounter = ""
        iorderc.Nuke.A48_dAccountDate = Nothing
        iorderc.Nuke.A49_TemplateId = Nothing
        iorderc.Nuke.A58_iMoney = 0
        iorderc.Nuke.A55_bChecked = False
        iorderc.Nuke.A56_bClosed = False
        iorderc.Nuke.A57_bAccounted = False

        ' The row list is built only once; both inserts below pass this same collection.
        iordersc = New OrdersInfoCollection()
        For Each iorderici In iorders
            iordersitci = New OrdersInfo()
            ConvertData.CopyModel(iorderici, iordersitci)

            ' Both generated vouchers carry quantities only, because these zeros are set before
            ' either insert.
            iordersitci.Nuke.B24_iPrice = 0
            iordersitci.Nuke.B25_iMoney = 0
            iordersitci.Nuke.B26_iTaxRate = 0
            iordersitci.Nuke.B27_iTax = 0
            iordersitci.Nuke.B28_iTaxPrice = 0
            iordersitci.Nuke.B29_iTaxMoney = 0

            iordersitci.Nuke.B35_DetailId = iorderici.B01_AutoId
            iordersc.Add(iordersitci)
        Next

        anOrder = New AnOrderInfo()
        anOrder.OrderInfo = iorderc
        anOrder.OrdersInfos = iordersc

        OrderBll.Insert(anOrder, cmd)

        ' anOrder still refers to iorderc and iordersc, so the second insert writes this
        ' changed header with the same rows. The maker, date, source name and code carry
        ' over from the outbound header.
        iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A08_其它入库单, dDate, cmd)
        iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A08_其它入库单
        ' True marks the reused header as the inbound voucher; the outbound insert above used
        ' False.
        iorderc.Nuke.A05_bRdFlag = True
        iorderc.Nuke.A09_cWhCode = iorder.Nuke.A11_cWhCode2 '改为目的仓库
        iorderc.Nuke.A37_cORdCode = ""
        iorderc.Nuke.A39_cIRdCode = iorder.Nuke.A39_cIRdCode

        ' The same row objects are passed again, still holding the B35_DetailId values set in the
        ' loop, so both vouchers point at the same 调拨单 rows.
        OrderBll.Insert(anOrder, cmd)
    End Sub

    ''' <summary>
    ''' Deletes the 其它出库单 and then the 其它入库单 that CreateForm调拨单 made for this code. Because the
    ''' outbound group is handled first, a checked inbound voucher is only found after every
    ''' outbound one has already been deleted through cmd.
    ''' </summary>
    Public Shared Sub DeleteForm调拨单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo
        Dim iordert As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A12_调拨单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删有其它出库单
        iorders = Order.Create.Query_bySource(VouchType.A11_其它出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("调拨单对应的其它出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

        '再其它入库单
        iorders = Order.Create.Query_bySource(VouchType.A08_其它入库单, iOrderName, cOrderCode, cmd)
        For Each iordert In iorders
            If iordert.Nuke.A43_cChecker <> "" Then Throw New Exception("调拨单对应的其它入库单已经审核")
            OrderBll.Delete(iordert.Nuke.A03_cVouchType, iordert.Nuke.A02_cCode, cmd)
        Next
    End Sub

    ''' <summary>
    ''' Turns a 盘点单 into up to two vouchers according to the sign of each row's B33_iIOQuantity.
    ''' Rows below zero go to a 其它出库单, rows above zero go to a 其它入库单, and rows at exactly zero go to
    ''' neither. Each side is written only when it has rows. Quantities are made positive with
    ''' Math.Abs; the outbound side zeroes prices, while the inbound side keeps them and totals them
    ''' into A58_iMoney.
    ''' </summary>
    Public Shared Sub CreateForm盘点单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection

        Dim iorderc As OrderInfo
        Dim iordersc As OrdersInfoCollection
        Dim iordersic As OrdersInfoCollection
        Dim iorderici As OrdersInfo
        Dim iordersitci As OrdersInfo
        Dim anOrder As AnOrderInfo

        Dim iContext As String
        Dim iorderr As OrderInfo
        Dim iordersr As OrdersInfoCollection
        Dim iorderiri As OrdersInfo
        Dim iordersitri As OrdersInfo
        Dim anOrderr As AnOrderInfo


        iOrderCode = VouchType.A13_盘点单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        '==============================================================================
        iContext = PN.B33_iIOQuantity & "<0"
        iordersic = New OrdersInfoCollection()
        ' The filter list holds the source row objects themselves; each voucher row below is a new
        ' copy made by CopyModel.
        For Each iorderiri In iorders

            If iorderiri.B33_iIOQuantity < 0 Then
                iordersic.Add(iorderiri)
            End If
        Next

        ' When no row is negative, both the outbound voucher and its code request are skipped.
        If iordersic.Count <> 0 Then

            iorderc = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderc)
            iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A11_其它出库单, dDate, cmd)
            iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A11_其它出库单
            iorderc.Nuke.A05_bRdFlag = False
            iorderc.Nuke.A06_cSource = iOrderName
            iorderc.Nuke.A07_cBusCode = cOrderCode
            iorderc.Nuke.A08_dDate = dDate
            iorderc.Nuke.A09_cWhCode = iorder.Nuke.A09_cWhCode '按当前仓库开出,类别变更
            ' The department is assigned from the source header explicitly, on top of what
            ' CopyModel copied.
            iorderc.Nuke.A33_cDepCode = iorder.Nuke.A33_cDepCode
            iorderc.Nuke.A39_cIRdCode = ""
            iorderc.Nuke.A42_cMaker = cMaker
            iorderc.Nuke.A43_cChecker = ""
            iorderc.Nuke.A44_dCheckDate = Nothing
            iorderc.Nuke.A45_cCloser = ""
            iorderc.Nuke.A46_dCloseDate = Nothing
            iorderc.Nuke.A47_cAccounter = ""
            iorderc.Nuke.A48_dAccountDate = Nothing
            iorderc.Nuke.A49_TemplateId = Nothing
            iorderc.Nuke.A58_iMoney = 0
            iorderc.Nuke.A55_bChecked = False
            iorderc.Nuke.A56_bClosed = False
            iorderc.Nuke.A57_bAccounted = False

            iordersc = New OrdersInfoCollection()
            For Each iorderici In iordersic
                iordersitci = New OrdersInfo()
                ConvertData.CopyModel(iorderici, iordersitci)

                ' Negative count differences become positive issue amounts: B33_iIOQuantity -5 and
                ' B34_iIONum -2 give B22_iQuantity 5 and B23_iNum 2.
                iordersitci.Nuke.B22_iQuantity = Math.Abs(iorderici.Nuke.B33_iIOQuantity)
                iordersitci.Nuke.B23_iNum = Math.Abs(iorderici.Nuke.B34_iIONum)

                iordersitci.Nuke.B24_iPrice = 0
                iordersitci.Nuke.B25_iMoney = 0
                iordersitci.Nuke.B26_iTaxRate = 0
                iordersitci.Nuke.B27_iTax = 0
                iordersitci.Nuke.B28_iTaxPrice = 0
                iordersitci.Nuke.B29_iTaxMoney = 0

                iordersitci.Nuke.B35_DetailId = iorderici.B01_AutoId
                iordersc.Add(iordersitci)
            Next

            anOrder = New AnOrderInfo()
            anOrder.OrderInfo = iorderc
            anOrder.OrdersInfos = iordersc

            OrderBll.Insert(anOrder, cmd)

        End If
        '==============================================================================

        iContext = PN.B33_iIOQuantity & ">0"
        ' The same filter list is emptied and refilled for the positive side; the outbound voucher
        ' has already been inserted from its own row copies.
        iordersic.Clear()
        For Each iorderiri In iorders

            ' A row whose B33_iIOQuantity is 0 fails both tests, so it appears in neither voucher.
            If iorderiri.B33_iIOQuantity > 0 Then
                iordersic.Add(iorderiri)
            End If
        Next

        If iordersic.Count <> 0 Then

            ' A58_iMoney is not zeroed on this header, because it is set from the row total after
            ' the loop.
            iorderr = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderr)
            iorderr.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A08_其它入库单, dDate, cmd)
            iorderr.Nuke.A03_cVouchType = Model.Constant.VouchType.A08_其它入库单
            iorderr.Nuke.A05_bRdFlag = True
            iorderr.Nuke.A06_cSource = iOrderName
            iorderr.Nuke.A07_cBusCode = cOrderCode
            iorderr.Nuke.A08_dDate = dDate
            iorderr.Nuke.A09_cWhCode = iorder.Nuke.A09_cWhCode '按当前仓库开出,类别变更
            iorderr.Nuke.A33_cDepCode = iorder.Nuke.A33_cDepCode
            iorderr.Nuke.A37_cORdCode = ""
            iorderr.Nuke.A42_cMaker = cMaker
            iorderr.Nuke.A43_cChecker = ""
            iorderr.Nuke.A44_dCheckDate = Nothing
            iorderr.Nuke.A45_cCloser = ""
            iorderr.Nuke.A46_dCloseDate = Nothing
            iorderr.Nuke.A47_cAccounter = ""
            iorderr.Nuke.A48_dAccountDate = Nothing
            iorderr.Nuke.A49_TemplateId = Nothing
            iorderr.Nuke.A55_bChecked = False
            iorderr.Nuke.A56_bClosed = False
            iorderr.Nuke.A57_bAccounted = False

            iordersr = New OrdersInfoCollection()
            For Each iorderiri In iordersic
                iordersitri = New OrdersInfo()
                ConvertData.CopyModel(iorderiri, iordersitri)

                ' AutoCompute is on while the quantity, number and detail id are assigned, and off
                ' again before the row is added. Unlike the outbound side, the copied prices are
                ' not zeroed here.
                iordersitri.AutoCompute = True

                ' For example, B33_iIOQuantity 3 and B34_iIONum 1 give B22_iQuantity 3 and
                ' B23_iNum 1; Abs leaves positive values unchanged.
                iordersitri.Nuke.B22_iQuantity = Math.Abs(iorderiri.Nuke.B33_iIOQuantity)
                iordersitri.Nuke.B23_iNum = Math.Abs(iorderiri.Nuke.B34_iIONum)
                iordersitri.Nuke.B35_DetailId = iorderiri.B01_AutoId
                iordersitri.AutoCompute = False
                '==============================================================================
                iordersr.Add(iordersitri)

            Next
            ' Only the inbound side gets a money total, summed from its rows once all of them are
            ' built.
            iorderr.Nuke.A58_iMoney = iordersr.Total_byTaxMoney

            anOrderr = New AnOrderInfo()
            anOrderr.OrderInfo = iorderr
            anOrderr.OrdersInfos = iordersr

            OrderBll.Insert(anOrderr, cmd)

        End If

    End Sub

    ''' <summary>
    ''' Deletes the 其它出库单 and 其它入库单 made from this 盘点单, outbound first. If only one side was ever
    ''' created, the other query finds nothing and its loop does nothing.
    ''' </summary>
    Public Shared Sub DeleteForm盘点单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo
        Dim iordert As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A13_盘点单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删有其它出库单
        iorders = Order.Create.Query_bySource(VouchType.A11_其它出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("盘点单对应的其它出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

        '再其它入库单
        iorders = Order.Create.Query_bySource(VouchType.A08_其它入库单, iOrderName, cOrderCode, cmd)
        For Each iordert In iorders
            If iordert.Nuke.A43_cChecker <> "" Then Throw New Exception("盘点单对应的其它入库单已经审核")
            OrderBll.Delete(iordert.Nuke.A03_cVouchType, iordert.Nuke.A02_cCode, cmd)
        Next
    End Sub
#End Region

#Region "组装拆卸类: "
    ''' <summary>
    ''' Turns a 组装单 into one 其它出库单 for each warehouse group of its 散件 rows, plus one 其它入库单 built
    ''' from the first 套件 row only. The outbound rows have their warehouse cleared and prices
    ''' zeroed; the inbound header takes the 套件 row's warehouse. All outbound vouchers are inserted
    ''' before the inbound one.
    ''' </summary>
    Public Shared Sub CreateForm组装单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iordersm As OrdersInfoCollection

        Dim iorderc As OrderInfo
        Dim iordersc As OrdersInfoCollection
        Dim iordersici As OrdersInfoCollection
        Dim iorderici As OrdersInfo
        Dim iordersitci As OrdersInfo
        Dim anOrder As AnOrderInfo

        Dim iorderr As OrderInfo
        Dim iordersr As OrdersInfoCollection
        Dim iorderiri As OrdersInfo
        Dim iordersitri As OrdersInfo
        Dim iordersm0 As OrdersInfo
        Dim anOrderr As AnOrderInfo


        iOrderCode = VouchType.A14_组装单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        ' byRowType gives the part rows, which are then grouped by warehouse. Each pass of
        ' the loop stands for one warehouse.
        iordersm = iorders.byRowType("散件")
        ListHelper.Group(iordersm, PN.B03_cWhCode)
        For Each iorderiri In iordersm

            iorderc = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderc)
            iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A11_其它出库单, dDate, cmd)
            iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A11_其它出库单
            iorderc.Nuke.A05_bRdFlag = False
            iorderc.Nuke.A06_cSource = iOrderName
            iorderc.Nuke.A07_cBusCode = cOrderCode
            iorderc.Nuke.A08_dDate = dDate
            ' The header takes this pass's warehouse, and the rows copied below have their own
            ' warehouse emptied.
            iorderc.Nuke.A09_cWhCode = iorderiri.B03_cWhCode
            iorderc.Nuke.A39_cIRdCode = ""
            iorderc.Nuke.A42_cMaker = cMaker
            iorderc.Nuke.A43_cChecker = ""
            iorderc.Nuke.A44_dCheckDate = Nothing
            iorderc.Nuke.A45_cCloser = ""
            iorderc.Nuke.A46_dCloseDate = Nothing
            iorderc.Nuke.A47_cAccounter = ""
            iorderc.Nuke.A48_dAccountDate = Nothing
            iorderc.Nuke.A49_TemplateId = Nothing
            iorderc.Nuke.A58_iMoney = 0
            iorderc.Nuke.A55_bChecked = False
            iorderc.Nuke.A56_bClosed = False
            iorderc.Nuke.A57_bAccounted = False

            iordersc = New OrdersInfoCollection()
            ' Rows come from a fresh byRowType("散件") on iorders, filtered by this pass's
            ' warehouse. The grouped list supplies only the warehouse code.
            iordersici = iorders.byRowType("散件").byBTWhCode(iorderiri.B03_cWhCode)
            For Each iorderici In iordersici
                iordersitci = New OrdersInfo()
                ConvertData.CopyModel(iorderici, iordersitci)
                iordersitci.Nuke.B03_cWhCode = "" '仓库

                ' Part rows leave with quantities only; the inbound 套件 row below is zeroed the
                ' same way.
                iordersitci.Nuke.B24_iPrice = 0
                iordersitci.Nuke.B25_iMoney = 0
                iordersitci.Nuke.B26_iTaxRate = 0
                iordersitci.Nuke.B27_iTax = 0
                iordersitci.Nuke.B28_iTaxPrice = 0
                iordersitci.Nuke.B29_iTaxMoney = 0

                iordersitci.Nuke.B35_DetailId = iorderici.B01_AutoId
                iordersc.Add(iordersitci)
            Next

            anOrder = New AnOrderInfo()
            anOrder.OrderInfo = iorderc
            anOrder.OrdersInfos = iordersc

            OrderBll.Insert(anOrder, cmd)

        Next
        '==============================================================================

        iordersm = iorders.byRowType("套件")
        ' Only row 0 of the 套件 rows is used, and any further 套件 rows produce nothing. When there
        ' are none, iordersm0 is never assigned and stays Nothing, which skips the inbound
        ' voucher.
        If iordersm.Count <> 0 Then
            iordersm0 = iordersm(0)
        End If

        If Not (iordersm0 Is Nothing) Then
            iorderr = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderr)
            iorderr.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A08_其它入库单, dDate, cmd)
            iorderr.Nuke.A03_cVouchType = Model.Constant.VouchType.A08_其它入库单
            iorderr.Nuke.A05_bRdFlag = True
            iorderr.Nuke.A06_cSource = iOrderName
            iorderr.Nuke.A07_cBusCode = cOrderCode
            iorderr.Nuke.A08_dDate = dDate
            ' The inbound warehouse is the 套件 row's own B03_cWhCode, which is then cleared on the
            ' copied row.
            iorderr.Nuke.A09_cWhCode = iordersm0.Nuke.B03_cWhCode
            iorderr.Nuke.A37_cORdCode = ""
            iorderr.Nuke.A42_cMaker = cMaker
            iorderr.Nuke.A43_cChecker = ""
            iorderr.Nuke.A44_dCheckDate = Nothing
            iorderr.Nuke.A45_cCloser = ""
            iorderr.Nuke.A46_dCloseDate = Nothing
            iorderr.Nuke.A47_cAccounter = ""
            iorderr.Nuke.A48_dAccountDate = Nothing
            iorderr.Nuke.A49_TemplateId = Nothing
            iorderr.Nuke.A58_iMoney = 0
            iorderr.Nuke.A55_bChecked = False
            iorderr.Nuke.A56_bClosed = False
            iorderr.Nuke.A57_bAccounted = False

            iordersr = New OrdersInfoCollection()
            iordersitri = New OrdersInfo()
            ConvertData.CopyModel(iordersm0, iordersitri)
            iordersitri.Nuke.B03_cWhCode = ""
            '==============================================================================
            iordersitri.Nuke.B24_iPrice = 0
            iordersitri.Nuke.B25_iMoney = 0
            iordersitri.Nuke.B26_iTaxRate = 0
            iordersitri.Nuke.B27_iTax = 0
            iordersitri.Nuke.B28_iTaxPrice = 0
            iordersitri.Nuke.B29_iTaxMoney = 0
            '==============================================================================
            iordersitri.Nuke.B35_DetailId = iordersm0.B01_AutoId
            iordersr.Add(iordersitri)

            anOrderr = New AnOrderInfo()
            anOrderr.OrderInfo = iorderr
            anOrderr.OrdersInfos = iordersr

            OrderBll.Insert(anOrderr, cmd)

        End If

    End Sub

    ''' <summary>
    ''' Removes the 其它出库单 and 其它入库单 whose source matches this 组装单, outbound first. A checked voucher
    ''' in either group stops the method, with the deletions done before it already sent through
    ''' cmd.
    ''' </summary>
    Public Shared Sub DeleteForm组装单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo
        Dim iordert As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A14_组装单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删有其它出库单
        iorders = Order.Create.Query_bySource(VouchType.A11_其它出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("组装单对应的其它出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

        '再其它入库单
        iorders = Order.Create.Query_bySource(VouchType.A08_其它入库单, iOrderName, cOrderCode, cmd)
        For Each iordert In iorders
            If iordert.Nuke.A43_cChecker <> "" Then Throw New Exception("组装单对应的其它入库单已经审核")
            OrderBll.Delete(iordert.Nuke.A03_cVouchType, iordert.Nuke.A02_cCode, cmd)
        Next
    End Sub

    ''' <summary>
    ''' Reverses the 组装单 flow for a 拆卸单: each warehouse group of 散件 rows becomes a 其它入库单, and the
    ''' first 套件 row becomes one 其它出库单. DeleteOrderDefine is not called here, so define fields are
    ''' copied as loaded. The inbound part rows keep their copied prices, while the outbound 套件 row
    ''' has them zeroed.
    ''' </summary>
    Public Shared Sub CreateForm拆卸单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iordersm As OrdersInfoCollection

        Dim iorderr As OrderInfo
        Dim iordersr As OrdersInfoCollection
        Dim iorderiri As OrdersInfo
        Dim iordersitri As OrdersInfo
        Dim iordersm0 As OrdersInfo
        Dim anOrderr As AnOrderInfo

        Dim iorderc As OrderInfo
        Dim iordersc As OrdersInfoCollection
        Dim iordersici As OrdersInfoCollection
        Dim iorderici As OrdersInfo
        Dim iordersitci As OrdersInfo
        Dim anOrder As AnOrderInfo

        iOrderCode = VouchType.A15_拆卸单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub

        ' The grouped list gives one pass per group, and each pass uses only its B03_cWhCode to
        ' pick rows and name the header warehouse.
        iordersm = iorders.byRowType("散件")
        ListHelper.Group(iordersm, PN.B03_cWhCode)
        For Each iorderiri In iordersm

            iorderc = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderc)
            iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A08_其它入库单, dDate, cmd)
            iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A08_其它入库单
            ' True marks these part vouchers as inbound, the opposite of the part vouchers in 组装单.
            iorderc.Nuke.A05_bRdFlag = True
            iorderc.Nuke.A06_cSource = iOrderName
            iorderc.Nuke.A07_cBusCode = cOrderCode
            iorderc.Nuke.A08_dDate = dDate
            iorderc.Nuke.A09_cWhCode = iorderiri.B03_cWhCode
            iorderc.Nuke.A37_cORdCode = ""
            iorderc.Nuke.A42_cMaker = cMaker
            iorderc.Nuke.A43_cChecker = ""
            iorderc.Nuke.A44_dCheckDate = Nothing
            iorderc.Nuke.A45_cCloser = ""
            iorderc.Nuke.A46_dCloseDate = Nothing
            iorderc.Nuke.A47_cAccounter = ""
            iorderc.Nuke.A48_dAccountDate = Nothing
            iorderc.Nuke.A49_TemplateId = Nothing
            iorderc.Nuke.A58_iMoney = 0
            iorderc.Nuke.A55_bChecked = False
            iorderc.Nuke.A56_bClosed = False
            iorderc.Nuke.A57_bAccounted = False

            iordersc = New OrdersInfoCollection()
            iordersici = iorders.byRowType("散件").byBTWhCode(iorderiri.B03_cWhCode)
            For Each iorderici In iordersici
                iordersitci = New OrdersInfo()
                ConvertData.CopyModel(iorderici, iordersitci)
                iordersitci.Nuke.B03_cWhCode = "" '仓库
                ' Prices and amounts are not zeroed on these inbound rows, unlike the outbound
                ' part rows of 组装单.
                iordersitci.Nuke.B35_DetailId = iorderici.B01_AutoId
                iordersc.Add(iordersitci)
            Next

            anOrder = New AnOrderInfo()
            anOrder.OrderInfo = iorderc
            anOrder.OrdersInfos = iordersc

            OrderBll.Insert(anOrder, cmd)

        Next
        '==============================================================================

        iordersm = iorders.byRowType("套件")
        ' As with assembly, only the first 套件 row is used, and a missing one leaves iordersm0 as
        ' Nothing so no outbound voucher is written.
        If iordersm.Count <> 0 Then
            iordersm0 = iordersm(0)
        End If

        If Not (iordersm0 Is Nothing) Then
            iorderr = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderr)
            iorderr.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A11_其它出库单, dDate, cmd)
            iorderr.Nuke.A03_cVouchType = Model.Constant.VouchType.A11_其它出库单
            iorderr.Nuke.A05_bRdFlag = False
            iorderr.Nuke.A06_cSource = iOrderName
            iorderr.Nuke.A07_cBusCode = cOrderCode
            iorderr.Nuke.A08_dDate = dDate
            ' The outbound 套件 voucher is placed in that row's warehouse, and the copied row has
            ' its warehouse cleared.
            iorderr.Nuke.A09_cWhCode = iordersm0.Nuke.B03_cWhCode
            iorderr.Nuke.A39_cIRdCode = ""
            iorderr.Nuke.A42_cMaker = cMaker
            iorderr.Nuke.A43_cChecker = ""
            iorderr.Nuke.A44_dCheckDate = Nothing
            iorderr.Nuke.A45_cCloser = ""
            iorderr.Nuke.A46_dCloseDate = Nothing
            iorderr.Nuke.A47_cAccounter = ""
            iorderr.Nuke.A48_dAccountDate = Nothing
            iorderr.Nuke.A49_TemplateId = Nothing
            iorderr.Nuke.A58_iMoney = 0
            iorderr.Nuke.A55_bChecked = False
            iorderr.Nuke.A56_bClosed = False
            iorderr.Nuke.A57_bAccounted = False

            iordersr = New OrdersInfoCollection()
            iordersitri = New OrdersInfo()
            ConvertData.CopyModel(iordersm0, iordersitri)
            iordersitri.Nuke.B03_cWhCode = ""
            '==============================================================================
            iordersitri.Nuke.B24_iPrice = 0
            iordersitri.Nuke.B25_iMoney = 0
            iordersitri.Nuke.B26_iTaxRate = 0
            iordersitri.Nuke.B27_iTax = 0
            iordersitri.Nuke.B28_iTaxPrice = 0
            iordersitri.Nuke.B29_iTaxMoney = 0
            '==============================================================================
            iordersitri.Nuke.B35_DetailId = iordersm0.B01_AutoId
            iordersr.Add(iordersitri)

            anOrderr = New AnOrderInfo()
            anOrderr.OrderInfo = iorderr
            anOrderr.OrdersInfos = iordersr

            OrderBll.Insert(anOrderr, cmd)

        End If

    End Sub

    ''' <summary>
    ''' Removes the vouchers generated from this 拆卸单, outbound first and then inbound, using the
    ''' same source name and code that CreateForm拆卸单 wrote.
    ''' </summary>
    Public Shared Sub DeleteForm拆卸单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo
        Dim iordert As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A15_拆卸单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删有其它出库单
        iorders = Order.Create.Query_bySource(VouchType.A11_其它出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("拆卸单对应的其它出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

        '再其它入库单
        iorders = Order.Create.Query_bySource(VouchType.A08_其它入库单, iOrderName, cOrderCode, cmd)
        For Each iordert In iorders
            If iordert.Nuke.A43_cChecker <> "" Then Throw New Exception("拆卸单对应的其它入库单已经审核")
            OrderBll.Delete(iordert.Nuke.A03_cVouchType, iordert.Nuke.A02_cCode, cmd)
        Next
    End Sub

    ''' <summary>
    ''' Turns a 形态转换单 into at most two single-row vouchers. The first 转换前 row becomes a 其它出库单 and
    ''' the first 转换后 row becomes a 其它入库单, each in that row's warehouse, with the row warehouse
    ''' cleared and prices zeroed. A side is skipped when there is no row of its type, and later
    ''' rows of the same type are not used.
    ''' </summary>
    Public Shared Sub CreateForm形态转换单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iordersm As OrdersInfoCollection

        Dim iorderc As OrderInfo
        Dim iordersc As OrdersInfoCollection
        Dim iorderici As OrdersInfo
        Dim iordersitci As OrdersInfo
        Dim ianOrderc As AnOrderInfo

        Dim iorderr As OrderInfo
        Dim iordersr As OrdersInfoCollection
        Dim iorderiri As OrdersInfo
        Dim iordersitri As OrdersInfo
        Dim ianOrderr As AnOrderInfo

        iOrderCode = VouchType.A16_形态转换单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        iordersm = iorders.byRowType("转换前")
        ' iorderici is set to Nothing explicitly when there is no 转换前 row, which the test below
        ' relies on.
        If iordersm.Count <> 0 Then
            iorderici = iordersm(0)
        Else
            iorderici = Nothing
        End If

        If Not (iorderici Is Nothing) Then
            iorderc = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderc)
            iorderc.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A11_其它出库单, dDate, cmd)
            iorderc.Nuke.A03_cVouchType = Model.Constant.VouchType.A11_其它出库单
            iorderc.Nuke.A05_bRdFlag = False
            iorderc.Nuke.A06_cSource = iOrderName
            iorderc.Nuke.A07_cBusCode = cOrderCode
            iorderc.Nuke.A08_dDate = dDate
            ' The header warehouse comes from the 转换前 row, not from the source header.
            iorderc.Nuke.A09_cWhCode = iorderici.Nuke.B03_cWhCode
            iorderc.Nuke.A39_cIRdCode = ""
            iorderc.Nuke.A42_cMaker = cMaker
            iorderc.Nuke.A43_cChecker = ""
            iorderc.Nuke.A44_dCheckDate = Nothing
            iorderc.Nuke.A45_cCloser = ""
            iorderc.Nuke.A46_dCloseDate = Nothing
            iorderc.Nuke.A47_cAccounter = ""
            iorderc.Nuke.A48_dAccountDate = Nothing
            iorderc.Nuke.A49_TemplateId = Nothing
            iorderc.Nuke.A58_iMoney = 0
            iorderc.Nuke.A55_bChecked = False
            iorderc.Nuke.A56_bClosed = False
            iorderc.Nuke.A57_bAccounted = False

            iordersc = New OrdersInfoCollection()
            iordersitci = New OrdersInfo()
            ConvertData.CopyModel(iorderici, iordersitci)
            iordersitci.Nuke.B03_cWhCode = ""

            iordersitci.Nuke.B24_iPrice = 0
            iordersitci.Nuke.B25_iMoney = 0
            iordersitci.Nuke.B26_iTaxRate = 0
            iordersitci.Nuke.B27_iTax = 0
            iordersitci.Nuke.B28_iTaxPrice = 0
            iordersitci.Nuke.B29_iTaxMoney = 0

            iordersitci.Nuke.B35_DetailId = iorderici.B01_AutoId
            iordersc.Add(iordersitci)

            ianOrderc = New AnOrderInfo()
            ianOrderc.OrderInfo = iorderc
            ianOrderc.OrdersInfos = iordersc

            OrderBll.Insert(ianOrderc, cmd)

        End If

        '==============================================================================

        iordersm = iorders.byRowType("转换后")
        ' The same first-row rule applies to the 转换后 rows, through iorderiri.
        If iordersm.Count <> 0 Then
            iorderiri = iordersm(0)
        Else
            iorderiri = Nothing
        End If

        If Not (iorderiri Is Nothing) Then
            iorderr = New OrderInfo()
            ConvertData.CopyModel(iorder, iorderr)
            iorderr.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A08_其它入库单, dDate, cmd)
            iorderr.Nuke.A03_cVouchType = Model.Constant.VouchType.A08_其它入库单
            iorderr.Nuke.A05_bRdFlag = True
            iorderr.Nuke.A06_cSource = iOrderName
            iorderr.Nuke.A07_cBusCode = cOrderCode
            iorderr.Nuke.A08_dDate = dDate
            ' The inbound header sits in the 转换后 row's warehouse, which may differ from the
            ' outbound one.
            iorderr.Nuke.A09_cWhCode = iorderiri.Nuke.B03_cWhCode
            iorderr.Nuke.A37_cORdCode = ""
            iorderr.Nuke.A42_cMaker = cMaker
            iorderr.Nuke.A43_cChecker = ""
            iorderr.Nuke.A44_dCheckDate = Nothing
            iorderr.Nuke.A45_cCloser = ""
            iorderr.Nuke.A46_dCloseDate = Nothing
            iorderr.Nuke.A47_cAccounter = ""
            iorderr.Nuke.A48_dAccountDate = Nothing
            iorderr.Nuke.A49_TemplateId = Nothing
            iorderr.Nuke.A58_iMoney = 0
            iorderr.Nuke.A55_bChecked = False
            iorderr.Nuke.A56_bClosed = False
            iorderr.Nuke.A57_bAccounted = False

            iordersr = New OrdersInfoCollection()
            iordersitri = New OrdersInfo()
            ConvertData.CopyModel(iorderiri, iordersitri)
            iordersitri.Nuke.B03_cWhCode = ""

            iordersitri.Nuke.B24_iPrice = 0
            iordersitri.Nuke.B25_iMoney = 0
            iordersitri.Nuke.B26_iTaxRate = 0
            iordersitri.Nuke.B27_iTax = 0
            iordersitri.Nuke.B28_iTaxPrice = 0
            iordersitri.Nuke.B29_iTaxMoney = 0

            iordersitri.Nuke.B35_DetailId = iorderiri.B01_AutoId
            iordersr.Add(iordersitri)

            ianOrderr = New AnOrderInfo()
            ianOrderr.OrderInfo = iorderr
            ianOrderr.OrdersInfos = iordersr

            OrderBll.Insert(ianOrderr, cmd)

        End If

    End Sub

    ''' <summary>
    ''' Removes the 其它出库单 and 其它入库单 generated from this 形态转换单, outbound first, stopping at the first
    ''' voucher that has a checker.
    ''' </summary>
    Public Shared Sub DeleteForm形态转换单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo
        Dim iordert As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A16_形态转换单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删有其它出库单
        iorders = Order.Create.Query_bySource(VouchType.A11_其它出库单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("形态转换单对应的其它出库单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

        '再其它入库单
        iorders = Order.Create.Query_bySource(VouchType.A08_其它入库单, iOrderName, cOrderCode, cmd)
        For Each iordert In iorders
            If iordert.Nuke.A43_cChecker <> "" Then Throw New Exception("形态转换单对应的其它入库单已经审核")
            OrderBll.Delete(iordert.Nuke.A03_cVouchType, iordert.Nuke.A02_cCode, cmd)
        Next
    End Sub


    ''' <summary>
    ''' Expands a 生产订单 into one 物料清单. The inventory code and two free items of each source row
    ''' select its product-structure lines, and each line becomes a component row whose quantity is
    ''' the parent quantity times the line quantity times one plus the waste rate. Component rows
    ''' with the same inventory code, free1 and free2 are merged by adding their quantities, and the
    ''' result is sorted by those three fields before a single Insert.
    ''' </summary>
    Public Shared Sub CreateFrom生产订单(ByVal cOrderCode As String, ByVal dDate As Date, ByVal cMaker As String, _
                               ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorder As OrderInfo
        Dim iorders As OrdersInfoCollection
        Dim iorderv As OrderInfo
        Dim iordersv As OrdersInfoCollection
        Dim iordersitv As OrdersInfo
        Dim iOrdersitinv As OrdersInfo
        Dim anOrder As AnOrderInfo
        Dim iinventoryi As InventoryInfo
        Dim iinventoryic As InventoryInfoCollection
        Dim ipsis As PSsInfoCollection
        Dim ipsi As PSsInfo
        Dim ipsim As String
        Dim iOrdersitpi As OrdersInfo

        iOrderCode = VouchType.A24_生产订单
        iOrderName = VouchType.getOrderName(iOrderCode)

        iorder = Order.Create.Query(iOrderCode, cOrderCode, cmd)
        iorders = Orders.Create.Query(iOrderCode, cOrderCode, cmd)
        If iorder Is Nothing Then Exit Sub
        DeleteOrderDefine(iorder)
        DeleteOrderDefine(iorders)

        iorderv = New OrderInfo()
        ConvertData.CopyModel(iorder, iorderv)
        iorderv.Nuke.A02_cCode = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A27_物料清单, dDate, cmd)
        iorderv.Nuke.A03_cVouchType = Model.Constant.VouchType.A27_物料清单
        iorderv.Nuke.A05_bRdFlag = False
        iorderv.Nuke.A06_cSource = iOrderName
        iorderv.Nuke.A07_cBusCode = cOrderCode
        iorderv.Nuke.A08_dDate = dDate
        ' The header warehouse is taken from the source header, on top of what CopyModel copied.
        iorderv.Nuke.A09_cWhCode = iorder.Nuke.A09_cWhCode
        iorderv.Nuke.A42_cMaker = cMaker
        iorderv.Nuke.A43_cChecker = ""
        iorderv.Nuke.A44_dCheckDate = Nothing
        iorderv.Nuke.A45_cCloser = ""
        iorderv.Nuke.A46_dCloseDate = Nothing
        iorderv.Nuke.A47_cAccounter = ""
        iorderv.Nuke.A48_dAccountDate = Nothing
        iorderv.Nuke.A49_TemplateId = Nothing
        iorderv.Nuke.A58_iMoney = 0
        iorderv.Nuke.A55_bChecked = False
        iorderv.Nuke.A56_bClosed = False
        iorderv.Nuke.A57_bAccounted = False

        ' All inventory records are loaded once, before the loop, and then looked up in memory for
        ' each component's stock unit fields.
        iinventoryic = DAL.Base.Inventory.Inventory.Create.Query(cmd)

        iordersv = New OrdersInfoCollection()
        For Each iordersitv In iorders
            ' The product structure is queried through cmd for each source row, keyed on
            ' B05_cInvCode, B14_cFree1 and B15_cFree2.
            ipsis = DAL.Base.ProductStructure.ProductStructures.Create.Query(iordersitv.B05_cInvCode, iordersitv.B14_cFree1, iordersitv.B15_cFree2, cmd)
            ' A row without a structure aborts the whole run with a message naming its three keys.
            ' Insert is only reached after the loops, so no 物料清单 is written in that case.
            If ipsis.Count = 0 Then
                ipsim = "不存在该产品结构:" & vbLf & _
                        "存货[" & iordersitv.B05_cInvCode & "]" & vbLf & _
                        "自由项1[" & iordersitv.B14_cFree1 & "]" & vbLf & _
                        "自由项2[" & iordersitv.B15_cFree2 & "]"
                Throw New Exception(ipsim)
            End If

            For Each ipsi In ipsis
                iOrdersitinv = New OrdersInfo
                ' Component rows are built from scratch rather than copied, so only the fields set
                ' below are filled. AutoCompute is switched on here and not switched off in this
                ' method.
                iOrdersitinv.AutoCompute = True
                iOrdersitinv.B05_cInvCode = ipsi.B02_cPSCode
                iOrdersitinv.B06_cInvAddCode = ipsi.B03_cPSAddCode
                iOrdersitinv.B07_cInvName = ipsi.B04_cPSName
                iOrdersitinv.B08_cInvStd = ipsi.B05_cPSStd
                iOrdersitinv.B09_cInvCCode = ipsi.B06_cPSCCode
                iOrdersitinv.B10_cInvCName = ipsi.B07_cPSCName
                iOrdersitinv.B11_cDef1_Inv = ipsi.B08_cPSDef1_Inv
                iOrdersitinv.B12_cDef2_Inv = ipsi.B09_cPSDef2_Inv
                iOrdersitinv.B13_cDef3_Inv = ipsi.B10_cPSDef3_Inv
                iOrdersitinv.B14_cFree1 = ipsi.B11_cPSFree1
                iOrdersitinv.B15_cFree2 = ipsi.B12_cPSFree2

                iOrdersitinv.B17_cComUnitCode = ipsi.B13_cPSComUnitCode
                iOrdersitinv.B18_cComUnitName = ipsi.B14_cPSComUnitName
                ' When the component code has no inventory record, the assist unit code, unit name
                ' and change rate are left unset on the row.
                iinventoryi = iinventoryic.byInvCode(iOrdersitinv.B05_cInvCode)
                If Not (iinventoryi Is Nothing) Then
                    iOrdersitinv.B19_cAssComUnitCode = iinventoryi.A18_cSTComUnitCode
                    iOrdersitinv.B20_cAssComUnitName = iinventoryi.A19_cSTComUnitName
                    iOrdersitinv.B21_iChangeRate = iinventoryi.A20_iSTComUnitRate
                End If
                ' Example: parent B22_iQuantity 10, B17_iPSQuantity 2 and B18_iWasteRate 0.05 give
                ' 10 × 2 × 1.05 = 21. A waste rate of 0 leaves exactly the parent quantity times
                ' the line quantity.
                iOrdersitinv.B22_iQuantity = iordersitv.B22_iQuantity * ipsi.B17_iPSQuantity * (ipsi.B18_iWasteRate + 1)

                ' This is set before the merge check. If the component merges into an earlier row,
                ' that row keeps its own B35_DetailId and this new row is dropped.
                iOrdersitinv.B35_DetailId = iordersitv.B01_AutoId
                ' byInv is asked for an already built row with the same inventory code, free1 and
                ' free2. When it returns one, only that row's quantity grows; for example, two
                ' parents each needing 21 of the same component end as one row of 42.
                iOrdersitpi = iordersv.byInv(iOrdersitinv.B05_cInvCode, iOrdersitinv.B14_cFree1, iOrdersitinv.B15_cFree2)
                If Not (iOrdersitpi Is Nothing) Then
                    With iOrdersitpi
                        .B22_iQuantity = .B22_iQuantity + iOrdersitinv.B22_iQuantity
                    End With
                Else
                    iordersv.Add(iOrdersitinv)
                End If
            Next
        Next

        ' The sort keys are joined with commas into one string: inventory code first, then free1,
        ' then free2.
        ListHelper.Sort(iordersv, PN.B05_cInvCode & "," & _
                      PN.B14_cFree1 & "," & _
                      PN.B15_cFree2)

        anOrder = New AnOrderInfo()
        anOrder.OrderInfo = iorderv
        anOrder.OrdersInfos = iordersv

        OrderBll.Insert(anOrder, cmd)

    End Sub

    ''' <summary>
    ''' Removes every 物料清单 that carries this 生产订单's name and code as its source. It throws at the
    ''' first one with a checker, and any deleted earlier in the loop have already been sent through
    ''' cmd.
    ''' </summary>
    Public Shared Sub DeleteForm生产订单(ByVal cOrderCode As String, ByVal cmd As System.Data.Common.DbCommand)
        Dim iOrderCode As String
        Dim iOrderName As String
        Dim iorders As Model.Order.CommonOrder.OrderInfoCollection
        Dim iorder As Model.Order.CommonOrder.OrderInfo

        iOrderCode = VouchType.A24_生产订单
        iOrderName = VouchType.getOrderName(iOrderCode)

        '先删物料清单
        iorders = Order.Create.Query_bySource(VouchType.A27_物料清单, iOrderName, cOrderCode, cmd)
        For Each iorder In iorders
            If iorder.Nuke.A43_cChecker <> "" Then Throw New Exception("生产订单对应的物料清单已经审核")
            OrderBll.Delete(iorder.Nuke.A03_cVouchType, iorder.Nuke.A02_cCode, cmd)
        Next

    End Sub
#End Region


End Class
