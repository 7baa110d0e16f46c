' Keeps a column caption's stored settings and an on-screen WinForms Label in step in both
' directions. The setters for text, position, size, font and visibility write the backing field
' and push the value onto lbl. Handlers for the label's location, size, font and visibility events
' copy what the label reports back into the fields, so moving or resizing the label directly also
' updates the model. PropertyNuke forwards to the public properties so edits made through it also
' reach the label, and PropertyName supplies either identifier strings or display captions.
' BiaoTouInfoCollection filters items by template id and finds one by column name.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.ObjectModel

Namespace Model
''' <summary>
''' Each instance owns one Label, and the backing fields for caption, position, size, font and
''' visibility are kept matching it; A13, A14 and A16 are only stored.
''' </summary>
Class BiaoTouInfo
    Protected _A01_Id As Integer
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal value As Integer)
            _A01_Id = value
        End Set
    End Property
    Protected _A02_TemplateId As Integer
    Public Property A02_TemplateId() As Integer
        Get
            Return _A02_TemplateId
        End Get
        Set(ByVal value As Integer)
            _A02_TemplateId = value
        End Set
    End Property
    Protected _A03_cColumnName As String
    Public Property A03_cColumnName() As String
        Get
            Return _A03_cColumnName
        End Get
        Set(ByVal value As String)
            _A03_cColumnName = value
        End Set
    End Property
    Protected _A04_cColumnByName As String
    Public Property A04_cColumnByName() As String
        Get
            Return _A04_cColumnByName
        End Get
        Set(ByVal value As String)
            _A04_cColumnByName = value
            ' Only this setter writes the caption. A text change made directly on lbl is not
            ' copied back, because no TextChanged handler exists here.
            lbl.Text = value
        End Set
    End Property
    Protected _A05_iLeft As Integer
    Public Property A05_iLeft() As Integer
        Get
            Return _A05_iLeft
        End Get
        Set(ByVal value As Integer)
            _A05_iLeft = value
            ' Moving the label raises LocationChanged, whose handler re-reads both Left and Top
            ' from lbl, so the field ends up holding what the label accepted.
            lbl.Left = value
        End Set
    End Property
    Protected _A06_iTop As Integer
    Public Property A06_iTop() As Integer
        Get
            Return _A06_iTop
        End Get
        Set(ByVal value As Integer)
            _A06_iTop = value
            lbl.Top = value
        End Set
    End Property
    Protected _A07_iWidth As Integer
    Public Property A07_iWidth() As Integer
        Get
            Return _A07_iWidth
        End Get
        Set(ByVal value As Integer)
            _A07_iWidth = value
            lbl.Width = value
        End Set
    End Property
    Protected _A08_iHeight As Integer

#Region "拖动改变控件的高度和宽度"
    ''' <summary>
    ''' The field initializers for lbl and _Nuke run before this body, so lbl already exists here.
    ''' _A15_bShow is still False at this point, so every new item starts with a hidden label until
    ''' A15_bShow is set to True.
    ''' </summary>
    Public Sub New()
        lbl.Visible = _A15_bShow
    End Sub
    '声明一个控件（窗体级）
    Public WithEvents lbl As New Label

    ''' <summary>
    ''' Copies the label's current font back into the fields. It writes the backing fields rather
    ''' than the properties, so this handler does not call ChangeFont and replace lbl.Font from
    ''' inside its own change event. Font.Size is a Single, so a 10.5-point font set directly on lbl
    ''' is stored as the Integer 10 under VB's round-half-to-even conversion, and the next
    ''' ChangeFont rebuilds it at 10 points.
    ''' </summary>
    Private Sub lbl_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.FontChanged
        _A09_iFontSize = lbl.Font.Size
        _A10_bBold = lbl.Font.Bold
        _A11_bItalic = lbl.Font.Italic
        _A12_bUnderLine = lbl.Font.Underline
    End Sub

    ''' <summary>
    ''' Runs both when the label is dragged and when the setters move it, so A05_iLeft and A06_iTop
    ''' follow the label's actual position after any move.
    ''' </summary>
    Private Sub _lbl_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.LocationChanged
        _A05_iLeft = lbl.Left
        _A06_iTop = lbl.Top
    End Sub
    ''' <summary>
    ''' Height has no setter-side counterpart in this region; its property further down relies on
    ''' this handler to capture the height the label actually took.
    ''' </summary>
    Private Sub _lbl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.SizeChanged
        _A07_iWidth = lbl.Width
        _A08_iHeight = lbl.Height
    End Sub

    ''' <summary>
    ''' The flag follows whatever lbl.Visible reports after a visibility change, including changes
    ''' not made through A15_bShow, except while the container holding the label is hidden.
    ''' </summary>
    Private Sub _lbl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.VisibleChanged
        If lbl.Parent Is Nothing OrElse lbl.Parent.Visible Then _A15_bShow = lbl.Visible
    End Sub
