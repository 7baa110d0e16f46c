Imports DataGridSetting.Model
Imports DataGridSetting.Dal

Namespace Bll

''' <summary>
''' 数据表格设置
''' </summary>
''' <remarks></remarks>
Friend Class DataGridSetting

    ''' <summary>
    ''' Holds no state. Each call returns a new instance, so callers chain Create with a single
    ''' method.
    ''' </summary>
    Public Shared Function Create() As DataGridSetting
        Return New DataGridSetting
    End Function

    ''' <summary>
    ''' 获取数据表格配置
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">数据表格标识</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDataGridInfo(ByVal cFrmId As String, ByVal cDataGridId As String) As Model.DataGridInfoCollection
        Try
            Return Dal.DataGridSetting.Create.Query(cFrmId, cDataGridId)
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown. The function then returns Nothing,
            ' and callers must expect that.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' 删除配置信息
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteDataGridInfo(ByVal cFrmId As String) As Common.ExecResult
        Try
            ' Removes the rows of every grid on this window, not just one grid.
            Dal.DataGridSetting.Create.Delete(cFrmId)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' 删除配置信息
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">历史例数表格标识</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteDataGridInfo(ByVal cFrmId As String, ByVal cDataGridId As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Common.ExecResult
        Try
            Dal.DataGridSetting.Create.Delete(cFrmId, cDataGridId, cmd)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' 保存配置
    ''' </summary>
    ''' <param name="mdls">配置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertDataGridInfo(ByVal mdls As Model.DataGridInfoCollection, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Common.ExecResult
        Try
            ' Each column is written by a separate Insert. The loop stops at the first failure;
            ' the caller's transaction, when cmd carries one, takes back the rows already written.
            For Each mdl As DataGridInfo In mdls
                Dal.DataGridSetting.Create.Insert(mdl, cmd)
            Next
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function

End Class

End Namespace
