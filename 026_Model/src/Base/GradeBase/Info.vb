' Models one record of a levelled code list, with a type, code, name, grade level, end-level flag,
' two balances, a balance-direction flag and a cash/bank flag, and filters lists of such records.
' Info stores each value in a private field behind a get/set property, and its two balance setters
' pass values through Common.ConvertData.FormatNumber before storing them. Its PropertyNuke
' wrapper, created with the instance, forwards all ten properties to that same object. The shared
' PN and PM objects give each property's own name or a Chinese label. InfoCollection filters by
' code, grade and flags, matches code patterns and totals the two balances.
Namespace Base.GradeBase
Public Class Info
#Region " 自动生成的部分 "
#Region " 成员变量 "
    Private _A01_Id As Integer
    Private _A02_cGradeBaseType As String
    Private _A03_cCode As String
    Private _A04_cName As String
    Private _A05_iGrade As Integer
    Private _A06_bEnd As Boolean
    Private _A07_iKeMuBalance As Double
    Private _A08_iKeMuBalance2 As Double
    Private _A09_bKeMuBalanceWay As Boolean
    Private _A10_bCashBank As Boolean
    ''' <summary>
    ''' Built in the field initializer with Me, so the wrapper exists before any constructor code
    ''' runs and always points at this instance. _PN and _PM are shared and built once for the type.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)

#End Region '成员变量

#Region " 成员属性 "
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property

    Public Property A02_cGradeBaseType() As String
        Get
            Return _A02_cGradeBaseType
        End Get
        Set(ByVal Value As String)
            _A02_cGradeBaseType = Value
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

    Public Property A05_iGrade() As Integer
        Get
            Return _A05_iGrade
        End Get
        Set(ByVal Value As Integer)
            _A05_iGrade = Value
        End Set
    End Property

    Public Property A06_bEnd() As Boolean
        Get
            Return _A06_bEnd
        End Get
        Set(ByVal Value As Boolean)
            _A06_bEnd = Value
        End Set
    End Property

    Public Property A07_iKeMuBalance() As Double
        Get
            Return _A07_iKeMuBalance
        End Get
        Set(ByVal Value As Double)
            ' Stores what FormatNumber returns for Value with the arguments 2 and an empty string,
            ' so the stored balance may differ from the value assigned. Reading it back does not
            ' repeat the call.
            _A07_iKeMuBalance = Common.ConvertData.FormatNumber(Value, 2, "")
        End Set
    End Property

    Public Property A08_iKeMuBalance2() As Double
        Get
            Return _A08_iKeMuBalance2
        End Get
        Set(ByVal Value As Double)
            ' The second balance gets the same treatment, so both totals in InfoCollection add up
            ' values already passed through FormatNumber.
            _A08_iKeMuBalance2 = Common.ConvertData.FormatNumber(Value, 2, "")
        End Set
    End Property

    Public Property A09_bKeMuBalanceWay() As Boolean
        Get
            Return _A09_bKeMuBalanceWay
        End Get
        Set(ByVal Value As Boolean)
            _A09_bKeMuBalanceWay = Value
        End Set
    End Property

    Public Property A10_bCashBank() As Boolean
        Get
            Return _A10_bCashBank
        End Get
        Set(ByVal Value As Boolean)
            _A10_bCashBank = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike PriceInfo's wrapper, this one forwards all ten properties. Each accessor goes through
    ''' Info's public property rather than a field.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As Info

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

        Public Property A02_cGradeBaseType() As String
            Get
                Return mdl.A02_cGradeBaseType
            End Get
            Set(ByVal Value As String)
                mdl.A02_cGradeBaseType = Value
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

        Public Property A05_iGrade() As Integer
            Get
                Return mdl.A05_iGrade
            End Get
            Set(ByVal Value As Integer)
                mdl.A05_iGrade = Value
            End Set
        End Property

        Public Property A06_bEnd() As Boolean
            Get
                Return mdl.A06_bEnd
            End Get
            Set(ByVal Value As Boolean)
                mdl.A06_bEnd = Value
            End Set
        End Property

        Public Property A07_iKeMuBalance() As Double
            Get
                Return mdl.A07_iKeMuBalance
            End Get
            Set(ByVal Value As Double)
                ' This calls the Info setter, not the field, so a value set here runs through
                ' FormatNumber exactly as a direct assignment would.
                mdl.A07_iKeMuBalance = Value
            End Set
        End Property

        Public Property A08_iKeMuBalance2() As Double
            Get
                Return mdl.A08_iKeMuBalance2
            End Get
            Set(ByVal Value As Double)
                mdl.A08_iKeMuBalance2 = Value
            End Set
        End Property

        Public Property A09_bKeMuBalanceWay() As Boolean
            Get
                Return mdl.A09_bKeMuBalanceWay
            End Get
            Set(ByVal Value As Boolean)
                mdl.A09_bKeMuBalanceWay = Value
            End Set
        End Property

        Public Property A10_bCashBank() As Boolean
            Get
                Return mdl.A10_bCashBank
            End Get
            Set(ByVal Value As Boolean)
                mdl.A10_bCashBank = Value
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
    ''' bType selects the property's own name when True (used by PN) or a Chinese caption when False
    ''' (used by PM). Declared with Dim, the field is private.
    ''' </summary>
    Public Class PropertyName
        Dim bType As Boolean

        ''' <summary>
        ''' Being Friend, this constructor lets code outside this assembly reach PropertyName only
        ''' through the shared PN and PM instances.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property

        Public ReadOnly Property A02_cGradeBaseType() As String
            Get
                Return IIf(bType, "A02_cGradeBaseType", "级次档案类型")
            End Get
        End Property

        Public ReadOnly Property A03_cCode() As String
            Get
                Return IIf(bType, "A03_cCode", "编码")
            End Get
        End Property

        Public ReadOnly Property A04_cName() As String
            Get
                Return IIf(bType, "A04_cName", "名称")
            End Get
        End Property

        Public ReadOnly Property A05_iGrade() As String
            Get
                Return IIf(bType, "A05_iGrade", "级次")
            End Get
        End Property

        Public ReadOnly Property A06_bEnd() As String
            Get
                Return IIf(bType, "A06_bEnd", "是否末级")
            End Get
        End Property

        Public ReadOnly Property A07_iKeMuBalance() As String
            Get
                Return IIf(bType, "A07_iKeMuBalance", "科目期初余额")
            End Get
        End Property

        Public ReadOnly Property A08_iKeMuBalance2() As String
            Get
                Return IIf(bType, "A08_iKeMuBalance2", "科目期初余额2")
            End Get
        End Property

        Public ReadOnly Property A09_bKeMuBalanceWay() As String
            Get
                Return IIf(bType, "A09_bKeMuBalanceWay", "科目余额方向")
            End Get
        End Property

        Public ReadOnly Property A10_bCashBank() As String
            Get
                Return IIf(bType, "A10_bCashBank", "是否现金银行")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Always returns the one wrapper made together with this instance.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

