' Extends OrderInfo with one detail row: a person, a department, a wage item name and its numeric
' value, all stored as given. Because it inherits, each row also carries the base fields such as
' A01_Id, which OrdersInfoCollection.byId uses to gather the rows that share an id. Like the other
' models, it pairs a write-through PropertyNuke over a subset of fields with a PropertyName that
' gives field names or Chinese captions. It declares Nuke, PN and PM as Shadows so they return
' these nested types.
Imports Common

Namespace WA.WageTable
Public Class OrdersInfo
    Inherits OrderInfo

#Region " Models "

    ''' <summary>
    ''' Separate from the inherited A01_Id; both are exposed by PropertyNuke, and nothing here
    ''' relates their values.
    ''' </summary>
    Private _B01_AutoId As Integer
    Private _B02_cPsnCode As String
    Private _B03_cPsnName As String
    Private _B04_cDepCode As String
    Private _B05_cDepName As String
    ''' <summary>
    ''' Free text matched by nothing in this class; any link to a ProjectInfo's B02_cWageName is up
    ''' to callers.
    ''' </summary>
    Private _B06_cWageName As String
    ''' <summary>
    ''' Defaults to 0 when a row is created without a value.
    ''' </summary>
    Private _B07_iValue As Double

    Public Property B01_AutoId() As Integer
        Get
            Return _B01_AutoId
        End Get
        Set(ByVal Value As Integer)
            _B01_AutoId = Value
        End Set
    End Property

    Public Property B02_cPsnCode() As String
        Get
            Return _B02_cPsnCode
        End Get
        Set(ByVal Value As String)
            _B02_cPsnCode = Value
        End Set
    End Property

    Public Property B03_cPsnName() As String
        Get
            Return _B03_cPsnName
        End Get
        Set(ByVal Value As String)
            _B03_cPsnName = Value
        End Set
    End Property

    Public Property B04_cDepCode() As String
        Get
            Return _B04_cDepCode
        End Get
        Set(ByVal Value As String)
            _B04_cDepCode = Value
        End Set
    End Property

    Public Property B05_cDepName() As String
        Get
            Return _B05_cDepName
        End Get
        Set(ByVal Value As String)
            _B05_cDepName = Value
        End Set
    End Property

    Public Property B06_cWageName() As String
        Get
            Return _B06_cWageName
        End Get
        Set(ByVal Value As String)
            _B06_cWageName = Value
        End Set
    End Property

    Public Property B07_iValue() As Double
        Get
            Return _B07_iValue
        End Get
        Set(ByVal Value As Double)
            _B07_iValue = Value
        End Set
    End Property


#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Write-through wrapper over this row. Besides its own B fields, it exposes the inherited
    ''' A01_Id, so a caller can change which id a row is filed under through it. It leaves out the
    ''' two name fields, B03 and B05.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As OrdersInfo
        Friend Sub New(ByVal mdl As OrdersInfo)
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

        Public Property B01_AutoId() As Integer
            Get
                Return mdl.B01_AutoId
            End Get
            Set(ByVal Value As Integer)
                mdl.B01_AutoId = Value
            End Set
        End Property

        Public Property B02_cPsnCode() As String
            Get
                Return mdl.B02_cPsnCode
            End Get
            Set(ByVal Value As String)
                mdl.B02_cPsnCode = Value
            End Set
        End Property


        Public Property B04_cDepCode() As String
            Get
                Return mdl.B04_cDepCode
            End Get
            Set(ByVal Value As String)
                mdl.B04_cDepCode = Value
            End Set
        End Property

        Public Property B06_cWageName() As String
            Get
                Return mdl.B06_cWageName
            End Get
            Set(ByVal Value As String)
                mdl.B06_cWageName = Value
            End Set
        End Property

        Public Property B07_iValue() As Double
            Get
                Return mdl.B07_iValue
            End Get
            Set(ByVal Value As Double)
                mdl.B07_iValue = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Inherits the base captions, so one object answers for the inherited A fields and for the B
    ''' fields here. The same flag goes to the base constructor and into this class's own field, so
    ''' both sets of fields always use the same mode.
    ''' </summary>
    Public Class PropertyName
        Inherits OrderInfo.PropertyName
        Private bType As Boolean

        Friend Sub New(ByVal bType As Boolean)
            MyBase.New(bType)
            Me.bType = bType
        End Sub

        Public ReadOnly Property B01_AutoId() As String
            Get
                ' Under the False flag, captions need not be unique across fields, so they are not
                ' suitable as keys; use the PN names for that.
                Return IIf(bType, "B01_AutoId", "编号")
            End Get
        End Property

        Public ReadOnly Property B02_cPsnCode() As String
            Get
                Return IIf(bType, "B02_cPsnCode", "职员编码")
            End Get
        End Property

        Public ReadOnly Property B03_cPsnName() As String
            Get
                Return IIf(bType, "B03_cPsnName", "姓名")
            End Get
        End Property

        Public ReadOnly Property B04_cDepCode() As String
            Get
                Return IIf(bType, "B04_cDepCode", "部门编码")
            End Get
        End Property

        Public ReadOnly Property B05_cDepName() As String
            Get
                Return IIf(bType, "B05_cDepName", "部门名称")
            End Get
        End Property

        Public ReadOnly Property B06_cWageName() As String
            Get
                Return IIf(bType, "B06_cWageName", "工资项目")
            End Get
        End Property

        Public ReadOnly Property B07_iValue() As String
            Get
                Return IIf(bType, "B07_iValue", "值")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Created once for the type and shared by every row; PN uses the True flag and PM the False
    ''' flag.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' Runs for each new row, binding one wrapper to that row.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Declared Shadows, so the call is bound by the reference's declared type, not the runtime
    ''' object; call it through an OrdersInfo-typed reference to get this wrapper.
    ''' </summary>
    Public Shadows Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Also Shadows: OrdersInfo.PN() returns the extended PropertyName, which covers both A and B
    ''' fields.
    ''' </summary>
    Public Shared Shadows Function PN() As PropertyName
        Return _PN
    End Function

    ''' <summary>
    ''' Same binding rule as PN; this returns the caption-mode instance.
    ''' </summary>
    Public Shared Shadows Function PM() As PropertyName
        Return _PM
    End Function

#End Region

End Class
End Namespace
