' Holds per-template layout records for grid columns (BiaoTiInfo) and for form controls
' (BiaoTouInfo), plus list types that filter them and look them up. BiaoTiInfo only stores values.
' Each BiaoTouInfo is bound to one live Control: its constructor copies the control's current
' name, caption, bounds, tab index and visibility, its setters push new values back to the
' control, and its event handlers copy the control's own changes back into the fields. Each model
' class exposes a PropertyNuke forwarder over its properties, and two shared PropertyName
' instances that give either the property names or Chinese display labels. The lookup members
' compare ids after trimming and ignoring case, and return the first hit or Nothing.
Namespace Model
''' <summary>
''' Grid column layout entry for one template. No setter validates or clamps, so a negative width or
''' display index is stored exactly as given.
''' </summary>
Friend Class BiaoTiInfo
    Private _A01_Id As Integer
    Private _A02_TemplateId As Integer
    Private _A03_cColumnId As String
    Private _A04_cHeader As String
    Private _A05_iWidth As Integer
    Private _A06_iDisplayIndex As Integer
    Private _A07_bShow As Boolean
    Public Sub New()
        ' Each instance builds its own PropertyNuke once, so every call to Nuke returns the same
        ' forwarder bound to this object.
        _Nuke = New PropertyNuke(Me)
    End Sub
    Private _Nuke As PropertyNuke
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    ''' <summary>
    ''' Shared by all instances: PN's properties return the property names themselves (bType True),
    ''' and PM's return the Chinese labels (bType False).
    ''' </summary>
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal value As Integer)
            _A01_Id = value
        End Set
    End Property
    Public Property A02_TemplateId() As Integer
        Get
            Return _A02_TemplateId
        End Get
        Set(ByVal value As Integer)
            _A02_TemplateId = value
        End Set
    End Property
    Public Property A03_cColumnId() As String
        Get
            Return _A03_cColumnId
        End Get
        Set(ByVal value As String)
            _A03_cColumnId = value
        End Set
    End Property
    Public Property A04_cHeader() As String
        Get
            Return _A04_cHeader
        End Get
        Set(ByVal value As String)
            _A04_cHeader = value
        End Set
    End Property
    Public Property A05_iWidth() As Integer
        Get
            Return _A05_iWidth
        End Get
        Set(ByVal value As Integer)
            _A05_iWidth = value
        End Set
    End Property
    Public Property A06_iDisplayIndex() As Integer
        Get
            Return _A06_iDisplayIndex
        End Get
        Set(ByVal value As Integer)
            _A06_iDisplayIndex = value
        End Set
    End Property
    Public Property A07_bShow() As Boolean
        Get
            Return _A07_bShow
        End Get
        Set(ByVal value As Boolean)
            _A07_bShow = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards each property to the owning model's public property rather than its field, so any
    ''' logic in those setters still runs; it keeps no data of its own.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As BiaoTiInfo
        Public Sub New(ByVal mdl As BiaoTiInfo)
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
        Public Property A03_cColumnId() As String
            Get
                Return mdl.A03_cColumnId
            End Get
            Set(ByVal value As String)
                mdl.A03_cColumnId = value
            End Set
        End Property
        Public Property A04_cHeader() As String
            Get
                Return mdl.A04_cHeader
            End Get
            Set(ByVal value As String)
                mdl.A04_cHeader = value
            End Set
        End Property
        Public Property A05_iWidth() As Integer
            Get
                Return mdl.A05_iWidth
            End Get
            Set(ByVal value As Integer)
                mdl.A05_iWidth = value
            End Set
        End Property
        Public Property A06_iDisplayIndex() As Integer
            Get
                Return mdl.A06_iDisplayIndex
            End Get
            Set(ByVal value As Integer)
                mdl.A06_iDisplayIndex = value
            End Set
        End Property
        Public Property A07_bShow() As Boolean
            Get
                Return mdl.A07_bShow
            End Get
            Set(ByVal value As Boolean)
                mdl.A07_bShow = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' The bType value chosen at construction fixes which of the two literals every property
    ''' returns. IIf returns Object, which is converted to String on return.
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
        Public ReadOnly Property A03_cColumnId() As String
            Get
                Return IIf(bType, "A03_cColumnId", "列标识")
            End Get
        End Property
        Public ReadOnly Property A04_cHeader() As String
            Get
                Return IIf(bType, "A04_cHeader", "列标题")
            End Get
        End Property
        Public ReadOnly Property A05_iWidth() As String
            Get
                Return IIf(bType, "A05_iWidth", "宽度")
            End Get
        End Property
        Public ReadOnly Property A06_iDisplayIndex() As String
            Get
                Return IIf(bType, "A06_iDisplayIndex", "显示位置")
            End Get
        End Property
        Public ReadOnly Property A07_bShow() As String
            Get
                Return IIf(bType, "A07_bShow", "是否显示")
            End Get
        End Property
    End Class
