' Holds one print template's settings: identifiers, page name and direction, and the data grid's
' position and size. The grid geometry is kept in step with a bordered WinForms Panel in both
' directions. Setting a geometry property moves or resizes the panel, and the panel's location and
' size events write its bounds back into the fields. The nested PropertyNuke forwards every
' property to its owning instance. PropertyName supplies either each property's name or its
' display label, and TemplateInfoCollection finds templates by report id or template id.
Imports System.Windows.Forms

Namespace Model
Friend Class TemplateInfo
	Protected _A01_TemplateId As Integer
	Protected _A02_cReportId As String
	Protected _A03_cTemplateName As String
	Protected _A04_cPageName As String
	Protected _A05_iPageWay As Integer
	Protected _A06_iDataGridLeft As Integer
	Protected _A07_iDataGridTop As Integer
	Protected _A08_iDataGridWidth As Integer
	Protected _A09_iDataGridHeight As Integer
	Protected _A10_iDataHeaderHeight As Integer
 	Protected _A11_iDataRowHeight As Integer 
 	Protected _A12_bTaoDa As Boolean 

	''' <summary>
	''' The copy is shallow via MemberwiseClone: value fields are duplicated, but reference fields,
	''' including pnl and _Nuke, are shared with the original. Moving the copy's panel or editing
	''' through the copy's Nuke() therefore acts on the same objects the original uses.
	''' </summary>
	Public Function Clone() As TemplateInfo
		Return DirectCast(MemberwiseClone(), TemplateInfo)
	End Function
	''' <summary>
	''' Returns the one PropertyNuke created with this instance, so writes through it go through
	''' these properties and geometry changes still reach pnl.
	''' </summary>
	Public Function Nuke() As PropertyNuke
		Return _Nuke
	End Function
	''' <summary>
	''' Shared accessor for the PropertyName built with True, whose strings are the property names
	''' themselves, e.g. PN().A05_iPageWay gives "A05_iPageWay".
	''' </summary>
	Public Shared Function PN() As PropertyName
		Return _PN
	End Function
	''' <summary>
	''' Shared accessor for the PropertyName built with False, which returns the display label for
	''' each property instead of its name.
	''' </summary>
	Public Shared Function PM() As PropertyName
		Return _PM
	End Function



	Public Property A01_TemplateId() As Integer
		Get
			Return _A01_TemplateId
		End Get
		Set(ByVal value As Integer)
			_A01_TemplateId = value
		End Set
	End Property
	Public Property A02_cReportId() As String
		Get
			Return _A02_cReportId
		End Get
		Set(ByVal value As String)
			_A02_cReportId = value
		End Set
	End Property
	Public Property A03_cTemplateName() As String
		Get
			Return _A03_cTemplateName
		End Get
		Set(ByVal value As String)
			_A03_cTemplateName = value
		End Set
	End Property
	Public Property A04_cPageName() As String
		Get
			Return _A04_cPageName
		End Get
		Set(ByVal value As String)
			_A04_cPageName = value
		End Set
	End Property
	Public Property A05_iPageWay() As Integer
		Get
			Return _A05_iPageWay
		End Get
		Set(ByVal value As Integer)
			_A05_iPageWay = value
		End Set
	End Property
	Public Property A06_iDataGridLeft() As Integer
		Get
			Return _A06_iDataGridLeft
		End Get
		Set(ByVal value As Integer)
			_A06_iDataGridLeft = value
			' The field is stored first; setting pnl.Left then raises LocationChanged, whose
			' handler rewrites both left and top from the panel with the same values, so field and
			' panel end up equal.
			pnl.Left = value
		End Set
	End Property
	Public Property A07_iDataGridTop() As Integer
		Get
			Return _A07_iDataGridTop
		End Get
		Set(ByVal value As Integer)
			_A07_iDataGridTop = value
			pnl.Top = value
		End Set
	End Property
	Public Property A08_iDataGridWidth() As Integer
		Get
			Return _A08_iDataGridWidth
		End Get
		Set(ByVal value As Integer)
			_A08_iDataGridWidth = value
			' Raises SizeChanged, whose handler re-reads width and height from the panel, so the
			' panel is the last word for both fields.
			pnl.Width = value
		End Set
	End Property
	Public Property A09_iDataGridHeight() As Integer
		Get
			Return _A09_iDataGridHeight
		End Get
		Set(ByVal value As Integer)
			_A09_iDataGridHeight = value
			pnl.Height = value
		End Set
	End Property
	Public Property A10_iDataHeaderHeight() As Integer
		Get
			Return _A10_iDataHeaderHeight
		End Get
		Set(ByVal value As Integer)
			_A10_iDataHeaderHeight = value
		End Set
	End Property
 	Public Property A11_iDataRowHeight() As Integer 
 		Get 
 			Return _A11_iDataRowHeight 
 		End Get 
 		Set(ByVal value As Integer) 
 			_A11_iDataRowHeight = value 
 		End Set 
 	End Property 
 	Public Property A12_bTaoDa() As Boolean 
 		Get 
 			Return _A12_bTaoDa 
 		End Get 
 		Set(ByVal value As Boolean) 
 			_A12_bTaoDa = value 
 		End Set 
 	End Property 

	''' <summary>
	''' Panel representing the data grid area on screen; being WithEvents, it feeds the two handlers
	''' below, which keep the four geometry fields synchronized with it.
	''' </summary>
	Public WithEvents pnl As New Panel()

	''' <summary>
	''' Writes the backing fields directly rather than through the properties, so a panel move does
	''' not set the panel again and loop back here.
	''' </summary>
	Private Sub pnl_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl.LocationChanged
		_A06_iDataGridLeft = pnl.Left
		_A07_iDataGridTop = pnl.Top
	End Sub

	''' <summary>
	''' Covers resizes from any source, such as a layout or the user changing the panel, not only
	''' the width and height setters above.
	''' </summary>
	Private Sub pnl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl.SizeChanged
		_A08_iDataGridWidth = pnl.Width
		_A09_iDataGridHeight = pnl.Height
	End Sub

	''' <summary>
	''' Created once per instance by the field initializer with Me as its target; Nuke() always
	''' hands out this same object.
	''' </summary>
	Protected _Nuke As New PropertyNuke(Me)
	''' <summary>
	''' Shared by all instances: _PN yields property names (flag True), and _PM yields display
	''' labels (flag False).
	''' </summary>
	Protected Shared _PN As New PropertyName(True)
	Protected Shared _PM As New PropertyName(False)

	''' <summary>
	''' Field initializers, including pnl, run before this body, so the panel exists and its
	''' handlers are attached. The assignments below raise its events and leave the fields at left
	''' 50, top 200, width 600, height 400.
	''' </summary>
	Public Sub New()
		With pnl
			.BorderStyle = BorderStyle.FixedSingle
			.Top = 200
			.Left = 50
			.Width = 600
			.Height = 400
		End With
	End Sub

	''' <summary>
	''' Each property reads and writes the same-named property on the owning TemplateInfo, so
	''' setting A08_iDataGridWidth here also resizes that object's pnl.
	''' </summary>
	Public Class PropertyNuke
		Private mdl As TemplateInfo
		Friend Sub New(ByVal mdl As TemplateInfo)
			Me.mdl = mdl
		End Sub
		Public Property A01_TemplateId() As Integer
			Get
				Return Me.mdl.A01_TemplateId
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A01_TemplateId = value
			End Set
		End Property
		Public Property A02_cReportId() As String
			Get
				Return Me.mdl.A02_cReportId
			End Get
			Set(ByVal value As String)
				Me.mdl.A02_cReportId = value
			End Set
		End Property
		Public Property A03_cTemplateName() As String
			Get
				Return Me.mdl.A03_cTemplateName
			End Get
			Set(ByVal value As String)
				Me.mdl.A03_cTemplateName = value
			End Set
		End Property
		Public Property A04_cPageName() As String
			Get
				Return Me.mdl.A04_cPageName
			End Get
			Set(ByVal value As String)
				Me.mdl.A04_cPageName = value
			End Set
		End Property
		Public Property A05_iPageWay() As Integer
			Get
				Return Me.mdl.A05_iPageWay
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A05_iPageWay = value
			End Set
		End Property
		Public Property A06_iDataGridLeft() As Integer
			Get
				Return Me.mdl.A06_iDataGridLeft
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A06_iDataGridLeft = value
			End Set
		End Property
		Public Property A07_iDataGridTop() As Integer
			Get
				Return Me.mdl.A07_iDataGridTop
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A07_iDataGridTop = value
			End Set
		End Property
		Public Property A08_iDataGridWidth() As Integer
			Get
				Return Me.mdl.A08_iDataGridWidth
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A08_iDataGridWidth = value
			End Set
		End Property
		Public Property A09_iDataGridHeight() As Integer
			Get
				Return Me.mdl.A09_iDataGridHeight
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A09_iDataGridHeight = value
			End Set
		End Property
		Public Property A10_iDataHeaderHeight() As Integer
			Get
				Return Me.mdl.A10_iDataHeaderHeight
			End Get
			Set(ByVal value As Integer)
				Me.mdl.A10_iDataHeaderHeight = value
			End Set
		End Property
 		Public Property A11_iDataRowHeight() As Integer 
 			Get 
 				Return Me.mdl.A11_iDataRowHeight 
 			End Get 
 			Set(ByVal value As Integer) 
 				Me.mdl.A11_iDataRowHeight = value 
 			End Set 
 		End Property 
 		Public Property A12_bTaoDa() As Boolean 
 			Get 
 				Return Me.mdl.A12_bTaoDa 
 			End Get 
 			Set(ByVal value As Boolean) 
 				Me.mdl.A12_bTaoDa = value 
 			End Set 
 		End Property 
	End Class	
	''' <summary>
	''' Each read-only property returns one of two fixed strings for its matching TemplateInfo
	''' property: the property name when bType is True, otherwise a display label.
	''' </summary>
	Public Class PropertyName
		Private bType As Boolean
		Friend Sub New(ByVal bType As Boolean)
			Me.bType = bType
		End Sub
		Public ReadOnly Property A01_TemplateId() As String
			Get
				' IIf evaluates both constant arguments and returns Object, hence the CStr around
				' it.
				Return CStr(IIf(bType, "A01_TemplateId", "模板标识"))
			End Get
		End Property
		Public ReadOnly Property A02_cReportId() As String
			Get
				Return CStr(IIf(bType, "A02_cReportId", "报表标识"))
			End Get
		End Property
		Public ReadOnly Property A03_cTemplateName() As String
			Get
				Return CStr(IIf(bType, "A03_cTemplateName", "模板名"))
			End Get
		End Property
		Public ReadOnly Property A04_cPageName() As String
			Get
				Return CStr(IIf(bType, "A04_cPageName", "纸张名称"))
			End Get
		End Property
		Public ReadOnly Property A05_iPageWay() As String
			Get
				Return CStr(IIf(bType, "A05_iPageWay", "纸张方向"))
			End Get
		End Property
		Public ReadOnly Property A06_iDataGridLeft() As String
			Get
				Return CStr(IIf(bType, "A06_iDataGridLeft", "表格左坐标"))
			End Get
		End Property
		Public ReadOnly Property A07_iDataGridTop() As String
			Get
				Return CStr(IIf(bType, "A07_iDataGridTop", "表格上坐标"))
			End Get
		End Property
		Public ReadOnly Property A08_iDataGridWidth() As String
			Get
				Return CStr(IIf(bType, "A08_iDataGridWidth", "表格宽度"))
			End Get
		End Property
		Public ReadOnly Property A09_iDataGridHeight() As String
			Get
				Return CStr(IIf(bType, "A09_iDataGridHeight", "表格高度"))
			End Get
		End Property
		Public ReadOnly Property A10_iDataHeaderHeight() As String
			Get
				Return CStr(IIf(bType, "A10_iDataHeaderHeight", "表格标题高度"))
			End Get
		End Property
 		Public ReadOnly Property A11_iDataRowHeight() As String 
 			Get 
 				Return CStr(IIf(bType, "A11_iDataRowHeight", "表格行高")) 
 			End Get 
 		End Property 
 		Public ReadOnly Property A12_bTaoDa() As String 
 			Get 
 				Return CStr(IIf(bType, "A12_bTaoDa", "是否套打")) 
 			End Get 
 		End Property 
	End Class
