' Maps rows of __PrintTemplate to and from Model.TemplateInfo. Each row belongs to a report
' through cReportId and carries page settings, the data grid's position and sizes, and the bTaoDa
' flag. Insert, Update and Delete each build one SQL statement for DataBase.execCmd. All three
' Query overloads go through myQuery, and getMaxId reads the largest key. Every method passes the
' optional cmd unchanged to DataBase.
Imports Common

Namespace Dal
''' <summary>
''' 数据层——打印模板
''' </summary>
Friend Class Template
    Private str As String
    Public Shared Function Create() As Template
        Return New Template
    End Function
    ''' <summary>
    ''' 删除一个模板
    ''' </summary>
    ''' <param name="TemplateId">模板号</param>
    Public Sub Delete(ByVal TemplateId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Only __PrintTemplate rows are removed here. Header and line rows carrying the same
        ' TemplateId stay until they are deleted through their own classes.
        str = "delete from __PrintTemplate where TemplateId=" & TemplateId
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 插入一个模板
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.TemplateInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Dim V12_bTaoDa As String = DataBase.getBoolean(mdl.Nuke.A12_bTaoDa)
        ' TemplateId is omitted from the column list so the auto-numbered key is assigned by the
        ' database. String fields go through DataBase.getString, bTaoDa through
        ' DataBase.getBoolean, and numbers are concatenated as they are.
        str = "Insert into __PrintTemplate(cReportId,cTemplateName,cPageName,iPageWay,iDataGridLeft,iDataGridTop,iDataGridWidth,iDataGridHeight,iDataHeaderHeight,iDataRowHeight,bTaoDa)values(" & DataBase.getString(mdl.Nuke.A02_cReportId) & "," & DataBase.getString(mdl.Nuke().A03_cTemplateName) & "," & DataBase.getString(mdl.Nuke().A04_cPageName) & "," & mdl.Nuke().A05_iPageWay & "," & mdl.A06_iDataGridLeft & "," & mdl.Nuke.A07_iDataGridTop & "," & mdl.Nuke.A08_iDataGridWidth & "," & mdl.Nuke.A09_iDataGridHeight & "," & mdl.Nuke.A10_iDataHeaderHeight & "," & mdl.Nuke.A11_iDataRowHeight & "," & V12_bTaoDa & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 更新一个模板
    ''' </summary>
    Public Sub Update(ByVal mdl As Model.TemplateInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Dim V12_bTaoDa As String = DataBase.getBoolean(mdl.Nuke().A12_bTaoDa)
        ' Rewrites every column except the key; A01_TemplateId selects the row.
        str = "update __PrintTemplate set cReportId=" & DataBase.getString(mdl.Nuke.A02_cReportId) & ",cTemplateName=" & DataBase.getString(mdl.Nuke().A03_cTemplateName) & ",cPageName=" & DataBase.getString(mdl.Nuke().A04_cPageName) & ",iPageWay=" & mdl.Nuke().A05_iPageWay & ",iDataGridLeft=" & mdl.Nuke().A06_iDataGridLeft & ",iDataGridTop=" & mdl.Nuke().A07_iDataGridTop & ",iDataGridWidth=" & mdl.Nuke.A08_iDataGridWidth & ",iDataGridHeight=" & mdl.Nuke().A09_iDataGridHeight & ",iDataHeaderHeight=" & mdl.Nuke().A10_iDataHeaderHeight & ",iDataRowHeight=" & mdl.Nuke.A11_iDataRowHeight & ",bTaoDa=" & V12_bTaoDa & " where TemplateId=" & mdl.Nuke().A01_TemplateId
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 查询所有模板
    ''' </summary>
    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.TemplateInfoCollection
        Return myQuery("", cmd)
    End Function
    ''' <summary>
    ''' 查询一个报表中的所有模板
    ''' </summary>
    ''' <param name="cReportId">报表号</param>
    Public Function Query(ByVal cReportId As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.TemplateInfoCollection
        ' The report id is text, so unlike the integer filters it passes through
        ' DataBase.getString before being joined to "cReportId=".
        Dim Filter As String = "cReportId=" & DataBase.getString(cReportId)
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' 查询单个模板
    ''' </summary>
    ''' <param name="TemplateId">模板号</param>
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.TemplateInfo
        ' Returns the first matching template, or Nothing when no row has that key, so callers
        ' must check for Nothing.
        Dim Filter As String = "TemplateId=" & TemplateId
        Dim mdls As Model.TemplateInfoCollection = myQuery(Filter, cmd)
        If mdls.Count <> 0 Then
            Return mdls(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern as the other data classes: an optional where clause, ordering by TemplateId,
    ''' and one TemplateInfo per row. bTaoDa is True only when its text form equals "true" in any
    ''' letter case.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.TemplateInfoCollection
        str = "select TemplateId,cReportId,cTemplateName,cPageName,iPageWay,iDataGridLeft,iDataGridTop,iDataGridWidth,iDataGridHeight,iDataHeaderHeight,iDataRowHeight,bTaoDa from __PrintTemplate"
        If Filter <> "" Then
            str += " where " & Filter
        End If
        str += " order by TemplateId"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New Model.TemplateInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim Temp As New Model.TemplateInfo
            Temp.A01_TemplateId = ConvertData.todbl(dr("TemplateId"))
            Temp.A02_cReportId = ConvertData.tostr(dr("cReportId"), True)
            Temp.A03_cTemplateName = ConvertData.tostr(dr("cTemplateName"), True)
            Temp.A04_cPageName = ConvertData.tostr(dr("cPageName"), True)
            Temp.A05_iPageWay = ConvertData.todbl(dr("iPageWay"))
            Temp.A06_iDataGridLeft = ConvertData.todbl(dr("iDataGridLeft"))
            Temp.A07_iDataGridTop = ConvertData.todbl(dr("iDataGridTop"))
            Temp.A08_iDataGridWidth = ConvertData.todbl(dr("iDataGridWidth"))
            Temp.A09_iDataGridHeight = ConvertData.todbl(dr("iDataGridHeight"))
            Temp.A10_iDataHeaderHeight = ConvertData.todbl(dr("iDataHeaderHeight"))
            Temp.A11_iDataRowHeight = ConvertData.todbl(dr("iDataRowHeight"))
            Temp.A12_bTaoDa = IIf(ConvertData.tostr(dr("bTaoDa"), True).ToLower = "true".ToLower, True, False)
            mdls.Add(Temp)
        Next
        Return mdls
    End Function
    ''' <summary>
    ''' 获取模板表中最大的TemplateId
    ''' </summary>
    Public Function getMaxId(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Integer
        ' The execCmd result for this single-value query goes through ConvertData.todbl and is
        ' returned as an Integer.
        str = "select Max(TemplateId) from __PrintTemplate"
        Return ConvertData.todbl(DataBase.execCmd(str, cmd))
    End Function
End Class
End Namespace
