Namespace Global.Delegates
    ''' <summary>
    ''' Raised with the data row the user double-clicked in a list (frmAccountBook.DoubleClickRow).
    ''' </summary>
    Public Delegate Sub DoubleClickRowHandler(ByVal sender As Object, ByVal Row As System.Data.DataRow)
End Namespace
