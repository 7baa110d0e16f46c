' Defines the personnel record model and a collection that filters it. Each Info holds plain
' fields and a PropertyNuke wrapper, created with the instance, that reads and writes those same
' fields. Two shared PropertyName instances sit alongside: PN returns each field's identifier and
' PM its display caption. InfoCollection searches by person or department code, comparing trimmed,
' lower-cased text, and CheckPeriod keeps only records active on LoginInfo.LoginDate. The
' filtering members return new collections that hold references to the original Info objects
' rather than copies.
Imports User

Namespace Base.Person
    Public Class Info
        ''' <summary>
        ''' These two instances are shared by every Info: _PN yields field identifiers and _PM
        ''' yields display captions.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        Private Shared _PM As New PropertyName(False)
        Public Property A01_cPsnCode As String
        Public Property A02_cPsnName As String
        Public Property A03_cDepCode As String
        Public Property A04_cDepName As String
        Public Property A05_cWTCode As String
        Public Property A06_cWTName As String
        Public Property A07_cSex As String
        Public Property A08_cProperty As String
        Public Property A09_cPhone As String
        Public Property A10_dStartDate As Date
        Public Property A11_dEndDate As Date
        ''' <summary>
        ''' The wrapper is created with each Info and bound to it, so Nuke always returns the same
        ''' wrapper over this instance.
        ''' </summary>
        Private _Nuke As New PropertyNuke(Me)
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function
        ''' <summary>
        ''' Every get and set goes straight through to the wrapped Info's fields. There is no member
        ''' for A04_cDepName or A06_cWTName, so those two name fields cannot be reached through the
        ''' wrapper.
        ''' </summary>
        Public Class PropertyNuke
            Private mdl As Info
            Public Sub New(ByVal mdl As Info)
                Me.mdl = mdl
            End Sub
            Public Property A01_cPsnCode() As String
                Get
                    Return mdl.A01_cPsnCode
                End Get
                Set(ByVal value As String)
                    mdl.A01_cPsnCode = value
                End Set
            End Property
            Public Property A02_cPsnName() As String
                Get
                    Return mdl.A02_cPsnName
                End Get
                Set(ByVal value As String)
                    mdl.A02_cPsnName = value
                End Set
            End Property
            Public Property A03_cDepCode() As String
                Get
                    Return mdl.A03_cDepCode
                End Get
                Set(ByVal value As String)
                    mdl.A03_cDepCode = value
                End Set
            End Property
            Public Property A05_cWTCode() As String
                Get
                    Return mdl.A05_cWTCode
                End Get
                Set(ByVal value As String)
                    mdl.A05_cWTCode = value
                End Set
            End Property
            Public Property A07_cSex() As String
                Get
                    Return mdl.A07_cSex
                End Get
                Set(ByVal value As String)
                    mdl.A07_cSex = value
                End Set
            End Property
            Public Property A08_cProperty() As String
                Get
                    Return mdl.A08_cProperty
                End Get
                Set(ByVal value As String)
                    mdl.A08_cProperty = value
                End Set
            End Property
            Public Property A09_cPhone() As String
                Get
                    Return mdl.A09_cPhone
                End Get
                Set(ByVal value As String)
                    mdl.A09_cPhone = value
                End Set
            End Property
            Public Property A10_dStartDate() As Date
                Get
                    Return mdl.A10_dStartDate
                End Get
                Set(ByVal value As Date)
                    mdl.A10_dStartDate = value
                End Set
            End Property
            Public Property A11_dEndDate() As Date
                Get
                    Return mdl.A11_dEndDate
                End Get
                Set(ByVal value As Date)
                    mdl.A11_dEndDate = value
                End Set
            End Property
        End Class

        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function
        ''' <summary>
        ''' With bType True, each property returns the field's own name; with False, it returns its
        ''' Chinese caption. For example, PN().A02_cPsnName gives "A02_cPsnName", while
        ''' PM().A02_cPsnName gives the name caption.
        ''' </summary>
        Public Class PropertyName
            Private bType As Boolean
            ''' <summary>
            ''' The constructor is Friend, so outside code uses the two shared instances exposed by
            ''' PN and PM.
            ''' </summary>
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_cPsnCode() As String
                Get
                    ' IIf returns Object, which is converted to String on return; every property
                    ' below follows the same pattern.
                    Return IIf(bType, "A01_cPsnCode", "职员编码")
                End Get
            End Property
            Public ReadOnly Property A02_cPsnName() As String
                Get
                    Return IIf(bType, "A02_cPsnName", "姓名")
                End Get
            End Property
            Public ReadOnly Property A03_cDepCode() As String
                Get
                    Return IIf(bType, "A03_cDepCode", "部门编码")
                End Get
            End Property
            Public ReadOnly Property A04_cDepName() As String
                Get
                    Return IIf(bType, "A04_cDepName", "部门名称")
                End Get
            End Property
            Public ReadOnly Property A05_cWTCode() As String
                Get
                    Return IIf(bType, "A05_cWTCode", "工资类别编码")
                End Get
            End Property
            Public ReadOnly Property A06_cWTName() As String
                Get
                    Return IIf(bType, "A06_cWTName", "工资类别名称")
                End Get
            End Property
            Public ReadOnly Property A07_cSex() As String
                Get
                    Return IIf(bType, "A07_cSex", "性别")
                End Get
            End Property
            Public ReadOnly Property A08_cProperty() As String
                Get
                    Return IIf(bType, "A08_cProperty", "属性")
                End Get
            End Property
            Public ReadOnly Property A09_cPhone() As String
                Get
                    Return IIf(bType, "A09_cPhone", "联系电话")
                End Get
            End Property
            Public ReadOnly Property A10_dStartDate() As String
                Get
                    Return IIf(bType, "A10_dStartDate", "启用日期")
                End Get
            End Property
            Public ReadOnly Property A11_dEndDate() As String
                Get
                    Return IIf(bType, "A11_dEndDate", "停用日期")
                End Get
            End Property
        End Class

    End Class
    Public Class InfoCollection
        Inherits ObjectModel.Collection(Of Info)
        ''' <summary>
        ''' Returns the first person whose trimmed code matches while ignoring case. If none
        ''' matches, it returns Nothing, because the getter ends without a Return.
        ''' </summary>
        Public ReadOnly Property byPsnCode(ByVal cPsnCode As String) As Info
            Get
                Dim o As Info
                For Each o In Me
                    If Trim(o.A01_cPsnCode).ToLower = Trim(cPsnCode).ToLower Then Return o
                Next
            End Get
        End Property
        ''' <summary>
        ''' Matches department codes exactly and ignores case; when nothing matches, the result is
        ''' an empty collection rather than Nothing.
        ''' </summary>
        Public ReadOnly Property byDepCode(ByVal cDepCode As String) As InfoCollection
            Get
                Dim r As New InfoCollection
                Dim o As Info
                For Each o In Me
                    If Trim(o.A03_cDepCode).ToLower = Trim(cDepCode).ToLower Then r.Add(o)
                Next
                Return r
            End Get
        End Property
        Public ReadOnly Property byDepCodeLike(ByVal iType As Integer, ByVal cPart As String) As InfoCollection
            Get
                Dim m_Part As String
                ' iType selects prefix (0), suffix (1) or contains (2). For example, iType 0 with
                ' "01" builds "01*", which matches department "0103". Characters such as ?, # or [
                ' in cPart act as Like wildcards.
                If iType = 0 Then m_Part = Trim(cPart).ToLower & "*"
                If iType = 1 Then m_Part = "*" & Trim(cPart).ToLower
                If iType = 2 Then m_Part = "*" & Trim(cPart).ToLower & "*"
                Dim r As New InfoCollection
                Dim o As Info
                For Each o In Me
                    If Trim(o.A03_cDepCode).ToLower Like m_Part Then r.Add(o)
                Next
                Return r
            End Get
        End Property
        ''' <summary>
        ''' Keeps records whose start-to-end range includes the login date, with both ends
        ''' inclusive.
        ''' </summary>
        Public ReadOnly Property CheckPeriod() As InfoCollection
            Get
                Dim r As New InfoCollection
                Dim o As Info
                For Each o In Me
                    ' An unset end date equals Nothing, the Date minimum, so it is replaced by the
                    ' far-future literal and the record stays active indefinitely after its start.
                    ' A record that started before the login date and ends after it is kept. Both
                    ' comparisons run even when the first fails, because And does not
                    ' short-circuit.
                    If o.A10_dStartDate <= LoginInfo.LoginDate And IIf(o.A11_dEndDate = Nothing, "2500-01-01", o.A11_dEndDate) >= LoginInfo.LoginDate Then r.Add(o)
                Next
                Return r
            End Get
        End Property
    End Class

End Namespace
