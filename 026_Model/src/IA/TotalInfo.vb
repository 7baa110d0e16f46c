' Holds one summary row keyed by year, month, warehouse, inventory item, free items and batch,
' with opening, inbound, outbound and adjustment figures and a balance quantity, price and amount.
' Each numeric setter stores its value through ConvertData.FormatNumber, with 4 digits for
' quantities and price and 2 for amounts. When AutoCompute is True, the setter also rederives the
' balance fields from the other fields of the same object. PropertyNuke forwards a subset of the
' properties to its owning instance, so its writes take the same path. PropertyName maps each
' property to either its own name or a display label, and is shared as PN and PM.
Imports Common

Namespace IA

    Public Class TotalInfo

#Region "IBusinessObject"

#Region " Fields "

        ''' <summary>
        ''' The fields _A01_Id through _A19_cComUnitName take part in no calculation and are stored
        ''' exactly as given, so the string fields stay Nothing until assigned.
        ''' </summary>
        Private _A01_Id As Integer
        Private _A02_iYear As Integer
        Private _A03_iMonth As Integer
        Private _A04_cWhCode As String
        Private _A05_cWhName As String
        Private _A06_cInvCode As String
        Private _A07_cInvAddCode As String
        Private _A08_cInvName As String
        Private _A09_cInvStd As String
        Private _A10_cInvCCode As String
        Private _A11_cInvCName As String
        Private _A12_cDef1_Inv As String
        Private _A13_cDef2_Inv As String
        Private _A14_cDef3_Inv As String
        Private _A15_cFree1 As String
        Private _A16_cFree2 As String
        Private _A17_cBatch As String
        Private _A18_cComUnitCode As String
        Private _A19_cComUnitName As String
        ''' <summary>
        ''' These are the numeric backing fields. Setters write them already formatted. The
        ''' AutoCompute paths assign the derived fields (_A27_iQuantity, _A28_iPrice, _A29_iMoney)
        ''' directly and then call FormatNum, so derived values get the same digit counts as entered
        ''' ones.
        ''' </summary>
        Private _A20_iBeginQuantity As Double
        Private _A21_iBeginMoney As Double
        Private _A22_iInQuantity As Double
        Private _A23_iInMoney As Double
        Private _A24_iOutQuantity As Double
        Private _A25_iOutMoney As Double
        Private _A26_iJustMoney As Double
        Private _A27_iQuantity As Double
        Private _A28_iPrice As Double
        Private _A29_iMoney As Double

        ''' <summary>
        ''' Created in the constructor and bound to this instance, so reads and writes through it
        ''' reach this object's own properties and setters.
        ''' </summary>
        Public Nuke As PropertyNuke
        ''' <summary>
        ''' Defaults to False, so setters only format and store. With it True, assignment order
        ''' matters: every quantity component setter overwrites _A27_iQuantity and every amount
        ''' component setter overwrites _A29_iMoney. A balance assigned directly therefore survives
        ''' only until a component is set after it.
        ''' </summary>
        Public AutoCompute As Boolean
#End Region

        Public Sub New()
            ' Building Nuke here ties it to this instance for the object's whole life; callers
            ' never need to create one.
            Nuke = New PropertyNuke(Me)
        End Sub

