' Defines a header record and a list of such records. OrderInfo keeps twelve backing fields behind
' plain properties. Each instance builds a PropertyNuke in its constructor that reads and writes
' those same properties, so both routes share one set of values. The shared PN and PM objects map
' each property either to its own identifier or to a caption string, for code that needs column
' keys or display headings. OrderInfoCollection finds a record by its code using a trimmed,
' case-insensitive comparison.
Imports Common

Namespace Order.AccVouch

    '/// <summary>
    '/// Demo：实体类
    '/// </summary>
    Public Class OrderInfo
#Region " Model "

        ''' <summary>
        ''' Creating the wrapper here is what makes Nuke usable; without it the field stays Nothing
        ''' and any access through it throws NullReferenceException.
        ''' </summary>
        Public Sub New()
            Me.Nuke = New PropertyNuke(Me)
        End Sub

        ''' <summary>
        ''' Nested wrapper that holds no values of its own and forwards each property to the owning
        ''' OrderInfo, so a value set here is read back from the model and the reverse. It covers
        ''' eleven of the model's twelve properties; A04_cPZTypeName has no entry.
        ''' </summary>
        Public Class PropertyNuke
            ''' <summary>
            ''' The owning model, fixed at construction; the Friend constructor limits creation to
            ''' this assembly.
            ''' </summary>
            Private mdl As OrderInfo

            Friend Sub New(ByVal mdl As OrderInfo)
                Me.mdl = mdl
            End Sub

            Public Property A01_cCode() As String
                Get
                    Return mdl.A01_cCode
                End Get
                Set(ByVal Value As String)
                    mdl.A01_cCode = Value
                End Set
            End Property

            Public Property A02_dDate() As Date
                Get
                    Return mdl.A02_dDate
                End Get
                Set(ByVal Value As Date)
                    mdl.A02_dDate = Value
                End Set
            End Property

            Public Property A03_cPZTypeCode() As String
                Get
                    Return mdl.A03_cPZTypeCode
                End Get
                Set(ByVal Value As String)
                    mdl.A03_cPZTypeCode = Value
                End Set
            End Property

            Public Property A05_iDoc() As Integer
                Get
                    Return mdl.A05_iDoc
                End Get
                Set(ByVal Value As Integer)
                    mdl.A05_iDoc = Value
                End Set
            End Property

            Public Property A06_cMaker() As String
                Get
                    Return mdl.A06_cMaker
                End Get
                Set(ByVal Value As String)
                    mdl.A06_cMaker = Value
                End Set
            End Property

            Public Property A07_cChecker() As String
                Get
                    Return mdl.A07_cChecker
                End Get
                Set(ByVal Value As String)
                    mdl.A07_cChecker = Value
                End Set
            End Property

            Public Property A08_dCheckDate() As Date
                Get
                    Return mdl.A08_dCheckDate
                End Get
                Set(ByVal Value As Date)
                    mdl.A08_dCheckDate = Value
                End Set
            End Property

            Public Property A09_bChecked() As Boolean
                Get
                    Return mdl.A09_bChecked
                End Get
                Set(ByVal Value As Boolean)
                    mdl.A09_bChecked = Value
                End Set
            End Property

            Public Property A10_iMoney() As Double
                Get
                    Return mdl.A10_iMoney
                End Get
                Set(ByVal Value As Double)
                    ' Goes through the model's setter, so the ConvertData.FormatNumber step
                    ' applies here too.
                    mdl.A10_iMoney = Value
                End Set
            End Property

            Public Property A11_iYear() As Integer
                Get
                    Return mdl.A11_iYear
                End Get
                Set(ByVal Value As Integer)
                    mdl.A11_iYear = Value
                End Set
            End Property

            Public Property A12_iMonth() As Integer
                Get
                    Return mdl.A12_iMonth
                End Get
                Set(ByVal Value As Integer)
                    mdl.A12_iMonth = Value
                End Set
            End Property
        End Class
#End Region

#Region " PropertyName "
        ''' <summary>
        ''' PN yields each property's own identifier (bType True), for use as a key, and PM yields
        ''' the caption text (bType False); both are Shared, so one pair serves every instance.
        ''' </summary>
        Public Shared PN As PropertyName = New PropertyName(True)
        Public Shared PM As PropertyName = New PropertyName(False)
        Public Class PropertyName
            ''' <summary>
            ''' Set once by the constructor; every getter uses it to choose between the identifier
            ''' string and the caption.
            ''' </summary>
            Private bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub

            Public ReadOnly Property A01_cCode() As String
                Get
                    ' IIf returns Object, which is converted to String on return; both arms are
                    ' literals, so IIf evaluating both costs nothing. For example, PN.A01_cCode
                    ' gives "A01_cCode" and PM.A01_cCode gives the caption.
                    Return IIf(bType, "A01_cCode", "凭证号")
                End Get
            End Property

            Public ReadOnly Property A02_dDate() As String
                Get
                    Return IIf(bType, "A02_dDate", "单据日期")
                End Get
            End Property

            Public ReadOnly Property A03_cPZTypeCode() As String
                Get
                    Return IIf(bType, "A03_cPZTypeCode", "凭证类别编码")
                End Get
            End Property

            ''' <summary>
            ''' A caption entry exists for A04_cPZTypeName although PropertyNuke offers no matching
            ''' property.
            ''' </summary>
            Public ReadOnly Property A04_cPZTypeName() As String
                Get
                    Return IIf(bType, "A04_cPZTypeName", "凭证类别名称")
                End Get
            End Property

            Public ReadOnly Property A05_iDoc() As String
                Get
                    Return IIf(bType, "A05_iDoc", "附单据数")
                End Get
            End Property

            Public ReadOnly Property A06_cMaker() As String
                Get
                    Return IIf(bType, "A06_cMaker", "制单人")
                End Get
            End Property

            Public ReadOnly Property A07_cChecker() As String
                Get
                    Return IIf(bType, "A07_cChecker", "审核人")
                End Get
            End Property

            Public ReadOnly Property A08_dCheckDate() As String
                Get
                    Return IIf(bType, "A08_dCheckDate", "审核日期")
                End Get
            End Property

            Public ReadOnly Property A09_bChecked() As String
                Get
                    Return IIf(bType, "A09_bChecked", "是否已审核")
                End Get
            End Property

            Public ReadOnly Property A10_iMoney() As String
                Get
                    Return IIf(bType, "A10_iMoney", "单据金额")
                End Get
            End Property

            Public ReadOnly Property A11_iYear() As String
                Get
                    Return IIf(bType, "A11_iYear", "年")
                End Get
            End Property

            Public ReadOnly Property A12_iMonth() As String
                Get
                    Return IIf(bType, "A12_iMonth", "月")
                End Get
            End Property
        End Class
#End Region
        ''' <summary>
        ''' Until a setter runs, the backing fields hold type defaults: Nothing for strings,
        ''' Date.MinValue for dates, 0 for numbers and False for A09_bChecked.
        ''' </summary>
        Private _A01_cCode As String
        Public Property A01_cCode() As String
            Get
                Return _A01_cCode
            End Get
            Set(ByVal Value As String)
                _A01_cCode = Value
            End Set
        End Property

        Private _A02_dDate As Date
        Public Property A02_dDate() As Date
            Get
                Return _A02_dDate
            End Get
            Set(ByVal Value As Date)
                _A02_dDate = Value
            End Set
        End Property

        Private _A03_cPZTypeCode As String
        Public Property A03_cPZTypeCode() As String
            Get
                Return _A03_cPZTypeCode
            End Get
            Set(ByVal Value As String)
                _A03_cPZTypeCode = Value
            End Set
        End Property

        Private _A04_cPZTypeName As String
        Public Property A04_cPZTypeName() As String
            Get
                Return _A04_cPZTypeName
            End Get
            Set(ByVal Value As String)
                _A04_cPZTypeName = Value
            End Set
        End Property

        Private _A05_iDoc As Integer
        Public Property A05_iDoc() As Integer
            Get
                Return _A05_iDoc
            End Get
            Set(ByVal Value As Integer)
                _A05_iDoc = Value
            End Set
        End Property

        Private _A06_cMaker As String
        Public Property A06_cMaker() As String
            Get
                Return _A06_cMaker
            End Get
            Set(ByVal Value As String)
                _A06_cMaker = Value
            End Set
        End Property

        Private _A07_cChecker As String
        Public Property A07_cChecker() As String
            Get
                Return _A07_cChecker
            End Get
            Set(ByVal Value As String)
                _A07_cChecker = Value
            End Set
        End Property

        Private _A08_dCheckDate As Date
        Public Property A08_dCheckDate() As Date
            Get
                Return _A08_dCheckDate
            End Get
            Set(ByVal Value As Date)
                _A08_dCheckDate = Value
            End Set
        End Property

        Private _A09_bChecked As Boolean
        Public Property A09_bChecked() As Boolean
            Get
                Return _A09_bChecked
            End Get
            Set(ByVal Value As Boolean)
                _A09_bChecked = Value
            End Set
        End Property

        Private _A10_iMoney As Double
        Public Property A10_iMoney() As Double
            Get
                Return _A10_iMoney
            End Get
            Set(ByVal Value As Double)
                ' The stored value is the result of ConvertData.FormatNumber(Value, 2, "")
                ' assigned back into a Double, so the getter returns that result rather than the
                ' raw argument; every other setter in this class stores its value unchanged.
                _A10_iMoney = ConvertData.FormatNumber(Value, 2, "")
            End Set
        End Property

        Private _A11_iYear As Integer
        Public Property A11_iYear() As Integer
            Get
                Return _A11_iYear
            End Get
            Set(ByVal Value As Integer)
                _A11_iYear = Value
            End Set
        End Property

        Private _A12_iMonth As Integer
        Public Property A12_iMonth() As Integer
            Get
                Return _A12_iMonth
            End Get
            Set(ByVal Value As Integer)
                _A12_iMonth = Value
            End Set
        End Property


        ''' <summary>
        ''' Public field set in the constructor; OrdersInfo shadows it with its own wrapper type.
        ''' </summary>
        Public Nuke As PropertyNuke
    End Class
    '/// <summary>
    '/// Demo：实体集合类
    '/// </summary>
    Public Class OrderInfoCollection
        Inherits ObjectModel.Collection(Of OrderInfo)

        ''' <summary>
        ''' Returns the first record whose A01_cCode equals cCode once both are trimmed and
        ''' lower-cased, so " ab01" matches "AB01 ". When nothing matches, the loop ends and the
        ''' function returns Nothing. Trim turns a Nothing code into an empty string, so a record
        ''' with no code matches an empty cCode.
        ''' </summary>
        Public Function get_byCode(ByVal cCode As String) As OrderInfo
            For Each mdl As OrderInfo In Me
                ' ToLower uses the current culture, so the match can depend on the culture
                ' settings of the running machine.
                If Trim(mdl.A01_cCode).ToLower = Trim(cCode).ToLower Then
                    Return mdl
                End If
            Next
        End Function

    End Class
End Namespace
