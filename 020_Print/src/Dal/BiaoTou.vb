' Maps rows of the __PrintTemplateBiaoTou table to and from Model.BiaoTouInfo objects by building
' SQL text and handing it to DataBase. Insert, Update and Delete each build one statement and run
' it through DataBase.execCmd. Both Query overloads go through myQuery, which reads a DataTable
' and copies each row into a new BiaoTouInfo. Every method passes the optional cmd unchanged to
' DataBase, so a caller can run several of these calls on the same command.
Imports Common

Namespace Dal
''' <summary>
''' 数据层——表头
''' </summary>
Friend Class BiaoTou
    Private str As String

    ''' <summary>
    ''' Factory returning a fresh instance, so each caller works with its own str buffer.
    ''' </summary>
    Public Shared Function Create() As BiaoTou
        Return New BiaoTou
    End Function
    ''' <summary>
    ''' 删除一行表头
    ''' </summary>
    ''' <param name="Id">表头Id号</param>
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Id is an Integer, so the text is a plain number; Id 7 gives "delete from
        ' __PrintTemplateBiaoTou where Id=7".
        str = "delete from __PrintTemplateBiaoTou where Id=" & Id
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 插入一行表头
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.BiaoTouInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' The three style flags are converted by DataBase.getBoolean, text fields go through
        ' DataBase.getString, and numeric fields are concatenated as they are.
        Dim V10_bBold As String = DataBase.getBoolean(mdl.Nuke.A10_bBold)
        Dim V11_bItalic As String = DataBase.getBoolean(mdl.Nuke.A11_bItalic)
        Dim V12_bUnderLine As String = DataBase.getBoolean(mdl.Nuke.A12_bUnderLine)
        ' The value list must follow the same order as the column list. Id is left out because the
        ' table creates it as an auto-numbered key.
        str = "insert into __PrintTemplateBiaoTou(TemplateId,cColumnName,cColumnByName,iLeft,iTop,iWidth,iHeight,iFontSize,bBold,bItalic,bUnderLine,iNumberDefinition,cNumberFormat)values(" & mdl.Nuke().A02_TemplateId & "," & DataBase.getString(mdl.Nuke().A03_cColumnName) & "," & DataBase.getString(mdl.Nuke().A04_cColumnByName) & "," & mdl.Nuke.A05_iLeft & "," & mdl.Nuke.A06_iTop & "," & mdl.Nuke.A07_iWidth & "," & mdl.Nuke.A08_iHeight & "," & mdl.Nuke.A09_iFontSize & "," & V10_bBold & "," & V11_bItalic & "," & V12_bUnderLine & "," & mdl.Nuke.A13_iNumberDefinition & "," & DataBase.getString(mdl.Nuke.A14_cNumberFormat) & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 更新表头
    ''' </summary>
    Public Sub Update(ByVal mdl As Model.BiaoTouInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Dim V10_bBold As String = DataBase.getBoolean(mdl.Nuke().A10_bBold)
        Dim V11_bItalic As String = DataBase.getBoolean(mdl.Nuke().A11_bItalic)
        Dim V12_bUnderLine As String = DataBase.getBoolean(mdl.Nuke.A12_bUnderLine)
        ' Rewrites every column except Id. A01_Id only selects the row, so a model with a stale Id
        ' updates a different row or none.
        str = "update __PrintTemplateBiaoTou set TemplateId=" & mdl.Nuke.A02_TemplateId & ",cColumnName=" & DataBase.getString(mdl.Nuke().A03_cColumnName) & ",cColumnByName=" & DataBase.getString(mdl.Nuke().A04_cColumnByName) & ",iLeft=" & mdl.Nuke().A05_iLeft & ",iTop=" & mdl.Nuke.A06_iTop & ",iWidth=" & mdl.Nuke.A07_iWidth & ",iHeight=" & mdl.Nuke.A08_iHeight & ",iFontSize=" & mdl.Nuke.A09_iFontSize & ",bBold=" & V10_bBold & ",bItalic=" & V11_bItalic & ",bUnderLine=" & V12_bUnderLine & ",iNumberDefinition=" & mdl.Nuke.A13_iNumberDefinition & ",cNumberFormat=" & DataBase.getString(mdl.Nuke.A14_cNumberFormat) & " where Id=" & mdl.Nuke.A01_Id
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 查询所有表头
    ''' </summary>
    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        ' An empty filter makes myQuery skip the where clause, so header rows of all templates
        ' come back.
        Return myQuery("", cmd)
    End Function
    ''' <summary>
    ''' 查询一个模板中的所有表头
    ''' </summary>
    ''' <param name="TemplateId">模板号</param>
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        ' TemplateId 5 yields the filter "TemplateId=5", which myQuery appends after " where ".
        Dim Filter As String = "TemplateId=" & TemplateId
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Builds the select, adds the where clause only for a non-empty filter and always orders by
    ''' Id. Column values are copied into the model through ConvertData. No matching rows give an
    ''' empty collection, not Nothing.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        str = "select Id,TemplateId,cColumnName,cColumnByName,iLeft,iTop,iWidth,iHeight,iFontSize,bBold,bItalic,bUnderLine,iNumberDefinition,cNumberFormat from __PrintTemplateBiaoTou"
        If Filter <> "" Then
            str += " where " & Filter
        End If
        str += " order by Id"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New Model.BiaoTouInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim Temp As New Model.BiaoTouInfo
            Temp.A01_Id = ConvertData.todbl(dr("Id"))
            Temp.A02_TemplateId = ConvertData.todbl(dr("TemplateId"))
            Temp.A03_cColumnName = ConvertData.tostr(dr("cColumnName"), True)
            Temp.A04_cColumnByName = ConvertData.tostr(dr("cColumnByName"), True)
            Temp.A05_iLeft = ConvertData.todbl(dr("iLeft"))
            Temp.A06_iTop = ConvertData.todbl(dr("iTop"))
            Temp.A07_iWidth = ConvertData.todbl(dr("iWidth"))
            Temp.A08_iHeight = ConvertData.todbl(dr("iHeight"))
            Temp.A09_iFontSize = ConvertData.todbl(dr("iFontSize"))
            ' A flag becomes True only when its text form equals "true" in any letter case. Any
            ' other text gives False.
            Temp.A10_bBold = IIf(ConvertData.tostr(dr("bBold"), True).ToLower = "true".ToLower, True, False)
            Temp.A11_bItalic = IIf(ConvertData.tostr(dr("bItalic"), True).ToLower = "true".ToLower, True, False)
            Temp.A12_bUnderLine = IIf(ConvertData.tostr(dr("bUnderLine"), True).ToLower = "true".ToLower, True, False)
            Temp.A13_iNumberDefinition = ConvertData.todbl(dr("iNumberDefinition"))
            Temp.A14_cNumberFormat = ConvertData.tostr(dr("cNumberFormat"), True)
            mdls.Add(Temp)
        Next
        Return mdls
    End Function
End Class
End Namespace
