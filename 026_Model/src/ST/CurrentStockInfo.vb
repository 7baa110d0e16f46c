Imports Common.ConvertData
Imports Common.LanguagePack.Language
Namespace ST
''' <summary>
''' One stock row per warehouse, item and batch. Warehouse, item, class and unit names are carried
''' as plain text next to their codes and are not looked up here.
''' </summary>
Public Class CurrentStockInfo
    ''' <summary>
    ''' Row id; an Integer, so it reads 0 until a caller sets it, because nothing in this class
    ''' assigns it when a row is created.
    ''' </summary>
    Private _A01_Id As Integer   '编号/
    ''' <summary>
    ''' Warehouse code and name are two separate strings. Setting one never updates the other, and
    ''' both start as Nothing, like every String field here.
    ''' </summary>
    Private _A02_cWhCode As String   '仓库编码/
    Private _A03_cWhName As String   '仓库名称/
    ''' <summary>
    ''' Item code, extra code, name and model are kept side by side with no link between them, so
    ''' changing the code leaves the name and model as they were.
    ''' </summary>
    Private _A04_cInvCode As String   '存货编码/
    Private _A05_cInvAddCode As String   '存货代码/
    Private _A06_cInvName As String   '存货名称/
    Private _A07_cInvStd As String   '规格型号/
    ''' <summary>
    ''' The class code and class name are stored independently of the item code, with no check that
    ''' the class fits the item.
    ''' </summary>
    Private _A08_cInvCCode As String   '存货分类编码/
    Private _A09_cInvCName As String   '存货分类名称/
    ''' <summary>
    ''' The three custom item fields are free text. The class places no rule on their content or
    ''' length.
    ''' </summary>
    Private _A10_cDef1_Inv As String   '存货自定义项1/
    Private _A11_cDef2_Inv As String   '存货自定义项2/
    Private _A12_cDef3_Inv As String   '存货自定义项3/
    ''' <summary>
    ''' The free items are stored exactly as given; nothing ties them to the item code or to each
    ''' other.
    ''' </summary>
    Private _A13_cFree1 As String   '存货自由项1/
    Private _A14_cFree2 As String   '存货自由项2/
    ''' <summary>
    ''' The batch is kept exactly as written, whether Nothing, empty or filled, and the class
    ''' supplies no default batch.
    ''' </summary>
    Private _A15_cBatch As String   '批号/
    ''' <summary>
    ''' The main and auxiliary unit codes and names are plain text. Nothing here checks that a code
    ''' matches its name or that the auxiliary unit relates to the conversion rate.
    ''' </summary>
    Private _A16_cComUnitCode As String   '主计量单位编码/
    Private _A17_cComUnitName As String   '主计量单位名称/
    Private _A18_cAssComUnitCode As String   '辅计量单位编码/
    Private _A19_cAssComUnitName As String   '辅计量单位名称/
    ''' <summary>
    ''' Per the field comment this is the conversion rate; no relation between quantity, count and
    ''' rate is enforced in this class.
    ''' </summary>
    Private _A20_iChangeRate As Double   '换算率/
    ''' <summary>
    ''' Quantity and count start at 0.0. Only their property setters round, so a direct write to
    ''' these fields inside the class would keep full precision.
    ''' </summary>
    Private _A21_iQuantity As Double   '数量/
    Private _A22_iNum As Double   '件数/


