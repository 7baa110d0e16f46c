' Keeps a per-user desktop of DesktopIcon controls. On load it asks Bll.Desktop for the logged-in
' user's stored icons and places each at its saved position. On close it writes the current set
' back by deleting that user's records and inserting fresh ones. ControlAdded wires mouse handlers
' to each control added, so icons can be dragged, right-clicked for the CM menu, or double-clicked
' to raise Request with the menu path held in Tag. CM.Tag keeps the last right-clicked icon for
' the menu item handlers.
Imports System.Windows.Forms
Imports System.Drawing
Imports Desktop.Model
Imports User
Public Class frmDesktop
    Public Event Request(ByVal cMenuPath As String)
    ''' <summary>
    ''' Searches column by column for a free spot: x is fixed while y runs from 5 to 600, then x
    ''' advances. If no spot in that range is free, the icon is not added.
    ''' </summary>
    Public Sub AddDesktopIcon(ByVal cMenuPath As String, ByVal cCaption As String)
        Dim Di As New DesktopIcon
        ' Tag carries the menu path that Request raises and that SaveDesktopSetting stores.
        Di.Tag = cMenuPath
        Di.Caption = cCaption
        Di.CaptionForeColor = Color.Black
        Dim x, y, i As Integer
        For i = 5 To 800
            For y = 5 To 600
                ' The test rectangle extends 5 pixels above and to the left of the candidate
                ' position. For example, an icon whose bounds end at y=69 puts the next free
                ' candidate at y=74, because edges that only touch do not intersect.
                Dim aRect As New Rectangle(i - 5, y - 5, Di.Width + 5, Di.Height + 5)

                If Not ExistControl(aRect) Then
                    Di.Left = i
                    Di.Top = y
                    ' Adding fires ControlAdded, which attaches the drag, click and double-click
                    ' handlers.
                    Me.Controls.Add(Di)
                    Exit Sub

                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clicking the empty form background gives each icon the form's back colour and a black
    ''' caption again.
    ''' </summary>
    Private Sub frmDesktop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Dim Di As DesktopIcon
        For Each oo As Windows.Forms.Control In Me.Controls
            Di = oo
            Di.BackColor = Me.BackColor
            Di.CaptionForeColor = Color.Black
        Next
    End Sub
    ''' <summary>
    ''' Each handler is removed before it is added, so a control added more than once does not get
    ''' duplicate handlers. Removing a handler that was never attached does nothing.
    ''' </summary>
    Private Sub frmDesktop_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        RemoveHandler e.Control.MouseDown, AddressOf DesktopIcon_MouseDown
        RemoveHandler e.Control.MouseMove, AddressOf DesktopIcon_MouseMove
        RemoveHandler e.Control.MouseUp, AddressOf DesktopIcon_MouseUp
        RemoveHandler e.Control.MouseClick, AddressOf DesktopIcon_MouseClick
        RemoveHandler e.Control.DoubleClick, AddressOf DesktopIcon_DoubleClick

        AddHandler e.Control.MouseDown, AddressOf DesktopIcon_MouseDown
        AddHandler e.Control.MouseMove, AddressOf DesktopIcon_MouseMove
        AddHandler e.Control.MouseUp, AddressOf DesktopIcon_MouseUp
        AddHandler e.Control.MouseClick, AddressOf DesktopIcon_MouseClick
        AddHandler e.Control.DoubleClick, AddressOf DesktopIcon_DoubleClick
    End Sub
    Private Sub ShowControl()
        Dim oDesktop As New Bll.Desktop
        ' Stored Left/Top values are absolute form coordinates, as saved by SaveDesktopSetting.
        Dim Dic As DesktopInfoCollection = oDesktop.getDesktopInfo(LoginInfo.UserName)
        For Each di As DesktopInfo In Dic
            Dim aControl As New DesktopIcon
            aControl.CaptionForeColor = Color.Black
            aControl.Tag = di.A03_cMenuPath
            aControl.Caption = di.A04_cCaption
            aControl.Left = di.A05_iLeft
            aControl.Top = di.A06_iTop
            Me.Controls.Add(aControl)
        Next
    End Sub

    Public Sub SaveDesktopSetting()
        ' With the form scrolled, child Left/Top are relative to the visible area. Scrolling back
        ' to the origin makes them absolute. For example, an icon at y=300 on a form scrolled down
        ' 100 would otherwise be saved as Top=200.
        Me.HorizontalScroll.Value = 0
        Me.VerticalScroll.Value = 0
        Dim oDesktop As New Bll.Desktop
        Dim Dic As New DesktopInfoCollection
        For Each aControl As DesktopIcon In Me.Controls
            Dim di As New DesktopInfo
            di.A02_cUserName = LoginInfo.UserName
            di.A03_cMenuPath = aControl.Tag
            di.A04_cCaption = aControl.Caption
            di.A05_iLeft = aControl.Left
            di.A06_iTop = aControl.Top
            Dic.Add(di)
        Next
        ' Deleting first and then inserting replaces the user's whole layout, so icons removed
        ' with MenuDelete also disappear from storage.
        oDesktop.DeleteDesktopInfo(LoginInfo.UserName)
        oDesktop.InsertDesktopInfo(Dic)
    End Sub

    Private Sub frmDesktop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowControl()
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Saving runs on close, after the base OnClosed.
        SaveDesktopSetting()
        Common.Logic.CloseTabByMsg(Me.Tag)
    End Sub


    ''' <summary>
    ''' bMoveLocation is true only between MouseDown and MouseUp. MouseDownPoint is the press
    ''' position in the icon's own coordinates.
    ''' </summary>
    Dim bMoveLocation As Boolean
    Dim MouseDownPoint As New Point
    ''' <summary>
    ''' True when an icon on the desktop overlaps aRect.
    ''' </summary>
    Private Function ExistControl(ByVal aRect As Rectangle) As Boolean
        For Each oo As Windows.Forms.Control In Me.Controls
            If oo.Bounds.IntersectsWith(aRect) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Starts dragging the icon; MouseMove follows from the point pressed, MouseUp ends it.
    ''' </summary>
    Private Sub DesktopIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        bMoveLocation = True
        MouseDownPoint = e.Location
    End Sub
    Private Sub DesktopIcon_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not bMoveLocation Then
            Exit Sub
        End If
        Dim FN As DesktopIcon = sender
        ' e is relative to the icon, so shifting the icon by the difference keeps the grab point
        ' under the cursor. For example, a press at (10,10) followed by a move to (15,12) shifts
        ' the icon by (5,2).
        FN.Left += (e.X - MouseDownPoint.X)
        FN.Top += (e.Y - MouseDownPoint.Y)
    End Sub


    Private Sub DesktopIcon_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If bMoveLocation Then
            bMoveLocation = False
        End If
    End Sub

    Private Sub DesktopIcon_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        ' The menu item handlers read the clicked icon back from CM.Tag.
        CM.Tag = sender
        CM.Show(sender, e.X, e.Y)
    End Sub

    Private Sub DesktopIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Di As DesktopIcon = sender
        Dim cMenuPath As String = Di.Tag
        RaiseEvent Request(cMenuPath)
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        Dim Di As DesktopIcon = CM.Tag
        Dim cMenuPath As String = Di.Tag
        RaiseEvent Request(cMenuPath)
    End Sub

    Private Sub MenuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDelete.Click
        ' Only a No answer cancels the deletion.
        If Common.Functions.Speer("确认要删除该快捷方式吗？", "提示") = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim Di As DesktopIcon = CM.Tag
        ' Once removed, the icon is left out of the next SaveDesktopSetting.
        Me.Controls.Remove(Di)
        Di.Dispose()
    End Sub

    Private Sub MenuReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReName.Click
        Dim Di As DesktopIcon = CM.Tag
        Dim cName As String = InputBox("请输入名称", "重命名", Di.Caption)
        ' InputBox returns an empty string on Cancel, so both Cancel and blank input keep the old
        ' caption.
        If cName <> "" Then
            Di.Caption = cName
        End If
    End Sub

    Private Sub MenuProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProperty.Click
        Dim Di As DesktopIcon = CM.Tag
        Dim cMenuPath As String = Di.Tag
        ' Builds a multi-line summary of the caption, the target menu path and the current user.
        Dim iMsg As String = "类型:快捷方式" & vbCrLf & _
            "标题:" & Di.Caption & vbCrLf & _
            "目标:" & cMenuPath & vbCrLf & _
            "用户:" & LoginInfo.UserName
        Common.Debug.myMsg(iMsg, Di.Caption & " 属性")
    End Sub

    Private Sub CM_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CM.Opening

    End Sub

    Private Sub MenuLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Di As DesktopIcon = CM.Tag
        Dim cName As String = InputBox("请输入名称", "重命名", Di.Caption)
        If cName <> "" Then
            Di.Caption = cName
        End If
    End Sub
End Class
