' Loads, creates, replaces and deletes one order template together with its BiaoTi and BiaoTou
' child rows, and leaves the SQL to the Dal classes. Each public method that changes data opens
' the shared DataBase.Conn and begins a transaction. It then passes one command bound to that
' transaction to every Dal call, so the template and its children commit or roll back together.
' The cmd overloads do the work without touching the connection, so they can run inside a caller's
' transaction.
Imports Common

Namespace Bll
Class OrderTemplate

    Public Shared Function Create() As OrderTemplate
        Return New OrderTemplate()
    End Function
    ''' <summary>
    ''' On an exception the message goes to Debug.myMsg and no Return is reached, so the caller gets
    ''' the return type's default value.
    ''' </summary>
    Public Function getTemplateInfoCollection(ByVal cOrderId As String) As Model.TemplateInfoCollection
        Try
            Return Dal.Template.Create().Query(cOrderId, Nothing)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function getAnTemplateInfo(ByVal TemplateId As Integer) As Model.AnTemplateInfo
        Try
            Return getAnTemplateInfo(TemplateId, Nothing)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Runs three queries keyed by TemplateId on the given cmd, so inside Delete and Update they
    ''' see the transaction's own earlier changes.
    ''' </summary>
    Public Function getAnTemplateInfo(ByVal TemplateId As Integer, ByVal cmd As Data.Common.DbCommand) As Model.AnTemplateInfo
        Dim mdl As New Model.AnTemplateInfo
        mdl.BiaoTiInfos = Dal.BiaoTi.Create().Query(TemplateId, cmd)
        mdl.BiaoTouInfos = Dal.BiaoTou.Create().Query(TemplateId, cmd)
        mdl.TemplateInfo = Dal.Template.Create().Query(TemplateId, cmd)
        Return mdl
    End Function

    ''' <summary>
    ''' Open is called unconditionally, so the shared connection must be closed on entry. Any
    ''' exception rolls back the deletes done so far and returns 1, and Finally closes the
    ''' connection either way.
    ''' </summary>
    Public Function Delete(ByVal TemplateId As Integer) As Common.ExecResult
        Dim trans As Data.Common.DbTransaction
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Delete(TemplateId, cmd)
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return 1
        Finally
            DataBase.Conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Children are removed by their own A01_Id before the template row, so no row referring to the
    ''' template outlives it. The child queries always return a collection, so the loops simply do
    ''' nothing when a template has no children.
    ''' </summary>
    Public Sub Delete(ByVal TemplateId As Integer, ByVal cmd As Data.Common.DbCommand)
        Dim mdl As Model.AnTemplateInfo = getAnTemplateInfo(TemplateId, cmd)
        For Each item As Model.BiaoTiInfo In mdl.BiaoTiInfos
            Dal.BiaoTi.Create().Delete(item.A01_Id, cmd)
        Next
        For Each item As Model.BiaoTouInfo In mdl.BiaoTouInfos
            Dal.BiaoTou.Create().Delete(item.A01_Id, cmd)
        Next
        If Not mdl.TemplateInfo Is Nothing Then
            Dal.Template.Create().Delete(mdl.TemplateInfo.A01_TemplateId, cmd)
        End If
    End Sub

    Public Function Insert(ByVal mdl As Model.AnTemplateInfo) As Common.ExecResult
        Dim trans As Data.Common.DbTransaction
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Insert(mdl, cmd)
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return 1
        Finally
            DataBase.Conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' The template goes in first because the children need its id. Reading that id with getMaxId
    ''' on the same cmd assumes the new row holds the highest id. If getMaxId returns 42, every
    ''' BiaoTi and BiaoTou item is stamped with TemplateId 42.
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.AnTemplateInfo, ByVal cmd As Data.Common.DbCommand)
        Dal.Template.Create().Insert(mdl.TemplateInfo, cmd)
        Dim TemplateId As Integer = Dal.Template.Create().getMaxId(cmd)
        If Not mdl.BiaoTiInfos Is Nothing Then
            For Each item As Model.BiaoTiInfo In mdl.BiaoTiInfos
                ' The Dal Insert reads TemplateId from item.Nuke, so it is set there.
                item.Nuke.A02_TemplateId = TemplateId
                Dal.BiaoTi.Create().Insert(item, cmd)
            Next
        End If
        If Not mdl.BiaoTouInfos Is Nothing Then
            For Each item As Model.BiaoTouInfo In mdl.BiaoTouInfos
                item.Nuke.A02_TemplateId = TemplateId
                Dal.BiaoTou.Create().Insert(item, cmd)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the children wholesale: it reloads the stored ones, deletes them all, and inserts
    ''' the supplied ones under the same TemplateId. Kept children therefore get new Ids, and a
    ''' Nothing collection leaves none of that kind. Delete(id, cmd) is not reused because it would
    ''' remove the template row too.
    ''' </summary>
    Public Function Update(ByVal mdl As Model.AnTemplateInfo) As Common.ExecResult
        Dim trans As Data.Common.DbTransaction
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            Dal.Template.Create().Update(mdl.TemplateInfo, cmd)
            Dim orginmodel As Model.AnTemplateInfo = getAnTemplateInfo(mdl.TemplateInfo.A01_TemplateId, cmd)
            For Each item As Model.BiaoTiInfo In orginmodel.BiaoTiInfos
                Dal.BiaoTi.Create().Delete(item.A01_Id, cmd)
            Next
            For Each item As Model.BiaoTouInfo In orginmodel.BiaoTouInfos
                Dal.BiaoTou.Create().Delete(item.A01_Id, cmd)
            Next
            If Not mdl.BiaoTiInfos Is Nothing Then
                For Each item As Model.BiaoTiInfo In mdl.BiaoTiInfos
                    item.Nuke.A02_TemplateId = mdl.TemplateInfo.A01_TemplateId
                    Dal.BiaoTi.Create().Insert(item, cmd)
                Next
            End If
            If Not mdl.BiaoTouInfos Is Nothing Then
                For Each item As Model.BiaoTouInfo In mdl.BiaoTouInfos
                    item.Nuke.A02_TemplateId = mdl.TemplateInfo.A01_TemplateId
                    Dal.BiaoTou.Create().Insert(item, cmd)
                Next
            End If
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            Return 1
        Finally
            DataBase.Conn.Close()
        End Try
    End Function
End Class
End Namespace