#Region " Nuke "
    ''' <summary>
    ''' Built with the row, so every call to Nuke returns this one wrapper.
    ''' </summary>
    Private _Nuke As New PropertyNuke(Me)
    ''' <summary>
    ''' Exposes only id, warehouse code, item code, the two free items, batch and quantity; names,
    ''' units, rate and count are reachable only on the row itself.
    ''' </summary>
    Public Class PropertyNuke
        ''' <summary>
        ''' Holds a reference to the row passed in, so every read and write goes straight to that
        ''' row's properties rather than to a copy.
        ''' </summary>
        Private mdl As CurrentStockInfo
        ''' <summary>
        ''' Friend, so only code in the same assembly can build a wrapper; other callers reach the
        ''' one instance through Nuke.
        ''' </summary>
        Friend Sub New(ByVal mdl As CurrentStockInfo)
            Me.mdl = mdl
        End Sub
        ''' <summary>
        ''' The id passes straight through to the row's Integer property, so no rounding or
        ''' conversion happens here.
        ''' </summary>
        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal Value As Integer)
                mdl.A01_Id = Value
            End Set
        End Property
        ''' <summary>
        ''' Each string property in the wrapper forwards to the matching row property, so Nothing or
        ''' empty text lands on the row unchanged.
        ''' </summary>
        Public Property A02_cWhCode() As String
            Get
                Return mdl.A02_cWhCode
            End Get
            Set(ByVal Value As String)
                mdl.A02_cWhCode = Value
            End Set
        End Property
        ''' <summary>
        ''' Writing the item code here has the same effect as writing CurrentStockInfo.A04_cInvCode,
        ''' because this setter calls that property.
        ''' </summary>
        Public Property A04_cInvCode() As String
            Get
                Return mdl.A04_cInvCode
            End Get
            Set(ByVal Value As String)
                mdl.A04_cInvCode = Value
            End Set
        End Property
        Public Property A13_cFree1() As String
            Get
                Return mdl.A13_cFree1
            End Get
            Set(ByVal Value As String)
                mdl.A13_cFree1 = Value
            End Set
        End Property
        Public Property A14_cFree2() As String
            Get
                Return mdl.A14_cFree2
            End Get
            Set(ByVal Value As String)
                mdl.A14_cFree2 = Value
            End Set
        End Property
        ''' <summary>
        ''' The batch set here replaces the row's batch at once, and a later read through either the
        ''' row or the wrapper sees the new value.
        ''' </summary>
        Public Property A15_cBatch() As String
            Get
                Return mdl.A15_cBatch
            End Get
            Set(ByVal Value As String)
                mdl.A15_cBatch = Value
            End Set
        End Property
        ''' <summary>
        ''' Writes pass through the row's own setter, so a quantity set here is rounded to four
        ''' decimals as well.
        ''' </summary>
        Public Property A21_iQuantity() As Double
            Get
                Return mdl.A21_iQuantity
            End Get
            Set(ByVal Value As Double)
                mdl.A21_iQuantity = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Because the wrapper and the row share state, a value set through one is read back at once
    ''' through the other.
    ''' </summary>
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
#End Region
#Region " PropertyName "
    ''' <summary>
    ''' PN gives each property's code name and PM its caption from the field comments; one shared
    ''' instance of each serves all rows.
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    ''' <summary>
    ''' Shared across all rows. Its results come only from fixed text, so they are the same
    ''' whichever row a caller has.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    ''' <summary>
    ''' Built with False, so every property on this instance returns the caption text instead of the
    ''' property name.
    ''' </summary>
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    ''' <summary>
    ''' Every property returns one of two constant strings chosen by the flag. None of them reads
    ''' row data, so no instance of this class needs a row.
    ''' </summary>
    Public Class PropertyName
        ''' <summary>
        ''' True selects the property-name text and False selects the caption. The flag is fixed at
        ''' construction and has no setter.
        ''' </summary>
        Private bType As Boolean
        ''' <summary>
        ''' Friend, so outside the assembly the only instances are the two shared ones returned by
        ''' PN and PM.
        ''' </summary>
        Friend Sub New(ByVal bType As Boolean)
            Me.bType = bType
        End Sub
        Public ReadOnly Property A01_Id() As String
            Get
                ' IIf evaluates both constant branches and returns Object, which is converted to
                ' String on return. A property rename must change the code-name text to match.
                Return IIf(bType, "A01_Id", "编号")
            End Get
        End Property
        ''' <summary>
        ''' Worked case: PN().A02_cWhCode returns "A02_cWhCode", while PM().A02_cWhCode returns
        ''' "仓库编码".
        ''' </summary>
        Public ReadOnly Property A02_cWhCode() As String
            Get
                Return IIf(bType, "A02_cWhCode", "仓库编码")
            End Get
        End Property
        ''' <summary>
        ''' Name entries like this one exist for all 22 row properties, including the ones the Nuke
        ''' wrapper leaves out.
        ''' </summary>
        Public ReadOnly Property A03_cWhName() As String
            Get
                Return IIf(bType, "A03_cWhName", "仓库名称")
            End Get
        End Property
        Public ReadOnly Property A04_cInvCode() As String
            Get
                Return IIf(bType, "A04_cInvCode", "存货编码")
            End Get
        End Property
        Public ReadOnly Property A05_cInvAddCode() As String
            Get
                Return IIf(bType, "A05_cInvAddCode", "存货代码")
            End Get
        End Property
        Public ReadOnly Property A06_cInvName() As String
            Get
                Return IIf(bType, "A06_cInvName", "存货名称")
            End Get
        End Property
        Public ReadOnly Property A07_cInvStd() As String
            Get
                Return IIf(bType, "A07_cInvStd", "规格型号")
            End Get
        End Property
        Public ReadOnly Property A08_cInvCCode() As String
            Get
                Return IIf(bType, "A08_cInvCCode", "存货分类编码")
            End Get
        End Property
        Public ReadOnly Property A09_cInvCName() As String
            Get
                Return IIf(bType, "A09_cInvCName", "存货分类名称")
            End Get
        End Property
        Public ReadOnly Property A10_cDef1_Inv() As String
            Get
                Return IIf(bType, "A10_cDef1_Inv", "存货自定义项1")
            End Get
        End Property
        Public ReadOnly Property A11_cDef2_Inv() As String
            Get
                Return IIf(bType, "A11_cDef2_Inv", "存货自定义项2")
            End Get
        End Property
        Public ReadOnly Property A12_cDef3_Inv() As String
            Get
                Return IIf(bType, "A12_cDef3_Inv", "存货自定义项3")
            End Get
        End Property
        Public ReadOnly Property A13_cFree1() As String
            Get
                Return IIf(bType, "A13_cFree1", "存货自由项1")
            End Get
        End Property
        Public ReadOnly Property A14_cFree2() As String
            Get
                Return IIf(bType, "A14_cFree2", "存货自由项2")
            End Get
        End Property
        Public ReadOnly Property A15_cBatch() As String
            Get
                Return IIf(bType, "A15_cBatch", "批号")
            End Get
        End Property
        Public ReadOnly Property A16_cComUnitCode() As String
            Get
                Return IIf(bType, "A16_cComUnitCode", "主计量单位编码")
            End Get
        End Property
        Public ReadOnly Property A17_cComUnitName() As String
            Get
                Return IIf(bType, "A17_cComUnitName", "主计量单位名称")
            End Get
        End Property
        Public ReadOnly Property A18_cAssComUnitCode() As String
            Get
                Return IIf(bType, "A18_cAssComUnitCode", "辅计量单位编码")
            End Get
        End Property
        Public ReadOnly Property A19_cAssComUnitName() As String
            Get
                Return IIf(bType, "A19_cAssComUnitName", "辅计量单位名称")
            End Get
        End Property
        ''' <summary>
        ''' The rate, quantity and count entries give names and captions only. They carry nothing
        ''' about the four-decimal rounding that the row's setters apply.
        ''' </summary>
        Public ReadOnly Property A20_iChangeRate() As String
            Get
                Return IIf(bType, "A20_iChangeRate", "换算率")
            End Get
        End Property
        Public ReadOnly Property A21_iQuantity() As String
            Get
                Return IIf(bType, "A21_iQuantity", "数量")
            End Get
        End Property
        Public ReadOnly Property A22_iNum() As String
            Get
                Return IIf(bType, "A22_iNum", "件数")
            End Get
        End Property
    End Class
#End Region
    ''' <summary>
    ''' The row properties from here on store and return their field directly, with no check. Text
    ''' setters keep Nothing, empty or padded strings exactly as given.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id  = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the warehouse code does not touch A03_cWhName. A caller that moves a row to another
    ''' warehouse must set both.
    ''' </summary>
    Public Property A02_cWhCode() As String
        Get
            Return _A02_cWhCode
        End Get
        Set(ByVal Value As String)
            _A02_cWhCode  = Value
        End Set
    End Property

    Public Property A03_cWhName() As String
        Get
            Return _A03_cWhName
        End Get
        Set(ByVal Value As String)
            _A03_cWhName  = Value
        End Set
    End Property

    ''' <summary>
    ''' Nuke().A04_cInvCode writes through this setter, so both paths change the same field.
    ''' </summary>
    Public Property A04_cInvCode() As String
        Get
            Return _A04_cInvCode
        End Get
        Set(ByVal Value As String)
            _A04_cInvCode  = Value
        End Set
    End Property

    Public Property A05_cInvAddCode() As String
        Get
            Return _A05_cInvAddCode
        End Get
        Set(ByVal Value As String)
            _A05_cInvAddCode  = Value
        End Set
    End Property

    Public Property A06_cInvName() As String
        Get
            Return _A06_cInvName
        End Get
        Set(ByVal Value As String)
            _A06_cInvName  = Value
        End Set
    End Property

    Public Property A07_cInvStd() As String
        Get
            Return _A07_cInvStd
        End Get
        Set(ByVal Value As String)
            _A07_cInvStd  = Value
        End Set
    End Property

    Public Property A08_cInvCCode() As String
        Get
            Return _A08_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A08_cInvCCode  = Value
        End Set
    End Property

    Public Property A09_cInvCName() As String
        Get
            Return _A09_cInvCName
        End Get
        Set(ByVal Value As String)
            _A09_cInvCName  = Value
        End Set
    End Property

    Public Property A10_cDef1_Inv() As String
        Get
            Return _A10_cDef1_Inv
        End Get
        Set(ByVal Value As String)
            _A10_cDef1_Inv  = Value
        End Set
    End Property

    Public Property A11_cDef2_Inv() As String
        Get
            Return _A11_cDef2_Inv
        End Get
        Set(ByVal Value As String)
            _A11_cDef2_Inv  = Value
        End Set
    End Property

    Public Property A12_cDef3_Inv() As String
        Get
            Return _A12_cDef3_Inv
        End Get
        Set(ByVal Value As String)
            _A12_cDef3_Inv  = Value
        End Set
    End Property

    Public Property A13_cFree1() As String
        Get
            Return _A13_cFree1
        End Get
        Set(ByVal Value As String)
            _A13_cFree1  = Value
        End Set
    End Property

    Public Property A14_cFree2() As String
        Get
            Return _A14_cFree2
        End Get
        Set(ByVal Value As String)
            _A14_cFree2  = Value
        End Set
    End Property

    ''' <summary>
    ''' Also written by Nuke().A15_cBatch. Stored without trimming or case change, so batch values
    ''' that differ only by spaces stay distinct.
    ''' </summary>
    Public Property A15_cBatch() As String
        Get
            Return _A15_cBatch
        End Get
        Set(ByVal Value As String)
            _A15_cBatch  = Value
        End Set
    End Property

    ''' <summary>
    ''' The unit code and unit name setters are independent, so a row can hold a code whose name was
    ''' never set.
    ''' </summary>
    Public Property A16_cComUnitCode() As String
        Get
            Return _A16_cComUnitCode
        End Get
        Set(ByVal Value As String)
            _A16_cComUnitCode  = Value
        End Set
    End Property

    Public Property A17_cComUnitName() As String
        Get
            Return _A17_cComUnitName
        End Get
        Set(ByVal Value As String)
            _A17_cComUnitName  = Value
        End Set
    End Property

    Public Property A18_cAssComUnitCode() As String
        Get
            Return _A18_cAssComUnitCode
        End Get
        Set(ByVal Value As String)
            _A18_cAssComUnitCode  = Value
        End Set
    End Property

    Public Property A19_cAssComUnitName() As String
        Get
            Return _A19_cAssComUnitName
        End Get
        Set(ByVal Value As String)
            _A19_cAssComUnitName  = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the text fields, the three numeric fields below round on every write.
    ''' </summary>
    Public Property A20_iChangeRate() As Double
        Get
            ' Returns the value as stored after rounding, not the number the caller first passed
            ' in.
            Return _A20_iChangeRate
        End Get
        Set(ByVal Value As Double)
            ' FormatNumber rounds to four decimals and returns text, which is converted back to
            ' Double on assignment; 2.123456 is stored as 2.1235.
            _A20_iChangeRate = FormatNumber(Value, 4, "")
        End Set
    End Property

    ''' <summary>
    ''' Nuke().A21_iQuantity also comes here, because the wrapper calls this setter rather than
    ''' writing the field.
    ''' </summary>
    Public Property A21_iQuantity() As Double
        Get
            ' After any write through the setter, the quantity returned has at most four decimals,
            ' for example 10 for an input of 10.00004.
            Return _A21_iQuantity
        End Get
        Set(ByVal Value As Double)
            ' Same four-decimal rounding, so 10.00004 is stored as 10 and any part finer than
            ' 0.0001 is lost.
            _A21_iQuantity = FormatNumber(Value, 4, "")
        End Set
    End Property

    ''' <summary>
    ''' The count has no entry on the Nuke wrapper, so only code holding the row can set it.
    ''' </summary>
    Public Property A22_iNum() As Double
        Get
            ' The field is assigned only in the setter below, so the count read here is 0 or a
            ' value already rounded to four decimals.
            Return _A22_iNum
        End Get
        Set(ByVal Value As Double)
            ' Counts round the same way; 3.33333 is stored as 3.3333.
            _A22_iNum = FormatNumber(Value, 4, "")
        End Set
    End Property

End Class
End Namespace