#Region " Properties "
        ''' <summary>
        ''' Re-applies ConvertData.FormatNumber to all ten numeric fields, with 4 digits for
        ''' quantities and price and 2 for amounts. Setters call it right after computing a derived
        ''' field, because the sum, division or product is stored unformatted until this runs.
        ''' </summary>
        Private Sub FormatNum()
            _A20_iBeginQuantity = CDbl(ConvertData.FormatNumber(_A20_iBeginQuantity, 4, ""))
            _A21_iBeginMoney = CDbl(ConvertData.FormatNumber(_A21_iBeginMoney, 2, ""))
            _A22_iInQuantity = CDbl(ConvertData.FormatNumber(_A22_iInQuantity, 4, ""))
            _A23_iInMoney = CDbl(ConvertData.FormatNumber(_A23_iInMoney, 2, ""))
            _A24_iOutQuantity = CDbl(ConvertData.FormatNumber(_A24_iOutQuantity, 4, ""))
            _A25_iOutMoney = CDbl(ConvertData.FormatNumber(_A25_iOutMoney, 2, ""))
            _A26_iJustMoney = CDbl(ConvertData.FormatNumber(_A26_iJustMoney, 2, ""))
            _A27_iQuantity = CDbl(ConvertData.FormatNumber(_A27_iQuantity, 4, ""))
            _A28_iPrice = CDbl(ConvertData.FormatNumber(_A28_iPrice, 4, ""))
            _A29_iMoney = CDbl(ConvertData.FormatNumber(_A29_iMoney, 2, ""))
        End Sub
#End Region

#Region " 对象的属性定义 "
        ''' <summary>
        ''' Every property from A01_Id through A19_cComUnitName is a plain accessor with no
        ''' formatting and no recompute.
        ''' </summary>
        Public Property A01_Id() As Integer
            Get
                A01_Id = _A01_Id
            End Get
            Set(ByVal Value As Integer)
                _A01_Id = Value
            End Set
        End Property

        Public Property A02_iYear() As Integer
            Get
                A02_iYear = _A02_iYear
            End Get
            Set(ByVal Value As Integer)
                _A02_iYear = Value
            End Set
        End Property

        Public Property A03_iMonth() As Integer
            Get
                A03_iMonth = _A03_iMonth
            End Get
            Set(ByVal Value As Integer)
                _A03_iMonth = Value
            End Set
        End Property

        Public Property A04_cWhCode() As String
            Get
                A04_cWhCode = _A04_cWhCode
            End Get
            Set(ByVal Value As String)
                _A04_cWhCode = Value
            End Set
        End Property

        Public Property A05_cWhName() As String
            Get
                A05_cWhName = _A05_cWhName
            End Get
            Set(ByVal Value As String)
                _A05_cWhName = Value
            End Set
        End Property

        Public Property A06_cInvCode() As String
            Get
                A06_cInvCode = _A06_cInvCode
            End Get
            Set(ByVal Value As String)
                _A06_cInvCode = Value
            End Set
        End Property

        Public Property A07_cInvAddCode() As String
            Get
                A07_cInvAddCode = _A07_cInvAddCode
            End Get
            Set(ByVal Value As String)
                _A07_cInvAddCode = Value
            End Set
        End Property

        Public Property A08_cInvName() As String
            Get
                A08_cInvName = _A08_cInvName
            End Get
            Set(ByVal Value As String)
                _A08_cInvName = Value
            End Set
        End Property

        Public Property A09_cInvStd() As String
            Get
                A09_cInvStd = _A09_cInvStd
            End Get
            Set(ByVal Value As String)
                _A09_cInvStd = Value
            End Set
        End Property

        Public Property A10_cInvCCode() As String
            Get
                A10_cInvCCode = _A10_cInvCCode
            End Get
            Set(ByVal Value As String)
                _A10_cInvCCode = Value
            End Set
        End Property

        Public Property A11_cInvCName() As String
            Get
                A11_cInvCName = _A11_cInvCName
            End Get
            Set(ByVal Value As String)
                _A11_cInvCName = Value
            End Set
        End Property

        Public Property A12_cDef1_Inv() As String
            Get
                A12_cDef1_Inv = _A12_cDef1_Inv
            End Get
            Set(ByVal Value As String)
                _A12_cDef1_Inv = Value
            End Set
        End Property

        Public Property A13_cDef2_Inv() As String
            Get
                A13_cDef2_Inv = _A13_cDef2_Inv
            End Get
            Set(ByVal Value As String)
                _A13_cDef2_Inv = Value
            End Set
        End Property

        Public Property A14_cDef3_Inv() As String
            Get
                A14_cDef3_Inv = _A14_cDef3_Inv
            End Get
            Set(ByVal Value As String)
                _A14_cDef3_Inv = Value
            End Set
        End Property

        Public Property A15_cFree1() As String
            Get
                A15_cFree1 = _A15_cFree1
            End Get
            Set(ByVal Value As String)
                _A15_cFree1 = Value
            End Set
        End Property

        Public Property A16_cFree2() As String
            Get
                A16_cFree2 = _A16_cFree2
            End Get
            Set(ByVal Value As String)
                _A16_cFree2 = Value
            End Set
        End Property

        Public Property A17_cBatch() As String
            Get
                A17_cBatch = _A17_cBatch
            End Get
            Set(ByVal Value As String)
                _A17_cBatch = Value
            End Set
        End Property

        Public Property A18_cComUnitCode() As String
            Get
                A18_cComUnitCode = _A18_cComUnitCode
            End Get
            Set(ByVal Value As String)
                _A18_cComUnitCode = Value
            End Set
        End Property

        Public Property A19_cComUnitName() As String
            Get
                A19_cComUnitName = _A19_cComUnitName
            End Get
            Set(ByVal Value As String)
                _A19_cComUnitName = Value
            End Set
        End Property

        Public Property A20_iBeginQuantity() As Double
            Get
                A20_iBeginQuantity = _A20_iBeginQuantity
            End Get
            Set(ByVal Value As Double)
                ' The opening quantity is formatted to 4 digits before use, so the balance below
                ' is summed from the formatted value and not from the raw argument.
                _A20_iBeginQuantity = CDbl(ConvertData.FormatNumber(Value, 4, ""))
                If AutoCompute Then
                    ' Balance quantity = opening + inbound - outbound, e.g. 10 + 5 - 3 = 12. Any
                    ' value set directly on A27_iQuantity is replaced.
                    _A27_iQuantity = _A20_iBeginQuantity + _A22_iInQuantity - _A24_iOutQuantity
                    FormatNum()
                    ' The price is rederived only when the balance quantity is non-zero; at zero
                    ' the price keeps its previous value instead of dividing by zero. The amount
                    ' is not recomputed here, so the price uses whatever _A29_iMoney holds: amount
                    ' 120 and quantity 12 give 10, and an amount not yet set gives a price of 0.
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        ' This second FormatNum formats the freshly divided price to 4 digits.
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A21_iBeginMoney() As Double
            Get
                A21_iBeginMoney = _A21_iBeginMoney
            End Get
            Set(ByVal Value As Double)
                ' The opening amount is formatted to 2 digits before it enters the sum below.
                _A21_iBeginMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
                If AutoCompute Then
                    ' Balance amount = opening + inbound - outbound + adjustment, e.g. 100 + 50 -
                    ' 30 + 0 = 120. Any amount set directly on A29_iMoney, or derived from
                    ' A28_iPrice, is replaced.
                    _A29_iMoney = _A21_iBeginMoney + _A23_iInMoney - _A25_iOutMoney + _A26_iJustMoney
                    FormatNum()
                    ' The quantity is left as is, and the price is redivided by the current
                    ' balance quantity: with quantity 12, the new amount 120 gives a price of 10.
                    ' At quantity 0 the price is unchanged.
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A22_iInQuantity() As Double
            Get
                A22_iInQuantity = _A22_iInQuantity
            End Get
            Set(ByVal Value As Double)
                _A22_iInQuantity = CDbl(ConvertData.FormatNumber(Value, 4, ""))
                If AutoCompute Then
                    ' This is the same quantity formula as in A20_iBeginQuantity's setter, so
                    ' setting any of the three quantity components keeps the balance quantity in
                    ' step.
                    _A27_iQuantity = _A20_iBeginQuantity + _A22_iInQuantity - _A24_iOutQuantity
                    FormatNum()
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A23_iInMoney() As Double
            Get
                A23_iInMoney = _A23_iInMoney
            End Get
            Set(ByVal Value As Double)
                _A23_iInMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
                If AutoCompute Then
                    ' This is the same amount formula as in A21_iBeginMoney's setter, so inbound
                    ' amounts move the balance amount and the price together.
                    _A29_iMoney = _A21_iBeginMoney + _A23_iInMoney - _A25_iOutMoney + _A26_iJustMoney
                    FormatNum()
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A24_iOutQuantity() As Double
            Get
                A24_iOutQuantity = _A24_iOutQuantity
            End Get
            Set(ByVal Value As Double)
                _A24_iOutQuantity = CDbl(ConvertData.FormatNumber(Value, 4, ""))
                If AutoCompute Then
                    ' Outbound quantity is subtracted: with 10 opening and 5 inbound, an outbound
                    ' of 20 gives a balance of -5. The balance is non-zero, so a negative price
                    ' follows from a positive amount.
                    _A27_iQuantity = _A20_iBeginQuantity + _A22_iInQuantity - _A24_iOutQuantity
                    FormatNum()
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A25_iOutMoney() As Double
            Get
                A25_iOutMoney = _A25_iOutMoney
            End Get
            Set(ByVal Value As Double)
                _A25_iOutMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
                If AutoCompute Then
                    ' Outbound amount is subtracted in the same formula shared by the other amount
                    ' setters.
                    _A29_iMoney = _A21_iBeginMoney + _A23_iInMoney - _A25_iOutMoney + _A26_iJustMoney
                    FormatNum()
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A26_iJustMoney() As Double
            Get
                A26_iJustMoney = _A26_iJustMoney
            End Get
            Set(ByVal Value As Double)
                _A26_iJustMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
                If AutoCompute Then
                    ' The adjustment is added rather than subtracted, so a negative value lowers
                    ' the balance amount: 100 + 50 - 30 with an adjustment of -20 gives 100.
                    _A29_iMoney = _A21_iBeginMoney + _A23_iInMoney - _A25_iOutMoney + _A26_iJustMoney
                    FormatNum()
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A27_iQuantity() As Double
            Get
                A27_iQuantity = _A27_iQuantity
            End Get
            Set(ByVal Value As Double)
                ' A directly set balance quantity is kept only until a quantity component is set
                ' again with AutoCompute on. The amount is not touched; only the price is
                ' rederived, e.g. amount 120 and quantity 8 give 15.
                _A27_iQuantity = CDbl(ConvertData.FormatNumber(Value, 4, ""))
                If AutoCompute Then
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property

        Public Property A28_iPrice() As Double
            Get
                A28_iPrice = _A28_iPrice
            End Get
            Set(ByVal Value As Double)
                ' Setting the price recomputes the amount as quantity times price, e.g. 12 * 10.5
                ' = 126; with quantity 0 the amount becomes 0. This is the only setter that
                ' derives the amount from the price, and a later amount component setter replaces
                ' that amount again.
                _A28_iPrice = CDbl(ConvertData.FormatNumber(Value, 4, ""))
                If AutoCompute Then
                    ' The amount is not divided back into a price, so the stored price stays as
                    ' entered even after FormatNum rounds the product.
                    _A29_iMoney = _A27_iQuantity * _A28_iPrice
                    FormatNum()
                End If
            End Set
        End Property

        Public Property A29_iMoney() As Double
            Get
                A29_iMoney = _A29_iMoney
            End Get
            Set(ByVal Value As Double)
                ' The amount is formatted to 2 digits before the division, so the price is
                ' computed from the formatted amount.
                _A29_iMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
                If AutoCompute Then
                    ' Setting the amount directly rederives only the price, e.g. 120 / 12 = 10.
                    ' The amount components are not adjusted, so the next component setter run
                    ' with AutoCompute on overwrites this value.
                    If _A27_iQuantity <> 0 Then
                        _A28_iPrice = _A29_iMoney / _A27_iQuantity
                        FormatNum()
                    End If
                End If
            End Set
        End Property
#End Region

#Region " 属性的描述项 "
        ''' <summary>
        ''' Forwards a subset of the properties to the TotalInfo it was built for: A01 to A04, A06,
        ''' A15 to A17 and every numeric field. A05, A07 to A14, A18 and A19 have no counterpart.
        ''' Each write calls the owner's setter, so formatting and AutoCompute behave exactly as on
        ''' the owner.
        ''' </summary>
        Public Class PropertyNuke
            ''' <summary>
            ''' Friend, so only code in the same assembly can create one; TotalInfo does so in its
            ''' constructor.
            ''' </summary>
            Friend Sub New(ByVal mdl As TotalInfo)
                Me.mdl = mdl
            End Sub
            ''' <summary>
            ''' Back-reference to the owning instance; nothing here checks it for Nothing.
            ''' </summary>
            Private mdl As TotalInfo
            Public Property A01_Id() As Integer
                Get
                    A01_Id = mdl.A01_Id
                End Get
                Set(ByVal Value As Integer)
                    mdl.A01_Id = Value
                End Set
            End Property
            Public Property A02_iYear() As Integer
                Get
                    A02_iYear = mdl.A02_iYear
                End Get
                Set(ByVal Value As Integer)
                    mdl.A02_iYear = Value
                End Set
            End Property
            Public Property A03_iMonth() As Integer
                Get
                    A03_iMonth = mdl.A03_iMonth
                End Get
                Set(ByVal Value As Integer)
                    mdl.A03_iMonth = Value
                End Set
            End Property
            Public Property A04_cWhCode() As String
                Get
                    A04_cWhCode = mdl.A04_cWhCode
                End Get
                Set(ByVal Value As String)
                    mdl.A04_cWhCode = Value
                End Set
            End Property
            Public Property A06_cInvCode() As String
                Get
                    A06_cInvCode = mdl.A06_cInvCode
                End Get
                Set(ByVal Value As String)
                    mdl.A06_cInvCode = Value
                End Set
            End Property
            Public Property A15_cFree1() As String
                Get
                    A15_cFree1 = mdl.A15_cFree1
                End Get
                Set(ByVal Value As String)
                    mdl.A15_cFree1 = Value
                End Set
            End Property
            Public Property A16_cFree2() As String
                Get
                    A16_cFree2 = mdl.A16_cFree2
                End Get
                Set(ByVal Value As String)
                    mdl.A16_cFree2 = Value
                End Set
            End Property
            Public Property A17_cBatch() As String
                Get
                    A17_cBatch = mdl.A17_cBatch
                End Get
                Set(ByVal Value As String)
                    mdl.A17_cBatch = Value
                End Set
            End Property
            Public Property A20_iBeginQuantity() As Double
                Get
                    A20_iBeginQuantity = mdl.A20_iBeginQuantity
                End Get
                Set(ByVal Value As Double)
                    ' This goes through the owner's A20_iBeginQuantity setter, so with AutoCompute
                    ' on the balance quantity and price are rederived as well.
                    mdl.A20_iBeginQuantity = Value
                End Set
            End Property
            Public Property A21_iBeginMoney() As Double
                Get
                    A21_iBeginMoney = mdl.A21_iBeginMoney
                End Get
                Set(ByVal Value As Double)
                    mdl.A21_iBeginMoney = Value
                End Set
            End Property
            Public Property A22_iInQuantity() As Double
                Get
                    A22_iInQuantity = mdl.A22_iInQuantity
                End Get
                Set(ByVal Value As Double)
                    mdl.A22_iInQuantity = Value
                End Set
            End Property
            Public Property A23_iInMoney() As Double
                Get
                    A23_iInMoney = mdl.A23_iInMoney
                End Get
                Set(ByVal Value As Double)
                    mdl.A23_iInMoney = Value
                End Set
            End Property
            Public Property A24_iOutQuantity() As Double
                Get
                    A24_iOutQuantity = mdl.A24_iOutQuantity
                End Get
                Set(ByVal Value As Double)
                    mdl.A24_iOutQuantity = Value
                End Set
            End Property
            Public Property A25_iOutMoney() As Double
                Get
                    A25_iOutMoney = mdl.A25_iOutMoney
                End Get
                Set(ByVal Value As Double)
                    mdl.A25_iOutMoney = Value
                End Set
            End Property
            Public Property A26_iJustMoney() As Double
                Get
                    A26_iJustMoney = mdl.A26_iJustMoney
                End Get
                Set(ByVal Value As Double)
                    mdl.A26_iJustMoney = Value
                End Set
            End Property
            Public Property A27_iQuantity() As Double
                Get
                    A27_iQuantity = mdl.A27_iQuantity
                End Get
                Set(ByVal Value As Double)
                    mdl.A27_iQuantity = Value
                End Set
            End Property
            Public Property A28_iPrice() As Double
                Get
                    A28_iPrice = mdl.A28_iPrice
                End Get
                Set(ByVal Value As Double)
                    ' This goes through the owner's A28_iPrice setter, so with AutoCompute on the
                    ' amount is recomputed from it.
                    mdl.A28_iPrice = Value
                End Set
            End Property
            Public Property A29_iMoney() As Double
                Get
                    A29_iMoney = mdl.A29_iMoney
                End Get
                Set(ByVal Value As Double)
                    mdl.A29_iMoney = Value
                End Set
            End Property
        End Class

        '获取属性的字符对照表:一个是属性名称，另一个是属性的解释字符，通过控件的属性可以在界面上显示此解释字符。
        Public Class PropertyName
            ''' <summary>
            ''' When True, each property returns its own property name; when False, it returns its
            ''' display label. The choice is fixed at construction.
            ''' </summary>
            Private bType As Boolean
            ''' <summary>
            ''' Friend constructor, so code outside the assembly can reach only the shared PN and PM
            ''' instances.
            ''' </summary>
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub

            Public ReadOnly Property A01_Id() As String
                Get
                    ' IIf returns Object, hence the CType. Both arguments are string constants, so
                    ' IIf evaluating both of them has no side effect.
                    A01_Id = CType(IIf(bType, "A01_Id", "编号"), String)
                End Get
            End Property

            Public ReadOnly Property A02_iYear() As String
                Get
                    A02_iYear = CType(IIf(bType, "A02_iYear", "年"), String)
                End Get
            End Property

            Public ReadOnly Property A03_iMonth() As String
                Get
                    A03_iMonth = CType(IIf(bType, "A03_iMonth", "月"), String)
                End Get
            End Property

            Public ReadOnly Property A04_cWhCode() As String
                Get
                    A04_cWhCode = CType(IIf(bType, "A04_cWhCode", "仓库编码"), String)
                End Get
            End Property

            Public ReadOnly Property A05_cWhName() As String
                Get
                    A05_cWhName = CType(IIf(bType, "A05_cWhName", "仓库名称"), String)
                End Get
            End Property

            Public ReadOnly Property A06_cInvCode() As String
                Get
                    A06_cInvCode = CType(IIf(bType, "A06_cInvCode", "存货编码"), String)
                End Get
            End Property

            Public ReadOnly Property A07_cInvAddCode() As String
                Get
                    A07_cInvAddCode = CType(IIf(bType, "A07_cInvAddCode", "存货代码"), String)
                End Get
            End Property

            Public ReadOnly Property A08_cInvName() As String
                Get
                    A08_cInvName = CType(IIf(bType, "A08_cInvName", "存货名称"), String)
                End Get
            End Property

            Public ReadOnly Property A09_cInvStd() As String
                Get
                    A09_cInvStd = CType(IIf(bType, "A09_cInvStd", "规格型号"), String)
                End Get
            End Property

            Public ReadOnly Property A10_cInvCCode() As String
                Get
                    A10_cInvCCode = CType(IIf(bType, "A10_cInvCCode", "存货分类编码"), String)
                End Get
            End Property

            Public ReadOnly Property A11_cInvCName() As String
                Get
                    A11_cInvCName = CType(IIf(bType, "A11_cInvCName", "存货分类名称"), String)
                End Get
            End Property

            Public ReadOnly Property A12_cDef1_Inv() As String
                Get
                    A12_cDef1_Inv = CType(IIf(bType, "A12_cDef1_Inv", "存货自定义项1"), String)
                End Get
            End Property

            Public ReadOnly Property A13_cDef2_Inv() As String
                Get
                    A13_cDef2_Inv = CType(IIf(bType, "A13_cDef2_Inv", "存货自定义项2"), String)
                End Get
            End Property

            Public ReadOnly Property A14_cDef3_Inv() As String
                Get
                    A14_cDef3_Inv = CType(IIf(bType, "A14_cDef3_Inv", "存货自定义项3"), String)
                End Get
            End Property

            Public ReadOnly Property A15_cFree1() As String
                Get
                    A15_cFree1 = CType(IIf(bType, "A15_cFree1", "存货自由项1"), String)
                End Get
            End Property

            Public ReadOnly Property A16_cFree2() As String
                Get
                    A16_cFree2 = CType(IIf(bType, "A16_cFree2", "存货自由项2"), String)
                End Get
            End Property

            Public ReadOnly Property A17_cBatch() As String
                Get
                    A17_cBatch = CType(IIf(bType, "A17_cBatch", "批号"), String)
                End Get
            End Property

            Public ReadOnly Property A18_cComUnitCode() As String
                Get
                    A18_cComUnitCode = CType(IIf(bType, "A18_cComUnitCode", "单位编码"), String)
                End Get
            End Property

            Public ReadOnly Property A19_cComUnitName() As String
                Get
                    A19_cComUnitName = CType(IIf(bType, "A19_cComUnitName", "单位名称"), String)
                End Get
            End Property

            Public ReadOnly Property A20_iBeginQuantity() As String
                Get
                    A20_iBeginQuantity = CType(IIf(bType, "A20_iBeginQuantity", "期初数量"), String)
                End Get
            End Property

            Public ReadOnly Property A21_iBeginMoney() As String
                Get
                    A21_iBeginMoney = CType(IIf(bType, "A21_iBeginMoney", "期初金额"), String)
                End Get
            End Property

            Public ReadOnly Property A22_iInQuantity() As String
                Get
                    A22_iInQuantity = CType(IIf(bType, "A22_iInQuantity", "入库数量"), String)
                End Get
            End Property

            Public ReadOnly Property A23_iInMoney() As String
                Get
                    A23_iInMoney = CType(IIf(bType, "A23_iInMoney", "入库金额"), String)
                End Get
            End Property

            Public ReadOnly Property A24_iOutQuantity() As String
                Get
                    A24_iOutQuantity = CType(IIf(bType, "A24_iOutQuantity", "出库数量"), String)
                End Get
            End Property

            Public ReadOnly Property A25_iOutMoney() As String
                Get
                    A25_iOutMoney = CType(IIf(bType, "A25_iOutMoney", "出库金额"), String)
                End Get
            End Property

            Public ReadOnly Property A26_iJustMoney() As String
                Get
                    A26_iJustMoney = CType(IIf(bType, "A26_iJustMoney", "调整金额"), String)
                End Get
            End Property

            Public ReadOnly Property A27_iQuantity() As String
                Get
                    A27_iQuantity = CType(IIf(bType, "A27_iQuantity", "结存数量"), String)
                End Get
            End Property

            Public ReadOnly Property A28_iPrice() As String
                Get
                    A28_iPrice = CType(IIf(bType, "A28_iPrice", "结存单价"), String)
                End Get
            End Property

            Public ReadOnly Property A29_iMoney() As String
                Get
                    A29_iMoney = CType(IIf(bType, "A29_iMoney", "结存金额"), String)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Shared instance returning the property names themselves, e.g. PN.A27_iQuantity returns
        ''' the text "A27_iQuantity".
        ''' </summary>
        Public Shared PN As New PropertyName(True)
        ''' <summary>
        ''' Shared instance returning the display label for each property instead of its name.
        ''' </summary>
        Public Shared PM As New PropertyName(False)
#End Region

#End Region

#Region "本地逻辑"

#End Region

    End Class

    ''' <summary>
    ''' A Collection(Of TotalInfo) with no members of its own. It adds no checks on items, so
    ''' duplicates and Nothing are accepted as the base collection allows.
    ''' </summary>
    Public Class TotalInfoCollection
        Inherits Collections.ObjectModel.Collection(Of TotalInfo)
    End Class

End Namespace
