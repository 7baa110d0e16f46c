' Holds one row of query-field settings: an id, the form identifier it belongs to, a field name, a
' caption, a Boolean type flag, a display index, a show flag, a must-write flag and a zoom
' identifier. Each instance also exposes its fields through a bound PropertyNuke object. Two
' shared PropertyName objects return either the property names as strings or their Chinese display
' captions. QueryInfoCollection uses the name strings to address these properties as table
' columns, so they must stay identical to the property names.
Option Explicit On

Namespace Model
Friend Class QueryInfo
    ''' <summary>
    ''' The setters store values without checks, so strings may be Nothing and display indexes may
    ''' repeat or be negative; callers that filter or sort must tolerate this.
    ''' </summary>
    Private _A01_Id As Integer
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal value As Integer)
            _A01_Id = value
        End Set
    End Property

    Private _A02_cFrmId As String
    Public Property A02_cFrmId() As String
        Get
            Return _A02_cFrmId
        End Get
        Set(ByVal value As String)
            _A02_cFrmId = value
        End Set
    End Property

    Private _A03_cFieldName As String
    Public Property A03_cFieldName() As String
        Get
            Return _A03_cFieldName
        End Get
        Set(ByVal value As String)
            _A03_cFieldName = value
        End Set
    End Property

    Private _A04_cCaption As String
    Public Property A04_cCaption() As String
        Get
            Return _A04_cCaption
        End Get
        Set(ByVal value As String)
            _A04_cCaption = value
        End Set
    End Property

    Private _A05_bType As Boolean
    Public Property A05_bType() As Boolean
        Get
            Return _A05_bType
        End Get
        Set(ByVal value As Boolean)
            _A05_bType = value
        End Set
    End Property

    Private _A06_iDisplayIndex As Integer
    Public Property A06_iDisplayIndex() As Integer
        Get
            Return _A06_iDisplayIndex
        End Get
        Set(ByVal value As Integer)
            _A06_iDisplayIndex = value
        End Set
    End Property

    Private _A07_bShow As Boolean
    Public Property A07_bShow() As Boolean
        Get
            Return _A07_bShow
        End Get
        Set(ByVal value As Boolean)
            _A07_bShow = value
        End Set
    End Property

    Private _A08_bMustWrite As Boolean
    Public Property A08_bMustWrite() As Boolean
        Get
            Return _A08_bMustWrite
        End Get
        Set(ByVal value As Boolean)
            _A08_bMustWrite = value
        End Set
    End Property

    Private _A09_cZoomId As String
    Public Property A09_cZoomId() As String
        Get
            Return _A09_cZoomId
        End Get
        Set(ByVal value As String)
            _A09_cZoomId = value
        End Set
    End Property


#Region "PropertyNuke"
    ''' <summary>
    ''' Created during field initialisation with Me, so each QueryInfo owns one PropertyNuke for its
    ''' whole life and Nuke returns that same object on every call.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Reads and writes the owner's private backing fields directly; the public setters hold no
    ''' logic either, so going through this object or through the properties gives the same result.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As QueryInfo
        Public Sub New(ByVal mdl As QueryInfo)
            Me.mdl = mdl
        End Sub

        Public Property A01_Id() As Integer
            Get
                Return mdl._A01_Id
            End Get
            Set(ByVal value As Integer)
                mdl._A01_Id = value
            End Set
        End Property
        Public Property A02_cFrmId() As String
            Get
                Return mdl._A02_cFrmId
            End Get
            Set(ByVal value As String)
                mdl._A02_cFrmId = value
            End Set
        End Property
        Public Property A03_cFieldName() As String
            Get
                Return mdl._A03_cFieldName
            End Get
            Set(ByVal value As String)
                mdl._A03_cFieldName = value
            End Set
        End Property
        Public Property A04_cCaption() As String
            Get
                Return mdl._A04_cCaption
            End Get
            Set(ByVal value As String)
                mdl._A04_cCaption = value
            End Set
        End Property
        Public Property A05_bType() As Boolean
            Get
                Return mdl._A05_bType
            End Get
            Set(ByVal value As Boolean)
                mdl._A05_bType = value
            End Set
        End Property
        Public Property A06_iDisplayIndex() As Integer
            Get
                Return mdl._A06_iDisplayIndex
            End Get
            Set(ByVal value As Integer)
                mdl._A06_iDisplayIndex = value
            End Set
        End Property
        Public Property A07_bShow() As Boolean
            Get
                Return mdl._A07_bShow
            End Get
            Set(ByVal value As Boolean)
                mdl._A07_bShow = value
            End Set
        End Property
        Public Property A08_bMustWrite() As Boolean
            Get
                Return mdl._A08_bMustWrite
            End Get
            Set(ByVal value As Boolean)
                mdl._A08_bMustWrite = value
            End Set
        End Property
        Public Property A09_cZoomId() As String
            Get
                Return mdl._A09_cZoomId
            End Get
            Set(ByVal value As String)
                mdl._A09_cZoomId = value
            End Set
        End Property
    End Class
#End Region

#Region "PropertyName"
    ''' <summary>
    ''' Shared across all instances: PN is built with True and yields the property names themselves,
    ''' while PM is built with False and yields the captions.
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
    ''' Each property picks its string by the flag given at construction, e.g.
    ''' PN().A06_iDisplayIndex gives "A06_iDisplayIndex" while PM().A06_iDisplayIndex gives the
    ''' caption for that column.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both literals and returns an Object, which is narrowed to String
                ' implicitly on return.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cFrmId() As String
            Get
                Return IIf(bType, "A02_cFrmId", "查询窗口标识")
            End Get
        End Property
        Public ReadOnly Property A03_cFieldName() As String
            Get
                Return IIf(bType, "A03_cFieldName", "字段名")
            End Get
        End Property
        Public ReadOnly Property A04_cCaption() As String
            Get
                Return IIf(bType, "A04_cCaption", "控件标题")
            End Get
        End Property
        Public ReadOnly Property A05_bType() As String
            Get
                Return IIf(bType, "A05_bType", "类型")
            End Get
        End Property
        Public ReadOnly Property A06_iDisplayIndex() As String
            Get
                ' Used by QueryInfoCollection.Sort_byDisplayIndex as the sort column name, so
                ' renaming the property without changing this literal would break sorting.
                Return IIf(bType, "A06_iDisplayIndex", "显示位置")
            End Get
        End Property
        Public ReadOnly Property A07_bShow() As String
            Get
                Return IIf(bType, "A07_bShow", "是否显示")
            End Get
        End Property
        Public ReadOnly Property A08_bMustWrite() As String
            Get
                Return IIf(bType, "A08_bMustWrite", "是否必填")
            End Get
        End Property
        Public ReadOnly Property A09_cZoomId() As String
            Get
                Return IIf(bType, "A09_cZoomId", "参照标识")
            End Get
        End Property
    End Class
#End Region
End Class
End Namespace
