' Extends the header record with line data: an id, a memo, a code and a name, and two amounts,
' B05_iJF and B06_iDF. OrdersInfo inherits every header field and shadows Nuke, PN and PM with
' versions that cover the new members. Which set a caller reaches therefore depends on whether its
' reference is typed as OrderInfo or as OrdersInfo. OrdersInfoCollection holds lines and filters
' them by header code, by B03_cKeMuCode or by exact amount, and it also totals each amount.
Imports Common
Namespace Order.AccVouch
    '/// <summary>
    '/// Demo：实体类
    '/// </summary>
    Public Class OrdersInfo
        Inherits OrderInfo

#Region " Model "

        ''' <summary>
        ''' MyBase.New runs first and sets the inherited Nuke field to an OrderInfo.PropertyNuke.
        ''' This line then fills the shadowing field, so both wrappers exist and both point at this
        ''' same instance.
        ''' </summary>
        Public Sub New()
            Me.Nuke = New PropertyNuke(Me)
        End Sub

        ''' <summary>
        ''' Forwards A01_cCode and five of the six line properties to the owning OrdersInfo;
        ''' B04_cKeMuName has no entry. The other header fields stay reachable through the base
        ''' wrapper when the instance is cast to OrderInfo.
        ''' </summary>
        Public Class PropertyNuke
            Private mdl As OrdersInfo

            Friend Sub New(ByVal mdl As OrdersInfo)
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

            Public Property B01_Id() As Integer
                Get
                    Return mdl.B01_Id
                End Get
                Set(ByVal Value As Integer)
                    mdl.B01_Id = Value
                End Set
            End Property

            Public Property B02_cMemo() As String
                Get
                    Return mdl.B02_cMemo
                End Get
                Set(ByVal Value As String)
                    mdl.B02_cMemo = Value
                End Set
            End Property

            Public Property B03_cKeMuCode() As String
                Get
                    Return mdl.B03_cKeMuCode
                End Get
                Set(ByVal Value As String)
                    mdl.B03_cKeMuCode = Value
                End Set
            End Property

            Public Property B05_iJF() As Double
                Get
                    Return mdl.B05_iJF
                End Get
                Set(ByVal Value As Double)
                    ' Routed through the model's setter, so the FormatNumber step applies; B06_iDF
                    ' below works the same way.
                    mdl.B05_iJF = Value
                End Set
            End Property

            Public Property B06_iDF() As Double
                Get
                    Return mdl.B06_iDF
                End Get
                Set(ByVal Value As Double)
                    mdl.B06_iDF = Value
                End Set
            End Property
        End Class
#End Region

