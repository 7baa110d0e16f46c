Namespace PreviewForm
''' <summary>
''' Sets the size of the grid area; the template follows the panel's size.
''' </summary>
Friend Class frmGridSize

    Private pnl As Panel

    Public Sub New(ByVal pnl As Panel)
        InitializeComponent()
        Me.pnl = pnl
        ' The panel's size is clamped into the NumericUpDown range, because setting Value outside
        ' Minimum to Maximum throws. For example, a width of 5000 with a Maximum of 2000 shows
        ' 2000.
        Me.txtWidth.Value = Math.Min(Math.Max(pnl.Width, txtWidth.Minimum), txtWidth.Maximum)
        Me.txtHeight.Value = Math.Min(Math.Max(pnl.Height, txtHeight.Minimum), txtHeight.Maximum)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK resizes the passed panel directly; Cancel leaves it as it was.
        pnl.Size = New Size(CInt(Me.txtWidth.Value), CInt(Me.txtHeight.Value))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
