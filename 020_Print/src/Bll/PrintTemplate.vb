Imports Common

Namespace Bll
''' <summary>
''' Business layer that handles a print template, its header fields, grid columns and lines as one
''' unit.
''' </summary>
Class PrintTemplate

    ''' <summary>
    ''' Each call gives a new instance; the class keeps no fields, so instances are interchangeable.
    ''' </summary>
    Public Shared Function Create() As PrintTemplate
        Return New PrintTemplate()
    End Function

    Public Function getTemplateInfoCollection(ByVal cReportId As String) As Model.TemplateInfoCollection
        Try
            ' Runs without a command, so outside any transaction. After an error the message is
            ' shown and the function ends without a Return, which gives Nothing.
            Return Dal.Template.Create().Query(cReportId, Nothing)
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function getMaxId() As Integer
        ' Reads the highest template id on its own, with no command and so outside any
        ' transaction.
        Return Dal.Template.Create().getMaxId(Nothing)
    End Function

    ''' <summary>
    ''' For an id that is not stored, TemplateInfo is Nothing and the three lists are empty.
    ''' </summary>
    Public Function getAnTemplateInfo(ByVal TemplateId As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.AnTemplateInfo
        ' When cmd is given, all four reads run on it. They therefore see the caller's open
        ' transaction, including rows it has not yet committed.
        Dim mdl As New Model.AnTemplateInfo
        mdl.TemplateInfo = Dal.Template.Create().Query(TemplateId, cmd)
        mdl.BiaoTouInfos = Dal.BiaoTou.Create().Query(TemplateId, cmd)
        mdl.BiaoTiInfos = Dal.BiaoTi.Create().Query(TemplateId, cmd)
        mdl.LineInfos = Dal.Line.Create().Query(TemplateId, cmd)
        Return mdl
    End Function

    Public Function Delete(ByVal TemplateId As Integer) As ExecResult
        ' With no model, InTransaction deletes the children and then the template row itself. With
        ' TemplateId 0 it does nothing and just commits.
        Return InTransaction(Nothing, TemplateId)
    End Function

    Public Function Insert(ByVal mdl As Model.AnTemplateInfo) As ExecResult
        ' Id 0 selects the insert branch, and the new id is found after the insert.
        Return InTransaction(mdl, 0)
    End Function

    ''' <summary>
    ''' The template row keeps its id; its children are deleted and inserted again.
    ''' </summary>
    Public Function Update(ByVal mdl As Model.AnTemplateInfo) As ExecResult
        Return InTransaction(mdl, mdl.TemplateInfo.A01_TemplateId)
    End Function

    ''' <summary>
    ''' Deletes the children of TemplateId (and the row itself when mdl is Nothing), then writes mdl:
    ''' as a new template when TemplateId is 0, otherwise over TemplateId. Returns 1 after a rollback.
    ''' </summary>
    Private Function InTransaction(ByVal mdl As Model.AnTemplateInfo, ByVal TemplateId As Integer) As ExecResult
        ' Stays Nothing until BeginTransaction succeeds, so the rollback in the Catch only runs
        ' for a transaction that was started.
        Dim trans As Data.Common.DbTransaction
        Dim cmd As Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = DataBase.Conn
        Try
            DataBase.Conn.Open()
            trans = DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans
            If TemplateId <> 0 Then
                ' The stored children are read in the same transaction and deleted one by one by
                ' their own ids. This happens before the template row is deleted or updated.
                Dim orgin As Model.AnTemplateInfo = getAnTemplateInfo(TemplateId, cmd)
                For Each item As Model.BiaoTouInfo In orgin.BiaoTouInfos
                    Dal.BiaoTou.Create().Delete(item.A01_Id, cmd)
                Next
                For Each item As Model.BiaoTiInfo In orgin.BiaoTiInfos
                    Dal.BiaoTi.Create().Delete(item.A01_Id, cmd)
                Next
                For Each item As Model.LineInfo In orgin.LineInfos
                    Dal.Line.Create().Delete(item.A01_Id, cmd)
                Next
                If mdl Is Nothing Then
                    Dal.Template.Create().Delete(TemplateId, cmd)
                Else
                    Dal.Template.Create().Update(mdl.TemplateInfo, cmd)
                End If
            ElseIf mdl IsNot Nothing Then
                Dal.Template.Create().Insert(mdl.TemplateInfo, cmd)
                ' The new id is taken as the highest stored id. It is read on cmd so the
                ' uncommitted insert is visible: for example, with ids 1 to 7 stored, the new
                ' template is read back as 8.
                TemplateId = Dal.Template.Create().getMaxId(cmd)
            End If
            If mdl IsNot Nothing Then
                If mdl.BiaoTouInfos IsNot Nothing Then
                    For Each item As Model.BiaoTouInfo In mdl.BiaoTouInfos
                        ' Every child is stamped with the final template id just before its
                        ' insert. Whatever id it carried before, it attaches to this template.
                        item.Nuke.A02_TemplateId = TemplateId
                        Dal.BiaoTou.Create().Insert(item, cmd)
                    Next
                End If
                If mdl.BiaoTiInfos IsNot Nothing Then
                    For Each item As Model.BiaoTiInfo In mdl.BiaoTiInfos
                        item.Nuke.A02_TemplateId = TemplateId
                        Dal.BiaoTi.Create().Insert(item, cmd)
                    Next
                End If
                If mdl.LineInfos IsNot Nothing Then
                    For Each item As Model.LineInfo In mdl.LineInfos
                        item.Nuke.A02_TemplateId = TemplateId
                        Dal.Line.Create().Insert(item, cmd)
                    Next
                End If
            End If
            ' Reached only when every delete and insert succeeded, so a failure part way leaves
            ' nothing written.
            trans.Commit()
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
            If trans IsNot Nothing Then trans.Rollback()
            ' On success the function falls off its end and returns ExecResult's zero value.
            Return 1
        Finally
            ' Closes the shared connection on every path, so the next call can open it again.
            DataBase.Conn.Close()
        End Try
    End Function
End Class
End Namespace