#End Region '成员属性
#End Region
End Class 'Info

''' <summary>
''' The filters read items in list order and never change the list. They return the same Info
''' objects rather than copies.
''' </summary>
Public Class InfoCollection
    Inherits ObjectModel.Collection(Of Info)

    ''' <summary>
    ''' Returns the first item whose code equals cCode after Trim and ToLower on both sides, e.g.
    ''' "ab01 " finds "AB01". With no match, the getter falls through and returns Nothing.
    ''' </summary>
    ReadOnly Property byCode( _
        ByVal cCode As String _
        ) As Info
        Get
            For Each myItem As Info In Me
                If Trim(myItem.A03_cCode).ToLower = Trim(cCode).ToLower Then
                    Return myItem
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Keeps items whose grade exactly equals iGrade and returns them in a new collection, which is
    ''' empty when none match.
    ''' </summary>
    ReadOnly Property byGrade(ByVal iGrade As Integer) As InfoCollection
        Get
            Dim myReturn As New InfoCollection
            For Each myItem As Info In Me
                If myItem.A05_iGrade = iGrade Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property
    ''' <summary>
    ''' Keeps items whose end-level flag equals bEnd, so passing False returns the items that are
    ''' not end-level.
    ''' </summary>
    ReadOnly Property byEnd(ByVal bEnd As Boolean) As InfoCollection
        Get
            Dim myReturn As New InfoCollection
            For Each myItem As Info In Me
                If myItem.A06_bEnd = bEnd Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property
    ''' <summary>
    ''' iType picks the Like pattern: 0 for a prefix, 1 for a suffix, 2 for contains. For cPart " AB
    ''' " and iType 0 the pattern is "ab*", which matches code "AB01" once that code is trimmed and
    ''' lower-cased. Any other iType leaves cPartMatch as Nothing. Characters such as ?, # and [ in
    ''' cPart keep their Like meaning, so they act as wildcards rather than literals.
    ''' </summary>
    ReadOnly Property byCodeLike( _
        ByVal iType As Integer, _
        ByVal cPart As String _
        ) As InfoCollection
        Get
            Dim cPartMatch As String
            If iType = 0 Then
                cPartMatch = Trim(cPart).ToLower & "*"
            ElseIf iType = 1 Then
                cPartMatch = "*" & Trim(cPart).ToLower
            ElseIf iType = 2 Then
                cPartMatch = "*" & Trim(cPart).ToLower & "*"
            End If


            Dim myReturn As New InfoCollection
            For Each myItem As Info In Me
                If Trim(myItem.A03_cCode).ToLower Like cPartMatch Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property

    ''' <summary>
    ''' Adds up the first balance over every item and returns 0 for an empty collection. The values
    ''' summed are those the setter already passed through FormatNumber.
    ''' </summary>
    Function Total_byKeMuBalance() As Double
        Dim iReturn As Double
        For Each myItem As Info In Me
            iReturn += myItem.A07_iKeMuBalance
        Next
        Return iReturn
    End Function

    ''' <summary>
    ''' Computes the same running total for the second balance, starting from 0.
    ''' </summary>
    Function Total_byKeMuBalance2() As Double
        Dim iReturn As Double
        For Each myItem As Info In Me
            iReturn += myItem.A08_iKeMuBalance2
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' Keeps items whose cash/bank flag equals bCashBank and returns them in a new collection.
    ''' </summary>
    ReadOnly Property byCashBank(ByVal bCashBank As Boolean) As InfoCollection
        Get
            Dim myReturn As New InfoCollection
            For Each myItem As Info In Me
                If myItem.A10_bCashBank = bCashBank Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property

End Class 'InfoCollection

End Namespace
