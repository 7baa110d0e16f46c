' Info holds one record as an Int32 A01_Id and four string fields for computer, user name, time
' and operation. Nuke exposes the same five properties as pass-through accessors bound to this
' instance. The shared PN and PM objects return, per property, either that property's identifier
' or a Chinese caption, and they hold no per-row data.
Option Strict On

Friend Class Info
    ''' <summary>
    ''' PN is built with True, so each of its properties returns the identifier text; for example,
    ''' PN.A03_cUserName gives "A03_cUserName".
    ''' </summary>
    Public Shared PN As New PropertyName(True)
    ''' <summary>
    ''' PM is built with False, so each property returns a Chinese caption; for example,
    ''' PM.A03_cUserName gives "用户名". Both PN and PM are Shared, so every Info sees the same two
    ''' objects.
    ''' </summary>
    Public Shared PM As New PropertyName(False)
    ''' <summary>
    ''' Each Info builds its own Nuke around Me, so reads and writes through Nuke act on this
    ''' object's backing fields.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)


    Private _A01_Id As Int32
    Public Property A01_Id() As Int32
        Get
            Return _A01_Id
        End Get
        Set(ByVal value As Int32)
            _A01_Id = value
        End Set
    End Property

    Private _A02_cComputer As String
    Public Property A02_cComputer() As String
        Get
            Return _A02_cComputer
        End Get
        Set(ByVal value As String)
            _A02_cComputer = value
        End Set
    End Property


    Private _A03_cUserName As String
    Public Property A03_cUserName() As String
        Get
            Return _A03_cUserName
        End Get
        Set(ByVal value As String)
            _A03_cUserName = value
        End Set
    End Property

    Private _A04_cTime As String
    Public Property A04_cTime() As String
        Get
            Return _A04_cTime
        End Get
        Set(ByVal value As String)
            _A04_cTime = value
        End Set
    End Property

    Private _A05_cOperate As String
    Public Property A05_cOperate() As String
        Get
            Return _A05_cOperate
        End Get
        Set(ByVal value As String)
            _A05_cOperate = value
        End Set
    End Property

    ''' <summary>
    ''' Holds only a reference to the given Info and stores no values itself, so it always reflects
    ''' that Info's current fields.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As Info
        Friend Sub New(ByVal mdl As Info)
            Me.mdl = mdl
        End Sub

        Public Property A01_Id() As Int32
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal value As Int32)
                mdl.A01_Id = value
            End Set
        End Property

        Public Property A02_cComputer() As String
            Get
                Return mdl.A02_cComputer
            End Get
            Set(ByVal value As String)
                mdl.A02_cComputer = value
            End Set
        End Property


        Public Property A03_cUserName() As String
            Get
                Return mdl.A03_cUserName
            End Get
            Set(ByVal value As String)
                mdl.A03_cUserName = value
            End Set
        End Property

        Public Property A04_cTime() As String
            Get
                Return mdl.A04_cTime
            End Get
            Set(ByVal value As String)
                mdl.A04_cTime = value
            End Set
        End Property

        Public Property A05_cOperate() As String
            Get
                Return mdl.A05_cOperate
            End Get
            Set(ByVal value As String)
                mdl.A05_cOperate = value
            End Set
        End Property
    End Class

    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf returns Object, so CStr is required under Option Strict. Both branches are
                ' constant literals, so IIf evaluating both has no side effect.
                Return CStr(IIf(bType = True, "A01_Id", "编号"))
            End Get
        End Property

        Public ReadOnly Property A02_cComputer() As String
            Get
                Return CStr(IIf(bType = True, "A02_cComputer", "计算机名"))
            End Get
        End Property


        Public ReadOnly Property A03_cUserName() As String
            Get
                Return CStr(IIf(bType = True, "A03_cUserName", "用户名"))
            End Get
        End Property

        Public ReadOnly Property A04_cTime() As String
            Get
                Return CStr(IIf(bType = True, "A04_cTime", "时间"))
            End Get
        End Property

        Public ReadOnly Property A05_cOperate() As String
            Get
                Return CStr(IIf(bType = True, "A05_cOperate", "操作"))
            End Get
        End Property
    End Class
End Class
