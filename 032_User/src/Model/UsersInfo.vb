' Holds one user account record and a collection that looks up accounts by name or by
' administrator flag. As with the permission record, PN gives code property names for binding and
' PM gives display captions, while each instance's PropertyNuke reads and writes that instance.
' The grid form binds its columns through PN and saves whole records.
Imports Common
Imports System.Collections.ObjectModel

Namespace Model
Public Class UsersInfo
    ''' <summary>
    ''' The flag True makes each property return the code name, such as "A01_cName".
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' The wrapper holds this instance, so its setters change this record directly.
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

    Public Property A01_cName As String
    Public Property A02_cPW As String
    Public Property A03_bAdm As Boolean
    Public Property A04_cMemo As String
    Public Property A05_bStop As Boolean

    ''' <summary>
    ''' Forwards every get and set to the wrapped record.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As UsersInfo
        Friend Sub New(ByVal mdl As UsersInfo)
            Me.mdl = mdl
        End Sub
		
        Public Property A01_cName As String
            Get
                Return mdl.A01_cName
            End Get
            Set(ByVal value As String)
                mdl.A01_cName = value
            End Set
        End Property
        Public Property A02_cPW As String
            Get
                Return mdl.A02_cPW
            End Get
            Set(ByVal value As String)
                mdl.A02_cPW = value
            End Set
        End Property
        Public Property A03_bAdm As Boolean
            Get
                Return mdl.A03_bAdm
            End Get
            Set(ByVal value As Boolean)
                mdl.A03_bAdm = value
            End Set
        End Property
        Public Property A04_cMemo As String
            Get
                Return mdl.A04_cMemo
            End Get
            Set(ByVal value As String)
                mdl.A04_cMemo = value
            End Set
        End Property
        Public Property A05_bStop As Boolean
            Get
                Return mdl.A05_bStop
            End Get
            Set(ByVal value As Boolean)
                mdl.A05_bStop = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' bType picks between the code name and the display caption for each property.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean
		Friend Sub New(ByVal bType As Boolean)
			Me.bType = bType
		End Sub
		
        Public ReadOnly Property A01_cName As String
            Get
                Return IIf(bType, "A01_cName", "用户名")
            End Get
        End Property
        Public ReadOnly Property A02_cPW As String
            Get
                Return IIf(bType, "A02_cPW", "密码")
            End Get
        End Property
        Public ReadOnly Property A03_bAdm As String
            Get
                Return IIf(bType, "A03_bAdm", "是否管理员")
            End Get
        End Property
        Public ReadOnly Property A04_cMemo As String
            Get
                Return IIf(bType, "A04_cMemo", "备注")
            End Get
        End Property
        Public ReadOnly Property A05_bStop As String
            Get
                Return IIf(bType, "A05_bStop", "是否停用")
            End Get
        End Property
	End Class
End Class

Public Class UsersInfoCollection
    Inherits Collection(Of UsersInfo)
    ''' <summary>
    ''' Returns the first account whose trimmed, lower-cased name matches, or Nothing when the loop
    ''' finds none. Trim of Nothing is "", so an account with no name matches an empty query.
    ''' </summary>
    Public ReadOnly Property byName(ByVal cName As String) As UsersInfo
        Get
            For Each mdl As UsersInfo In Me
                If Trim(mdl.A01_cName).ToLower = Trim(cName).ToLower Then
                    Return mdl
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Builds a new collection of the accounts whose flag equals bAdm, keeping the original order.
    ''' </summary>
    Public ReadOnly Property byAdm(ByVal bAdm As Boolean) As UsersInfoCollection
        Get
            Dim m As New UsersInfoCollection
            For Each mdl As UsersInfo In Me
                If mdl.A03_bAdm = bAdm Then m.Add(mdl)
            Next
            Return m
        End Get
    End Property
End Class
End Namespace
