' Models one value of a custom-defined item, tying a define id and code to a stored value, with a
' collection that looks up an entry by its value. Unlike the field-based models, Nuke, PN and PM
' are methods here that return private objects: a per-instance wrapper created with the entry and
' two shared name objects giving keys or Chinese labels.
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel

Namespace Other.Define
Public Class ContentInfo
    ''' <summary>
    ''' bType True gives property keys such as "A04_cValue", False the Chinese labels from the
    ''' comments.
    ''' </summary>
    Class PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        '编号
        Public ReadOnly Property A01_Id() As String
            Get
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        '自定义项标识
        Public ReadOnly Property A02_cDefineId() As String
            Get
                Return IIf(bType, "A02_cDefineId", "自定义项标识")
            End Get
        End Property
        '编码
        Public ReadOnly Property A03_cCode() As String
            Get
                Return IIf(bType, "A03_cCode", "编码")
            End Get
        End Property
        '值
        Public ReadOnly Property A04_cValue() As String
            Get
                Return IIf(bType, "A04_cValue", "值")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Returns the stored wrapper rather than creating one, so a change made through
    ''' Nuke().A04_cValue goes straight to this entry.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' Initialized as the ContentInfo is constructed, so Nuke() returns the same wrapper for a
    ''' given entry on every call and never Nothing.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    ''' <summary>
    ''' Shared across all entries; PN() returns the key-name object and PM() the label object.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)


    ''' <summary>
    ''' Forwards all four fields to the owning entry with their real types, so A01_Id is read and
    ''' written as Integer.
    ''' </summary>
    Class PropertyNuke
        Private mdl As ContentInfo
        Friend Sub New(ByVal mdl As ContentInfo)
            Me.mdl = mdl
        End Sub
        '编号
        Public Property A01_Id() As Integer
            Get
                A01_Id = mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property
        '自定义项标识
        Public Property A02_cDefineId() As String
            Get
                A02_cDefineId = mdl.A02_cDefineId
            End Get
            Set(ByVal Value As String)
                mdl.A02_cDefineId = Value
            End Set
        End Property
        '编码
        Public Property A03_cCode() As String
            Get
                A03_cCode = mdl.A03_cCode
            End Get
            Set(ByVal Value As String)
                mdl.A03_cCode = Value
            End Set
        End Property
        '值
        Public Property A04_cValue() As String
            Get
                A04_cValue = mdl.A04_cValue
            End Get
            Set(ByVal Value As String)
                mdl.A04_cValue = Value
            End Set
        End Property
    End Class
    '编号
    Private _A01_Id As Integer
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property
    '自定义项标识
    Private _A02_cDefineId As String
    Public Property A02_cDefineId() As String
        Get
            Return _A02_cDefineId
        End Get
        Set(ByVal Value As String)
            _A02_cDefineId = Value
        End Set
    End Property
    '编码
    Private _A03_cCode As String
    Public Property A03_cCode() As String
        Get
            Return _A03_cCode
        End Get
        Set(ByVal Value As String)
            _A03_cCode = Value
        End Set
    End Property
    '值
    Private _A04_cValue As String
    Public Property A04_cValue() As String
        Get
            Return _A04_cValue
        End Get
        Set(ByVal Value As String)
            _A04_cValue = Value
        End Set
    End Property


End Class


Public Class ContentInfoCollection
    Inherits Collection(Of ContentInfo)
    'function
    Public ReadOnly Property byValue(ByVal cValue As String) As ContentInfo
        Get
            Dim Item As ContentInfo
            For Each Item In Me
                ' Returns the first entry whose trimmed, lowercased A04_cValue equals cValue, so
                ' "Red " finds "red"; later duplicates are never reached, and with no match the
                ' Get falls through and returns Nothing.
                If Trim(Item.A04_cValue).ToLower = Trim(cValue).ToLower Then Return Item
            Next
        End Get
    End Property
End Class
End Namespace
