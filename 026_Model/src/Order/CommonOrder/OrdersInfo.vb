' Represents one detail row of an order, extending OrderInfo with warehouse, inventory, unit,
' pricing, tax, stock-check and referenced/unreferenced quantity fields. Every Double setter
' rounds the incoming value with FormatNumber, to two places for money, tax and tax-inclusive
' money and to four for the rest. When the public AutoCompute flag is True, each numeric setter
' also recalculates the fields tied to it by fixed formulas, calling FormatNum after every step so
' each later formula reads rounded inputs. The nested PropertyNuke object, built in the
' constructor, forwards a subset of properties back to the same instance, while the shared PN and
' PM objects return per-field identifier strings or Chinese display captions.
Imports Common.ConvertData

Namespace Order.CommonOrder
    ''' <summary>
    ''' Inherits OrderInfo, which supplies A01_ID; PropertyNuke reads and writes A01_ID alongside
    ''' the B-prefixed fields declared here.
    ''' </summary>
    Public Class OrdersInfo
        Inherits OrderInfo

#Region "Model"
        ''' <summary>
        ''' Backing fields are numbered in the same B01 to B45 order that PropertyName exposes. Only
        ''' the Double fields among them are ever rounded or recalculated.
        ''' </summary>
        Private _B01_AutoId As Integer
        Private _B02_cRowType As String
        Private _B03_cWhCode As String
        Private _B04_cWhName As String
        Private _B05_cInvCode As String
        Private _B06_cInvAddCode As String
        Private _B07_cInvName As String
        Private _B08_cInvStd As String
        Private _B09_cInvCCode As String
        Private _B10_cInvCName As String
        Private _B11_cDef1_Inv As String
        Private _B12_cDef2_Inv As String
        Private _B13_cDef3_Inv As String
        Private _B14_cFree1 As String
        Private _B15_cFree2 As String
        Private _B16_cBatch As String
        Private _B17_cComUnitCode As String
        Private _B18_cComUnitName As String
        Private _B19_cAssComUnitCode As String
        Private _B20_cAssComUnitName As String
        ''' <summary>
        ''' Conversion divisor between each quantity field and its Num counterpart. Every division
        ''' by it is guarded by a non-zero check, so at a rate of 0 the Num fields derived by
        ''' division keep their previous values. Multiplying a Num by a rate of 0 sets the matching
        ''' quantity to 0.
        ''' </summary>
        Private _B21_iChangeRate As Double
        ''' <summary>
        ''' Quantity and Num pairs are iQuantity/iNum, iCheckQuantity/iCheckNum, iIOQuantity/iIONum,
        ''' iUsedQuantity/iUsedNum and iUnusedQuantity/iUnusedNum. When AutoCompute recalculates a
        ''' pair, it keeps Num = Quantity / ChangeRate.
        ''' </summary>
        Private _B22_iQuantity As Double
        Private _B23_iNum As Double
        ''' <summary>
        ''' The setters maintain this pricing chain: iMoney = iQuantity * iPrice, iTax = iMoney *
        ''' iTaxRate, iTaxPrice = iPrice * (1 + iTaxRate) and iTaxMoney = iMoney + iTax. The tax
        ''' rate is applied as a fraction, as the 1 + iTaxRate term shows, so 13% is 0.13.
        ''' </summary>
        Private _B24_iPrice As Double
        Private _B25_iMoney As Double
        Private _B26_iTaxRate As Double
        Private _B27_iTax As Double
        Private _B28_iTaxPrice As Double
        Private _B29_iTaxMoney As Double
        ''' <summary>
        ''' The plan date is stored as given with no checks and has no dependants. An unset value
        ''' stays at DateTime's default.
        ''' </summary>
        Private _B30_dPlanDate As DateTime
        ''' <summary>
        ''' For stock checks, iIOQuantity is kept as iCheckQuantity minus iQuantity. A count of 12
        ''' against a quantity of 10 gives 2, and a shortfall gives a negative value.
        ''' </summary>
        Private _B31_iCheckQuantity As Double
        Private _B32_iCheckNum As Double
        Private _B33_iIOQuantity As Double
        Private _B34_iIONum As Double
        Private _B35_DetailId As Integer
        Private _B36_cDef1_D As String
        Private _B37_cDef2_D As String
        Private _B38_cDef3_D As String
        Private _B39_cDef4_D As String
        Private _B40_cDef5_D As String
        ''' <summary>
        ''' For referenced amounts, iUnusedQuantity is kept as iQuantity minus iUsedQuantity.
        ''' Nothing stops iUsedQuantity from exceeding iQuantity, in which case the unused values
        ''' come out negative.
        ''' </summary>
        Private _B41_iUsedQuantity As Double
        Private _B42_iUsedNum As Double
        Private _B43_iUnusedQuantity As Double
        Private _B44_iUnusedNum As Double
        ''' <summary>
        ''' The original price has no dependants. It is only rounded to four places on set and is
        ''' never recalculated from other fields.
        ''' </summary>
        Private _B45_iOriPrice As Double

#Region "属性"
        ''' <summary>
        ''' Builds the PropertyNuke view bound to this instance. _Nuke is assigned only here, so
        ''' Nuke() returns the same wrapper for the object's whole lifetime.
        ''' </summary>
        Public Sub New()
            _Nuke = New PropertyNuke(Me)
        End Sub

        ''' <summary>
        ''' Re-rounds every Double field to its precision: iMoney, iTax and iTaxMoney to two places,
        ''' all others to four. The setters call it after each derived assignment so the next
        ''' formula in a chain reads rounded values. For example, with iQuantity 3, iPrice 1.25 and
        ''' iTaxRate 0.13, iMoney is 3.75 and iTax 0.4875 is rounded to 0.49 before iTaxMoney is
        ''' computed as 4.24.
        ''' </summary>
        Private Sub FormatNum()
            _B21_iChangeRate = FormatNumber(_B21_iChangeRate, 4)
            _B22_iQuantity = FormatNumber(_B22_iQuantity, 4)
            _B23_iNum = FormatNumber(_B23_iNum, 4)
            _B24_iPrice = FormatNumber(_B24_iPrice, 4)
            _B25_iMoney = FormatNumber(_B25_iMoney, 2)
            _B26_iTaxRate = FormatNumber(_B26_iTaxRate, 4)
            _B27_iTax = FormatNumber(_B27_iTax, 2)
            _B28_iTaxPrice = FormatNumber(_B28_iTaxPrice, 4)
            _B29_iTaxMoney = FormatNumber(_B29_iTaxMoney, 2)
            _B31_iCheckQuantity = FormatNumber(_B31_iCheckQuantity, 4)
            _B32_iCheckNum = FormatNumber(_B32_iCheckNum, 4)
            _B33_iIOQuantity = FormatNumber(_B33_iIOQuantity, 4)
            _B34_iIONum = FormatNumber(_B34_iIONum, 4)
            _B41_iUsedQuantity = FormatNumber(_B41_iUsedQuantity, 4)
            _B42_iUsedNum = FormatNumber(_B42_iUsedNum, 4)
            _B43_iUnusedQuantity = FormatNumber(_B43_iUnusedQuantity, 4)
            _B44_iUnusedNum = FormatNumber(_B44_iUnusedNum, 4)
            _B45_iOriPrice = FormatNumber(_B45_iOriPrice, 4)
        End Sub
        ''' <summary>
        ''' When True, the numeric setters recalculate linked fields. As a Boolean field it starts
        ''' False, so a fresh row only rounds values until a caller turns the flag on. With it on,
        ''' the field assigned last wins: setting iPrice and then iMoney replaces iPrice with iMoney
        ''' / iQuantity. Stored values that must survive unchanged therefore have to be assigned
        ''' while it is False.
        ''' </summary>
        Public AutoCompute As Boolean

        ''' <summary>
        ''' The Integer and String properties through B20 are plain pass-throughs to their backing
        ''' fields: no formatting, no recalculation, and null strings are kept as null.
        ''' </summary>
        Public Property B01_AutoId() As Integer
            Get
                Return _B01_AutoId
            End Get
            Set(ByVal value As Integer)
                _B01_AutoId = value
            End Set
        End Property
        Public Property B02_cRowType() As String
            Get
                Return _B02_cRowType
            End Get
            Set(ByVal value As String)
                _B02_cRowType = value
            End Set
        End Property
        Public Property B03_cWhCode() As String
            Get
                Return _B03_cWhCode
            End Get
            Set(ByVal value As String)
                _B03_cWhCode = value
            End Set
        End Property
        Public Property B04_cWhName() As String
            Get
                Return _B04_cWhName
            End Get
            Set(ByVal value As String)
                _B04_cWhName = value
            End Set
        End Property
        Public Property B05_cInvCode() As String
            Get
                Return _B05_cInvCode
            End Get
            Set(ByVal value As String)
                _B05_cInvCode = value
            End Set
        End Property
        Public Property B06_cInvAddCode() As String
            Get
                Return _B06_cInvAddCode
            End Get
            Set(ByVal value As String)
                _B06_cInvAddCode = value
            End Set
        End Property
        Public Property B07_cInvName() As String
            Get
                Return _B07_cInvName
            End Get
            Set(ByVal value As String)
                _B07_cInvName = value
            End Set
        End Property
        Public Property B08_cInvStd() As String
            Get
                Return _B08_cInvStd
            End Get
            Set(ByVal value As String)
                _B08_cInvStd = value
            End Set
        End Property
        Public Property B09_cInvCCode() As String
            Get
                Return _B09_cInvCCode
            End Get
            Set(ByVal value As String)
                _B09_cInvCCode = value
            End Set
        End Property
        Public Property B10_cInvCName() As String
            Get
                Return _B10_cInvCName
            End Get
            Set(ByVal value As String)
                _B10_cInvCName = value
            End Set
        End Property
        Public Property B11_cDef1_Inv() As String
            Get
                Return _B11_cDef1_Inv
            End Get
            Set(ByVal value As String)
                _B11_cDef1_Inv = value
            End Set
        End Property
        Public Property B12_cDef2_Inv() As String
            Get
                Return _B12_cDef2_Inv
            End Get
            Set(ByVal value As String)
                _B12_cDef2_Inv = value
            End Set
        End Property
        Public Property B13_cDef3_Inv() As String
            Get
                Return _B13_cDef3_Inv
            End Get
            Set(ByVal value As String)
                _B13_cDef3_Inv = value
            End Set
        End Property
        Public Property B14_cFree1() As String
            Get
                Return _B14_cFree1
            End Get
            Set(ByVal value As String)
                _B14_cFree1 = value
            End Set
        End Property
        Public Property B15_cFree2() As String
            Get
                Return _B15_cFree2
            End Get
            Set(ByVal value As String)
                _B15_cFree2 = value
            End Set
        End Property
        Public Property B16_cBatch() As String
            Get
                Return _B16_cBatch
            End Get
            Set(ByVal value As String)
                _B16_cBatch = value
            End Set
        End Property
        Public Property B17_cComUnitCode() As String
            Get
                Return _B17_cComUnitCode
            End Get
            Set(ByVal value As String)
                _B17_cComUnitCode = value
            End Set
        End Property
        Public Property B18_cComUnitName() As String
            Get
                Return _B18_cComUnitName
            End Get
            Set(ByVal value As String)
                _B18_cComUnitName = value
            End Set
        End Property
        Public Property B19_cAssComUnitCode() As String
            Get
                Return _B19_cAssComUnitCode
            End Get
            Set(ByVal value As String)
                _B19_cAssComUnitCode = value
            End Set
        End Property
        Public Property B20_cAssComUnitName() As String
            Get
                Return _B20_cAssComUnitName
            End Get
            Set(ByVal value As String)
                _B20_cAssComUnitName = value
            End Set
        End Property
        ''' <summary>
        ''' Changing the rate leaves every quantity field untouched and rederives each Num field
        ''' from its quantity. For example, iQuantity 10 with a new rate of 3 gives iNum 3.3333.
        ''' Money and tax fields are not touched here.
        ''' </summary>
        Public Property B21_iChangeRate() As Double
            Get
                Return _B21_iChangeRate
            End Get
            Set(ByVal value As Double)
                ' The rate is rounded before it is used as a divisor, so 0.333333 is stored as
                ' 0.3333, and iQuantity 10 then yields iNum 30.003 rather than 30.
                _B21_iChangeRate = FormatNumber(value, 4)
                If AutoCompute Then
                    If _B21_iChangeRate <> 0 Then
                        _B23_iNum = _B22_iQuantity / _B21_iChangeRate
                        FormatNum()
                        _B32_iCheckNum = _B31_iCheckQuantity / _B21_iChangeRate
                        FormatNum()
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                        _B42_iUsedNum = _B41_iUsedQuantity / _B21_iChangeRate
                        FormatNum()
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Quantity is the hub of the row. Setting it rederives the stock-check difference and the
        ''' unused quantity, then every Num field, then the whole pricing chain using the current
        ''' price and tax rate.
        ''' </summary>
        Public Property B22_iQuantity() As Double
            Get
                Return _B22_iQuantity
            End Get
            Set(ByVal value As Double)
                _B22_iQuantity = FormatNumber(value, 4)
                If AutoCompute Then
                    ' iIOQuantity and iUnusedQuantity are updated first because the Num divisions
                    ' below read them. Moving these lines after the divisions would divide stale
                    ' values.
                    _B33_iIOQuantity = _B31_iCheckQuantity - _B22_iQuantity
                    FormatNum()
                    _B43_iUnusedQuantity = _B22_iQuantity - _B41_iUsedQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        ' Reads the property getter rather than the field; both return the value
                        ' just stored, so the result is the same.
                        _B23_iNum = B22_iQuantity / _B21_iChangeRate
                        FormatNum()
                        ' iCheckNum and iUsedNum are recomputed from their unchanged quantities,
                        ' so they also end up matching the current rate.
                        _B32_iCheckNum = _B31_iCheckQuantity / _B21_iChangeRate
                        FormatNum()
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                        _B42_iUsedNum = _B41_iUsedQuantity / _B21_iChangeRate
                        FormatNum()
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                    ' Price is held fixed and money follows quantity. Quantity 4 at price 2.5
                    ' gives iMoney 10.00, and at tax rate 0.13 gives iTax 1.30, iTaxPrice 2.825
                    ' and iTaxMoney 11.30.
                    _B25_iMoney = _B22_iQuantity * _B24_iPrice
                    FormatNum()
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the Num side multiplies back to a quantity, then runs the same dependent updates
        ''' as the quantity setter. iCheckNum and iUsedNum are left alone here because their
        ''' quantities do not change. iNum 2 at rate 12 gives iQuantity 24, while a rate of 0 makes
        ''' iQuantity 0 whatever iNum was.
        ''' </summary>
        Public Property B23_iNum() As Double
            Get
                Return _B23_iNum
            End Get
            Set(ByVal value As Double)
                _B23_iNum = FormatNumber(value, 4)
                If AutoCompute Then
                    _B22_iQuantity = _B23_iNum * _B21_iChangeRate
                    FormatNum()
                    _B33_iIOQuantity = _B31_iCheckQuantity - _B22_iQuantity
                    FormatNum()
                    _B43_iUnusedQuantity = _B22_iQuantity - _B41_iUsedQuantity
                    FormatNum()
                    ' Only the Num fields of the two difference-based quantities need refreshing
                    ' here, and the guard stops a zero rate from being used as a divisor.
                    If _B21_iChangeRate <> 0 Then
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                    ' The pricing chain reads the newly derived iQuantity, so iMoney changes with
                    ' iNum even though iPrice stays fixed.
                    _B25_iMoney = _B22_iQuantity * _B24_iPrice
                    FormatNum()
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Price drives money, tax, tax-inclusive price and tax-inclusive money, in that order.
        ''' Each step reads the rounded result of the one before, and quantity is never changed from
        ''' this side.
        ''' </summary>
        Public Property B24_iPrice() As Double
            Get
                Return _B24_iPrice
            End Get
            Set(ByVal value As Double)
                _B24_iPrice = FormatNumber(value, 4)
                If AutoCompute Then
                    _B25_iMoney = _B22_iQuantity * _B24_iPrice
                    FormatNum()
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting money treats it as the fixed figure and back-solves the unit price, then
        ''' rebuilds tax and the tax-inclusive values from it.
        ''' </summary>
        Public Property B25_iMoney() As Double
            Get
                Return _B25_iMoney
            End Get
            Set(ByVal value As Double)
                ' Money is rounded to two places first, so an input of 7.129 is stored as 7.13
                ' before any price is derived from it.
                _B25_iMoney = FormatNumber(value, 2)
                If AutoCompute Then
                    ' With a zero quantity the price cannot be derived, so it keeps its old value
                    ' and iTaxPrice below is built from that old price. For example, iMoney 10
                    ' with iQuantity 4 gives iPrice 2.5, but with iQuantity 0 the price is
                    ' unchanged.
                    If _B22_iQuantity <> 0 Then
                        _B24_iPrice = _B25_iMoney / _B22_iQuantity
                        FormatNum()
                    End If
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' A new rate leaves price, quantity and net money alone and recalculates only tax,
        ''' tax-inclusive price and tax-inclusive money. For example, iMoney 100 and iPrice 5 at
        ''' rate 0.17 give iTax 17.00, iTaxPrice 5.85 and iTaxMoney 117.00.
        ''' </summary>
        Public Property B26_iTaxRate() As Double
            Get
                Return _B26_iTaxRate
            End Get
            Set(ByVal value As Double)
                _B26_iTaxRate = FormatNumber(value, 4)
                If AutoCompute Then
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the tax amount back-solves net money as iTax / iTaxRate and then price as iMoney
        ''' / iQuantity. For example, iTax 1.3 at rate 0.13 with quantity 4 gives iMoney 10.00 and
        ''' iPrice 2.5.
        ''' </summary>
        Public Property B27_iTax() As Double
            Get
                Return _B27_iTax
            End Get
            Set(ByVal value As Double)
                _B27_iTax = FormatNumber(value, 2)
                If AutoCompute Then
                    ' At a zero rate, money cannot be derived from tax, so iMoney stays as it was
                    ' and iPrice is recomputed from that unchanged money. iTaxMoney then becomes
                    ' the old money plus the new tax.
                    If _B26_iTaxRate <> 0 Then
                        _B25_iMoney = _B27_iTax / _B26_iTaxRate
                        FormatNum()
                    End If
                    If _B22_iQuantity <> 0 Then
                        _B24_iPrice = _B25_iMoney / _B22_iQuantity
                        FormatNum()
                    End If
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the tax-inclusive price divides out the tax to get the net price, then
        ''' recomputes money from quantity, tax from money, and tax-inclusive money. For example,
        ''' iTaxPrice 11.3 at rate 0.13 gives iPrice 10, and quantity 4 then gives iMoney 40.00,
        ''' iTax 5.20 and iTaxMoney 45.20.
        ''' </summary>
        Public Property B28_iTaxPrice() As Double
            Get
                Return _B28_iTaxPrice
            End Get
            Set(ByVal value As Double)
                _B28_iTaxPrice = FormatNumber(value, 4)
                If AutoCompute Then
                    _B24_iPrice = _B28_iTaxPrice / (1 + _B26_iTaxRate)
                    FormatNum()
                    _B25_iMoney = _B22_iQuantity * _B24_iPrice
                    FormatNum()
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B29_iTaxMoney = _B25_iMoney + _B27_iTax
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting tax-inclusive money divides out the tax to recover net money, derives price when
        ''' quantity is non-zero, then computes tax and tax-inclusive price. iTaxMoney itself is not
        ''' recomputed, so the rounded parts need not add back to it: iTaxMoney 1.00 at rate 0.13
        ''' gives iMoney 0.88 and iTax 0.11, which sum to 0.99.
        ''' </summary>
        Public Property B29_iTaxMoney() As Double
            Get
                Return _B29_iTaxMoney
            End Get
            Set(ByVal value As Double)
                _B29_iTaxMoney = FormatNumber(value, 2)
                If AutoCompute Then
                    _B25_iMoney = _B29_iTaxMoney / (1 + _B26_iTaxRate)
                    FormatNum()
                    If _B22_iQuantity <> 0 Then
                        _B24_iPrice = _B25_iMoney / _B22_iQuantity
                        FormatNum()
                    End If
                    _B27_iTax = _B25_iMoney * _B26_iTaxRate
                    FormatNum()
                    _B28_iTaxPrice = _B24_iPrice * (1 + _B26_iTaxRate)
                    FormatNum()
                End If
            End Set
        End Property
        Public Property B30_dPlanDate() As DateTime
            Get
                Return _B30_dPlanDate
            End Get
            Set(ByVal value As DateTime)
                _B30_dPlanDate = value
            End Set
        End Property
        ''' <summary>
        ''' Check quantity drives the difference from iQuantity and the two check-related Num
        ''' fields. iQuantity itself is never changed here, so the difference absorbs any change.
        ''' </summary>
        Public Property B31_iCheckQuantity() As Double
            Get
                Return _B31_iCheckQuantity
            End Get
            Set(ByVal value As Double)
                _B31_iCheckQuantity = FormatNumber(value, 4)
                If AutoCompute Then
                    _B33_iIOQuantity = _B31_iCheckQuantity - _B22_iQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B32_iCheckNum = _B31_iCheckQuantity / _B21_iChangeRate
                        FormatNum()
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the check Num multiplies back to a check quantity, then refreshes the difference
        ''' and its Num. For example, iCheckNum 5 at rate 12 gives iCheckQuantity 60; against
        ''' iQuantity 50 that makes iIOQuantity 10 and iIONum 0.8333.
        ''' </summary>
        Public Property B32_iCheckNum() As Double
            Get
                Return _B32_iCheckNum
            End Get
            Set(ByVal value As Double)
                _B32_iCheckNum = FormatNumber(value, 4)
                If AutoCompute Then
                    _B31_iCheckQuantity = _B32_iCheckNum * _B21_iChangeRate
                    FormatNum()
                    _B33_iIOQuantity = _B31_iCheckQuantity - _B22_iQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the difference keeps iQuantity fixed and moves the check quantity to match. For
        ''' example, iIOQuantity -3 with iQuantity 20 gives iCheckQuantity 17.
        ''' </summary>
        Public Property B33_iIOQuantity() As Double
            Get
                Return _B33_iIOQuantity
            End Get
            Set(ByVal value As Double)
                _B33_iIOQuantity = FormatNumber(value, 4)
                If AutoCompute Then
                    _B31_iCheckQuantity = _B33_iIOQuantity + _B22_iQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B32_iCheckNum = _B31_iCheckQuantity / _B21_iChangeRate
                        FormatNum()
                        _B34_iIONum = _B33_iIOQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the difference in Num terms converts it to a quantity first, then adjusts the
        ''' check quantity and check Num. At rate 0 the product is 0, so iCheckQuantity becomes
        ''' equal to iQuantity.
        ''' </summary>
        Public Property B34_iIONum() As Double
            Get
                Return _B34_iIONum
            End Get
            Set(ByVal value As Double)
                _B34_iIONum = FormatNumber(value, 4)
                If AutoCompute Then
                    _B33_iIOQuantity = _B34_iIONum * _B21_iChangeRate
                    FormatNum()
                    _B31_iCheckQuantity = _B33_iIOQuantity + _B22_iQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B32_iCheckNum = _B31_iCheckQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        Public Property B35_DetailId() As Integer
            Get
                Return _B35_DetailId
            End Get
            Set(ByVal value As Integer)
                _B35_DetailId = value
            End Set
        End Property
        Public Property B36_cDef1_D() As String
            Get
                Return _B36_cDef1_D
            End Get
            Set(ByVal value As String)
                _B36_cDef1_D = value
            End Set
        End Property
        Public Property B37_cDef2_D() As String
            Get
                Return _B37_cDef2_D
            End Get
            Set(ByVal value As String)
                _B37_cDef2_D = value
            End Set
        End Property
        Public Property B38_cDef3_D() As String
            Get
                Return _B38_cDef3_D
            End Get
            Set(ByVal value As String)
                _B38_cDef3_D = value
            End Set
        End Property
        Public Property B39_cDef4_D() As String
            Get
                Return _B39_cDef4_D
            End Get
            Set(ByVal value As String)
                _B39_cDef4_D = value
            End Set
        End Property
        Public Property B40_cDef5_D() As String
            Get
                Return _B40_cDef5_D
            End Get
            Set(ByVal value As String)
                _B40_cDef5_D = value
            End Set
        End Property
        ''' <summary>
        ''' Used quantity drives the unused remainder and both used and unused Num fields, holding
        ''' iQuantity fixed. For example, iQuantity 10 with iUsedQuantity 4 at rate 2 gives
        ''' iUnusedQuantity 6, iUsedNum 2 and iUnusedNum 3.
        ''' </summary>
        Public Property B41_iUsedQuantity() As Double
            Get
                Return _B41_iUsedQuantity
            End Get
            Set(ByVal value As Double)
                _B41_iUsedQuantity = FormatNumber(value, 4)
                If AutoCompute Then
                    _B43_iUnusedQuantity = _B22_iQuantity - _B41_iUsedQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B42_iUsedNum = _B41_iUsedQuantity / _B21_iChangeRate
                        FormatNum()
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                    FormatNum()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the used Num converts it to a quantity through the rate, then refreshes the
        ''' remainder. At rate 0, iUsedQuantity becomes 0 and the whole iQuantity counts as unused.
        ''' </summary>
        Public Property B42_iUsedNum() As Double
            Get
                Return _B42_iUsedNum
            End Get
            Set(ByVal value As Double)
                _B42_iUsedNum = FormatNumber(value, 4)
                If AutoCompute Then
                    _B41_iUsedQuantity = _B42_iUsedNum * _B21_iChangeRate
                    FormatNum()
                    _B43_iUnusedQuantity = _B22_iQuantity - _B41_iUsedQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting the unused remainder back-solves the used part as iQuantity minus it, so
        ''' iUnusedQuantity 7 out of 10 gives iUsedQuantity 3. iQuantity is never changed from this
        ''' side.
        ''' </summary>
        Public Property B43_iUnusedQuantity() As Double
            Get
                Return _B43_iUnusedQuantity
            End Get
            Set(ByVal value As Double)
                _B43_iUnusedQuantity = FormatNumber(value, 4)
                If AutoCompute Then
                    _B41_iUsedQuantity = _B22_iQuantity - _B43_iUnusedQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B44_iUnusedNum = _B43_iUnusedQuantity / _B21_iChangeRate
                        FormatNum()
                        _B42_iUsedNum = _B41_iUsedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Unused Num is converted to a quantity first, then the used part is derived from
        ''' iQuantity. iUnusedNum keeps the assigned value rather than being recomputed from the
        ''' rounded quantity.
        ''' </summary>
        Public Property B44_iUnusedNum() As Double
            Get
                Return _B44_iUnusedNum
            End Get
            Set(ByVal value As Double)
                _B44_iUnusedNum = FormatNumber(value, 4)
                If AutoCompute Then
                    _B43_iUnusedQuantity = _B44_iUnusedNum * _B21_iChangeRate
                    FormatNum()
                    _B41_iUsedQuantity = _B22_iQuantity - _B43_iUnusedQuantity
                    FormatNum()
                    If _B21_iChangeRate <> 0 Then
                        _B42_iUsedNum = _B41_iUsedQuantity / _B21_iChangeRate
                        FormatNum()
                    End If
                End If
            End Set
        End Property
        Public Property B45_iOriPrice() As Double
            Get
                Return _B45_iOriPrice
            End Get
            Set(ByVal value As Double)
                _B45_iOriPrice = FormatNumber(value, 4)
            End Set
        End Property

        ''' <summary>
        ''' 自赋值函数
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _Nuke As PropertyNuke
        ''' <summary>
        ''' Returns the wrapper made in the constructor, so every call yields the same object, bound
        ''' to this row.
        ''' </summary>
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function
        ''' <summary>
        ''' Forwarding view over a row: each property reads or writes the row's public property of
        ''' the same name, so writes still pass through its rounding and AutoCompute logic. It
        ''' covers only some of the row's fields; the warehouse name, inventory name and unit names,
        ''' for example, are absent. It adds A01_Id from the base class.
        ''' </summary>
        Public Class PropertyNuke
            Private mdl As OrdersInfo

            ''' <summary>
            ''' The constructor is Friend, so only code in the same assembly can create one; the row
            ''' passes itself in from its constructor.
            ''' </summary>
            Friend Sub New(ByVal mdl As OrdersInfo)
                Me.mdl = mdl
            End Sub

            ''' <summary>
            ''' Exposes the inherited A01_ID under the spelling A01_Id.
            ''' </summary>
            Public Property A01_Id() As Integer
                Get
                    Return mdl.A01_ID
                End Get
                Set(ByVal value As Integer)
                    mdl.A01_ID = value
                End Set
            End Property
            Public Property B01_AutoId() As Integer
                Get
                    Return mdl.B01_AutoId
                End Get
                Set(ByVal value As Integer)
                    mdl.B01_AutoId = value
                End Set
            End Property
            Public Property B02_cRowType() As String
                Get
                    Return mdl.B02_cRowType
                End Get
                Set(ByVal value As String)
                    mdl.B02_cRowType = value
                End Set
            End Property
            Public Property B03_cWhCode() As String
                Get
                    Return mdl.B03_cWhCode
                End Get
                Set(ByVal value As String)
                    mdl.B03_cWhCode = value
                End Set
            End Property
            Public Property B05_cInvCode() As String
                Get
                    Return mdl.B05_cInvCode
                End Get
                Set(ByVal value As String)
                    mdl.B05_cInvCode = value
                End Set
            End Property
            Public Property B14_cFree1() As String
                Get
                    Return mdl.B14_cFree1
                End Get
                Set(ByVal value As String)
                    mdl.B14_cFree1 = value
                End Set
            End Property
            Public Property B15_cFree2() As String
                Get
                    Return mdl.B15_cFree2
                End Get
                Set(ByVal value As String)
                    mdl.B15_cFree2 = value
                End Set
            End Property
            Public Property B16_cBatch() As String
                Get
                    Return mdl.B16_cBatch
                End Get
                Set(ByVal value As String)
                    mdl.B16_cBatch = value
                End Set
            End Property
            Public Property B19_cAssComUnitCode() As String
                Get
                    Return mdl.B19_cAssComUnitCode
                End Get
                Set(ByVal value As String)
                    mdl.B19_cAssComUnitCode = value
                End Set
            End Property
            Public Property B21_iChangeRate() As Double
                Get
                    Return mdl.B21_iChangeRate
                End Get
                Set(ByVal value As Double)
                    mdl.B21_iChangeRate = value
                End Set
            End Property
            Public Property B22_iQuantity() As Double
                Get
                    Return mdl.B22_iQuantity
                End Get
                Set(ByVal value As Double)
                    mdl.B22_iQuantity = value
                End Set
            End Property
            Public Property B23_iNum() As Double
                Get
                    Return mdl.B23_iNum
                End Get
                Set(ByVal value As Double)
                    mdl.B23_iNum = value
                End Set
            End Property
            Public Property B24_iPrice() As Double
                Get
                    Return mdl.B24_iPrice
                End Get
                Set(ByVal value As Double)
                    mdl.B24_iPrice = value
                End Set
            End Property
            Public Property B25_iMoney() As Double
                Get
                    Return mdl.B25_iMoney
                End Get
                Set(ByVal value As Double)
                    mdl.B25_iMoney = value
                End Set
            End Property
            Public Property B26_iTaxRate() As Double
                Get
                    Return mdl.B26_iTaxRate
                End Get
                Set(ByVal value As Double)
                    mdl.B26_iTaxRate = value
                End Set
            End Property
            Public Property B27_iTax() As Double
                Get
                    Return mdl.B27_iTax
                End Get
                Set(ByVal value As Double)
                    mdl.B27_iTax = value
                End Set
            End Property
            Public Property B28_iTaxPrice() As Double
                Get
                    Return mdl.B28_iTaxPrice
                End Get
                Set(ByVal value As Double)
                    mdl.B28_iTaxPrice = value
                End Set
            End Property
            Public Property B29_iTaxMoney() As Double
                Get
                    Return mdl.B29_iTaxMoney
                End Get
                Set(ByVal value As Double)
                    mdl.B29_iTaxMoney = value
                End Set
            End Property
            Public Property B30_dPlanDate() As Date
                Get
                    Return mdl.B30_dPlanDate
                End Get
                Set(ByVal value As Date)
                    mdl.B30_dPlanDate = value
                End Set
            End Property
            Public Property B31_iCheckQuantity() As Double
                Get
                    Return mdl.B31_iCheckQuantity
                End Get
                Set(ByVal value As Double)
                    mdl.B31_iCheckQuantity = value
                End Set
            End Property
            Public Property B32_iCheckNum() As Double
                Get
                    Return mdl.B32_iCheckNum
                End Get
                Set(ByVal value As Double)
                    mdl.B32_iCheckNum = value
                End Set
            End Property
            Public Property B33_iIOQuantity() As Double
                Get
                    Return mdl.B33_iIOQuantity
                End Get
                Set(ByVal value As Double)
                    mdl.B33_iIOQuantity = value
                End Set
            End Property
            Public Property B34_iIONum() As Double
                Get
                    Return mdl.B34_iIONum
                End Get
                Set(ByVal value As Double)
                    mdl.B34_iIONum = value
                End Set
            End Property
            Public Property B35_DetailId() As Integer
                Get
                    Return mdl.B35_DetailId
                End Get
                Set(ByVal value As Integer)
                    mdl.B35_DetailId = value
                End Set
            End Property
            Public Property B36_cDef1_D() As String
                Get
                    Return mdl.B36_cDef1_D
                End Get
                Set(ByVal value As String)
                    mdl.B36_cDef1_D = value
                End Set
            End Property
            Public Property B37_cDef2_D() As String
                Get
                    Return mdl.B37_cDef2_D
                End Get
                Set(ByVal value As String)
                    mdl.B37_cDef2_D = value
                End Set
            End Property
            Public Property B38_cDef3_D() As String
                Get
                    Return mdl.B38_cDef3_D
                End Get
                Set(ByVal value As String)
                    mdl.B38_cDef3_D = value
                End Set
            End Property
            Public Property B39_cDef4_D() As String
                Get
                    Return mdl.B39_cDef4_D
                End Get
                Set(ByVal value As String)
                    mdl.B39_cDef4_D = value
                End Set
            End Property
            Public Property B40_cDef5_D() As String
                Get
                    Return mdl.B40_cDef5_D
                End Get
                Set(ByVal value As String)
                    mdl.B40_cDef5_D = value
                End Set
            End Property
            Public Property B41_iUsedQuantity() As Double
                Get
                    Return mdl.B41_iUsedQuantity
                End Get
                Set(ByVal value As Double)
                    mdl.B41_iUsedQuantity = value
                End Set
            End Property
            Public Property B42_iUsedNum() As Double
                Get
                    Return mdl.B42_iUsedNum
                End Get
                Set(ByVal value As Double)
                    mdl.B42_iUsedNum = value
                End Set
            End Property
            Public Property B43_iUnusedQuantity() As Double
                Get
                    Return mdl.B43_iUnusedQuantity
                End Get
                Set(ByVal value As Double)
                    mdl.B43_iUnusedQuantity = value
                End Set
            End Property
            Public Property B44_iUnusedNum() As Double
                Get
                    Return mdl.B44_iUnusedNum
                End Get
                Set(ByVal value As Double)
                    mdl.B44_iUnusedNum = value
                End Set
            End Property
            Public Property B45_iOriPrice() As Double
                Get
                    Return mdl.B45_iOriPrice
                End Get
                Set(ByVal value As Double)
                    mdl.B45_iOriPrice = value
                End Set
            End Property
        End Class
