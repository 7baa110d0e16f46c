' Holds one report definition: a code, a name, a level in the report tree, a last-level flag and a
' query string, each kept in a private backing field behind a plain property. Nuke returns a
' per-instance wrapper whose properties read and write those same fields, so a caller can fill a
' model through a With block on the wrapper. PN and PM return two shared PropertyName objects. One
' gives each field's internal property name and the other its Chinese caption, for code that needs
' either a column name or a display label.
Namespace Model
Class ReportInfo
    Public Function [Nuke]() As PropertyNuke
        Return Me._Nuke
    End Function
    ''' <summary>
    ''' Created once per instance and bound to Me, so every call to Nuke returns the same wrapper
    ''' and any change made through it lands in this object's fields.
    ''' </summary>
    Private [_Nuke] As New PropertyNuke(Me)
    Public Shared Function [PN]() As PropertyName
        Return _PN
    End Function
    ''' <summary>
    ''' These are shared singletons built once for the type: _PN answers with the property names
    ''' themselves and _PM with the captions.
    ''' </summary>
    Private Shared [_PN] As New PropertyName(True)
    Public Shared Function [PM]() As PropertyName
        Return _PM
    End Function
    Private Shared [_PM] As New PropertyName(False)
    ''' <summary>
    ''' Adds no logic of its own: each property forwards straight to the owning model, so a value
    ''' set here reads back unchanged from ReportInfo.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As ReportInfo
        ''' <summary>
        ''' Friend, so only code in this assembly can bind a wrapper to a model; the field
        ''' initializer above is where that binding happens.
        ''' </summary>
        Friend Sub New(ByVal mdl As ReportInfo)
            Me.mdl = mdl
        End Sub


        Public Property A01_cReportCode() As String
            Get
                Return mdl.A01_cReportCode
            End Get
            Set(ByVal value As String)
                mdl.A01_cReportCode = value
            End Set
        End Property

        Public Property A02_cReportName() As String
            Get
                Return mdl.A02_cReportName
            End Get
            Set(ByVal value As String)
                mdl.A02_cReportName = value
            End Set
        End Property

        Public Property A03_iGrade() As Integer
            Get
                Return mdl.A03_iGrade
            End Get
            Set(ByVal value As Integer)
                mdl.A03_iGrade = value
            End Set
        End Property

        Public Property A04_bEnd() As Boolean
            Get
                Return mdl.A04_bEnd
            End Get
            Set(ByVal value As Boolean)
                mdl.A04_bEnd = value
            End Set
        End Property

        Public Property A05_cQueryString() As String
            Get
                Return mdl.A05_cQueryString
            End Get
            Set(ByVal value As String)
                mdl.A05_cQueryString = value
            End Set
        End Property

    End Class
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub


        Public ReadOnly Property A01_cReportCode() As String
            Get
                ' IIf evaluates both strings and returns Object, which is converted back to String
                ' on return; the True branch equals the property's own name.
                Return IIf(bType = True, "A01_cReportCode", "帐表编码")
            End Get
        End Property

        Public ReadOnly Property A02_cReportName() As String
            Get
                Return IIf(bType = True, "A02_cReportName", "帐表名称")
            End Get
        End Property

        Public ReadOnly Property A03_iGrade() As String
            Get
                Return IIf(bType = True, "A03_iGrade", "级次")
            End Get
        End Property

        Public ReadOnly Property A04_bEnd() As String
            Get
                Return IIf(bType = True, "A04_bEnd", "是否末级")
            End Get
        End Property

        Public ReadOnly Property A05_cQueryString() As String
            Get
                Return IIf(bType = True, "A05_cQueryString", "查询字符串")
            End Get
        End Property

    End Class
    Public Property A01_cReportCode() As String
        Get
            Return _A01_cReportCode
        End Get
        Set(ByVal value As String)
            _A01_cReportCode = value
        End Set
    End Property
    Private _A01_cReportCode As String
    Public Property A02_cReportName() As String
        Get
            Return _A02_cReportName
        End Get
        Set(ByVal value As String)
            _A02_cReportName = value
        End Set
    End Property
    Private _A02_cReportName As String
    Public Property A03_iGrade() As Integer
        Get
            Return _A03_iGrade
        End Get
        Set(ByVal value As Integer)
            _A03_iGrade = value
        End Set
    End Property
    Private _A03_iGrade As Integer
    Public Property A04_bEnd() As Boolean
        Get
            Return _A04_bEnd
        End Get
        Set(ByVal value As Boolean)
            _A04_bEnd = value
        End Set
    End Property
    Private _A04_bEnd As Boolean
    Public Property A05_cQueryString() As String
        Get
            Return _A05_cQueryString
        End Get
        Set(ByVal value As String)
            _A05_cQueryString = value
        End Set
    End Property
    Private _A05_cQueryString As String
End Class
End Namespace
