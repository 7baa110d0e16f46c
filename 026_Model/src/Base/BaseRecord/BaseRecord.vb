' Holds one base-record row as an Info object with an id, a record type, a code and a name, plus
' helpers that expose the same four properties in other forms. Each Info builds its own
' PropertyNuke at construction, which reads and writes through to that instance. The shared PN and
' PM objects map each property to either its own identifier or a caption string. InfoCollection is
' a list of Info that adds lookup by code.
Namespace Base.BaseRecord
    Public Class Info
        Private _A01_Id As Integer
        Private _A02_cBaseRecordType As String
        Private _A03_cCode As String
        Private _A04_cName As String

        ''' <summary>
        ''' Created once in the constructor and never replaced, so every call to Nuke on the same
        ''' Info returns the same wrapper bound to it.
        ''' </summary>
        Private _Nuke As PropertyNuke
        Public Sub New()
            _Nuke = New PropertyNuke(Me)
        End Sub
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function

        ''' <summary>
        ''' Shared by all instances: _PN is built with True so its properties return the property
        ''' identifiers, and _PM with False so they return the caption text instead.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        Private Shared _PM As New PropertyName(False)
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function

        Public Property A01_Id() As Integer
            Get
                Return _A01_Id
            End Get
            Set(ByVal Value As Integer)
                _A01_Id = Value
            End Set
        End Property
        Public Property A02_cBaseRecordType() As String
            Get
                Return _A02_cBaseRecordType
            End Get
            Set(ByVal Value As String)
                _A02_cBaseRecordType = Value
            End Set
        End Property
        Public Property A03_cCode() As String
            Get
                Return _A03_cCode
            End Get
            Set(ByVal Value As String)
                _A03_cCode = Value
            End Set
        End Property
        Public Property A04_cName() As String
            Get
                Return _A04_cName
            End Get
            Set(ByVal Value As String)
                _A04_cName = Value
            End Set
        End Property

        ''' <summary>
        ''' Keeps no values of its own; each property forwards to the Info passed to the Friend
        ''' constructor, so a write here changes that Info directly.
        ''' </summary>
        Public Class PropertyNuke
            Dim mdl As Info
            Friend Sub New(ByVal mdl As Info)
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
            Public Property A02_cBaseRecordType() As String
                Get
                    Return mdl.A02_cBaseRecordType
                End Get
                Set(ByVal Value As String)
                    mdl.A02_cBaseRecordType = Value
                End Set
            End Property
            Public Property A03_cCode() As String
                Get
                    Return mdl.A03_cCode
                End Get
                Set(ByVal Value As String)
                    mdl.A03_cCode = Value
                End Set
            End Property
            Public Property A04_cName() As String
                Get
                    Return mdl.A04_cName
                End Get
                Set(ByVal Value As String)
                    mdl.A04_cName = Value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Each property picks between two fixed strings with IIf on bType, for example A03_cCode
        ''' yields "A03_cCode" when bType is True and the caption otherwise.
        ''' </summary>
        Public Class PropertyName
            Dim bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_Id() As String
                Get
                    Return IIf(bType, "A01_Id", "编号")
                End Get
            End Property
            Public ReadOnly Property A02_cBaseRecordType() As String
                Get
                    Return IIf(bType, "A02_cBaseRecordType", "基础档案类型")
                End Get
            End Property
            Public ReadOnly Property A03_cCode() As String
                Get
                    Return IIf(bType, "A03_cCode", "类型编码")
                End Get
            End Property
            Public ReadOnly Property A04_cName() As String
                Get
                    Return IIf(bType, "A04_cName", "类型名称")
                End Get
            End Property
        End Class
    End Class
    Public Class InfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of Info)
        ''' <summary>
        ''' Compares after trimming and lower-casing both sides, so " AB01 " finds a record coded
        ''' "ab01"; the first match in list order wins, and Nothing is returned when none matches.
        ''' </summary>
        Public ReadOnly Property byCode(ByVal cCode As String) As Info
            Get
                Dim obj As Info
                For Each obj In Me
                    If Trim(obj.A03_cCode).ToLower = Trim(cCode).ToLower Then
                        Return obj
                    End If
                Next
                Dim objReturn As Info = Nothing
                Return objReturn
            End Get
        End Property
    End Class
End Namespace
