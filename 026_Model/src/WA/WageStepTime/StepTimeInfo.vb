' A plain data record for one step-time entry, whose fields store and return exactly what they are
' given; no property validates, trims or computes anything. For example, the wage is not derived
' from quantity and price here. The nested PropertyNuke wraps one record and reads and writes a
' subset of its fields straight through to it. The nested PropertyName turns each field into
' either its own property name or a Chinese caption, depending on the flag it was built with. The
' shared PN and PM accessors return one PropertyName of each kind, and Nuke returns the wrapper
' each record owns.
Imports Common

Namespace WA.WageStepTime
Public Class StepTimeInfo

#Region " Models "

    ''' <summary>
    ''' Integer key with a default of 0 until set; nothing here keeps it unique within a collection.
    ''' </summary>
    Private _A01_Id As Integer
    ''' <summary>
    ''' Defaults to False; the record attaches no meaning to either value.
    ''' </summary>
    Private _A02_bType As Boolean
    ''' <summary>
    ''' All String fields start as Nothing, not as an empty string, until a caller assigns them.
    ''' </summary>
    Private _A03_cPsnCode As String
    Private _A04_cPsnName As String
    ''' <summary>
    ''' The three Double fields default to 0 and are independent; none is kept in step with the
    ''' others.
    ''' </summary>
    Private _A05_cDepCode As String
    Private _A06_cDepName As String
    Private _A07_cStepCode As String
    ''' <summary>
    ''' Defaults to DateTime.MinValue, and any time part is kept, so comparisons on this field
    ''' compare full timestamps.
    ''' </summary>
    Private _A08_cStepName As String
    Private _A09_cInvCode As String
    Private _A10_cInvName As String
    Private _A11_cInvCCode As String
    Private _A12_cInvCName As String
    Private _A13_iQuantity As Double
    Private _A14_iPrice As Double
    Private _A15_iWage As Double
    Private _A16_dDate As DateTime
    Private _A17_cDef1 As String
    Private _A18_cDef2 As String
    Private _A19_cDef3 As String

    ''' <summary>
    ''' Each property below is a straight pass-through to its backing field, so setting a value and
    ''' reading it back returns the same value with no side effects.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property

    Public Property A02_bType() As Boolean
        Get
            Return _A02_bType
        End Get
        Set(ByVal Value As Boolean)
            _A02_bType = Value
        End Set
    End Property

    Public Property A03_cPsnCode() As String
        Get
            Return _A03_cPsnCode
        End Get
        Set(ByVal Value As String)
            _A03_cPsnCode = Value
        End Set
    End Property

    Public Property A04_cPsnName() As String
        Get
            Return _A04_cPsnName
        End Get
        Set(ByVal Value As String)
            _A04_cPsnName = Value
        End Set
    End Property

    Public Property A05_cDepCode() As String
        Get
            Return _A05_cDepCode
        End Get
        Set(ByVal Value As String)
            _A05_cDepCode = Value
        End Set
    End Property

    Public Property A06_cDepName() As String
        Get
            Return _A06_cDepName
        End Get
        Set(ByVal Value As String)
            _A06_cDepName = Value
        End Set
    End Property

    Public Property A07_cStepCode() As String
        Get
            Return _A07_cStepCode
        End Get
        Set(ByVal Value As String)
            _A07_cStepCode = Value
        End Set
    End Property

    Public Property A08_cStepName() As String
        Get
            Return _A08_cStepName
        End Get
        Set(ByVal Value As String)
            _A08_cStepName = Value
        End Set
    End Property

    Public Property A09_cInvCode() As String
        Get
            Return _A09_cInvCode
        End Get
        Set(ByVal Value As String)
            _A09_cInvCode = Value
        End Set
    End Property

    Public Property A10_cInvName() As String
        Get
            Return _A10_cInvName
        End Get
        Set(ByVal Value As String)
            _A10_cInvName = Value
        End Set
    End Property

    Public Property A11_cInvCCode() As String
        Get
            Return _A11_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A11_cInvCCode = Value
        End Set
    End Property

    Public Property A12_cInvCName() As String
        Get
            Return _A12_cInvCName
        End Get
        Set(ByVal Value As String)
            _A12_cInvCName = Value
        End Set
    End Property

    Public Property A13_iQuantity() As Double
        Get
            Return _A13_iQuantity
        End Get
        Set(ByVal Value As Double)
            _A13_iQuantity = Value
        End Set
    End Property

    Public Property A14_iPrice() As Double
        Get
            Return _A14_iPrice
        End Get
        Set(ByVal Value As Double)
            _A14_iPrice = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given: nothing keeps this equal to A13_iQuantity times A14_iPrice. With quantity
    ''' 10 and price 2.5, a caller that wants 25 here must set it, and set it again after changing
    ''' either input.
    ''' </summary>
    Public Property A15_iWage() As Double
        Get
            Return _A15_iWage
        End Get
        Set(ByVal Value As Double)
            _A15_iWage = Value
        End Set
    End Property

    Public Property A16_dDate() As DateTime
        Get
            Return _A16_dDate
        End Get
        Set(ByVal Value As DateTime)
            _A16_dDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The three custom fields are free-form strings with no format enforced.
    ''' </summary>
    Public Property A17_cDef1() As String
        Get
            Return _A17_cDef1
        End Get
        Set(ByVal Value As String)
            _A17_cDef1 = Value
        End Set
    End Property

    Public Property A18_cDef2() As String
        Get
            Return _A18_cDef2
        End Get
        Set(ByVal Value As String)
            _A18_cDef2 = Value
        End Set
    End Property

    Public Property A19_cDef3() As String
        Get
            Return _A19_cDef3
        End Get
        Set(ByVal Value As String)
            _A19_cDef3 = Value
        End Set
    End Property


