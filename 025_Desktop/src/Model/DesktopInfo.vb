Namespace Model
''' <summary>
''' One saved icon for a user: menu path, caption and position. frmDesktop never sets A01_Id, so it
''' stays 0 on rows it builds.
''' </summary>
Class DesktopInfo

    ''' <summary>
    ''' Integer backing fields start at 0, so a new DesktopInfo reports A01_Id, A05_iLeft and
    ''' A06_iTop as 0 until a setter runs.
    ''' </summary>
    Private _A01_Id As Integer
    Public Property A01_Id() As Integer
        Get
            Return Me._A01_Id
        End Get
        Set(ByVal value As Integer)
            Me._A01_Id = value
        End Set
    End Property

    ''' <summary>
    ''' String backing fields start as Nothing rather than an empty string, so reading
    ''' A02_cUserName, A03_cMenuPath or A04_cCaption on an unfilled instance gives Nothing.
    ''' </summary>
    Private _A02_cUserName As String
    Public Property A02_cUserName() As String
        Get
            Return Me._A02_cUserName
        End Get
        Set(ByVal value As String)
            Me._A02_cUserName = value
        End Set
    End Property

    Private _A03_cMenuPath As String
    Public Property A03_cMenuPath() As String
        Get
            Return Me._A03_cMenuPath
        End Get
        Set(ByVal value As String)
            Me._A03_cMenuPath = value
        End Set
    End Property

    Private _A04_cCaption As String
    Public Property A04_cCaption() As String
        Get
            Return Me._A04_cCaption
        End Get
        Set(ByVal value As String)
            Me._A04_cCaption = value
        End Set
    End Property

    Private _A05_iLeft As Integer
    ''' <summary>
    ''' Setters store the value as given with no range check, so negative or off-screen positions
    ''' are kept unchanged.
    ''' </summary>
    Public Property A05_iLeft() As Integer
        Get
            Return Me._A05_iLeft
        End Get
        Set(ByVal value As Integer)
            Me._A05_iLeft = value
        End Set
    End Property

    Private _A06_iTop As Integer
    Public Property A06_iTop() As Integer
        Get
            Return Me._A06_iTop
        End Get
        Set(ByVal value As Integer)
            Me._A06_iTop = value
        End Set
    End Property

    ''' <summary>
    ''' Nuke wraps this same instance, so reads and writes through it change this object, not a
    ''' copy.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Each property here reads or writes the matching public property of mdl, so every access
    ''' passes through DesktopInfo's own getters and setters, and PropertyNuke keeps no value of its
    ''' own.
    ''' </summary>
    Class PropertyNuke
        Private mdl As DesktopInfo
        ''' <summary>
        ''' Friend limits construction to this assembly; outside it, a PropertyNuke is reached only
        ''' through the Nuke field of an existing DesktopInfo.
        ''' </summary>
        Friend Sub New(ByVal mdl As DesktopInfo)
            Me.mdl = mdl
        End Sub
        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal value As Integer)
                ' No change tracking is done here, so afterwards a write through Nuke cannot be
                ' told apart from a direct write to the property.
                mdl.A01_Id = value
            End Set
        End Property
        Public Property A02_cUserName() As String
            Get
                Return mdl.A02_cUserName
            End Get
            Set(ByVal value As String)
                mdl.A02_cUserName = value
            End Set
        End Property
        Public Property A03_cMenuPath() As String
            Get
                Return mdl.A03_cMenuPath
            End Get
            Set(ByVal value As String)
                mdl.A03_cMenuPath = value
            End Set
        End Property
        Public Property A04_cCaption() As String
            Get
                Return mdl.A04_cCaption
            End Get
            Set(ByVal value As String)
                mdl.A04_cCaption = value
            End Set
        End Property
        Public Property A05_iLeft() As Integer
            Get
                Return mdl.A05_iLeft
            End Get
            Set(ByVal value As Integer)
                ' Example: after d.Nuke.A05_iLeft = 120, d.A05_iLeft also reads 120, because both
                ' end in the same _A05_iLeft field.
                mdl.A05_iLeft = value
            End Set
        End Property
        Public Property A06_iTop() As Integer
            Get
                Return mdl.A06_iTop
            End Get
            Set(ByVal value As Integer)
                mdl.A06_iTop = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' PN gives column names (bType True) and PM gives display labels (False). Both are shared, so
    ''' one instance serves every DesktopInfo.
    ''' </summary>
    Public Shared PN As New PropertyName(True)
    ''' <summary>
    ''' Because the PropertyName constructor is Friend, code outside this assembly can only use
    ''' these two shared instances.
    ''' </summary>
    Public Shared PM As New PropertyName(False)
    Public Class PropertyName
        ''' <summary>
        ''' Set once in the constructor and never changed, so a PropertyName instance always answers
        ''' with either names or labels, never a mix.
        ''' </summary>
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        ''' <summary>
        ''' Example: PN.A01_Id gives "A01_Id" and PM.A01_Id gives "编号"; each column-name string
        ''' equals the name of the matching DesktopInfo property.
        ''' </summary>
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf returns Object and evaluates both branches. Here both are constants, and the
                ' result is converted to String.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cUserName() As String
            Get
                Return IIf(bType, "A02_cUserName", "用户名")
            End Get
        End Property
        Public ReadOnly Property A03_cMenuPath() As String
            Get
                Return IIf(bType, "A03_cMenuPath", "菜单路径")
            End Get
        End Property
        Public ReadOnly Property A04_cCaption() As String
            Get
                Return IIf(bType, "A04_cCaption", "标题")
            End Get
        End Property
        Public ReadOnly Property A05_iLeft() As String
            Get
                ' As with the other members, the value is recomputed on each read; nothing is
                ' cached.
                Return IIf(bType, "A05_iLeft", "左坐标")
            End Get
        End Property
        Public ReadOnly Property A06_iTop() As String
            Get
                Return IIf(bType, "A06_iTop", "上坐标")
            End Get
        End Property
    End Class
End Class
End Namespace