End Class
Friend Class BiaoTiInfoCollection
    Inherits ObjectModel.Collection(Of BiaoTiInfo)
    ''' <summary>
    ''' Scans every item and returns a new collection that shares the matching item objects. An
    ''' unknown TemplateId gives an empty collection, not Nothing.
    ''' </summary>
    Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As BiaoTiInfoCollection
        Get
            Dim Result As New BiaoTiInfoCollection
            Dim d As BiaoTiInfo
            For Each d In Me
                If d.A02_TemplateId = TemplateId Then
                    Result.Add(d)
                End If
            Next
            Return Result
        End Get
    End Property
    Public ReadOnly Property byColumnId(ByVal cColumnId As String) As BiaoTiInfo
        Get
            Dim Result As BiaoTiInfo
            Dim d As BiaoTiInfo
            For Each d In Me
                ' Both sides are trimmed and lowered, so a stored id " Amount" matches "amount".
                ' When ids repeat the first match wins, and Nothing is returned when no item
                ' matches.
                If Microsoft.VisualBasic.Trim(d.A03_cColumnId).ToLower = Microsoft.VisualBasic.Trim(cColumnId).ToLower Then
                    Result = d
                    Exit For
                End If
            Next
            Return Result
        End Get
    End Property
End Class
''' <summary>
''' Layout entry for one form control, kept in two-way sync with that control through the con field.
''' </summary>
Friend Class BiaoTouInfo
    Private _A01_Id As Integer
    Private _A02_TemplateId As Integer
    Private _A03_cControlId As String
    Private _A04_cCaption As String
    Private _A05_iLeft As Integer
    Private _A06_iTop As Integer
    Private _A07_iWidth As Integer
    Private _A08_iHeight As Integer
    Private _A09_iTabIndex As Integer
    Private _A10_bShow As Boolean
    ''' <summary>
    ''' WithEvents ties the Handles clauses below to whatever con holds. Assigning a new control
    ''' from outside moves the handlers to it, but the fields keep the values read from the old
    ''' control.
    ''' </summary>
    Public WithEvents con As System.Windows.Forms.Control
    Public Sub New(ByVal con As System.Windows.Forms.Control)
        _Nuke = New PropertyNuke(Me)
        Me.con = con
        ' A Nothing control throws here. Fields are assigned directly rather than through the
        ' setters, so construction writes nothing back to the control.
        Me._A03_cControlId = con.Name
        Me._A04_cCaption = Share.Caption(con)
        Me._A05_iLeft = con.Left
        Me._A06_iTop = con.Top
        Me._A07_iWidth = con.Width
        Me._A08_iHeight = con.Height
        Me._A09_iTabIndex = con.TabIndex
        Me._A10_bShow = con.Visible
    End Sub
    Private _Nuke As PropertyNuke
    Public Function Nuke() As PropertyNuke
        Return _Nuke
    End Function
    Private Shared _PN As New PropertyName(True)
    Private Shared _PM As New PropertyName(False)
    Public Shared Function PN() As PropertyName
        Return _PN
    End Function
    Public Shared Function PM() As PropertyName
        Return _PM
    End Function
    ''' <summary>
    ''' A01_Id and A02_TemplateId live only in this object; each setter from A03 onward also writes
    ''' its value to con.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal value As Integer)
            _A01_Id = value
        End Set
    End Property
    Public Property A02_TemplateId() As Integer
        Get
            Return _A02_TemplateId
        End Get
        Set(ByVal value As Integer)
            _A02_TemplateId = value
        End Set
    End Property
    Public Property A03_cControlId() As String
        Get
            Return _A03_cControlId
        End Get
        Set(ByVal value As String)
            _A03_cControlId = value
            ' Renames the control itself, so later byControlId lookups must use the new name.
            con.Name = value
        End Set
    End Property
    Public Property A04_cCaption() As String
        Get
            Return _A04_cCaption
        End Get
        Set(ByVal value As String)
            _A04_cCaption = value
            ' Share.Caption is written as a settable property keyed by the control, the same
            ' member the constructor read the caption from.
            Share.Caption(con) = value
        End Set
    End Property
    Public Property A05_iLeft() As Integer
        Get
            Return _A05_iLeft
        End Get
        Set(ByVal value As Integer)
            _A05_iLeft = value
            ' Setting Left can raise LocationChanged, whose handler re-reads both Left and Top
            ' from the control, so the fields end up as the control actually holds them.
            con.Left = value
        End Set
    End Property
    Public Property A06_iTop() As Integer
        Get
            Return _A06_iTop
        End Get
        Set(ByVal value As Integer)
            _A06_iTop = value
            con.Top = value
        End Set
    End Property
    Public Property A07_iWidth() As Integer
        Get
            Return _A07_iWidth
        End Get
        Set(ByVal value As Integer)
            _A07_iWidth = value
            con.Width = value
        End Set
    End Property
    Public Property A08_iHeight() As Integer
        Get
            Return _A08_iHeight
        End Get
        Set(ByVal value As Integer)
            _A08_iHeight = value
            con.Height = value
        End Set
    End Property
    Public Property A09_iTabIndex() As Integer
        Get
            Return _A09_iTabIndex
        End Get
        Set(ByVal value As Integer)
            _A09_iTabIndex = value
            con.TabIndex = value
        End Set
    End Property
    Public Property A10_bShow() As Boolean
        Get
            Return _A10_bShow
        End Get
        Set(ByVal value As Boolean)
            _A10_bShow = value
            ' Setting Visible can raise VisibleChanged, whose handler overwrites _A10_bShow with
            ' con.Visible. WinForms reports Visible as False while any parent is hidden, so the
            ' field can read False right after being set True.
            con.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the fields current when the user or other code moves, resizes, shows or hides the
    ''' control without going through the setters.
    ''' </summary>
    Private Sub con_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles con.LocationChanged
        _A05_iLeft = con.Left
        _A06_iTop = con.Top
    End Sub
    Private Sub con_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles con.SizeChanged
        _A07_iWidth = con.Width
        _A08_iHeight = con.Height
    End Sub
    Private Sub con_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles con.VisibleChanged
        _A10_bShow = con.Visible
    End Sub
    ''' <summary>
    ''' Writes go through BiaoTouInfo's setters, so changing a value here also renames, moves,
    ''' resizes, reorders or shows/hides the bound control.
    ''' </summary>
    Public Class PropertyNuke
        Private mdl As BiaoTouInfo
        Public Sub New(ByVal mdl As BiaoTouInfo)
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
        Public Property A03_cControlId() As String
            Get
                Return mdl.A03_cControlId
            End Get
            Set(ByVal value As String)
                mdl.A03_cControlId = value
            End Set
        End Property
        Public Property A04_cCaption() As String
            Get
                Return mdl.A04_cCaption
            End Get
            Set(ByVal value As String)
                mdl.A04_cCaption = value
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
        Public Property A09_iTabIndex() As Integer
            Get
                Return mdl.A09_iTabIndex
            End Get
            Set(ByVal value As Integer)
                mdl.A09_iTabIndex = value
            End Set
        End Property
        Public Property A10_bShow() As Boolean
            Get
                Return mdl.A10_bShow
            End Get
            Set(ByVal value As Boolean)
                mdl.A10_bShow = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Same scheme as BiaoTiInfo.PropertyName: bType True gives the property name, False gives the
    ''' Chinese label.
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
        Public ReadOnly Property A03_cControlId() As String
            Get
                Return IIf(bType, "A03_cControlId", "控件标识")
            End Get
        End Property
        Public ReadOnly Property A04_cCaption() As String
            Get
                Return IIf(bType, "A04_cCaption", "控件标题")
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
        Public ReadOnly Property A09_iTabIndex() As String
            Get
                Return IIf(bType, "A09_iTabIndex", "Tab位置")
            End Get
        End Property
        Public ReadOnly Property A10_bShow() As String
            Get
                Return IIf(bType, "A10_bShow", "是否显示")
            End Get
        End Property
    End Class
