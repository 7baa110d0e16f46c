Imports Common.Debug
Namespace OtherForm
''' <summary>
''' 库存管理-整理现存量: rebuilds the current stock from the opening balances and the in/out
''' vouchers (BLL.ST.Stock.ResetStock, one transaction).
''' </summary>
Public Class frmResetStock
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            Cursor = Cursors.WaitCursor
            If New BLL.ST.Stock().ResetStock() = Common.ExecResult.Success Then myMsg("整理现存量完毕", "提示")
        Finally
            Cursor = Cursors.Default
        End Try
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
End Namespace
