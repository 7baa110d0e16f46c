' Defines a template record that ties a template number to an order id and a template name, and a
' list type that filters templates by order and finds one by number. As in the layout models, each
' TemplateInfo builds a PropertyNuke forwarder in its constructor, and shared PropertyName
' instances supply either property names or Chinese labels. Both types are Public, because
' OrderTemplate.getTemplateInfoCollection hands the collection to outside callers.
Namespace Model
Public Class TemplateInfo
    Private _A01_TemplateId As Integer
    Private _A02_cOrderId As String
    Private _A03_cTemplateName As String
    Public Sub New()
        _Nuke = New PropertyNuke(Me)
    End Sub
    Private _Nuke As PropertyNuke
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    Public Property A01_TemplateId() As Integer
        Get
            Return _A01_TemplateId
        End Get
        Set(ByVal value As Integer)
            _A01_TemplateId = value
        End Set
    End Property
    Public Property A02_cOrderId() As String
        Get
            Return _A02_cOrderId
        End Get
        Set(ByVal value As String)
            _A02_cOrderId = value
        End Set
    End Property
    Public Property A03_cTemplateName() As String
        Get
            Return _A03_cTemplateName
        End Get
        Set(ByVal value As String)
            _A03_cTemplateName = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards each property to the owning TemplateInfo through its public properties and holds no
    ''' data itself.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As TemplateInfo
        Public Sub New(ByVal mdl As TemplateInfo)
            Me.mdl = mdl
        End Sub
        Public Property A01_TemplateId() As Integer
            Get
                Return mdl.A01_TemplateId
            End Get
            Set(ByVal value As Integer)
                mdl.A01_TemplateId = value
            End Set
        End Property
        Public Property A02_cOrderId() As String
            Get
                Return mdl.A02_cOrderId
            End Get
            Set(ByVal value As String)
                mdl.A02_cOrderId = value
            End Set
        End Property
        Public Property A03_cTemplateName() As String
            Get
                Return mdl.A03_cTemplateName
            End Get
            Set(ByVal value As String)
                mdl.A03_cTemplateName = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' bType True makes every property return its own name; False makes it return the Chinese
    ''' label.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_TemplateId() As String
            Get
                Return IIf(bType, "A01_TemplateId", "模板编号")
            End Get
        End Property
        Public ReadOnly Property A02_cOrderId() As String
            Get
                Return IIf(bType, "A02_cOrderId", "单据标识")
            End Get
        End Property
        Public ReadOnly Property A03_cTemplateName() As String
            Get
                Return IIf(bType, "A03_cTemplateName", "单据模板名")
            End Get
        End Property
    End Class
End Class
Public Class TemplateInfoCollection
    Inherits ObjectModel.Collection(Of TemplateInfo)
    ''' <summary>
    ''' Order ids are compared after trimming and lowering both sides, so "SO01 " matches "so01".
    ''' The result is a new collection sharing the item objects, and it is empty when nothing
    ''' matches.
    ''' </summary>
    Public ReadOnly Property byOrderId(ByVal cOrderId As String) As TemplateInfoCollection
        Get
            Dim Result As New TemplateInfoCollection
            Dim d As TemplateInfo
            For Each d In Me
                If Microsoft.VisualBasic.Trim(d.A02_cOrderId).ToLower = Microsoft.VisualBasic.Trim(cOrderId).ToLower Then
                    Result.Add(d)
                End If
            Next
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Returns the first template whose number equals TemplateId, or Nothing when none does.
    ''' </summary>
    Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As TemplateInfo
        Get
            Dim Result As TemplateInfo
            Dim d As TemplateInfo
            For Each d In Me
                If d.A01_TemplateId = TemplateId Then
                    Result = d
                    Exit For
                End If
            Next
            Return Result
        End Get
    End Property
End Class
End Namespace
