Imports Common

Namespace Dal
''' <summary>
''' 数据层——表体
''' </summary>
Friend Class BiaoTi
    ''' <summary>
    ''' Holds the SQL text of the current call only; every method overwrites it before use.
    ''' </summary>
    Private str As String

    Public Shared Function Create() As BiaoTi
        Return New BiaoTi
    End Function
    ''' <summary>
    ''' 删除一列表体
    ''' </summary>
    ''' <param name="Id">表体Id号</param>
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes a single column row by its own id. PrintTemplate removes a template's columns
        ' this way, one call per column.
        str = "delete from __PrintTemplateBiaoTi where Id=" & Id
        ' With cmd given, the statement runs inside the caller's transaction; with Nothing,
        ' DataBase runs it on its own.
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 插入一列表体
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.BiaoTiInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Text values go through DataBase.getString, while numbers are concatenated as they are.
        ' TemplateId must already hold the owning template's id, which PrintTemplate sets just
        ' before this call.
        str = "insert into __PrintTemplateBiaoTi(TemplateId,cColumnName,cColumnByName,iLeft,iWidth,iFontSize,iAlign,iNumberDefinition,cNumberFormat)values(" & mdl.Nuke().A02_TemplateId & "," & DataBase.getString(mdl.Nuke().A03_cColumnName) & "," & DataBase.getString(mdl.Nuke().A04_cColumnByName) & "," & mdl.Nuke.A05_iLeft & "," & mdl.Nuke.A06_iWidth & "," & mdl.Nuke.A07_iFontSize & "," & mdl.Nuke.A08_iAlign & "," & mdl.Nuke.A09_iNumberDefinition & "," & DataBase.getString(mdl.Nuke.A10_cNumberFormat) & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 查询一个模板中的所有表体
    ''' </summary>
    ''' <param name="TemplateId">模板号</param>
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.BiaoTiInfoCollection
        ' Rows come back in Id order, which is the column order they were saved in.
        str = "select Id,TemplateId,cColumnName,cColumnByName,iLeft,iWidth,iFontSize,iAlign,iNumberDefinition,cNumberFormat from __PrintTemplateBiaoTi where TemplateId=" & TemplateId & " order by Id"
        ' Passing cmd lets this read run inside a transaction the caller has open.
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New Model.BiaoTiInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim Temp As New Model.BiaoTiInfo
            ' Each numeric column is converted with ConvertData.todbl and each text column with
            ' ConvertData.tostr before being stored on the model.
            Temp.A01_Id = ConvertData.todbl(dr("Id"))
            Temp.A02_TemplateId = ConvertData.todbl(dr("TemplateId"))
            Temp.A03_cColumnName = ConvertData.tostr(dr("cColumnName"), True)
            Temp.A04_cColumnByName = ConvertData.tostr(dr("cColumnByName"), True)
            Temp.A05_iLeft = ConvertData.todbl(dr("iLeft"))
            Temp.A06_iWidth = ConvertData.todbl(dr("iWidth"))
            Temp.A07_iFontSize = ConvertData.todbl(dr("iFontSize"))
            Temp.A08_iAlign = ConvertData.todbl(dr("iAlign"))
            Temp.A09_iNumberDefinition = ConvertData.todbl(dr("iNumberDefinition"))
            Temp.A10_cNumberFormat = ConvertData.tostr(dr("cNumberFormat"), True)
            mdls.Add(Temp)
        Next
        ' A template with no columns gives an empty collection, not Nothing.
        Return mdls
    End Function
End Class
End Namespace
