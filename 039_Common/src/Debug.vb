Public Module Debug
    ''' <summary>
    ''' Shows a modal message box; the universal reporter of errors and notices.
    ''' </summary>
    Public Sub myMsg(ByVal message As String, Optional ByVal title As String = "提示")
        MessageBox.Show(message, title)
    End Sub
End Module
