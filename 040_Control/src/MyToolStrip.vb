''' <summary>
''' The toolbar of every screen. It carries the built-in buttons T01..T21 and seven spare ones
''' (TDefine1..7), all hidden until a form shows the ones it uses. Clicking Add or Change moves it
''' into that edit state before the form hears the click; the form puts it back into Browse when
''' the edit is saved, cancelled or refused. Browse enables the record buttons and disables
''' Save, Cancel and the row buttons; an edit state does the reverse.
''' </summary>
Public Class MyToolStrip
    Inherits ToolStrip

    Public Enum ToolStripState
        Browse = 0
        Add = 1
        Change = 2
    End Enum

    ''' <summary>Every click on any MyToolStrip, for the main program's operation log.</summary>
    Public Shared Event myItemClick(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
    Public Event StateChanged As EventHandler

    Private _State As ToolStripState = ToolStripState.Browse
    Public ReadOnly Property T01_PrintPreview As ToolStripItem = NewButton("T01_PrintPreview", "预览")
    Public ReadOnly Property T02_Export As ToolStripItem = NewButton("T02_Export", "输出")
    Public ReadOnly Property T03_Add As ToolStripItem = NewButton("T03_Add", "增加")
    Public ReadOnly Property T04_Change As ToolStripItem = NewButton("T04_Change", "修改")
    Public ReadOnly Property T05_Delete As ToolStripItem = NewButton("T05_Delete", "删除")
    Public ReadOnly Property T06_Save As ToolStripItem = NewButton("T06_Save", "保存")
    Public ReadOnly Property T07_Cancel As ToolStripItem = NewButton("T07_Cancel", "放弃")
    Public ReadOnly Property T08_First As ToolStripItem = NewButton("T08_First", "首张")
    Public ReadOnly Property T09_Previous As ToolStripItem = NewButton("T09_Previous", "上张")
    Public ReadOnly Property T10_Next As ToolStripItem = NewButton("T10_Next", "下张")
    Public ReadOnly Property T11_Last As ToolStripItem = NewButton("T11_Last", "末张")
    Public ReadOnly Property T12_Place As ToolStripItem = NewButton("T12_Place", "定位")
    Public ReadOnly Property T13_Filter As ToolStripItem = NewButton("T13_Filter", "过滤")
    Public ReadOnly Property T14_AddRow As ToolStripItem = NewButton("T14_AddRow", "增行")
    Public ReadOnly Property T15_InsertRow As ToolStripItem = NewButton("T15_InsertRow", "插行")
    Public ReadOnly Property T16_DeleteRow As ToolStripItem = NewButton("T16_DeleteRow", "删行")
    Public ReadOnly Property T17_Check As ToolStripItem = NewButton("T17_Check", "审核")
    Public ReadOnly Property T19_Close As ToolStripItem = NewButton("T19_Close", "关闭")
    Public ReadOnly Property T20_Refresh As ToolStripItem = NewButton("T20_Refresh", "刷新")
    Public ReadOnly Property T21_Exit As ToolStripItem = NewButton("T21_Exit", "退出")
    Public ReadOnly Property TDefine1 As ToolStripItem = NewButton("TDefine1", "自定义1")
    Public ReadOnly Property TDefine2 As ToolStripItem = NewButton("TDefine2", "自定义2")
    Public ReadOnly Property TDefine3 As ToolStripItem = NewButton("TDefine3", "自定义3")
    Public ReadOnly Property TDefine4 As ToolStripItem = NewButton("TDefine4", "自定义4")
    Public ReadOnly Property TDefine5 As ToolStripItem = NewButton("TDefine5", "自定义5")
    Public ReadOnly Property TDefine6 As ToolStripItem = NewButton("TDefine6", "自定义6")
    Public ReadOnly Property TDefine7 As ToolStripItem = NewButton("TDefine7", "自定义7")

    Public Sub New()
        MyBase.New()
        Items.AddRange(New ToolStripItem() {T01_PrintPreview, T02_Export, T03_Add, T04_Change, T05_Delete, _
            T06_Save, T07_Cancel, T08_First, T09_Previous, T10_Next, T11_Last, T12_Place, T13_Filter, _
            T14_AddRow, T15_InsertRow, T16_DeleteRow, T17_Check, T19_Close, TDefine1, TDefine2, TDefine3, _
            TDefine4, TDefine5, TDefine6, TDefine7, T20_Refresh, T21_Exit})
        ' Windows gives a click on a button in the overflow to the strip; Mono gives it to the overflow only.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then AddHandler OverflowButton.DropDown.ItemClicked, Sub(s, e) OnItemClicked(e)
        ApplyState()
    End Sub

    Private Shared Function NewButton(ByVal name As String, ByVal text As String) As ToolStripItem
        Dim b As New ToolStripButton(text)
        b.Name = name
        b.Visible = False
        Return b
    End Function

    Public Property State() As ToolStripState
        Get
            Return _State
        End Get
        Set(ByVal value As ToolStripState)
            Dim changed As Boolean = value <> _State
            _State = value
            ApplyState()
            If changed Then RaiseEvent StateChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>Mono's ToolStrip shows no items in Flow layout, so there the strip keeps one row.</summary>
    Public Shadows Property LayoutStyle() As ToolStripLayoutStyle
        Get
            Return MyBase.LayoutStyle
        End Get
        Set(ByVal value As ToolStripLayoutStyle)
            If value = ToolStripLayoutStyle.Flow AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then value = ToolStripLayoutStyle.HorizontalStackWithOverflow
            MyBase.LayoutStyle = value
        End Set
    End Property

    ''' <summary>
    ''' A designer's Flow strip is written with height 0, which Windows grows to fit the buttons; Mono
    ''' keeps the 0 and the strip is not seen, so there it takes its own height.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        If height = 0 AndAlso AutoSize Then height = GetPreferredSize(Size.Empty).Height
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
    ''' <summary>The voucher's checked and closed flags, as the designers set them.</summary>
    Public Property Checked() As Boolean
    Public Property Closed() As Boolean

    Private Sub ApplyState()
        Dim editing As Boolean = _State <> ToolStripState.Browse
        For Each b As ToolStripItem In New ToolStripItem() {T06_Save, T07_Cancel, T14_AddRow, T15_InsertRow, T16_DeleteRow}
            b.Enabled = editing
        Next
        For Each b As ToolStripItem In New ToolStripItem() {T03_Add, T04_Change, T05_Delete, T08_First, T09_Previous, T10_Next, T11_Last, T12_Place, T17_Check, T19_Close}
            b.Enabled = Not editing
        Next
    End Sub

    Protected Overrides Sub OnItemClicked(ByVal e As ToolStripItemClickedEventArgs)
        ' Logged first: the form may close itself on this click.
        RaiseEvent myItemClick(Me, e)
        If e.ClickedItem Is T03_Add Then
            State = ToolStripState.Add
        ElseIf e.ClickedItem Is T04_Change Then
            State = ToolStripState.Change
        End If
        MyBase.OnItemClicked(e)
    End Sub

End Class
