' Wraps the same-named DAL class with user interaction. DeleteData asks for confirmation and shows
' a wait cursor while clearing, and reports only a Success result or an exception message.
' IniTable forwards the call and shows any error.
Imports DAL
Imports Common
Friend Class IniDataBase
    Public Shared Function Create() As IniDataBase
        Return New IniDataBase
    End Function
    '清空数据库
    Public Sub DeleteData()
        If Functions.Speer("确认要清空当前帐套的数据吗?", "提示") = MsgBoxResult.No Then
            Return
        End If
        Try
            Cursor.Current = Cursors.WaitCursor
            '清空数据
            If DAL.IniDataBase.Create.DeleteData() = ExecResult.Success Then Debug.myMsg("清空数据库完毕", "提示")
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        Finally
            ' Restores the cursor whether clearing succeeded, returned another result or threw.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub IniTable()
        Try
            DAL.IniDataBase.Create.IniTable()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class
