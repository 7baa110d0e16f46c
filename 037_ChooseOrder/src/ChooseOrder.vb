''' <summary>
''' 参照: shows the checked lines of a source voucher type and returns the ticked ones.
''' </summary>
Public Class ChooseOrder
    ''' <summary>
    ''' Returns Nothing when the user leaves without OK.
    ''' </summary>
    Public Shared Function Choose(ByVal cVouchType As String, ByVal cCusCode As String, ByVal cVenCode As String, ByVal bOnlyShowUnused As Boolean) As Model.Order.CommonOrder.OrdersInfoCollection
        Using f As New frmChoose(cVouchType, cCusCode, cVenCode, bOnlyShowUnused)
            If f.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return f.SelectedItems
        End Using
    End Function
End Class