#End Region

    Public Property A08_iHeight() As Integer
        Get
            Return _A08_iHeight
        End Get
        Set(ByVal value As Integer)
            _A08_iHeight = value
            lbl.Height = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the label font from the four stored values, using a fixed font family. Style starts
    ''' at FontStyle.Regular (0), and each enabled flag is added once; the flags are distinct bits,
    ''' so adding them acts as a bitwise Or, e.g. Bold (1) plus Underline (4) gives 5. Each of the
    ''' four font setters calls this, so they take effect one at a time. The Font constructor
    ''' rejects a size of zero or less, so A09_iFontSize needs a positive value before any style
    ''' flag is set.
    ''' </summary>
    Private Sub ChangeFont()
        Dim iFontSize As Integer = Me.A09_iFontSize
        Dim Style As FontStyle

        If Me.A10_bBold Then Style += FontStyle.Bold
        If Me.A11_bItalic Then Style += FontStyle.Italic
        If Me.A12_bUnderLine Then Style += FontStyle.Underline

        lbl.Font = New Font("宋体", iFontSize, Style)
    End Sub

    Protected _A09_iFontSize As Integer
    Public Property A09_iFontSize() As Integer
        Get
            Return _A09_iFontSize
        End Get
        Set(ByVal value As Integer)
            _A09_iFontSize = value
            ChangeFont()
        End Set
    End Property
    Protected _A10_bBold As Boolean
    Public Property A10_bBold() As Boolean
        Get
            Return _A10_bBold
        End Get
        Set(ByVal value As Boolean)
            _A10_bBold = value
            ChangeFont()
        End Set
    End Property
    Protected _A11_bItalic As Boolean
    Public Property A11_bItalic() As Boolean
        Get
            Return _A11_bItalic
        End Get
        Set(ByVal value As Boolean)
            _A11_bItalic = value
            ChangeFont()
        End Set
    End Property
    Protected _A12_bUnderLine As Boolean
    Public Property A12_bUnderLine() As Boolean
        Get
            Return _A12_bUnderLine
        End Get
        Set(ByVal value As Boolean)
            _A12_bUnderLine = value
            ChangeFont()
        End Set
    End Property
    Protected _A13_iNumberDefinition As Integer


    ''' <summary>
    ''' Stored only; unlike the layout and font properties, this setter does not touch lbl.
    ''' </summary>
    Public Property A13_iNumberDefinition() As Integer
        Get
            Return _A13_iNumberDefinition
        End Get
        Set(ByVal value As Integer)
            _A13_iNumberDefinition = value
        End Set
    End Property
    Protected _A14_cNumberFormat As String
    ''' <summary>
    ''' Stored only, like A13_iNumberDefinition; nothing here applies this format to the label text.
    ''' </summary>
    Public Property A14_cNumberFormat() As String
        Get
            Return _A14_cNumberFormat
        End Get
        Set(ByVal value As String)
            _A14_cNumberFormat = value
        End Set
    End Property
    Protected _A15_bShow As Boolean
    Public Property A15_bShow() As Boolean
        Get
            Return _A15_bShow
        End Get
        Set(ByVal value As Boolean)
            _A15_bShow = value
            lbl.Visible = value
        End Set
    End Property
    Protected _A16_bDouble As Boolean
    ''' <summary>
    ''' Stored only; the label is not affected by this flag.
    ''' </summary>
    Public Property A16_bDouble() As Boolean
        Get
            Return _A16_bDouble
        End Get
        Set(ByVal value As Boolean)
            _A16_bDouble = value
        End Set
    End Property

#Region "Nuke"
    ''' <summary>
    ''' A single forwarding wrapper is created with Me while the fields initialize, and Nuke returns
    ''' that same wrapper each time it is called.
    ''' </summary>
    Protected _Nuke As New PropertyNuke(Me)
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' Each property forwards to the model's public property rather than its field, so a value set
    ''' here also relabels, moves, resizes or restyles lbl. It covers A01 through A14; A15_bShow and
    ''' A16_bDouble are reachable only on the model itself. The constructor is Friend, so code
    ''' outside the assembly gets a wrapper only through Nuke.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As BiaoTouInfo
        Friend Sub New(ByVal mdl As BiaoTouInfo)
            Me.mdl = mdl
        End Sub
        Public Property A01_Id() As Integer
            Get
                Return mdl.A01_Id
            End Get
            Set(ByVal value As Integer)
                mdl.A01_Id = value
            End Set
        End Property
        Public Property A02_TemplateId() As Integer
            Get
                Return mdl.A02_TemplateId
            End Get
            Set(ByVal value As Integer)
                mdl.A02_TemplateId = value
            End Set
        End Property
        Public Property A03_cColumnName() As String
            Get
                Return mdl.A03_cColumnName
            End Get
            Set(ByVal value As String)
                mdl.A03_cColumnName = value
            End Set
        End Property
        Public Property A04_cColumnByName() As String
            Get
                Return mdl.A04_cColumnByName
            End Get
            Set(ByVal value As String)
                mdl.A04_cColumnByName = value
            End Set
        End Property
        Public Property A05_iLeft() As Integer
            Get
                Return mdl.A05_iLeft
            End Get
            Set(ByVal value As Integer)
                mdl.A05_iLeft = value
            End Set
        End Property
        Public Property A06_iTop() As Integer
            Get
                Return mdl.A06_iTop
            End Get
            Set(ByVal value As Integer)
                mdl.A06_iTop = value
            End Set
        End Property
        Public Property A07_iWidth() As Integer
            Get
                Return mdl.A07_iWidth
            End Get
            Set(ByVal value As Integer)
                mdl.A07_iWidth = value
            End Set
        End Property
        Public Property A08_iHeight() As Integer
            Get
                Return mdl.A08_iHeight
            End Get
            Set(ByVal value As Integer)
                mdl.A08_iHeight = value
            End Set
        End Property
        Public Property A09_iFontSize() As Integer
            Get
                Return mdl.A09_iFontSize
            End Get
            Set(ByVal value As Integer)
                mdl.A09_iFontSize = value
            End Set
        End Property
        Public Property A10_bBold() As Boolean
            Get
                Return mdl.A10_bBold
            End Get
            Set(ByVal value As Boolean)
                mdl.A10_bBold = value
            End Set
        End Property
        Public Property A11_bItalic() As Boolean
            Get
                Return mdl.A11_bItalic
            End Get
            Set(ByVal value As Boolean)
                mdl.A11_bItalic = value
            End Set
        End Property
        Public Property A12_bUnderLine() As Boolean
            Get
                Return mdl.A12_bUnderLine
            End Get
            Set(ByVal value As Boolean)
                mdl.A12_bUnderLine = value
            End Set
        End Property
        Public Property A13_iNumberDefinition() As Integer
            Get
                Return mdl.A13_iNumberDefinition
            End Get
            Set(ByVal value As Integer)
                mdl.A13_iNumberDefinition = value
            End Set
        End Property
        Public Property A14_cNumberFormat() As String
            Get
                Return mdl.A14_cNumberFormat
            End Get
            Set(ByVal value As String)
                mdl.A14_cNumberFormat = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' PN returns the shared instance that yields identifier strings such as "A05_iLeft", and PM
    ''' returns the one that yields display captions.
    ''' </summary>
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

    ''' <summary>
    ''' Created once per class and shared by every instance, so the strings they return never depend
    ''' on any particular model.
    ''' </summary>
    Protected Shared _PN As New PropertyName(True)
    Protected Shared _PM As New PropertyName(False)
    ''' <summary>
    ''' The single flag picks which of two hard-coded strings each property returns. IIf evaluates
    ''' both strings and returns Object, which is converted to String on return.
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
                Return IIf(bType, "A04_cColumnByName", "别名")
            End Get
        End Property
        Public ReadOnly Property A05_iLeft() As String
            Get
                Return IIf(bType, "A05_iLeft", "左坐标")
            End Get
        End Property
        Public ReadOnly Property A06_iTop() As String
            Get
                Return IIf(bType, "A06_iTop", "上坐标")
            End Get
        End Property
        Public ReadOnly Property A07_iWidth() As String
            Get
                Return IIf(bType, "A07_iWidth", "宽度")
            End Get
        End Property
        Public ReadOnly Property A08_iHeight() As String
            Get
                Return IIf(bType, "A08_iHeight", "高度")
            End Get
        End Property
        Public ReadOnly Property A09_iFontSize() As String
            Get
                Return IIf(bType, "A09_iFontSize", "字号")
            End Get
        End Property
        Public ReadOnly Property A10_bBold() As String
            Get
                Return IIf(bType, "A10_bBold", "是否粗体")
            End Get
        End Property
        Public ReadOnly Property A11_bItatlic() As String
            Get
                Return IIf(bType, "A11_bItalic", "是否斜体")
            End Get
        End Property
        Public ReadOnly Property A12_bUnderLine() As String
            Get
                Return IIf(bType, "A12_bUnderLine", "是否下划线")
            End Get
        End Property
        Public ReadOnly Property A13_iNumberDefinition() As String
            Get
                Return IIf(bType, "A13_iNumberDefinition", "精确小数位")
            End Get
        End Property
        Public ReadOnly Property A14_cNumberFormat() As String
            Get
                Return IIf(bType, "A14_cNumberFormat", "格式化字符串")
            End Get
        End Property
        Public ReadOnly Property A15_bShow() As String
            Get
                Return IIf(bType, "A15_bShow", "是否显示")
            End Get
        End Property
        Public ReadOnly Property A16_bDouble() As String
            Get
                Return IIf(bType, "A16_bDouble", "是否Double类型")
            End Get
        End Property
    End Class
#End Region

End Class
Class BiaoTouInfoCollection
    Inherits Collection(Of BiaoTouInfo)
    ''' <summary>
    ''' Builds a new collection holding references to the same items whose template id equals
    ''' TemplateId, in their original order. When nothing matches, an empty collection comes back,
    ''' not Nothing. Adding to or removing from the result leaves this collection unchanged.
    ''' </summary>
    Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As BiaoTouInfoCollection
        Get
            Dim result As New BiaoTouInfoCollection
            For Each p As BiaoTouInfo In Me
                If p.A02_TemplateId = TemplateId Then
                    result.Add(p)
                End If
            Next
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Returns the first item whose column name equals cColumnName after both are trimmed and
    ''' lower-cased, so " Amount" and "amount" match. When no item matches it returns Nothing, so
    ''' callers must check before use.
    ''' </summary>
    Public ReadOnly Property byColumnName(ByVal cColumnName As String) As BiaoTouInfo
        Get
            For Each p As BiaoTouInfo In Me
                If Trim(p.A03_cColumnName).ToLower = Trim(cColumnName).ToLower Then
                    Return p
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
End Namespace
