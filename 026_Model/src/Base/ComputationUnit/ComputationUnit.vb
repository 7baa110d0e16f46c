' Models computation-unit data in two levels: GroupInfo for a unit group with a code, a name and
' an integer type, and UnitInfo for a single unit. A UnitInfo carries its own code and name, the
' code and name of its group, the group type, a main-unit flag and a change rate. Both classes
' follow the same pattern: a per-instance PropertyNuke forwards reads and writes to its owner, and
' shared PN and PM objects return property identifiers or captions. The two collection classes
' filter their items by code, type, main-unit flag or a wildcard match on the group code,
' returning the first match, Nothing, or a new collection of matches.
Namespace Base.ComputationUnit
    Public Class GroupInfo
        Private _A01_cComGroupCode As String
        Private _A02_cComGroupName As String
        Private _A03_iType As Integer
        ''' <summary>
        ''' Built once in the constructor, so Nuke always returns the same wrapper for a given
        ''' GroupInfo.
        ''' </summary>
        Private _Nuke As PropertyNuke
        Public Sub New()
            _Nuke = New PropertyNuke(Me)
        End Sub
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function
        ''' <summary>
        ''' True selects identifier strings and False selects captions; both objects are shared
        ''' across every GroupInfo.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        Private Shared _PM As New PropertyName(False)
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function
        Public Property A01_cComGroupCode() As String
            Get
                Return _A01_cComGroupCode
            End Get
            Set(ByVal Value As String)
                _A01_cComGroupCode = Value
            End Set
        End Property
        Public Property A02_cComGroupName() As String
            Get
                Return _A02_cComGroupName
            End Get
            Set(ByVal Value As String)
                _A02_cComGroupName = Value
            End Set
        End Property
        ''' <summary>
        ''' Compared by exact integer equality in GroupInfoCollection.byType.
        ''' </summary>
        Public Property A03_iType() As Integer
            Get
                Return _A03_iType
            End Get
            Set(ByVal Value As Integer)
                _A03_iType = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores only the owning GroupInfo, so reading or setting a property here acts on that
        ''' instance's fields.
        ''' </summary>
        Public Class PropertyNuke
            Dim mdl As GroupInfo
            Friend Sub New(ByVal mdl As GroupInfo)
                Me.mdl = mdl
            End Sub
            Public Property A01_cComGroupCode() As String
                Get
                    Return mdl.A01_cComGroupCode
                End Get
                Set(ByVal Value As String)
                    mdl.A01_cComGroupCode = Value
                End Set
            End Property
            Public Property A02_cComGroupName() As String
                Get
                    Return mdl.A02_cComGroupName
                End Get
                Set(ByVal Value As String)
                    mdl.A02_cComGroupName = Value
                End Set
            End Property
            Public Property A03_iType() As Integer
                Get
                    Return mdl.A03_iType
                End Get
                Set(ByVal Value As Integer)
                    mdl.A03_iType = Value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Returns a fixed string per property, chosen by the bType flag given at construction.
        ''' </summary>
        Public Class PropertyName
            Dim bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_cComGroupCode() As String
                Get
                    Return IIf(bType, "A01_cComGroupCode", "计量单位组编码")
                End Get
            End Property
            Public ReadOnly Property A02_cComGroupName() As String
                Get
                    Return IIf(bType, "A02_cComGroupName", "计量单位组名称")
                End Get
            End Property
            ''' <summary>
            ''' Returns String although the matching data property is Integer, because it yields a
            ''' name or caption rather than a value.
            ''' </summary>
            Public ReadOnly Property A03_iType() As String
                Get
                    Return IIf(bType, "A03_iType", "计量单位组类别")
                End Get
            End Property
        End Class
    End Class
    Public Class GroupInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of GroupInfo)
        ''' <summary>
        ''' Trims and lower-cases both codes before comparing, so "G1 " matches "g1"; only the first
        ''' matching group is returned, and Nothing when the list has none.
        ''' </summary>
        Public ReadOnly Property byComGroupCode(ByVal cComGroupCode As String) As GroupInfo
            Get
                Dim obj As GroupInfo
                For Each obj In Me
                    If Trim(obj.A01_cComGroupCode).ToLower = Trim(cComGroupCode).ToLower Then
                        Return obj
                    End If
                Next
                Dim objReturn As GroupInfo = Nothing
                Return objReturn
            End Get
        End Property
        ''' <summary>
        ''' Builds a fresh collection of the groups whose A03_iType equals iType exactly; it is
        ''' empty, not Nothing, when none match, and it holds the same GroupInfo objects, so edits
        ''' to them show in this collection too.
        ''' </summary>
        Public ReadOnly Property byType(ByVal iType As Integer) As GroupInfoCollection
            Get
                Dim objRecord As New GroupInfoCollection
                For Each obj As GroupInfo In Me
                    If obj.A03_iType = iType Then objRecord.Add(obj)
                Next
                Return objRecord
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Describes a single unit; the group code, group name and type are stored on the unit itself
    ''' and are not looked up from a GroupInfo, so they have to be set alongside the unit's own code
    ''' and name.
    ''' </summary>
    Public Class UnitInfo
        Private _A01_cComUnitCode As String
        Private _A02_cComUnitName As String
        ''' <summary>
        ''' Matched by UnitInfoCollection.byComGroupCode and byComGroupCodeLike, both after trimming
        ''' and lower-casing.
        ''' </summary>
        Private _A03_cComGroupCode As String
        Private _A04_cComGroupName As String
        Private _A05_iType As Integer
        ''' <summary>
        ''' Read by byMainUnit to split units into main and other units.
        ''' </summary>
        Private _A06_bMainUnit As Boolean
        ''' <summary>
        ''' Held as Double despite its prefix, so fractional rates such as 0.5 keep their decimals.
        ''' </summary>
        Private _A07_iChangeRate As Double
        Private _Nuke As PropertyNuke
        Public Sub New()
            _Nuke = New PropertyNuke(Me)
        End Sub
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
        Public Property A01_cComUnitCode() As String
            Get
                Return _A01_cComUnitCode
            End Get
            Set(ByVal Value As String)
                _A01_cComUnitCode = Value
            End Set
        End Property
        Public Property A02_cComUnitName() As String
            Get
                Return _A02_cComUnitName
            End Get
            Set(ByVal Value As String)
                _A02_cComUnitName = Value
            End Set
        End Property
        Public Property A03_cComGroupCode() As String
            Get
                Return _A03_cComGroupCode
            End Get
            Set(ByVal Value As String)
                _A03_cComGroupCode = Value
            End Set
        End Property
        Public Property A04_cComGroupName() As String
            Get
                Return _A04_cComGroupName
            End Get
            Set(ByVal Value As String)
                _A04_cComGroupName = Value
            End Set
        End Property
        Public Property A05_iType() As Integer
            Get
                Return _A05_iType
            End Get
            Set(ByVal Value As Integer)
                _A05_iType = Value
            End Set
        End Property
        Public Property A06_bMainUnit() As Boolean
            Get
                Return _A06_bMainUnit
            End Get
            Set(ByVal Value As Boolean)
                _A06_bMainUnit = Value
            End Set
        End Property
        Public Property A07_iChangeRate() As Double
            Get
                Return _A07_iChangeRate
            End Get
            Set(ByVal Value As Double)
                _A07_iChangeRate = Value
            End Set
        End Property

        ''' <summary>
        ''' Forwards all seven properties to the UnitInfo given at construction and keeps no copies
        ''' of its own.
        ''' </summary>
        Public Class PropertyNuke
            Dim mdl As UnitInfo
            Friend Sub New(ByVal mdl As UnitInfo)
                Me.mdl = mdl
            End Sub
            Public Property A01_cComUnitCode() As String
                Get
                    Return mdl.A01_cComUnitCode
                End Get
                Set(ByVal Value As String)
                    mdl.A01_cComUnitCode = Value
                End Set
            End Property
            Public Property A02_cComUnitName() As String
                Get
                    Return mdl.A02_cComUnitName
                End Get
                Set(ByVal Value As String)
                    mdl.A02_cComUnitName = Value
                End Set
            End Property
            Public Property A03_cComGroupCode() As String
                Get
                    Return mdl.A03_cComGroupCode
                End Get
                Set(ByVal Value As String)
                    mdl.A03_cComGroupCode = Value
                End Set
            End Property
            Public Property A04_cComGroupName() As String
                Get
                    Return mdl.A04_cComGroupName
                End Get
                Set(ByVal Value As String)
                    mdl.A04_cComGroupName = Value
                End Set
            End Property
            Public Property A05_iType() As Integer
                Get
                    Return mdl.A05_iType
                End Get
                Set(ByVal Value As Integer)
                    mdl.A05_iType = Value
                End Set
            End Property
            Public Property A06_bMainUnit() As Boolean
                Get
                    Return mdl.A06_bMainUnit
                End Get
                Set(ByVal Value As Boolean)
                    mdl.A06_bMainUnit = Value
                End Set
            End Property
            Public Property A07_iChangeRate() As Double
                Get
                    Return mdl.A07_iChangeRate
                End Get
                Set(ByVal Value As Double)
                    mdl.A07_iChangeRate = Value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Same identifier-or-caption switch as the other PropertyName classes; A05_iType and
        ''' A03_cComGroupCode give the same captions as the matching GroupInfo properties.
        ''' </summary>
        Public Class PropertyName
            Dim bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_cComUnitCode() As String
                Get
                    Return IIf(bType, "A01_cComUnitCode", "计量单位编码")
                End Get
            End Property
            Public ReadOnly Property A02_cComUnitName() As String
                Get
                    Return IIf(bType, "A02_cComUnitName", "计量单位名称")
                End Get
            End Property
            Public ReadOnly Property A03_cComGroupCode() As String
                Get
                    Return IIf(bType, "A03_cComGroupCode", "计量单位组编码")
                End Get
            End Property
            Public ReadOnly Property A04_cComGroupName() As String
                Get
                    Return IIf(bType, "A04_cComGroupName", "计量单位组名称")
                End Get
            End Property
            Public ReadOnly Property A05_iType() As String
                Get
                    Return IIf(bType, "A05_iType", "计量单位组类别")
                End Get
            End Property
            Public ReadOnly Property A06_bMainUnit() As String
                Get
                    Return IIf(bType, "A06_bMainUnit", "是否主计量单位")
                End Get
            End Property
            Public ReadOnly Property A07_iChangeRate() As String
                Get
                    Return IIf(bType, "A07_iChangeRate", "换算率")
                End Get
            End Property
        End Class
    End Class
    Public Class UnitInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of UnitInfo)
        ''' <summary>
        ''' Unlike the GroupInfoCollection lookup of the same name, this returns every unit in the
        ''' group as a new collection, matched case-insensitively after trimming, and an empty
        ''' collection when none match.
        ''' </summary>
        Public ReadOnly Property byComGroupCode(ByVal cComGroupCode As String) As UnitInfoCollection
            Get
                Dim objRecord As New UnitInfoCollection
                For Each obj As UnitInfo In Me
                    If Trim(obj.A03_cComGroupCode).ToLower = Trim(cComGroupCode).ToLower Then objRecord.Add(obj)
                Next
                Return objRecord
            End Get
        End Property
        ''' <summary>
        ''' Returns the first unit whose trimmed, lower-cased code equals the trimmed, lower-cased
        ''' argument, or Nothing when no unit matches.
        ''' </summary>
        Public ReadOnly Property byComUnitCode(ByVal cComUnitCode As String) As UnitInfo
            Get
                Dim obj As UnitInfo
                For Each obj In Me
                    If Trim(obj.A01_cComUnitCode).ToLower = Trim(cComUnitCode).ToLower Then
                        Return obj
                    End If
                Next
                Dim objReturn As UnitInfo = Nothing
                Return objReturn
            End Get
        End Property
        ''' <summary>
        ''' Filters units by a wildcard pattern on the group code, built from cPart according to
        ''' iType, and returns the matches as a new collection that is empty when nothing fits.
        ''' </summary>
        Public ReadOnly Property byComGroupCodeLike(ByVal iType As Integer, ByVal cPart As String) As UnitInfoCollection
            Get
                Dim strLike As String
                ' iType 0 matches codes that start with cPart, 1 codes that end with it and 2
                ' codes that contain it; for example iType 2 with " KG " gives the pattern "*kg*",
                ' which matches "01kg" and "kgbox".
                If iType = 0 Then
                    strLike = Trim(cPart).ToLower & "*"
                ElseIf iType = 1 Then
                    strLike = "*" & Trim(cPart).ToLower
                ElseIf iType = 2 Then
                    strLike = "*" & Trim(cPart).ToLower & "*"
                End If
                Dim objRecord As New UnitInfoCollection
                For Each obj As UnitInfo In Me
                    ' Both the code and the pattern are lower-cased, so the Like test ignores
                    ' case; characters in cPart that Like treats as wildcards, such as ? or #,
                    ' keep that meaning.
                    If Trim(obj.A03_cComGroupCode).ToLower Like strLike Then objRecord.Add(obj)
                Next
                Return objRecord
            End Get
        End Property
        ''' <summary>
        ''' Returns a new collection of the units whose A06_bMainUnit equals the argument, so
        ''' passing False gathers all non-main units; the result is empty rather than Nothing when
        ''' none match.
        ''' </summary>
        Public ReadOnly Property byMainUnit(ByVal bMainUnit As Boolean) As UnitInfoCollection
            Get
                Dim objRecord As New UnitInfoCollection
                For Each obj As UnitInfo In Me
                    If obj.A06_bMainUnit = bMainUnit Then objRecord.Add(obj)
                Next
                Return objRecord
            End Get
        End Property
    End Class
End Namespace
