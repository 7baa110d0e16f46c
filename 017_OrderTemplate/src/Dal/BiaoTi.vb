' Reads and writes rows of the __OrderTemplateBiaoTi table for the BiaoTi model. It builds each
' SQL statement as text and runs it through execCmd or GetDt from Common.DataBase, using the
' caller's optional cmd. Both public Query overloads go through myQuery, which adds an optional
' where clause and maps each row into a collection.
Imports Common.DataBase
Imports Common

Namespace Dal
Class BiaoTi
    ''' <summary>
    ''' Holds the statement being built; each Create call returns a fresh instance, so callers do
    ''' not share it.
    ''' </summary>
    Private str As String
    Public Shared Function Create() As BiaoTi
        Return New BiaoTi()
    End Function
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from __OrderTemplateBiaoTi" + _
            " where Id=" & Id
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Values come from mdl.Nuke and are spliced into the SQL text through getString and
    ''' getBoolean. Id is left out of the column list, so the database must supply it.
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.BiaoTiInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim A07_bShow As String = getBoolean(mdl.Nuke.A07_bShow)
        str = "insert into __OrderTemplateBiaoTi(TemplateId,cColumnId,cHeader,iWidth,iDisplayIndex,bShow)" + _
            "values(" + mdl.Nuke.A02_TemplateId.ToString() + "," + _
                        getString(mdl.Nuke.A03_cColumnId) + "," + _
                        getString(mdl.Nuke.A04_cHeader) + "," + _
                        mdl.Nuke.A05_iWidth.ToString() + "," + _
                        mdl.Nuke.A06_iDisplayIndex.ToString() + "," + _
                        A07_bShow + _
            ")"
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Overwrites every data column of the row whose Id is mdl.Nuke.A01_Id.
    ''' </summary>
    Public Sub Update(ByVal mdl As Model.BiaoTiInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim A07_bShow As String = getBoolean(mdl.Nuke.A07_bShow)
        str = "update __OrderTemplateBiaoTi set " + _
            "TemplateId=" + mdl.Nuke.A02_TemplateId.ToString + "," + _
            "cColumnId=" + getString(mdl.Nuke.A03_cColumnId) + "," + _
            "cHeader=" + getString(mdl.Nuke.A04_cHeader) + "," + _
            "iWidth=" + mdl.Nuke.A05_iWidth.ToString() + "," + _
            "iDisplayIndex=" + mdl.Nuke.A06_iDisplayIndex.ToString() + "," + _
            "bShow=" + A07_bShow + _
            " where Id=" & mdl.Nuke.A01_Id

        execCmd(str, cmd)
    End Sub
    Public Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTiInfoCollection
        Return myQuery("", cmd)
    End Function
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTiInfoCollection
        Dim Filter As String = "TemplateId=" & TemplateId
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' An empty Filter reads the whole table. Rows come back in ascending Id order, and an empty
    ''' result still yields an empty collection rather than Nothing.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTiInfoCollection
        str = "select Id,TemplateId,cColumnId,cHeader,iWidth,iDisplayIndex,bShow from __OrderTemplateBiaoTi"
        If Filter <> "" Then
            str = str + " where " + Filter
        End If
        str = str + " order by Id"
        Dim dt As Data.DataTable = GetDt(str, cmd)
        Dim lst As New Model.BiaoTiInfoCollection
        For Each dr As Data.DataRow In dt.Rows
            Dim mdl As New Model.BiaoTiInfo
            mdl.A01_Id = todbl(dr("Id"))
            mdl.A02_TemplateId = todbl(dr("TemplateId"))
            mdl.A03_cColumnId = tostr(dr("cColumnId"), True)
            mdl.A04_cHeader = tostr(dr("cHeader"), True)
            mdl.A05_iWidth = todbl(dr("iWidth"))
            mdl.A06_iDisplayIndex = todbl(dr("iDisplayIndex"))
            ' bShow is compared as lower-cased text against "true", so "True" or "TRUE" gives True
            ' and anything else, such as "1", gives False.
            mdl.A07_bShow = IIf(tostr(dr("bShow"), True).ToLower = "true".ToLower, True, False)
            lst.Add(mdl)
        Next
        Return lst
    End Function
End Class
End Namespace
