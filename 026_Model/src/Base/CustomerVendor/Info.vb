' Holds one unit record (codes, names, classification, area, contact details, validity dates,
' credit line and opening balance) as properties, and gives it two helper views. The first is a
' per-instance PropertyNuke that reads and writes a subset of those properties straight through to
' its owning Info. The second is a pair of shared PropertyName objects that map each property
' either to its identifier text (PN) or to a Chinese caption (PM). InfoCollection is a list of
' these records with lookup by unit code, exact or pattern filtering by classification code,
' filtering against the login date, and a balance total. The credit line and balance are
' normalised on every set, including sets made through the Nuke view, so collection totals work on
' normalised values.
Imports Common
Imports User
Namespace Base.CustomerVendor
''' <summary>
''' 单位信息表
''' </summary>
Public Class Info
#Region "定义属性Nuke"
    ''' <summary>
    ''' Created along with the record and bound to it through Me, so Nuke() hands back the same
    ''' wrapper every time for a given record, and edits made through it land on this object's
    ''' properties.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Pass-through view over one Info: each property reads or writes the same-named property of
    ''' mdl and keeps no copy. A07, A09 and A23 to A25 have no entry here, although PropertyName
    ''' lists them.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As Info
        ''' <summary>
        ''' mdl is fixed at construction and has no setter; Info passes itself here from its field
        ''' initializer.
        ''' </summary>
        Public Sub New(ByVal mdl As Info)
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
        Public Property A02_bType() As Boolean
            Get
                Return mdl.A02_bType
            End Get
            Set(ByVal Value As Boolean)
                mdl.A02_bType = Value
            End Set
        End Property
        Public Property A03_cDWCode() As String
            Get
                Return mdl.A03_cDWCode
            End Get
            Set(ByVal Value As String)
                mdl.A03_cDWCode = Value
            End Set
        End Property
        Public Property A04_cDWName() As String
            Get
                Return mdl.A04_cDWName
            End Get
            Set(ByVal Value As String)
                mdl.A04_cDWName = Value
            End Set
        End Property
        Public Property A05_cDWAbbName() As String
            Get
                Return mdl.A05_cDWAbbName
            End Get
            Set(ByVal Value As String)
                mdl.A05_cDWAbbName = Value
            End Set
        End Property
        Public Property A06_cDWCCode() As String
            Get
                Return mdl.A06_cDWCCode
            End Get
            Set(ByVal Value As String)
                mdl.A06_cDWCCode = Value
            End Set
        End Property
        Public Property A08_cAreaCode() As String
            Get
                Return mdl.A08_cAreaCode
            End Get
            Set(ByVal Value As String)
                mdl.A08_cAreaCode = Value
            End Set
        End Property
        Public Property A10_cTouchPerson() As String
            Get
                Return mdl.A10_cTouchPerson
            End Get
            Set(ByVal Value As String)
                mdl.A10_cTouchPerson = Value
            End Set
        End Property
        Public Property A11_cPhone() As String
            Get
                Return mdl.A11_cPhone
            End Get
            Set(ByVal Value As String)
                mdl.A11_cPhone = Value
            End Set
        End Property
        Public Property A12_cPostNum() As String
            Get
                Return mdl.A12_cPostNum
            End Get
            Set(ByVal Value As String)
                mdl.A12_cPostNum = Value
            End Set
        End Property
        Public Property A13_cAddress() As String
            Get
                Return mdl.A13_cAddress
            End Get
            Set(ByVal Value As String)
                mdl.A13_cAddress = Value
            End Set
        End Property
        Public Property A14_cEMail() As String
            Get
                Return mdl.A14_cEMail
            End Get
            Set(ByVal Value As String)
                mdl.A14_cEMail = Value
            End Set
        End Property
        Public Property A15_dStartDate() As Date
            Get
                Return mdl.A15_dStartDate
            End Get
            Set(ByVal Value As Date)
                mdl.A15_dStartDate = Value
            End Set
        End Property
        Public Property A16_dEndDate() As Date
            Get
                Return mdl.A16_dEndDate
            End Get
            Set(ByVal Value As Date)
                mdl.A16_dEndDate = Value
            End Set
        End Property
        ''' <summary>
        ''' A set made here still runs Info's own A17_iCreLine setter, so the value is normalised
        ''' exactly as a direct set would be.
        ''' </summary>
        Public Property A17_iCreLine() As Double
            Get
                Return mdl.A17_iCreLine
            End Get
            Set(ByVal Value As Double)
                mdl.A17_iCreLine = Value
            End Set
        End Property
        Public Property A18_iBalance() As Double
            Get
                Return mdl.A18_iBalance
            End Get
            Set(ByVal Value As Double)
                mdl.A18_iBalance = Value
            End Set
        End Property
        Public Property A19_cDef1_DW() As String
            Get
                Return mdl.A19_cDef1_DW
            End Get
            Set(ByVal Value As String)
                mdl.A19_cDef1_DW = Value
            End Set
        End Property
        Public Property A20_cDef2_DW() As String
            Get
                Return mdl.A20_cDef2_DW
            End Get
            Set(ByVal Value As String)
                mdl.A20_cDef2_DW = Value
            End Set
        End Property
        Public Property A21_cDef3_DW() As String
            Get
                Return mdl.A21_cDef3_DW
            End Get
            Set(ByVal Value As String)
                mdl.A21_cDef3_DW = Value
            End Set
        End Property
        Public Property A22_cPsnCode() As String
            Get
                Return mdl.A22_cPsnCode
            End Get
            Set(ByVal Value As String)
                mdl.A22_cPsnCode = Value
            End Set
        End Property
    End Class
#End Region

#Region "建立属性PropertyName"
    ''' <summary>
    ''' Two shared instances serve every record: _PN yields identifiers and _PM yields captions, so
    ''' neither needs an Info to be created first.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    Public Class PropertyName
        ''' <summary>
        ''' Chooses the output of every property below: True returns the property's own identifier
        ''' text and False returns its Chinese display caption. It is set only in the constructor.
        ''' </summary>
        Private bType As Boolean
        ''' <summary>
        ''' Friend keeps construction inside this assembly, so callers outside it reach these
        ''' objects only through PN() and PM().
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both strings and returns an Object that is converted to String on
                ' return, so this yields "A01_Id" when bType is True and "编号" otherwise. Every
                ' property below follows the same pattern.
                Return IIf(bType = True, "A01_Id", "编号")
            End Get
        End Property
        Public ReadOnly Property A02_bType() As String
            Get
                Return IIf(bType = True, "A02_bType", "类型")
            End Get
        End Property
        Public ReadOnly Property A03_cDWCode() As String
            Get
                Return IIf(bType = True, "A03_cDWCode", "单位编码")
            End Get
        End Property
        Public ReadOnly Property A04_cDWName() As String
            Get
                Return IIf(bType = True, "A04_cDWName", "单位名称")
            End Get
        End Property
        Public ReadOnly Property A05_cDWAbbName() As String
            Get
                Return IIf(bType = True, "A05_cDWAbbName", "单位简称")
            End Get
        End Property
        Public ReadOnly Property A06_cDWCCode() As String
            Get
                Return IIf(bType = True, "A06_cDWCCode", "分类编码")
            End Get
        End Property
        ''' <summary>
        ''' Unlike PropertyNuke, this list also covers A07, A09 and A23 to A25, so names and
        ''' captions exist for fields that the Nuke view cannot set.
        ''' </summary>
        Public ReadOnly Property A07_cDWCName() As String
            Get
                Return IIf(bType = True, "A07_cDWCName", "分类名称")
            End Get
        End Property
        Public ReadOnly Property A08_cAreaCode() As String
            Get
                Return IIf(bType = True, "A08_cAreaCode", "地区编码")
            End Get
        End Property
        Public ReadOnly Property A09_cAreaName() As String
            Get
                Return IIf(bType = True, "A09_cAreaName", "地区名称")
            End Get
        End Property
        Public ReadOnly Property A10_cTouchPerson() As String
            Get
                Return IIf(bType = True, "A10_cTouchPerson", "联系人")
            End Get
        End Property
        Public ReadOnly Property A11_cPhone() As String
            Get
                Return IIf(bType = True, "A11_cPhone", "联系电话")
            End Get
        End Property
        Public ReadOnly Property A12_cPostNum() As String
            Get
                Return IIf(bType = True, "A12_cPostNum", "邮政编码")
            End Get
        End Property
        Public ReadOnly Property A13_cAddress() As String
            Get
                Return IIf(bType = True, "A13_cAddress", "地址")
            End Get
        End Property
        Public ReadOnly Property A14_cEMail() As String
            Get
                Return IIf(bType = True, "A14_cEMail", "EMail")
            End Get
        End Property
        Public ReadOnly Property A15_dStartDate() As String
            Get
                Return IIf(bType = True, "A15_dStartDate", "启用日期")
            End Get
        End Property
        Public ReadOnly Property A16_dEndDate() As String
            Get
                Return IIf(bType = True, "A16_dEndDate", "停用日期")
            End Get
        End Property
        Public ReadOnly Property A17_iCreLine() As String
            Get
                Return IIf(bType = True, "A17_iCreLine", "信用额度")
            End Get
        End Property
        Public ReadOnly Property A18_iBalance() As String
            Get
                Return IIf(bType = True, "A18_iBalance", "期初余额")
            End Get
        End Property
        Public ReadOnly Property A19_cDef1_DW() As String
            Get
                Return IIf(bType = True, "A19_cDef1_DW", "单位自定义项1")
            End Get
        End Property
        Public ReadOnly Property A20_cDef2_DW() As String
            Get
                Return IIf(bType = True, "A20_cDef2_DW", "单位自定义项2")
            End Get
        End Property
        Public ReadOnly Property A21_cDef3_DW() As String
            Get
                Return IIf(bType = True, "A21_cDef3_DW", "单位自定义项3")
            End Get
        End Property
        Public ReadOnly Property A22_cPsnCode() As String
            Get
                Return IIf(bType = True, "A22_cPsnCode", "业务员编码")
            End Get
        End Property
        Public ReadOnly Property A23_cPsnName() As String
            Get
                Return IIf(bType = True, "A23_cPsnName", "业务员")
            End Get
        End Property
        Public ReadOnly Property A24_cDepCode() As String
            Get
                Return IIf(bType = True, "A24_cDepCode", "部门编码")
            End Get
        End Property
        Public ReadOnly Property A25_cDepName() As String
            Get
                Return IIf(bType = True, "A25_cDepName", "部门名称")
            End Get
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Backing fields for the two properties that have custom setters; every other value lives in
    ''' an auto-property.
    ''' </summary>
    Private _A17_iCreLine As Double
    Private _A18_iBalance As Double

    ''' <summary>
    ''' Returns the single wrapper created with this record rather than building a new one on each
    ''' call.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' PN gives identifier names and PM gives display captions; both return shared objects, so no
    ''' instance is needed.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    Public Property A01_Id As Integer
    Public Property A02_bType As Boolean
    Public Property A03_cDWCode As String
    Public Property A04_cDWName As String
    Public Property A05_cDWAbbName As String
    Public Property A06_cDWCCode As String
    Public Property A07_cDWCName As String
    Public Property A08_cAreaCode As String
    Public Property A09_cAreaName As String
    Public Property A10_cTouchPerson As String
    Public Property A11_cPhone As String
    Public Property A12_cPostNum As String
    Public Property A13_cAddress As String
    Public Property A14_cEMail As String
    Public Property A15_dStartDate As Date
    Public Property A16_dEndDate As Date
    Public Property A17_iCreLine As Double
        Get
            Return _A17_iCreLine
        End Get
        Set(ByVal Value As Double)
            ' Stores the value only after ConvertData.FormatNumber(Value, 2, "") turns it into
            ' text and CDbl parses that text back. The Double kept is therefore the formatted
            ' form, not the raw input, and every path that sets the credit line passes through
            ' here.
            _A17_iCreLine = CDbl(ConvertData.FormatNumber(Value, 2, ""))
        End Set
    End Property
    Public Property A18_iBalance As Double
        Get
            Return _A18_iBalance
        End Get
        Set(ByVal Value As Double)
            ' Same normalisation as the credit line; Total_byBalance sums these stored values, so
            ' totals reflect the formatted balances.
            _A18_iBalance = CDbl(ConvertData.FormatNumber(Value, 2, ""))
        End Set
    End Property
    Public Property A19_cDef1_DW As String
    Public Property A20_cDef2_DW As String
    Public Property A21_cDef3_DW As String
    Public Property A22_cPsnCode As String
    Public Property A23_cPsnName As String
    Public Property A24_cDepCode As String
    Public Property A25_cDepName As String
End Class
''' <summary>
''' 单位信息集合
''' </summary>
''' <remarks>其它的数据表也可以采用集合类，而不是数据集DataSet</remarks>
Public Class InfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of Info)

    ''' <summary>
    ''' 获得指定单位编码的信息
    ''' </summary>
    ''' <param name="cDWCode">单位编码</param>
    Public Function get_byCode(ByVal cDWCode As String) As Info
        ' Linear scan that returns the first match in collection order. Later records with the
        ' same code are never reached, and Nothing is returned when no code matches.
        For Each mdl As Info In Me
            ' Both sides are trimmed and lower-cased, so " ab01" finds "AB01". Trim returns an
            ' empty string for Nothing, so a record without a code matches a blank argument.
            If Trim(mdl.A03_cDWCode).ToLower = Trim(cDWCode).ToLower Then
                Return mdl
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' ★获得指定分类编码的信息集合
    ''' </summary>
    ''' <param name="cDWCCode">单位分类编码</param>
    Public Function ge_byDWCCode(ByVal cDWCCode As String) As InfoCollection
        ' Matches go into a fresh collection that holds the same Info objects in their original
        ' order. No match gives an empty collection rather than Nothing, so callers can loop over
        ' the result directly.
        Dim mdls As New InfoCollection
        For Each mdl As Info In Me
            ' Exact comparison after trimming and lower-casing, unlike get_byDWCCodeLike, which
            ' matches a pattern.
            If Trim(mdl.A06_cDWCCode).ToLower = Trim(cDWCCode).ToLower Then
                mdls.Add(mdl)
            End If
        Next
        Return mdls
    End Function
    ''' <summary>
    ''' 获得相似的单位分类编码的信息集合
    ''' </summary>
    ''' <param name="iType">类型：0=左包含；1=右包含；2=全包含</param>
    ''' <param name="cPart">单位分类编码的一部分</param>
    Public Function get_byDWCCodeLike(ByVal iType As Integer, ByVal cPart As String) As InfoCollection
        ' cFilter stays Nothing when iType is not 0, 1 or 2, and the Like test below runs with
        ' that value.
        Dim cFilter As String = Nothing
        If iType = 0 Then
            ' Example: cPart " 01 " with iType 0 gives "01*", which matches classification codes
            ' "01" and "0102" but not "101".
            cFilter = Trim(cPart).ToLower & "*"
        ElseIf iType = 1 Then
            cFilter = "*" & Trim(cPart).ToLower
        ElseIf iType = 2 Then
            cFilter = "*" & Trim(cPart).ToLower & "*"
        End If

        Dim mdls As New InfoCollection
        For Each mdl As Info In Me
            ' Both sides are lower-case, so the result does not depend on Like's case handling
            ' under Option Compare. Characters in cPart such as ?, # or [ act as Like wildcards,
            ' not as literals.
            If Trim(mdl.A06_cDWCCode).ToLower Like cFilter Then
                mdls.Add(mdl)
            End If
        Next
        Return mdls
    End Function
    ''' <summary>
    ''' 检查是过滤单位有效期，先按日期过滤再过滤停用日期是A16_dEndDate或2500年-1月-01日
    ''' </summary>
    ''' <returns>过滤后的集合</returns>
    Public Function get_CheckPeriod() As InfoCollection
        Dim mdls As New InfoCollection
        For Each mdl As Info In Me
            ' Both bounds are inclusive: a record that starts or ends on the login date is kept.
            ' An unset start date is the minimum Date, so it never excludes a record. And, unlike
            ' AndAlso, evaluates both conditions for every record.
            If mdl.A15_dStartDate <= LoginInfo.LoginDate And
                IIf(mdl.A16_dEndDate = Nothing, "2500-01-01", mdl.A16_dEndDate) >= LoginInfo.LoginDate Then
                mdls.Add(mdl)
            End If
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' Adds every stored A18_iBalance in collection order; an empty collection returns 0.
    ''' </summary>
    Public Overloads Function Total_byBalance() As Double
        Dim dTotal_byBalance As Double
        For Each mdl As Info In Me
            dTotal_byBalance += mdl.A18_iBalance
        Next
        Return dTotal_byBalance
    End Function

End Class
End Namespace