#Region " PropertyName "
        ''' <summary>
        ''' OrdersInfo.PN and PM return the derived PropertyName, which inherits the A-series names,
        ''' so a single object supplies names for both header and line properties; OrderInfo.PN
        ''' still returns the base type.
        ''' </summary>
        Public Shared Shadows PN As New PropertyName(True)
        Public Shared Shadows PM As New PropertyName(False)
        Public Class PropertyName
            Inherits OrderInfo.PropertyName
            ''' <summary>
            ''' A separate copy is needed because the base class's bType is private and not visible
            ''' here; both copies receive the same value from the constructor.
            ''' </summary>
            Private bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                MyBase.New(bType)
                Me.bType = bType
            End Sub

            Public ReadOnly Property B01_Id() As String
                Get
                    Return IIf(bType, "B01_Id", "编号")
                End Get
            End Property

            Public ReadOnly Property B02_cMemo() As String
                Get
                    Return IIf(bType, "B02_cMemo", "摘要")
                End Get
            End Property

            Public ReadOnly Property B03_cKeMuCode() As String
                Get
                    Return IIf(bType, "B03_cKeMuCode", "科目编码")
                End Get
            End Property

            Public ReadOnly Property B04_cKeMuName() As String
                Get
                    Return IIf(bType, "B04_cKeMuName", "科目名称")
                End Get
            End Property

            Public ReadOnly Property B05_iJF() As String
                Get
                    Return IIf(bType, "B05_iJF", "借方金额")
                End Get
            End Property

            Public ReadOnly Property B06_iDF() As String
                Get
                    Return IIf(bType, "B06_iDF", "贷方金额")
                End Get
            End Property
        End Class
#End Region
        Private _B01_Id As Integer
        Public Property B01_Id() As Integer
            Get
                Return _B01_Id
            End Get
            Set(ByVal Value As Integer)
                _B01_Id = Value
            End Set
        End Property

        Private _B02_cMemo As String
        Public Property B02_cMemo() As String
            Get
                Return _B02_cMemo
            End Get
            Set(ByVal Value As String)
                _B02_cMemo = Value
            End Set
        End Property

        Private _B03_cKeMuCode As String
        Public Property B03_cKeMuCode() As String
            Get
                Return _B03_cKeMuCode
            End Get
            Set(ByVal Value As String)
                _B03_cKeMuCode = Value
            End Set
        End Property

        Private _B04_cKeMuName As String
        Public Property B04_cKeMuName() As String
            Get
                Return _B04_cKeMuName
            End Get
            Set(ByVal Value As String)
                _B04_cKeMuName = Value
            End Set
        End Property

        Private _B05_iJF As Double
        Public Property B05_iJF() As Double
            Get
                Return _B05_iJF
            End Get
            Set(ByVal Value As Double)
                ' Stored as the result of ConvertData.FormatNumber(Value, 2, ""), as with
                ' A10_iMoney; get_byJF and Total_byJF read this stored value.
                _B05_iJF = ConvertData.FormatNumber(Value, 2, "")
            End Set
        End Property

        Private _B06_iDF As Double
        Public Property B06_iDF() As Double
            Get
                Return _B06_iDF
            End Get
            Set(ByVal Value As Double)
                _B06_iDF = ConvertData.FormatNumber(Value, 2, "")
            End Set
        End Property


        ''' <summary>
        ''' A reference typed as OrderInfo sees the base wrapper through Nuke, while a reference
        ''' typed as OrdersInfo sees this one.
        ''' </summary>
        Public Shadows Nuke As PropertyNuke
    End Class
    '/// <summary>
    '/// Demo：实体集合类
    '/// </summary>
    Public Class OrdersInfoCollection
        Inherits ObjectModel.Collection(Of OrdersInfo)
        ''' <summary>
        ''' Appends each item of mdls in order without a duplicate check, so merging the same lines
        ''' twice lists them twice.
        ''' </summary>
        Public Sub Merge(ByVal mdls As OrdersInfoCollection)
            For Each mdl As OrdersInfo In mdls
                Me.Add(mdl)
            Next
        End Sub

        ''' <summary>
        ''' Builds a new list holding the same OrdersInfo objects. Adding to or removing from either
        ''' list leaves the other unchanged, but a change to an item shows in both.
        ''' </summary>
        Public Function Clone() As OrdersInfoCollection
            Dim mdls As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                mdls.Add(mdl)
            Next
            Return mdls
        End Function

        ''' <summary>
        ''' Unlike OrderInfoCollection.get_byCode, this collects every line whose A01_cCode matches
        ''' (trimmed, case-insensitive) and returns an empty list rather than Nothing when none
        ''' match.
        ''' </summary>
        Public Function get_byCode(ByVal cCode As String) As OrdersInfoCollection
            Dim mdlList As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.A01_cCode).ToLower = Trim(cCode).ToLower Then
                    mdlList.Add(mdl)
                End If
            Next
            Return mdlList
        End Function

        Public Function getInfoCollection_byKeMuCode(ByVal cKeMuCode As String) As OrdersInfoCollection
            Dim mdlList As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.B03_cKeMuCode).ToLower = Trim(cKeMuCode).ToLower Then
                    mdlList.Add(mdl)
                End If
            Next
            Return mdlList
        End Function
        ''' <summary>
        ''' Returns only the first line with a matching B03_cKeMuCode, or Nothing if there is none;
        ''' getInfoCollection_byKeMuCode returns all of them.
        ''' </summary>
        Public Function getInfo_byKeMuCode(ByVal cKeMuCode As String) As OrdersInfo
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.B03_cKeMuCode).ToLower = Trim(cKeMuCode).ToLower Then
                    Return mdl
                End If
            Next
        End Function
        ''' <summary>
        ''' Uses exact Double equality against the stored value, so a stored 100.5 matches an iJF of
        ''' 100.5 but not a value that differs in a far decimal place; get_byDF does the same with
        ''' B06_iDF.
        ''' </summary>
        Public Function get_byJF(ByVal iJF As Double) As OrdersInfoCollection
            Dim mdlList As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If mdl.B05_iJF = iJF Then
                    mdlList.Add(mdl)
                End If
            Next
            Return mdlList
        End Function
        Public Function get_byDF(ByVal iDF As Double) As OrdersInfoCollection
            Dim mdlList As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If mdl.B06_iDF = iDF Then
                    mdlList.Add(mdl)
                End If
            Next
            Return mdlList
        End Function

        ''' <summary>
        ''' The function name acts as the implicit return variable and starts at 0, so an empty list
        ''' totals 0. Lines with B05_iJF of 10.5 and 4.25 give 14.75, and Total_byDF sums B06_iDF
        ''' the same way.
        ''' </summary>
        Public Function Total_byJF() As Double
            For Each mdl As OrdersInfo In Me
                Total_byJF += mdl.B05_iJF
            Next
        End Function

        Public Function Total_byDF() As Double
            For Each mdl As OrdersInfo In Me
                Total_byDF += mdl.B06_iDF
            Next
        End Function
    End Class
End Namespace
