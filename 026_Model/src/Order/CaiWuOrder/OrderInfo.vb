Namespace Order.CaiWuOrder
''' <summary>
''' One voucher record. Only A31_iMoney changes its value on write; every other setter stores what
''' it is given, with no range, null or consistency checks.
''' </summary>
Public Class OrderInfo
    ''' <summary>
    ''' Built with True, so its properties return the internal key, which is the property's own name
    ''' as text. Keep these strings in step if a property is renamed.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    ''' <summary>
    ''' Built with False, so its properties return the Chinese display label instead of the key.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' Assigned only in New and handed out by Nuke, so every caller that asks the same voucher for
    ''' its view gets this one object, and a write through it lands in this voucher's backing
    ''' fields.
    ''' </summary>
    Private _Nuke As PropertyNuke
    ''' <summary>
    ''' Each voucher gets its own wrapper, so the wrapper must be created here, before Nuke can be
    ''' called.
    ''' </summary>
    Sub New()
        ' The wrapper keeps a reference to this object, not a copy, so writes through it change
        ' this voucher directly.
        _Nuke = New PropertyNuke(Me)
    End Sub
    ''' <summary>
    ''' Returns the same wrapper on every call; it never builds a new one.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        ' The view holds a reference back to this voucher, so code that keeps only the view still
        ' keeps the voucher reachable, and both see the same values at all times.
        Return _Nuke
    End Function
    ''' <summary>
    ''' Both name providers hold no per-voucher state, so one shared instance per mode serves every
    ''' voucher.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        ' Key mode: for example, PN().A04_dDate returns the text "A04_dDate", which matches the
        ' property name on OrderInfo exactly.
        Return _PN
    End Function
    ''' <summary>
    ''' Label mode: PM().A04_dDate returns the False branch of the same IIf. A caller that needs a
    ''' key and its label together calls the same property on PN and on PM.
    ''' </summary>
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

    ''' <summary>
    ''' String fields start as Nothing until set.
    ''' </summary>
    Private _A01_cCode As String
    ''' <summary>
    ''' A plain pass-through. The getter returns exactly what was last stored, including Nothing or
    ''' an empty string, and no format or uniqueness is checked.
    ''' </summary>
    Public Property A01_cCode() As String
        Get
            Return _A01_cCode
        End Get
        Set(ByVal value As String)
            _A01_cCode = value
        End Set
    End Property
    Private _A02_cVouchType As String
    ''' <summary>
    ''' Free text. Nothing here compares it against a fixed set of voucher types, so any string is
    ''' accepted.
    ''' </summary>
    Public Property A02_cVouchType() As String
        Get
            Return _A02_cVouchType
        End Get
        Set(ByVal value As String)
            _A02_cVouchType = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False when never set.
    ''' </summary>
    Private _A03_bRed As Boolean
    ''' <summary>
    ''' Independent of A31_iMoney. Setting this flag does not change the sign or the value of the
    ''' amount, and setting a negative amount does not set the flag.
    ''' </summary>
    Public Property A03_bRed() As Boolean
        Get
            Return _A03_bRed
        End Get
        Set(ByVal value As Boolean)
            _A03_bRed = value
        End Set
    End Property
    ''' <summary>
    ''' An unset date keeps the Date default value (DateTime.MinValue), so callers cannot tell
    ''' "unset" from that value.
    ''' </summary>
    Private _A04_dDate As Date
    ''' <summary>
    ''' A Date is a value type, so the setter stores its own copy. Any time-of-day part passed in is
    ''' kept as given, with no truncation to the day.
    ''' </summary>
    Public Property A04_dDate() As Date
        Get
            Return _A04_dDate
        End Get
        Set(ByVal value As Date)
            _A04_dDate = value
        End Set
    End Property
    Private _A05_cDepCode As String
    ''' <summary>
    ''' The code and the name in A06_cDepName are separate fields. Changing the code leaves the old
    ''' name in place until a caller sets the name as well.
    ''' </summary>
    Public Property A05_cDepCode() As String
        Get
            Return _A05_cDepCode
        End Get
        Set(ByVal value As String)
            _A05_cDepCode = value
        End Set
    End Property
    Private _A06_cDepName As String
    ''' <summary>
    ''' Writable only through OrderInfo itself, because PropertyNuke has no matching property.
    ''' PropertyName still gives it a key and a label.
    ''' </summary>
    Public Property A06_cDepName() As String
        Get
            Return _A06_cDepName
        End Get
        Set(ByVal value As String)
            _A06_cDepName = value
        End Set
    End Property
    Private _A07_cPsnCode As String
    ''' <summary>
    ''' Same pairing as the department fields. A08_cPsnName is not looked up or cleared when this
    ''' code changes.
    ''' </summary>
    Public Property A07_cPsnCode() As String
        Get
            Return _A07_cPsnCode
        End Get
        Set(ByVal value As String)
            _A07_cPsnCode = value
        End Set
    End Property
    Private _A08_cPsnName As String
    ''' <summary>
    ''' Left out of PropertyNuke, so a caller working only with the view sees the person code but
    ''' not this name.
    ''' </summary>
    Public Property A08_cPsnName() As String
        Get
            Return _A08_cPsnName
        End Get
        Set(ByVal value As String)
            _A08_cPsnName = value
        End Set
    End Property
    Private _A09_cCusCode As String
    ''' <summary>
    ''' First of the customer group A09 to A16. Only this code is writable through PropertyNuke, and
    ''' the other seven customer fields are never derived from it.
    ''' </summary>
    Public Property A09_cCusCode() As String
        Get
            Return _A09_cCusCode
        End Get
        Set(ByVal value As String)
            _A09_cCusCode = value
        End Set
    End Property
    Private _A10_cCusName As String
    ''' <summary>
    ''' Customer name. It is kept apart from A11_cCusAbbName, and the two may hold unrelated text.
    ''' </summary>
    Public Property A10_cCusName() As String
        Get
            Return _A10_cCusName
        End Get
        Set(ByVal value As String)
            _A10_cCusName = value
        End Set
    End Property
    Private _A11_cCusAbbName As String
    ''' <summary>
    ''' Short customer name, stored as given. It is not computed from A10_cCusName.
    ''' </summary>
    Public Property A11_cCusAbbName() As String
        Get
            Return _A11_cCusAbbName
        End Get
        Set(ByVal value As String)
            _A11_cCusAbbName = value
        End Set
    End Property
    Private _A12_cCusCCode As String
    ''' <summary>
    ''' A category code and name pair, A12 and A13. Like the other code and name pairs, the name is
    ''' not filled from the code.
    ''' </summary>
    Public Property A12_cCusCCode() As String
        Get
            Return _A12_cCusCCode
        End Get
        Set(ByVal value As String)
            _A12_cCusCCode = value
        End Set
    End Property
    Private _A13_cCusCName As String
    ''' <summary>
    ''' Category name for A12_cCusCCode. It is set only through OrderInfo directly.
    ''' </summary>
    Public Property A13_cCusCName() As String
        Get
            Return _A13_cCusCName
        End Get
        Set(ByVal value As String)
            _A13_cCusCName = value
        End Set
    End Property
    Private _A14_cDef1_Cus As String
    ''' <summary>
    ''' First of three customer free-text slots, A14 to A16. All three are untyped strings with no
    ''' meaning enforced here.
    ''' </summary>
    Public Property A14_cDef1_Cus() As String
        Get
            Return _A14_cDef1_Cus
        End Get
        Set(ByVal value As String)
            _A14_cDef1_Cus = value
        End Set
    End Property
    Private _A15_cDef2_Cus As String
    ''' <summary>
    ''' Second customer free-text slot, handled exactly like A14_cDef1_Cus.
    ''' </summary>
    Public Property A15_cDef2_Cus() As String
        Get
            Return _A15_cDef2_Cus
        End Get
        Set(ByVal value As String)
            _A15_cDef2_Cus = value
        End Set
    End Property
    Private _A16_cDef3_Cus As String
    ''' <summary>
    ''' Third and last customer free-text slot. The next field starts the vendor group.
    ''' </summary>
    Public Property A16_cDef3_Cus() As String
        Get
            Return _A16_cDef3_Cus
        End Get
        Set(ByVal value As String)
            _A16_cDef3_Cus = value
        End Set
    End Property
    Private _A17_cVenCode As String
    ''' <summary>
    ''' First of the vendor group A17 to A24, which mirrors the customer group one for one. Nothing
    ''' stops a voucher from having both a customer code and a vendor code set at once.
    ''' </summary>
    Public Property A17_cVenCode() As String
        Get
            Return _A17_cVenCode
        End Get
        Set(ByVal value As String)
            _A17_cVenCode = value
        End Set
    End Property
    Private _A18_cVenName As String
    ''' <summary>
    ''' Vendor name. It is not derived from A17_cVenCode and is not exposed through PropertyNuke.
    ''' </summary>
    Public Property A18_cVenName() As String
        Get
            Return _A18_cVenName
        End Get
        Set(ByVal value As String)
            _A18_cVenName = value
        End Set
    End Property
    Private _A19_cVenAbbName As String
    ''' <summary>
    ''' Short vendor name, stored independently of A18_cVenName.
    ''' </summary>
    Public Property A19_cVenAbbName() As String
        Get
            Return _A19_cVenAbbName
        End Get
        Set(ByVal value As String)
            _A19_cVenAbbName = value
        End Set
    End Property
    Private _A20_cVenCCode As String
    ''' <summary>
    ''' Vendor category code. Its name in A21_cVenCName must be kept in step by the caller.
    ''' </summary>
    Public Property A20_cVenCCode() As String
        Get
            Return _A20_cVenCCode
        End Get
        Set(ByVal value As String)
            _A20_cVenCCode = value
        End Set
    End Property
    Private _A21_cVenCName As String
    ''' <summary>
    ''' Vendor category name, writable only through OrderInfo.
    ''' </summary>
    Public Property A21_cVenCName() As String
        Get
            Return _A21_cVenCName
        End Get
        Set(ByVal value As String)
            _A21_cVenCName = value
        End Set
    End Property
    Private _A22_cDef1_Ven As String
    ''' <summary>
    ''' First of three vendor free-text slots, A22 to A24. They match the customer slots A14 to A16.
    ''' </summary>
    Public Property A22_cDef1_Ven() As String
        Get
            Return _A22_cDef1_Ven
        End Get
        Set(ByVal value As String)
            _A22_cDef1_Ven = value
        End Set
    End Property
    Private _A23_cDef2_Ven As String
    ''' <summary>
    ''' Second vendor free-text slot. No checks are applied.
    ''' </summary>
    Public Property A23_cDef2_Ven() As String
        Get
            Return _A23_cDef2_Ven
        End Get
        Set(ByVal value As String)
            _A23_cDef2_Ven = value
        End Set
    End Property
    Private _A24_cDef3_Ven As String
    ''' <summary>
    ''' Last vendor free-text slot. It is absent from PropertyNuke like the rest of the vendor
    ''' descriptive fields.
    ''' </summary>
    Public Property A24_cDef3_Ven() As String
        Get
            Return _A24_cDef3_Ven
        End Get
        Set(ByVal value As String)
            _A24_cDef3_Ven = value
        End Set
    End Property
    Private _A25_cKeMuCode As String
    ''' <summary>
    ''' First of two code and name pairs of the same kind: A25 with A26, and A27 with A28. Only the
    ''' two codes are exposed through PropertyNuke.
    ''' </summary>
    Public Property A25_cKeMuCode() As String
        Get
            Return _A25_cKeMuCode
        End Get
        Set(ByVal value As String)
            _A25_cKeMuCode = value
        End Set
    End Property
    Private _A26_cKeMuName As String
    ''' <summary>
    ''' Name for A25_cKeMuCode. It keeps its value when the code changes.
    ''' </summary>
    Public Property A26_cKeMuName() As String
        Get
            Return _A26_cKeMuName
        End Get
        Set(ByVal value As String)
            _A26_cKeMuName = value
        End Set
    End Property
    Private _A27_cKeMuCode2 As String
    ''' <summary>
    ''' The second code of this kind. It is a separate field with no link to A25_cKeMuCode, so both
    ''' may be equal, both empty, or either one set alone.
    ''' </summary>
    Public Property A27_cKeMuCode2() As String
        Get
            Return _A27_cKeMuCode2
        End Get
        Set(ByVal value As String)
            _A27_cKeMuCode2 = value
        End Set
    End Property
    Private _A28_cKeMuName2 As String
    ''' <summary>
    ''' Name paired with A27_cKeMuCode2. It is set only through OrderInfo.
    ''' </summary>
    Public Property A28_cKeMuName2() As String
        Get
            Return _A28_cKeMuName2
        End Get
        Set(ByVal value As String)
            _A28_cKeMuName2 = value
        End Set
    End Property
    Private _A29_cSSCode As String
    ''' <summary>
    ''' Code whose name lives in A30_cSSName. As with the other pairs, the name is not filled in
    ''' when this code is set.
    ''' </summary>
    Public Property A29_cSSCode() As String
        Get
            Return _A29_cSSCode
        End Get
        Set(ByVal value As String)
            _A29_cSSCode = value
        End Set
    End Property
    Private _A30_cSSName As String
    ''' <summary>
    ''' Writable only through OrderInfo directly. PropertyNuke stops its code and name coverage at
    ''' A29_cSSCode.
    ''' </summary>
    Public Property A30_cSSName() As String
        Get
            Return _A30_cSSName
        End Get
        Set(ByVal value As String)
            _A30_cSSName = value
        End Set
    End Property
    ''' <summary>
    ''' The backing field holds whatever FormatNumber returned, not the raw assigned value.
    ''' </summary>
    Private _A31_iMoney As Double
    Public Property A31_iMoney() As Double
        Get
            ' The getter does no formatting. It returns the value already passed through
            ' FormatNumber when it was written, so repeated reads return the same value.
            Return _A31_iMoney
        End Get
        Set(ByVal value As Double)
            ' Every write, including one made through PropertyNuke, goes through FormatNumber with
            ' 2 as its argument. A value read back may therefore differ from the value that was
            ' written.
            _A31_iMoney = Common.ConvertData.FormatNumber(value, 2, "")
        End Set
    End Property
    Private _A32_cMemo As String
    ''' <summary>
    ''' Free text with no length limit or trimming here.
    ''' </summary>
    Public Property A32_cMemo() As String
        Get
            Return _A32_cMemo
        End Get
        Set(ByVal value As String)
            _A32_cMemo = value
        End Set
    End Property
    Private _A33_cMaker As String
    ''' <summary>
    ''' Stored as given. Nothing in this class sets the maker automatically when the voucher is
    ''' created.
    ''' </summary>
    Public Property A33_cMaker() As String
        Get
            Return _A33_cMaker
        End Get
        Set(ByVal value As String)
            _A33_cMaker = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing like the other string fields. An unchecked voucher therefore has a Nothing
    ''' checker unless a caller stores something else.
    ''' </summary>
    Private _A34_cChecker As String
    ''' <summary>
    ''' Nothing here ties A34_cChecker, A35_dCheckDate and A42_bChecked together; callers have to
    ''' keep them consistent.
    ''' </summary>
    Public Property A34_cChecker() As String
        Get
            Return _A34_cChecker
        End Get
        Set(ByVal value As String)
            _A34_cChecker = value
        End Set
    End Property
    ''' <summary>
    ''' As with A04_dDate, an unset check date reads as the Date default value.
    ''' </summary>
    Private _A35_dCheckDate As Date
    ''' <summary>
    ''' Stored as given, including any time part. Setting it does not set A42_bChecked or
    ''' A34_cChecker.
    ''' </summary>
    Public Property A35_dCheckDate() As Date
        Get
            Return _A35_dCheckDate
        End Get
        Set(ByVal value As Date)
            _A35_dCheckDate = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 when never set.
    ''' </summary>
    Private _A36_TemplateId As Integer
    ''' <summary>
    ''' Any Integer is accepted, including negative values. 0 is also the unset value, so the two
    ''' cannot be told apart here.
    ''' </summary>
    Public Property A36_TemplateId() As Integer
        Get
            Return _A36_TemplateId
        End Get
        Set(ByVal value As Integer)
            _A36_TemplateId = value
        End Set
    End Property
    Private _A37_cDef1_M As String
    ''' <summary>
    ''' First of five header free-text slots, A37 to A41. All five are exposed through PropertyNuke,
    ''' unlike the customer and vendor slots.
    ''' </summary>
    Public Property A37_cDef1_M() As String
        Get
            Return _A37_cDef1_M
        End Get
        Set(ByVal value As String)
            _A37_cDef1_M = value
        End Set
    End Property
    Private _A38_cDef2_M As String
    ''' <summary>
    ''' Second header free-text slot, stored as given.
    ''' </summary>
    Public Property A38_cDef2_M() As String
        Get
            Return _A38_cDef2_M
        End Get
        Set(ByVal value As String)
            _A38_cDef2_M = value
        End Set
    End Property
    Private _A39_cDef3_M As String
    ''' <summary>
    ''' Third header free-text slot, stored as given.
    ''' </summary>
    Public Property A39_cDef3_M() As String
        Get
            Return _A39_cDef3_M
        End Get
        Set(ByVal value As String)
            _A39_cDef3_M = value
        End Set
    End Property
    Private _A40_cDef4_M As String
    ''' <summary>
    ''' Fourth header free-text slot, stored as given.
    ''' </summary>
    Public Property A40_cDef4_M() As String
        Get
            Return _A40_cDef4_M
        End Get
        Set(ByVal value As String)
            _A40_cDef4_M = value
        End Set
    End Property
    Private _A41_cDef5_M As String
    ''' <summary>
    ''' Fifth and last header free-text slot.
    ''' </summary>
    Public Property A41_cDef5_M() As String
        Get
            Return _A41_cDef5_M
        End Get
        Set(ByVal value As String)
            _A41_cDef5_M = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False. Setting it does not fill in the checker or the check date.
    ''' </summary>
    Private _A42_bChecked As Boolean
    ''' <summary>
    ''' A plain flag. A voucher can read as checked while A34_cChecker is Nothing and A35_dCheckDate
    ''' still holds the Date default.
    ''' </summary>
    Public Property A42_bChecked() As Boolean
        Get
            Return _A42_bChecked
        End Get
        Set(ByVal value As Boolean)
            _A42_bChecked = value
        End Set
    End Property
    ''' <summary>
    ''' Not derived from A04_dDate; it stays 0 until set and may disagree with the voucher date.
    ''' </summary>
    Private _A43_iYear As Integer
    ''' <summary>
    ''' Any Integer is stored, and no range check is applied. A caller filtering by period must set
    ''' it explicitly, because it is never taken from A04_dDate.
    ''' </summary>
    Public Property A43_iYear() As Integer
        Get
            Return _A43_iYear
        End Get
        Set(ByVal value As Integer)
            _A43_iYear = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given. There is no 1 to 12 range check, and 0 is the unset value.
    ''' </summary>
    Private _A44_iMonth As Integer
    ''' <summary>
    ''' Like A43_iYear, it is not read from A04_dDate. A value such as 13 or -1 is kept as is.
    ''' </summary>
    Public Property A44_iMonth() As Integer
        Get
            Return _A44_iMonth
        End Get
        Set(ByVal value As Integer)
            _A44_iMonth = value
        End Set
    End Property
    Private _A45_cPZCode As String
    ''' <summary>
    ''' Stored as given. This class never generates it, so it stays Nothing until a caller assigns
    ''' one.
    ''' </summary>
    Public Property A45_cPZCode() As String
        Get
            Return _A45_cPZCode
        End Get
        Set(ByVal value As String)
            _A45_cPZCode = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through view of one voucher. It exposes only the code and input fields. The name and
    ''' description fields are left out: A06, A08, A10 to A16, A18 to A24, A26, A28 and A30.
    ''' </summary>
    Public Class PropertyNuke
        ''' <summary>
        ''' The wrapper has no storage of its own; every property reads and writes this voucher.
        ''' </summary>
        Private mdl As OrderInfo
        ''' <summary>
        ''' Friend, so only this assembly can create one; OrderInfo does so in its constructor.
        ''' </summary>
        Friend Sub New(ByVal mdl As OrderInfo)
            ' Me is required because the parameter has the same name as the field. Without it, the
            ' parameter would be assigned to itself, the field would stay Nothing, and every
            ' property of the view would throw a NullReferenceException.
            Me.mdl = mdl
        End Sub
        ''' <summary>
        ''' Each view property goes through the outer property, not its backing field, so any logic
        ''' added to an OrderInfo setter also applies to writes made through the view.
        ''' </summary>
        Public Property A01_cCode() As String
            Get
                Return mdl.A01_cCode
            End Get
            Set(ByVal value As String)
                mdl.A01_cCode = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through to the voucher type, with no extra rules.
        ''' </summary>
        Public Property A02_cVouchType() As String
            Get
                Return mdl.A02_cVouchType
            End Get
            Set(ByVal value As String)
                mdl.A02_cVouchType = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through to the red flag. As in OrderInfo, it does not touch the amount.
        ''' </summary>
        Public Property A03_bRed() As Boolean
            Get
                Return mdl.A03_bRed
            End Get
            Set(ByVal value As Boolean)
                mdl.A03_bRed = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through to the voucher date. The Date value is copied both in and out.
        ''' </summary>
        Public Property A04_dDate() As Date
            Get
                Return mdl.A04_dDate
            End Get
            Set(ByVal value As Date)
                mdl.A04_dDate = value
            End Set
        End Property
        ''' <summary>
        ''' Department code only. The name field that follows it in OrderInfo has no counterpart in
        ''' this view.
        ''' </summary>
        Public Property A05_cDepCode() As String
            Get
                Return mdl.A05_cDepCode
            End Get
            Set(ByVal value As String)
                mdl.A05_cDepCode = value
            End Set
        End Property
        ''' <summary>
        ''' A06_cDepName is skipped here, so the department name cannot be set through this view.
        ''' </summary>
        Public Property A07_cPsnCode() As String
            Get
                ' Person code only. A08_cPsnName is omitted, so this view cannot show or change
                ' the person's name.
                Return mdl.A07_cPsnCode
            End Get
            Set(ByVal value As String)
                mdl.A07_cPsnCode = value
            End Set
        End Property
        Public Property A09_cCusCode() As String
            Get
                ' Customer code only. The seven customer descriptive fields A10 to A16 are not
                ' reachable through this view.
                Return mdl.A09_cCusCode
            End Get
            Set(ByVal value As String)
                mdl.A09_cCusCode = value
            End Set
        End Property
        Public Property A17_cVenCode() As String
            Get
                ' Vendor code only. The vendor descriptive fields A18 to A24 are omitted, matching
                ' the customer side.
                Return mdl.A17_cVenCode
            End Get
            Set(ByVal value As String)
                mdl.A17_cVenCode = value
            End Set
        End Property
        Public Property A25_cKeMuCode() As String
            Get
                ' First code of the A25 and A26 pair. Its name is not exposed here.
                Return mdl.A25_cKeMuCode
            End Get
            Set(ByVal value As String)
                mdl.A25_cKeMuCode = value
            End Set
        End Property
        Public Property A27_cKeMuCode2() As String
            Get
                ' Second code. It is written to A27_cKeMuCode2 and nowhere else, so it never
                ' overwrites A25_cKeMuCode.
                Return mdl.A27_cKeMuCode2
            End Get
            Set(ByVal value As String)
                mdl.A27_cKeMuCode2 = value
            End Set
        End Property
        Public Property A29_cSSCode() As String
            Get
                ' Last code exposed before the amount. A30_cSSName is left out.
                Return mdl.A29_cSSCode
            End Get
            Set(ByVal value As String)
                mdl.A29_cSSCode = value
            End Set
        End Property
        ''' <summary>
        ''' Delegates to the outer setter, so the FormatNumber step still applies here.
        ''' </summary>
        Public Property A31_iMoney() As Double
            Get
                ' Returns the stored value that has already been through FormatNumber in the outer
                ' setter.
                Return mdl.A31_iMoney
            End Get
            Set(ByVal value As Double)
                mdl.A31_iMoney = value
            End Set
        End Property
        ''' <summary>
        ''' From here to A45_cPZCode, the view exposes every remaining OrderInfo field without gaps.
        ''' </summary>
        Public Property A32_cMemo() As String
            Get
                Return mdl.A32_cMemo
            End Get
            Set(ByVal value As String)
                mdl.A32_cMemo = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through to the maker, with no automatic fill.
        ''' </summary>
        Public Property A33_cMaker() As String
            Get
                Return mdl.A33_cMaker
            End Get
            Set(ByVal value As String)
                mdl.A33_cMaker = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through. Setting the checker here does not change A42_bChecked.
        ''' </summary>
        Public Property A34_cChecker() As String
            Get
                Return mdl.A34_cChecker
            End Get
            Set(ByVal value As String)
                mdl.A34_cChecker = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through to the check date, which is not linked to the checked flag.
        ''' </summary>
        Public Property A35_dCheckDate() As Date
            Get
                Return mdl.A35_dCheckDate
            End Get
            Set(ByVal value As Date)
                mdl.A35_dCheckDate = value
            End Set
        End Property
        ''' <summary>
        ''' Pass-through. 0 still stands for both unset and an explicit zero.
        ''' </summary>
        Public Property A36_TemplateId() As Integer
            Get
                Return mdl.A36_TemplateId
            End Get
            Set(ByVal value As Integer)
                mdl.A36_TemplateId = value
            End Set
        End Property
        ''' <summary>
        ''' First of the five header slots, all of which pass straight through.
        ''' </summary>
        Public Property A37_cDef1_M() As String
            Get
                Return mdl.A37_cDef1_M
            End Get
            Set(ByVal value As String)
                mdl.A37_cDef1_M = value
            End Set
        End Property
        ''' <summary>
        ''' Header slot 2, pass-through.
        ''' </summary>
        Public Property A38_cDef2_M() As String
            Get
                Return mdl.A38_cDef2_M
            End Get
            Set(ByVal value As String)
                mdl.A38_cDef2_M = value
            End Set
        End Property
        ''' <summary>
        ''' Header slot 3, pass-through.
        ''' </summary>
        Public Property A39_cDef3_M() As String
            Get
                Return mdl.A39_cDef3_M
            End Get
            Set(ByVal value As String)
                mdl.A39_cDef3_M = value
            End Set
        End Property
        ''' <summary>
        ''' Header slot 4, pass-through.
        ''' </summary>
        Public Property A40_cDef4_M() As String
            Get
                Return mdl.A40_cDef4_M
            End Get
            Set(ByVal value As String)
                mdl.A40_cDef4_M = value
            End Set
        End Property
        ''' <summary>
        ''' Header slot 5, pass-through.
        ''' </summary>
        Public Property A41_cDef5_M() As String
            Get
                Return mdl.A41_cDef5_M
            End Get
            Set(ByVal value As String)
                mdl.A41_cDef5_M = value
            End Set
        End Property
        Public Property A42_bChecked() As Boolean
            Get
                ' Reads the same flag OrderInfo holds. The view adds no consistency check with the
                ' checker or check date.
                Return mdl.A42_bChecked
            End Get
            Set(ByVal value As Boolean)
                mdl.A42_bChecked = value
            End Set
        End Property
        Public Property A43_iYear() As Integer
            Get
                ' Pass-through with no range check.
                Return mdl.A43_iYear
            End Get
            Set(ByVal value As Integer)
                mdl.A43_iYear = value
            End Set
        End Property
        Public Property A44_iMonth() As Integer
            Get
                ' Pass-through. Any Integer is accepted, as in OrderInfo.
                Return mdl.A44_iMonth
            End Get
            Set(ByVal value As Integer)
                mdl.A44_iMonth = value
            End Set
        End Property
        Public Property A45_cPZCode() As String
            Get
                ' Last property of the view. A field added to OrderInfo is not editable through
                ' the view until a matching property is added here.
                Return mdl.A45_cPZCode
            End Get
            Set(ByVal value As String)
                mdl.A45_cPZCode = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Maps each OrderInfo property to either its key or its display label. Every property returns
    ''' a String, including those for Boolean, Date, Double and Integer fields.
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' True selects keys and False selects labels. The value is fixed at construction and
        ''' shared by all callers of PN or PM.
        ''' </summary>
        Private bType As Boolean
        ''' <summary>
        ''' Friend, so outside code uses the two shared instances from OrderInfo.PN and
        ''' OrderInfo.PM.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            ' Assigned only here. Since PN and PM hand out shared instances, changing this
            ' assignment would change the strings every caller receives.
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_cCode() As String
            Get
                ' IIf evaluates both arguments and returns Object, converted to String on return.
                ' Both arguments are literals, so evaluating both has no side effect.
                Return IIf(bType, "A01_cCode", "单据号")
            End Get
        End Property
        Public ReadOnly Property A02_cVouchType() As String
            Get
                ' In key mode the returned text equals the property name. Code that looks up
                ' properties by this string relies on that match.
                Return IIf(bType, "A02_cVouchType", "单据类型")
            End Get
        End Property
        Public ReadOnly Property A03_bRed() As String
            Get
                Return IIf(bType, "A03_bRed", "是否红字")
            End Get
        End Property
        Public ReadOnly Property A04_dDate() As String
            Get
                Return IIf(bType, "A04_dDate", "单据日期")
            End Get
        End Property
        Public ReadOnly Property A05_cDepCode() As String
            Get
                Return IIf(bType, "A05_cDepCode", "部门编码")
            End Get
        End Property
        Public ReadOnly Property A06_cDepName() As String
            Get
                ' PropertyName covers all 45 fields, including those PropertyNuke omits, so a
                ' label exists even for fields the view cannot write.
                Return IIf(bType, "A06_cDepName", "部门名称")
            End Get
        End Property
        Public ReadOnly Property A07_cPsnCode() As String
            Get
                Return IIf(bType, "A07_cPsnCode", "业务员编码")
            End Get
        End Property
        Public ReadOnly Property A08_cPsnName() As String
            Get
                Return IIf(bType, "A08_cPsnName", "业务员")
            End Get
        End Property
        Public ReadOnly Property A09_cCusCode() As String
            Get
                Return IIf(bType, "A09_cCusCode", "客户编码")
            End Get
        End Property
        Public ReadOnly Property A10_cCusName() As String
            Get
                Return IIf(bType, "A10_cCusName", "客户名称")
            End Get
        End Property
        Public ReadOnly Property A11_cCusAbbName() As String
            Get
                Return IIf(bType, "A11_cCusAbbName", "客户简称")
            End Get
        End Property
        Public ReadOnly Property A12_cCusCCode() As String
            Get
                Return IIf(bType, "A12_cCusCCode", "客户分类编码")
            End Get
        End Property
        Public ReadOnly Property A13_cCusCName() As String
            Get
                Return IIf(bType, "A13_cCusCName", "客户分类名称")
            End Get
        End Property
        Public ReadOnly Property A14_cDef1_Cus() As String
            Get
                ' The three customer slots get labels numbered 1 to 3 to match A14 to A16. The
                ' number suffix in each label must stay in step with its field.
                Return IIf(bType, "A14_cDef1_Cus", "客户自定义项1")
            End Get
        End Property
        Public ReadOnly Property A15_cDef2_Cus() As String
            Get
                Return IIf(bType, "A15_cDef2_Cus", "客户自定义项2")
            End Get
        End Property
        Public ReadOnly Property A16_cDef3_Cus() As String
            Get
                Return IIf(bType, "A16_cDef3_Cus", "客户自定义项3")
            End Get
        End Property
        Public ReadOnly Property A17_cVenCode() As String
            Get
                Return IIf(bType, "A17_cVenCode", "供应商编码")
            End Get
        End Property
        Public ReadOnly Property A18_cVenName() As String
            Get
                Return IIf(bType, "A18_cVenName", "供应商名称")
            End Get
        End Property
        Public ReadOnly Property A19_cVenAbbName() As String
            Get
                Return IIf(bType, "A19_cVenAbbName", "供应商简称")
            End Get
        End Property
        Public ReadOnly Property A20_cVenCCode() As String
            Get
                Return IIf(bType, "A20_cVenCCode", "供应商分类编码")
            End Get
        End Property
        Public ReadOnly Property A21_cVenCName() As String
            Get
                Return IIf(bType, "A21_cVenCName", "供应商分类名称")
            End Get
        End Property
        Public ReadOnly Property A22_cDef1_Ven() As String
            Get
                Return IIf(bType, "A22_cDef1_Ven", "供应商自定义项1")
            End Get
        End Property
        Public ReadOnly Property A23_cDef2_Ven() As String
            Get
                Return IIf(bType, "A23_cDef2_Ven", "供应商自定义项2")
            End Get
        End Property
        Public ReadOnly Property A24_cDef3_Ven() As String
            Get
                Return IIf(bType, "A24_cDef3_Ven", "供应商自定义项3")
            End Get
        End Property
        Public ReadOnly Property A25_cKeMuCode() As String
            Get
                ' The two codes of this kind have labels that differ only by a trailing 2, as do
                ' the two names. A renamed label should keep them distinguishable.
                Return IIf(bType, "A25_cKeMuCode", "科目编码")
            End Get
        End Property
        Public ReadOnly Property A26_cKeMuName() As String
            Get
                Return IIf(bType, "A26_cKeMuName", "科目名称")
            End Get
        End Property
        Public ReadOnly Property A27_cKeMuCode2() As String
            Get
                Return IIf(bType, "A27_cKeMuCode2", "科目编码2")
            End Get
        End Property
        Public ReadOnly Property A28_cKeMuName2() As String
            Get
                Return IIf(bType, "A28_cKeMuName2", "科目名称2")
            End Get
        End Property
        Public ReadOnly Property A29_cSSCode() As String
            Get
                Return IIf(bType, "A29_cSSCode", "结算方式编码")
            End Get
        End Property
        Public ReadOnly Property A30_cSSName() As String
            Get
                Return IIf(bType, "A30_cSSName", "结算方式")
            End Get
        End Property
        Public ReadOnly Property A31_iMoney() As String
            Get
                ' Returns the key or label for the amount field, never the amount itself. The
                ' Double value is only read from OrderInfo.A31_iMoney.
                Return IIf(bType, "A31_iMoney", "金额")
            End Get
        End Property
        Public ReadOnly Property A32_cMemo() As String
            Get
                Return IIf(bType, "A32_cMemo", "备注")
            End Get
        End Property
        Public ReadOnly Property A33_cMaker() As String
            Get
                Return IIf(bType, "A33_cMaker", "制单人")
            End Get
        End Property
        Public ReadOnly Property A34_cChecker() As String
            Get
                Return IIf(bType, "A34_cChecker", "审核人")
            End Get
        End Property
        Public ReadOnly Property A35_dCheckDate() As String
            Get
                Return IIf(bType, "A35_dCheckDate", "审核日期")
            End Get
        End Property
        Public ReadOnly Property A36_TemplateId() As String
            Get
                ' Returns a String name even though the field is an Integer. Callers must not use
                ' this result as the template value.
                Return IIf(bType, "A36_TemplateId", "模板标识")
            End Get
        End Property
        Public ReadOnly Property A37_cDef1_M() As String
            Get
                Return IIf(bType, "A37_cDef1_M", "表头自定义项1")
            End Get
        End Property
        Public ReadOnly Property A38_cDef2_M() As String
            Get
                Return IIf(bType, "A38_cDef2_M", "表头自定义项2")
            End Get
        End Property
        Public ReadOnly Property A39_cDef3_M() As String
            Get
                Return IIf(bType, "A39_cDef3_M", "表头自定义项3")
            End Get
        End Property
        Public ReadOnly Property A40_cDef4_M() As String
            Get
                Return IIf(bType, "A40_cDef4_M", "表头自定义项4")
            End Get
        End Property
        Public ReadOnly Property A41_cDef5_M() As String
            Get
                Return IIf(bType, "A41_cDef5_M", "表头自定义项5")
            End Get
        End Property
        Public ReadOnly Property A42_bChecked() As String
            Get
                ' Key or label for the checked flag. The label differs from the one for
                ' A34_cChecker, so both columns can appear together.
                Return IIf(bType, "A42_bChecked", "是否已审核")
            End Get
        End Property
        Public ReadOnly Property A43_iYear() As String
            Get
                ' The label here is a single character, so the code must not assume labels have a
                ' minimum length.
                Return IIf(bType, "A43_iYear", "年")
            End Get
        End Property
        Public ReadOnly Property A44_iMonth() As String
            Get
                ' The month label is also a single character, matching the year label above.
                Return IIf(bType, "A44_iMonth", "月")
            End Get
        End Property
        Public ReadOnly Property A45_cPZCode() As String
            Get
                ' Last of the 45 entries. A new field needs a backing field and property in
                ' OrderInfo, a property here with both key and label, and a property in
                ' PropertyNuke if it should be editable through the view.
                Return IIf(bType, "A45_cPZCode", "凭证号")
            End Get
        End Property
    End Class
End Class
End Namespace
