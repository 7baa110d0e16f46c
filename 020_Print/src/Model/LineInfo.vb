' Models a horizontal line as a one-pixel-high black Label and keeps its stored endpoints and the
' label's geometry in step. The setters move or resize the label, and the label's location and
' size events recompute all four coordinates from it. After any such event x2 becomes Left plus
' Width, and y2 is set equal to y1. PropertyNuke forwards to the public properties so edits
' through it reach the label, PropertyName supplies identifier strings or display captions, and
' LineInfoCollection filters lines by template id.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.ObjectModel

Namespace Model
Class LineInfo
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
    Protected _A03_x1 As Integer

    Public Property A03_x1() As Integer
        Get
            Return _A03_x1
        End Get
        Set(ByVal value As Integer)
            _A03_x1 = value
            Line.Left = value
        End Set
    End Property
    Protected _A04_y1 As Integer
    Public Property A04_y1() As Integer
        Get
            Return _A04_y1
        End Get
        Set(ByVal value As Integer)
            _A04_y1 = value
            Line.Top = value
        End Set
    End Property
    Protected _A05_x2 As Integer
    Public Property A05_x2() As Integer
        Get
            Return _A05_x2
        End Get
        Set(ByVal value As Integer)
            _A05_x2 = value
            ' Width is derived from the current x1, so x1 must be set first. For example, with x1
            ' at 80, setting x2 to 250 gives a width of 170. A later x1 of 50 then moves Left to
            ' 50, and the location handler recomputes x2 as 50 + 170 = 220.
            Line.Width = _A05_x2 - _A03_x1
        End Set
    End Property
    Protected _A06_y2 As Integer
    Public Property A06_y2() As Integer
        Get
            Return _A06_y2
        End Get
        Set(ByVal value As Integer)
            _A06_y2 = value
            ' The stored y2 is kept, but the label stays one pixel high, so only horizontal lines
            ' are drawn. The next location or size event replaces _A06_y2 with Top, which is y1.
            Line.Height = 1
        End Set
    End Property

#Region "拖动改变线条长度"
    Public WithEvents Line As New Label
    Public Visible As Boolean
    ''' <summary>
    ''' Starts a hidden, empty, 100-by-1 black bar. Rnd returns a Single in [0, 1), so each starting
    ''' coordinate lands between 50 and 150 after conversion to Integer.
    ''' </summary>
    Public Sub New()
        Line.Visible = False
        Line.Text = ""
        Line.Width = 100
        Line.Height = 1
        Line.BackColor = Color.Black
        '随机生成左上坐标
        Line.Left = Rnd() * 100 + 50
        Line.Top = Rnd() * 100 + 50
        ' The assignments above may already have raised the handler. Calling it directly ensures
        ' the four fields match the label's starting geometry, whichever assignments raised
        ' events.
        Line_LocationChanged(Line, New EventArgs)
    End Sub
    ''' <summary>
    ''' Handles both size and location changes. If a resize made the label taller, it is forced back
    ''' to height 1; that raises SizeChanged again and re-enters this handler before the field
    ''' updates below run. The fields are then rebuilt from the label, e.g. Left 60, Top 90 and
    ''' Width 100 give x1 60, y1 90, x2 160 and y2 90.
    ''' </summary>
    Private Sub Line_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Line.SizeChanged, Line.LocationChanged
        If Line.Height <> 1 Then Line.Height = 1
        _A03_x1 = Line.Left
        _A04_y1 = Line.Top
        _A05_x2 = Line.Left + _Line.Width
        _A06_y2 = Line.Top
    End Sub
#End Region

#Region "Nuke"
    Protected _Nuke As New PropertyNuke(Me)
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' Forwards to the model's public properties, so coordinates set here move or resize Line as
    ''' well as updating the fields.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As LineInfo
        Public Sub New(ByVal mdl As LineInfo)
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
        Public Property A03_x1() As Integer
            Get
                Return mdl.A03_x1
            End Get
            Set(ByVal value As Integer)
                mdl.A03_x1 = value
            End Set
        End Property
        Public Property A04_y1() As Integer
            Get
                Return mdl.A04_y1
            End Get
            Set(ByVal value As Integer)
                mdl.A04_y1 = value
            End Set
        End Property
        Public Property A05_x2() As Integer
            Get
                Return mdl.A05_x2
            End Get
            Set(ByVal value As Integer)
                mdl.A05_x2 = value
            End Set
        End Property
        Public Property A06_y2() As Integer
            Get
                Return mdl.A06_y2
            End Get
            Set(ByVal value As Integer)
                mdl.A06_y2 = value
            End Set
        End Property
    End Class

    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function

    ''' <summary>
    ''' One shared pair per class: PN yields identifier strings such as "A03_x1", and PM yields the
    ''' short captions.
    ''' </summary>
    Protected Shared _PN As New PropertyName(True)
    Protected Shared _PM As New PropertyName(False)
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
        Public ReadOnly Property A03_x1() As String
            Get
                Return IIf(bType, "A03_x1", "X1")
            End Get
        End Property
        Public ReadOnly Property A04_y1() As String
            Get
                Return IIf(bType, "A04_y1", "Y1")
            End Get
        End Property
        Public ReadOnly Property A05_x2() As String
            Get
                Return IIf(bType, "A05_x2", "X2")
            End Get
        End Property
        Public ReadOnly Property A06_y2() As String
            Get
                Return IIf(bType, "A06_y2", "Y2")
            End Get
        End Property
    End Class
#End Region

End Class

Class LineInfoCollection
    Inherits Collection(Of LineInfo)

    ''' <summary>
    ''' Returns a new collection with the matching line references in their original order. It is
    ''' empty when no line has that template id.
    ''' </summary>
    Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As LineInfoCollection
        Get
            Dim result As New LineInfoCollection
            For Each p As LineInfo In Me
                If p.A02_TemplateId = TemplateId Then
                    result.Add(p)
                End If
            Next
            Return result
        End Get
    End Property
End Class
End Namespace
