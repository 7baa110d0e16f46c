' Maps rows of __PrintTemplateLine to and from Model.LineInfo. Each row holds a TemplateId and two
' end points, x1,y1 and x2,y2. Insert, OnUpdate and Delete each build one SQL statement and run it
' through DataBase.execCmd. Both Query overloads go through myQuery, which reads a DataTable and
' turns each row into a LineInfo. The optional cmd is passed unchanged to DataBase on every call.
Imports Common

Namespace Dal
''' <summary>
''' 数据层——线
''' </summary>
Friend Class Line
    Private str As String
    Public Shared Function Create() As Line
        Return New Line
    End Function
    ''' <summary>
    ''' 删除一行
    ''' </summary>
    ''' <param name="Id">线Id号</param>
    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        str = "delete from __PrintTemplateLine where Id=" & Id
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 插入一行
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.LineInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' All five values are numbers concatenated directly. Id is left out so the auto-numbered
        ' key is filled in by the database.
        str = "insert into __PrintTemplateLine(TemplateId,x1,y1,x2,y2)values(" & mdl.Nuke().A02_TemplateId & "," & mdl.Nuke.A03_x1 & "," & mdl.Nuke.A04_y1 & "," & mdl.Nuke.A05_x2 & "," & mdl.Nuke.A06_y2 & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 更新线
    ''' </summary>
    Public Sub OnUpdate(ByVal mdl As Model.LineInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' This class names its update OnUpdate, not Update as in the other data classes, so
        ' callers must use this name. The row is chosen by A01_Id.
        str = "Update __PrintTemplateLine set TemplateId=" & mdl.Nuke().A02_TemplateId & ",x1=" & mdl.Nuke.A03_x1 & ",y1=" & mdl.Nuke.A04_y1 & ",x2=" & mdl.Nuke.A05_x2 & ",y2=" & mdl.Nuke.A06_y2 & " where Id=" & mdl.Nuke().A01_Id
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' 查询所有行
    ''' </summary>
    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.LineInfoCollection
        Return myQuery("", cmd)
    End Function
    ''' <summary>
    ''' 查询一个模板中的所有行
    ''' </summary>
    ''' <param name="TemplateId">模板号</param>
    Public Function Query(ByVal TemplateId As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.LineInfoCollection
        Dim Filter As String = "TemplateId=" & TemplateId
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Rows always come back sorted by Id. No filter returns every line of every template, and no
    ''' matching rows give an empty collection.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.LineInfoCollection
        str = "select Id,TemplateId,x1,y1,x2,y2 from __PrintTemplateLine"
        If Filter <> "" Then
            str += " where " & Filter
        End If
        str += " order by Id"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New Model.LineInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim Temp As New Model.LineInfo
            Temp.A01_Id = ConvertData.todbl(dr("Id"))
            Temp.A02_TemplateId = ConvertData.todbl(dr("TemplateId"))
            Temp.A03_x1 = ConvertData.todbl(dr("x1"))
            Temp.A04_y1 = ConvertData.todbl(dr("y1"))
            Temp.A05_x2 = ConvertData.todbl(dr("x2"))
            Temp.A06_y2 = ConvertData.todbl(dr("y2"))
            mdls.Add(Temp)
        Next
        Return mdls
    End Function
End Class
End Namespace
