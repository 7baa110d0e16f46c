' Holds one record of four values behind plain properties: an id, a module key, a year and a
' month. Each instance builds its own PropertyNuke at construction, bound to itself, so reads and
' writes through Nuke() reach the same fields as the direct properties. The shared PN and PM
' objects turn each property into a string. PN gives the code name and PM gives the label kept in
' the field comments, so columns or captions can be mapped to properties.
Namespace Other
Public Class MendInfo
    Private _A01_Id As Integer   '编号/
    Private _A02_cModuleId As String   '模块标识/
    Private _A03_iYear As Integer   '年/
    Private _A04_iMonth As Integer   '月/


#Region " Nuke "
    ''' <summary>
    ''' Created with Me during construction, so the wrapper always targets this instance and Nuke()
    ''' returns the same object on every call.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Forwards every get and set to the public properties of the owning MendInfo and keeps no
    ''' values of its own.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As MendInfo
        Friend Sub New(ByVal mdl As MendInfo)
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
        Public Property A02_cModuleId() As String
            Get
                Return mdl.A02_cModuleId
            End Get
            Set(ByVal Value As String)
                mdl.A02_cModuleId = Value
            End Set
        End Property
        Public Property A03_iYear() As Integer
            Get
                Return mdl.A03_iYear
            End Get
            Set(ByVal Value As Integer)
                mdl.A03_iYear = Value
            End Set
        End Property
        Public Property A04_iMonth() As Integer
            Get
                Return mdl.A04_iMonth
            End Get
            Set(ByVal Value As Integer)
                mdl.A04_iMonth = Value
            End Set
        End Property
    End Class
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
#End Region
#Region " PropertyName "
    ''' <summary>
    ''' Both shared objects are made once per type and reused; bType True selects code names and
    ''' False selects the labels.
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
                ' IIf evaluates both strings and returns Object, which is converted back to String
                ' here; for example, PN.A01_Id gives "A01_Id".
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cModuleId() As String
            Get
                Return IIf(bType, "A02_cModuleId", "模块标识")
            End Get
        End Property
        Public ReadOnly Property A03_iYear() As String
            Get
                Return IIf(bType, "A03_iYear", "年")
            End Get
        End Property
        Public ReadOnly Property A04_iMonth() As String
            Get
                Return IIf(bType, "A04_iMonth", "月")
            End Get
        End Property
    End Class
#End Region
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id  = Value
        End Set
    End Property

    Public Property A02_cModuleId() As String
        Get
            Return _A02_cModuleId
        End Get
        Set(ByVal Value As String)
            _A02_cModuleId  = Value
        End Set
    End Property

    Public Property A03_iYear() As Integer
        Get
            Return _A03_iYear
        End Get
        Set(ByVal Value As Integer)
            _A03_iYear  = Value
        End Set
    End Property

    Public Property A04_iMonth() As Integer
        Get
            Return _A04_iMonth
        End Get
        Set(ByVal Value As Integer)
            _A04_iMonth  = Value
        End Set
    End Property

End Class
End Namespace
