' Holds one voucher header record as 61 numbered, typed properties, each backed by a private field
' and set without checks, except the two money amounts, which go through ConvertData.FormatNumber.
' Two shared PropertyName objects turn each property into a string: one gives the property's own
' identifier and the other its Chinese caption, so callers can name columns or label a grid
' without typing those strings out. Each OrderInfo also builds its own PropertyNuke in the
' constructor, which reads and writes through to that same instance but exposes only a subset of
' the properties. No field is tied to another, so a code, its matching name, a status flag and its
' date are each kept in step by the caller.
Imports Common

Namespace Order.CommonOrder
''' <summary>
''' A plain data holder whose only behaviour sits in the setters of A58_iMoney and
''' A61_iReceiveMoney. Until a field is set it keeps the .NET default: Integer and Double fields are
''' 0, Boolean fields are False, String fields are Nothing (not an empty string), and Date fields
''' are Date.MinValue.
''' </summary>
Public Class OrderInfo

    ''' <summary>
    ''' The wrapper has to be created here and not lazily, because Nuke() only returns the stored
    ''' reference and would hand back Nothing if this constructor were skipped or bypassed.
    ''' </summary>
    Public Sub New()
        ' Passing Me binds the wrapper to this exact instance, so a value written through Nuke()
        ' is read back at once from the OrderInfo properties, and the other way round; nothing is
        ' copied between them.
        Me._Nuke = New PropertyNuke(Me)
    End Sub

    Private _Nuke As PropertyNuke
    ''' <summary>
    ''' Returns the same PropertyNuke object on every call for the life of this instance, so callers
    ''' may keep the reference and still stay in step with the record.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return Me._Nuke
    End Function

    ''' <summary>
    ''' Shared, so a single instance is built once when the type is first used and is then reused by
    ''' every caller; True makes each of its properties return the identifier text, for example
    ''' "A08_dDate".
    ''' </summary>
    Private Shared _PN As PropertyName = New PropertyName(True)
    ''' <summary>
    ''' Built with False, so each property returns the Chinese caption instead, for example "单据日期"
    ''' for A08_dDate; it holds no per-record state, so one shared copy serves all OrderInfo
    ''' objects.
    ''' </summary>
    Private Shared _PM As PropertyName = New PropertyName(False)
    ''' <summary>
    ''' Gives the identifier-name map, for example OrderInfo.PN().A13_cCusCode returns
    ''' "A13_cCusCode", which matches the OrderInfo property name letter for letter and suits column
    ''' keys or reflection lookups.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return OrderInfo._PN
    End Function

    ''' <summary>
    ''' Gives the caption map, for example OrderInfo.PM().A13_cCusCode returns "客户编码"; use it for
    ''' headers or labels where a person reads the text, not for keys.
    ''' </summary>
    Public Shared Function PM() As PropertyName
        Return OrderInfo._PM
    End Function

    '主表标识
    Private _A01_ID As Integer
    '主表标识
    '单据号
    Private _A02_cCode As String
    '单据号
    '单据类型
    Private _A03_cVouchType As String
    '单据类型
    '是否红字
    Private _A04_bRed As Boolean
    '是否红字
    '收发标识
    Private _A05_bRdFlag As Boolean
    '收发标识
    '单据来源
    Private _A06_cSource As String
    '单据来源
    '业务号
    Private _A07_cBusCode As String
    '业务号
    '单据日期
    Private _A08_dDate As Date
    '单据日期
    '表头仓库编码
    Private _A09_cWhCode As String
    '表头仓库编码
    '表头仓库名称
    Private _A10_cWhName As String
    '表头仓库名称
    '表头仓库编码2
    Private _A11_cWhCode2 As String
    '表头仓库编码2
    '表头仓库名称2
    Private _A12_cWhName2 As String
    '表头仓库名称2
    '客户编码
    Private _A13_cCusCode As String
    '客户编码
    '客户名称
    Private _A14_cCusName As String
    '客户名称
    '客户简称
    Private _A15_cCusAbbName As String
    '客户简称
    '客户分类编码
    Private _A16_cCusCCode As String
    '客户分类编码
    '客户分类名称
    Private _A17_cCusCName As String
    '客户分类名称
    '客户自定义项1
    Private _A18_cDef1_Cus As String
    '客户自定义项1
    '客户自定义项2
    Private _A19_cDef2_Cus As String
    '客户自定义项2
    '客户自定义项3
    Private _A20_cDef3_Cus As String
    '客户自定义项3
    '供应商编码
    Private _A21_cVenCode As String
    '供应商编码
    '供应商名称
    Private _A22_cVenName As String
    '供应商名称
    '供应商简称
    Private _A23_cVenAbbName As String
    '供应商简称
    '供应商分类编码
    Private _A24_cVenCCode As String
    '供应商分类编码
    '供应商分类名称
    Private _A25_cVenCName As String
    '供应商分类名称
    '供应商自定义项1
    Private _A26_cDef1_Ven As String
    '供应商自定义项1
    '供应商自定义项2
    Private _A27_cDef2_Ven As String
    '供应商自定义项2
    '供应商自定义项3
    Private _A28_cDef3_Ven As String
    '供应商自定义项3
    '销售类型编码
    Private _A29_cSTCode As String
    '销售类型编码
    '销售类型名称
    Private _A30_cSTName As String
    '销售类型名称
    '采购类型编码
    Private _A31_cPTCode As String
    '采购类型编码
    '采购类型名称
    Private _A32_cPTName As String
    '采购类型名称
    '部门编码
    Private _A33_cDepCode As String
    '部门编码
    '部门名称
    Private _A34_cDepName As String
    '部门名称
    '业务员编码
    Private _A35_cPsnCode As String
    '业务员编码
    '业务员
    Private _A36_cPsnName As String
    '业务员
    '出库类别编码
    Private _A37_cORdCode As String
    '出库类别编码
    '出库类别名称
    Private _A38_cORdName As String
    '出库类别名称
    '入库类别编码
    Private _A39_cIRdCode As String
    '入库类别编码
    '入库类别名称
    Private _A40_cIRdName As String
    '入库类别名称
    '备注
    Private _A41_cMemo As String
    '备注
    '制单人
    Private _A42_cMaker As String
    '制单人
    '审核人
    Private _A43_cChecker As String
    '审核人
    '审核日期
    Private _A44_dCheckDate As Date
    '审核日期
    '关闭人
    Private _A45_cCloser As String
    '关闭人
    '关闭日期
    Private _A46_dCloseDate As Date
    '关闭日期
    '记帐人
    Private _A47_cAccounter As String
    '记帐人
    '记帐日期
    Private _A48_dAccountDate As Date
    '记帐日期
    '模板标识
    Private _A49_TemplateId As Integer
    '模板标识
    '表头自定义项1
    Private _A50_cDef1_M As String
    '表头自定义项1
    '表头自定义项2
    Private _A51_cDef2_M As String
    '表头自定义项2
    '表头自定义项3
    Private _A52_cDef3_M As String
    '表头自定义项3
    '表头自定义项4
    Private _A53_cDef4_M As String
    '表头自定义项4
    '表头自定义项5
    Private _A54_cDef5_M As String
    '表头自定义项5
    '是否已审核
    Private _A55_bChecked As Boolean
    '是否已审核
    '是否已关闭
    Private _A56_bClosed As Boolean
    '是否已关闭
    '是否已记帐
    Private _A57_bAccounted As Boolean
    '是否已记帐
    '单据金额
    Private _A58_iMoney As Double
    '单据金额
    '年
    Private _A59_iYear As Integer
    '年
    '月
    Private _A60_iMonth As Integer
    '月
    '本次收款
    Private _A61_iReceiveMoney As Double
    '本次收款
    Public Property A01_ID As Integer
        Get
            ' Returns 0 on a new record until something assigns it; the getter does no lookup, so
            ' a 0 here may equally mean the record was never loaded or was given no identifier.
            Return _A01_ID
        End Get
        Set(value As Integer)
            _A01_ID = value
        End Set
    End Property
    ''' <summary>
    ''' A new record returns Nothing here, not an empty string, so a caller that calls string
    ''' methods on it without a check will throw a NullReferenceException.
    ''' </summary>
    Public Property A02_cCode As String
        Get
            Return _A02_cCode
        End Get
        Set(value As String)
            _A02_cCode = value
        End Set
    End Property
    Public Property A03_cVouchType As String
        Get
            Return _A03_cVouchType
        End Get
        Set(value As String)
            _A03_cVouchType = value
        End Set
    End Property
    ''' <summary>
    ''' Like every Boolean field here it starts as False, so an unset record reads as not red; the
    ''' setter cannot tell that apart from an explicit False.
    ''' </summary>
    Public Property A04_bRed As Boolean
        Get
            Return _A04_bRed
        End Get
        Set(value As Boolean)
            _A04_bRed = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a plain Boolean with no mapping of its own; any meaning of True and False comes
    ''' from the code that fills it.
    ''' </summary>
    Public Property A05_bRdFlag As Boolean
        Get
            Return _A05_bRdFlag
        End Get
        Set(value As Boolean)
            _A05_bRdFlag = value
        End Set
    End Property
    Public Property A06_cSource As String
        Get
            Return _A06_cSource
        End Get
        Set(value As String)
            _A06_cSource = value
        End Set
    End Property
    Public Property A07_cBusCode As String
        Get
            Return _A07_cBusCode
        End Get
        Set(value As String)
            _A07_cBusCode = value
        End Set
    End Property
    ''' <summary>
    ''' A Date cannot be Nothing, so an unset value is Date.MinValue (1 January of year 1); callers
    ''' that test for "no date" must compare against that value.
    ''' </summary>
    Public Property A08_dDate As Date
        Get
            Return _A08_dDate
        End Get
        Set(value As Date)
            _A08_dDate = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the code does not look up or clear A10_cWhName, so the two can drift apart; whoever
    ''' loads the record fills both.
    ''' </summary>
    Public Property A09_cWhCode As String
        Get
            Return _A09_cWhCode
        End Get
        Set(value As String)
            _A09_cWhCode = value
        End Set
    End Property
    ''' <summary>
    ''' Kept separately from the warehouse code; PropertyNuke gives no access to it, so code holding
    ''' only the wrapper cannot read or change this name.
    ''' </summary>
    Public Property A10_cWhName As String
        Get
            Return _A10_cWhName
        End Get
        Set(value As String)
            _A10_cWhName = value
        End Set
    End Property
    ''' <summary>
    ''' The second warehouse pair works like the first: the code is reachable through PropertyNuke
    ''' and the name A12_cWhName2 is reachable only on OrderInfo itself.
    ''' </summary>
    Public Property A11_cWhCode2 As String
        Get
            Return _A11_cWhCode2
        End Get
        Set(value As String)
            _A11_cWhCode2 = value
        End Set
    End Property
    Public Property A12_cWhName2 As String
        Get
            Return _A12_cWhName2
        End Get
        Set(value As String)
            _A12_cWhName2 = value
        End Set
    End Property
    ''' <summary>
    ''' The customer code is the only customer field the wrapper passes through; the name, short
    ''' name, class fields and the three customer custom fields that follow are set only on
    ''' OrderInfo.
    ''' </summary>
    Public Property A13_cCusCode As String
        Get
            Return _A13_cCusCode
        End Get
        Set(value As String)
            _A13_cCusCode = value
        End Set
    End Property
    Public Property A14_cCusName As String
        Get
            Return _A14_cCusName
        End Get
        Set(value As String)
            _A14_cCusName = value
        End Set
    End Property
    Public Property A15_cCusAbbName As String
        Get
            Return _A15_cCusAbbName
        End Get
        Set(value As String)
            _A15_cCusAbbName = value
        End Set
    End Property
    Public Property A16_cCusCCode As String
        Get
            Return _A16_cCusCCode
        End Get
        Set(value As String)
            _A16_cCusCCode = value
        End Set
    End Property
    Public Property A17_cCusCName As String
        Get
            Return _A17_cCusCName
        End Get
        Set(value As String)
            _A17_cCusCName = value
        End Set
    End Property
    ''' <summary>
    ''' The custom fields take any string, including Nothing or text of any length; nothing here
    ''' trims them or checks their length.
    ''' </summary>
    Public Property A18_cDef1_Cus As String
        Get
            Return _A18_cDef1_Cus
        End Get
        Set(value As String)
            _A18_cDef1_Cus = value
        End Set
    End Property
    Public Property A19_cDef2_Cus As String
        Get
            Return _A19_cDef2_Cus
        End Get
        Set(value As String)
            _A19_cDef2_Cus = value
        End Set
    End Property
    Public Property A20_cDef3_Cus As String
        Get
            Return _A20_cDef3_Cus
        End Get
        Set(value As String)
            _A20_cDef3_Cus = value
        End Set
    End Property
    ''' <summary>
    ''' The vendor fields follow the customer pattern: this code is exposed through PropertyNuke,
    ''' while A22 to A28 are kept only on OrderInfo.
    ''' </summary>
    Public Property A21_cVenCode As String
        Get
            Return _A21_cVenCode
        End Get
        Set(value As String)
            _A21_cVenCode = value
        End Set
    End Property
    Public Property A22_cVenName As String
        Get
            Return _A22_cVenName
        End Get
        Set(value As String)
            _A22_cVenName = value
        End Set
    End Property
    Public Property A23_cVenAbbName As String
        Get
            Return _A23_cVenAbbName
        End Get
        Set(value As String)
            _A23_cVenAbbName = value
        End Set
    End Property
    Public Property A24_cVenCCode As String
        Get
            Return _A24_cVenCCode
        End Get
        Set(value As String)
            _A24_cVenCCode = value
        End Set
    End Property
    Public Property A25_cVenCName As String
        Get
            Return _A25_cVenCName
        End Get
        Set(value As String)
            _A25_cVenCName = value
        End Set
    End Property
    Public Property A26_cDef1_Ven As String
        Get
            Return _A26_cDef1_Ven
        End Get
        Set(value As String)
            _A26_cDef1_Ven = value
        End Set
    End Property
    Public Property A27_cDef2_Ven As String
        Get
            Return _A27_cDef2_Ven
        End Get
        Set(value As String)
            _A27_cDef2_Ven = value
        End Set
    End Property
    Public Property A28_cDef3_Ven As String
        Get
            Return _A28_cDef3_Ven
        End Get
        Set(value As String)
            _A28_cDef3_Ven = value
        End Set
    End Property
    ''' <summary>
    ''' A sale type and a purchase type can both be set on one record; no code here makes them
    ''' exclusive or checks them against A03_cVouchType.
    ''' </summary>
    Public Property A29_cSTCode As String
        Get
            Return _A29_cSTCode
        End Get
        Set(value As String)
            _A29_cSTCode = value
        End Set
    End Property
    Public Property A30_cSTName As String
        Get
            Return _A30_cSTName
        End Get
        Set(value As String)
            _A30_cSTName = value
        End Set
    End Property
    Public Property A31_cPTCode As String
        Get
            Return _A31_cPTCode
        End Get
        Set(value As String)
            _A31_cPTCode = value
        End Set
    End Property
    Public Property A32_cPTName As String
        Get
            Return _A32_cPTName
        End Get
        Set(value As String)
            _A32_cPTName = value
        End Set
    End Property
    ''' <summary>
    ''' The department code and name pair, like the other code and name pairs, is not cross-checked;
    ''' only the code reaches PropertyNuke.
    ''' </summary>
    Public Property A33_cDepCode As String
        Get
            Return _A33_cDepCode
        End Get
        Set(value As String)
            _A33_cDepCode = value
        End Set
    End Property
    Public Property A34_cDepName As String
        Get
            Return _A34_cDepName
        End Get
        Set(value As String)
            _A34_cDepName = value
        End Set
    End Property
    Public Property A35_cPsnCode As String
        Get
            Return _A35_cPsnCode
        End Get
        Set(value As String)
            _A35_cPsnCode = value
        End Set
    End Property
    Public Property A36_cPsnName As String
        Get
            Return _A36_cPsnName
        End Get
        Set(value As String)
            _A36_cPsnName = value
        End Set
    End Property
    ''' <summary>
    ''' The out-of-stock category and the in-stock category that follows are separate pairs, and
    ''' either or both may be filled whatever A05_bRdFlag holds.
    ''' </summary>
    Public Property A37_cORdCode As String
        Get
            Return _A37_cORdCode
        End Get
        Set(value As String)
            _A37_cORdCode = value
        End Set
    End Property
    Public Property A38_cORdName As String
        Get
            Return _A38_cORdName
        End Get
        Set(value As String)
            _A38_cORdName = value
        End Set
    End Property
    Public Property A39_cIRdCode As String
        Get
            Return _A39_cIRdCode
        End Get
        Set(value As String)
            _A39_cIRdCode = value
        End Set
    End Property
    Public Property A40_cIRdName As String
        Get
            Return _A40_cIRdName
        End Get
        Set(value As String)
            _A40_cIRdName = value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no limit here; a Nothing memo is kept as Nothing.
    ''' </summary>
    Public Property A41_cMemo As String
        Get
            Return _A41_cMemo
        End Get
        Set(value As String)
            _A41_cMemo = value
        End Set
    End Property
    ''' <summary>
    ''' The user names in the maker, checker, closer and accounter fields are plain strings with no
    ''' check against any user list.
    ''' </summary>
    Public Property A42_cMaker As String
        Get
            Return _A42_cMaker
        End Get
        Set(value As String)
            _A42_cMaker = value
        End Set
    End Property
    Public Property A43_cChecker As String
        Get
            Return _A43_cChecker
        End Get
        Set(value As String)
            _A43_cChecker = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this date does not set A55_bChecked or A43_cChecker, and setting those does not fill
    ''' this date; a record can hold a checker with Date.MinValue as its date if only the name was
    ''' set.
    ''' </summary>
    Public Property A44_dCheckDate As Date
        Get
            Return _A44_dCheckDate
        End Get
        Set(value As Date)
            _A44_dCheckDate = value
        End Set
    End Property
    Public Property A45_cCloser As String
        Get
            Return _A45_cCloser
        End Get
        Set(value As String)
            _A45_cCloser = value
        End Set
    End Property
    ''' <summary>
    ''' Works like the check date: independent of A56_bClosed and A45_cCloser.
    ''' </summary>
    Public Property A46_dCloseDate As Date
        Get
            Return _A46_dCloseDate
        End Get
        Set(value As Date)
            _A46_dCloseDate = value
        End Set
    End Property
    Public Property A47_cAccounter As String
        Get
            Return _A47_cAccounter
        End Get
        Set(value As String)
            _A47_cAccounter = value
        End Set
    End Property
    ''' <summary>
    ''' Works like the check date: independent of A57_bAccounted and A47_cAccounter.
    ''' </summary>
    Public Property A48_dAccountDate As Date
        Get
            Return _A48_dAccountDate
        End Get
        Set(value As Date)
            _A48_dAccountDate = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 like A01_ID; the value is stored as given, with no lookup of a matching
    ''' template.
    ''' </summary>
    Public Property A49_TemplateId As Integer
        Get
            Return _A49_TemplateId
        End Get
        Set(value As Integer)
            _A49_TemplateId = value
        End Set
    End Property
    Public Property A50_cDef1_M As String
        Get
            Return _A50_cDef1_M
        End Get
        Set(value As String)
            _A50_cDef1_M = value
        End Set
    End Property
    Public Property A51_cDef2_M As String
        Get
            Return _A51_cDef2_M
        End Get
        Set(value As String)
            _A51_cDef2_M = value
        End Set
    End Property
    Public Property A52_cDef3_M As String
        Get
            Return _A52_cDef3_M
        End Get
        Set(value As String)
            _A52_cDef3_M = value
        End Set
    End Property
    Public Property A53_cDef4_M As String
        Get
            Return _A53_cDef4_M
        End Get
        Set(value As String)
            _A53_cDef4_M = value
        End Set
    End Property
    Public Property A54_cDef5_M As String
        Get
            Return _A54_cDef5_M
        End Get
        Set(value As String)
            _A54_cDef5_M = value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the flag; it does not guard the other setters, so fields on a record flagged as
    ''' checked can still be changed freely through either OrderInfo or PropertyNuke.
    ''' </summary>
    Public Property A55_bChecked As Boolean
        Get
            Return _A55_bChecked
        End Get
        Set(value As Boolean)
            _A55_bChecked = value
        End Set
    End Property
    Public Property A56_bClosed As Boolean
        Get
            Return _A56_bClosed
        End Get
        Set(value As Boolean)
            _A56_bClosed = value
        End Set
    End Property
    Public Property A57_bAccounted As Boolean
        Get
            Return _A57_bAccounted
        End Get
        Set(value As Boolean)
            _A57_bAccounted = value
        End Set
    End Property
    ''' <summary>
    ''' One of only two setters in the class that change the incoming value, so the value read back
    ''' can differ from the one assigned.
    ''' </summary>
    Public Property A58_iMoney As Double
        Get
            Return _A58_iMoney
        End Get
        Set(value As Double)
            ' The value goes through ConvertData.FormatNumber with 2 and an empty string, and the
            ' result is stored as a Double; callers comparing the stored amount with their own raw
            ' Double should expect the formatted result, not the exact input.
            _A58_iMoney = ConvertData.FormatNumber(value, 2, "")
        End Set
    End Property
    ''' <summary>
    ''' Not derived from A08_dDate: year and month are set on their own and may disagree with the
    ''' voucher date; any Integer is accepted, including 0.
    ''' </summary>
    Public Property A59_iYear As Integer
        Get
            Return _A59_iYear
        End Get
        Set(value As Integer)
            _A59_iYear = value
        End Set
    End Property
    ''' <summary>
    ''' No range check here, so values outside 1 to 12 are kept as given; code that needs a valid
    ''' period checks it on its own.
    ''' </summary>
    Public Property A60_iMonth As Integer
        Get
            Return _A60_iMonth
        End Get
        Set(value As Integer)
            _A60_iMonth = value
        End Set
    End Property
    ''' <summary>
    ''' Formatted the same way as A58_iMoney, so this is the second setter that alters its input.
    ''' </summary>
    Public Property A61_iReceiveMoney As Double
        Get
            Return _A61_iReceiveMoney
        End Get
        Set(value As Double)
            ' This formatting also covers writes made through PropertyNuke, whose
            ' A61_iReceiveMoney setter passes the raw value on and relies on this setter to apply
            ' the formatting.
            _A61_iReceiveMoney = ConvertData.FormatNumber(value, 2, "")
        End Set
    End Property

    ''' <summary>
    ''' Maps each OrderInfo property to a string and has the same property names; its output depends
    ''' only on the flag given at construction, so an instance never changes after it is built.
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' True selects identifier text and False selects the Chinese caption; it is set once in
        ''' the constructor and has no setter.
        ''' </summary>
        Private bType As Boolean
        ''' <summary>
        ''' Friend, so only code in this assembly can build one; outside code gets the two shared
        ''' instances through OrderInfo.PN() and OrderInfo.PM().
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        '主表标识
        Public ReadOnly Property A01_ID() As String
            Get
                ' IIf returns Object and evaluates both arguments; both are literals here, so that
                ' costs nothing, and the Object result is converted to String on return.
                Return IIf(Me.bType = True, "A01_ID", "主表标识")
            End Get
        End Property
        '单据号
        Public ReadOnly Property A02_cCode() As String
            Get
                Return IIf(Me.bType = True, "A02_cCode", "单据号")
            End Get
        End Property
        '单据类型
        Public ReadOnly Property A03_cVouchType() As String
            Get
                Return IIf(Me.bType = True, "A03_cVouchType", "单据类型")
            End Get
        End Property
        '是否红字
        Public ReadOnly Property A04_bRed() As String
            Get
                Return IIf(Me.bType = True, "A04_bRed", "是否红字")
            End Get
        End Property
        '收发标识
        Public ReadOnly Property A05_bRdFlag() As String
            Get
                Return IIf(Me.bType = True, "A05_bRdFlag", "收发标识")
            End Get
        End Property
        '单据来源
        Public ReadOnly Property A06_cSource() As String
            Get
                Return IIf(Me.bType = True, "A06_cSource", "单据来源")
            End Get
        End Property
        '业务号
        Public ReadOnly Property A07_cBusCode() As String
            Get
                Return IIf(Me.bType = True, "A07_cBusCode", "业务号")
            End Get
        End Property
        '单据日期
        Public ReadOnly Property A08_dDate() As String
            Get
                Return IIf(Me.bType = True, "A08_dDate", "单据日期")
            End Get
        End Property
        '表头仓库编码
        Public ReadOnly Property A09_cWhCode() As String
            Get
                ' The caption strings are not unique in their wording across pairs; "表头仓库编码" and
                ' "表头仓库编码2" differ only by the final digit, so captions make poor keys and PN() is
                ' the safer choice for lookups.
                Return IIf(Me.bType = True, "A09_cWhCode", "表头仓库编码")
            End Get
        End Property
        '表头仓库名称
        Public ReadOnly Property A10_cWhName() As String
            Get
                Return IIf(Me.bType = True, "A10_cWhName", "表头仓库名称")
            End Get
        End Property
        '表头仓库编码2
        Public ReadOnly Property A11_cWhCode2() As String
            Get
                Return IIf(Me.bType = True, "A11_cWhCode2", "表头仓库编码2")
            End Get
        End Property
        '表头仓库名称2
        Public ReadOnly Property A12_cWhName2() As String
            Get
                Return IIf(Me.bType = True, "A12_cWhName2", "表头仓库名称2")
            End Get
        End Property
        '客户编码
        Public ReadOnly Property A13_cCusCode() As String
            Get
                Return IIf(Me.bType = True, "A13_cCusCode", "客户编码")
            End Get
        End Property
        '客户名称
        Public ReadOnly Property A14_cCusName() As String
            Get
                Return IIf(Me.bType = True, "A14_cCusName", "客户名称")
            End Get
        End Property
        '客户简称
        Public ReadOnly Property A15_cCusAbbName() As String
            Get
                Return IIf(Me.bType = True, "A15_cCusAbbName", "客户简称")
            End Get
        End Property
        '客户分类编码
        Public ReadOnly Property A16_cCusCCode() As String
            Get
                Return IIf(Me.bType = True, "A16_cCusCCode", "客户分类编码")
            End Get
        End Property
        '客户分类名称
        Public ReadOnly Property A17_cCusCName() As String
            Get
                Return IIf(Me.bType = True, "A17_cCusCName", "客户分类名称")
            End Get
        End Property
        '客户自定义项1
        Public ReadOnly Property A18_cDef1_Cus() As String
            Get
                Return IIf(Me.bType = True, "A18_cDef1_Cus", "客户自定义项1")
            End Get
        End Property
        '客户自定义项2
        Public ReadOnly Property A19_cDef2_Cus() As String
            Get
                Return IIf(Me.bType = True, "A19_cDef2_Cus", "客户自定义项2")
            End Get
        End Property
        '客户自定义项3
        Public ReadOnly Property A20_cDef3_Cus() As String
            Get
                Return IIf(Me.bType = True, "A20_cDef3_Cus", "客户自定义项3")
            End Get
        End Property
        '供应商编码
        Public ReadOnly Property A21_cVenCode() As String
            Get
                Return IIf(Me.bType = True, "A21_cVenCode", "供应商编码")
            End Get
        End Property
        '供应商名称
        Public ReadOnly Property A22_cVenName() As String
            Get
                Return IIf(Me.bType = True, "A22_cVenName", "供应商名称")
            End Get
        End Property
        '供应商简称
        Public ReadOnly Property A23_cVenAbbName() As String
            Get
                Return IIf(Me.bType = True, "A23_cVenAbbName", "供应商简称")
            End Get
        End Property
        '供应商分类编码
        Public ReadOnly Property A24_cVenCCode() As String
            Get
                Return IIf(Me.bType = True, "A24_cVenCCode", "供应商分类编码")
            End Get
        End Property
        '供应商分类名称
        Public ReadOnly Property A25_cVenCName() As String
            Get
                Return IIf(Me.bType = True, "A25_cVenCName", "供应商分类名称")
            End Get
        End Property
        '供应商自定义项1
        Public ReadOnly Property A26_cDef1_Ven() As String
            Get
                Return IIf(Me.bType = True, "A26_cDef1_Ven", "供应商自定义项1")
            End Get
        End Property
        '供应商自定义项2
        Public ReadOnly Property A27_cDef2_Ven() As String
            Get
                Return IIf(Me.bType = True, "A27_cDef2_Ven", "供应商自定义项2")
            End Get
        End Property
        '供应商自定义项3
        Public ReadOnly Property A28_cDef3_Ven() As String
            Get
                Return IIf(Me.bType = True, "A28_cDef3_Ven", "供应商自定义项3")
            End Get
        End Property
        '销售类型编码
        Public ReadOnly Property A29_cSTCode() As String
            Get
                Return IIf(Me.bType = True, "A29_cSTCode", "销售类型编码")
            End Get
        End Property
        '销售类型名称
        Public ReadOnly Property A30_cSTName() As String
            Get
                Return IIf(Me.bType = True, "A30_cSTName", "销售类型名称")
            End Get
        End Property
        '采购类型编码
        Public ReadOnly Property A31_cPTCode() As String
            Get
                Return IIf(Me.bType = True, "A31_cPTCode", "采购类型编码")
            End Get
        End Property
        '采购类型名称
        Public ReadOnly Property A32_cPTName() As String
            Get
                Return IIf(Me.bType = True, "A32_cPTName", "采购类型名称")
            End Get
        End Property
        '部门编码
        Public ReadOnly Property A33_cDepCode() As String
            Get
                Return IIf(Me.bType = True, "A33_cDepCode", "部门编码")
            End Get
        End Property
        '部门名称
        Public ReadOnly Property A34_cDepName() As String
            Get
                Return IIf(Me.bType = True, "A34_cDepName", "部门名称")
            End Get
        End Property
        '业务员编码
        Public ReadOnly Property A35_cPsnCode() As String
            Get
                Return IIf(Me.bType = True, "A35_cPsnCode", "业务员编码")
            End Get
        End Property
        '业务员
        Public ReadOnly Property A36_cPsnName() As String
            Get
                ' The caption for the name field is "业务员", not a form ending in "名称" as for the
                ' other name fields; code that builds captions by pattern instead of reading this
                ' property would not produce it.
                Return IIf(Me.bType = True, "A36_cPsnName", "业务员")
            End Get
        End Property
        '出库类别编码
        Public ReadOnly Property A37_cORdCode() As String
            Get
                Return IIf(Me.bType = True, "A37_cORdCode", "出库类别编码")
            End Get
        End Property
        '出库类别名称
        Public ReadOnly Property A38_cORdName() As String
            Get
                Return IIf(Me.bType = True, "A38_cORdName", "出库类别名称")
            End Get
        End Property
        '入库类别编码
        Public ReadOnly Property A39_cIRdCode() As String
            Get
                Return IIf(Me.bType = True, "A39_cIRdCode", "入库类别编码")
            End Get
        End Property
        '入库类别名称
        Public ReadOnly Property A40_cIRdName() As String
            Get
                Return IIf(Me.bType = True, "A40_cIRdName", "入库类别名称")
            End Get
        End Property
        '备注
        Public ReadOnly Property A41_cMemo() As String
            Get
                Return IIf(Me.bType = True, "A41_cMemo", "备注")
            End Get
        End Property
        '制单人
        Public ReadOnly Property A42_cMaker() As String
            Get
                Return IIf(Me.bType = True, "A42_cMaker", "制单人")
            End Get
        End Property
        '审核人
        Public ReadOnly Property A43_cChecker() As String
            Get
                Return IIf(Me.bType = True, "A43_cChecker", "审核人")
            End Get
        End Property
        '审核日期
        Public ReadOnly Property A44_dCheckDate() As String
            Get
                Return IIf(Me.bType = True, "A44_dCheckDate", "审核日期")
            End Get
        End Property
        '关闭人
        Public ReadOnly Property A45_cCloser() As String
            Get
                Return IIf(Me.bType = True, "A45_cCloser", "关闭人")
            End Get
        End Property
        '关闭日期
        Public ReadOnly Property A46_dCloseDate() As String
            Get
                Return IIf(Me.bType = True, "A46_dCloseDate", "关闭日期")
            End Get
        End Property
        '记帐人
        Public ReadOnly Property A47_cAccounter() As String
            Get
                Return IIf(Me.bType = True, "A47_cAccounter", "记帐人")
            End Get
        End Property
        '记帐日期
        Public ReadOnly Property A48_dAccountDate() As String
            Get
                Return IIf(Me.bType = True, "A48_dAccountDate", "记帐日期")
            End Get
        End Property
        '模板标识
        Public ReadOnly Property A49_TemplateId() As String
            Get
                Return IIf(Me.bType = True, "A49_TemplateId", "模板标识")
            End Get
        End Property
        '表头自定义项1
        Public ReadOnly Property A50_cDef1_M() As String
            Get
                Return IIf(Me.bType = True, "A50_cDef1_M", "表头自定义项1")
            End Get
        End Property
        '表头自定义项2
        Public ReadOnly Property A51_cDef2_M() As String
            Get
                Return IIf(Me.bType = True, "A51_cDef2_M", "表头自定义项2")
            End Get
        End Property
        '表头自定义项3
        Public ReadOnly Property A52_cDef3_M() As String
            Get
                Return IIf(Me.bType = True, "A52_cDef3_M", "表头自定义项3")
            End Get
        End Property
        '表头自定义项4
        Public ReadOnly Property A53_cDef4_M() As String
            Get
                Return IIf(Me.bType = True, "A53_cDef4_M", "表头自定义项4")
            End Get
        End Property
        '表头自定义项5
        Public ReadOnly Property A54_cDef5_M() As String
            Get
                Return IIf(Me.bType = True, "A54_cDef5_M", "表头自定义项5")
            End Get
        End Property
        '是否已审核
        Public ReadOnly Property A55_bChecked() As String
            Get
                Return IIf(Me.bType = True, "A55_bChecked", "是否已审核")
            End Get
        End Property
        '是否已关闭
        Public ReadOnly Property A56_bClosed() As String
            Get
                Return IIf(Me.bType = True, "A56_bClosed", "是否已关闭")
            End Get
        End Property
        '是否已记帐
        Public ReadOnly Property A57_bAccounted() As String
            Get
                Return IIf(Me.bType = True, "A57_bAccounted", "是否已记帐")
            End Get
        End Property
        '单据金额
        Public ReadOnly Property A58_iMoney() As String
            Get
                Return IIf(Me.bType = True, "A58_iMoney", "单据金额")
            End Get
        End Property
        '年
        Public ReadOnly Property A59_iYear() As String
            Get
                ' The year and month captions are single characters, unlike the other entries;
                ' they are returned as they stand.
                Return IIf(Me.bType = True, "A59_iYear", "年")
            End Get
        End Property
        '月
        Public ReadOnly Property A60_iMonth() As String
            Get
                Return IIf(Me.bType = True, "A60_iMonth", "月")
            End Get
        End Property
        '本次收款
        Public ReadOnly Property A61_iReceiveMoney() As String
            Get
                ' The last entry of the map; a property added to OrderInfo gets no name here until
                ' a matching entry is written by hand, because nothing ties this class to the
                ' property list.
                Return IIf(Me.bType = True, "A61_iReceiveMoney", "本次收款")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' A pass-through view that exposes 39 of the 61 OrderInfo properties. It leaves out the
    ''' warehouse names, every customer and vendor field except their codes, and the names for sale
    ''' type, purchase type, department, salesperson and the two category types. Holders of this
    ''' object can therefore change codes, flags, dates, users, amounts and header custom fields,
    ''' but not those names.
    ''' </summary>
    Public Class PropertyNuke
        ''' <summary>
        ''' The record this view writes to; it is set once in the constructor, so every getter and
        ''' setter acts on the same OrderInfo.
        ''' </summary>
        Private mdl As OrderInfo
        ''' <summary>
        ''' Friend, so outside the assembly the only way to get one is OrderInfo.Nuke(), which
        ''' always returns the wrapper built for that record.
        ''' </summary>
        Friend Sub New(ByVal mdl As OrderInfo)
            Me.mdl = mdl
        End Sub
        '主表标识
        Public Property A01_ID() As Integer
            Get
                ' Reads straight from the record at call time, so the value is never stale even if
                ' OrderInfo was changed directly after the wrapper was taken.
                Return Me.mdl.A01_ID
            End Get
            Set(value As Integer)
                ' Writes through the OrderInfo property, not its field, so any logic in that
                ' setter also applies to writes made here.
                Me.mdl.A01_ID = value
            End Set
        End Property
        '单据号
        Public Property A02_cCode() As String
            Get
                Return Me.mdl.A02_cCode
            End Get
            Set(value As String)
                Me.mdl.A02_cCode = value
            End Set
        End Property
        '单据类型
        Public Property A03_cVouchType() As String
            Get
                Return Me.mdl.A03_cVouchType
            End Get
            Set(value As String)
                Me.mdl.A03_cVouchType = value
            End Set
        End Property
        '是否红字
        Public Property A04_bRed() As Boolean
            Get
                Return Me.mdl.A04_bRed
            End Get
            Set(value As Boolean)
                Me.mdl.A04_bRed = value
            End Set
        End Property
        '收发标识
        Public Property A05_bRdFlag() As Boolean
            Get
                Return Me.mdl.A05_bRdFlag
            End Get
            Set(value As Boolean)
                Me.mdl.A05_bRdFlag = value
            End Set
        End Property
        '单据来源
        Public Property A06_cSource() As String
            Get
                Return Me.mdl.A06_cSource
            End Get
            Set(value As String)
                Me.mdl.A06_cSource = value
            End Set
        End Property
        '业务号
        Public Property A07_cBusCode() As String
            Get
                Return Me.mdl.A07_cBusCode
            End Get
            Set(value As String)
                Me.mdl.A07_cBusCode = value
            End Set
        End Property
        '单据日期
        Public Property A08_dDate() As Date
            Get
                Return Me.mdl.A08_dDate
            End Get
            Set(value As Date)
                Me.mdl.A08_dDate = value
            End Set
        End Property
        '表头仓库编码
        Public Property A09_cWhCode() As String
            Get
                ' As on OrderInfo, changing the warehouse code here leaves A10_cWhName untouched,
                ' and this view cannot reach that name to update it.
                Return Me.mdl.A09_cWhCode
            End Get
            Set(value As String)
                Me.mdl.A09_cWhCode = value
            End Set
        End Property
        '表头仓库编码2
        Public Property A11_cWhCode2() As String
            Get
                Return Me.mdl.A11_cWhCode2
            End Get
            Set(value As String)
                Me.mdl.A11_cWhCode2 = value
            End Set
        End Property
        '客户编码
        Public Property A13_cCusCode() As String
            Get
                ' The customer code is the only customer field reachable here; the customer name
                ' and class fields on the record keep whatever they held before.
                Return Me.mdl.A13_cCusCode
            End Get
            Set(value As String)
                Me.mdl.A13_cCusCode = value
            End Set
        End Property
        '供应商编码
        Public Property A21_cVenCode() As String
            Get
                Return Me.mdl.A21_cVenCode
            End Get
            Set(value As String)
                Me.mdl.A21_cVenCode = value
            End Set
        End Property
        '销售类型编码
        Public Property A29_cSTCode() As String
            Get
                Return Me.mdl.A29_cSTCode
            End Get
            Set(value As String)
                Me.mdl.A29_cSTCode = value
            End Set
        End Property
        '采购类型编码
        Public Property A31_cPTCode() As String
            Get
                Return Me.mdl.A31_cPTCode
            End Get
            Set(value As String)
                Me.mdl.A31_cPTCode = value
            End Set
        End Property
        '部门编码
        Public Property A33_cDepCode() As String
            Get
                Return Me.mdl.A33_cDepCode
            End Get
            Set(value As String)
                Me.mdl.A33_cDepCode = value
            End Set
        End Property
        '业务员编码
        Public Property A35_cPsnCode() As String
            Get
                Return Me.mdl.A35_cPsnCode
            End Get
            Set(value As String)
                Me.mdl.A35_cPsnCode = value
            End Set
        End Property
        '出库类别编码
        Public Property A37_cORdCode() As String
            Get
                Return Me.mdl.A37_cORdCode
            End Get
            Set(value As String)
                Me.mdl.A37_cORdCode = value
            End Set
        End Property
        '入库类别编码
        Public Property A39_cIRdCode() As String
            Get
                Return Me.mdl.A39_cIRdCode
            End Get
            Set(value As String)
                Me.mdl.A39_cIRdCode = value
            End Set
        End Property
        '备注
        Public Property A41_cMemo() As String
            Get
                Return Me.mdl.A41_cMemo
            End Get
            Set(value As String)
                Me.mdl.A41_cMemo = value
            End Set
        End Property
        '制单人
        Public Property A42_cMaker() As String
            Get
                Return Me.mdl.A42_cMaker
            End Get
            Set(value As String)
                Me.mdl.A42_cMaker = value
            End Set
        End Property
        '审核人
        Public Property A43_cChecker() As String
            Get
                Return Me.mdl.A43_cChecker
            End Get
            Set(value As String)
                Me.mdl.A43_cChecker = value
            End Set
        End Property
        '审核日期
        Public Property A44_dCheckDate() As Date
            Get
                ' The check date is set apart from A55_bChecked and A43_cChecker, just as on
                ' OrderInfo; a caller changing check status sets each of the three.
                Return Me.mdl.A44_dCheckDate
            End Get
            Set(value As Date)
                Me.mdl.A44_dCheckDate = value
            End Set
        End Property
        '关闭人
        Public Property A45_cCloser() As String
            Get
                Return Me.mdl.A45_cCloser
            End Get
            Set(value As String)
                Me.mdl.A45_cCloser = value
            End Set
        End Property
        '关闭日期
        Public Property A46_dCloseDate() As Date
            Get
                Return Me.mdl.A46_dCloseDate
            End Get
            Set(value As Date)
                Me.mdl.A46_dCloseDate = value
            End Set
        End Property
        '记帐人
        Public Property A47_cAccounter() As String
            Get
                Return Me.mdl.A47_cAccounter
            End Get
            Set(value As String)
                Me.mdl.A47_cAccounter = value
            End Set
        End Property
        '记帐日期
        Public Property A48_dAccountDate() As Date
            Get
                Return Me.mdl.A48_dAccountDate
            End Get
            Set(value As Date)
                Me.mdl.A48_dAccountDate = value
            End Set
        End Property
        '模板标识
        Public Property A49_TemplateId() As Integer
            Get
                Return Me.mdl.A49_TemplateId
            End Get
            Set(value As Integer)
                Me.mdl.A49_TemplateId = value
            End Set
        End Property
        '表头自定义项1
        Public Property A50_cDef1_M() As String
            Get
                Return Me.mdl.A50_cDef1_M
            End Get
            Set(value As String)
                Me.mdl.A50_cDef1_M = value
            End Set
        End Property
        '表头自定义项2
        Public Property A51_cDef2_M() As String
            Get
                Return Me.mdl.A51_cDef2_M
            End Get
            Set(value As String)
                Me.mdl.A51_cDef2_M = value
            End Set
        End Property
        '表头自定义项3
        Public Property A52_cDef3_M() As String
            Get
                Return Me.mdl.A52_cDef3_M
            End Get
            Set(value As String)
                Me.mdl.A52_cDef3_M = value
            End Set
        End Property
        '表头自定义项4
        Public Property A53_cDef4_M() As String
            Get
                Return Me.mdl.A53_cDef4_M
            End Get
            Set(value As String)
                Me.mdl.A53_cDef4_M = value
            End Set
        End Property
        '表头自定义项5
        Public Property A54_cDef5_M() As String
            Get
                Return Me.mdl.A54_cDef5_M
            End Get
            Set(value As String)
                Me.mdl.A54_cDef5_M = value
            End Set
        End Property
        '是否已审核
        Public Property A55_bChecked() As Boolean
            Get
                ' Reading or writing this flag has no side effect on any other field.
                Return Me.mdl.A55_bChecked
            End Get
            Set(value As Boolean)
                Me.mdl.A55_bChecked = value
            End Set
        End Property
        '是否已关闭
        Public Property A56_bClosed() As Boolean
            Get
                Return Me.mdl.A56_bClosed
            End Get
            Set(value As Boolean)
                Me.mdl.A56_bClosed = value
            End Set
        End Property
        '是否已记帐
        Public Property A57_bAccounted() As Boolean
            Get
                Return Me.mdl.A57_bAccounted
            End Get
            Set(value As Boolean)
                Me.mdl.A57_bAccounted = value
            End Set
        End Property
        '单据金额
        Public Property A58_iMoney() As Double
            Get
                Return Me.mdl.A58_iMoney
            End Get
            Set(value As Double)
                ' The value is formatted here and then passed to the OrderInfo setter, which calls
                ' ConvertData.FormatNumber again with the same arguments before storing it.
                Me.mdl.A58_iMoney = ConvertData.FormatNumber(value, 2, "")
            End Set
        End Property
        '年
        Public Property A59_iYear() As Integer
            Get
                Return Me.mdl.A59_iYear
            End Get
            Set(value As Integer)
                ' Sets the year on its own, with no link to A08_dDate, the same as on OrderInfo.
                Me.mdl.A59_iYear = value
            End Set
        End Property
        '月
        Public Property A60_iMonth() As Integer
            Get
                Return Me.mdl.A60_iMonth
            End Get
            Set(value As Integer)
                ' No range check here either; the month is passed on as given.
                Me.mdl.A60_iMonth = value
            End Set
        End Property
        '本次收款
        Public Property A61_iReceiveMoney() As Double
            Get
                Return Me.mdl.A61_iReceiveMoney
            End Get
            Set(value As Double)
                ' Passes the raw value on; the OrderInfo setter then formats it, so the stored
                ' amount ends up the same whether it was set here or on OrderInfo directly.
                Me.mdl.A61_iReceiveMoney = value
            End Set
        End Property
    End Class
End Class
End Namespace
