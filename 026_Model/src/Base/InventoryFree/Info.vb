' Holds one inventory free-item record per Info instance, keyed by an integer Id and carrying the
' inventory code, name, category and two free-item values. It follows the same pattern as
' InventoryInfo. A per-instance PropertyNuke reads and writes a subset of the record's properties
' straight through to that record. Two shared PropertyName instances return either the column
' identifiers (PN) or the Chinese captions (PM).
Namespace Base.InventoryFree

    Public Class Info
        Private _A01_Id As Int32
        '        A02_cInvCode varchar(60) NOT NULL  , -- 存货编码
        Private _A02_cInvCode As String
        '        A03_cInvName varchar(200) NOT NULL  , -- 存货名称
        Private _A03_cInvName As String
        '        A04_cInvCCode varchar(10) NOT NULL  , -- 存货分类编码
        Private _A04_cInvCCode As String
        '        A05_cInvCName varchar(40) NOT NULL  , -- 存货分类名称
        Private _A05_cInvCName As String
        '        A06_cFree1 varchar(60) NOT NULL  , -- 自由项1
        Private _A06_cFree1 As String
        '        A07_cFree2 varchar(60) NULL  -- 自由项2
        Private _A07_cFree2 As String

#Region " 构造函数 "
        ''' <summary>
        ''' One wrapper per record, bound to Me, so writes through Nuke() change this object's
        ''' fields directly, and repeated Nuke() calls return the same wrapper.
        ''' </summary>
        Private _Nuke As New PropertyNuke(Me)
        ''' <summary>
        ''' Shared across all records. True selects the identifier strings, while _PM below uses
        ''' False to select the captions.
        ''' </summary>
        Private Shared _PN As New PropertyName(True)
        Private Shared _PM As New PropertyName(False)

        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function

        Public Shared Function PN() As PropertyName
            Return _PN
        End Function

        Public Shared Function PM() As PropertyName
            Return _PM
        End Function

        ''' <summary>
        ''' Exposes only A01, A02, A06 and A07, so the name and category columns can be read or
        ''' written only on the record itself.
        ''' </summary>
        Public Class PropertyNuke

            ''' <summary>
            ''' Dim at class level declares a private field, so only this wrapper sees the bound
            ''' record.
            ''' </summary>
            Dim mdl As Info
            Friend Sub New(ByVal mdl As Info)
                Me.mdl = mdl
            End Sub

            ''' <summary>
            ''' Typed as String while the record's A01_Id is an Int32. Reading converts the number
            ''' to text, and setting converts the text back through VB's implicit conversion, so a
            ''' value that is not a valid integer raises a conversion error at assignment.
            ''' </summary>
            Public Property A01_Id() As String
                Get
                    Return Me.mdl.A01_Id
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A01_Id = Value
                End Set
            End Property

            Public Property A02_cInvCode() As String
                Get
                    Return Me.mdl.A02_cInvCode
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A02_cInvCode = Value
                End Set
            End Property

            ''' <summary>
            ''' Free-item values pass through unchanged, with no trimming or checks.
            ''' </summary>
            Public Property A06_cFree1() As String
                Get
                    Return Me.mdl.A06_cFree1
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A06_cFree1 = Value
                End Set
            End Property

            Public Property A07_cFree2() As String
                Get
                    Return Me.mdl.A07_cFree2
                End Get
                Set(ByVal Value As String)
                    Me.mdl.A07_cFree2 = Value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Covers all seven columns, including those PropertyNuke omits, and returns the identifier
        ''' or the caption depending on the flag fixed at construction.
        ''' </summary>
        Public Class PropertyName
            Private bType As Boolean
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub

            Public ReadOnly Property A01_Id() As String
                Get
                    Return IIf(bType, "A01_Id", "编号")
                End Get
            End Property

            Public ReadOnly Property A02_cInvCode() As String
                Get
                    Return IIf(bType, "A02_cInvCode", "存货编码")
                End Get
            End Property

            Public ReadOnly Property A03_cInvName() As String
                Get
                    Return IIf(bType, "A03_cInvName", "存货名称")
                End Get
            End Property

            Public ReadOnly Property A04_cInvCCode() As String
                Get
                    Return IIf(bType, "A04_cInvCCode", "存货分类编码")
                End Get
            End Property

            Public ReadOnly Property A05_cInvCName() As String
                Get
                    Return IIf(bType, "A05_cInvCName", "存货分类名称")
                End Get
            End Property

            Public ReadOnly Property A06_cFree1() As String
                Get
                    Return IIf(bType, "A06_cFree1", "自由项1")
                End Get
            End Property

            Public ReadOnly Property A07_cFree2() As String
                Get
                    Return IIf(bType, "A07_cFree2", "自由项2")
                End Get
            End Property

        End Class

#End Region

#Region " 属性 "
        ''' <summary>
        ''' Field-backed with no validation. A new record's Id reads 0 until it is assigned, while
        ''' its string properties read Nothing.
        ''' </summary>
        Public Property A01_Id() As Int32
            Get
                Return _A01_Id
            End Get
            Set(ByVal Value As Int32)
                _A01_Id = Value
            End Set
        End Property

        Public Property A02_cInvCode() As String
            Get
                Return _A02_cInvCode
            End Get
            Set(ByVal Value As String)
                _A02_cInvCode = Value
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

        Public Property A04_cInvCCode() As String
            Get
                Return _A04_cInvCCode
            End Get
            Set(ByVal Value As String)
                _A04_cInvCCode = Value
            End Set
        End Property

        Public Property A05_cInvCName() As String
            Get
                Return _A05_cInvCName
            End Get
            Set(ByVal Value As String)
                _A05_cInvCName = Value
            End Set
        End Property

        Public Property A06_cFree1() As String
            Get
                Return _A06_cFree1
            End Get
            Set(ByVal Value As String)
                _A06_cFree1 = Value
            End Set
        End Property

        Public Property A07_cFree2() As String
            Get
                Return _A07_cFree2
            End Get
            Set(ByVal Value As String)
                _A07_cFree2 = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
