' Holds one detail line of a stock document: the document, warehouse, item, batch, unit, quantity,
' price, amount and two sub-table ids. Each value sits in a private field behind a property. Only
' the quantity, price and amount setters do any work: they pass the value through
' ConvertData.FormatNumber from the imported Common namespace before storing it. Each instance
' carries a PropertyNuke object bound to itself that forwards a subset of the properties, so
' writes through it reach the same fields and the same setters. Two shared PropertyName instances
' map every property to its identifier text or its Chinese caption, and DetailInfoCollection is a
' typed list of these records.
Imports Common

Namespace IA

''' <summary>
''' Mutable record with no constructor logic of its own. Callers must fill every value they need
''' before use, because a new instance reads Nothing for strings, 0 for numbers, False for the two
''' flags and DateTime.MinValue for the two dates.
''' </summary>
Public Class DetailInfo

    ''' <summary>
    ''' Fields run in A01 to A33 order. The same prefix and name recur in the property names, in
    ''' PropertyNuke and in the identifier strings returned by PropertyName, so renaming one field
    ''' means renaming it in all four places.
    ''' </summary>
    Private _A01_Id As Integer '编号
    Private _A02_cCode As String '单据号
    Private _A03_cVouchType As String '单据类型
    ''' <summary>
    ''' Defaults to False on a new record, as does the next flag. Neither flag is read by any other
    ''' member here.
    ''' </summary>
    Private _A04_bRed As Boolean '是否红字
    Private _A05_bRdFlag As Boolean '收发标识
    Private _A06_cSource As String '单据来源
    Private _A07_cBusCode As String '业务号
    ''' <summary>
    ''' DateTime is a value type, so an unset document date reads as DateTime.MinValue, not Nothing.
    ''' The accounting date below behaves the same.
    ''' </summary>
    Private _A08_dDate As DateTime '单据日期
    Private _A09_cMemo As String '备注
    Private _A10_cMaker As String '制单人
    Private _A11_cAccounter As String '记帐人
    Private _A12_dAccountDate As DateTime '记帐日期
    Private _A13_cWhCode As String '仓库编码
    Private _A14_cWhName As String '仓库名称
    Private _A15_cInvCode As String '存货编码
    Private _A16_cInvAddCode As String '存货代码
    Private _A17_cInvName As String '存货名称
    Private _A18_cInvStd As String '规格型号
    Private _A19_cInvCCode As String '存货分类编码
    Private _A20_cInvCName As String '存货分类名称
    Private _A21_cDef1_Inv As String '存货自定义项1
    Private _A22_cDef2_Inv As String '存货自定义项2
    Private _A23_cDef3_Inv As String '存货自定义项3
    Private _A24_cFree1 As String '存货自由项1
    Private _A25_cFree2 As String '存货自由项2
    Private _A26_cBatch As String '批号
    Private _A27_cComUnitCode As String '单位编码
    Private _A28_cComUnitName As String '单位名称
    ''' <summary>
    ''' Holds the result of the setter's FormatNumber call rather than the raw number assigned, so
    ''' reading it back may not give exactly what was set.
    ''' </summary>
    Private _A29_iQuantity As Double '数量
    Private _A30_iPrice As Double '单价
    ''' <summary>
    ''' Uses 2 as the digit argument, where quantity and price use 4. Nothing in this class derives
    ''' it from quantity and price, so keeping the three consistent is the caller's job.
    ''' </summary>
    Private _A31_iMoney As Double '金额
    ''' <summary>
    ''' Zero when unset. Like the adjustment id below, it is only stored, and no member here looks
    ''' anything up with it.
    ''' </summary>
    Private _A32_ChuRuId As Integer '出入库子表标识
    Private _A33_JustId As Integer '调整单子表标识

    ''' <summary>
    ''' Plain pass-through property. Every setter here except the three numeric ones stores its
    ''' value unchanged and does no validation, so empty strings and Nothing are kept as given.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property
    Public Property A02_cCode() As String
        Get
            Return _A02_cCode
        End Get
        Set(ByVal Value As String)
            _A02_cCode = Value
        End Set
    End Property
    Public Property A03_cVouchType() As String
        Get
            Return _A03_cVouchType
        End Get
        Set(ByVal Value As String)
            _A03_cVouchType = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given. Nothing in this class changes the sign of quantity, price or amount based
    ''' on this flag.
    ''' </summary>
    Public Property A04_bRed() As Boolean
        Get
            Return _A04_bRed
        End Get
        Set(ByVal Value As Boolean)
            _A04_bRed = Value
        End Set
    End Property
    Public Property A05_bRdFlag() As Boolean
        Get
            Return _A05_bRdFlag
        End Get
        Set(ByVal Value As Boolean)
            _A05_bRdFlag = Value
        End Set
    End Property
    Public Property A06_cSource() As String
        Get
            Return _A06_cSource
        End Get
        Set(ByVal Value As String)
            _A06_cSource = Value
        End Set
    End Property
    Public Property A07_cBusCode() As String
        Get
            Return _A07_cBusCode
        End Get
        Set(ByVal Value As String)
            _A07_cBusCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts any DateTime, including MinValue. No ordering against the accounting date is
    ''' checked.
    ''' </summary>
    Public Property A08_dDate() As DateTime
        Get
            Return _A08_dDate
        End Get
        Set(ByVal Value As DateTime)
            _A08_dDate = Value
        End Set
    End Property
    Public Property A09_cMemo() As String
        Get
            Return _A09_cMemo
        End Get
        Set(ByVal Value As String)
            _A09_cMemo = Value
        End Set
    End Property
    Public Property A10_cMaker() As String
        Get
            Return _A10_cMaker
        End Get
        Set(ByVal Value As String)
            _A10_cMaker = Value
        End Set
    End Property
    Public Property A11_cAccounter() As String
        Get
            Return _A11_cAccounter
        End Get
        Set(ByVal Value As String)
            _A11_cAccounter = Value
        End Set
    End Property
    Public Property A12_dAccountDate() As DateTime
        Get
            Return _A12_dAccountDate
        End Get
        Set(ByVal Value As DateTime)
            _A12_dAccountDate = Value
        End Set
    End Property
    Public Property A13_cWhCode() As String
        Get
            Return _A13_cWhCode
        End Get
        Set(ByVal Value As String)
            _A13_cWhCode = Value
        End Set
    End Property
    Public Property A14_cWhName() As String
        Get
            Return _A14_cWhName
        End Get
        Set(ByVal Value As String)
            _A14_cWhName = Value
        End Set
    End Property
    Public Property A15_cInvCode() As String
        Get
            Return _A15_cInvCode
        End Get
        Set(ByVal Value As String)
            _A15_cInvCode = Value
        End Set
    End Property
    Public Property A16_cInvAddCode() As String
        Get
            Return _A16_cInvAddCode
        End Get
        Set(ByVal Value As String)
            _A16_cInvAddCode = Value
        End Set
    End Property
    Public Property A17_cInvName() As String
        Get
            Return _A17_cInvName
        End Get
        Set(ByVal Value As String)
            _A17_cInvName = Value
        End Set
    End Property
    Public Property A18_cInvStd() As String
        Get
            Return _A18_cInvStd
        End Get
        Set(ByVal Value As String)
            _A18_cInvStd = Value
        End Set
    End Property
    Public Property A19_cInvCCode() As String
        Get
            Return _A19_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A19_cInvCCode = Value
        End Set
    End Property
    Public Property A20_cInvCName() As String
        Get
            Return _A20_cInvCName
        End Get
        Set(ByVal Value As String)
            _A20_cInvCName = Value
        End Set
    End Property
    Public Property A21_cDef1_Inv() As String
        Get
            Return _A21_cDef1_Inv
        End Get
        Set(ByVal Value As String)
            _A21_cDef1_Inv = Value
        End Set
    End Property
    Public Property A22_cDef2_Inv() As String
        Get
            Return _A22_cDef2_Inv
        End Get
        Set(ByVal Value As String)
            _A22_cDef2_Inv = Value
        End Set
    End Property
    Public Property A23_cDef3_Inv() As String
        Get
            Return _A23_cDef3_Inv
        End Get
        Set(ByVal Value As String)
            _A23_cDef3_Inv = Value
        End Set
    End Property
    Public Property A24_cFree1() As String
        Get
            Return _A24_cFree1
        End Get
        Set(ByVal Value As String)
            _A24_cFree1 = Value
        End Set
    End Property
    Public Property A25_cFree2() As String
        Get
            Return _A25_cFree2
        End Get
        Set(ByVal Value As String)
            _A25_cFree2 = Value
        End Set
    End Property
    Public Property A26_cBatch() As String
        Get
            Return _A26_cBatch
        End Get
        Set(ByVal Value As String)
            _A26_cBatch = Value
        End Set
    End Property
    Public Property A27_cComUnitCode() As String
        Get
            Return _A27_cComUnitCode
        End Get
        Set(ByVal Value As String)
            _A27_cComUnitCode = Value
        End Set
    End Property
    Public Property A28_cComUnitName() As String
        Get
            Return _A28_cComUnitName
        End Get
        Set(ByVal Value As String)
            _A28_cComUnitName = Value
        End Set
    End Property
    Public Property A29_iQuantity() As Double
        Get
            Return _A29_iQuantity
        End Get
        Set(ByVal Value As Double)
            ' Value goes to ConvertData.FormatNumber with 4 and an empty string as the other
            ' arguments, and the stored value is whatever that call returns. The getter then
            ' returns that stored value, not the number originally passed in.
            _A29_iQuantity = ConvertData.FormatNumber(Value, 4, "")
        End Set
    End Property
    Public Property A30_iPrice() As Double
        Get
            Return _A30_iPrice
        End Get
        Set(ByVal Value As Double)
            ' Same path as quantity, with 4 as the digit argument. Writes through PropertyNuke
            ' reach this line too, because the forwarder calls this property.
            _A30_iPrice = ConvertData.FormatNumber(Value, 4, "")
        End Set
    End Property
    Public Property A31_iMoney() As Double
        Get
            Return _A31_iMoney
        End Get
        Set(ByVal Value As Double)
            ' Same path with 2 as the digit argument, so the amount is held at a coarser precision
            ' than quantity and price.
            _A31_iMoney = ConvertData.FormatNumber(Value, 2, "")
        End Set
    End Property
    Public Property A32_ChuRuId() As Integer
        Get
            Return _A32_ChuRuId
        End Get
        Set(ByVal Value As Integer)
            _A32_ChuRuId = Value
        End Set
    End Property
    Public Property A33_JustId() As Integer
        Get
            Return _A33_JustId
        End Get
        Set(ByVal Value As Integer)
            _A33_JustId = Value
        End Set
    End Property

    ''' <summary>
    ''' The field initializer runs during construction of each DetailInfo, so every instance gets
    ''' its own PropertyNuke bound to that same instance.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Forwarding view over one DetailInfo that exposes a subset of its properties. A14, A16 to
    ''' A23, A27 and A28 have no accessor here. Each accessor goes through the outer public property
    ''' rather than the field, so the quantity, price and amount setters still apply their
    ''' FormatNumber step.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As DetailInfo
        ''' <summary>
        ''' Friend constructor, so only code in the same assembly can bind a PropertyNuke to a
        ''' record. It keeps the reference, so reads through it see changes made directly on the
        ''' record and the other way round.
        ''' </summary>
        Friend Sub New(ByVal mdl As DetailInfo)
            Me.mdl = mdl
        End Sub

        ''' <summary>
        ''' Each accessor in this class reads or writes the matching property of the bound record
        ''' and holds no state of its own.
        ''' </summary>
        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property
        Public Property A02_cCode() As String
            Get
                Return mdl.A02_cCode
            End Get
            Set(ByVal Value As String)
                mdl.A02_cCode = Value
            End Set
        End Property
        Public Property A03_cVouchType() As String
            Get
                Return mdl.A03_cVouchType
            End Get
            Set(ByVal Value As String)
                mdl.A03_cVouchType = Value
            End Set
        End Property
        Public Property A04_bRed() As Boolean
            Get
                Return mdl.A04_bRed
            End Get
            Set(ByVal Value As Boolean)
                mdl.A04_bRed = Value
            End Set
        End Property
        Public Property A05_bRdFlag() As Boolean
            Get
                Return mdl.A05_bRdFlag
            End Get
            Set(ByVal Value As Boolean)
                mdl.A05_bRdFlag = Value
            End Set
        End Property
        Public Property A06_cSource() As String
            Get
                Return mdl.A06_cSource
            End Get
            Set(ByVal Value As String)
                mdl.A06_cSource = Value
            End Set
        End Property
        Public Property A07_cBusCode() As String
            Get
                Return mdl.A07_cBusCode
            End Get
            Set(ByVal Value As String)
                mdl.A07_cBusCode = Value
            End Set
        End Property
        Public Property A08_dDate() As DateTime
            Get
                Return mdl.A08_dDate
            End Get
            Set(ByVal Value As DateTime)
                mdl.A08_dDate = Value
            End Set
        End Property
        Public Property A09_cMemo() As String
            Get
                Return mdl.A09_cMemo
            End Get
            Set(ByVal Value As String)
                mdl.A09_cMemo = Value
            End Set
        End Property
        Public Property A10_cMaker() As String
            Get
                Return mdl.A10_cMaker
            End Get
            Set(ByVal Value As String)
                mdl.A10_cMaker = Value
            End Set
        End Property
        Public Property A11_cAccounter() As String
            Get
                Return mdl.A11_cAccounter
            End Get
            Set(ByVal Value As String)
                mdl.A11_cAccounter = Value
            End Set
        End Property
        Public Property A12_dAccountDate() As DateTime
            Get
                Return mdl.A12_dAccountDate
            End Get
            Set(ByVal Value As DateTime)
                mdl.A12_dAccountDate = Value
            End Set
        End Property
        Public Property A13_cWhCode() As String
            Get
                Return mdl.A13_cWhCode
            End Get
            Set(ByVal Value As String)
                mdl.A13_cWhCode = Value
            End Set
        End Property
        ''' <summary>
        ''' A14_cWhName is skipped between the warehouse code and the item code, so the warehouse
        ''' name cannot be read or set through this view.
        ''' </summary>
        Public Property A15_cInvCode() As String
            Get
                Return mdl.A15_cInvCode
            End Get
            Set(ByVal Value As String)
                mdl.A15_cInvCode = Value
            End Set
        End Property
        ''' <summary>
        ''' Jumps from A15 to A24. The item name, specification, category and custom fields A16 to
        ''' A23 are reachable only on the record itself.
        ''' </summary>
        Public Property A24_cFree1() As String
            Get
                Return mdl.A24_cFree1
            End Get
            Set(ByVal Value As String)
                mdl.A24_cFree1 = Value
            End Set
        End Property
        Public Property A25_cFree2() As String
            Get
                Return mdl.A25_cFree2
            End Get
            Set(ByVal Value As String)
                mdl.A25_cFree2 = Value
            End Set
        End Property
        Public Property A26_cBatch() As String
            Get
                Return mdl.A26_cBatch
            End Get
            Set(ByVal Value As String)
                mdl.A26_cBatch = Value
            End Set
        End Property
        ''' <summary>
        ''' A write here ends in DetailInfo.A29_iQuantity's setter, so it stores the same
        ''' FormatNumber result as setting the value on the record directly.
        ''' </summary>
        Public Property A29_iQuantity() As Double
            Get
                Return mdl.A29_iQuantity
            End Get
            Set(ByVal Value As Double)
                mdl.A29_iQuantity = Value
            End Set
        End Property
        Public Property A30_iPrice() As Double
            Get
                Return mdl.A30_iPrice
            End Get
            Set(ByVal Value As Double)
                mdl.A30_iPrice = Value
            End Set
        End Property
        ''' <summary>
        ''' Goes through the record's amount setter, so the 2-digit argument applies here as well.
        ''' </summary>
        Public Property A31_iMoney() As Double
            Get
                Return mdl.A31_iMoney
            End Get
            Set(ByVal Value As Double)
                mdl.A31_iMoney = Value
            End Set
        End Property
        ''' <summary>
        ''' Both sub-table ids are forwarded, while the unit code and unit name before quantity are
        ''' not.
        ''' </summary>
        Public Property A32_ChuRuId() As Integer
            Get
                Return mdl.A32_ChuRuId
            End Get
            Set(ByVal Value As Integer)
                mdl.A32_ChuRuId = Value
            End Set
        End Property
        Public Property A33_JustId() As Integer
            Get
                Return mdl.A33_JustId
            End Get
            Set(ByVal Value As Integer)
                mdl.A33_JustId = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shared instance built with True, so its getters return the identifier text, such as
    ''' "A01_Id". One instance serves every record.
    ''' </summary>
    Public Shared PN As New PropertyName(True)
    ''' <summary>
    ''' Shared instance built with False, so its getters return the Chinese caption for each
    ''' property, the same text as the matching field comment.
    ''' </summary>
    Public Shared PM As New PropertyName(False)
    ''' <summary>
    ''' Unlike PropertyNuke, it covers all 33 properties. Each getter chooses between two string
    ''' literals by the flag passed to the constructor.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
        ''' <summary>
        ''' Friend constructor, so outside this assembly the two shared instances are the only ones
        ''' available.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        ''' <summary>
        ''' The identifier string is a literal, not derived from the property itself, so a rename of
        ''' the property must also update this text. If it is not updated, code matching on it will
        ''' stop finding the field.
        ''' </summary>
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both arguments and returns Object, which is converted to String on
                ' return. Both arguments are literals, so evaluating both has no side effect.
                ' Every getter below repeats this pattern.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cCode() As String
            Get
                Return IIf(bType, "A02_cCode", "单据号")
            End Get
        End Property
        Public ReadOnly Property A03_cVouchType() As String
            Get
                Return IIf(bType, "A03_cVouchType", "单据类型")
            End Get
        End Property
        Public ReadOnly Property A04_bRed() As String
            Get
                Return IIf(bType, "A04_bRed", "是否红字")
            End Get
        End Property
        Public ReadOnly Property A05_bRdFlag() As String
            Get
                Return IIf(bType, "A05_bRdFlag", "收发标识")
            End Get
        End Property
        Public ReadOnly Property A06_cSource() As String
            Get
                Return IIf(bType, "A06_cSource", "单据来源")
            End Get
        End Property
        Public ReadOnly Property A07_cBusCode() As String
            Get
                Return IIf(bType, "A07_cBusCode", "业务号")
            End Get
        End Property
        Public ReadOnly Property A08_dDate() As String
            Get
                Return IIf(bType, "A08_dDate", "单据日期")
            End Get
        End Property
        Public ReadOnly Property A09_cMemo() As String
            Get
                Return IIf(bType, "A09_cMemo", "备注")
            End Get
        End Property
        Public ReadOnly Property A10_cMaker() As String
            Get
                Return IIf(bType, "A10_cMaker", "制单人")
            End Get
        End Property
        Public ReadOnly Property A11_cAccounter() As String
            Get
                Return IIf(bType, "A11_cAccounter", "记帐人")
            End Get
        End Property
        Public ReadOnly Property A12_dAccountDate() As String
            Get
                Return IIf(bType, "A12_dAccountDate", "记帐日期")
            End Get
        End Property
        Public ReadOnly Property A13_cWhCode() As String
            Get
                Return IIf(bType, "A13_cWhCode", "仓库编码")
            End Get
        End Property
        Public ReadOnly Property A14_cWhName() As String
            Get
                Return IIf(bType, "A14_cWhName", "仓库名称")
            End Get
        End Property
        Public ReadOnly Property A15_cInvCode() As String
            Get
                Return IIf(bType, "A15_cInvCode", "存货编码")
            End Get
        End Property
        Public ReadOnly Property A16_cInvAddCode() As String
            Get
                Return IIf(bType, "A16_cInvAddCode", "存货代码")
            End Get
        End Property
        Public ReadOnly Property A17_cInvName() As String
            Get
                Return IIf(bType, "A17_cInvName", "存货名称")
            End Get
        End Property
        Public ReadOnly Property A18_cInvStd() As String
            Get
                Return IIf(bType, "A18_cInvStd", "规格型号")
            End Get
        End Property
        Public ReadOnly Property A19_cInvCCode() As String
            Get
                Return IIf(bType, "A19_cInvCCode", "存货分类编码")
            End Get
        End Property
        Public ReadOnly Property A20_cInvCName() As String
            Get
                Return IIf(bType, "A20_cInvCName", "存货分类名称")
            End Get
        End Property
        Public ReadOnly Property A21_cDef1_Inv() As String
            Get
                Return IIf(bType, "A21_cDef1_Inv", "存货自定义项1")
            End Get
        End Property
        Public ReadOnly Property A22_cDef2_Inv() As String
            Get
                Return IIf(bType, "A22_cDef2_Inv", "存货自定义项2")
            End Get
        End Property
        Public ReadOnly Property A23_cDef3_Inv() As String
            Get
                Return IIf(bType, "A23_cDef3_Inv", "存货自定义项3")
            End Get
        End Property
        Public ReadOnly Property A24_cFree1() As String
            Get
                Return IIf(bType, "A24_cFree1", "存货自由项1")
            End Get
        End Property
        Public ReadOnly Property A25_cFree2() As String
            Get
                Return IIf(bType, "A25_cFree2", "存货自由项2")
            End Get
        End Property
        Public ReadOnly Property A26_cBatch() As String
            Get
                Return IIf(bType, "A26_cBatch", "批号")
            End Get
        End Property
        ''' <summary>
        ''' Unit code and unit name appear here even though PropertyNuke has no accessor for them,
        ''' so a name lookup does not imply a forwarder exists.
        ''' </summary>
        Public ReadOnly Property A27_cComUnitCode() As String
            Get
                Return IIf(bType, "A27_cComUnitCode", "单位编码")
            End Get
        End Property
        Public ReadOnly Property A28_cComUnitName() As String
            Get
                Return IIf(bType, "A28_cComUnitName", "单位名称")
            End Get
        End Property
        Public ReadOnly Property A29_iQuantity() As String
            Get
                Return IIf(bType, "A29_iQuantity", "数量")
            End Get
        End Property
        Public ReadOnly Property A30_iPrice() As String
            Get
                Return IIf(bType, "A30_iPrice", "单价")
            End Get
        End Property
        Public ReadOnly Property A31_iMoney() As String
            Get
                Return IIf(bType, "A31_iMoney", "金额")
            End Get
        End Property
        Public ReadOnly Property A32_ChuRuId() As String
            Get
                Return IIf(bType, "A32_ChuRuId", "出入库子表标识")
            End Get
        End Property
        ''' <summary>
        ''' Last entry, matching the last field. A new field needs its own getter added here as well
        ''' as in the record.
        ''' </summary>
        Public ReadOnly Property A33_JustId() As String
            Get
                Return IIf(bType, "A33_JustId", "调整单子表标识")
            End Get
        End Property
    End Class

End Class

''' <summary>
''' Typed list of DetailInfo with no added members. Add, Remove, indexing and enumeration come from
''' Collection(Of DetailInfo), which accepts Nothing and the same record added more than once.
''' </summary>
Public Class DetailInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of DetailInfo)
End Class

End Namespace
