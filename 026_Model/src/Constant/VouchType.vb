' Defines the fixed two-digit document-type codes "01" through "27" as shared read-only
' properties, along with the lookups built on them. VouchTypes lists every code in ascending
' order. VouchNames, getOrderName and getVouchTypeId translate between codes and display names by
' walking that list. ModuleId, ChangeStock, DingDan, RuKuVouch and ChuKuVouch classify a code by
' comparing it with these properties, so changing a property's value changes every lookup at once.
' A code outside the list gets Nothing from the string lookups and False from the Boolean ones.
Imports System.Collections.ObjectModel

Namespace Constant
Public Class VouchType
    ''' <summary>
    ''' Codes are zero-padded two-digit strings, so callers must pass "06", not "6", for any of the
    ''' comparisons below to match.
    ''' </summary>
    Public Shared ReadOnly Property A01_采购订单() As String
        Get
            Return "01"
        End Get
    End Property
    Public Shared ReadOnly Property A02_采购发票() As String
        Get
            Return "02"
        End Get
    End Property
    Public Shared ReadOnly Property A03_销售订单() As String
        Get
            Return "03"
        End Get
    End Property
    Public Shared ReadOnly Property A04_发货单() As String
        Get
            Return "04"
        End Get
    End Property
    Public Shared ReadOnly Property A05_销售发票() As String
        Get
            Return "05"
        End Get
    End Property
    Public Shared ReadOnly Property A06_采购入库单() As String
        Get
            Return "06"
        End Get
    End Property
    Public Shared ReadOnly Property A07_产成品入库单() As String
        Get
            Return "07"
        End Get
    End Property
    Public Shared ReadOnly Property A08_其它入库单() As String
        Get
            Return "08"
        End Get
    End Property
    Public Shared ReadOnly Property A09_销售出库单() As String
        Get
            Return "09"
        End Get
    End Property
    Public Shared ReadOnly Property A10_材料出库单() As String
        Get
            Return "10"
        End Get
    End Property
    Public Shared ReadOnly Property A11_其它出库单() As String
        Get
            Return "11"
        End Get
    End Property
    Public Shared ReadOnly Property A12_调拨单() As String
        Get
            Return "12"
        End Get
    End Property
    Public Shared ReadOnly Property A13_盘点单() As String
        Get
            Return "13"
        End Get
    End Property
    Public Shared ReadOnly Property A14_组装单() As String
        Get
            Return "14"
        End Get
    End Property
    Public Shared ReadOnly Property A15_拆卸单() As String
        Get
            Return "15"
        End Get
    End Property
    Public Shared ReadOnly Property A16_形态转换单() As String
        Get
            Return "16"
        End Get
    End Property
    Public Shared ReadOnly Property A17_其它应收单() As String
        Get
            Return "17"
        End Get
    End Property
    Public Shared ReadOnly Property A18_其它应付单() As String
        Get
            Return "18"
        End Get
    End Property
    Public Shared ReadOnly Property A19_收款单() As String
        Get
            Return "19"
        End Get
    End Property
    Public Shared ReadOnly Property A20_付款单() As String
        Get
            Return "20"
        End Get
    End Property
    Public Shared ReadOnly Property A21_其它收款单() As String
        Get
            Return "21"
        End Get
    End Property
    Public Shared ReadOnly Property A22_其它付款单() As String
        Get
            Return "22"
        End Get
    End Property
    Public Shared ReadOnly Property A23_现金银行转帐单() As String
        Get
            Return "23"
        End Get
    End Property
    Public Shared ReadOnly Property A24_生产订单() As String
        Get
            Return "24"
        End Get
    End Property
    Public Shared ReadOnly Property A25_存货调整单() As String
        Get
            Return "25"
        End Get
    End Property
    Public Shared ReadOnly Property A26_凭证() As String
        Get
            Return "26"
        End Get
    End Property
    Public Shared ReadOnly Property A27_物料清单() As String
        Get
            Return "27"
        End Get
    End Property
    '''<summary>
    ''' 单据类型集合
    '''</summary>
    Public Shared Function VouchTypes() As Collection(Of String)
        ' A fresh collection is built on every call, so a caller may modify the result without
        ' affecting later calls. The order added here, 01 to 27, is also the order of VouchNames
        ' and the search order of getVouchTypeId.
        Dim names As New Collection(Of String)

        names.Add(A01_采购订单)
        names.Add(A02_采购发票)
        names.Add(A03_销售订单)
        names.Add(A04_发货单)
        names.Add(A05_销售发票)
        names.Add(A06_采购入库单)
        names.Add(A07_产成品入库单)
        names.Add(A08_其它入库单)
        names.Add(A09_销售出库单)
        names.Add(A10_材料出库单)
        names.Add(A11_其它出库单)
        names.Add(A12_调拨单)
        names.Add(A13_盘点单)
        names.Add(A14_组装单)
        names.Add(A15_拆卸单)
        names.Add(A16_形态转换单)
        names.Add(A17_其它应收单)
        names.Add(A18_其它应付单)
        names.Add(A19_收款单)
        names.Add(A20_付款单)
        names.Add(A21_其它收款单)
        names.Add(A22_其它付款单)
        names.Add(A23_现金银行转帐单)
        names.Add(A24_生产订单)
        names.Add(A25_存货调整单)
        names.Add(A26_凭证)
        names.Add(A27_物料清单)

        VouchTypes = names
    End Function
    '''<summary>
    ''' 单据类型名集合
    '''</summary>
    Public Shared Function VouchNames() As Collection(Of String)
        ' Because VouchTypes is called anew, this also allocates its own collection on each call.
        Dim names As New Collection(Of String)

        ' Names are added in the same order as the codes, so position i in VouchNames and
        ' VouchTypes describes the same document. For example, the twelfth entry is "12" in one
        ' and "调拨单" in the other.
        For Each vouchType As String In VouchTypes()
            names.Add(getOrderName(vouchType))
        Next

        VouchNames = names
    End Function
    Public Shared Function ModuleId(ByVal cVouchType As String) As String
        ' Inside this function the bare name ModuleId is its return value, so the module constants
        ' have to be reached through Constant.ModuleId. A code matching no case leaves the result
        ' as Nothing.
        Select Case cVouchType
        Case VouchType.A01_采购订单, VouchType.A02_采购发票
            ModuleId = Constant.ModuleId.A01_采购管理
        Case VouchType.A03_销售订单, VouchType.A04_发货单, VouchType.A05_销售发票
            ModuleId = Constant.ModuleId.A02_销售管理
        Case VouchType.A06_采购入库单, VouchType.A07_产成品入库单, _
            VouchType.A08_其它入库单, VouchType.A09_销售出库单, _
            VouchType.A10_材料出库单, VouchType.A11_其它出库单, _
            VouchType.A12_调拨单, VouchType.A13_盘点单, _
            VouchType.A14_组装单, VouchType.A15_拆卸单, VouchType.A16_形态转换单
            ModuleId = Constant.ModuleId.A03_库存管理
        Case VouchType.A17_其它应收单
            ModuleId = Constant.ModuleId.A04_应收管理
        Case VouchType.A18_其它应付单
            ModuleId = Constant.ModuleId.A05_应付管理
        Case VouchType.A19_收款单, VouchType.A20_付款单, _
            VouchType.A21_其它收款单, VouchType.A22_其它付款单, VouchType.A23_现金银行转帐单
            ModuleId = Constant.ModuleId.A06_出纳管理
        ' Code 27 shares the production module with 24 instead of following numeric order.
        Case VouchType.A24_生产订单, VouchType.A27_物料清单
            ModuleId = Constant.ModuleId.A07_生产管理
        Case VouchType.A25_存货调整单
            ModuleId = Constant.ModuleId.A08_存货核算
        Case VouchType.A26_凭证
            ModuleId = Constant.ModuleId.A10_帐务管理
        End Select
    End Function
    '''<summary>
    ''' 是否改变库存
    '''</summary>
    Public Shared Function ChangeStock(ByVal cVouchType As String) As Boolean
        Select Case cVouchType
        ' Only the six codes 06 to 11 count here. Codes 12 to 16 map to the inventory module in
        ' ModuleId but still return False. This set is exactly the union of the RuKuVouch and
        ' ChuKuVouch sets.
        Case VouchType.A06_采购入库单, VouchType.A07_产成品入库单, _
             VouchType.A08_其它入库单, VouchType.A09_销售出库单, _
             VouchType.A10_材料出库单, VouchType.A11_其它出库单
            ChangeStock = True
        Case Else
            ChangeStock = False
        End Select
    End Function
    '''<summary>
    ''' 是否有订单
    '''</summary>
    Public Shared Function DingDan(ByVal cVouchType As String) As Boolean
        ' There is no Else branch, so any other code, including Nothing, leaves the result at the
        ' Boolean default False.
        If cVouchType = A01_采购订单 Or cVouchType = A03_销售订单 Or cVouchType = A24_生产订单 Then
            DingDan = True
        End If
    End Function
    '''<summary>
    ''' 获取单据名称
    '''</summary>
    Public Shared Function getOrderName(ByVal cVouchType As String) As String
        ' Each returned name is the text of the matching property name after its "Axx_" prefix. An
        ' unknown code matches no case and returns Nothing.
        Select Case cVouchType
        Case VouchType.A01_采购订单
            Return "采购订单"
        Case VouchType.A02_采购发票
            Return "采购发票"
        Case VouchType.A03_销售订单
            Return "销售订单"
        Case VouchType.A04_发货单
            Return "发货单"
        Case VouchType.A05_销售发票
            Return "销售发票"
        Case VouchType.A06_采购入库单
            Return "采购入库单"
        Case VouchType.A07_产成品入库单
            Return "产成品入库单"
        Case VouchType.A08_其它入库单
            Return "其它入库单"
        Case VouchType.A09_销售出库单
            Return "销售出库单"
        Case VouchType.A10_材料出库单
            Return "材料出库单"
        Case VouchType.A11_其它出库单
            Return "其它出库单"
        Case VouchType.A12_调拨单
            Return "调拨单"
        Case VouchType.A13_盘点单
            Return "盘点单"
        Case VouchType.A14_组装单
            Return "组装单"
        Case VouchType.A15_拆卸单
            Return "拆卸单"
        Case VouchType.A16_形态转换单
            Return "形态转换单"
        Case VouchType.A17_其它应收单
            Return "其它应收单"
        Case VouchType.A18_其它应付单
            Return "其它应付单"
        Case VouchType.A19_收款单
            Return "收款单"
        Case VouchType.A20_付款单
            Return "付款单"
        Case VouchType.A21_其它收款单
            Return "其它收款单"
        Case VouchType.A22_其它付款单
            Return "其它付款单"
        Case VouchType.A23_现金银行转帐单
            Return "现金银行转帐单"
        Case VouchType.A24_生产订单
            Return "生产订单"
        Case VouchType.A25_存货调整单
            Return "存货调整单"
        Case VouchType.A26_凭证
            Return "凭证"
        Case VouchType.A27_物料清单
            Return "物料清单"
        End Select
    End Function
    '''<summary>
    ''' 获取单据类型
    '''</summary>
    Public Shared Function getVouchTypeId(ByVal cOrderName As String) As String
        ' This is a linear reverse lookup. It rebuilds the code list and calls getOrderName for
        ' each code until the text matches exactly. For example, "调拨单" stops at the twelfth entry
        ' and returns "12". A name that differs in any character, such as one with a trailing
        ' space, runs off the loop and returns Nothing.
        For Each cVouchType As String In VouchTypes()
            If getOrderName(cVouchType) = cOrderName Then
                Return cVouchType
            End If
        Next
    End Function
    '''<summary>
    ''' 单据类型入库单
    '''</summary>
    Public Shared Function RuKuVouch(ByVal cVouchType As String) As Boolean
        ' This is True only for 06, 07 and 08. Every other input reaches End Function and returns
        ' the default False.
        If cVouchType = A06_采购入库单 Or cVouchType = A07_产成品入库单 Or _
            cVouchType = A08_其它入库单 Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' 单据类型出库单
    ''' </summary>
    Public Shared Function ChuKuVouch(ByVal cVouchType As String) As Boolean
        ' This is the outbound counterpart, True only for 09, 10 and 11, with the same default
        ' False for anything else.
        If cVouchType = A09_销售出库单 Or cVouchType = A10_材料出库单 Or _
            cVouchType = A11_其它出库单 Then
            Return True
        End If
    End Function
End Class
End Namespace
