Imports Common

Namespace WA.WageTable
''' <summary>
''' Header of a monthly wage table: year, month, wage category, maker and checker. OrdersInfo and
''' ProjectInfo inherit it, so each of their rows has its own set of these header fields.
''' </summary>
Public Class OrderInfo

#Region " Models "

    ''' <summary>
    ''' A01_Id is the key that OrdersInfoCollection.byId and ProjectInfoCollection.byId match to
    ''' find the rows under a header.
    ''' </summary>
    Private _A01_Id As Integer
    ''' <summary>
    ''' Like the other fields, the year is a plain Integer that starts at 0 until set. No check
    ''' keeps it in any range.
    ''' </summary>
    Private _A02_iYear As Integer
    ''' <summary>
    ''' Plain Integer. No check keeps it within 1 to 12.
    ''' </summary>
    Private _A03_iMonth As Integer
    ''' <summary>
    ''' Starts at Date.MinValue until set, so a header that has never been filled in still returns a
    ''' date here.
    ''' </summary>
    Private _A04_dDate As Date
    ''' <summary>
    ''' The four String fields start as Nothing, not an empty string, so callers that read A05
    ''' through A08 before they are set must handle Nothing.
    ''' </summary>
    Private _A05_cWTCode As String
    Private _A06_cWTName As String
    Private _A07_cMaker As String
    Private _A08_cChecker As String
    ''' <summary>
    ''' Date fields default to Date.MinValue, not Nothing, so A09_dCheckDate returns a date even
    ''' before any check date is set.
    ''' </summary>
    Private _A09_dCheckDate As Date
    ''' <summary>
    ''' Nothing ties this flag to A08_cChecker or A09_dCheckDate. Setting one leaves the others as
    ''' they were.
    ''' </summary>
    Private _A10_bChecked As Boolean

    ''' <summary>
    ''' Each property below is a bare get/set over its field, with no checks and no change notice,
    ''' so any value a caller writes is kept as is.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property

    Public Property A02_iYear() As Integer
        Get
            Return _A02_iYear
        End Get
        Set(ByVal Value As Integer)
            _A02_iYear = Value
        End Set
    End Property

    Public Property A03_iMonth() As Integer
        Get
            Return _A03_iMonth
        End Get
        Set(ByVal Value As Integer)
            _A03_iMonth = Value
        End Set
    End Property

    Public Property A04_dDate() As Date
        Get
            Return _A04_dDate
        End Get
        Set(ByVal Value As Date)
            _A04_dDate = Value
        End Set
    End Property

    Public Property A05_cWTCode() As String
        Get
            Return _A05_cWTCode
        End Get
        Set(ByVal Value As String)
            _A05_cWTCode = Value
        End Set
    End Property

    Public Property A06_cWTName() As String
        Get
            Return _A06_cWTName
        End Get
        Set(ByVal Value As String)
            _A06_cWTName = Value
        End Set
    End Property

    Public Property A07_cMaker() As String
        Get
            Return _A07_cMaker
        End Get
        Set(ByVal Value As String)
            _A07_cMaker = Value
        End Set
    End Property

    Public Property A08_cChecker() As String
        Get
            Return _A08_cChecker
        End Get
        Set(ByVal Value As String)
            _A08_cChecker = Value
        End Set
    End Property

    Public Property A09_dCheckDate() As Date
        Get
            Return _A09_dCheckDate
        End Get
        Set(ByVal Value As Date)
            _A09_dCheckDate = Value
        End Set
    End Property

    Public Property A10_bChecked() As Boolean
        Get
            Return _A10_bChecked
        End Get
        Set(ByVal Value As Boolean)
            _A10_bChecked = Value
        End Set
    End Property