End Class
Friend Class BiaoTouInfoCollection
    Inherits ObjectModel.Collection(Of BiaoTouInfo)
    ''' <summary>
    ''' Returns a new collection holding the same item objects, not copies. Adds and removes on
    ''' either collection do not show in the other.
    ''' </summary>
    Public Shadows Function Clone() As BiaoTouInfoCollection
        Dim Result As New BiaoTouInfoCollection
        Dim d As BiaoTouInfo
        For Each d In Me
            Result.Add(d)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Returns a new collection sharing the matching item objects; an unknown TemplateId yields an
    ''' empty collection.
    ''' </summary>
    Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As BiaoTouInfoCollection
        Get
            Dim Result As New BiaoTouInfoCollection
            Dim d As BiaoTouInfo
            For Each d In Me
                If d.A02_TemplateId = TemplateId Then
                    Result.Add(d)
                End If
            Next
            Return Result
        End Get
    End Property
    Public ReadOnly Property byControlId(ByVal cControlId As String) As BiaoTouInfo
        Get
            Dim Result As BiaoTouInfo
            Dim d As BiaoTouInfo
            For Each d In Me
                ' Trimmed, case-insensitive match on control name. The first match wins, and
                ' Nothing is returned when none match.
                If Microsoft.VisualBasic.Trim(d.A03_cControlId).ToLower = Microsoft.VisualBasic.Trim(cControlId).ToLower Then
                    Result = d
                    Exit For
                End If
            Next
            Return Result
        End Get
    End Property
End Class
''' <summary>
''' Plain id/caption pair with public fields and no constructor logic, so both start as Nothing
''' until assigned.
''' </summary>
Friend Class ControlCaption
    Public cControlId As String
    Public cCaption As String
End Class
Friend Class ControlCaptionCollection
    Inherits ObjectModel.Collection(Of ControlCaption)
    ''' <summary>
    ''' Returns the caption of the first entry whose trimmed id equals the argument ignoring case.
    ''' With no match it returns Nothing, not an empty string, so callers must handle Nothing.
    ''' </summary>
    Public Function getCaption(ByVal cControlId As String) As String
        Dim Result As String
        Dim CC As ControlCaption
        For Each CC In Me
            If Microsoft.VisualBasic.Trim(CC.cControlId).ToLower = Microsoft.VisualBasic.Trim(cControlId).ToLower Then
                Result = CC.cCaption
                Exit For
            End If
        Next
        Return Result
    End Function
End Class
End Namespace
