' Holds one body row of a voucher, extending the header model OrderInfo with warehouse, inventory,
' batch, unit, amount and custom fields, plus a collection that groups such rows. Each field is
' reachable three ways: as a plain property, through the per-instance Nuke wrapper that reads and
' writes a subset of the same fields on its owner, and as a name string from the shared PN and PM
' objects, which return either the property key or the Chinese display label. OrdersInfoCollection
' filters rows by header code, copies or appends rows by reference, and totals their amounts.
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports Common.ConvertData
Namespace Order.JustVouch
''' <summary>
''' Only body fields are declared here; A01_cCode and the other header members used by PropertyNuke
''' and the collection come from OrderInfo, so a row carries its header's code alongside its own
''' data.
''' </summary>
Public Class OrdersInfo
    Inherits OrderInfo
    ''' <summary>
    ''' Shadows replaces the base class's nested PropertyName for code that names
    ''' OrdersInfo.PropertyName, while inheriting from it so the header field names stay available
    ''' on the same object next to the B-prefixed body names.
    ''' </summary>
    Shadows Class PropertyName
        Inherits OrderInfo.PropertyName
        ''' <summary>
        ''' Chooses between the two name forms: True yields the property key, False the Chinese
        ''' label; it is fixed at construction.
        ''' </summary>
        Private bType As Boolean
        Friend Sub New(ByVal bType As Boolean)
            ' The flag goes to the base first so inherited header names and the body names below
            ' answer in the same form; one instance never mixes keys and labels.
            MyBase.New(bType)
            Me.bType = bType
        End Sub
        '子表标识
        Public ReadOnly Property B01_Id() As String
            Get
                ' With bType True this returns "B01_Id", matching the OrdersInfo property name so
                ' it can serve as a key; with False it returns the label shown in the comment
                ' above. Every property below follows this same pattern.
                Return IIf(bType, "B01_Id", "子表标识")
            End Get
        End Property
        '仓库编码
        Public ReadOnly Property B02_cWhCode() As String
            Get
                Return IIf(bType, "B02_cWhCode", "仓库编码")
            End Get
        End Property
        '仓库名称
        Public ReadOnly Property B03_cWhName() As String
            Get
                Return IIf(bType, "B03_cWhName", "仓库名称")
            End Get
        End Property
        '存货编码
        Public ReadOnly Property B04_cInvCode() As String
            Get
                Return IIf(bType, "B04_cInvCode", "存货编码")
            End Get
        End Property
        '存货代码
        Public ReadOnly Property B05_cInvAddCode() As String
            Get
                Return IIf(bType, "B05_cInvAddCode", "存货代码")
            End Get
        End Property
        '存货名称
        Public ReadOnly Property B06_cInvName() As String
            Get
                Return IIf(bType, "B06_cInvName", "存货名称")
            End Get
        End Property
        '规格型号
        Public ReadOnly Property B07_cInvStd() As String
            Get
                Return IIf(bType, "B07_cInvStd", "规格型号")
            End Get
        End Property
        '存货分类编码
        Public ReadOnly Property B08_cInvCCode() As String
            Get
                Return IIf(bType, "B08_cInvCCode", "存货分类编码")
            End Get
        End Property
        '存货分类名称
        Public ReadOnly Property B09_cInvCName() As String
            Get
                Return IIf(bType, "B09_cInvCName", "存货分类名称")
            End Get
        End Property
        '存货自定义项1
        Public ReadOnly Property B10_cDef1_Inv() As String
            Get
                Return IIf(bType, "B10_cDef1_Inv", "存货自定义项1")
            End Get
        End Property
        '存货自定义项2
        Public ReadOnly Property B11_cDef2_Inv() As String
            Get
                Return IIf(bType, "B11_cDef2_Inv", "存货自定义项2")
            End Get
        End Property
        '存货自定义项3
        Public ReadOnly Property B12_cDef3_Inv() As String
            Get
                Return IIf(bType, "B12_cDef3_Inv", "存货自定义项3")
            End Get
        End Property
        '存货自由项1
        Public ReadOnly Property B13_cFree1() As String
            Get
                Return IIf(bType, "B13_cFree1", "存货自由项1")
            End Get
        End Property
        '存货自由项2
        Public ReadOnly Property B14_cFree2() As String
            Get
                Return IIf(bType, "B14_cFree2", "存货自由项2")
            End Get
        End Property
        '批号
        Public ReadOnly Property B15_cBatch() As String
            Get
                Return IIf(bType, "B15_cBatch", "批号")
            End Get
        End Property
        '单位编码
        Public ReadOnly Property B16_cComUnitCode() As String
            Get
                Return IIf(bType, "B16_cComUnitCode", "单位编码")
            End Get
        End Property
        '单位名称
        Public ReadOnly Property B17_cComUnitName() As String
            Get
                Return IIf(bType, "B17_cComUnitName", "单位名称")
            End Get
        End Property
        '金额
        Public ReadOnly Property B18_iMoney() As String
            Get
                ' Gives the key or label of the amount column, the one field that Total_byMoney
                ' adds up.
                Return IIf(bType, "B18_iMoney", "金额")
            End Get
        End Property
        '表体自定义项1
        Public ReadOnly Property B19_cDef1_D() As String
            Get
                Return IIf(bType, "B19_cDef1_D", "表体自定义项1")
            End Get
        End Property
        '表体自定义项2
        Public ReadOnly Property B20_cDef2_D() As String
            Get
                Return IIf(bType, "B20_cDef2_D", "表体自定义项2")
            End Get
        End Property
        '表体自定义项3
        Public ReadOnly Property B21_cDef3_D() As String
            Get
                Return IIf(bType, "B21_cDef3_D", "表体自定义项3")
            End Get
        End Property
        '表体自定义项4
        Public ReadOnly Property B22_cDef4_D() As String
            Get
                Return IIf(bType, "B22_cDef4_D", "表体自定义项4")
            End Get
        End Property
        '表体自定义项5
        Public ReadOnly Property B23_cDef5_D() As String
            Get
                Return IIf(bType, "B23_cDef5_D", "表体自定义项5")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each row gets its own wrapper bound to Me, so setting a value through Nuke changes this row
    ''' directly; the wrapper keeps no copy of the data.
    ''' </summary>
    Public Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Shared, so every OrdersInfo uses this single instance of key names; built with True.
    ''' </summary>
    Public Shared PN As New PropertyName(True)
    ''' <summary>
    ''' Shared single instance returning display labels, built with False.
    ''' </summary>
    Public Shared PM As New PropertyName(False)
    ''' <summary>
    ''' Exposes the header code plus the row's id, warehouse code, inventory code, free items,
    ''' batch, amount and body custom fields as typed read/write properties; the warehouse name,
    ''' inventory descriptions, classification and unit fields are not reachable through it and must
    ''' be set on the row itself.
    ''' </summary>
    Public Shadows Class PropertyNuke
        Private mdl As OrdersInfo
        Friend Sub New(ByVal mdl As OrdersInfo)
            ' The wrapper holds only this reference, so its lifetime is tied to the row and every
            ' getter reads the row's current value.
            Me.mdl = mdl
        End Sub
        Public Property A01_cCode() As String
            Get
                ' Forwards to the A01_cCode inherited from OrderInfo, so the header code can be
                ' read and set through the same wrapper as the body fields.
                A01_cCode = mdl.A01_cCode
            End Get
            Set(ByVal Value As String)
                mdl.A01_cCode = Value
            End Set
        End Property
        '子表标识
        Public Property B01_Id() As Integer
            Get
                B01_Id = mdl.B01_Id
            End Get
            Set(ByVal Value As Integer)
                ' Typed as Integer here like the row's field, unlike the String returned for the
                ' same name by PropertyName.
                mdl.B01_Id = Value
            End Set
        End Property
        '仓库编码
        Public Property B02_cWhCode() As String
            Get
                B02_cWhCode = mdl.B02_cWhCode
            End Get
            Set(ByVal Value As String)
                mdl.B02_cWhCode = Value
            End Set
        End Property
        '存货编码
        Public Property B04_cInvCode() As String
            Get
                B04_cInvCode = mdl.B04_cInvCode
            End Get
            Set(ByVal Value As String)
                mdl.B04_cInvCode = Value
            End Set
        End Property
        '存货自由项1
        Public Property B13_cFree1() As String
            Get
                B13_cFree1 = mdl.B13_cFree1
            End Get
            Set(ByVal Value As String)
                mdl.B13_cFree1 = Value
            End Set
        End Property
        '存货自由项2
        Public Property B14_cFree2() As String
            Get
                B14_cFree2 = mdl.B14_cFree2
            End Get
            Set(ByVal Value As String)
                mdl.B14_cFree2 = Value
            End Set
        End Property
        '批号
        Public Property B15_cBatch() As String
            Get
                B15_cBatch = mdl.B15_cBatch
            End Get
            Set(ByVal Value As String)
                mdl.B15_cBatch = Value
            End Set
        End Property
        '金额
        Public Property B18_iMoney() As Double
            Get
                B18_iMoney = mdl.B18_iMoney
            End Get
            Set(ByVal Value As Double)
                ' Goes through the row's B18_iMoney setter, so whatever that setter does with the
                ' value applies equally when it is set via Nuke.
                mdl.B18_iMoney = Value
            End Set
        End Property
        '表体自定义项1
        Public Property B19_cDef1_D() As String
            Get
                B19_cDef1_D = mdl.B19_cDef1_D
            End Get
            Set(ByVal Value As String)
                mdl.B19_cDef1_D = Value
            End Set
        End Property
        '表体自定义项2
        Public Property B20_cDef2_D() As String
            Get
                B20_cDef2_D = mdl.B20_cDef2_D
            End Get
            Set(ByVal Value As String)
                mdl.B20_cDef2_D = Value
            End Set
        End Property
        '表体自定义项3
        Public Property B21_cDef3_D() As String
            Get
                B21_cDef3_D = mdl.B21_cDef3_D
            End Get
            Set(ByVal Value As String)
                mdl.B21_cDef3_D = Value
            End Set
        End Property
        '表体自定义项4
        Public Property B22_cDef4_D() As String
            Get
                B22_cDef4_D = mdl.B22_cDef4_D
            End Get
            Set(ByVal Value As String)
                mdl.B22_cDef4_D = Value
            End Set
        End Property
        '表体自定义项5
        Public Property B23_cDef5_D() As String
            Get
                B23_cDef5_D = mdl.B23_cDef5_D
            End Get
            Set(ByVal Value As String)
                mdl.B23_cDef5_D = Value
            End Set
        End Property
    End Class
    '子表标识
    Private _B01_Id As Integer
    ''' <summary>
    ''' Holds 0 until assigned, since Integer fields default to zero; the String fields below start
    ''' as Nothing.
    ''' </summary>
    Public Property B01_Id() As Integer
        Get
            Return _B01_Id
        End Get
        Set(ByVal Value As Integer)
            _B01_Id = Value
        End Set
    End Property
    '仓库编码
    Private _B02_cWhCode As String
    Public Property B02_cWhCode() As String
        Get
            Return _B02_cWhCode
        End Get
        Set(ByVal Value As String)
            _B02_cWhCode = Value
        End Set
    End Property
    '仓库名称
    Private _B03_cWhName As String
    Public Property B03_cWhName() As String
        Get
            Return _B03_cWhName
        End Get
        Set(ByVal Value As String)
            _B03_cWhName = Value
        End Set
    End Property
    '存货编码
    Private _B04_cInvCode As String
    Public Property B04_cInvCode() As String
        Get
            Return _B04_cInvCode
        End Get
        Set(ByVal Value As String)
            _B04_cInvCode = Value
        End Set
    End Property
    '存货代码
    Private _B05_cInvAddCode As String
    Public Property B05_cInvAddCode() As String
        Get
            Return _B05_cInvAddCode
        End Get
        Set(ByVal Value As String)
            _B05_cInvAddCode = Value
        End Set
    End Property
    '存货名称
    Private _B06_cInvName As String
    Public Property B06_cInvName() As String
        Get
            Return _B06_cInvName
        End Get
        Set(ByVal Value As String)
            _B06_cInvName = Value
        End Set
    End Property
    '规格型号
    Private _B07_cInvStd As String
    Public Property B07_cInvStd() As String
        Get
            Return _B07_cInvStd
        End Get
        Set(ByVal Value As String)
            _B07_cInvStd = Value
        End Set
    End Property
    '存货分类编码
    Private _B08_cInvCCode As String
    Public Property B08_cInvCCode() As String
        Get
            Return _B08_cInvCCode
        End Get
        Set(ByVal Value As String)
            _B08_cInvCCode = Value
        End Set
    End Property
    '存货分类名称
    Private _B09_cInvCName As String
    Public Property B09_cInvCName() As String
        Get
            Return _B09_cInvCName
        End Get
        Set(ByVal Value As String)
            _B09_cInvCName = Value
        End Set
    End Property
    '存货自定义项1
    Private _B10_cDef1_Inv As String
    Public Property B10_cDef1_Inv() As String
        Get
            Return _B10_cDef1_Inv
        End Get
        Set(ByVal Value As String)
            _B10_cDef1_Inv = Value
        End Set
    End Property
    '存货自定义项2
    Private _B11_cDef2_Inv As String
    Public Property B11_cDef2_Inv() As String
        Get
            Return _B11_cDef2_Inv
        End Get
        Set(ByVal Value As String)
            _B11_cDef2_Inv = Value
        End Set
    End Property
    '存货自定义项3
    Private _B12_cDef3_Inv As String
    Public Property B12_cDef3_Inv() As String
        Get
            Return _B12_cDef3_Inv
        End Get
        Set(ByVal Value As String)
            _B12_cDef3_Inv = Value
        End Set
    End Property
    '存货自由项1
    Private _B13_cFree1 As String
    Public Property B13_cFree1() As String
        Get
            Return _B13_cFree1
        End Get
        Set(ByVal Value As String)
            _B13_cFree1 = Value
        End Set
    End Property
    '存货自由项2
    Private _B14_cFree2 As String
    Public Property B14_cFree2() As String
        Get
            Return _B14_cFree2
        End Get
        Set(ByVal Value As String)
            _B14_cFree2 = Value
        End Set
    End Property
    '批号
    Private _B15_cBatch As String
    Public Property B15_cBatch() As String
        Get
            Return _B15_cBatch
        End Get
        Set(ByVal Value As String)
            _B15_cBatch = Value
        End Set
    End Property
    '单位编码
    Private _B16_cComUnitCode As String
    Public Property B16_cComUnitCode() As String
        Get
            Return _B16_cComUnitCode
        End Get
        Set(ByVal Value As String)
            _B16_cComUnitCode = Value
        End Set
    End Property
    '单位名称
    Private _B17_cComUnitName As String
    Public Property B17_cComUnitName() As String
        Get
            Return _B17_cComUnitName
        End Get
        Set(ByVal Value As String)
            _B17_cComUnitName = Value
        End Set
    End Property
    '金额
    Private _B18_iMoney As Double
    ''' <summary>
    ''' Stored as Double so Total_byMoney can add rows directly.
    ''' </summary>
    Public Property B18_iMoney() As Double
        Get
            Return _B18_iMoney
        End Get
        Set(ByVal Value As Double)
            _B18_iMoney = FormatNumber(Value, 2, "")
        End Set
    End Property
    '表体自定义项1
    Private _B19_cDef1_D As String
    Public Property B19_cDef1_D() As String
        Get
            Return _B19_cDef1_D
        End Get
        Set(ByVal Value As String)
            _B19_cDef1_D = Value
        End Set
    End Property
    '表体自定义项2
    Private _B20_cDef2_D As String
    Public Property B20_cDef2_D() As String
        Get
            Return _B20_cDef2_D
        End Get
        Set(ByVal Value As String)
            _B20_cDef2_D = Value
        End Set
    End Property
    '表体自定义项3
    Private _B21_cDef3_D As String
    Public Property B21_cDef3_D() As String
        Get
            Return _B21_cDef3_D
        End Get
        Set(ByVal Value As String)
            _B21_cDef3_D = Value
        End Set
    End Property
    '表体自定义项4
    Private _B22_cDef4_D As String
    Public Property B22_cDef4_D() As String
        Get
            Return _B22_cDef4_D
        End Get
        Set(ByVal Value As String)
            _B22_cDef4_D = Value
        End Set
    End Property
    '表体自定义项5
    Private _B23_cDef5_D As String
    Public Property B23_cDef5_D() As String
        Get
            Return _B23_cDef5_D
        End Get
        Set(ByVal Value As String)
            _B23_cDef5_D = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds rows by reference; none of its methods check for duplicates or copy the rows themselves.
''' </summary>
Public Class OrdersInfoCollection
    Inherits Collection(Of OrdersInfo)
    ''' <summary>
    ''' Appends every row of mdls to the end of this collection in their order; the same objects
    ''' become members of both collections, and a row already present is added a second time.
    ''' </summary>
    Public Sub Merge(ByVal mdls As OrdersInfoCollection)
        Dim Item As OrdersInfo
        For Each Item In mdls
            Me.Add(Item)
        Next
    End Sub
    ''' <summary>
    ''' Shallow copy: the new collection is independent for Add and Remove, but its entries are the
    ''' same OrdersInfo objects, so editing a field through the clone also changes the row seen in
    ''' the original.
    ''' </summary>
    Public Function Clone() As OrdersInfoCollection
        Dim mdls As New OrdersInfoCollection
        Dim Item As OrdersInfo
        For Each Item In Me
            mdls.Add(Item)
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' Returns a new collection of all rows whose header code matches, in their original order;
    ''' with no match it returns an empty collection, not Nothing.
    ''' </summary>
    Public ReadOnly Property byCode(ByVal cCode As String) As OrdersInfoCollection
        Get
            Dim mdls As New OrdersInfoCollection
            Dim Item As OrdersInfo
            For Each Item In Me
                ' Both sides are trimmed and lowercased, so " AB01 " matches "ab01"; Trim turns
                ' Nothing into an empty string, so a row with no code matches a blank or Nothing
                ' cCode.
                If Trim(Item.A01_cCode).ToLower = Trim(cCode).ToLower Then mdls.Add(Item)
            Next
            Return mdls
        End Get
    End Property

    '获取
    Public Function Total_byMoney() As Double
        Dim Item As OrdersInfo
        Dim total As Double
        ' Adds every row's amount in collection order; an empty collection gives 0, and rows of
        ' 12.5 and 7.25 give 19.75.
        For Each Item In Me
            total += Item.B18_iMoney
        Next
        Return total
    End Function
End Class
End Namespace
