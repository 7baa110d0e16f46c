' Carries one default wage value for a staff member: the person, department, wage category, wage
' item name and numeric value. Each value is stored in a private field behind a plain property. A
' PropertyNuke bound to the instance reads and writes a subset of those properties. The shared PN
' and PM objects map every property to either its code name or its label. The collection type in
' the same folder groups these records by person code, so one person may hold several entries.
Namespace WA.WageDefault
Public Class WageDefaultInfo
    Private _A01_Id As Integer   '编号/
    Private _A02_cPsnCode As String   '职员编码/
    Private _A03_cPsnName As String   '姓名/
    Private _A04_cDepCode As String   '部门编码/
    Private _A05_cDepName As String   '部门名称/
    Private _A06_cWTCode As String   '工资类别编码/
    Private _A07_cWTName As String   '工资类别名称/
    Private _A08_cWageName As String   '工资项目名称/
    ''' <summary>
    ''' Double rather than Integer, so fractional amounts are kept; the i prefix does not mean an
    ''' integer here.
    ''' </summary>
    Private _A09_iValue As Double   '值/


#Region " Nuke "
    ''' <summary>
    ''' Made with Me during construction; Nuke() hands out this single wrapper, so changes through
    ''' it show at once on the direct properties.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Exposes only four of the nine properties: A01_Id, A02_cPsnCode, A08_cWageName and
    ''' A09_iValue. The names, department and category fields are reachable only through the direct
    ''' properties.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As WageDefaultInfo
        Friend Sub New(ByVal mdl As WageDefaultInfo)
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
        Public Property A02_cPsnCode() As String
            Get
                Return mdl.A02_cPsnCode
            End Get
            Set(ByVal Value As String)
                mdl.A02_cPsnCode = Value
            End Set
        End Property
        Public Property A08_cWageName() As String
            Get
                Return mdl.A08_cWageName
            End Get
            Set(ByVal Value As String)
                mdl.A08_cWageName = Value
            End Set
        End Property
        Public Property A09_iValue() As Double
            Get
                Return mdl.A09_iValue
            End Get
            Set(ByVal Value As Double)
                mdl.A09_iValue = Value
            End Set
        End Property
    End Class
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
#End Region
#Region " PropertyName "
    ''' <summary>
    ''' PN (bType True) returns code names such as "A02_cPsnCode", and PM (bType False) returns the
    ''' labels from the field comments. Both are shared and created once per type.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    ''' <summary>
    ''' Unlike PropertyNuke, this class covers all nine properties, so a name lookup exists even for
    ''' fields the wrapper cannot set.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both branches and returns Object, which is converted implicitly to
                ' String; for example, PM.A01_Id yields the label string.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cPsnCode() As String
            Get
                Return IIf(bType, "A02_cPsnCode", "职员编码")
            End Get
        End Property
        Public ReadOnly Property A03_cPsnName() As String
            Get
                Return IIf(bType, "A03_cPsnName", "姓名")
            End Get
        End Property
        Public ReadOnly Property A04_cDepCode() As String
            Get
                Return IIf(bType, "A04_cDepCode", "部门编码")
            End Get
        End Property
        Public ReadOnly Property A05_cDepName() As String
            Get
                Return IIf(bType, "A05_cDepName", "部门名称")
            End Get
        End Property
        Public ReadOnly Property A06_cWTCode() As String
            Get
                Return IIf(bType, "A06_cWTCode", "工资类别编码")
            End Get
        End Property
        Public ReadOnly Property A07_cWTName() As String
            Get
                Return IIf(bType, "A07_cWTName", "工资类别名称")
            End Get
        End Property
        Public ReadOnly Property A08_cWageName() As String
            Get
                Return IIf(bType, "A08_cWageName", "工资项目名称")
            End Get
        End Property
        Public ReadOnly Property A09_iValue() As String
            Get
                Return IIf(bType, "A09_iValue", "值")
            End Get
        End Property
    End Class
#End Region
    ''' <summary>
    ''' The direct properties store values as given, with no checks. String fields stay Nothing
    ''' until set, and the collection lookups treat Nothing as blank after Trim.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id  = Value
        End Set
    End Property

    Public Property A02_cPsnCode() As String
        Get
            Return _A02_cPsnCode
        End Get
        Set(ByVal Value As String)
            _A02_cPsnCode  = Value
        End Set
    End Property

    Public Property A03_cPsnName() As String
        Get
            Return _A03_cPsnName
        End Get
        Set(ByVal Value As String)
            _A03_cPsnName  = Value
        End Set
    End Property

    Public Property A04_cDepCode() As String
        Get
            Return _A04_cDepCode
        End Get
        Set(ByVal Value As String)
            _A04_cDepCode  = Value
        End Set
    End Property

    Public Property A05_cDepName() As String
        Get
            Return _A05_cDepName
        End Get
        Set(ByVal Value As String)
            _A05_cDepName  = Value
        End Set
    End Property

    Public Property A06_cWTCode() As String
        Get
            Return _A06_cWTCode
        End Get
        Set(ByVal Value As String)
            _A06_cWTCode  = Value
        End Set
    End Property

    Public Property A07_cWTName() As String
        Get
            Return _A07_cWTName
        End Get
        Set(ByVal Value As String)
            _A07_cWTName  = Value
        End Set
    End Property

    Public Property A08_cWageName() As String
        Get
            Return _A08_cWageName
        End Get
        Set(ByVal Value As String)
            _A08_cWageName  = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds 0.0 until assigned, and no rounding is applied here.
    ''' </summary>
    Public Property A09_iValue() As Double
        Get
            Return _A09_iValue
        End Get
        Set(ByVal Value As Double)
            _A09_iValue  = Value
        End Set
    End Property

End Class
End Namespace
