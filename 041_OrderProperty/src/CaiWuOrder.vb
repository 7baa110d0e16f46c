Imports Model.Constant

Namespace CaiWuOrder
    ''' <summary>
    ''' 财务单据字段:True表示该单据类型使用此字段
    ''' </summary>
    Public Class OrderProperty
        Public Property bRed As Boolean
        Public Property cCusCode As Boolean
        Public Property cKeMuCode As Boolean
        Public Property cKeMuCode2 As Boolean
        Public Property cSSCode As Boolean
        Public Property cVenCode As Boolean
    End Class

    ''' <summary>
    ''' 科目字段随单据类型变化的标题;未使用的科目保留通用标题
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' Defaults are the generic subject captions; a voucher type that uses fewer subjects keeps
        ''' them for the rest.
        ''' </summary>
        Public Property A01_cKeMuCode As String = Model.Order.CaiWuOrder.OrderInfo.PM.A25_cKeMuCode
        Public Property A02_cKeMuName As String = Model.Order.CaiWuOrder.OrderInfo.PM.A26_cKeMuName
        Public Property A03_cKeMuCode2 As String = Model.Order.CaiWuOrder.OrderInfo.PM.A27_cKeMuCode2
        Public Property A04_cKeMuName2 As String = Model.Order.CaiWuOrder.OrderInfo.PM.A28_cKeMuName2
    End Class

    ''' <summary>
    ''' 财务单据(CaiWuOrder)各单据类型的字段属性。科目为收款/付款/转出的现金银行科目,
    ''' 科目2为对方科目或转入科目。
    ''' </summary>
    Public Class Order
        ''' <summary>
        ''' Two independent passes: the first picks the party and subjects, the second adds cSSCode.
        ''' For A19 that gives bRed, cCusCode, cKeMuCode and cSSCode; for A17 only the first three;
        ''' an unlisted type gets every flag False.
        ''' </summary>
        Public Shared Function getOrderProperty(ByVal cVouchType As String) As OrderProperty
            Dim p As New OrderProperty
            Select Case cVouchType
                Case VouchType.A17_其它应收单, VouchType.A19_收款单
                    p.bRed = True : p.cCusCode = True : p.cKeMuCode = True
                Case VouchType.A18_其它应付单, VouchType.A20_付款单
                    p.bRed = True : p.cVenCode = True : p.cKeMuCode = True
                Case VouchType.A21_其它收款单, VouchType.A22_其它付款单, VouchType.A23_现金银行转帐单
                    p.cKeMuCode = True : p.cKeMuCode2 = True
            End Select
            Select Case cVouchType
                Case VouchType.A19_收款单, VouchType.A20_付款单, VouchType.A21_其它收款单, VouchType.A22_其它付款单, VouchType.A23_现金银行转帐单
                    p.cSSCode = True
            End Select
            Return p
        End Function

        ''' <summary>
        ''' An unlisted voucher type gets all four generic captions.
        ''' </summary>
        Public Shared Function getOrderPropertyName(ByVal cVouchType As String) As PropertyName
            Dim p As New PropertyName
            Select Case cVouchType
                ' Nothing as the second caption leaves A03 and A04 at their defaults, since these
                ' types use no second subject.
                Case VouchType.A17_其它应收单 : KeMuName(p, "贷方科目", Nothing)
                Case VouchType.A18_其它应付单 : KeMuName(p, "借方科目", Nothing)
                Case VouchType.A19_收款单 : KeMuName(p, "收款科目", Nothing)
                Case VouchType.A20_付款单 : KeMuName(p, "付款科目", Nothing)
                Case VouchType.A21_其它收款单 : KeMuName(p, "收款科目", "对方科目")
                Case VouchType.A22_其它付款单 : KeMuName(p, "付款科目", "对方科目")
                Case VouchType.A23_现金银行转帐单 : KeMuName(p, "转出科目", "转入科目")
            End Select
            Return p
        End Function

        Private Shared Sub KeMuName(ByVal p As PropertyName, ByVal cName As String, ByVal cName2 As String)
            p.A01_cKeMuCode = cName & "编码" : p.A02_cKeMuName = cName
            ' In VB Nothing equals "", so the Nothing from A17 to A20 skips both assignments; this
            ' single-line If guards both statements after the colon. For example, "对方科目" gives a
            ' code caption of "对方科目编码".
            If cName2 <> "" Then p.A03_cKeMuCode2 = cName2 & "编码" : p.A04_cKeMuName2 = cName2
        End Sub
    End Class
End Namespace
