''' <summary>
''' 帐表窗口
''' </summary>
Public Class AccountBook
    ''' <summary>
    ''' A list window over SQLString: frmId keys its saved filter, statistics and column layout, dtFrame gives its columns.
    ''' </summary>
    Public Shared Function CreateAccountBookForm(ByVal frmId As String, ByVal dtFrame As DataTable, ByVal SQLString As String) As frmAccountBook
        Return New frmAccountBook(frmId, dtFrame, SQLString)
    End Function
End Class