#End Region

        ''' <summary>
        ''' One instance is shared by all rows. It is created with True, so its properties return
        ''' each field's property name as a string.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        ''' <summary>
        ''' 自获取标题
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        ''' <summary>
        ''' Created with False, so its properties return fixed Chinese display captions. PM() hands
        ''' out this single shared instance.
        ''' </summary>
        Private Shared _PM As New PropertyName(False)
        ''' <summary>
        ''' 自获取名称
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function
        ''' <summary>
        ''' Passes the same flag to the base OrderInfo.PropertyName constructor and keeps its own
        ''' copy for the B-prefixed fields added here.
        ''' </summary>
        Public Class PropertyName
            Inherits OrderInfo.PropertyName
            ''' <summary>
            ''' Chooses between identifier (True) and caption (False) for every property below.
            ''' </summary>
            Private bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                MyBase.New(bType)
                Me.bType = bType
            End Sub

            ''' <summary>
            ''' Every property here follows one pattern, so a new row field needs a matching entry
            ''' whose True branch spells the property name exactly, keeping PN's strings in step
            ''' with the row class.
            ''' </summary>
            Public ReadOnly Property B01_AutoId() As String
                Get
                    ' IIf evaluates both string constants and returns an Object, which is
                    ' converted back to String for the property. Because both branches are
                    ' constants, evaluating both has no side effects.
                    Return IIf(bType, "B01_AutoId", "子表标识")
                End Get
            End Property
            Public ReadOnly Property B02_cRowType() As String
                Get
                    Return IIf(bType, "B02_cRowType", "行类型")
                End Get
            End Property
            Public ReadOnly Property B03_cWhCode() As String
                Get
                    Return IIf(bType, "B03_cWhCode", "表体仓库编码")
                End Get
            End Property
            Public ReadOnly Property B04_cWhName() As String
                Get
                    Return IIf(bType, "B04_cWhName", "表体仓库名称")
                End Get
            End Property
            Public ReadOnly Property B05_cInvCode() As String
                Get
                    Return IIf(bType, "B05_cInvCode", "存货编码")
                End Get
            End Property
            Public ReadOnly Property B06_cInvAddCode() As String
                Get
                    Return IIf(bType, "B06_cInvAddCode", "存货代码")
                End Get
            End Property
            Public ReadOnly Property B07_cInvName() As String
                Get
                    Return IIf(bType, "B07_cInvName", "存货名称")
                End Get
            End Property
            Public ReadOnly Property B08_cInvStd() As String
                Get
                    Return IIf(bType, "B08_cInvStd", "规格型号")
                End Get
            End Property
            Public ReadOnly Property B09_cInvCCode() As String
                Get
                    Return IIf(bType, "B09_cInvCCode", "存货分类编码")
                End Get
            End Property
            Public ReadOnly Property B10_cInvCName() As String
                Get
                    Return IIf(bType, "B10_cInvCName", "存货分类名称")
                End Get
            End Property
            Public ReadOnly Property B11_cDef1_Inv() As String
                Get
                    Return IIf(bType, "B11_cDef1_Inv", "存货自定义项1")
                End Get
            End Property
            Public ReadOnly Property B12_cDef2_Inv() As String
                Get
                    Return IIf(bType, "B12_cDef2_Inv", "存货自定义项2")
                End Get
            End Property
            Public ReadOnly Property B13_cDef3_Inv() As String
                Get
                    Return IIf(bType, "B13_cDef3_Inv", "存货自定义项3")
                End Get
            End Property
            Public ReadOnly Property B14_cFree1() As String
                Get
                    Return IIf(bType, "B14_cFree1", "存货自由项1")
                End Get
            End Property
            Public ReadOnly Property B15_cFree2() As String
                Get
                    Return IIf(bType, "B15_cFree2", "存货自由项2")
                End Get
            End Property
            Public ReadOnly Property B16_cBatch() As String
                Get
                    Return IIf(bType, "B16_cBatch", "批号")
                End Get
            End Property
            Public ReadOnly Property B17_cComUnitCode() As String
                Get
                    Return IIf(bType, "B17_cComUnitCode", "主计量单位编码")
                End Get
            End Property
            Public ReadOnly Property B18_cComUnitName() As String
                Get
                    Return IIf(bType, "B18_cComUnitName", "主计量单位名称")
                End Get
            End Property
            Public ReadOnly Property B19_cAssComUnitCode() As String
                Get
                    Return IIf(bType, "B19_cAssComUnitCode", "辅计量单位编码")
                End Get
            End Property
            Public ReadOnly Property B20_cAssComUnitName() As String
                Get
                    Return IIf(bType, "B20_cAssComUnitName", "辅计量单位名称")
                End Get
            End Property
            Public ReadOnly Property B21_iChangeRate() As String
                Get
                    Return IIf(bType, "B21_iChangeRate", "换算率")
                End Get
            End Property
            Public ReadOnly Property B22_iQuantity() As String
                Get
                    Return IIf(bType, "B22_iQuantity", "数量")
                End Get
            End Property
            Public ReadOnly Property B23_iNum() As String
                Get
                    Return IIf(bType, "B23_iNum", "件数")
                End Get
            End Property
            Public ReadOnly Property B24_iPrice() As String
                Get
                    Return IIf(bType, "B24_iPrice", "单价")
                End Get
            End Property
            Public ReadOnly Property B25_iMoney() As String
                Get
                    Return IIf(bType, "B25_iMoney", "金额")
                End Get
            End Property
            Public ReadOnly Property B26_iTaxRate() As String
                Get
                    Return IIf(bType, "B26_iTaxRate", "税率")
                End Get
            End Property
            Public ReadOnly Property B27_iTax() As String
                Get
                    Return IIf(bType, "B27_iTax", "税额")
                End Get
            End Property
            Public ReadOnly Property B28_iTaxPrice() As String
                Get
                    Return IIf(bType, "B28_iTaxPrice", "含税单价")
                End Get
            End Property
            Public ReadOnly Property B29_iTaxMoney() As String
                Get
                    Return IIf(bType, "B29_iTaxMoney", "含税金额")
                End Get
            End Property
            Public ReadOnly Property B30_dPlanDate() As String
                Get
                    Return IIf(bType, "B30_dPlanDate", "计划日期")
                End Get
            End Property
            Public ReadOnly Property B31_iCheckQuantity() As String
                Get
                    Return IIf(bType, "B31_iCheckQuantity", "盘点数量")
                End Get
            End Property
            Public ReadOnly Property B32_iCheckNum() As String
                Get
                    Return IIf(bType, "B32_iCheckNum", "盘点件数")
                End Get
            End Property
            Public ReadOnly Property B33_iIOQuantity() As String
                Get
                    Return IIf(bType, "B33_iIOQuantity", "盈亏数量")
                End Get
            End Property
            Public ReadOnly Property B34_iIONum() As String
                Get
                    Return IIf(bType, "B34_iIONum", "盈亏件数")
                End Get
            End Property
            Public ReadOnly Property B35_DetailId() As String
                Get
                    Return IIf(bType, "B35_DetailId", "子表标识关联")
                End Get
            End Property
            Public ReadOnly Property B36_cDef1_D() As String
                Get
                    Return IIf(bType, "B36_cDef1_D", "表体自定义项1")
                End Get
            End Property
            Public ReadOnly Property B37_cDef2_D() As String
                Get
                    Return IIf(bType, "B37_cDef2_D", "表体自定义项2")
                End Get
            End Property
            Public ReadOnly Property B38_cDef3_D() As String
                Get
                    Return IIf(bType, "B38_cDef3_D", "表体自定义项3")
                End Get
            End Property
            Public ReadOnly Property B39_cDef4_D() As String
                Get
                    Return IIf(bType, "B39_cDef4_D", "表体自定义项4")
                End Get
            End Property
            Public ReadOnly Property B40_cDef5_D() As String
                Get
                    Return IIf(bType, "B40_cDef5_D", "表体自定义项5")
                End Get
            End Property
            Public ReadOnly Property B41_iUsedQuantity() As String
                Get
                    Return IIf(bType, "B41_iUsedQuantity", "已参照数量")
                End Get
            End Property
            Public ReadOnly Property B42_iUsedNum() As String
                Get
                    Return IIf(bType, "B42_iUsedNum", "已参照件数")
                End Get
            End Property
            Public ReadOnly Property B43_iUnusedQuantity() As String
                Get
                    Return IIf(bType, "B43_iUnusedQuantity", "未参照数量")
                End Get
            End Property
            Public ReadOnly Property B44_iUnusedNum() As String
                Get
                    Return IIf(bType, "B44_iUnusedNum", "未参照件数")
                End Get
            End Property
            Public ReadOnly Property B45_iOriPrice() As String
                Get
                    Return IIf(bType, "B45_iOriPrice", "原单价")
                End Get
            End Property
        End Class

#End Region

    End Class
End Namespace
