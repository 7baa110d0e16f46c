' Lets the user select, move and resize the child controls of a host control with the mouse.
' Assigning ParentObject hooks the host's events, which drive a rubber-band selection. It also
' hooks each direct child's events, which drive click selection, dragging and edge resizing,
' applied to all selected controls through the base offset methods. After each change
' SignChooseControls repaints the children and draws handles over the selection. MouseDownPoint is
' shared: host handlers store it in host coordinates, and child handlers store it in the clicked
' child's coordinates.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Partial Public Class Designer
    Inherits DesignControl.DesignerBase
    Const GridSize As Integer = 6
    Dim MouseDownPoint As New Point()
    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow the host last assigned.
    ''' </summary>
    Private WithEvents Parent As Control
    ''' <summary>
    ''' Hooks are removed from the old host's children before the switch and added to the new host's
    ''' children after it; only direct children are hooked.
    ''' </summary>
    Public Property ParentObject() As Control
        Get
            Return Me._ParentObject
        End Get
        Set(ByVal value As Control)
            If Me._ParentObject IsNot Nothing Then
                For Each ct As Control In Me._ParentObject.Controls
                    RemoveHandle(ct)
                Next
            End If
            Me._ParentObject = value
            Me.Parent = value
            If Me._ParentObject IsNot Nothing Then
                For Each ct As Control In Me._ParentObject.Controls
                    AddHandle(ct)
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Removing first keeps a re-added control from having its handlers attached twice.
    ''' </summary>
    Private Sub _ParentObject_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Parent.ControlAdded
        RemoveHandle(e.Control)
        AddHandle(e.Control)
    End Sub
    Private Sub _ParentObject_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Parent.ControlRemoved
        RemoveHandle(e.Control)
    End Sub
    Private Sub RemoveHandle(ByVal con As Control)
        RemoveHandler con.MouseMove, AddressOf con_MouseMove
        RemoveHandler con.MouseLeave, AddressOf con_MouseLeave
        RemoveHandler con.MouseDown, AddressOf con_MouseDown
        RemoveHandler con.MouseUp, AddressOf con_MouseUp
    End Sub
    Private Sub AddHandle(ByVal con As Control)
        AddHandler con.MouseMove, AddressOf con_MouseMove
        AddHandler con.MouseLeave, AddressOf con_MouseLeave
        AddHandler con.MouseDown, AddressOf con_MouseDown
        AddHandler con.MouseUp, AddressOf con_MouseUp
    End Sub
    ''' <summary>
    ''' Refreshing every child erases earlier handles, since CreateGraphics drawing is lost on
    ''' repaint; only the current selection is then redrawn.
    ''' </summary>
    Protected Overrides Sub SignChooseControls()
        For Each con As Control In ParentObject.Controls
            con.Refresh()
        Next
        For Each ct As Control In Me.SelectedObjects
            DrawControl(ct)
        Next
    End Sub
    Private Sub DrawControl(ByVal con As Control)
        ' The primary selection gets filled handles, others get outlined ones.
        If con Is SelectedObject Then
            DrawControl(con, True)
        Else
            DrawControl(con, False)
        End If
    End Sub
    Private Sub DrawControl(ByVal con As Control, ByVal bFill As Boolean)
        ' Handles sit at the corners and edge midpoints, inside the control's own area.
        Dim R As Integer = con.Width - 6
        Dim B As Integer = con.Height - 6
        ' Example: a 100 by 40 control gives R 94 and B 34, so handles start at x 0, 47, 94 and y
        ' 0, 17, 34, and the outer ones end at the right and bottom edges.
        Dim Ps() As Point = {New Point(0, 0), New Point(R \ 2, 0), New Point(R, 0), New Point(0, B \ 2), _
                             New Point(R, B \ 2), New Point(0, B), New Point(R \ 2, B), New Point(R, B)}
        DrawControl(con, Ps, bFill)
    End Sub
    Private Sub DrawControl(ByVal con As Control, ByVal Ps() As Point, ByVal bFill As Boolean)
        ' Repainting first wipes handles drawn earlier, so moved or resized controls keep no stale
        ' squares.
        con.Refresh()
        Dim g As Graphics = con.CreateGraphics()
        For Each P As Point In Ps
            If bFill Then
                g.FillRectangle(Brushes.Blue, P.X, P.Y, 5, 5)
            Else
                g.DrawRectangle(Pens.Blue, P.X, P.Y, 5, 5)
            End If
        Next
        g.Dispose()
    End Sub
    Private Sub _ParentObject_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Parent.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Start of a rubber band, in host coordinates.
            MouseDownPoint.X = e.X
            MouseDownPoint.Y = e.Y
        End If
    End Sub
    Private Sub _ParentObject_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Parent.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim g As Graphics = ParentObject.CreateGraphics()
            ' Clearing the whole surface erases the previous band.
            g.Clear(ParentObject.BackColor)
            ' Normalising lets the band be dragged in any direction: a press at (50, 80) and the
            ' pointer at (20, 100) give X 20, Y 80, W 30, H 20.
            Dim X As Integer = CInt(IIf(MouseDownPoint.X < e.X, MouseDownPoint.X, e.X))
            Dim Y As Integer = CInt(IIf(MouseDownPoint.Y < e.Y, MouseDownPoint.Y, e.Y))
            Dim W As Integer = Math.Abs(MouseDownPoint.X - e.X)
            Dim H As Integer = Math.Abs(MouseDownPoint.Y - e.Y)
            Dim bound As Rectangle = New Rectangle(X, Y, W, H)
            g.DrawRectangle(Pens.Black, bound)
            g.Dispose()
        End If
    End Sub
    Private Sub _ParentObject_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Parent.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim X As Integer = CInt(IIf(MouseDownPoint.X < e.X, MouseDownPoint.X, e.X))
            Dim Y As Integer = CInt(IIf(MouseDownPoint.Y < e.Y, MouseDownPoint.Y, e.Y))
            Dim W As Integer = Math.Abs(MouseDownPoint.X - e.X)
            Dim H As Integer = Math.Abs(MouseDownPoint.Y - e.Y)
            Dim bound As Rectangle = New Rectangle(X, Y, W, H)
            ' The visible children the band touches replace the whole selection, and the first of
            ' them becomes primary.
            Me._SelectedObjects = getControls_byRectangle(ParentObject, bound)
            If _SelectedObjects.ExistItem Then
                Me._SelectedObject = _SelectedObjects(0)
            Else
                Me._SelectedObject = Nothing
            End If
            ParentObject.Refresh()
            SignChooseControls()
        End If
    End Sub
    Private Function getControls_byRectangle(ByVal Parent As Control, ByVal rect As Rectangle) As ConCollection
        Dim result As New ConCollection
        For Each con As Control In Parent.Controls
            If isChoosed(con, rect) And con.Visible Then result.Add(con)
        Next
        Return result
    End Function
    ''' <summary>
    ''' A child is chosen when a band corner lies inside the child or a child corner lies inside the
    ''' band; otherwise the implicit False is returned.
    ''' </summary>
    Private Function isChoosed(ByVal con As Control, ByVal rect As Rectangle) As Boolean
        Dim rect2 As Rectangle = New Rectangle(con.Left, con.Top, con.Width, con.Height)
        If isChoosed(rect, rect2) Then Return True
        If isChoosed(rect2, rect) Then Return True
    End Function
    Private Function isChoosed(ByVal rect1 As Rectangle, ByVal rect2 As Rectangle) As Boolean
        Dim C1 As New Point(rect1.X, rect1.Y)
        Dim C2 As New Point(rect1.X + rect1.Width, rect1.Y)
        Dim C3 As New Point(rect1.X, rect1.Y + rect1.Height)
        Dim C4 As New Point(rect1.X + rect1.Width, rect1.Y + rect1.Height)
        If isChoosed(C1, rect2) Then Return True
        If isChoosed(C2, rect2) Then Return True
        If isChoosed(C3, rect2) Then Return True
        If isChoosed(C4, rect2) Then Return True
    End Function
    Private Function isChoosed(ByVal P As Point, ByVal rect As Rectangle) As Boolean
        ' Strict comparisons leave a corner lying exactly on an edge outside.
        If P.X > rect.X And P.X < rect.X + rect.Width And P.Y > rect.Y And P.Y < rect.Y + rect.Height Then Return True
    End Function
    Dim bChangeSize As Boolean
    Dim bMoveLocation As Boolean
    Private Sub con_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim con As Control = CType(sender, Control)

            ' Only selected controls react; others must be clicked first.
            If Not SelectedObjects.Contains(con) Then Exit Sub
            If bChangeSize Then
                ' The pointer's distance past the right or bottom edge is the size change: width
                ' 100 with the pointer at x 104 widens every selected control by 4.
                Dim X As Integer = e.X - con.Width
                Dim Y As Integer = e.Y - con.Height
                ' The cursor chosen while hovering decides whether width or height changes.
                If con.Cursor = Cursors.SizeWE Then
                    OffsetWidth(X)
                ElseIf con.Cursor = Cursors.SizeNS Then
                    OffsetHeight(Y)
                End If
                SignChooseControls()
            ElseIf bMoveLocation And (con.Cursor = Cursors.Default Or con.Cursor = Cursors.SizeAll) Then
                ' Moves by the offset from the press point; since the control then moves under the
                ' pointer, each event measures afresh, so a press at (10, 10) and the pointer at
                ' (13, 10) shift all selected controls 3 pixels right.
                Dim X As Integer = e.X - MouseDownPoint.X
                Dim Y As Integer = e.Y - MouseDownPoint.Y
                OffsetLeft(X)
                OffsetTop(Y)
                SignChooseControls()
            Else
                ' Within 6 pixels of the right edge offers width resizing, within 6 of the bottom
                ' edge height resizing, else moving; the right edge is tested first, so the
                ' bottom-right corner resizes width.
                If e.X > con.Width - 6 Then
                    con.Cursor = Cursors.SizeWE
                ElseIf e.Y > con.Height - 6 Then
                    con.Cursor = Cursors.SizeNS
                Else
                    con.Cursor = Cursors.SizeAll

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub con_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim con As Control = CType(sender, Control)
        con.Cursor = Cursors.Default
    End Sub
    Private Sub con_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim con As Control = CType(sender, Control)
            ' An already selected control just becomes primary, keeping a multiple selection
            ' intact for dragging; otherwise Ctrl or Shift adds it and a plain click replaces the
            ' selection.
            If SelectedObjects.Contains(CType(sender, Control)) Then
                Me.SelectedObject = CType(sender, Control)
            Else
                If Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.ShiftKeyDown Then
                    Me.SelectedObjects.Clear()
                End If
                Me.SelectedObjects.Add(CType(sender, Control))
                Me.SelectedObject = CType(sender, Control)
            End If
            ' Any mouse button picks resize or move mode using the same 6-pixel edge zones as
            ' hovering.
            If e.X > con.Width - 6 Then
                bChangeSize = True
            ElseIf e.Y > con.Height - 6 Then
                bChangeSize = True
            Else
                bMoveLocation = True
            End If
            MouseDownPoint.X = e.X
            MouseDownPoint.Y = e.Y
            SignChooseControls()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub con_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing ends both modes, so later moves only update the cursor.
        bChangeSize = False
        bMoveLocation = False
    End Sub
End Class
