Namespace Base.ProductStructure
    ''' <summary>
    ''' Carries one PSInfo and a PSsInfoCollection together as a single value.
    ''' </summary>
    Public Class AnPSInfo
        ''' <summary>
        ''' Both properties start as Nothing, because the class has no constructor to fill them, so
        ''' the creator must assign each one before use.
        ''' </summary>
        Public Property PSInfo As PSInfo
        Public Property PSsInfos As PSsInfoCollection
    End Class
    ''' <summary>
    ''' Product structure record. Each property name is also the code name that PN returns, so
    ''' renaming a property means changing its string in PropertyName too.
    ''' </summary>
    Public Class PSInfo
        ''' <summary>
        ''' _PN returns code names and _PM returns display captions. Both are shared, so every
        ''' caller gets the same two instances.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        Private Shared _PM As New PropertyName(False)
        ''' <summary>
        ''' An Integer, so it reads 0 until something assigns it.
        ''' </summary>
        Public Property A01_Id As Integer
        ''' <summary>
        ''' String fields start as Nothing, not as an empty string, until they are assigned.
        ''' </summary>
        Public Property A02_cPSPCode As String
        Public Property A03_cPSPAddCode As String
        Public Property A04_cPSPName As String
        Public Property A05_cPSPStd As String
        Public Property A06_cPSPCCode As String
        Public Property A07_cPSPCName As String
        Public Property A08_cPSPDef1_Inv As String
        Public Property A09_cPSPDef2_Inv As String
        Public Property A10_cPSPDef3_Inv As String
        Public Property A11_cPSPFree1 As String
        Public Property A12_cPSPFree2 As String
        Public Property A13_cPSPComUnitCode As String
        Public Property A14_cPSPComUnitName As String
        Public Property A15_cMemo As String
        Public Property A16_cChecker As String
        ''' <summary>
        ''' A Date value type that reads Date.MinValue until it is assigned.
        ''' </summary>
        Public Property A17_dCheckDate As Date
        ''' <summary>
        ''' Defaults to False. Nothing in this class ties it to A16_cChecker or A17_dCheckDate, so
        ''' each one is set on its own.
        ''' </summary>
        Public Property A18_bChecked As Boolean
        ''' <summary>
        ''' There is one wrapper per record, created with it. Reads and writes go straight through
        ''' to this record's properties.
        ''' </summary>
        Private _Nuke As New PropertyNuke(Me)
        ''' <summary>
        ''' Returns the same wrapper on every call. Any two callers share it, and a write made
        ''' through one is seen by the other and by the record.
        ''' </summary>
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function
        ''' <summary>
        ''' Covers only A01, A02, A11, A12 and A15 through A17. Other fields, including
        ''' A18_bChecked, cannot be reached through it. The constructor is Friend, so only this
        ''' assembly can create one.
        ''' </summary>
        Public Class PropertyNuke
            ''' <summary>
            ''' Set only in the constructor and never reassigned here, so a wrapper stays bound to
            ''' the record that created it.
            ''' </summary>
            Private mdl As PSInfo
            Friend Sub New(ByVal mdl As PSInfo)
                Me.mdl = mdl
            End Sub
            ''' <summary>
            ''' Each mirror property has the same type as its field, so a value passes through
            ''' unchanged.
            ''' </summary>
            Public Property A01_Id() As Integer
                Get
                    Return mdl.A01_Id
                End Get
                Set(ByVal value As Integer)
                    ' The value is written straight to the record with no check, so any Integer is
                    ' accepted, including 0 and negative numbers.
                    mdl.A01_Id = value
                End Set
            End Property
            Public Property A02_cPSPCode() As String
                Get
                    Return mdl.A02_cPSPCode
                End Get
                Set(ByVal value As String)
                    mdl.A02_cPSPCode = value
                End Set
            End Property

            ''' <summary>
            ''' A03 through A10 and A13 and A14 are skipped, so those fields can be changed only
            ''' through the record itself.
            ''' </summary>
            Public Property A11_cPSPFree1() As String
                Get
                    Return mdl.A11_cPSPFree1
                End Get
                Set(ByVal value As String)
                    mdl.A11_cPSPFree1 = value
                End Set
            End Property
            Public Property A12_cPSPFree2() As String
                Get
                    Return mdl.A12_cPSPFree2
                End Get
                Set(ByVal value As String)
                    mdl.A12_cPSPFree2 = value
                End Set
            End Property
            Public Property A15_cMemo() As String
                Get
                    Return mdl.A15_cMemo
                End Get
                Set(ByVal value As String)
                    mdl.A15_cMemo = value
                End Set
            End Property
            Public Property A16_cChecker() As String
                Get
                    Return mdl.A16_cChecker
                End Get
                Set(ByVal value As String)
                    mdl.A16_cChecker = value
                End Set
            End Property
            ''' <summary>
            ''' Stays typed as Date here. In PropertyName the same member is a String that holds the
            ''' field's name or caption.
            ''' </summary>
            Public Property A17_dCheckDate() As Date
                Get
                    Return mdl.A17_dCheckDate
                End Get
                Set(ByVal value As Date)
                    mdl.A17_dCheckDate = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Example: PN().A02_cPSPCode returns "A02_cPSPCode", the exact name of the record
        ''' property.
        ''' </summary>
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        ''' <summary>
        ''' Example: PM().A02_cPSPCode returns "产品编码", the caption for the same field.
        ''' </summary>
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function
        ''' <summary>
        ''' When bType is True a property returns its own name, and when False it returns the
        ''' Chinese caption. IIf returns Object, which is converted to String on return.
        ''' </summary>
        Public Class PropertyName
            ''' <summary>
            ''' There is no setter, so an instance's mode is fixed at construction. This keeps the
            ''' shared code-name and caption instances from swapping roles.
            ''' </summary>
            Private bType As Boolean
            ''' <summary>
            ''' Friend, so code outside this assembly can reach instances only through PN and PM.
            ''' </summary>
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_Id() As String
                Get
                    ' Trace: with bType True, IIf picks the first argument and yields "A01_Id".
                    ' With bType False it yields the second, "主表标识". Both arguments are constants,
                    ' so evaluating both costs nothing.
                    Return IIf(bType, "A01_Id", "主表标识")
                End Get
            End Property
            Public ReadOnly Property A02_cPSPCode() As String
                Get
                    Return IIf(bType, "A02_cPSPCode", "产品编码")
                End Get
            End Property
            Public ReadOnly Property A03_cPSPAddCode() As String
                Get
                    Return IIf(bType, "A03_cPSPAddCode", "产品代码")
                End Get
            End Property
            Public ReadOnly Property A04_cPSPName() As String
                Get
                    Return IIf(bType, "A04_cPSPName", "产品名称")
                End Get
            End Property
            Public ReadOnly Property A05_cPSPStd() As String
                Get
                    Return IIf(bType, "A05_cPSPStd", "产品规格")
                End Get
            End Property
            Public ReadOnly Property A06_cPSPCCode() As String
                Get
                    Return IIf(bType, "A06_cPSPCCode", "产品分类编码")
                End Get
            End Property
            Public ReadOnly Property A07_cPSPCName() As String
                Get
                    Return IIf(bType, "A07_cPSPCName", "产品分类名称")
                End Get
            End Property
            Public ReadOnly Property A08_cPSPDef1_Inv() As String
                Get
                    Return IIf(bType, "A08_cPSPDef1_Inv", "产品自定义项1")
                End Get
            End Property
            Public ReadOnly Property A09_cPSPDef2_Inv() As String
                Get
                    Return IIf(bType, "A09_cPSPDef2_Inv", "产品自定义项2")
                End Get
            End Property
            Public ReadOnly Property A10_cPSPDef3_Inv() As String
                Get
                    Return IIf(bType, "A10_cPSPDef3_Inv", "产品自定义项3")
                End Get
            End Property
            Public ReadOnly Property A11_cPSPFree1() As String
                Get
                    Return IIf(bType, "A11_cPSPFree1", "产品自由项1")
                End Get
            End Property
            Public ReadOnly Property A12_cPSPFree2() As String
                Get
                    Return IIf(bType, "A12_cPSPFree2", "产品自由项2")
                End Get
            End Property
            Public ReadOnly Property A13_cPSPComUnitCode() As String
                Get
                    Return IIf(bType, "A13_cPSPComUnitCode", "产品计量单位编码")
                End Get
            End Property
            Public ReadOnly Property A14_cPSPComUnitName() As String
                Get
                    Return IIf(bType, "A14_cPSPComUnitName", "产品计量单位名称")
                End Get
            End Property
            Public ReadOnly Property A15_cMemo() As String
                Get
                    Return IIf(bType, "A15_cMemo", "备注")
                End Get
            End Property
            Public ReadOnly Property A16_cChecker() As String
                Get
                    Return IIf(bType, "A16_cChecker", "审核人")
                End Get
            End Property
            ''' <summary>
            ''' Returns a String even though the matching record field is a Date, because it holds a
            ''' name and not the value.
            ''' </summary>
            Public ReadOnly Property A17_dCheckDate() As String
                Get
                    Return IIf(bType, "A17_dCheckDate", "审核日期")
                End Get
            End Property
            ''' <summary>
            ''' Unlike PropertyNuke, this class covers all eighteen fields from A01 to A18, so
            ''' lookups by name work even for fields the wrapper cannot write.
            ''' </summary>
            Public ReadOnly Property A18_bChecked() As String
                Get
                    ' Like every entry here, the first string must match the property name in
                    ' PSInfo exactly. If a property is renamed without changing this string, code
                    ' that looks fields up by name will miss it.
                    Return IIf(bType, "A18_bChecked", "是否已审核")
                End Get
            End Property
        End Class
    End Class
End Namespace
