' Extends OrderInfo with the settings of one wage item: its name, display position, a visibility
' flag, a formula string and an integer setting, all held as plain values with no parsing or
' checks. The formula is only stored text here; nothing evaluates it or checks display positions
' against other items. As in OrdersInfo, it places a write-through PropertyNuke, a PropertyName
' giving field names or Chinese captions, and shadowed Nuke, PN and PM accessors alongside the
' fields.
Imports Common

Namespace WA.WageTable
Public Class ProjectInfo
    Inherits OrderInfo

#Region " Models "

    Private _B01_AutoId As Integer
    Private _B02_cWageName As String
    ''' <summary>
    ''' Defaults to 0; nothing keeps positions unique or contiguous, so two items may share one.
    ''' </summary>
    Private _B03_iDisplayIndex As Integer
    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Private _B04_bVisiable As Boolean
    ''' <summary>
    ''' Starts as Nothing; it is never parsed or evaluated in this class.
    ''' </summary>
    Private _B05_cFormula As String
    ''' <summary>
    ''' Integer that defaults to 0, with no range enforced.
    ''' </summary>
    Private _B06_iDefinition As Integer

    Public Property B01_AutoId() As Integer
        Get
            Return _B01_AutoId
        End Get
        Set(ByVal Value As Integer)
            _B01_AutoId = Value
        End Set
    End Property

    Public Property B02_cWageName() As String
        Get
            Return _B02_cWageName
        End Get
        Set(ByVal Value As String)
            _B02_cWageName = Value
        End Set
    End Property

    Public Property B03_iDisplayIndex() As Integer
        Get
            Return _B03_iDisplayIndex
        End Get
        Set(ByVal Value As Integer)
            _B03_iDisplayIndex = Value
        End Set
    End Property

    Public Property B04_bVisiable() As Boolean
        Get
            Return _B04_bVisiable
        End Get
        Set(ByVal Value As Boolean)
            _B04_bVisiable = Value
        End Set
    End Property

    Public Property B05_cFormula() As String
        Get
            Return _B05_cFormula
        End Get
        Set(ByVal Value As String)
            _B05_cFormula = Value
        End Set
    End Property

    Public Property B06_iDefinition() As Integer
        Get
            Return _B06_iDefinition
        End Get
        Set(ByVal Value As Integer)
            _B06_iDefinition = Value
        End Set
    End Property


#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Unlike the StepTimeInfo and OrdersInfo wrappers, this one exposes every field declared in
    ''' this class, plus the inherited A01_Id.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As ProjectInfo
        Friend Sub New(ByVal mdl As ProjectInfo)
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

        Public Property B02_cWageName() As String
            Get
                Return mdl.B02_cWageName
            End Get
            Set(ByVal Value As String)
                mdl.B02_cWageName = Value
            End Set
        End Property

        Public Property B03_iDisplayIndex() As Integer
            Get
                Return mdl.B03_iDisplayIndex
            End Get
            Set(ByVal Value As Integer)
                mdl.B03_iDisplayIndex = Value
            End Set
        End Property

        Public Property B04_bVisiable() As Boolean
            Get
                Return mdl.B04_bVisiable
            End Get
            Set(ByVal Value As Boolean)
                mdl.B04_bVisiable = Value
            End Set
        End Property

        Public Property B05_cFormula() As String
            Get
                Return mdl.B05_cFormula
            End Get
            Set(ByVal Value As String)
                mdl.B05_cFormula = Value
            End Set
        End Property

        Public Property B06_iDefinition() As Integer
            Get
                Return mdl.B06_iDefinition
            End Get
            Set(ByVal Value As Integer)
                mdl.B06_iDefinition = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Extends the base PropertyName, so one instance gives names or captions for both the
    ''' inherited and the new fields. The flag is passed to the base and stored here, so both always
    ''' use the same mode.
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
                Return IIf(bType, "B01_AutoId", "编号")
            End Get
        End Property

        Public ReadOnly Property B02_cWageName() As String
            Get
                Return IIf(bType, "B02_cWageName", "工资项目名称")
            End Get
        End Property

        Public ReadOnly Property B03_iDisplayIndex() As String
            Get
                Return IIf(bType, "B03_iDisplayIndex", "显示位置")
            End Get
        End Property

        Public ReadOnly Property B04_bVisiable() As String
            Get
                Return IIf(bType, "B04_bVisiable", "是否显示")
            End Get
        End Property

        Public ReadOnly Property B05_cFormula() As String
            Get
                Return IIf(bType, "B05_cFormula", "公式")
            End Get
        End Property

        Public ReadOnly Property B06_iDefinition() As String
            Get
                Return IIf(bType, "B06_iDefinition", "小数位")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Built once for the type: _PN with True for field names, _PM with False for captions.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' Each item gets its own wrapper, bound to itself when it is constructed.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Declared Shadows, so it is bound by the declared type of the reference; only a
    ''' ProjectInfo-typed reference reaches this wrapper.
    ''' </summary>
    Public Shadows Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Shadows as well; it returns the extended name mapper.
    ''' </summary>
    Public Shared Shadows Function PN() As PropertyName
        Return _PN
    End Function

    ''' <summary>
    ''' Shadows as well; it returns the caption-mode mapper.
    ''' </summary>
    Public Shared Shadows Function PM() As PropertyName
        Return _PM
    End Function

#End Region

End Class
End Namespace
