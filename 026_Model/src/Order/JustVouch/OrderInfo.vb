Imports Common

Namespace Order.JustVouch
''' <summary>
''' Voucher header: department, salesperson, approval and posting state, custom fields and amount.
''' </summary>
Public Class OrderInfo

    ''' <summary>
    ''' A01_cCode through A23_iMonth carry a two-digit prefix that fixes their order. PropertyName
    ''' below returns these exact member names as strings, so adding or renaming a header property
    ''' here means adding or renaming its counterpart there.
    ''' </summary>
    Public Property A01_cCode() As String
    ''' <summary>
    ''' Nothing here checks the voucher date against A22_iYear or A23_iMonth, so the three can
    ''' disagree unless the caller keeps them in step.
    ''' </summary>
    Public Property A02_dDate() As Date

#Region "部门"
    ''' <summary>
    ''' The code and the name are stored separately. PropertyNuke exposes only the code, so changing
    ''' the code through that view leaves A04_cDepName holding the old name until it is set directly
    ''' on this object.
    ''' </summary>
    Public Property A03_cDepCode() As String
    Public Property A04_cDepName() As String
#End Region

#Region "雇员"
    ''' <summary>
    ''' The salesperson pair works like the department pair: A05_cPsnCode can be changed through
    ''' PropertyNuke, while A06_cPsnName can only be set here on the header itself.
    ''' </summary>
    Public Property A05_cPsnCode() As String
    Public Property A06_cPsnName() As String
#End Region

    ''' <summary>
    ''' Auto-implemented String properties like this one start as Nothing, not an empty string, so
    ''' code that reads them should allow for Nothing.
    ''' </summary>
    Public Property A07_cMemo() As String

    Public Property A08_cMaker() As String
    ''' <summary>
    ''' A09_cChecker, A10_dCheckDate and A19_bChecked are three separate properties, and setting one
    ''' does not update the others. Approving a voucher therefore means assigning all three.
    ''' </summary>
    Public Property A09_cChecker() As String
    ''' <summary>
    ''' Date properties are not nullable, so a date that was never set holds Date.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Public Property A10_dCheckDate() As Date
    ''' <summary>
    ''' A11_cAccounter, A12_dAccountDate and A20_bAccounted are also independent of each other, and
    ''' the caller must write each one.
    ''' </summary>
    Public Property A11_cAccounter() As String
    Public Property A12_dAccountDate() As Date
    ''' <summary>
    ''' Holds 0 until a template is assigned.
    ''' </summary>
    Public Property A13_TemplateId() As Integer

#Region "自定义项"
    ''' <summary>
    ''' Five free-form string slots. Their labels in PropertyName are numbered 1 to 5 in the same
    ''' order as A14 to A18.
    ''' </summary>
    Public Property A14_cDef1_M() As String
    Public Property A15_cDef2_M() As String
    Public Property A16_cDef3_M() As String
    Public Property A17_cDef4_M() As String
    Public Property A18_cDef5_M() As String
#End Region

