' Business layer between the public FormSetting facade and the data layer. Each method calls a
' fresh Dal.FormSetting for one record keyed by form id, and any exception becomes a Debug.myMsg
' message instead of reaching the caller.
Imports Common

Namespace Bll
Friend Class FormSetting

    Public Shared Function Create() As FormSetting
        Return New FormSetting()
    End Function

    ''' <summary>
    ''' Returns the stored size record for the id. It returns Nothing both when no row matches and
    ''' when the query throws, so callers cannot tell the two apart.
    ''' </summary>
    Public Function getFormInfo(ByVal cFrmId As String) As Model.FormInfo
        Try
            Dim info As Model.FormInfo = Dal.FormSetting.Create.Query(cFrmId)
            Return info
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Errors are passed to Debug.myMsg and reported as ExecResult.Failure instead of being thrown.
    ''' </summary>
    Public Function DeleteFormInfo(ByVal cFrmId As String) As ExecResult
        Dim result As ExecResult
        Try
            Dal.FormSetting.Create.Delete(cFrmId)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            result = ExecResult.Failure
        End Try
        Return result
    End Function

    Public Function InsertFormInfo(ByVal mdl As Model.FormInfo) As ExecResult
        Dim result As ExecResult
        Try
            Dal.FormSetting.Create.Insert(mdl)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            result = ExecResult.Failure
        End Try
        Return result
    End Function

End Class

End Namespace