#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Write-through wrapper around one record: each get reads the wrapped model and each set
    ''' changes that model itself, not a copy. It leaves out the three name fields A04, A06 and A08
    ''' and every inventory field from A09 to A12, so those can only be changed on the record
    ''' directly.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As StepTimeInfo
        ''' <summary>
        ''' Friend limits creation to this assembly; other callers reach the wrapper only through
        ''' Nuke().
        ''' </summary>
        Friend Sub New(ByVal mdl As StepTimeInfo)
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

        Public Property A03_cPsnCode() As String
            Get
                Return mdl.A03_cPsnCode
            End Get
            Set(ByVal Value As String)
                mdl.A03_cPsnCode = Value
            End Set
        End Property


        Public Property A05_cDepCode() As String
            Get
                Return mdl.A05_cDepCode
            End Get
            Set(ByVal Value As String)
                mdl.A05_cDepCode = Value
            End Set
        End Property

        Public Property A07_cStepCode() As String
            Get
                Return mdl.A07_cStepCode
            End Get
            Set(ByVal Value As String)
                mdl.A07_cStepCode = Value
            End Set
        End Property

        Public Property A13_iQuantity() As Double
            Get
                Return mdl.A13_iQuantity
            End Get
            Set(ByVal Value As Double)
                mdl.A13_iQuantity = Value
            End Set
        End Property

        Public Property A14_iPrice() As Double
            Get
                Return mdl.A14_iPrice
            End Get
            Set(ByVal Value As Double)
                mdl.A14_iPrice = Value
            End Set
        End Property

        Public Property A15_iWage() As Double
            Get
                Return mdl.A15_iWage
            End Get
            Set(ByVal Value As Double)
                mdl.A15_iWage = Value
            End Set
        End Property

        Public Property A16_dDate() As DateTime
            Get
                Return mdl.A16_dDate
            End Get
            Set(ByVal Value As DateTime)
                mdl.A16_dDate = Value
            End Set
        End Property

        Public Property A17_cDef1() As String
            Get
                Return mdl.A17_cDef1
            End Get
            Set(ByVal Value As String)
                mdl.A17_cDef1 = Value
            End Set
        End Property

        Public Property A18_cDef2() As String
            Get
                Return mdl.A18_cDef2
            End Get
            Set(ByVal Value As String)
                mdl.A18_cDef2 = Value
            End Set
        End Property

        Public Property A19_cDef3() As String
            Get
                Return mdl.A19_cDef3
            End Get
            Set(ByVal Value As String)
                mdl.A19_cDef3 = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Maps each field to a display string. With bType True a getter returns the property's own
    ''' name, and with False it returns a Chinese caption. The strings never change, so one instance
    ''' per flag value is enough.
    ''' </summary>
    Public Class PropertyName
        Private bType As Boolean

        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub

        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both arguments and returns Object, which is converted to the
                ' String return type. Both arguments here are constants, so evaluating both has no
                ' cost or side effect.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property

        Public ReadOnly Property A02_bType() As String
            Get
                Return IIf(bType, "A02_bType", "类别")
            End Get
        End Property

        Public ReadOnly Property A03_cPsnCode() As String
            Get
                Return IIf(bType, "A03_cPsnCode", "职员编码")
            End Get
        End Property

        Public ReadOnly Property A04_cPsnName() As String
            Get
                Return IIf(bType, "A04_cPsnName", "姓名")
            End Get
        End Property

        Public ReadOnly Property A05_cDepCode() As String
            Get
                Return IIf(bType, "A05_cDepCode", "部门编码")
            End Get
        End Property

        Public ReadOnly Property A06_cDepName() As String
            Get
                Return IIf(bType, "A06_cDepName", "部门名称")
            End Get
        End Property

        Public ReadOnly Property A07_cStepCode() As String
            Get
                Return IIf(bType, "A07_cStepCode", "工序编码")
            End Get
        End Property

        Public ReadOnly Property A08_cStepName() As String
            Get
                Return IIf(bType, "A08_cStepName", "工序名称")
            End Get
        End Property

        Public ReadOnly Property A09_cInvCode() As String
            Get
                Return IIf(bType, "A09_cInvCode", "存货编码")
            End Get
        End Property

        Public ReadOnly Property A10_cInvName() As String
            Get
                Return IIf(bType, "A10_cInvName", "存货名称")
            End Get
        End Property

        Public ReadOnly Property A11_cInvCCode() As String
            Get
                Return IIf(bType, "A11_cInvCCode", "存货分类编码")
            End Get
        End Property

        Public ReadOnly Property A12_cInvCName() As String
            Get
                Return IIf(bType, "A12_cInvCName", "存货分类名称")
            End Get
        End Property

        Public ReadOnly Property A13_iQuantity() As String
            Get
                Return IIf(bType, "A13_iQuantity", "数量")
            End Get
        End Property

        Public ReadOnly Property A14_iPrice() As String
            Get
                Return IIf(bType, "A14_iPrice", "工价")
            End Get
        End Property

        Public ReadOnly Property A15_iWage() As String
            Get
                Return IIf(bType, "A15_iWage", "工资")
            End Get
        End Property

        Public ReadOnly Property A16_dDate() As String
            Get
                Return IIf(bType, "A16_dDate", "日期")
            End Get
        End Property

        Public ReadOnly Property A17_cDef1() As String
            Get
                Return IIf(bType, "A17_cDef1", "自定义项1")
            End Get
        End Property

        Public ReadOnly Property A18_cDef2() As String
            Get
                Return IIf(bType, "A18_cDef2", "自定义项2")
            End Get
        End Property

        Public ReadOnly Property A19_cDef3() As String
            Get
                Return IIf(bType, "A19_cDef3", "自定义项3")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Shared instances are created once for the type and used by every record. With True,
    ''' PN().A13_iQuantity yields "A13_iQuantity", for example a column or field key.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    ''' <summary>
    ''' With False, PM() yields the caption text for the same field, so PN and PM give a matching
    ''' key and label for each field.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' The instance field initializer passes Me, so each new record builds exactly one wrapper
    ''' bound to itself.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Returns the same wrapper on every call, so changes made through it land on this record.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Shared; no record instance is needed to get the field names.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function

    ''' <summary>
    ''' Shared counterpart of PN that returns captions instead of names.
    ''' </summary>
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

#End Region

End Class
End Namespace
