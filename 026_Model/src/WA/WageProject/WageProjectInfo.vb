' Describes one wage item within a wage category: its category code and name, item name, display
' position, visibility flag, formula text and a count of decimal places. Values sit in private
' fields behind plain properties. A PropertyNuke bound to the instance forwards reads and writes
' for seven of the eight properties, leaving out the category name. The shared PN and PM objects
' map all eight properties to a code name or a label. The collection in the same folder filters
' these records by category code or by item name.
Namespace WA.WageProject
Public Class WageProjectInfo
    Private _A01_Id As Integer   '编号/
    Private _A02_cWTCode As String   '工资类别编码/
    Private _A03_cWTName As String   '工资类别名称/
    Private _A04_cWageName As String   '工资项目名称/
    ''' <summary>
    ''' A plain integer; nothing here keeps positions unique or sorted within a category.
    ''' </summary>
    Private _A05_iDisplayIndex As Integer   '显示位置/
    ''' <summary>
    ''' The name is spelled the same way in every member. Keep it unchanged, because the PN string
    ''' must match the property name.
    ''' </summary>
    Private _A06_bVisiable As Boolean   '是否显示/
    ''' <summary>
    ''' Held as free text; nothing in this class parses or checks it.
    ''' </summary>
    Private _A07_cFormula As String   '公式/
    ''' <summary>
    ''' An integer with no range check, so negative values are accepted as set.
    ''' </summary>
    Private _A08_iDefinition As Integer   '小数位/


#Region " Nuke "
    ''' <summary>
    ''' Created with Me, so Nuke() always returns a wrapper over this instance.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    Public Class PropertyNuke
        Private mdl As WageProjectInfo
        Friend Sub New(ByVal mdl As WageProjectInfo)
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
        Public Property A02_cWTCode() As String
            Get
                Return mdl.A02_cWTCode
            End Get
            Set(ByVal Value As String)
                mdl.A02_cWTCode = Value
            End Set
        End Property
        ''' <summary>
        ''' A03_cWTName is skipped between A02 and A04, so the category name can be changed only
        ''' through the direct property.
        ''' </summary>
        Public Property A04_cWageName() As String
            Get
                Return mdl.A04_cWageName
            End Get
            Set(ByVal Value As String)
                mdl.A04_cWageName = Value
            End Set
        End Property
        Public Property A05_iDisplayIndex() As Integer
            Get
                Return mdl.A05_iDisplayIndex
            End Get
            Set(ByVal Value As Integer)
                mdl.A05_iDisplayIndex = Value
            End Set
        End Property
        Public Property A06_bVisiable() As Boolean
            Get
                Return mdl.A06_bVisiable
            End Get
            Set(ByVal Value As Boolean)
                mdl.A06_bVisiable = Value
            End Set
        End Property
        Public Property A07_cFormula() As String
            Get
                Return mdl.A07_cFormula
            End Get
            Set(ByVal Value As String)
                mdl.A07_cFormula = Value
            End Set
        End Property
        Public Property A08_iDefinition() As Integer
            Get
                Return mdl.A08_iDefinition
            End Get
            Set(ByVal Value As Integer)
                mdl.A08_iDefinition = Value
            End Set
        End Property
    End Class
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
#End Region
#Region " PropertyName "
    ''' <summary>
    ''' Shared per type: PN gives code names such as "A06_bVisiable", and PM gives the labels from
    ''' the field comments.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both strings and returns Object, which is converted here to
                ' String.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cWTCode() As String
            Get
                Return IIf(bType, "A02_cWTCode", "工资类别编码")
            End Get
        End Property
        Public ReadOnly Property A03_cWTName() As String
            Get
                Return IIf(bType, "A03_cWTName", "工资类别名称")
            End Get
        End Property
        Public ReadOnly Property A04_cWageName() As String
            Get
                Return IIf(bType, "A04_cWageName", "工资项目名称")
            End Get
        End Property
        Public ReadOnly Property A05_iDisplayIndex() As String
            Get
                Return IIf(bType, "A05_iDisplayIndex", "显示位置")
            End Get
        End Property
        Public ReadOnly Property A06_bVisiable() As String
            Get
                Return IIf(bType, "A06_bVisiable", "是否显示")
            End Get
        End Property
        Public ReadOnly Property A07_cFormula() As String
            Get
                Return IIf(bType, "A07_cFormula", "公式")
            End Get
        End Property
        Public ReadOnly Property A08_iDefinition() As String
            Get
                Return IIf(bType, "A08_iDefinition", "小数位")
            End Get
        End Property
    End Class
#End Region
    ''' <summary>
    ''' Setters store the value as given, and this class does not keep code and name pairs, such as
    ''' A02 and A03, in step.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id  = Value
        End Set
    End Property

    Public Property A02_cWTCode() As String
        Get
            Return _A02_cWTCode
        End Get
        Set(ByVal Value As String)
            _A02_cWTCode  = Value
        End Set
    End Property

    Public Property A03_cWTName() As String
        Get
            Return _A03_cWTName
        End Get
        Set(ByVal Value As String)
            _A03_cWTName  = Value
        End Set
    End Property

    Public Property A04_cWageName() As String
        Get
            Return _A04_cWageName
        End Get
        Set(ByVal Value As String)
            _A04_cWageName  = Value
        End Set
    End Property

    Public Property A05_iDisplayIndex() As Integer
        Get
            Return _A05_iDisplayIndex
        End Get
        Set(ByVal Value As Integer)
            _A05_iDisplayIndex  = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False until assigned, just as A05_iDisplayIndex starts at 0.
    ''' </summary>
    Public Property A06_bVisiable() As Boolean
        Get
            Return _A06_bVisiable
        End Get
        Set(ByVal Value As Boolean)
            _A06_bVisiable  = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, and the byWTCode and byWageName filters do not look at it.
    ''' </summary>
    Public Property A07_cFormula() As String
        Get
            Return _A07_cFormula
        End Get
        Set(ByVal Value As String)
            _A07_cFormula  = Value
        End Set
    End Property

    Public Property A08_iDefinition() As Integer
        Get
            Return _A08_iDefinition
        End Get
        Set(ByVal Value As Integer)
            _A08_iDefinition  = Value
        End Set
    End Property

End Class
End Namespace
