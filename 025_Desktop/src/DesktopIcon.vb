''' <summary>
''' A shortcut on the desktop: a blank placeholder picture with the caption under it. Tag holds
''' the menu path it opens.
''' </summary>
Public Class DesktopIcon
    Inherits UserControl

    ''' <summary>
    ''' The 72x64 size fits a 32-pixel picture box drawn from y 4 to 36. It leaves Height - 40 = 24
    ''' pixels for the caption strip that starts at y 40.
    ''' </summary>
    Public Sub New()
        Me.Size = New Size(72, 64)
        ' With ResizeRedraw, a resize repaints the whole control, so the picture box stays centred
        ' at the new width.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Private _Caption As String = ""
    Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
            ' Invalidate queues a repaint, so a new caption shows without waiting for some other
            ' redraw.
            Invalidate()
        End Set
    End Property

    Private _CaptionForeColor As Color = Color.Black
    Public Property CaptionForeColor() As Color
        Get
            Return _CaptionForeColor
        End Get
        Set(ByVal value As Color)
            _CaptionForeColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Integer division centres the box horizontally. At the default width 72 it is drawn at x
        ' = (72 - 32) \ 2 = 20.
        e.Graphics.DrawRectangle(Pens.Gray, (Width - 32) \ 2, 4, 32, 32)
        Dim rc As New Rectangle(0, 40, Width, Height - 40)
        ' The caption wraps across the full width below the box. Text that still does not fit in
        ' the strip ends in an ellipsis.
        TextRenderer.DrawText(e.Graphics, _Caption, Font, rc, _CaptionForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
    End Sub
End Class
