Imports System.ComponentModel

''' <summary>
''' A captioned input box: the caption on the left, the text box, and on the right a button that
''' raises ZoomClick (or opens a calendar for dates). Text is what the box shows; Value holds the
''' other half, such as the code behind a picked name. Tag is a bag of settings read by key.
''' </summary>
Public Class MyTextBox
    Inherits UserControl

    Friend lbl As New Label
    ''' <summary>
    ''' The inner TextBox holds what the user sees and types; Text, Focus, SelectionStart and
    ''' PasswordChar all act on it, and the grid editor styles and selects it directly.
    ''' </summary>
    Friend WithEvents txt As New TextBox
    Friend WithEvents btn As New Button
    Private _TextBoxType As TextBoxType = TextBoxType.TypeNormal
    Private _Value As Object
    Private _Tag As New Hashtable
    ''' <summary>
    ''' OnLayout reads this delegate, so attaching the first ZoomClick handler is enough to show the
    ''' button even on a TypeNormal box.
    ''' </summary>
    Private _ZoomClick As EventHandler

    ''' <summary>Raised when the user has finished typing: Enter, or leaving a changed box.</summary>
    Public Event EndEdit As EventHandler
    Public Event ValueChanged As EventHandler
    ''' <summary>Raised by the zoom button; a handler attached here also shows the button.</summary>
    Public Custom Event ZoomClick As EventHandler
        AddHandler(ByVal value As EventHandler)
            ' The relayout shows the button at once; after the last handler is removed the
            ' delegate is Nothing and the button hides again unless the type is TypeTime or
            ' TypeZoom.
            _ZoomClick = DirectCast([Delegate].Combine(_ZoomClick, value), EventHandler)
            PerformLayout()
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            _ZoomClick = DirectCast([Delegate].Remove(_ZoomClick, value), EventHandler)
            PerformLayout()
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            If _ZoomClick IsNot Nothing Then _ZoomClick.Invoke(sender, e)
        End RaiseEvent
    End Event

    Public Sub New()
        lbl.AutoSize = True
        txt.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        btn.Text = "..."
        btn.Font = New Font(FontFamily.GenericSansSerif, 7)
        ' Tab skips the button and goes from this box to the next control.
        btn.TabStop = False
        Controls.AddRange(New Windows.Forms.Control() {txt, btn, lbl})
        Size = New Size(167, 21)
    End Sub

    Public Property Caption() As String
        Get
            Return lbl.Text
        End Get
        Set(ByVal value As String)
            lbl.Text = value
            PerformLayout()
        End Set
    End Property

    Public Property CaptionColor() As Color
        Get
            Return lbl.ForeColor
        End Get
        Set(ByVal value As Color)
            lbl.ForeColor = value
        End Set
    End Property

    Public Property TextBoxType() As TextBoxType
        Get
            Return _TextBoxType
        End Get
        Set(ByVal value As TextBoxType)
            _TextBoxType = value
            ' ForbidChinese turns the input method off, and txt_KeyPress also drops any character
            ' above 127; every other type returns ImeMode to Inherit.
            txt.ImeMode = If(value = TextBoxType.ForbidChinese, ImeMode.Disable, ImeMode.Inherit)
            PerformLayout()
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            ' Field initializers run after the base constructor, so until txt exists Text reads
            ' and writes the base property.
            If txt Is Nothing Then Return MyBase.Text
            Return txt.Text
        End Get
        Set(ByVal value As String)
            If txt Is Nothing Then MyBase.Text = value : Return
            ' Dates are kept as yyyy-MM-dd, which CDate reads back in any culture.
            If _TextBoxType = TextBoxType.TypeTime AndAlso IsDate(value) Then value = Format(CDate(value), "yyyy-MM-dd")
            txt.Text = value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal value As Object)
            ' Object.Equals copes with Nothing on either side, so setting the same value again
            ' raises nothing; a boxed 1 and the string "1" are not equal and do raise
            ' ValueChanged.
            Dim changed As Boolean = Not Object.Equals(_Value, value)
            _Value = value
            If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property PasswordChar() As Char
        Get
            Return txt.PasswordChar
        End Get
        Set(ByVal value As Char)
            txt.PasswordChar = value
        End Set
    End Property

    Public Property SelectionStart() As Integer
        Get
            Return txt.SelectionStart
        End Get
        Set(ByVal value As Integer)
            txt.SelectionStart = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the control's own border so the setting lands on the inner text box; the grid editor
    ''' sets None here.
    ''' </summary>
    Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return txt.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            txt.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer so the Hashtable is never serialized; each instance starts with its
    ''' own empty table.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Tag() As Hashtable
        Get
            Return _Tag
        End Get
        Set(ByVal value As Hashtable)
            _Tag = value
        End Set
    End Property

    ''' <summary>
    ''' Only a call through a MyTextBox reference reaches this and focuses the inner text box; the
    ''' grid uses the base Focus, which is why the editor overrides OnGotFocus.
    ''' </summary>
    Public Shadows Function Focus() As Boolean
        Return txt.Focus()
    End Function

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Layout can run before the field initializers have created the child controls.
        If btn Is Nothing Then Return
        Dim showButton As Boolean = _TextBoxType = TextBoxType.TypeTime OrElse _TextBoxType = TextBoxType.TypeZoom OrElse _ZoomClick IsNot Nothing
        ' With Width 167, a caption of preferred width 30 and the button shown: left is 32, the
        ' button sits at x 143 with width 24, and the text box gets x 32 and width 111.
        Dim left As Integer = If(lbl.Text = "", 0, lbl.PreferredWidth + 2)
        Dim buttonWidth As Integer = If(showButton, 24, 0)
        lbl.Visible = lbl.Text <> ""
        lbl.Location = New Point(0, Math.Max(0, (Height - lbl.Height) \ 2))
        btn.Visible = showButton
        btn.SetBounds(Width - buttonWidth, 0, buttonWidth, Height)
        txt.SetBounds(left, Math.Max(0, (Height - txt.Height) \ 2), Math.Max(0, Width - left - buttonWidth), txt.Height)
    End Sub

    Protected Overridable Sub OnZoomClick()
        RaiseEvent ZoomClick(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Modified is cleared first, so a later Validated or Enter on unchanged text does not raise
    ''' EndEdit a second time.
    ''' </summary>
    Private Sub DoEndEdit()
        txt.Modified = False
        ' Going through Me.Text rewrites a valid date as yyyy-MM-dd; text that is not a date is
        ' left exactly as typed.
        If _TextBoxType = TextBoxType.TypeTime AndAlso IsDate(txt.Text) Then Me.Text = txt.Text
        RaiseEvent EndEdit(Me, EventArgs.Empty)
    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn.Click
        If _TextBoxType <> TextBoxType.TypeTime Then
            OnZoomClick()
            Return
        End If
        ' The calendar opens just under the box and starts on the typed date when it parses.
        Dim cal As New MonthCalendar
        cal.MaxSelectionCount = 1
        If IsDate(txt.Text) Then cal.SetDate(CDate(txt.Text))
        Dim drop As New ToolStripDropDown
        drop.Items.Add(New ToolStripControlHost(cal))
        AddHandler cal.DateSelected, Sub(s As Object, ev As DateRangeEventArgs)
                                         drop.Close()
                                         ' The Date is converted to a string and the Text setter
                                         ' reformats it; EndEdit is then raised even though
                                         ' nothing was typed.
                                         Me.Text = ev.Start
                                         DoEndEdit()
                                     End Sub
        drop.Show(Me, New Point(0, Height))
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
        ' Enter on a box whose text has not changed raises nothing.
        If e.KeyCode = Keys.Enter AndAlso txt.Modified Then DoEndEdit()
    End Sub

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt.KeyPress
        If _TextBoxType = TextBoxType.ForbidChinese AndAlso AscW(e.KeyChar) > 127 Then e.Handled = True
    End Sub

    Private Sub txt_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txt.Validated
        If txt.Modified Then DoEndEdit()
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt.TextChanged
        ' Forwards typing as this control's TextChanged, which the grid editor overrides to mark
        ' the cell dirty.
        OnTextChanged(e)
    End Sub

    Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt.GotFocus
        ' Forwarded so the control's GotFocus handlers and the editor's override also run when the
        ' inner box gets focus directly.
        OnGotFocus(e)
    End Sub
End Class
