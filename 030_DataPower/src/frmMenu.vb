''' <summary>
''' Lists the data-permission types; choosing one opens frmPower for that type.
''' </summary>
Friend Class frmMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstType As New System.Windows.Forms.ListBox

    Public Sub New()
        Me.Text = "数据权限"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ClientSize = New System.Drawing.Size(200, 220)
        Me.lstType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.lstType)
        ' The ids run "01" to "11"; the list shows their names.
        For i As Integer = 1 To 11
            ' ToString("00") pads the loop number to the two-digit id, so 1 becomes "01" and 11
            ' stays "11". Items are added in id order.
            Me.lstType.Items.Add(Model.Constant.DataPowerType.getDataPowerTypeName(i.ToString("00")))
        Next
    End Sub

    Private Sub lstType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstType.DoubleClick
        ' A double-click on empty list space leaves nothing selected, so nothing opens.
        If lstType.SelectedItem Is Nothing Then Exit Sub
        ' The shown name is mapped back to its type id for frmPower. The dialog is modal and is
        ' disposed when it closes.
        Using frm As New frmPower(Model.Constant.DataPowerType.getDataPowerType(lstType.SelectedItem))
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub lstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstType.KeyDown
        ' Enter goes through the double-click path, so the keyboard and the mouse open the same
        ' dialog.
        If e.KeyCode = Keys.Enter Then lstType_DoubleClick(sender, e)
    End Sub
End Class
