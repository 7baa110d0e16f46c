' Business layer for setting definitions and the content values under each definition, delegating
' to the DAL.Other.Define Setting and Content factories. Deletes first look the record up in a
' loaded collection and do nothing when it is absent. Single-row writes pass no command, while
' SaveSetting replaces a whole collection inside one transaction. DefineByName falls back to
' Model.Constant.DefineId when the database gives no name. Errors are shown with
' Common.Debug.myMsg and become Failure, False or the return type's default.
Namespace Other
    Public Class Define
        ''' <summary>
        ''' 获取所有项目基本设置
        ''' </summary>
        Public Function getSettingInfoCollection() As Model.Other.Define.SettingInfoCollection
            Try
                Return DAL.Other.Define.Setting.Create.Query(Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 删除项目设置信息SettingInfo
        ''' </summary>
        ''' <param name="cDefineId">所设置的项目设置ID</param>
        Public Function DeleteSettingInfo(ByVal cDefineId As String) As Common.ExecResult
            Try
                ' The whole settings collection is loaded and searched with byDefineId; if that
                ' load failed and returned Nothing, the member call throws and the Catch returns
                ' Failure.
                Dim mdl As Model.Other.Define.SettingInfo = _
                    Me.getSettingInfoCollection.byDefineId(cDefineId)
                ' An unknown cDefineId is not an error: nothing is deleted and the default result
                ' is returned.
                If Not mdl Is Nothing Then
                    DAL.Other.Define.Setting.Create.Delete(mdl, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 插入单条项目设置信息SettingInfo
        ''' </summary>
        Public Function InsertSettingInfo(ByVal mdl As Model.Other.Define.SettingInfo) As Common.ExecResult
            Try
                DAL.Other.Define.Setting.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 更新单条项目设置信息SettingInfo
        ''' </summary>
        Public Function UpdateSettingInfo(ByVal mdl As Model.Other.Define.SettingInfo) As Common.ExecResult
            Try
                DAL.Other.Define.Setting.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 获取项目设置项ContentInfo
        ''' </summary>
        Public Function getContentInfoCollection(ByVal cDefineId As String) As Model.Other.Define.ContentInfoCollection
            Try
                Return DAL.Other.Define.Content.Create.Query(cDefineId, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 删除项目设置项ContentInfo
        ''' </summary>
        Public Function DeleteContentInfo(ByVal cDefineId As String, ByVal cValue As String) As Common.ExecResult
            Try
                ' The lookup is limited to the contents of cDefineId and matched by cValue; the
                ' row is then deleted by its A01_Id.
                Dim mdl As Model.Other.Define.ContentInfo = _
                    Me.getContentInfoCollection(cDefineId).byValue(cValue)
                If Not mdl Is Nothing Then
                    DAL.Other.Define.Content.Create.Delete(mdl.A01_Id, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 插入新项目设置项ContentInfo
        ''' </summary>
        Public Function InsertContentInfo(ByVal mdl As Model.Other.Define.ContentInfo) As Common.ExecResult
            Try
                DAL.Other.Define.Content.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' 检查，该设置项是否可以删除或编辑
        ''' </summary>
        Public Function isUse(ByVal cDefineId As String) As Boolean
            Try
                ' On an exception the Boolean default False is returned after the message.
                Return DAL.Other.Define.Setting.Create.isUse(cDefineId, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 该设置项的内容是否需要检查
        ''' </summary>
        Public Function isCheckValue(ByVal cDefineId As String) As Boolean
            Try
                Dim mdl As Model.Other.Define.SettingInfo = _
                    Me.getSettingInfoCollection.byDefineId(cDefineId)
                ' bCheck starts as False, so a definition that is not found reads as not needing a
                ' check.
                Dim bCheck As Boolean
                If Not mdl Is Nothing Then
                    bCheck = mdl.A08_bCheckValue
                End If
                Return bCheck
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' 根据项目设置名称获取项目设置
        ''' </summary>
        Public Function DefineByName(ByVal cDefineId As String, _
                Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As String
            ' There is no Try here, so database errors reach the caller. The optional cmd lets a
            ' caller run the lookup inside its own transaction.
            Dim cDefine As String = _
                DAL.Other.Define.Setting.Create.getDefineByName(cDefineId, cmd)
            ' VB string comparison treats Nothing as equal to "", so both an empty and a Nothing
            ' result fall back to the constant name table.
            If cDefine <> "" Then
                Return cDefine
            End If
            Return Model.Constant.DefineId.DefineName(cDefineId)
        End Function
        ''' <summary>
        ''' 保存系统基本设置
        ''' </summary>
        Public Function SaveSetting(ByVal mdls As Model.Other.Define.SettingInfoCollection) As Common.ExecResult
            Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim trans As System.Data.Common.DbTransaction
            Try
                Common.DataBase.Conn.Open()
                trans = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = trans
                ' Each setting is deleted and then inserted again, a replace per item. All items
                ' share the transaction, so one failure rolls back every item already written, and
                ' an empty collection commits without changes.
                For Each mdl As Model.Other.Define.SettingInfo In mdls
                    DAL.Other.Define.Setting.Create.Delete(mdl, cmd)
                    DAL.Other.Define.Setting.Create.Insert(mdl, cmd)
                Next
                trans.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                If Not trans Is Nothing Then
                    trans.Rollback()
                End If
                Return Common.ExecResult.Failure
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function
    End Class
End Namespace