#Region "状态"
    ''' <summary>
    ''' Both flags default to False until they are set.
    ''' </summary>
    Public Property A19_bChecked() As Boolean
    Public Property A20_bAccounted() As Boolean
#End Region

    ''' <summary>
    ''' Holds the already converted amount and starts at 0. Only writes through the A21_iMoney
    ''' property run the conversion, so code inside this class that assigned _A21_iMoney directly
    ''' would store the raw value.
    ''' </summary>
    Private _A21_iMoney As Double
    ''' <summary>
    ''' CDbl parses the formatted string using the current culture's number format. If that string
    ''' cannot be parsed, CDbl throws an InvalidCastException and _A21_iMoney keeps its previous
    ''' value.
    ''' </summary>
    Public Property A21_iMoney() As Double
        Set(ByVal Value As Double)
            ' The value goes through ConvertData.FormatNumber with 2 and "" and is parsed back
            ' with CDbl. Reading it back returns that result, not the raw value that was assigned.
            _A21_iMoney = CDbl(ConvertData.FormatNumber(Value, 2, ""))
        End Set
        Get
            Return _A21_iMoney
        End Get
    End Property

    ''' <summary>
    ''' Year and month are plain Integers that start at 0. Nothing here checks their range, so a
    ''' month outside 1 to 12 is stored as given.
    ''' </summary>
    Public Property A22_iYear() As Integer
    Public Property A23_iMonth() As Integer

#Region "修改属性"
    ''' <summary>
    ''' Pass-through view over the owning OrderInfo with no copy of its own. Each setter writes
    ''' straight into that object. A04_cDepName and A06_cPsnName are left out, so names cannot be
    ''' set through this view.
    ''' </summary>
    Public Class PropertyNuke
        ''' <summary>
        ''' The owning header, held by reference. Every getter and setter in the view reads or
        ''' writes through it, so a change made through either the view or the header is seen by
        ''' both at once.
        ''' </summary>
        Private mdl As OrderInfo
        ''' <summary>
        ''' Friend, so only this assembly can bind a view to an instance.
        ''' </summary>
        Friend Sub New(ByVal mdl As OrderInfo)
            ' The Nuke field passes Me here while its OrderInfo is still being constructed. This
            ' constructor only stores the reference and reads nothing from it, so no field of the
            ' half-built header is used here.
            Me.mdl = mdl
        End Sub

        ''' <summary>
        ''' Each property in the view has the same name and type as its header counterpart, so code
        ''' can switch between obj.X and obj.Nuke.X without other changes.
        ''' </summary>
        Public Property A01_cCode() As String
            Set(ByVal value As String)
                mdl.A01_cCode = value
            End Set
            Get
                Return mdl.A01_cCode
            End Get
        End Property

        Public Property A02_dDate() As Date
            Set(ByVal value As Date)
                mdl.A02_dDate = value
            End Set
            Get
                Return mdl.A02_dDate
            End Get
        End Property

        Public Property A03_cDepCode() As String
            Set(ByVal value As String)
                mdl.A03_cDepCode = value
            End Set
            Get
                Return mdl.A03_cDepCode
            End Get
        End Property

        Public Property A05_cPsnCode() As String
            Set(ByVal value As String)
                mdl.A05_cPsnCode = value
            End Set
            Get
                Return mdl.A05_cPsnCode
            End Get
        End Property

        Public Property A07_cMemo() As String
            Set(ByVal value As String)
                mdl.A07_cMemo = value
            End Set
            Get
                Return mdl.A07_cMemo
            End Get
        End Property

        Public Property A08_cMaker() As String
            Set(ByVal value As String)
                mdl.A08_cMaker = value
            End Set
            Get
                Return mdl.A08_cMaker
            End Get
        End Property

        Public Property A09_cChecker() As String
            Set(ByVal value As String)
                mdl.A09_cChecker = value
            End Set
            Get
                Return mdl.A09_cChecker
            End Get
        End Property

        ''' <summary>
        ''' A Date.MinValue written here lands on the header unchanged, so clearing a check date
        ''' through the view has the same effect as clearing it directly.
        ''' </summary>
        Public Property A10_dCheckDate() As Date
            Set(ByVal value As Date)
                mdl.A10_dCheckDate = value
            End Set
            Get
                Return mdl.A10_dCheckDate
            End Get
        End Property

        Public Property A11_cAccounter() As String
            Set(ByVal value As String)
                mdl.A11_cAccounter = value
            End Set
            Get
                Return mdl.A11_cAccounter
            End Get
        End Property

        Public Property A12_dAccountDate() As Date
            Set(ByVal value As Date)
                mdl.A12_dAccountDate = value
            End Set
            Get
                Return mdl.A12_dAccountDate
            End Get
        End Property

        Public Property A13_TemplateId() As Integer
            Set(ByVal value As Integer)
                mdl.A13_TemplateId = value
            End Set
            Get
                Return mdl.A13_TemplateId
            End Get
        End Property

        Public Property A14_cDef1_M() As String
            Set(ByVal value As String)
                mdl.A14_cDef1_M = value
            End Set
            Get
                Return mdl.A14_cDef1_M
            End Get
        End Property

        Public Property A15_cDef2_M() As String
            Set(ByVal value As String)
                mdl.A15_cDef2_M = value
            End Set
            Get
                Return mdl.A15_cDef2_M
            End Get
        End Property

        Public Property A16_cDef3_M() As String
            Set(ByVal value As String)
                mdl.A16_cDef3_M = value
            End Set
            Get
                Return mdl.A16_cDef3_M
            End Get
        End Property

        Public Property A17_cDef4_M() As String
            Set(ByVal value As String)
                mdl.A17_cDef4_M = value
            End Set
            Get
                Return mdl.A17_cDef4_M
            End Get
        End Property

        Public Property A18_cDef5_M() As String
            Set(ByVal value As String)
                mdl.A18_cDef5_M = value
            End Set
            Get
                Return mdl.A18_cDef5_M
            End Get
        End Property

        ''' <summary>
        ''' Setting this flag through the view does not also set A09_cChecker or A10_dCheckDate.
        ''' </summary>
        Public Property A19_bChecked() As Boolean
            Set(ByVal value As Boolean)
                mdl.A19_bChecked = value
            End Set
            Get
                Return mdl.A19_bChecked
            End Get
        End Property

        Public Property A20_bAccounted() As Boolean
            Set(ByVal value As Boolean)
                mdl.A20_bAccounted = value
            End Set
            Get
                Return mdl.A20_bAccounted
            End Get
        End Property

        Public Property A21_iMoney() As Double
            Set(ByVal value As Double)
                ' This goes through the owner's A21_iMoney setter, so the same number conversion
                ' applies.
                mdl.A21_iMoney = value
            End Set
            Get
                Return mdl.A21_iMoney
            End Get
        End Property

        Public Property A22_iYear() As Integer
            Set(ByVal value As Integer)
                mdl.A22_iYear = value
            End Set
            Get
                Return mdl.A22_iYear
            End Get
        End Property

        ''' <summary>
        ''' This is the last member of the view. A new header property needs a matching pass-through
        ''' here if it should be editable through Nuke.
        ''' </summary>
        Public Property A23_iMonth() As Integer
            Set(ByVal value As Integer)
                mdl.A23_iMonth = value
            End Set
            Get
                Return mdl.A23_iMonth
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Each OrderInfo builds its own view bound to itself when it is created.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)
#End Region

#Region "属性名称"
    ''' <summary>
    ''' bType True makes every property return its own member name. False returns the display label.
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' Set once at construction with no setter, so a given instance always returns member names
        ''' or always returns labels, never a mix.
        ''' </summary>
        Private bType As Boolean
        ''' <summary>
        ''' Friend stops code outside the assembly from creating more instances, so that code uses
        ''' the shared PN and PM instead.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Public ReadOnly Property A01_cCode() As String
            Get
                ' IIf evaluates both branches and returns Object, which is converted to String
                ' when returned.
                Return IIf(bType, "A01_cCode", "单据号")
            End Get
        End Property

        ''' <summary>
        ''' Each label property mirrors the header property of the same name. This includes
        ''' A04_cDepName and A06_cPsnName, which PropertyNuke leaves out, so all 23 header
        ''' properties have both a member-name string and a label.
        ''' </summary>
        Public ReadOnly Property A02_dDate() As String
            Get
                Return IIf(bType, "A02_dDate", "单据日期")
            End Get
        End Property

        Public ReadOnly Property A03_cDepCode() As String
            Get
                Return IIf(bType, "A03_cDepCode", "部门编码")
            End Get
        End Property

        Public ReadOnly Property A04_cDepName() As String
            Get
                Return IIf(bType, "A04_cDepName", "部门名称")
            End Get
        End Property

        Public ReadOnly Property A05_cPsnCode() As String
            Get
                Return IIf(bType, "A05_cPsnCode", "业务员编码")
            End Get
        End Property

        Public ReadOnly Property A06_cPsnName() As String
            Get
                Return IIf(bType, "A06_cPsnName", "业务员")
            End Get
        End Property

        Public ReadOnly Property A07_cMemo() As String
            Get
                Return IIf(bType, "A07_cMemo", "备注")
            End Get
        End Property

        Public ReadOnly Property A08_cMaker() As String
            Get
                Return IIf(bType, "A08_cMaker", "制单人")
            End Get
        End Property

        Public ReadOnly Property A09_cChecker() As String
            Get
                Return IIf(bType, "A09_cChecker", "审核人")
            End Get
        End Property

        Public ReadOnly Property A10_dCheckDate() As String
            Get
                Return IIf(bType, "A10_dCheckDate", "审核日期")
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

        Public ReadOnly Property A13_TemplateId() As String
            Get
                Return IIf(bType, "A13_TemplateId", "单据模板标识")
            End Get
        End Property

        Public ReadOnly Property A14_cDef1_M() As String
            Get
                Return IIf(bType, "A14_cDef1_M", "表头自定义项1")
            End Get
        End Property

        Public ReadOnly Property A15_cDef2_M() As String
            Get
                Return IIf(bType, "A15_cDef2_M", "表头自定义项2")
            End Get
        End Property

        Public ReadOnly Property A16_cDef3_M() As String
            Get
                Return IIf(bType, "A16_cDef3_M", "表头自定义项3")
            End Get
        End Property

        Public ReadOnly Property A17_cDef4_M() As String
            Get
                Return IIf(bType, "A17_cDef4_M", "表头自定义项4")
            End Get
        End Property

        Public ReadOnly Property A18_cDef5_M() As String
            Get
                Return IIf(bType, "A18_cDef5_M", "表头自定义项5")
            End Get
        End Property

        Public ReadOnly Property A19_bChecked() As String
            Get
                Return IIf(bType, "A19_bChecked", "是否已审核")
            End Get
        End Property

        Public ReadOnly Property A20_bAccounted() As String
            Get
                Return IIf(bType, "A20_bAccounted", "是否已记帐")
            End Get
        End Property

        ''' <summary>
        ''' With bType True this returns "A21_iMoney", the same text NameOf would give for the
        ''' header property.
        ''' </summary>
        Public ReadOnly Property A21_iMoney() As String
            Get
                Return IIf(bType, "A21_iMoney", "单据金额")
            End Get
        End Property

        Public ReadOnly Property A22_iYear() As String
            Get
                Return IIf(bType, "A22_iYear", "年")
            End Get
        End Property

        ''' <summary>
        ''' Last label. Keep this list in the same order and numbering as the header properties.
        ''' </summary>
        Public ReadOnly Property A23_iMonth() As String
            Get
                Return IIf(bType, "A23_iMonth", "月")
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Shared across all instances. For example, PN.A01_cCode gives "A01_cCode", while PM.A01_cCode
    ''' gives the display label. When a header property is renamed, its string here must be renamed
    ''' too.
    ''' </summary>
    Public Shared PN As New PropertyName(True)
    ''' <summary>
    ''' Both shared instances are created once, when the OrderInfo type is first used, so every
    ''' header and every caller works with the same two objects.
    ''' </summary>
    Public Shared PM As New PropertyName(False)
#End Region

End Class
End Namespace
