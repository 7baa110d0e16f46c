' Entity and collection types for one stored window size. FormInfo holds the id, width and height.
' Its PropertyNuke reads and writes those same properties on the owning instance. PropertyName
' returns either a property's code name or a Chinese display label. FormInfoCollection is what the
' data layer fills from query rows.
Namespace Model

Friend Class FormInfo
    Private _A01_cFrmId As String
    Private _A02_iFrmWidth As Integer
    Private _A03_iFrmHeight As Integer

    ''' <summary>
    ''' Created once in the constructor and bound to Me, so a value set through Nuke, as
    ''' SaveFormSetting does, is the value later read from the FormInfo properties.
    ''' </summary>
    Private _Nuke As PropertyNuke
    Public Class PropertyNuke
        Public Sub New(ByVal mdl As FormInfo)
            Me.mdl = mdl
        End Sub

        Private mdl As FormInfo

        Public Property A01_cFrmId() As String
            Get
                Return mdl.A01_cFrmId
            End Get
            Set(ByVal value As String)
                mdl.A01_cFrmId = value
            End Set
        End Property

        Public Property A02_iFrmWidth() As Integer
            Get
                Return mdl.A02_iFrmWidth
            End Get
            Set(ByVal value As Integer)
                mdl.A02_iFrmWidth = value
            End Set
        End Property

        Public Property A03_iFrmHeight() As Integer
            Get
                Return mdl.A03_iFrmHeight
            End Get
            Set(ByVal value As Integer)
                mdl.A03_iFrmHeight = value
            End Set
        End Property

    End Class

    Public Sub New()
        _Nuke = New PropertyNuke(Me)
    End Sub
    '外部只取得这个属性提取器,不能直接访问实体Class的实例
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' PN is built with True and returns code names such as A01_cFrmId. PM is built with False and
    ''' returns the Chinese labels.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)  '保留大小写转意PN,保持兼容
    Private Shared _PM As New PropertyName(False)
    Public Class PropertyName
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Private bType As Boolean

        Public ReadOnly Property A01_cFrmId() As String
            Get
                ' IIf evaluates both strings and returns Object, which is converted to String on
                ' return.
                Return IIf(bType, "A01_cFrmId", "窗口标识")
            End Get
        End Property
        Public ReadOnly Property A02_iFrmWidth() As String
            Get
                Return IIf(bType, "A02_iFrmWidth", "窗口宽度")
            End Get
        End Property
        Public ReadOnly Property A03_iFrmHeight() As String
            Get
                Return IIf(bType, "A03_iFrmHeight", "窗口高度")
            End Get
        End Property

    End Class

    '外部只取得这个属性名管理器,不能直接访问实体Class的属性名
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    '外部只取得这个属性名管理器,不能直接访问实体Class的属性名
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

    Public Property A01_cFrmId() As String  '窗口标识
        Get
            Return _A01_cFrmId
        End Get
        Set(ByVal Value As String)
            _A01_cFrmId = Value
        End Set
    End Property

    Public Property A02_iFrmWidth() As Integer  '窗口宽度
        Get
            Return _A02_iFrmWidth
        End Get
        Set(ByVal Value As Integer)
            _A02_iFrmWidth = Value
        End Set
    End Property

    Public Property A03_iFrmHeight() As Integer  '窗口高度
        Get
            Return _A03_iFrmHeight
        End Get
        Set(ByVal Value As Integer)
            _A03_iFrmHeight = Value
        End Set
    End Property

End Class

Friend Class FormInfoCollection

    Inherits ObjectModel.Collection(Of FormInfo)

    ''' <summary>
    ''' Trims and lowercases both ids before comparing and returns the first match or Nothing, so "
    ''' Main " finds an item stored as "main". Trim turns a Nothing id into an empty string, so such
    ''' an id matches an item whose id is empty or Nothing.
    ''' </summary>
    Public ReadOnly Property byFrmId(ByVal cFrmId As String) As FormInfo
        Get
            For Each Item As FormInfo In Me
                If Trim(Item.A01_cFrmId).ToLower = Trim(cFrmId).ToLower Then
                    Return Item
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class

End Namespace
