' Reads and writes rows of the __QuerySetting table, which holds per-form field settings (caption,
' display index, visibility, required flag, zoom id) grouped by cFrmId. Each public method builds
' a SQL string from a QueryInfo's Nuke values, keeps it in the shared str field and hands it, with
' the optional command, to DataBase. Query narrows the rows by form id and maps them back into a
' QueryInfoCollection. The table must already exist, as created by Upgrade.
Imports Common
Imports Query.Model

Namespace Dal
    Friend Class QuerySetting
        ''' <summary>
        ''' Scratch holder for the SQL text. Every method overwrites it, so after a call it holds
        ''' only the last statement built.
        ''' </summary>
        Dim str As String
        ''' <summary>
        ''' Factory that returns a fresh instance. No state carries between instances.
        ''' </summary>
        Public Shared Function Create() As QuerySetting
            Return New QuerySetting()
        End Function

        ''' <summary>
        ''' Removes at most one row, because Id is the generated key. An Id with no row matches
        ''' nothing.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            str = "Delete from __QuerySetting where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Id is left out of the column list because the table generates it (autoincrement in
        ''' Access, IDENTITY in SQL Server), so any value in Nuke.A01_Id is ignored here.
        ''' </summary>
        Public Sub Insert(ByVal mdl As QueryInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim bType, bShow, bMustWrite As String
            ' The three flags are turned into their SQL text through DataBase.getBoolean before
            ' they are spliced into the statement.
            bType = DataBase.getBoolean(mdl.Nuke.A05_bType)
            bShow = DataBase.getBoolean(mdl.Nuke.A07_bShow)
            bMustWrite = DataBase.getBoolean(mdl.Nuke.A08_bMustWrite)
            ' Text values pass through DataBase.getString, while iDisplayIndex goes in as its
            ' plain value. The order of the column list must match the order of the values.
            str = "insert into __QuerySetting(cFrmId,cFieldName,cCaption,bType,iDisplayIndex,bShow,bMustWrite,cZoomId)" & _
            "values(" & DataBase.getString(mdl.Nuke.A02_cFrmId) & "," & _
            DataBase.getString(mdl.Nuke.A03_cFieldName) & "," & _
            DataBase.getString(mdl.Nuke.A04_cCaption) & "," & _
            bType & "," & _
            mdl.Nuke.A06_iDisplayIndex & "," & _
            bShow & "," & _
            bMustWrite & "," & _
            DataBase.getString(mdl.Nuke.A09_cZoomId) & ")"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Rewrites every settable column of the row whose Id equals Nuke.A01_Id. If no row has
        ''' that Id, nothing changes.
        ''' </summary>
        Public Sub Update(ByVal mdl As QueryInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim bType, bShow, bMustWrite As String
            bType = DataBase.getBoolean(mdl.Nuke.A05_bType)
            bShow = DataBase.getBoolean(mdl.Nuke.A07_bShow)
            bMustWrite = DataBase.getBoolean(mdl.Nuke.A08_bMustWrite)
            str = "Update __QuerySetting set " & _
            "cFrmId=" & DataBase.getString(mdl.Nuke.A02_cFrmId) & "," & _
            "cFieldName=" & DataBase.getString(mdl.Nuke.A03_cFieldName) & "," & _
            "cCaption=" & DataBase.getString(mdl.Nuke.A04_cCaption) & "," & _
            "bType=" & bType & "," & _
            "iDisplayIndex=" & mdl.Nuke.A06_iDisplayIndex & "," & _
            "bShow=" & bShow & "," & _
            "bMustWrite=" & bMustWrite & "," & _
            "cZoomId=" & DataBase.getString(mdl.Nuke.A09_cZoomId) & _
            " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Returns every setting for one form, ordered by Id. The form id is converted through
        ''' DataBase.getString, as in Insert and Update.
        ''' </summary>
        Public Function Query(ByVal cFrmId As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As QueryInfoCollection
            Dim filter As String = "cFrmId=" & DataBase.getString(cFrmId)
            Return myQuery(filter, cmd)
        End Function

        ''' <summary>
        ''' An empty Filter selects the whole table. Otherwise the text is appended after where,
        ''' ahead of the fixed order by Id.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As QueryInfoCollection
            str = "select " & _
            "Id,cFrmId,cFieldName,cCaption,bType,iDisplayIndex,bShow,bMustWrite,cZoomId " & _
            "from __QuerySetting"
            If Filter <> "" Then str = str & " where " & Filter
            str = str & " order by Id"
            Dim dt As DataTable = DataBase.GetDt(str, cmd)

            Dim mycollection As New QueryInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New QueryInfo
                ' Id and iDisplayIndex both come back through ConvertData.todbl, the same numeric
                ' conversion.
                mdl.A01_Id = ConvertData.todbl(dr.Item("Id"))
                mdl.A02_cFrmId = ConvertData.tostr(dr.Item("cFrmId"), True)
                mdl.A03_cFieldName = ConvertData.tostr(dr.Item("cFieldName"), True)
                mdl.A04_cCaption = ConvertData.tostr(dr.Item("cCaption"), True)
                ' Flags are read back as text and compared with "true" without regard to case. A
                ' bit column that reports True gives True, and any other text gives False.
                mdl.A05_bType = IIf(ConvertData.tostr(dr.Item("bType"), True).ToLower = "true".ToLower, True, False)
                mdl.A06_iDisplayIndex = ConvertData.todbl(dr.Item("iDisplayIndex"))
                mdl.A07_bShow = IIf(ConvertData.tostr(dr.Item("bShow"), True).ToLower = "true".ToLower, True, False)
                mdl.A08_bMustWrite = IIf(ConvertData.tostr(dr.Item("bMustWrite"), True).ToLower = "true".ToLower, True, False)
                mdl.A09_cZoomId = ConvertData.tostr(dr.Item("cZoomId"), True)
                mycollection.Add(mdl)
            Next
            Return mycollection
        End Function
    End Class
End Namespace
