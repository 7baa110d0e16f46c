' Reads and writes rows of the __OrderTemplateBiaoTou table, whose columns hold a control id,
' caption, left, top, width, height, tab index and visibility per template. SQL is built as text
' and run through execCmd or GetDt from Common.DataBase on the caller's optional cmd. Both Query
' overloads share myQuery for the select, the filter and the row mapping.
Imports Common.DataBase
Imports Common

Namespace Dal
Class BiaoTou
    ''' <summary>
    ''' Holds the statement under construction; a new instance per Create call keeps it private to
    ''' one caller.
    ''' </summary>
    Private str As String
    Public Shared Function Create() As BiaoTou
        Return New BiaoTou()
    End Function
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from __OrderTemplateBiaoTou" + _
            " where Id=" & Id
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Fields are taken from mdl.Nuke and spliced into the SQL text via getString and getBoolean.
    ''' Id is omitted, so the database supplies it. TemplateId must already be set on Nuke, which
    ''' the Bll layer does before each call.
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.BiaoTouInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim A10_bShow As String = getBoolean(mdl.Nuke.A10_bShow)
        str = "insert into __OrderTemplateBiaoTou(TemplateId,cControlId,cCaption,iLeft,iTop,iWidth,iHeight,iTabIndex,bShow)" + _
            "values(" + mdl.Nuke.A02_TemplateId.ToString() + "," + _
                        getString(mdl.Nuke.A03_cControlId) + "," + _
                        getString(mdl.Nuke.A04_cCaption) + "," + _
                        mdl.Nuke.A05_iLeft.ToString() + "," + _
                        mdl.Nuke.A06_iTop.ToString() + "," + _
                        mdl.Nuke.A07_iWidth.ToString() + "," + _
                        mdl.Nuke.A08_iHeight.ToString() + "," + _
                        mdl.Nuke.A09_iTabIndex.ToString() + "," + _
                        A10_bShow + _
            ")"
        execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Rewrites all nine data columns of the row whose Id is mdl.Nuke.A01_Id.
    ''' </summary>
    Public Sub Update(ByVal mdl As Model.BiaoTouInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim A10_bShow As String = getBoolean(mdl.Nuke.A10_bShow)
        str = "update __OrderTemplateBiaoTou set " + _
            "TemplateId=" + mdl.Nuke.A02_TemplateId.ToString + "," + _
            "cControlId=" + getString(mdl.Nuke.A03_cControlId) + "," + _
            "cCaption=" + getString(mdl.Nuke.A04_cCaption) + "," + _
            "iLeft=" + mdl.Nuke.A05_iLeft.ToString() + "," + _
            "iTop=" + mdl.Nuke.A06_iTop.ToString() + "," + _
            "iWidth=" + mdl.Nuke.A07_iWidth.ToString() + "," + _
            "iHeight=" + mdl.Nuke.A08_iHeight.ToString() + "," + _
            "iTabIndex=" + mdl.Nuke.A09_iTabIndex.ToString() + "," + _
            "bShow=" + A10_bShow + _
            " where Id=" & mdl.Nuke.A01_Id

        execCmd(str, cmd)
    End Sub
    Public Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        Return myQuery("", cmd)
    End Function
    ''' <summary>
    ''' Builds the filter TemplateId=&lt;n&gt;; for example, 7 gives "where TemplateId=7 order by
    ''' Id".
    ''' </summary>
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        Dim Filter As String = "TemplateId=" & TemplateId
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' No filter reads every row. Results are ordered by Id, and an empty table still yields an
    ''' empty collection.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.BiaoTouInfoCollection
        str = "select Id,TemplateId,cControlId,cCaption,iLeft,iTop,iWidth,iHeight,iTabIndex,bShow from __OrderTemplateBiaoTou"
        If Filter <> "" Then
            str = str + " where " + Filter
        End If
        str = str + " order by Id"
        Dim dt As Data.DataTable = GetDt(str, cmd)
        Dim lst As New Model.BiaoTouInfoCollection
        For Each dr As Data.DataRow In dt.Rows
            ' Each row gets its own new Label passed to the BiaoTouInfo constructor.
            Dim mdl As New Model.BiaoTouInfo(New System.Windows.Forms.Label)
            mdl.A01_Id = todbl(dr("Id"))
            mdl.A02_TemplateId = todbl(dr("TemplateId"))
            mdl.A03_cControlId = tostr(dr("cControlId"), True)
            mdl.A04_cCaption = tostr(dr("cCaption"), True)
            mdl.A05_iLeft = todbl(dr("iLeft"))
            mdl.A06_iTop = todbl(dr("iTop"))
            mdl.A07_iWidth = todbl(dr("iWidth"))
            mdl.A08_iHeight = todbl(dr("iHeight"))
            mdl.A09_iTabIndex = todbl(dr("iTabIndex"))
            ' Visibility is True only when bShow reads as "true" ignoring case; any other text
            ' gives False.
            mdl.A10_bShow = IIf(tostr(dr("bShow"), True).ToLower = "true".ToLower, True, False)
            lst.Add(mdl)
        Next
        Return lst
    End Function
End Class
End Namespace
