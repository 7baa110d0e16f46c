''' <summary>
''' 单据号设置: one row per voucher type with its current rule; 设置 or a double-click opens that
''' type's frmOrderCodeSetting.
''' </summary>
Friend Class frmOrderCode

    ''' <summary>
    ''' Rebuilds the grid from scratch each time. VouchNames and VouchTypes are read as parallel
    ''' lists, so names(i) must be the name of types(i).
    ''' </summary>
    Private Sub ShowData()
        dg1.Rows.Clear()
        Dim names = Model.Constant.VouchType.VouchNames()
        Dim types = Model.Constant.VouchType.VouchTypes()
        For i As Integer = 0 To types.Count - 1
            Dim objOC As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(types(i))
            ' A rule with no date part shows 无; any other rule shows the enum member's name.
            Dim cDatePart As String = IIf(objOC.DatePart = Variable.OrderCodeRule.DatePart.None, "无", objOC.DatePart.ToString)
            ' Cell 0 holds the voucher type code that btnSetting_Click passes to
            ' frmOrderCodeSetting.
            dg1.Rows.Add(types(i), names(i), objOC.Prefixion, cDatePart, objOC.AutoNumberLength)
        Next
    End Sub

    Private Sub frmOrderCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowData()
    End Sub

    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        If dg1.CurrentRow Is Nothing Then Return
        Dim f As New frmOrderCodeSetting(CStr(dg1.CurrentRow.Cells(0).Value))
        ' The grid reloads only when the settings dialog returns OK, so a cancel leaves it as it
        ' was.
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then ShowData()
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Header double-clicks have row index -1 and are ignored.
        If e.RowIndex >= 0 Then btnSetting_Click(btnSetting, Nothing)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
