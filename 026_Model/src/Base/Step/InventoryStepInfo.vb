' Holds the labour price of one process step for one product, with the step's code and name and
' the product's code, name and class. Every property simply stores and returns its backing field,
' with no checks or derived values. Nuke gives a single wrapper bound to this instance that
' forwards some of the properties. The shared PN and PM tables give each field its code name or
' its caption.
Imports Common

Namespace Base.Step
Public Class InventoryStepInfo

    '工序编码
    Private _A01_cStepCode As String
    '工序名称
    Private _A02_cStepName As String
    '产品编码
    Private _A03_cInvCode As String
    '产品名称
    Private _A04_cInvName As String
    '产品分类编码
    Private _A05_cInvCCode As String
    '产品分类名称
    Private _A06_cInvCName As String
    '工价
    Private _A07_iPrice As Double

    ''' <summary>
    ''' Returns the same PropertyNuke on every call, created with this instance, so changes made
    ''' through it land directly on this object.
    ''' </summary>
    Public Function Nuke() As InventoryStepInfo.PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Declared after Nuke, but still set up while the instance is built, before any caller can
    ''' reach Nuke.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Forwards the step code, step name, product code and price to the owner; the product name and
    ''' the class code and name cannot be reached through it.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As InventoryStepInfo
        Friend Sub New(ByVal mdl As InventoryStepInfo)
            Me.mdl = mdl
        End Sub
        '工序编码
        Public Property A01_cStepCode() As String
            Get
                Return mdl.A01_cStepCode
            End Get
            Set(ByVal Value As String)
                mdl.A01_cStepCode = Value
            End Set
        End Property
        '工序名称
        Public Property A02_cStepName() As String
            Get
                Return mdl.A02_cStepName
            End Get
            Set(ByVal Value As String)
                mdl.A02_cStepName = Value
            End Set
        End Property
        '产品编码
        Public Property A03_cInvCode() As String
            Get
                Return mdl.A03_cInvCode
            End Get
            Set(ByVal Value As String)
                mdl.A03_cInvCode = Value
            End Set
        End Property
        '工价
        Public Property A07_iPrice() As Double
            Get
                Return mdl.A07_iPrice
            End Get
            Set(ByVal Value As Double)
                mdl.A07_iPrice = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shared table built with bType True, so its getters return code names such as "A07_iPrice".
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function

    ''' <summary>
    ''' Unlike the PSsInfo version, this class has no base. bType picks the code name when True and
    ''' the caption when False, and only the constructor sets it, so it never changes afterwards.
    ''' </summary>
    Public Class PropertyName
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Private bType As Boolean
        '工序编码
        Public ReadOnly Property A01_cStepCode() As String
            Get
                Return IIf(Me.bType, "A01_cStepCode", "工序编码")
            End Get
        End Property
        '工序名称
        Public ReadOnly Property A02_cStepName() As String
            Get
                Return IIf(Me.bType, "A02_cStepName", "工序名称")
            End Get
        End Property
        '产品编码
        Public ReadOnly Property A03_cInvCode() As String
            Get
                Return IIf(Me.bType, "A03_cInvCode", "产品编码")
            End Get
        End Property
        '产品名称
        Public ReadOnly Property A04_cInvName() As String
            Get
                Return IIf(Me.bType, "A04_cInvName", "产品名称")
            End Get
        End Property
        '产品分类编码
        Public ReadOnly Property A05_cInvCCode() As String
            Get
                Return IIf(Me.bType, "A05_cInvCCode", "产品分类编码")
            End Get
        End Property
        '产品分类名称
        Public ReadOnly Property A06_cInvCName() As String
            Get
                Return IIf(Me.bType, "A06_cInvCName", "产品分类名称")
            End Get
        End Property
        '工价
        Public ReadOnly Property A07_iPrice() As String
            Get
                Return IIf(Me.bType, "A07_iPrice", "工价")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Shared fields are initialized when the class is first used, so _PN and _PM exist before PN
    ''' or PM can return them.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)

    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    ''' <summary>
    ''' Caption table, built once with bType False.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)

    '工价
    Public Property A07_iPrice() As Double
        Get
            Return _A07_iPrice
        End Get
        Set(ByVal Value As Double)
            ' The price is stored as given, with no rounding and no range check.
            _A07_iPrice = Value
        End Set
    End Property

    '产品分类名称
    Public Property A06_cInvCName() As String
        Get
            Return _A06_cInvCName
        End Get
        Set(ByVal Value As String)
            _A06_cInvCName = Value
        End Set
    End Property

    '产品分类编码
    Public Property A05_cInvCCode() As String
        Get
            Return _A05_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A05_cInvCCode = Value
        End Set
    End Property

    '产品名称
    Public Property A04_cInvName() As String
        Get
            Return _A04_cInvName
        End Get
        Set(ByVal Value As String)
            _A04_cInvName = Value
        End Set
    End Property

    '产品编码
    Public Property A03_cInvCode() As String
        Get
            Return _A03_cInvCode
        End Get
        Set(ByVal Value As String)
            _A03_cInvCode = Value
        End Set
    End Property

    '工序名称
    Public Property A02_cStepName() As String
        Get
            Return _A02_cStepName
        End Get
        Set(ByVal Value As String)
            _A02_cStepName = Value
        End Set
    End Property

    '工序编码
    Public Property A01_cStepCode() As String
        Get
            Return _A01_cStepCode
        End Get
        Set(ByVal Value As String)
            _A01_cStepCode = Value
        End Set
    End Property
End Class
End Namespace
