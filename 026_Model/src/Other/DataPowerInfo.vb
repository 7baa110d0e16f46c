' Models one data-permission entry linking a user name and a permission type to an archive
' record's code and name, and a collection that filters entries by user and tests whether a record
' code is present. As in the other models, PN and PM give each field's key or Chinese label, and
' Nuke reads and writes a subset of fields directly on its owning entry.
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Namespace Other
Public Class DataPowerInfo
    ''' <summary>
    ''' With bType True every property returns its own name as a key, with False the Chinese label;
    ''' for example A03_cUserName gives "A03_cUserName" or the label in the comment above it.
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
        '数据权限类型
        Public ReadOnly Property A02_cDataPowerType() As String
            Get
                Return IIf(bType, "A02_cDataPowerType", "数据权限类型")
            End Get
        End Property
        '用户名
        Public ReadOnly Property A03_cUserName() As String
            Get
                Return IIf(bType, "A03_cUserName", "用户名")
            End Get
        End Property
        '档案编码
        Public ReadOnly Property A04_cBaseCode() As String
            Get
                Return IIf(bType, "A04_cBaseCode", "档案编码")
            End Get
        End Property
        '档案名称
        Public ReadOnly Property A05_cBaseName() As String
            Get
                Return IIf(bType, "A05_cBaseName", "档案名称")
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Instance fields, not Shared, so every DataPowerInfo builds its own pair of name objects when
    ''' it is created.
    ''' </summary>
    Public PN As New PropertyName(True)
    Public PM As New PropertyName(False)
    ''' <summary>
    ''' Bound to Me at construction; writes through it land on this entry.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Covers the id, permission type, user name and archive code; the archive name A05_cBaseName
    ''' has no wrapper property here.
    ''' </summary>
    Class PropertyNuke
        Private mdl As DataPowerInfo
        Friend Sub New(ByVal mdl As DataPowerInfo)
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
        '数据权限类型
        Public Property A02_cDataPowerType() As String
            Get
                A02_cDataPowerType = mdl.A02_cDataPowerType
            End Get
            Set(ByVal Value As String)
                mdl.A02_cDataPowerType = Value
            End Set
        End Property
        '用户名
        Public Property A03_cUserName() As String
            Get
                A03_cUserName = mdl.A03_cUserName
            End Get
            Set(ByVal Value As String)
                mdl.A03_cUserName = Value
            End Set
        End Property
        '档案编码
        Public Property A04_cBaseCode() As String
            Get
                A04_cBaseCode = mdl.A04_cBaseCode
            End Get
            Set(ByVal Value As String)
                mdl.A04_cBaseCode = Value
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
    '数据权限类型
    Private _A02_cDataPowerType As String
    Public Property A02_cDataPowerType() As String
        Get
            Return _A02_cDataPowerType
        End Get
        Set(ByVal Value As String)
            _A02_cDataPowerType = Value
        End Set
    End Property
    '用户名
    Private _A03_cUserName As String
    Public Property A03_cUserName() As String
        Get
            Return _A03_cUserName
        End Get
        Set(ByVal Value As String)
            _A03_cUserName = Value
        End Set
    End Property
    '档案编码
    Private _A04_cBaseCode As String
    Public Property A04_cBaseCode() As String
        Get
            Return _A04_cBaseCode
        End Get
        Set(ByVal Value As String)
            _A04_cBaseCode = Value
        End Set
    End Property
    '档案名称
    Private _A05_cBaseName As String
    Public Property A05_cBaseName() As String
        Get
            Return _A05_cBaseName
        End Get
        Set(ByVal Value As String)
            _A05_cBaseName = Value
        End Set
    End Property
End Class


Public Class DataPowerInfoCollection
    Inherits Collection(Of DataPowerInfo)
    'function
    Public ReadOnly Property byUserName(ByVal cUserName As String) As DataPowerInfoCollection
        Get
            ' Builds a new collection of every entry whose trimmed, lowercased user name equals
            ' the argument's, so the result is empty rather than Nothing when the user has no
            ' entries.
            Dim mdls As New DataPowerInfoCollection
            Dim Item As DataPowerInfo
            For Each Item In Me
                If Trim(Item.A03_cUserName).ToLower = Trim(cUserName).ToLower Then mdls.Add(Item)
            Next
            Return mdls
        End Get
    End Property
    '检查编码
    Public Function Exist_byCode(ByVal cCode As String) As Boolean
        Dim Item As DataPowerInfo
        For Each Item In Me
            ' Compares the archive code A04_cBaseCode, not the user, so the check spans every user
            ' in the collection; calling it on the result of byUserName limits it to one user.
            ' Trim maps Nothing to an empty string before comparing.
            If Trim(Item.A04_cBaseCode).ToLower = Trim(cCode).ToLower Then Return True
        Next
        Return False
    End Function
End Class
End Namespace
