' Holds one record made of warehouse, item, classification, custom, free-field, batch and unit
' text, plus five Double amounts: change rate, quantity, pieces, price and money. Each numeric
' setter passes all five amounts through FormatNum. When the public AutoCompute field is True,
' those setters also work out the related amounts so that quantity, pieces, rate, price and money
' stay consistent. The nested PropertyNuke wraps one instance and sends a subset of properties to
' it. The nested PropertyName returns either each property's own name or a Chinese caption, and PN
' and PM share one instance of each kind.
Namespace Base.Inventory


Public Class BalanceInfo
#Region " MODEL "
    ''' <summary>
    ''' Backing fields: strings start as Nothing and numbers as 0. Only this class writes them, and
    ''' the five Double fields change only through the numeric setters, which reformat them each
    ''' time.
    ''' </summary>
    Private _A01_Id As Integer
    Private _A02_bType As Boolean
    Private _A03_cWhCode As String
    Private _A04_cWhName As String
    Private _A05_cInvCode As String
    Private _A06_cInvAddCode As String
    Private _A07_cInvName As String
    Private _A08_cInvStd As String
    Private _A09_cInvCCode As String
    Private _A10_cInvCName As String
    Private _A11_cDef1_Inv As String
    Private _A12_cDef2_Inv As String
    Private _A13_cDef3_Inv As String
    Private _A14_cFree1 As String
    Private _A15_cFree2 As String
    Private _A16_cBatch As String
    Private _A17_cComUnitCode As String
    Private _A18_cComUnitName As String
    Private _A19_cAssComUnitCode As String
    Private _A20_cAssComUnitName As String
    Private _A21_iChangeRate As Double
    Private _A22_iQuantity As Double
    Private _A23_iNum As Double
    Private _A24_iPrice As Double
    Private _A25_iMoney As Double
#End Region
#Region "公开属性"
    ''' <summary>
    ''' Wraps one BalanceInfo and reads and writes the model's public properties, not its fields.
    ''' Setting a numeric value here therefore runs FormatNum and, with AutoCompute on, the same
    ''' derivations as setting it on the model directly.
    ''' </summary>
    Public Class PropertyNuke

        Private mdl As BalanceInfo
        ''' <summary>
        ''' Friend, so only code in this assembly can create a wrapper; the BalanceInfo constructor
        ''' makes the single wrapper each instance keeps.
        ''' </summary>
        Friend Sub New(ByVal mdl As BalanceInfo)
            Me.mdl = mdl
        End Sub

        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property
        Public Property A02_bType() As Boolean
            Get
                Return mdl.A02_bType
            End Get
            Set(ByVal Value As Boolean)
                mdl.A02_bType = Value
            End Set
        End Property
        Public Property A03_cWhCode() As String
            Get
                Return mdl.A03_cWhCode
            End Get
            Set(ByVal Value As String)
                mdl.A03_cWhCode = Value
            End Set
        End Property
        Public Property A05_cInvCode() As String
            Get
                Return mdl.A05_cInvCode
            End Get
            Set(ByVal Value As String)
                mdl.A05_cInvCode = Value
            End Set
        End Property
        Public Property A14_cFree1() As String
            Get
                Return mdl.A14_cFree1
            End Get
            Set(ByVal Value As String)
                mdl.A14_cFree1 = Value
            End Set
        End Property
        Public Property A15_cFree2() As String
            Get
                Return mdl.A15_cFree2
            End Get
            Set(ByVal Value As String)
                mdl.A15_cFree2 = Value
            End Set
        End Property
        Public Property A16_cBatch() As String
            Get
                Return mdl.A16_cBatch
            End Get
            Set(ByVal Value As String)
                mdl.A16_cBatch = Value
            End Set
        End Property
        Public Property A19_cAssComUnitCode() As String
            Get
                Return mdl.A19_cAssComUnitCode
            End Get
            Set(ByVal Value As String)
                mdl.A19_cAssComUnitCode = Value
            End Set
        End Property
        ''' <summary>
        ''' Goes through the model's rate setter, so with AutoCompute on this also recalculates
        ''' pieces from quantity.
        ''' </summary>
        Public Property A21_iChangeRate() As Double
            Get
                Return mdl.A21_iChangeRate
            End Get
            Set(ByVal Value As Double)
                mdl.A21_iChangeRate = Value
            End Set
        End Property
        ''' <summary>
        ''' Goes through the model's quantity setter, which with AutoCompute on also updates pieces
        ''' and money.
        ''' </summary>
        Public Property A22_iQuantity() As Double
            Get
                Return mdl.A22_iQuantity
            End Get
            Set(ByVal Value As Double)
                mdl.A22_iQuantity = Value
            End Set
        End Property
        Public Property A23_iNum() As Double
            Get
                Return mdl.A23_iNum
            End Get
            Set(ByVal Value As Double)
                mdl.A23_iNum = Value
            End Set
        End Property
        Public Property A24_iPrice() As Double
            Get
                Return mdl.A24_iPrice
            End Get
            Set(ByVal Value As Double)
                mdl.A24_iPrice = Value
            End Set
        End Property
        ''' <summary>
        ''' Goes through the model's money setter, which with AutoCompute on works out the price
        ''' again whenever quantity is not 0.
        ''' </summary>
        Public Property A25_iMoney() As Double
            Get
                Return mdl.A25_iMoney
            End Get
            Set(ByVal Value As Double)
                mdl.A25_iMoney = Value
            End Set
        End Property
    End Class

    Private _Nuke As PropertyNuke
    Public Sub New()
        ' Binds the wrapper to this instance once, so every later Nuke call works on the same
        ' object.
        _Nuke = New PropertyNuke(Me)
    End Sub
    ''' <summary>
    ''' Returns the wrapper made in the constructor, the same object on every call.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' Passes all five numeric fields through Common.ConvertData.FormatNumber, with 4 for rate,
    ''' quantity, pieces and price and 2 for money. Every numeric setter calls it, so changing one
    ''' amount also reformats the other four. Because it runs before any derivation, derived values
    ''' are computed from already formatted inputs.
    ''' </summary>
    Private Sub FormatNum()
        _A21_iChangeRate = Common.ConvertData.FormatNumber(_A21_iChangeRate, 4, "")
        _A22_iQuantity = Common.ConvertData.FormatNumber(_A22_iQuantity, 4, "")
        _A23_iNum = Common.ConvertData.FormatNumber(_A23_iNum, 4, "")
        _A24_iPrice = Common.ConvertData.FormatNumber(_A24_iPrice, 4, "")
        _A25_iMoney = Common.ConvertData.FormatNumber(_A25_iMoney, 2, "")
    End Sub
    ''' <summary>
    ''' This property and the text properties down to A20 only store the value; they neither call
    ''' FormatNum nor depend on AutoCompute.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property
    Public Property A02_bType() As Boolean
        Get
            Return _A02_bType
        End Get
        Set(ByVal Value As Boolean)
            _A02_bType = Value
        End Set
    End Property
    Public Property A03_cWhCode() As String
        Get
            Return _A03_cWhCode
        End Get
        Set(ByVal Value As String)
            _A03_cWhCode = Value
        End Set
    End Property
    Public Property A04_cWhName() As String
        Get
            Return _A04_cWhName
        End Get
        Set(ByVal Value As String)
            _A04_cWhName = Value
        End Set
    End Property
    Public Property A05_cInvCode() As String
        Get
            Return _A05_cInvCode
        End Get
        Set(ByVal Value As String)
            _A05_cInvCode = Value
        End Set
    End Property
    Public Property A06_cInvAddCode() As String
        Get
            Return _A06_cInvAddCode
        End Get
        Set(ByVal Value As String)
            _A06_cInvAddCode = Value
        End Set
    End Property
    Public Property A07_cInvName() As String
        Get
            Return _A07_cInvName
        End Get
        Set(ByVal Value As String)
            _A07_cInvName = Value
        End Set
    End Property
    Public Property A08_cInvStd() As String
        Get
            Return _A08_cInvStd
        End Get
        Set(ByVal Value As String)
            _A08_cInvStd = Value
        End Set
    End Property
    Public Property A09_cInvCCode() As String
        Get
            Return _A09_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A09_cInvCCode = Value
        End Set
    End Property
    Public Property A10_cInvCName() As String
        Get
            Return _A10_cInvCName
        End Get
        Set(ByVal Value As String)
            _A10_cInvCName = Value
        End Set
    End Property
    Public Property A11_cDef1_Inv() As String
        Get
            Return _A11_cDef1_Inv
        End Get
        Set(ByVal Value As String)
            _A11_cDef1_Inv = Value
        End Set
    End Property
    Public Property A12_cDef2_Inv() As String
        Get
            Return _A12_cDef2_Inv
        End Get
        Set(ByVal Value As String)
            _A12_cDef2_Inv = Value
        End Set
    End Property
    Public Property A13_cDef3_Inv() As String
        Get
            Return _A13_cDef3_Inv
        End Get
        Set(ByVal Value As String)
            _A13_cDef3_Inv = Value
        End Set
    End Property
    Public Property A14_cFree1() As String
        Get
            Return _A14_cFree1
        End Get
        Set(ByVal Value As String)
            _A14_cFree1 = Value
        End Set
    End Property
    Public Property A15_cFree2() As String
        Get
            Return _A15_cFree2
        End Get
        Set(ByVal Value As String)
            _A15_cFree2 = Value
        End Set
    End Property
    Public Property A16_cBatch() As String
        Get
            Return _A16_cBatch
        End Get
        Set(ByVal Value As String)
            _A16_cBatch = Value
        End Set
    End Property
    Public Property A17_cComUnitCode() As String
        Get
            Return _A17_cComUnitCode
        End Get
        Set(ByVal Value As String)
            _A17_cComUnitCode = Value
        End Set
    End Property
    Public Property A18_cComUnitName() As String
        Get
            Return _A18_cComUnitName
        End Get
        Set(ByVal Value As String)
            _A18_cComUnitName = Value
        End Set
    End Property
    Public Property A19_cAssComUnitCode() As String
        Get
            Return _A19_cAssComUnitCode
        End Get
        Set(ByVal Value As String)
            _A19_cAssComUnitCode = Value
        End Set
    End Property
    Public Property A20_cAssComUnitName() As String
        Get
            Return _A20_cAssComUnitName
        End Get
        Set(ByVal Value As String)
            _A20_cAssComUnitName = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores and formats the rate; under AutoCompute it then recalculates pieces as quantity
    ''' divided by rate. Example: quantity 36 and rate 12 give pieces 3. Quantity, price and money
    ''' are left as they are.
    ''' </summary>
    Public Property A21_iChangeRate() As Double
        Get
            Return _A21_iChangeRate
        End Get
        Set(ByVal Value As Double)
            _A21_iChangeRate = Value
            FormatNum()
            If AutoCompute Then
                ' A rate of 0 skips the division, so no divide-by-zero occurs and pieces keep
                ' their previous value.
                If _A21_iChangeRate <> 0 Then
                    ' Derived values are written to backing fields, not properties, so one setter
                    ' never sets off another setter's chain.
                    _A23_iNum = _A22_iQuantity / _A21_iChangeRate
                    FormatNum()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A new quantity drives two derivations under AutoCompute: pieces as quantity over rate, and
    ''' money as quantity times price. Example: quantity 36, rate 12 and price 2.5 give pieces 3 and
    ''' money 90.
    ''' </summary>
    Public Property A22_iQuantity() As Double
        Get
            Return _A22_iQuantity
        End Get
        Set(ByVal Value As Double)
            _A22_iQuantity = Value
            FormatNum()
            If AutoCompute Then
                ' Same zero-rate guard as the rate setter: with rate 0 the pieces value is kept.
                If _A21_iChangeRate <> 0 Then
                    _A23_iNum = _A22_iQuantity / _A21_iChangeRate
                    FormatNum()
                End If

                ' Runs outside the rate guard, so money follows quantity even when pieces could
                ' not be recalculated.
                _A25_iMoney = _A22_iQuantity * _A24_iPrice
                FormatNum()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting pieces works the other way round: quantity is rebuilt as pieces times rate, then
    ''' money as that quantity times price. Example: pieces 4, rate 12 and price 2.5 give quantity
    ''' 48 and money 120.
    ''' </summary>
    Public Property A23_iNum() As Double
        Get
            Return _A23_iNum
        End Get
        Set(ByVal Value As Double)
            _A23_iNum = Value
            FormatNum()
            If AutoCompute Then
                _A22_iQuantity = _A23_iNum * _A21_iChangeRate
                ' Formatting the new quantity before the multiplication means money is based on
                ' the formatted quantity.
                FormatNum()
                _A25_iMoney = _A22_iQuantity * _A24_iPrice
                FormatNum()
            End If
        End Set
    End Property
    ''' <summary>
    ''' A new price changes only money under AutoCompute, as quantity times price, for example 36 ×
    ''' 2.5 = 90. Quantity and pieces stay unchanged.
    ''' </summary>
    Public Property A24_iPrice() As Double
        Get
            Return _A24_iPrice
        End Get
        Set(ByVal Value As Double)
            _A24_iPrice = Value
            FormatNum()
            If AutoCompute Then
                _A25_iMoney = _A22_iQuantity * _A24_iPrice
                FormatNum()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting money works out the price again as money divided by quantity, for example 90 / 36 =
    ''' 2.5.
    ''' </summary>
    Public Property A25_iMoney() As Double
        Get
            Return _A25_iMoney
        End Get
        Set(ByVal Value As Double)
            _A25_iMoney = Value
            FormatNum()
            If AutoCompute Then
                ' With quantity 0 the price is left unchanged, but FormatNum below still runs on
                ' all five amounts.
                If _A22_iQuantity <> 0 Then
                    _A24_iPrice = _A25_iMoney / _A22_iQuantity
                End If
                FormatNum()
            End If
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Public field that stays False unless a caller sets it; while it is False the numeric setters
    ''' only store and format. Turning it on does not recalculate existing values, and derivations
    ''' happen only on the next numeric set.
    ''' </summary>
    Public AutoCompute As Boolean
#Region "PropertyName"
    ''' <summary>
    ''' Returns one string per BalanceInfo property: the property's own name when bType is True,
    ''' otherwise a Chinese caption. The constructor is Friend, so outside code gets instances only
    ''' through PN and PM.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_bType() As String
            Get
                Return IIf(bType, "A02_bType", "类型")
            End Get
        End Property
        Public ReadOnly Property A03_cWhCode() As String
            Get
                Return IIf(bType, "A03_cWhCode", "仓库编码")
            End Get
        End Property
        Public ReadOnly Property A04_cWhName() As String
            Get
                Return IIf(bType, "A04_cWhName", "仓库名称")
            End Get
        End Property
        Public ReadOnly Property A05_cInvCode() As String
            Get
                Return IIf(bType, "A05_cInvCode", "存货编码")
            End Get
        End Property
        Public ReadOnly Property A06_cInvAddCode() As String
            Get
                Return IIf(bType, "A06_cInvAddCode", "存货代码")
            End Get
        End Property
        Public ReadOnly Property A07_cInvName() As String
            Get
                Return IIf(bType, "A07_cInvName", "存货名称")
            End Get
        End Property
        Public ReadOnly Property A08_cInvStd() As String
            Get
                Return IIf(bType, "A08_cInvStd", "规格型号")
            End Get
        End Property
        Public ReadOnly Property A09_cInvCCode() As String
            Get
                Return IIf(bType, "A09_cInvCCode", "存货分类编码")
            End Get
        End Property
        Public ReadOnly Property A10_cInvCName() As String
            Get
                Return IIf(bType, "A10_cInvCName", "存货分类名称")
            End Get
        End Property
        Public ReadOnly Property A11_cDef1_Inv() As String
            Get
                Return IIf(bType, "A11_cDef1_Inv", "存货自定义项1")
            End Get
        End Property
        Public ReadOnly Property A12_cDef2_Inv() As String
            Get
                Return IIf(bType, "A12_cDef2_Inv", "存货自定义项2")
            End Get
        End Property
        Public ReadOnly Property A13_cDef3_Inv() As String
            Get
                Return IIf(bType, "A13_cDef3_Inv", "存货自定义项3")
            End Get
        End Property
        Public ReadOnly Property A14_cFree1() As String
            Get
                Return IIf(bType, "A14_cFree1", "存货自由项1")
            End Get
        End Property
        Public ReadOnly Property A15_cFree2() As String
            Get
                Return IIf(bType, "A15_cFree2", "存货自由项2")
            End Get
        End Property
        Public ReadOnly Property A16_cBatch() As String
            Get
                Return IIf(bType, "A16_cBatch", "批号")
            End Get
        End Property
        Public ReadOnly Property A17_cComUnitCode() As String
            Get
                Return IIf(bType, "A17_cComUnitCode", "主计量单位编码")
            End Get
        End Property
        Public ReadOnly Property A18_cComUnitName() As String
            Get
                Return IIf(bType, "A18_cComUnitName", "主计量单位名称")
            End Get
        End Property
        Public ReadOnly Property A19_cAssComUnitCode() As String
            Get
                Return IIf(bType, "A19_cAssComUnitCode", "辅计量单位编码")
            End Get
        End Property
        Public ReadOnly Property A20_cAssComUnitName() As String
            Get
                Return IIf(bType, "A20_cAssComUnitName", "辅计量单位名称")
            End Get
        End Property
        Public ReadOnly Property A21_iChangeRate() As String
            Get
                Return IIf(bType, "A21_iChangeRate", "换算率")
            End Get
        End Property
        Public ReadOnly Property A22_iQuantity() As String
            Get
                Return IIf(bType, "A22_iQuantity", "数量")
            End Get
        End Property
        Public ReadOnly Property A23_iNum() As String
            Get
                Return IIf(bType, "A23_iNum", "件数")
            End Get
        End Property
        Public ReadOnly Property A24_iPrice() As String
            Get
                Return IIf(bType, "A24_iPrice", "单价")
            End Get
        End Property
        Public ReadOnly Property A25_iMoney() As String
            Get
                Return IIf(bType, "A25_iMoney", "金额")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Shared instances built once for the type: _PN gives property names and _PM gives captions,
    ''' and every caller of PN and PM gets these same objects.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
#End Region
End Class
End Namespace
