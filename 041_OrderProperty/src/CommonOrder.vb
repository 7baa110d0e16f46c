Imports Model.Constant

Namespace CommonOrder
    ''' <summary>
    ''' 表头字段:True表示该单据类型使用此字段,False时窗体移除文本框,列表移除对应列
    ''' </summary>
    Public Class OrderMainProperty
        ''' <summary>
        ''' Header flags all start False, so a voucher type uses a header field only where
        ''' getOrderProperty sets it True.
        ''' </summary>
        Public Property bRed As Boolean
        Public Property cAccounter As Boolean
        Public Property cCloser As Boolean
        Public Property cCusCode As Boolean
        Public Property cIRdCode As Boolean
        Public Property cORdCode As Boolean
        Public Property cPTCode As Boolean
        Public Property cSource As Boolean
        Public Property cSTCode As Boolean
        Public Property cVenCode As Boolean
        Public Property cWhCode As Boolean
        Public Property cWhCode2 As Boolean
        Public Property iMoney As Boolean
        Public Property iReceiveMoney As Boolean
    End Class

    ''' <summary>
    ''' 表体字段:True表示该单据类型使用此列
    ''' </summary>
    Public Class OrderDetailProperty
        ''' <summary>
        ''' Detail flags also start False. This cWhCode is the row warehouse and is separate from
        ''' the header cWhCode in OrderMainProperty; the two are switched on for different voucher
        ''' types.
        ''' </summary>
        Public Property cBatch As Boolean
        Public Property cRowType As Boolean
        Public Property cWhCode As Boolean
        Public Property dPlanDate As Boolean
        Public Property iCheckQuantity As Boolean
        Public Property iIOQuantity As Boolean
        Public Property iPrice As Boolean
        Public Property iTaxRate As Boolean
        Public Property iUsedQuantity As Boolean
    End Class

    ''' <summary>
    ''' 随单据类型变化的标题,用作查询列别名和表格标题。未使用的字段保留通用标题,
    ''' 列表据通用标题移除这些列。
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' Each caption starts as a generic caption from OrdersInfo.PM. The A-prefixed captions are
        ''' header warehouse captions and the B-prefixed ones are detail captions. getOrderProperty
        ''' or UsedName overwrites only the ones a voucher type renames.
        ''' </summary>
        Public Property A01_cWhCode As String = Model.Order.CommonOrder.OrdersInfo.PM.A09_cWhCode
        Public Property A02_cWhName As String = Model.Order.CommonOrder.OrdersInfo.PM.A10_cWhName
        Public Property A03_cWhCode2 As String = Model.Order.CommonOrder.OrdersInfo.PM.A11_cWhCode2
        Public Property A04_cWhName2 As String = Model.Order.CommonOrder.OrdersInfo.PM.A12_cWhName2
        Public Property B01_cWhCode As String = Model.Order.CommonOrder.OrdersInfo.PM.B03_cWhCode
        Public Property B02_cWhName As String = Model.Order.CommonOrder.OrdersInfo.PM.B04_cWhName
        Public Property B03_dPlanDate As String = Model.Order.CommonOrder.OrdersInfo.PM.B30_dPlanDate
        ''' <summary>
        ''' B04 to B07 are always rewritten together by UsedName, so a type that calls it gets all
        ''' four captions from one word.
        ''' </summary>
        Public Property B04_iUsedQuantity As String = Model.Order.CommonOrder.OrdersInfo.PM.B41_iUsedQuantity
        Public Property B05_iUsedNum As String = Model.Order.CommonOrder.OrdersInfo.PM.B42_iUsedNum
        Public Property B06_iUnusedQuantity As String = Model.Order.CommonOrder.OrdersInfo.PM.B43_iUnusedQuantity
        Public Property B07_iUnusedNum As String = Model.Order.CommonOrder.OrdersInfo.PM.B44_iUnusedNum
    End Class

    ''' <summary>
    ''' Bundles the header flags, detail flags and captions returned for one voucher type.
    ''' </summary>
    Public Class OrderProperty
        ''' <summary>
        ''' Each instance creates its own three objects, so a fresh OrderProperty has all flags
        ''' False and all captions generic, and a change to one instance never reaches another.
        ''' </summary>
        Public Property OrderMainProperty As New OrderMainProperty
        Public Property OrderDetailProperty As New OrderDetailProperty
        Public Property PropertyName As New PropertyName
    End Class

    ''' <summary>
    ''' 普通单据(OrderMain/OrderDetail)各单据类型的字段属性
    ''' </summary>
    Public Class Order
        ''' <summary>
        ''' Builds a fresh OrderProperty and switches on the fields that cVouchType uses. A value
        ''' that no Case matches, such as Nothing or an unknown code, returns every flag False and
        ''' every caption generic.
        ''' </summary>
        Public Shared Function getOrderProperty(ByVal cVouchType As String) As OrderProperty
            Dim p As New OrderProperty
            ' M, D and N refer to the objects held by p, so every assignment below lands in the
            ' returned value.
            Dim M As OrderMainProperty = p.OrderMainProperty
            Dim D As OrderDetailProperty = p.OrderDetailProperty
            Dim N As PropertyName = p.PropertyName
            Select Case cVouchType
                Case VouchType.A01_采购订单
                    M.cVenCode = True : M.cPTCode = True : M.cCloser = True : M.iMoney = True
                    D.iPrice = True : D.iTaxRate = True : D.dPlanDate = True : D.iUsedQuantity = True
                    ' Purchase orders rename the plan date and build the used/unused captions from
                    ' 入库.
                    N.B03_dPlanDate = "计划到货日期" : UsedName(N, "入库")
                Case VouchType.A02_采购发票
                    M.bRed = True : M.cVenCode = True : M.cPTCode = True : M.iMoney = True
                    D.iPrice = True : D.iTaxRate = True
                Case VouchType.A03_销售订单
                    M.cCusCode = True : M.cSTCode = True : M.cCloser = True : M.iMoney = True
                    D.iPrice = True : D.iTaxRate = True : D.dPlanDate = True : D.iUsedQuantity = True
                    N.B03_dPlanDate = "计划发货日期" : UsedName(N, "发货")
                Case VouchType.A04_发货单
                    ' Only delivery notes set iReceiveMoney. They keep the warehouse on the rows,
                    ' so the B captions are renamed, not the A ones.
                    M.bRed = True : M.cCusCode = True : M.cSTCode = True : M.cCloser = True : M.iMoney = True : M.iReceiveMoney = True
                    D.cWhCode = True : D.cBatch = True : D.iPrice = True : D.iTaxRate = True : D.iUsedQuantity = True
                    N.B01_cWhCode = "发货仓库编码" : N.B02_cWhName = "发货仓库" : UsedName(N, "开票")
                Case VouchType.A05_销售发票
                    M.bRed = True : M.cCusCode = True : M.cSTCode = True : M.iMoney = True
                    D.iPrice = True : D.iTaxRate = True
                ' The three inbound types share this setup. The If blocks below add what only
                ' purchase inbound (vendor, closer, invoiced quantities) or other inbound (source)
                ' also uses.
                Case VouchType.A06_采购入库单, VouchType.A07_产成品入库单, VouchType.A08_其它入库单
                    M.bRed = True : M.cWhCode = True : M.cIRdCode = True : M.cAccounter = True : M.iMoney = True
                    D.cBatch = True : D.iPrice = True
                    N.A01_cWhCode = "入库仓库编码" : N.A02_cWhName = "入库仓库"
                    If cVouchType = VouchType.A06_采购入库单 Then
                        M.cVenCode = True : M.cPTCode = True : M.cCloser = True
                        ' With UsedName(N, "开票") the four captions become 已开票数量, 已开票件数, 未开票数量 and
                        ' 未开票件数.
                        D.iUsedQuantity = True : UsedName(N, "开票")
                    End If
                    If cVouchType = VouchType.A08_其它入库单 Then M.cSource = True
                Case VouchType.A09_销售出库单, VouchType.A10_材料出库单, VouchType.A11_其它出库单
                    M.bRed = True : M.cWhCode = True : M.cORdCode = True : M.cAccounter = True
                    D.cBatch = True
                    N.A01_cWhCode = "出库仓库编码" : N.A02_cWhName = "出库仓库"
                    ' In a single-line If every colon-separated statement belongs to Then, so the
                    ' customer and sales type flags are both set only for sales outbound.
                    If cVouchType = VouchType.A09_销售出库单 Then M.cCusCode = True : M.cSTCode = True
                    ' Sales outbound and other outbound take cSource; material outbound does not.
                    If cVouchType <> VouchType.A10_材料出库单 Then M.cSource = True
                Case VouchType.A12_调拨单
                    ' Transfers are the only type that uses cWhCode2. A01/A02 name the sending
                    ' warehouse and A03/A04 the receiving one.
                    M.cWhCode = True : M.cWhCode2 = True : M.cIRdCode = True : M.cORdCode = True
                    D.cBatch = True
                    N.A01_cWhCode = "调出仓库编码" : N.A02_cWhName = "调出仓库"
                    N.A03_cWhCode2 = "调入仓库编码" : N.A04_cWhName2 = "调入仓库"
                Case VouchType.A13_盘点单
                    M.cWhCode = True : M.cIRdCode = True : M.cORdCode = True
                    ' Only stocktaking turns on the checked-quantity and in/out-quantity columns.
                    D.cBatch = True : D.iCheckQuantity = True : D.iIOQuantity = True
                    N.A01_cWhCode = "盘点仓库编码" : N.A02_cWhName = "盘点仓库"
                Case VouchType.A14_组装单, VouchType.A15_拆卸单, VouchType.A16_形态转换单
                    M.cIRdCode = True : M.cORdCode = True
                    ' Assembly, disassembly and form conversion keep the warehouse on each row,
                    ' with cRowType on the rows, so no header warehouse flag is set.
                    D.cRowType = True : D.cWhCode = True : D.cBatch = True
                    N.B01_cWhCode = "仓库编码" : N.B02_cWhName = "仓库"
                Case VouchType.A24_生产订单
                    M.cCloser = True
                    D.dPlanDate = True : D.iUsedQuantity = True
                    N.B03_dPlanDate = "计划完工日期" : UsedName(N, "入库")
                Case VouchType.A27_物料清单
                    M.cSource = True : M.cCloser = True
                    D.iUsedQuantity = True
                    UsedName(N, "领料")
            End Select
            Return p
        End Function

        ''' <summary>
        ''' 已/未参照数量的标题,例如"入库"得到已入库数量、未入库件数等
        ''' </summary>
        Private Shared Sub UsedName(ByVal N As PropertyName, ByVal cWord As String)
            ' The word is placed between the 已/未 prefix and the 数量/件数 suffix; for 领料 this gives
            ' 已领料数量, 已领料件数, 未领料数量 and 未领料件数.
            N.B04_iUsedQuantity = "已" & cWord & "数量"
            N.B05_iUsedNum = "已" & cWord & "件数"
            N.B06_iUnusedQuantity = "未" & cWord & "数量"
            N.B07_iUnusedNum = "未" & cWord & "件数"
        End Sub
    End Class
End Namespace
