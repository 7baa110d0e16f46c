' Business-layer wrapper over the base-record data layer, selected by a record type string. Each
' public method forwards its arguments to the matching Query, Delete, Insert or Update call on
' DAL.Base.BaseRecord.BaseRecord.Create and passes Nothing as the command argument. The class
' keeps no state of its own. Exceptions are caught and their message is shown through
' Common.Debug.myMsg instead of being rethrown, and the write methods then return
' Common.ExecResult.Failure.
Imports Common.DataBase
Imports Model.Base.BaseRecord
Imports DAL.Base

Namespace Base

Public Class BaseRecord
    ''' <summary>
    ''' 查询基础记录集
    ''' </summary>
    ''' <param name="cBaseRecordType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getInfoCollection(ByVal cBaseRecordType As String) As InfoCollection
        Dim infoCol As InfoCollection
        Try
            ' The record type string chooses which base record set is read, and no command of this
            ' class's own is supplied.
            infoCol = DAL.Base.BaseRecord.BaseRecord.Create.Query(cBaseRecordType, Nothing)
        Catch ex As Exception
            ' The exception stops here, so the caller only sees whatever infoCol holds at the
            ' Return.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return infoCol
    End Function

    ''' <summary>
    ''' 删除基础记录
    ''' </summary>
    ''' <param name="cBaseRecordType"></param>
    ''' <param name="cCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal cBaseRecordType As String, ByVal cCode As String) As Common.ExecResult
        Try
            DAL.Base.BaseRecord.BaseRecord.Create.Delete(cBaseRecordType, cCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' Failure is returned only from this exception path.
            Return Common.ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' 增加基础记录
    ''' </summary>
    ''' <param name="mdl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal mdl As Info) As Common.ExecResult
        Try
            DAL.Base.BaseRecord.BaseRecord.Create.Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' A failed insert is reported to the user and as Failure, never as an exception.
            Return Common.ExecResult.Failure
        End Try
    End Function

    ''' <summary>
    ''' 修改基础记录
    ''' </summary>
    ''' <param name="mdl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal mdl As Info) As Common.ExecResult
        Try
            DAL.Base.BaseRecord.BaseRecord.Create.Update(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
End Class

End Namespace