#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Pass-through view that writes straight to the header. It exposes every header field except
    ''' A06_cWTName.
    ''' </summary>
    Public Class PropertyNuke
        ''' <summary>
        ''' Holds a reference to the header rather than a copy, so each read or write through this
        ''' view acts on the live OrderInfo fields.
        ''' </summary>
        Private mdl As OrderInfo
        ''' <summary>
        ''' Friend, so only code in the same assembly can build a view. In the shown code, the only
        ''' one built is the _Nuke field of each OrderInfo.
        ''' </summary>
        Friend Sub New(ByVal mdl As OrderInfo)
            Me.mdl = mdl
        End Sub

        ''' <summary>
        ''' Each property forwards to the header property of the same name. Because none of them is
        ''' Overridable, calls land on OrderInfo's own implementation.
        ''' </summary>
        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property

        Public Property A02_iYear() As Integer
            Get
                Return mdl.A02_iYear
            End Get
            Set(ByVal Value As Integer)
                mdl.A02_iYear = Value
            End Set
        End Property

        Public Property A03_iMonth() As Integer
            Get
                Return mdl.A03_iMonth
            End Get
            Set(ByVal Value As Integer)
                mdl.A03_iMonth = Value
            End Set
        End Property

        Public Property A04_dDate() As Date
            Get
                Return mdl.A04_dDate
            End Get
            Set(ByVal Value As Date)
                mdl.A04_dDate = Value
            End Set
        End Property

        Public Property A05_cWTCode() As String
            Get
                Return mdl.A05_cWTCode
            End Get
            Set(ByVal Value As String)
                mdl.A05_cWTCode = Value
            End Set
        End Property

        ''' <summary>
        ''' There is no A06_cWTName pass-through, so the wage-category name cannot be read or
        ''' written through this view.
        ''' </summary>
        Public Property A07_cMaker() As String
            Get
                Return mdl.A07_cMaker
            End Get
            Set(ByVal Value As String)
                mdl.A07_cMaker = Value
            End Set
        End Property

        Public Property A08_cChecker() As String
            Get
                Return mdl.A08_cChecker
            End Get
            Set(ByVal Value As String)
                mdl.A08_cChecker = Value
            End Set
        End Property

        Public Property A09_dCheckDate() As Date
            Get
                Return mdl.A09_dCheckDate
            End Get
            Set(ByVal Value As Date)
                mdl.A09_dCheckDate = Value
            End Set
        End Property

        Public Property A10_bChecked() As Boolean
            Get
                Return mdl.A10_bChecked
            End Get
            Set(ByVal Value As Boolean)
                mdl.A10_bChecked = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Field-name or caption source for the header properties. OrdersInfo.PropertyName and
    ''' ProjectInfo.PropertyName inherit it and add their own entries.
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' Picks between the two strings each property returns. True gives the property's own name,
        ''' fit for use as a field key. False gives a display caption.
        ''' </summary>
        Private bType As Boolean

        ''' <summary>
        ''' bType is fixed at construction and never changes afterwards. The shown code builds
        ''' exactly one instance for each value, in _PN and _PM.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both arguments and returns Object, which is turned into a String
                ' on return. Both arguments are constants, so computing both costs nothing. For
                ' example, PN().A01_Id gives "A01_Id", while PM().A01_Id gives the caption.
                Return IIf(bType, "A01_Id", "工资表主表标识")
            End Get
        End Property

        Public ReadOnly Property A02_iYear() As String
            Get
                Return IIf(bType, "A02_iYear", "年")
            End Get
        End Property

        Public ReadOnly Property A03_iMonth() As String
            Get
                Return IIf(bType, "A03_iMonth", "月")
            End Get
        End Property

        Public ReadOnly Property A04_dDate() As String
            Get
                Return IIf(bType, "A04_dDate", "制表日期")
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

        Public ReadOnly Property A07_cMaker() As String
            Get
                Return IIf(bType, "A07_cMaker", "制表人")
            End Get
        End Property

        Public ReadOnly Property A08_cChecker() As String
            Get
                Return IIf(bType, "A08_cChecker", "审核人")
            End Get
        End Property

        Public ReadOnly Property A09_dCheckDate() As String
            Get
                Return IIf(bType, "A09_dCheckDate", "审核日期")
            End Get
        End Property

        Public ReadOnly Property A10_bChecked() As String
            Get
                Return IIf(bType, "A10_bChecked", "是否已审核")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The shared instance built with True, so its properties return the field names.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    ''' <summary>
    ''' The shared instance built with False, so its properties return the captions. Both shared
    ''' instances hold only bType, so every caller can use the same pair.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' Subclasses add a _Nuke of their own, but this one is still created for every OrdersInfo and
    ''' ProjectInfo instance.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Returns the one PropertyNuke made in the field initializer. That initializer runs when the
    ''' object is built, before any constructor body, so the view is never Nothing. Each call
    ''' returns that same instance.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Shared accessor that needs no instance. For example, PN().A05_cWTCode returns "A05_cWTCode".
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function

    ''' <summary>
    ''' Shared accessor for the caption set. It is the same for every header, since the captions do
    ''' not depend on row data.
    ''' </summary>
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

#End Region

End Class

End Namespace