End Class

	''' <summary>
	''' Holds templates in insertion order; both lookups scan the whole list from the start.
	''' </summary>
	Friend Class TemplateInfoCollection
		Inherits System.Collections.ObjectModel.Collection(Of TemplateInfo)

		''' <summary>
		''' Returns a new collection holding the same TemplateInfo objects whose report id equals
		''' cReportId after both sides are trimmed and lower-cased, e.g. " RPT1 " matches "rpt1".
		''' With no match the result is empty, never Nothing. Trim turns a Nothing id into an empty
		''' string, so it matches an empty cReportId.
		''' </summary>
		Public ReadOnly Property byReportId(ByVal cReportId As String) As TemplateInfoCollection
			Get
				Dim mdlSub As Print.Model.TemplateInfo
				Dim mdls As New TemplateInfoCollection()
				For Each mdlSub In Me
					If Trim(mdlSub.A02_cReportId).ToLower() = Trim(cReportId).ToLower() Then
						mdls.Add(mdlSub)
					End If
				Next
				Return mdls
			End Get
		End Property

		''' <summary>
		''' Returns the first template whose id equals TemplateId, or Nothing when none does; a
		''' later template with the same id is never returned.
		''' </summary>
		Public ReadOnly Property byTemplateId(ByVal TemplateId As Integer) As TemplateInfo
			Get
				Dim mdlSub As TemplateInfo = Nothing
				For Each _mdlSub As TemplateInfo In Me
					If _mdlSub.A01_TemplateId = TemplateId Then
						mdlSub = _mdlSub
						Exit For
					End If
				Next
				Return mdlSub
			End Get
		End Property

	End Class
End Namespace
