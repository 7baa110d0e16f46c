' Describes the setup of one custom-defined item: its id, class, name and alias, data type,
' maximum length, and flags for whether it is shown and whether its values are checked. Values
' live in the typed properties at the end; PropertyNuke, reached through Nuke(), forwards all
' eight of them to its owning instance, and the shared objects from PN() and PM() return each
' field's key or Chinese label as a string. Nothing in this class performs validation or display;
' the length and the two flags are only stored for other code to read.
Namespace Other.Define
Public Class SettingInfo
    ''' <summary>
    ''' Returns the wrapper created with this instance; repeated calls return the same object.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' The field initializer runs at construction, binding the wrapper to Me before any caller can
    ''' reach it.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Returns the object giving keys such as "A06_iMaxLength"; it is shared by every SettingInfo.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    ''' <summary>
    ''' Returns the object giving the Chinese labels, again one instance shared by all.
    ''' </summary>
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)


    ''' <summary>
    ''' Every property returns a String, even for the Integer and Boolean fields, since it yields a
    ''' field's name and not its value.
    ''' </summary>
    Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        '自定义项标识
        Public ReadOnly Property A01_cDefineId() As String
            Get
                ' With bType True this gives "A01_cDefineId", matching the property that holds the
                ' id; with False it gives the label in the comment above.
                Return IIf(bType, "A01_cDefineId", "自定义项标识")
            End Get
        End Property
        '分类
        Public ReadOnly Property A02_cClass() As String
            Get
                Return IIf(bType, "A02_cClass", "分类")
            End Get
        End Property
        '自定义项名
        Public ReadOnly Property A03_cDefineName() As String
            Get
                Return IIf(bType, "A03_cDefineName", "自定义项名")
            End Get
        End Property
        '自定义项别名
        Public ReadOnly Property A04_cDefineByName() As String
            Get
                Return IIf(bType, "A04_cDefineByName", "自定义项别名")
            End Get
        End Property
        '数据类型
        Public ReadOnly Property A05_cDataType() As String
            Get
                Return IIf(bType, "A05_cDataType", "数据类型")
            End Get
        End Property
        '长度
        Public ReadOnly Property A06_iMaxLength() As String
            Get
                Return IIf(bType, "A06_iMaxLength", "长度")
            End Get
        End Property
        '是否显示
        Public ReadOnly Property A07_bShow() As String
            Get
                Return IIf(bType, "A07_bShow", "是否显示")
            End Get
        End Property
        '是否检查合法性
        Public ReadOnly Property A08_bCheckValue() As String
            Get
                Return IIf(bType, "A08_bCheckValue", "是否检查合法性")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Forwards every one of the eight fields to its owner with the owner's own types, so nothing
    ''' is copied or converted.
    ''' </summary>
    Class PropertyNuke
        Private mdl As SettingInfo
        Friend Sub New(ByVal mdl As SettingInfo)
            Me.mdl = mdl
        End Sub
        '自定义项标识
        Public Property A01_cDefineId() As String
            Get
                A01_cDefineId = mdl.A01_cDefineId
            End Get
            Set(ByVal Value As String)
                mdl.A01_cDefineId = Value
            End Set
        End Property
        '分类
        Public Property A02_cClass() As String
            Get
                A02_cClass = mdl.A02_cClass
            End Get
            Set(ByVal Value As String)
                mdl.A02_cClass = Value
            End Set
        End Property
        '自定义项名
        Public Property A03_cDefineName() As String
            Get
                A03_cDefineName = mdl.A03_cDefineName
            End Get
            Set(ByVal Value As String)
                mdl.A03_cDefineName = Value
            End Set
        End Property
        '自定义项别名
        Public Property A04_cDefineByName() As String
            Get
                A04_cDefineByName = mdl.A04_cDefineByName
            End Get
            Set(ByVal Value As String)
                mdl.A04_cDefineByName = Value
            End Set
        End Property
        '数据类型
        Public Property A05_cDataType() As String
            Get
                A05_cDataType = mdl.A05_cDataType
            End Get
            Set(ByVal Value As String)
                mdl.A05_cDataType = Value
            End Set
        End Property
        '长度
        Public Property A06_iMaxLength() As Integer
            Get
                ' Read and written as Integer, matching _A06_iMaxLength; assigning through it
                ' changes the owner at once.
                A06_iMaxLength = mdl.A06_iMaxLength
            End Get
            Set(ByVal Value As Integer)
                mdl.A06_iMaxLength = Value
            End Set
        End Property
        '是否显示
        Public Property A07_bShow() As Boolean
            Get
                ' Reads the owner's current flag on each access, so it reflects values set
                ' directly on the SettingInfo.
                A07_bShow = mdl.A07_bShow
            End Get
            Set(ByVal Value As Boolean)
                mdl.A07_bShow = Value
            End Set
        End Property
        '是否检查合法性
        Public Property A08_bCheckValue() As Boolean
            Get
                A08_bCheckValue = mdl.A08_bCheckValue
            End Get
            Set(ByVal Value As Boolean)
                mdl.A08_bCheckValue = Value
            End Set
        End Property
    End Class
    '自定义项标识
    Private _A01_cDefineId As String
    Public Property A01_cDefineId() As String
        Get
            Return _A01_cDefineId
        End Get
        Set(ByVal Value As String)
            _A01_cDefineId = Value
        End Set
    End Property
    '分类
    Private _A02_cClass As String
    Public Property A02_cClass() As String
        Get
            Return _A02_cClass
        End Get
        Set(ByVal Value As String)
            _A02_cClass = Value
        End Set
    End Property
    '自定义项名
    Private _A03_cDefineName As String
    Public Property A03_cDefineName() As String
        Get
            Return _A03_cDefineName
        End Get
        Set(ByVal Value As String)
            _A03_cDefineName = Value
        End Set
    End Property
    '自定义项别名
    Private _A04_cDefineByName As String
    Public Property A04_cDefineByName() As String
        Get
            Return _A04_cDefineByName
        End Get
        Set(ByVal Value As String)
            _A04_cDefineByName = Value
        End Set
    End Property
    '数据类型
    Private _A05_cDataType As String
    Public Property A05_cDataType() As String
        Get
            Return _A05_cDataType
        End Get
        Set(ByVal Value As String)
            _A05_cDataType = Value
        End Set
    End Property
    '长度
    Private _A06_iMaxLength As Integer
    ''' <summary>
    ''' Starts at 0 until set; nothing here checks that a length is positive.
    ''' </summary>
    Public Property A06_iMaxLength() As Integer
        Get
            Return _A06_iMaxLength
        End Get
        Set(ByVal Value As Integer)
            _A06_iMaxLength = Value
        End Set
    End Property
    '是否显示
    Private _A07_bShow As Boolean
    ''' <summary>
    ''' False on a new instance, like A08_bCheckValue below.
    ''' </summary>
    Public Property A07_bShow() As Boolean
        Get
            Return _A07_bShow
        End Get
        Set(ByVal Value As Boolean)
            _A07_bShow = Value
        End Set
    End Property
    '是否检查合法性
    Private _A08_bCheckValue As Boolean
    ''' <summary>
    ''' A stored flag only; nothing in this class compares any value against it.
    ''' </summary>
    Public Property A08_bCheckValue() As Boolean
        Get
            Return _A08_bCheckValue
        End Get
        Set(ByVal Value As Boolean)
            _A08_bCheckValue = Value
        End Set
    End Property
End Class
End Namespace
