' Holds one product structure line: a material with its codes, names, class, free and custom
' items, units, warehouse and quota figures, on top of the fields inherited from PSInfo. Three of
' the numbers are linked. The setters of the quota quantity, the conversion rate and the quota
' piece count each pass the three values through FormatNum. When the public AutoCompute flag is
' set, those setters also recompute one another. Nuke hands out a single wrapper bound to this
' instance, while PN and PM are shared tables that give each field either its code name or its
' caption.
Imports Common
Namespace Base.ProductStructure
Public Class PSsInfo
    Inherits PSInfo

    '编号主键
    Private _B01_AutoId As Integer
    '物料编码
    Private _B02_cPSCode As String
    '物料代码
    Private _B03_cPSAddCode As String
    '物料名称
    Private _B04_cPSName As String
    '物料规格
    Private _B05_cPSStd As String
    '物料分类编码
    Private _B06_cPSCCode As String
    '物料分类名称
    Private _B07_cPSCName As String
    '物料自定义项1
    Private _B08_cPSDef1_Inv As String
    '物料自定义项2
    Private _B09_cPSDef2_Inv As String
    '物料自定义项3
    Private _B10_cPSDef3_Inv As String
    '物料自由项1
    Private _B11_cPSFree1 As String
    '物料自由项2
    Private _B12_cPSFree2 As String
    '物料计量单位编码
    Private _B13_cPSComUnitCode As String
    '物料计量单位名称
    Private _B14_cPSComUnitName As String
    '仓库编码
    Private _B15_cWhCode As String
    '仓库名称
    Private _B16_cWhName As String
    '定额数量
    Private _B17_iPSQuantity As Double
    '损耗率
    Private _B18_iWasteRate As Double
    '辅计量单位编码
    Private _B19_cAssComUnitCode As String
    '辅计量单位名称
    Private _B20_cAssComUnitName As String
    '换算率
    Private _B21_iChangeRate As Double
    '定额件数
    Private _B22_iPSNum As Double

    ''' <summary>
    ''' A plain Boolean field, so it is False until a caller sets it. If it is on while stored
    ''' values are assigned one by one, later assignments can overwrite earlier ones. For example,
    ''' with quantity 30 already set, assigning rate 12 makes the count 2.5, and then assigning a
    ''' stored count of 3 turns the quantity into 36.
    ''' </summary>
    Public AutoCompute As Boolean


    ''' <summary>
    ''' Passes the three linked numbers through ConvertData.FormatNumber with 4 as its second
    ''' argument; the waste rate and every other field are left alone. It always works on all three
    ''' at once, so setting any one of them re-formats the other two as well. Shadows hides any
    ''' same-named base member, so the calls in this class reach this version.
    ''' </summary>
    Private Shadows Sub FormatNum()
        _B17_iPSQuantity = ConvertData.FormatNumber(_B17_iPSQuantity, 4, "")
        _B21_iChangeRate = ConvertData.FormatNumber(_B21_iChangeRate, 4, "")
        _B22_iPSNum = ConvertData.FormatNumber(_B22_iPSNum, 4, "")
    End Sub

    ''' <summary>
    ''' Returns the one PropertyNuke created with this instance, so every call yields the same
    ''' wrapper. Writes made through it run this object's own setters, formatting and
    ''' auto-computation included.
    ''' </summary>
    Public Shadows Function Nuke() As PSsInfo.PropertyNuke
        Return _Nuke
    End Function

    ''' <summary>
    ''' Initialized with Me while the instance is built, so the wrapper always points back to the
    ''' object that owns it.
    ''' </summary>
    Private Shadows _Nuke As New PropertyNuke(Me)

    ''' <summary>
    ''' Shared table built once with bType True, so its getters return code names such as
    ''' "B17_iPSQuantity".
    ''' </summary>
    Public Shared Shadows Function PN() As PropertyName
        Return _PN
    End Function
    Private Shared Shadows _PN As New PropertyName(True)

    ''' <summary>
    ''' Shared table built once with bType False, so its getters return the captions instead of the
    ''' code names.
    ''' </summary>
    Public Shared Shadows Function PM() As PropertyName
        Return _PM
    End Function
    Private Shared Shadows _PM As New PropertyName(False)

    ''' <summary>
    ''' Thin forwarding wrapper over a subset of the properties. Nothing is stored here: each getter
    ''' and setter calls the owner's property, so B17_iPSQuantity set through it still triggers
    ''' formatting and AutoCompute.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As PSsInfo
        Friend Sub New(ByVal mdl As PSsInfo)
            Me.mdl = mdl
        End Sub
        '主键
        Public Property A01_Id() As Integer
            Get
                ' A01_Id is not declared in this class, so this reaches the member inherited from
                ' PSInfo.
                Return mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property

        '编号
        Public Property B01_AutoId() As Integer
            Get
                Return mdl.B01_AutoId
            End Get
            Set(ByVal Value As Integer)
                mdl.B01_AutoId = Value
            End Set
        End Property
        '物料编码
        Public Property B02_cPSCode() As String
            Get
                Return mdl.B02_cPSCode
            End Get
            Set(ByVal Value As String)
                mdl.B02_cPSCode = Value
            End Set
        End Property
        '物料自由项1
        Public Property B11_cPSFree1() As String
            Get
                Return mdl.B11_cPSFree1
            End Get
            Set(ByVal Value As String)
                mdl.B11_cPSFree1 = Value
            End Set
        End Property
        '物料自由项2
        Public Property B12_cPSFree2() As String
            Get
                Return mdl.B12_cPSFree2
            End Get
            Set(ByVal Value As String)
                mdl.B12_cPSFree2 = Value
            End Set
        End Property
        '仓库编码
        Public Property B15_cWhCode() As String
            Get
                Return mdl.B15_cWhCode
            End Get
            Set(ByVal Value As String)
                mdl.B15_cWhCode = Value
            End Set
        End Property
        '定额数量
        Public Property B17_iPSQuantity() As Double
            Get
                Return mdl.B17_iPSQuantity
            End Get
            Set(ByVal Value As Double)
                mdl.B17_iPSQuantity = Value
            End Set
        End Property
        '损耗率
        Public Property B18_iWasteRate() As Double
            Get
                Return mdl.B18_iWasteRate
            End Get
            Set(ByVal Value As Double)
                mdl.B18_iWasteRate = Value
            End Set
        End Property
    End Class



    ''' <summary>
    ''' Maps each field to a string chosen by bType: True gives the code name and False the caption.
    ''' It hands bType to the base PropertyName and keeps its own copy, because the getters below
    ''' read it.
    ''' </summary>
    Public Shadows Class PropertyName
        Inherits PSInfo.PropertyName
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            MyBase.New(bType)
            Me.bType = bType
        End Sub

        '编号主件
        Public ReadOnly Property B01_AutoId() As String
            Get
                ' IIf evaluates both branches and returns Object, which becomes the String result;
                ' both branches are constants, so nothing else runs.
                Return IIf(Me.bType, "B01_AutoId", "编号")
            End Get
        End Property
        '物料编码
        Public ReadOnly Property B02_cPSCode() As String
            Get
                Return IIf(Me.bType, "B02_cPSCode", "物料编码")
            End Get
        End Property
        '物料代码
        Public ReadOnly Property B03_cPSAddCode() As String
            Get
                Return IIf(Me.bType, "B03_cPSAddCode", "物料代码")
            End Get
        End Property
        '物料名称
        Public ReadOnly Property B04_cPSName() As String
            Get
                Return IIf(Me.bType, "B04_cPSName", "物料名称")
            End Get
        End Property
        '物料规格
        Public ReadOnly Property B05_cPSStd() As String
            Get
                Return IIf(Me.bType, "B05_cPSStd", "物料规格")
            End Get
        End Property
        '物料分类编码
        Public ReadOnly Property B06_cPSCCode() As String
            Get
                Return IIf(Me.bType, "B06_cPSCCode", "物料分类编码")
            End Get
        End Property
        '物料分类名称
        Public ReadOnly Property B07_cPSCName() As String
            Get
                Return IIf(Me.bType, "B07_cPSCName", "物料分类名称")
            End Get
        End Property
        '物料自定义项1
        Public ReadOnly Property B08_cPSDef1_Inv() As String
            Get
                Return IIf(Me.bType, "B08_cPSDef1_Inv", "物料自定义项1")
            End Get
        End Property
        '物料自定义项2
        Public ReadOnly Property B09_cPSDef2_Inv() As String
            Get
                Return IIf(Me.bType, "B09_cPSDef2_Inv", "物料自定义项2")
            End Get
        End Property
        '物料自定义项3
        Public ReadOnly Property B10_cPSDef3_Inv() As String
            Get
                Return IIf(Me.bType, "B10_cPSDef3_Inv", "物料自定义项3")
            End Get
        End Property
        '物料自由项1
        Public ReadOnly Property B11_cPSFree1() As String
            Get
                Return IIf(Me.bType, "B11_cPSFree1", "物料自由项1")
            End Get
        End Property
        '物料自由项2
        Public ReadOnly Property B12_cPSFree2() As String
            Get
                Return IIf(Me.bType, "B12_cPSFree2", "物料自由项2")
            End Get
        End Property
        '物料计量单位编码
        Public ReadOnly Property B13_cPSComUnitCode() As String
            Get
                Return IIf(Me.bType, "B13_cPSComUnitCode", "物料计量单位编码")
            End Get
        End Property
        '物料计量单位名称
        Public ReadOnly Property B14_cPSComUnitName() As String
            Get
                Return IIf(Me.bType, "B14_cPSComUnitName", "物料计量单位名称")
            End Get
        End Property
        '仓库编码
        Public ReadOnly Property B15_cWhCode() As String
            Get
                Return IIf(Me.bType, "B15_cWhCode", "仓库编码")
            End Get
        End Property
        '仓库名称
        Public ReadOnly Property B16_cWhName() As String
            Get
                Return IIf(Me.bType, "B16_cWhName", "仓库名称")
            End Get
        End Property
        '定额数量
        Public ReadOnly Property B17_iPSQuantity() As String
            Get
                Return IIf(Me.bType, "B17_iPSQuantity", "定额数量")
            End Get
        End Property
        '损耗率
        Public ReadOnly Property B18_iWasteRate() As String
            Get
                Return IIf(Me.bType, "B18_iWasteRate", "损耗率")
            End Get
        End Property
        '辅计量单位编码
        Public ReadOnly Property B19_cAssComUnitCode() As String
            Get
                Return IIf(Me.bType, "B19_cAssComUnitCode", "辅计量单位编码")
            End Get
        End Property
        '辅计量单位名称
        Public ReadOnly Property B20_cAssComUnitName() As String
            Get
                Return IIf(Me.bType, "B20_cAssComUnitName", "辅计量单位名称")
            End Get
        End Property
        '换算率
        Public ReadOnly Property B21_iChangeRate() As String
            Get
                Return IIf(Me.bType, "B21_iChangeRate", "换算率")
            End Get
        End Property
        '定额件数
        Public ReadOnly Property B22_iPSNum() As String
            Get
                Return IIf(Me.bType, "B22_iPSNum", "定额件数")
            End Get
        End Property
    End Class


    '定额件数
    Public Property B22_iPSNum() As Double
        Get
            Return _B22_iPSNum
        End Get
        Set(ByVal Value As Double)
            _B22_iPSNum = Value
            ' Formatting happens before the product is taken, so the multiplication uses the
            ' formatted count and rate.
            FormatNum()
            ' With AutoCompute on, the quantity follows the piece count: for a rate of 12 and a
            ' count of 5 the quantity becomes 60, and FormatNum runs again on the derived value.
            ' The rate is not checked here, so a rate of 0 sets the quantity to 0.
            If AutoCompute Then
                _B17_iPSQuantity = _B22_iPSNum * _B21_iChangeRate
                FormatNum()
            End If
        End Set
    End Property


    '换算率
    Public Property B21_iChangeRate() As Double
        Get
            Return _B21_iChangeRate
        End Get
        Set(ByVal Value As Double)
            _B21_iChangeRate = Value
            FormatNum()
            ' Changing the rate recomputes the piece count from the existing quantity, not the
            ' quantity from the count: with a quantity of 30 and a new rate of 12 the count
            ' becomes 2.5. A rate of 0 skips the division and leaves the old count in place.
            If AutoCompute Then
                If _B21_iChangeRate <> 0 Then
                    _B22_iPSNum = _B17_iPSQuantity / _B21_iChangeRate
                    FormatNum()
                End If
            End If
        End Set
    End Property

    '辅计量单位名称
    Public Property B20_cAssComUnitName() As String
        Get
            Return _B20_cAssComUnitName
        End Get
        Set(ByVal Value As String)
            _B20_cAssComUnitName = Value
        End Set
    End Property

    '辅计量单位编码
    Public Property B19_cAssComUnitCode() As String
        Get
            Return _B19_cAssComUnitCode
        End Get
        Set(ByVal Value As String)
            _B19_cAssComUnitCode = Value
        End Set
    End Property

    '损耗率
    Public Property B18_iWasteRate() As Double
        Get
            Return _B18_iWasteRate
        End Get
        Set(ByVal Value As Double)
            ' Stored as given: the waste rate is neither formatted nor part of the linked
            ' computation.
            _B18_iWasteRate = Value
        End Set
    End Property

    '定额数量
    Public Property B17_iPSQuantity() As Double
        Get
            Return _B17_iPSQuantity
        End Get
        Set(ByVal Value As Double)
            _B17_iPSQuantity = Value
            FormatNum()
            ' Same rule as for the rate: the count becomes the quantity divided by the rate, e.g.
            ' 36 / 12 = 3. While the rate is 0 nothing is recomputed, so the count can then
            ' disagree with the quantity.
            If AutoCompute Then
                If _B21_iChangeRate <> 0 Then
                    _B22_iPSNum = _B17_iPSQuantity / _B21_iChangeRate
                    FormatNum()
                End If
            End If
        End Set
    End Property

    '仓库名称
    Public Property B16_cWhName() As String
        Get
            Return _B16_cWhName
        End Get
        Set(ByVal Value As String)
            _B16_cWhName = Value
        End Set
    End Property

    '仓库编码
    Public Property B15_cWhCode() As String
        Get
            Return _B15_cWhCode
        End Get
        Set(ByVal Value As String)
            _B15_cWhCode = Value
        End Set
    End Property

    '物料计量单位名称
    Public Property B14_cPSComUnitName() As String
        Get
            Return _B14_cPSComUnitName
        End Get
        Set(ByVal Value As String)
            _B14_cPSComUnitName = Value
        End Set
    End Property

    '物料计量单位编码
    Public Property B13_cPSComUnitCode() As String
        Get
            Return _B13_cPSComUnitCode
        End Get
        Set(ByVal Value As String)
            _B13_cPSComUnitCode = Value
        End Set
    End Property

    '物料自由项2
    Public Property B12_cPSFree2() As String
        Get
            Return _B12_cPSFree2
        End Get
        Set(ByVal Value As String)
            _B12_cPSFree2 = Value
        End Set
    End Property

    '物料自由项1
    Public Property B11_cPSFree1() As String
        Get
            Return _B11_cPSFree1
        End Get
        Set(ByVal Value As String)
            _B11_cPSFree1 = Value
        End Set
    End Property

    '物料自定义项3
    Public Property B10_cPSDef3_Inv() As String
        Get
            Return _B10_cPSDef3_Inv
        End Get
        Set(ByVal Value As String)
            _B10_cPSDef3_Inv = Value
        End Set
    End Property

    '物料自定义项2
    Public Property B09_cPSDef2_Inv() As String
        Get
            Return _B09_cPSDef2_Inv
        End Get
        Set(ByVal Value As String)
            _B09_cPSDef2_Inv = Value
        End Set
    End Property

    '物料自定义项1
    Public Property B08_cPSDef1_Inv() As String
        Get
            Return _B08_cPSDef1_Inv
        End Get
        Set(ByVal Value As String)
            _B08_cPSDef1_Inv = Value
        End Set
    End Property

    '物料分类名称
    Public Property B07_cPSCName() As String
        Get
            Return _B07_cPSCName
        End Get
        Set(ByVal Value As String)
            _B07_cPSCName = Value
        End Set
    End Property

    '物料分类编码
    Public Property B06_cPSCCode() As String
        Get
            Return _B06_cPSCCode
        End Get
        Set(ByVal Value As String)
            _B06_cPSCCode = Value
        End Set
    End Property

    '物料规格
    Public Property B05_cPSStd() As String
        Get
            Return _B05_cPSStd
        End Get
        Set(ByVal Value As String)
            _B05_cPSStd = Value
        End Set
    End Property

    '物料名称
    Public Property B04_cPSName() As String
        Get
            Return _B04_cPSName
        End Get
        Set(ByVal Value As String)
            _B04_cPSName = Value
        End Set
    End Property

    '物料代码
    Public Property B03_cPSAddCode() As String
        Get
            Return _B03_cPSAddCode
        End Get
        Set(ByVal Value As String)
            _B03_cPSAddCode = Value
        End Set
    End Property

    '物料编码
    Public Property B02_cPSCode() As String
        Get
            Return _B02_cPSCode
        End Get
        Set(ByVal Value As String)
            _B02_cPSCode = Value
        End Set
    End Property

    '编号主键
    Public Property B01_AutoId() As Integer
        Get
            Return _B01_AutoId
        End Get
        Set(ByVal Value As Integer)
            ' Kept apart from the inherited A01_Id; byId in PSsInfoCollection filters on A01_Id,
            ' not on this value.
            _B01_AutoId = Value
        End Set
    End Property

End Class
End Namespace
