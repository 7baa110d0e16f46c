' Holds one inventory record per InventoryInfo instance, with one private field and one read/write
' property per column, plus a collection type that filters lists of these records. Each instance
' owns a PropertyNuke that reads and writes a subset of its properties straight through to that
' same instance. Two shared PropertyName instances return either the column identifiers (PN) or
' the Chinese display captions (PM) for every column. InventoryInfoCollection filters by scanning
' the whole list in order, and each filter returns a new collection holding the same object
' references, so edits made through a filtered result change the records in the source list.
' CheckPeriod also depends on the login date read from LoginInfo.
Imports System.Collections.ObjectModel
Imports User

Namespace Base.Inventory
    Public Class InventoryInfo
        '        A01_cInvCode varchar(60) NOT NULL Primary Key , -- 存货编码
        Private _A01_cInvCode As String
        '        A02_cInvAddCode varchar(30) NOT NULL , -- 存货代码
        Private _A02_cInvAddCode As String
        '        A03_cInvName varchar(200) NOT NULL , -- 存货名称
        Private _A03_cInvName As String
        '        A04_cInvStd varchar(120) NULL , -- 规格型号
        Private _A04_cInvStd As String
        '        A05_cInvCCode varchar(10) NOT NULL , -- 存货分类编码
        Private _A05_cInvCCode As String
        '        A06_cInvCName varchar(40) NOT NULL , -- 存货分类名称
        Private _A06_cInvCName As String
        '        A07_cComGroupCode varchar(2) NOT NULL , -- 计量单位组编码
        Private _A07_cComGroupCode As String
        '        A08_cComGroupName varchar(30) NOT NULL , -- 计量单位组名称
        Private _A08_cComGroupName As String
        '        A09_iComGroupType tinyint NOT NULL , -- 计量单位组类别
        Private _A09_iComGroupType As Int32
        '        A10_cComUnitCode varchar(2) NOT NULL  , -- 主计量单位编码
        Private _A10_cComUnitCode As String
        '        A11_cComUnitName varchar(30) NOT NULL , -- 主计量单位名称
        Private _A11_cComUnitName As String
        '        A12_cPUComUnitCode varchar(2) NULL , -- 采购默认单位编码
        Private _A12_cPUComUnitCode As String
        '        A13_cPUComUnitName varchar(30) NULL , -- 采购默认单位名称
        Private _A13_cPUComUnitName As String
        '        A14_iPUComUnitRate float NULL , -- 采购默认单位换算率
        Private _A14_iPUComUnitRate As Double
        '        A15_cSAComUnitCode varchar(2) NULL , -- 销售默认单位编码
        Private _A15_cSAComUnitCode As String
        '        A16_cSAComUnitName varchar(30) NULL , -- 销售默认单位名称
        Private _A16_cSAComUnitName As String
        '        A17_iSAComUnitRate float NULL , -- 销售默认单位换算率
        Private _A17_iSAComUnitRate As Double
        '        A18_cSTComUnitCode varchar(2) NULL , -- 库存默认单位编码
        Private _A18_cSTComUnitCode As String
        '        A19_cSTComUnitName varchar(30) NULL , -- 库存默认单位名称
        Private _A19_cSTComUnitName As String
        '        A20_iSTComUnitRate float NULL , -- 库存默认单位换算率
        Private _A20_iSTComUnitRate As Double
        '        A21_bService bit NOT NULL , -- 是否应税劳务
        Private _A21_bService As Boolean
        '        A22_iCost float NOT NULL  , -- 参考成本
        Private _A22_iCost As Double
        '        A23_iMaxCost float NOT NULL  , -- 最高进价
        Private _A23_iMaxCost As Double
        '        A24_iPrice float NOT NULL , -- 参考售价
        Private _A24_iPrice As Double
        '        A25_iMinPrice float NOT NULL  , -- 最低售价
        Private _A25_iMinPrice As Double
        '        A26_iTopStock float NOT NULL  , -- 最高库存
        Private _A26_iTopStock As Double
        '        A27_iLowStock float NOT NULL  , -- 最低库存
        Private _A27_iLowStock As Double
        '        A28_bBatch bit NOT NULL , -- 是否批次管理
        Private _A28_bBatch As Boolean
        '        A29_dStartDate datetime NOT NULL , -- 启用日期
        Private _A29_dStartDate As DateTime
        '        A30_dEndDate datetime NULL  , -- 停用日期
        Private _A30_dEndDate As DateTime
        '        A31_bFree1 bit NULL , -- 是否启用自由项1
        Private _A31_bFree1 As Boolean
        '        A32_bFree2 bit NULL , -- 是否启用自由项2
        Private _A32_bFree2 As Boolean
        '        A33_cDef1_Inv varchar(60) NULL , -- 存货自定义项1
        Private _A33_cDef1_Inv As String
        '        A34_cDef2_Inv varchar(60) NULL , -- 存货自定义项2
        Private _A34_cDef2_Inv As String
        '        A35_cDef3_Inv varchar(60) NULL  -- 存货自定义项3
        Private _A35_cDef3_Inv As String

