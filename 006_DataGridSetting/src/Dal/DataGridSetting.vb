' Builds SQL text for the __DataGridSetting table, runs it through Common.DataBase, and turns
' query results into DataGridInfo models. Each method writes its statement into the instance field
' str and hands it to execCmd or GetDt along with an optional DbCommand, so a caller can run
' several statements on one command. Both Query overloads share one private builder. It appends an
' optional filter, sorts by iDisplayIndex, and maps each row column by column into a
' DataGridInfoCollection. Writes read the model through its Nuke accessor, while reads set the
' model's properties directly.
Imports System.Data
Imports System.Data.Common
Imports DataGridSetting.Model

Namespace Dal

''' <summary>
''' __DataGridSetting操作类
''' </summary>
''' <remarks></remarks>
Friend Class DataGridSetting

    Public Shared Function Create() As DataGridSetting
        Return New DataGridSetting
    End Function

    ''' <summary>
    ''' Holds the SQL text last built by this instance, and every method overwrites it before
    ''' running. Create returns a new instance per call, so calls made as Create.Method never see
    ''' each other's text.
    ''' </summary>
    Private str As String

    ''' <summary>
    ''' 删除历史例数配置信息
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Public Sub Delete(ByVal cFrmId As String, Optional ByVal cmd As DbCommand = Nothing)
        ' Removes the rows of every grid on the form, not just one grid; the two-argument overload
        ' narrows the delete to a single grid.
        str = "delete from __DataGridSetting where cFrmId=" & Common.DataBase.getString(cFrmId)
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 删除历史例数配置信息
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">历史例数表格编号</param>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Public Sub Delete(ByVal cFrmId As String, ByVal cDataGridId As String, Optional ByVal cmd As DbCommand = Nothing)
        ' Only rows for this form and this grid are removed, so saving one grid leaves the layouts
        ' of the form's other grids in place.
        str = "delete from __DataGridSetting where cFrmId=" & Common.DataBase.getString(cFrmId) & _
            " and cDataGridId=" & Common.DataBase.getString(cDataGridId)
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 添加历史例数配置
    ''' </summary>
    ''' <param name="mdl">历史例数配置数据实体</param>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Public Sub Insert(ByVal mdl As DataGridInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim bShow As String = Common.DataBase.getBoolean(mdl.Nuke.A08_bShow)
        ' Id is left out so the table's autoincrement or identity column numbers the row. The
        ' values come through the Nuke accessor, which reads the same model properties that Query
        ' fills.
        str = "insert into __DataGridSetting(cFrmId,cDataGridId,cColumnName,cColumnHeader,iWidth,iDisplayIndex,bShow)values(" & _
            Common.DataBase.getString(mdl.Nuke.A02_cFrmId) & "," & _
            Common.DataBase.getString(mdl.Nuke.A03_cDataGridId) & "," & _
            Common.DataBase.getString(mdl.Nuke.A04_cColumnName) & "," & _
            Common.DataBase.getString(mdl.Nuke.A05_cColumnHeader) & "," & _
            mdl.Nuke.A06_iWidth & "," & mdl.Nuke.A07_iDisplayIndex & "," & _
            bShow & _
            ")"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 更新历史例数配置
    ''' </summary>
    ''' <param name="mdl">历史例数配置数据实体</param>
    ''' <param name="cmd"></param>
    ''' <remarks></remarks>
    Public Sub Update(ByVal mdl As DataGridInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim bShow As String = Common.DataBase.getBoolean(mdl.Nuke.A08_bShow)
        ' Matches on Id alone and rewrites every other column, including cFrmId and cDataGridId,
        ' so a model read by Query can be moved to another form or grid.
        str = "Update __DataGridSetting" & _
            " set cFrmId=" & Common.DataBase.getString(mdl.Nuke.A02_cFrmId) & _
            ",cDataGridId=" & Common.DataBase.getString(mdl.Nuke.A03_cDataGridId) & _
            ",cColumnName=" & Common.DataBase.getString(mdl.Nuke.A04_cColumnName) & _
            ",cColumnHeader=" & Common.DataBase.getString(mdl.Nuke.A05_cColumnHeader) & _
            ",iWidth=" & mdl.Nuke.A06_iWidth & _
            ",iDisplayIndex=" & mdl.Nuke.A07_iDisplayIndex & _
            ",bShow=" & bShow & _
            " where Id=" & mdl.Nuke.A01_Id
        Common.DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 查询历史例数配置
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <returns>历史例数配置</returns>
    ''' <remarks></remarks>
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As DataGridInfoCollection
        ' With an empty filter, myQuery skips the where clause and returns the rows of all forms
        ' and grids.
        Return myQuery("", cmd)
    End Function

    ''' <summary>
    ''' 查询历史例数配置
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">表格标识</param>
    ''' <param name="cmd"></param>
    ''' <returns>历史例数配置</returns>
    ''' <remarks></remarks>
    Public Function Query(ByVal cFrmId As String, ByVal cDataGridId As String, Optional ByVal cmd As DbCommand = Nothing) As DataGridInfoCollection
        ' Uses the same filter as the two-argument Delete, so a save that deletes and reinserts
        ' one grid replaces exactly the rows this returns.
        Dim Filter As String = "cFrmId=" & Common.DataBase.getString(cFrmId) & _
            " and cDataGridId=" & Common.DataBase.getString(cDataGridId)
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' 获取历史例数配置
    ''' </summary>
    ''' <param name="Filter">过滤表达式</param>
    ''' <param name="cmd"></param>
    ''' <returns>历史例数配置</returns>
    ''' <remarks></remarks>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As DataGridInfoCollection
        str = "select Id,cFrmId,cDataGridId,cColumnName,cColumnHeader,iWidth,iDisplayIndex,bShow from __DataGridSetting"
        If Filter <> "" Then str &= " where " & Filter
        ' Rows come back in display order. SettingDataGridView sets DisplayIndex from each row's
        ' position in the collection, not from the stored number.
        str &= " order by iDisplayIndex"
        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim mdls As New DataGridInfoCollection
        Dim mdl As DataGridInfo
        ' An empty table yields an empty collection, not Nothing.
        For Each dr As DataRow In dt.Rows
            mdl = New DataGridInfo
            mdl.A01_Id = Common.ConvertData.todbl(dr("Id"))
            mdl.A02_cFrmId = Common.ConvertData.tostr(dr("cFrmId"), True)
            mdl.A03_cDataGridId = Common.ConvertData.tostr(dr("cDataGridId"), True)
            mdl.A04_cColumnName = Common.ConvertData.tostr(dr("cColumnName"), True)
            mdl.A05_cColumnHeader = Common.ConvertData.tostr(dr("cColumnHeader"), True)
            mdl.A06_iWidth = Common.ConvertData.todbl(dr("iWidth"))
            mdl.A07_iDisplayIndex = Common.ConvertData.todbl(dr("iDisplayIndex"))
            ' The column's text is compared case-insensitively with "true". "True" gives True,
            ' while "False", an empty value or any other text gives False.
            mdl.A08_bShow = IIf(Common.ConvertData.tostr(dr("bShow"), True).ToLower = "true".ToLower, True, False)
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

End Class

End Namespace
