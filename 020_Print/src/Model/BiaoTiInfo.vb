' Describes one grid column and keeps a Windows Forms Label in step with it. Setting the caption,
' left, width, font size or show flag also sets the matching label property. The label's
' FontChanged and VisibleChanged handlers copy font and visibility changes made on the label back
' into the fields. PropertyNuke forwards ten of the properties to its owner through the public
' setters, so label mirroring still runs. PropertyName hands out either the property identifiers
' or alternative strings through the shared PN and PM instances, and BiaoTiInfoCollection filters,
' looks up and counts these entries.
Imports Common

Namespace Model
    Class BiaoTiInfo
        Protected _A01_Id As Int32
        Protected _A02_TemplateId As Int32
        Protected _A03_cColumnName As String
        Protected _A04_cColumnByName As String
        Protected _A05_iLeft As Int32
        Protected _A06_iWidth As Int32
        Protected _A07_iFontSize As Int32
        Protected _A08_iAlign As Int32
        Protected _A09_iNumberDefinition As Int32
        Protected _A10_cNumberFormat As String
        Protected _A11_bShow As Boolean
        Protected _A12_bDouble As Boolean

        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below receive its FontChanged and
        ''' VisibleChanged events.
        ''' </summary>
        Public WithEvents lbl As New Windows.Forms.Label

        ''' <summary>
        ''' One forwarding wrapper per instance, created with Me in a field initializer so it exists
        ''' before the constructor body runs.
        ''' </summary>
        Protected _Nuke As New PropertyNuke(Me)
        ''' <summary>
        ''' Shared by all instances: _PN returns property identifiers and _PM returns the
        ''' alternative strings.
        ''' </summary>
        Protected Shared _PN As New PropertyName(True)
        Protected Shared _PM As New PropertyName(False)

        ''' <summary>
        ''' _A11_bShow is still False at this point, so every new label starts hidden until
        ''' A11_bShow is set to True.
        ''' </summary>
        Public Sub New()
            lbl.Visible = _A11_bShow
        End Sub
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function
        Public Shared Function PN() As PropertyName
            Return _PN
        End Function
        Public Shared Function PM() As PropertyName
            Return _PM
        End Function

        Public Property A01_Id() As Int32
            Get
                Return _A01_Id
            End Get
            Set(ByVal Value As Int32)
                _A01_Id = value
            End Set
        End Property
        Public Property A02_TemplateId() As Int32
            Get
                Return _A02_TemplateId
            End Get
            Set(ByVal Value As Int32)
                _A02_TemplateId = value
            End Set
        End Property
        Public Property A03_cColumnName() As String
            Get
                Return _A03_cColumnName
            End Get
            Set(ByVal Value As String)
                _A03_cColumnName = value
            End Set
        End Property
        ''' <summary>
        ''' Besides storing the caption, the setter copies it to the label text. Assigning lbl.Text
        ''' directly does not update the field, since no handler watches the text.
        ''' </summary>
        Public Property A04_cColumnByName() As String
            Get
                Return _A04_cColumnByName
            End Get
            Set(ByVal Value As String)
                _A04_cColumnByName = value
                lbl.Text = Value
            End Set
        End Property
        ''' <summary>
        ''' Left and width are mirrored to the label one way, like the caption, so moving or
        ''' resizing the label itself leaves A05_iLeft and A06_iWidth unchanged.
        ''' </summary>
        Public Property A05_iLeft() As Int32
            Get
                Return _A05_iLeft
            End Get
            Set(ByVal Value As Int32)
                _A05_iLeft = value
                lbl.Left = Value
            End Set
        End Property
        Public Property A06_iWidth() As Int32
            Get
                Return _A06_iWidth
            End Get
            Set(ByVal Value As Int32)
                _A06_iWidth = value
                lbl.Width = Value
            End Set
        End Property
        ''' <summary>
        ''' The field is stored first, then a new Font of that point size goes to the label, whose
        ''' FontChanged handler writes the rounded size back. A size of zero or below makes the Font
        ''' constructor throw after the field has already changed.
        ''' </summary>
        Public Property A07_iFontSize() As Int32
            Get
                Return _A07_iFontSize
            End Get
            Set(ByVal Value As Int32)
                _A07_iFontSize = value
                Dim font As New Drawing.Font("宋体", Value)
                lbl.Font = font
            End Set
        End Property
        ''' <summary>
        ''' A08_iAlign, A09_iNumberDefinition, A10_cNumberFormat and A12_bDouble have no label
        ''' counterpart and only store their values.
        ''' </summary>
        Public Property A08_iAlign() As Int32
            Get
                Return _A08_iAlign
            End Get
            Set(ByVal Value As Int32)
                _A08_iAlign = value
            End Set
        End Property
        Public Property A09_iNumberDefinition() As Int32
            Get
                Return _A09_iNumberDefinition
            End Get
            Set(ByVal Value As Int32)
                _A09_iNumberDefinition = value
            End Set
        End Property
        Public Property A10_cNumberFormat() As String
            Get
                Return _A10_cNumberFormat
            End Get
            Set(ByVal Value As String)
                _A10_cNumberFormat = value
            End Set
        End Property
        ''' <summary>
        ''' Assigning lbl.Visible raises VisibleChanged, whose handler rewrites the field from the
        ''' label only when the label has no parent or a visible one.
        ''' </summary>
        Public Property A11_bShow() As Boolean
            Get
                Return _A11_bShow
            End Get
            Set(ByVal Value As Boolean)
                _A11_bShow = value
                lbl.Visible = Value
            End Set
        End Property
        Public Property A12_bDouble() As Boolean
            Get
                Return _A12_bDouble
            End Get
            Set(ByVal Value As Boolean)
                _A12_bDouble = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps the field in step whenever the label's font changes, including changes made on the
        ''' label itself. CInt rounds half to even, so 10.5 becomes 10 and 11.5 becomes 12.
        ''' </summary>
        Private Sub lbl_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.FontChanged
            _A07_iFontSize = CInt(lbl.Font.Size)
        End Sub
        Private Sub lbl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.VisibleChanged
            ' Visibility changes on lbl are written straight to the field, keeping A11_bShow in
            ' step with the label. While the parent is hidden lbl.Visible is False regardless of
            ' the label's own state, so the field is left alone then.
            If lbl.Parent Is Nothing OrElse lbl.Parent.Visible Then _A11_bShow = lbl.Visible
        End Sub

        ''' <summary>
        ''' Exposes A01_Id through A10_cNumberFormat of its owner, but not A11_bShow or A12_bDouble,
        ''' by calling the owner's properties. Every write here therefore also runs the label
        ''' mirroring in the owner's setters.
        ''' </summary>
        Public Class PropertyNuke
            Dim mdl As BiaoTiInfo
            Public Sub New(ByVal mdl As BiaoTiInfo)
                Me.mdl = mdl
            End Sub
            Public Property A01_Id as Int32
                Get
                    Return mdl.A01_Id
                End Get
                Set(ByVal value As Int32)
                    mdl.A01_Id = value
                End Set
            End Property
            Public Property A02_TemplateId as Int32
                Get
                    Return mdl.A02_TemplateId
                End Get
                Set(ByVal value As Int32)
                    mdl.A02_TemplateId = value
                End Set
            End Property
            Public Property A03_cColumnName as String
                Get
                    Return mdl.A03_cColumnName
                End Get
                Set(ByVal value As String)
                    mdl.A03_cColumnName = value
                End Set
            End Property
            Public Property A04_cColumnByName as String
                Get
                    Return mdl.A04_cColumnByName
                End Get
                Set(ByVal value As String)
                    mdl.A04_cColumnByName = value
                End Set
            End Property
            Public Property A05_iLeft as Int32
                Get
                    Return mdl.A05_iLeft
                End Get
                Set(ByVal value As Int32)
                    mdl.A05_iLeft = value
                End Set
            End Property
            Public Property A06_iWidth as Int32
                Get
                    Return mdl.A06_iWidth
                End Get
                Set(ByVal value As Int32)
                    mdl.A06_iWidth = value
                End Set
            End Property
            Public Property A07_iFontSize as Int32
                Get
                    Return mdl.A07_iFontSize
                End Get
                Set(ByVal value As Int32)
                    mdl.A07_iFontSize = value
                End Set
            End Property
            Public Property A08_iAlign as Int32
                Get
                    Return mdl.A08_iAlign
                End Get
                Set(ByVal value As Int32)
                    mdl.A08_iAlign = value
                End Set
            End Property
            Public Property A09_iNumberDefinition as Int32
                Get
                    Return mdl.A09_iNumberDefinition
                End Get
                Set(ByVal value As Int32)
                    mdl.A09_iNumberDefinition = value
                End Set
            End Property
            Public Property A10_cNumberFormat as String
                Get
                    Return mdl.A10_cNumberFormat
                End Get
                Set(ByVal value As String)
                    mdl.A10_cNumberFormat = value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' With bType True each property returns its own identifier; with False it returns the
        ''' second string literal instead. IIf yields Object, which is converted implicitly to
        ''' String on return.
        ''' </summary>
        Public Class PropertyName
            Dim bType As Boolean
            ''' <summary>
            ''' Friend, so instances come only from within the assembly, as with the shared _PN and
            ''' _PM fields.
            ''' </summary>
            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub
            Public ReadOnly Property A01_Id() As String
                Get
                    Return IIf(bType, "A01_Id", "编号")
                End Get
            End Property
            Public ReadOnly Property A02_TemplateId() As String
                Get
                    Return IIf(bType, "A02_TemplateId", "模板标识")
                End Get
            End Property
            Public ReadOnly Property A03_cColumnName() As String
                Get
                    Return IIf(bType, "A03_cColumnName", "列名")
                End Get
            End Property
            Public ReadOnly Property A04_cColumnByName() As String
                Get
                    Return IIf(bType, "A04_cColumnByName", "列别名")
                End Get
            End Property
            Public ReadOnly Property A05_iLeft() As String
                Get
                    Return IIf(bType, "A05_iLeft", "左坐标")
                End Get
            End Property
            Public ReadOnly Property A06_iWidth() As String
                Get
                    Return IIf(bType, "A06_iWidth", "宽度")
                End Get
            End Property
            Public ReadOnly Property A07_iFontSize() As String
                Get
                    Return IIf(bType, "A07_iFontSize", "字号")
                End Get
            End Property
            Public ReadOnly Property A08_iAlign() As String
                Get
                    Return IIf(bType, "A08_iAlign", "对齐")
                End Get
            End Property
            Public ReadOnly Property A09_iNumberDefinition() As String
                Get
                    Return IIf(bType, "A09_iNumberDefinition", "精确小数位")
                End Get
            End Property
            Public ReadOnly Property A10_cNumberFormat() As String
                Get
                    Return IIf(bType, "A10_cNumberFormat", "格式化字符串")
                End Get
            End Property
            Public ReadOnly Property A11_bShow() As String
                Get
                    Return IIf(bType, "A11_bShow", "是否显示")
                End Get
            End Property
            Public ReadOnly Property A12_bDouble() As String
                Get
                    Return IIf(bType, "A12_bDouble", "是否Double类型")
                End Get
            End Property
        End Class
    End Class
    Class BiaoTiInfoCollection
        Inherits ObjectModel.Collection(Of BiaoTiInfo)
        ''' <summary>
        ''' Returns a new collection holding the same BiaoTiInfo objects, in stored order, whose
        ''' A02_TemplateId matches. No match gives an empty collection, and edits to its items
        ''' change the originals.
        ''' </summary>
        Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As BiaoTiInfoCollection
            Get
                Dim mdlnew As New BiaoTiInfoCollection
                For Each mdl As BiaoTiInfo In Me
                    If mdl.A02_TemplateId = TemplateId Then mdlnew.Add(mdl)
                Next
                Return mdlnew
            End Get
        End Property
        ''' <summary>
        ''' The comparison trims spaces and ignores case on both sides, so " Amount" finds "amount".
        ''' The first match wins, and with no match the getter ends without Return and yields
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property byColumnName(ByVal cColumnName As String) As BiaoTiInfo
            Get
                For Each mdl As BiaoTiInfo In Me
                    If Trim(mdl.A03_cColumnName).ToLower = Trim(cColumnName).ToLower Then Return mdl
                Next
            End Get
        End Property
        ''' <summary>
        ''' Uses the function's implicit return variable, which starts at 0, so an empty collection
        ''' or one with no shown entries returns 0.
        ''' </summary>
        Public Function Count_byShow() As Integer
            For Each mdl As BiaoTiInfo In Me
                If mdl.A11_bShow Then Count_byShow += 1
            Next
        End Function
    End Class
End Namespace
