''' <summary>
''' Keeps a set of selected controls on a host plus one primary control, and applies alignment,
''' offset, font and keyboard edits to every control in the set. The primary control is the anchor
''' for the Align methods. Keyboard edits and SelectedNo end by calling SignChooseControls, which a
''' subclass supplies to repaint selection markers, while the Align, Offset and SetFont methods
''' leave repainting to the caller.
''' </summary>
Public MustInherit Class DesignerBase
    Protected _ParentObject As Control
    ''' <summary>
    ''' Primary selection, used as the alignment anchor.
    ''' </summary>
    Protected _SelectedObject As Control
    Protected _SelectedObjects As New ConCollection
    Public Property ParentObject() As Control
        Get
            Return Me._ParentObject
        End Get
        Set(ByVal value As Control)
            Me._ParentObject = value
        End Set
    End Property
    Public Property SelectedObject() As Control
        Get
            Return Me._SelectedObject
        End Get
        Set(ByVal value As Control)
            Me._SelectedObject = value
        End Set
    End Property
    Public ReadOnly Property SelectedObjects() As ConCollection
        Get
            Return Me._SelectedObjects
        End Get
    End Property
    Public Sub AlignLeft()
        ' Without a primary control there is no anchor, so nothing moves.
        If SelectedObject Is Nothing Then Exit Sub
        For Each ct As Control In Me.SelectedObjects
            ct.Left = SelectedObject.Left
        Next
    End Sub
    Public Sub AlignRight()
        If SelectedObject Is Nothing Then Exit Sub
        For Each ct As Control In Me.SelectedObjects
            ' Right edges are matched: an anchor at Left 10 and Width 100 puts a control of Width
            ' 40 at Left 70, so both end at 110.
            ct.Left = SelectedObject.Left + SelectedObject.Width - ct.Width
        Next
    End Sub
    Public Sub AlignTop()
        If SelectedObject Is Nothing Then Exit Sub
        For Each ct As Control In Me.SelectedObjects
            ct.Top = SelectedObject.Top
        Next
    End Sub
    Public Sub AlignBottom()
        If SelectedObject Is Nothing Then Exit Sub
        For Each ct As Control In Me.SelectedObjects
            ' Bottom edges are matched the same way AlignRight matches right ones.
            ct.Top = SelectedObject.Top + SelectedObject.Height - ct.Height
        Next
    End Sub
    ''' <summary>
    ''' Each Offset method adds one signed delta to every selected control.
    ''' </summary>
    Public Sub OffsetLeft(ByVal value As Integer)
        For Each ct As Control In Me.SelectedObjects
            With ct
                .Left += value
            End With
        Next
    End Sub
    Public Sub OffsetTop(ByVal value As Integer)
        For Each ct As Control In Me.SelectedObjects
            With ct
                .Top += value
            End With
        Next
    End Sub
    Public Sub OffsetWidth(ByVal value As Integer)
        For Each ct As Control In Me.SelectedObjects
            With ct
                .Width += value
            End With
        Next
    End Sub
    Public Sub OffsetHeight(ByVal value As Integer)
        For Each ct As Control In Me.SelectedObjects
            With ct
                .Height += value
            End With
        Next
    End Sub
    ''' <summary>
    ''' Direct children of each selected control get the font too; deeper levels are not visited.
    ''' </summary>
    Public Sub SetFont(ByVal font As Font)
        For Each ct As Control In Me.SelectedObjects
            ct.Font = font
            For Each cCT As Control In ct.Controls
                cCT.Font = font
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clears both the primary control and the set, then repaints so old handles disappear.
    ''' </summary>
    Public Sub SelectedNo()
        Me.SelectedObject = Nothing
        Me.SelectedObjects.Clear()
        SignChooseControls()
    End Sub
    Public Sub DesignByKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Plain arrows move by 10 pixels, Ctrl plus an arrow moves by 1, and Shift without Ctrl
        ' resizes by 1; Ctrl is tested first, so Ctrl+Shift moves rather than resizes.
        Dim OffSetNum As Integer = 10
        Dim OffSetNumb As Integer = 1
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Up
                If e.Control Then
                    OffsetTop(-OffSetNumb)
                ElseIf Not e.Shift Then
                    OffsetTop(-OffSetNum)
                ElseIf e.Shift Then
                    OffsetHeight(-OffSetNumb)
                End If
                SignChooseControls()
            Case Windows.Forms.Keys.Down
                If e.Control Then
                    OffsetTop(OffSetNumb)
                ElseIf Not e.Shift Then
                    OffsetTop(OffSetNum)
                ElseIf e.Shift Then
                    OffsetHeight(OffSetNumb)
                End If
                SignChooseControls()
            Case Windows.Forms.Keys.Left
                If e.Control Then
                    OffsetLeft(-OffSetNumb)
                ElseIf Not e.Shift Then
                    OffsetLeft(-OffSetNum)
                ElseIf e.Shift Then
                    OffsetWidth(-OffSetNumb)
                End If
                SignChooseControls()
            Case Windows.Forms.Keys.Right
                If e.Control Then
                    OffsetLeft(OffSetNumb)
                ElseIf Not e.Shift Then
                    OffsetLeft(OffSetNum)
                ElseIf e.Shift Then
                    OffsetWidth(OffSetNumb)
                End If
                SignChooseControls()
            Case Windows.Forms.Keys.A
                ' Ctrl+A selects every visible direct child of the host, and the first becomes
                ' primary; plain A only repaints.
                If e.Control Then
                    SelectedNo()
                    For Each ct As Control In _ParentObject.Controls
                        If ct.Visible Then
                            SelectedObjects.Add(ct)
                        End If
                    Next
                    If SelectedObjects.ExistItem Then
                        SelectedObject = SelectedObjects(0)
                    End If

                End If
                SignChooseControls()
        End Select
    End Sub
    ''' <summary>
    ''' Designer implements this by refreshing the host's children and drawing handles on the
    ''' selection.
    ''' </summary>
    Protected MustOverride Sub SignChooseControls()
End Class
