' Holds one permission record per user and menu, with four boolean permission flags, and a
' collection that finds records by user name. Each record type has two shared PropertyName
' instances: PN returns the code property names as strings, and PM returns display captions for
' the same properties. Each instance also owns a PropertyNuke wrapper that reads and writes that
' same instance. Name matching in the collection trims outer spaces and ignores case.
Imports Common
Imports System.Collections.ObjectModel

Namespace Model
Friend Class UserPowerInfo
    ''' <summary>
    ''' Built with bType True, so each property returns its own code name, which suits data binding
    ''' by property name.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    ''' <summary>
    ''' Built with bType False, so each property returns the display caption instead of the code
    ''' name.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' Passing Me binds the wrapper to this instance, so writes through Nuke() change this object
    ''' and not a copy.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

    Public Property A01_Id As Integer
    Public Property A02_cUserName As String
    Public Property A03_cMenuId As String
    Public Property A04_bLuRu As Boolean
    Public Property A05_bCheck As Boolean
    Public Property A06_bBianGeng As Boolean
    Public Property A07_bClose As Boolean

    ''' <summary>
    ''' Every property forwards straight to the wrapped model and stores nothing of its own.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As UserPowerInfo
        Friend Sub New(ByVal mdl As UserPowerInfo)
            Me.mdl = mdl
        End Sub
		
        Public Property A01_Id As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal value As Integer)
                mdl.A01_Id = value
            End Set
        End Property
        Public Property A02_cUserName As String
            Get
                Return mdl.A02_cUserName
            End Get
            Set(ByVal value As String)
                mdl.A02_cUserName = value
            End Set
        End Property
        Public Property A03_cMenuId As String
            Get
                Return mdl.A03_cMenuId
            End Get
            Set(ByVal value As String)
                mdl.A03_cMenuId = value
            End Set
        End Property
        Public Property A04_bLuRu As Boolean
            Get
                Return mdl.A04_bLuRu
            End Get
            Set(ByVal value As Boolean)
                mdl.A04_bLuRu = value
            End Set
        End Property
        Public Property A05_bCheck As Boolean
            Get
                Return mdl.A05_bCheck
            End Get
            Set(ByVal value As Boolean)
                mdl.A05_bCheck = value
            End Set
        End Property
        Public Property A06_bBianGeng As Boolean
            Get
                Return mdl.A06_bBianGeng
            End Get
            Set(ByVal value As Boolean)
                mdl.A06_bBianGeng = value
            End Set
        End Property
        Public Property A07_bClose As Boolean
            Get
                Return mdl.A07_bClose
            End Get
            Set(ByVal value As Boolean)
                mdl.A07_bClose = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One class serves both name sets; the flag passed to the constructor decides which string
    ''' each property returns.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
		Friend Sub New(ByVal bType As Boolean)
			Me.bType = bType
		End Sub
		
        Public ReadOnly Property A01_Id As String
            Get
                ' IIf evaluates both branches and returns Object, which is converted to String on
                ' return.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_cUserName As String
            Get
                Return IIf(bType, "A02_cUserName", "用户名")
            End Get
        End Property
        Public ReadOnly Property A03_cMenuId As String
            Get
                Return IIf(bType, "A03_cMenuId", "菜单标识")
            End Get
        End Property
        Public ReadOnly Property A04_bLuRu As String
            Get
                Return IIf(bType, "A04_bLuRu", "是否有录入权限")
            End Get
        End Property
        Public ReadOnly Property A05_bCheck As String
            Get
                Return IIf(bType, "A05_bCheck", "是否有审核权限")
            End Get
        End Property
        Public ReadOnly Property A06_bBianGeng As String
            Get
                Return IIf(bType, "A06_bBianGeng", "是否有变更权限")
            End Get
        End Property
        Public ReadOnly Property A07_bClose As String
            Get
                Return IIf(bType, "A07_bClose", "是否有关闭权限")
            End Get
        End Property
	End Class
End Class



Friend Class UserPowerInfoCollection
    Inherits Collection(Of UserPowerInfo)
    ''' <summary>
    ''' Returns a new collection, which is empty when nothing matches; the stored records themselves
    ''' are shared with this collection.
    ''' </summary>
    Public ReadOnly Property byUserName(ByVal cUserName As String) As UserPowerInfoCollection
        Get
            Dim m As New UserPowerInfoCollection
            For Each mdl As UserPowerInfo In Me
                ' Trim turns Nothing into an empty string, so a record with no user name matches a
                ' query of "" or Nothing.
                If Trim(mdl.A02_cUserName).ToLower = Trim(cUserName).ToLower Then
                    m.Add(mdl)
                End If
            Next
            Return m
        End Get
    End Property
    ''' <summary>
    ''' Returns the first record whose user and menu both match; when none match, control leaves the
    ''' loop without a Return, so the result is Nothing.
    ''' </summary>
    Public Function getUserPowerInfo(ByVal cUserName As String, ByVal cMenuId As String) As UserPowerInfo
        For Each mdl As UserPowerInfo In Me
            ' With And rather than AndAlso, both comparisons are evaluated for every record.
            If Trim(mdl.A02_cUserName).ToLower = Trim(cUserName).ToLower And Trim(mdl.A03_cMenuId).ToLower = Trim(cMenuId).ToLower Then
                Return mdl
            End If
        Next
    End Function
End Class
End Namespace