#Region " 构造函数 "

        ''' <summary>
        ''' The wrapper is created once per instance and holds a reference to Me, so it keeps no
        ''' data of its own. Every read or write through it lands on this object's fields, and all
        ''' callers of Nuke() on one record share this single wrapper.
        ''' </summary>
        Private _Nuke As New PropertyNuke(Me)
        ''' <summary>
        ''' Shared by every InventoryInfo. It is constructed with True, so each of its properties
        ''' returns the column identifier string, whose text repeats the property name.
        ''' </summary>
        Private Shared _PN As New Model.Base.Inventory.InventoryInfo.PropertyName(True)
        ''' <summary>
        ''' Shared counterpart built with False, so each property returns the Chinese caption
        ''' instead of the identifier. PN and PM differ only in this flag.
        ''' </summary>
        Private Shared _PM As New Model.Base.Inventory.InventoryInfo.PropertyName(False)

        ''' <summary>
        ''' Returns the same wrapper on every call rather than building a new one, so two calls on
        ''' one record give two references to a single object.
        ''' </summary>
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function

        ''' <summary>
        ''' Shared accessor. The returned object is common to all records and carries no per-record
        ''' state, so it can be used without any InventoryInfo instance.
        ''' </summary>
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function

        ''' <summary>
        ''' Returns the caption-producing instance. PN().X and PM().X give the identifier and the
        ''' caption of the same column X.
        ''' </summary>
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function

        ''' <summary>
        ''' Pass-through view of a record that exposes only some columns. The name columns (A06,
        ''' A08, A11, A13, A16, A19), A09 and the three rate columns (A14, A17, A20) have no
        ''' property here, so code working through Nuke() can neither read nor set them.
        ''' </summary>
        Public Class PropertyNuke

            Private mdl As Model.Base.Inventory.InventoryInfo
            ''' <summary>
            ''' Friend, so only code in this assembly can bind a wrapper to a record, and the outer
            ''' class does so in the _Nuke initializer. The private model reference is set only here
            ''' and never reassigned.
            ''' </summary>
            Friend Sub New(ByVal mdl As Model.Base.Inventory.InventoryInfo)
                Me.mdl = mdl
            End Sub

            ''' <summary>
            ''' Each property has the same type as the matching outer property and forwards both get
            ''' and set with no checks. Values therefore behave exactly as if they were set on the
            ''' record directly.
            ''' </summary>
            Public Property A01_cInvCode() As String
                Get
                    Return Me.mdl.A01_cInvCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A01_cInvCode = Value
                End Set
            End Property

            Public Property A02_cInvAddCode() As String
                Get
                    Return Me.mdl.A02_cInvAddCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A02_cInvAddCode = Value
                End Set
            End Property

            Public Property A03_cInvName() As String
                Get
                    Return Me.mdl.A03_cInvName
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A03_cInvName = Value
                End Set
            End Property

            Public Property A04_cInvStd() As String
                Get
                    Return Me.mdl.A04_cInvStd
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A04_cInvStd = Value
                End Set
            End Property

            Public Property A05_cInvCCode() As String
                Get
                    Return Me.mdl.A05_cInvCCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A05_cInvCCode = Value
                End Set
            End Property

            Public Property A07_cComGroupCode() As String
                Get
                    Return Me.mdl.A07_cComGroupCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A07_cComGroupCode = Value
                End Set
            End Property

            Public Property A10_cComUnitCode() As String
                Get
                    Return Me.mdl.A10_cComUnitCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A10_cComUnitCode = Value
                End Set
            End Property

            Public Property A12_cPUComUnitCode() As String
                Get
                    Return Me.mdl.A12_cPUComUnitCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A12_cPUComUnitCode = Value
                End Set
            End Property

            Public Property A15_cSAComUnitCode() As String
                Get
                    Return Me.mdl.A15_cSAComUnitCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A15_cSAComUnitCode = Value
                End Set
            End Property

            Public Property A18_cSTComUnitCode() As String
                Get
                    Return Me.mdl.A18_cSTComUnitCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A18_cSTComUnitCode = Value
                End Set
            End Property

            Public Property A21_bService() As Boolean
                Get
                    Return Me.mdl.A21_bService
                End Get
                Set(ByVal Value As Boolean)
                    Me.mdl.A21_bService = Value
                End Set
            End Property

            Public Property A22_iCost() As Double
                Get
                    Return Me.mdl.A22_iCost
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A22_iCost = Value
                End Set
            End Property

            Public Property A23_iMaxCost() As Double
                Get
                    Return Me.mdl.A23_iMaxCost
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A23_iMaxCost = Value
                End Set
            End Property

            Public Property A24_iPrice() As Double
                Get
                    Return Me.mdl.A24_iPrice
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A24_iPrice = Value
                End Set
            End Property

            Public Property A25_iMinPrice() As Double
                Get
                    Return Me.mdl.A25_iMinPrice
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A25_iMinPrice = Value
                End Set
            End Property

            Public Property A26_iTopStock() As Double
                Get
                    Return Me.mdl.A26_iTopStock
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A26_iTopStock = Value
                End Set
            End Property

            Public Property A27_iLowStock() As Double
                Get
                    Return Me.mdl.A27_iLowStock
                End Get
                Set(ByVal Value As Double)
                    Me.mdl.A27_iLowStock = Value
                End Set
            End Property

            Public Property A28_bBatch() As Boolean
                Get
                    Return Me.mdl.A28_bBatch
                End Get
                Set(ByVal Value As Boolean)
                    Me.mdl.A28_bBatch = Value
                End Set
            End Property

            Public Property A29_dStartDate() As DateTime
                Get
                    Return Me.mdl.A29_dStartDate
                End Get
                Set(ByVal Value As DateTime)
                    Me.mdl.A29_dStartDate = Value
                End Set
            End Property

            ''' <summary>
            ''' The end date passes through unchanged, so an unset end date stays at the DateTime
            ''' default, which CheckPeriod treats as open-ended.
            ''' </summary>
            Public Property A30_dEndDate() As DateTime
                Get
                    Return Me.mdl.A30_dEndDate
                End Get
                Set(ByVal Value As DateTime)
                    Me.mdl.A30_dEndDate = Value
                End Set
            End Property

            Public Property A31_bFree1() As Boolean
                Get
                    Return Me.mdl.A31_bFree1
                End Get
                Set(ByVal Value As Boolean)
                    Me.mdl.A31_bFree1 = Value
                End Set
            End Property

            Public Property A32_bFree2() As Boolean
                Get
                    Return Me.mdl.A32_bFree2
                End Get
                Set(ByVal Value As Boolean)
                    Me.mdl.A32_bFree2 = Value
                End Set
            End Property

            Public Property A33_cDef1_Inv() As String
                Get
                    Return Me.mdl.A33_cDef1_Inv
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A33_cDef1_Inv = Value
                End Set
            End Property

            Public Property A34_cDef2_Inv() As String
                Get
                    Return Me.mdl.A34_cDef2_Inv
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A34_cDef2_Inv = Value
                End Set
            End Property

            Public Property A35_cDef3_Inv() As String
                Get
                    Return Me.mdl.A35_cDef3_Inv
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A35_cDef3_Inv = Value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Maps each column to one of two strings, chosen by the flag given at construction: the
        ''' identifier when bType is True and the caption when it is False. Unlike PropertyNuke it
        ''' covers every column, including A06 through A20, and never holds any record values.
        ''' </summary>
        Public Class PropertyName
            ''' <summary>
            ''' Fixed at construction and never changed afterward, so the shared PN and PM instances
            ''' never switch modes.
            ''' </summary>
            Private bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub


            Public ReadOnly Property A01_cInvCode() As String
                Get
                    ' IIf is an ordinary function that returns Object, so both literals are
                    ' evaluated and the chosen one is converted back to String on return. Each
                    ' identifier literal repeats its property name exactly, so renaming a property
                    ' requires changing the literal too if the two are to stay equal.
                    Return IIf(bType, "A01_cInvCode", "存货编码")
                End Get
            End Property

            Public ReadOnly Property A02_cInvAddCode() As String
                Get
                    Return IIf(bType, "A02_cInvAddCode", "存货代码")
                End Get
            End Property

            Public ReadOnly Property A03_cInvName() As String
                Get
                    Return IIf(bType, "A03_cInvName", "存货名称")
                End Get
            End Property

            Public ReadOnly Property A04_cInvStd() As String
                Get
                    Return IIf(bType, "A04_cInvStd", "规格型号")
                End Get
            End Property

            Public ReadOnly Property A05_cInvCCode() As String
                Get
                    Return IIf(bType, "A05_cInvCCode", "存货分类编码")
                End Get
            End Property

            Public ReadOnly Property A06_cInvCName() As String
                Get
                    Return IIf(bType, "A06_cInvCName", "存货分类名称")
                End Get
            End Property

            Public ReadOnly Property A07_cComGroupCode() As String
                Get
                    Return IIf(bType, "A07_cComGroupCode", "计量单位组编码")
                End Get
            End Property

            Public ReadOnly Property A08_cComGroupName() As String
                Get
                    Return IIf(bType, "A08_cComGroupName", "计量单位组名称")
                End Get
            End Property

            ''' <summary>
            ''' Returns a String like every other member here, even though the record's A09 property
            ''' is an Int32, because this class only names columns.
            ''' </summary>
            Public ReadOnly Property A09_iComGroupType() As String
                Get
                    Return IIf(bType, "A09_iComGroupType", "计量单位组类别")
                End Get
            End Property

            Public ReadOnly Property A10_cComUnitCode() As String
                Get
                    Return IIf(bType, "A10_cComUnitCode", "主计量单位编码")
                End Get
            End Property

            Public ReadOnly Property A11_cComUnitName() As String
                Get
                    Return IIf(bType, "A11_cComUnitName", "主计量单位名称")
                End Get
            End Property

            Public ReadOnly Property A12_cPUComUnitCode() As String
                Get
                    Return IIf(bType, "A12_cPUComUnitCode", "采购默认单位编码")
                End Get
            End Property

            Public ReadOnly Property A13_cPUComUnitName() As String
                Get
                    Return IIf(bType, "A13_cPUComUnitName", "采购默认单位名称")
                End Get
            End Property

            ''' <summary>
            ''' Names a column that PropertyNuke does not expose. Captions and identifiers therefore
            ''' exist even for columns that can only be set on the record itself.
            ''' </summary>
            Public ReadOnly Property A14_iPUComUnitRate() As String
                Get
                    Return IIf(bType, "A14_iPUComUnitRate", "采购默认单位换算率")
                End Get
            End Property

            Public ReadOnly Property A15_cSAComUnitCode() As String
                Get
                    Return IIf(bType, "A15_cSAComUnitCode", "销售默认单位编码")
                End Get
            End Property

            Public ReadOnly Property A16_cSAComUnitName() As String
                Get
                    Return IIf(bType, "A16_cSAComUnitName", "销售默认单位名称")
                End Get
            End Property

            Public ReadOnly Property A17_iSAComUnitRate() As String
                Get
                    Return IIf(bType, "A17_iSAComUnitRate", "销售默认单位换算率")
                End Get
            End Property

            Public ReadOnly Property A18_cSTComUnitCode() As String
                Get
                    Return IIf(bType, "A18_cSTComUnitCode", "库存默认单位编码")
                End Get
            End Property

            Public ReadOnly Property A19_cSTComUnitName() As String
                Get
                    Return IIf(bType, "A19_cSTComUnitName", "库存默认单位名称")
                End Get
            End Property

            Public ReadOnly Property A20_iSTComUnitRate() As String
                Get
                    Return IIf(bType, "A20_iSTComUnitRate", "库存默认单位换算率")
                End Get
            End Property

            Public ReadOnly Property A21_bService() As String
                Get
                    Return IIf(bType, "A21_bService", "是否应税劳务")
                End Get
            End Property

            Public ReadOnly Property A22_iCost() As String
                Get
                    Return IIf(bType, "A22_iCost", "参考成本")
                End Get
            End Property

            Public ReadOnly Property A23_iMaxCost() As String
                Get
                    Return IIf(bType, "A23_iMaxCost", "最高进价")
                End Get
            End Property

            Public ReadOnly Property A24_iPrice() As String
                Get
                    Return IIf(bType, "A24_iPrice", "参考售价")
                End Get
            End Property

            Public ReadOnly Property A25_iMinPrice() As String
                Get
                    Return IIf(bType, "A25_iMinPrice", "最低售价")
                End Get
            End Property

            Public ReadOnly Property A26_iTopStock() As String
                Get
                    Return IIf(bType, "A26_iTopStock", "最高库存")
                End Get
            End Property

            Public ReadOnly Property A27_iLowStock() As String
                Get
                    Return IIf(bType, "A27_iLowStock", "最低库存")
                End Get
            End Property

            Public ReadOnly Property A28_bBatch() As String
                Get
                    Return IIf(bType, "A28_bBatch", "是否批次管理")
                End Get
            End Property

            Public ReadOnly Property A29_dStartDate() As String
                Get
                    Return IIf(bType, "A29_dStartDate", "启用日期")
                End Get
            End Property

            Public ReadOnly Property A30_dEndDate() As String
                Get
                    Return IIf(bType, "A30_dEndDate", "停用日期")
                End Get
            End Property

            Public ReadOnly Property A31_bFree1() As String
                Get
                    Return IIf(bType, "A31_bFree1", "是否启用自由项1")
                End Get
            End Property

            Public ReadOnly Property A32_bFree2() As String
                Get
                    Return IIf(bType, "A32_bFree2", "是否启用自由项2")
                End Get
            End Property

            Public ReadOnly Property A33_cDef1_Inv() As String
                Get
                    Return IIf(bType, "A33_cDef1_Inv", "存货自定义项1")
                End Get
            End Property

            Public ReadOnly Property A34_cDef2_Inv() As String
                Get
                    Return IIf(bType, "A34_cDef2_Inv", "存货自定义项2")
                End Get
            End Property

            Public ReadOnly Property A35_cDef3_Inv() As String
                Get
                    Return IIf(bType, "A35_cDef3_Inv", "存货自定义项3")
                End Get
            End Property

        End Class

#End Region

#Region " 属性 "

        ''' <summary>
        ''' Plain field-backed properties with no validation, trimming or change notification. A NOT
        ''' NULL note in the field comments is not enforced here, so string properties remain
        ''' Nothing until they are assigned.
        ''' </summary>
        Public Property A01_cInvCode() As String
            Get
                Return _A01_cInvCode
            End Get
            Set(ByVal Value As String)
                _A01_cInvCode = Value
            End Set
        End Property

        Public Property A02_cInvAddCode() As String
            Get
                Return _A02_cInvAddCode
            End Get
            Set(ByVal Value As String)
                _A02_cInvAddCode = Value
            End Set
        End Property

        Public Property A03_cInvName() As String
            Get
                Return _A03_cInvName
            End Get
            Set(ByVal Value As String)
                _A03_cInvName = Value
            End Set
        End Property

        Public Property A04_cInvStd() As String
            Get
                Return _A04_cInvStd
            End Get
            Set(ByVal Value As String)
                _A04_cInvStd = Value
            End Set
        End Property

        Public Property A05_cInvCCode() As String
            Get
                Return _A05_cInvCCode
            End Get
            Set(ByVal Value As String)
                _A05_cInvCCode = Value
            End Set
        End Property

        Public Property A06_cInvCName() As String
            Get
                Return _A06_cInvCName
            End Get
            Set(ByVal Value As String)
                _A06_cInvCName = Value
            End Set
        End Property

        Public Property A07_cComGroupCode() As String
            Get
                Return _A07_cComGroupCode
            End Get
            Set(ByVal Value As String)
                _A07_cComGroupCode = Value
            End Set
        End Property

        Public Property A08_cComGroupName() As String
            Get
                Return _A08_cComGroupName
            End Get
            Set(ByVal Value As String)
                _A08_cComGroupName = Value
            End Set
        End Property

        ''' <summary>
        ''' Int32 property for the tinyint column. The setter stores whatever value it is given.
        ''' </summary>
        Public Property A09_iComGroupType() As Int32
            Get
                Return _A09_iComGroupType
            End Get
            Set(ByVal Value As Int32)
                _A09_iComGroupType = Value
            End Set
        End Property

        Public Property A10_cComUnitCode() As String
            Get
                Return _A10_cComUnitCode
            End Get
            Set(ByVal Value As String)
                _A10_cComUnitCode = Value
            End Set
        End Property

        Public Property A11_cComUnitName() As String
            Get
                Return _A11_cComUnitName
            End Get
            Set(ByVal Value As String)
                _A11_cComUnitName = Value
            End Set
        End Property

        Public Property A12_cPUComUnitCode() As String
            Get
                Return _A12_cPUComUnitCode
            End Get
            Set(ByVal Value As String)
                _A12_cPUComUnitCode = Value
            End Set
        End Property

        Public Property A13_cPUComUnitName() As String
            Get
                Return _A13_cPUComUnitName
            End Get
            Set(ByVal Value As String)
                _A13_cPUComUnitName = Value
            End Set
        End Property

        ''' <summary>
        ''' The rate properties are Doubles that start at 0 on a new record, so an unset rate reads
        ''' the same as an explicit zero.
        ''' </summary>
        Public Property A14_iPUComUnitRate() As Double
            Get
                Return _A14_iPUComUnitRate
            End Get
            Set(ByVal Value As Double)
                _A14_iPUComUnitRate = Value
            End Set
        End Property

        Public Property A15_cSAComUnitCode() As String
            Get
                Return _A15_cSAComUnitCode
            End Get
            Set(ByVal Value As String)
                _A15_cSAComUnitCode = Value
            End Set
        End Property

        Public Property A16_cSAComUnitName() As String
            Get
                Return _A16_cSAComUnitName
            End Get
            Set(ByVal Value As String)
                _A16_cSAComUnitName = Value
            End Set
        End Property

        Public Property A17_iSAComUnitRate() As Double
            Get
                Return _A17_iSAComUnitRate
            End Get
            Set(ByVal Value As Double)
                _A17_iSAComUnitRate = Value
            End Set
        End Property

        Public Property A18_cSTComUnitCode() As String
            Get
                Return _A18_cSTComUnitCode
            End Get
            Set(ByVal Value As String)
                _A18_cSTComUnitCode = Value
            End Set
        End Property

        Public Property A19_cSTComUnitName() As String
            Get
                Return _A19_cSTComUnitName
            End Get
            Set(ByVal Value As String)
                _A19_cSTComUnitName = Value
            End Set
        End Property

        Public Property A20_iSTComUnitRate() As Double
            Get
                Return _A20_iSTComUnitRate
            End Get
            Set(ByVal Value As Double)
                _A20_iSTComUnitRate = Value
            End Set
        End Property

        ''' <summary>
        ''' byService filters on this flag with an exact Boolean match.
        ''' </summary>
        Public Property A21_bService() As Boolean
            Get
                Return _A21_bService
            End Get
            Set(ByVal Value As Boolean)
                _A21_bService = Value
            End Set
        End Property

        Public Property A22_iCost() As Double
            Get
                Return _A22_iCost
            End Get
            Set(ByVal Value As Double)
                _A22_iCost = Value
            End Set
        End Property

        Public Property A23_iMaxCost() As Double
            Get
                Return _A23_iMaxCost
            End Get
            Set(ByVal Value As Double)
                _A23_iMaxCost = Value
            End Set
        End Property

        Public Property A24_iPrice() As Double
            Get
                Return _A24_iPrice
            End Get
            Set(ByVal Value As Double)
                _A24_iPrice = Value
            End Set
        End Property

        Public Property A25_iMinPrice() As Double
            Get
                Return _A25_iMinPrice
            End Get
            Set(ByVal Value As Double)
                _A25_iMinPrice = Value
            End Set
        End Property

        Public Property A26_iTopStock() As Double
            Get
                Return _A26_iTopStock
            End Get
            Set(ByVal Value As Double)
                _A26_iTopStock = Value
            End Set
        End Property

        Public Property A27_iLowStock() As Double
            Get
                Return _A27_iLowStock
            End Get
            Set(ByVal Value As Double)
                _A27_iLowStock = Value
            End Set
        End Property

        Public Property A28_bBatch() As Boolean
            Get
                Return _A28_bBatch
            End Get
            Set(ByVal Value As Boolean)
                _A28_bBatch = Value
            End Set
        End Property

        ''' <summary>
        ''' CheckPeriod compares this start date with the login date using an inclusive bound. A new
        ''' record's default start date is earlier than any real date, so it always passes that
        ''' lower bound.
        ''' </summary>
        Public Property A29_dStartDate() As DateTime
            Get
                Return _A29_dStartDate
            End Get
            Set(ByVal Value As DateTime)
                _A29_dStartDate = Value
            End Set
        End Property

        ''' <summary>
        ''' The column allows NULL, but DateTime is a value type, so a missing end date is stored as
        ''' the default DateTime value. CheckPeriod tests A30_dEndDate = Nothing, which in VB means
        ''' equality with that default, and reads a true result as meaning the record has no end
        ''' date.
        ''' </summary>
        Public Property A30_dEndDate() As DateTime
            Get
                Return _A30_dEndDate
            End Get
            Set(ByVal Value As DateTime)
                _A30_dEndDate = Value
            End Set
        End Property

        Public Property A31_bFree1() As Boolean
            Get
                Return _A31_bFree1
            End Get
            Set(ByVal Value As Boolean)
                _A31_bFree1 = Value
            End Set
        End Property

        Public Property A32_bFree2() As Boolean
            Get
                Return _A32_bFree2
            End Get
            Set(ByVal Value As Boolean)
                _A32_bFree2 = Value
            End Set
        End Property

        Public Property A33_cDef1_Inv() As String
            Get
                Return _A33_cDef1_Inv
            End Get
            Set(ByVal Value As String)
                _A33_cDef1_Inv = Value
            End Set
        End Property

        Public Property A34_cDef2_Inv() As String
            Get
                Return _A34_cDef2_Inv
            End Get
            Set(ByVal Value As String)
                _A34_cDef2_Inv = Value
            End Set
        End Property

        Public Property A35_cDef3_Inv() As String
            Get
                Return _A35_cDef3_Inv
            End Get
            Set(ByVal Value As String)
                _A35_cDef3_Inv = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Ordered list of records built on Collection(Of InventoryInfo). Every filter below walks the
    ''' list from front to back once and leaves the list itself unchanged.
    ''' </summary>
    Public Class InventoryInfoCollection
        Inherits Collection(Of InventoryInfo)

        ''' <summary>
        ''' Returns the first record whose code equals cInvCode after both sides are trimmed and
        ''' lowercased, so " ab01 " finds a record stored as "AB01". With duplicate codes, only the
        ''' earliest in list order is returned. If no record matches, the getter ends without a
        ''' Return and VB yields Nothing, so callers must check the result.
        ''' </summary>
        Public ReadOnly Property byInvCode(ByVal cInvCode As String) As InventoryInfo
            Get
                For Each md As InventoryInfo In Me
                    ' The VB runtime's Trim turns Nothing into an empty string, so a record with
                    ' no code matches a blank search instead of throwing. The search key is
                    ' trimmed and lowercased again on every iteration.
                    If Trim(md.A01_cInvCode).ToLower = Trim(cInvCode).ToLower Then
                        Return md
                    End If
                Next
            End Get
        End Property

        ''' <summary>
        ''' Collects every record whose category code matches, using the same trim-and-lowercase
        ''' normalization as byInvCode. The result keeps source order, and it is an empty collection
        ''' rather than Nothing when there are no matches.
        ''' </summary>
        Public ReadOnly Property byInvCCode(ByVal cInvCCode As String) As InventoryInfoCollection
            Get
                ' Assigning to the property name fills VB's implicit return variable, and the
                ' explicit Return below hands back that same object. A fresh list is built on
                ' every read.
                byInvCCode = New InventoryInfoCollection()
                For Each md As InventoryInfo In Me
                    If Trim(md.A05_cInvCCode).ToLower = Trim(cInvCCode).ToLower Then
                        byInvCCode.Add(md)
                    End If
                Next
                Return byInvCCode
            End Get
        End Property

        ''' <summary>
        ''' Splits the list on the A21 flag. Calling with True and then with False places each
        ''' record in exactly one of the two results.
        ''' </summary>
        Public ReadOnly Property byService(ByVal bService As Boolean) As InventoryInfoCollection
            Get
                byService = New InventoryInfoCollection()
                For Each md As InventoryInfo In Me
                    If md.A21_bService = bService Then
                        byService.Add(md)
                    End If
                Next
                Return byService
            End Get
        End Property


        ''' <summary>
        ''' Wildcard match on the category code using VB's Like operator, with the pattern shape
        ''' picked by iType as the comment on Get describes.
        ''' </summary>
        Public ReadOnly Property byInvCCodeLike(ByVal iType As Int32, ByVal cPart As String) As InventoryInfoCollection
            Get    ' 0 左;1 右;2 中 模糊
                Dim cPart1 As String
                ' For cPart " 01 ", iType 0 builds "01*", which matches "0102" but not "1001".
                ' iType 1 builds "*01", which matches "1001". iType 2 builds "*01*", which matches
                ' both.
                If iType = 0 Then
                    ' cPart is inserted into the pattern as is, so any ?, #, * or [ it contains
                    ' acts as a Like wildcard rather than as a literal character.
                    cPart1 = Trim(cPart).ToLower & "*"
                ElseIf iType = 1 Then
                    cPart1 = "*" & Trim(cPart).ToLower
                ElseIf iType = 2 Then
                    cPart1 = "*" & Trim(cPart).ToLower & "*"
                End If
                byInvCCodeLike = New InventoryInfoCollection()
                For Each md As InventoryInfo In Me
                    ' Both sides are lowercased, so the match ignores letter case whatever Option
                    ' Compare setting applies.
                    If Trim(md.A05_cInvCCode).ToLower Like cPart1 Then
                        byInvCCodeLike.Add(md)
                    End If
                Next
                Return byInvCCodeLike
            End Get
        End Property

        ' 检查期间
        Public ReadOnly Property CheckPeriod() As InventoryInfoCollection
            Get
                ' Keeps records whose active period contains the login date, meaning the start
                ' date is on or before it and the end date is on or after it, with both bounds
                ' inclusive. The getter has no Return, so the collection assigned here is what the
                ' caller receives.
                CheckPeriod = New InventoryInfoCollection
                For Each md As InventoryInfo In Me
                    ' For an unset end date, IIf substitutes the far-future date literal, so a
                    ' record with no end date stays in the result for every login date on or after
                    ' its start. IIf returns Object, so this comparison is resolved at run time.
                    ' Because And does not short-circuit, both conditions are evaluated for every
                    ' record. For example, a record that started last month with no end date is
                    ' kept, while one whose end date is the day before the login date is dropped.
                    If md.A29_dStartDate <= LoginInfo.LoginDate _
                        And IIf(md.A30_dEndDate = Nothing, "2500-01-01", md.A30_dEndDate) >= LoginInfo.LoginDate Then
                        CheckPeriod.Add(md)
                    End If
                Next
            End Get
        End Property

    End Class

End Namespace
