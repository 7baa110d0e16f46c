' Looks up database objects by name through DataBase.execCmd. Both methods double any single
' quotes in the name before embedding it.
Imports Common

Friend Class SQLHelper


    ''' <summary>
    '''  创建类实例
    ''' </summary>
    ''' <remarks>
    '''  注：统一使用DAL_XXX的create方法创建类实例，而不使用new创建实例，主要是为了便于控制类的生成，例如为缓存服务
    ''' </remarks>
    Public Shared Function Create() As SQLHelper
        Return New SQLHelper
    End Function


    ''' <summary>
    ''' 是否存在指定的视图,存储过程
    ''' </summary>
    Public Function ExistObject(ByVal ViewName As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Boolean
        Dim sql As String = "select count(*) from sysobjects where name='" & Replace(ViewName, "'", "''") & "'"
        ' sysobjects is the SQL Server object catalog. A count of zero gives False, and any other
        ' value gives True.
        Return IIf(ConvertData.todbl(DataBase.execCmd(sql, cmd)) = 0, False, True)
    End Function

    ''' <summary>
    ''' 获取指定对象的生成文档
    ''' </summary>
    Function GetObjectText(ByVal ViewName As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As String
        ' sp_helptext returns the definition text of a view or procedure. The value execCmd
        ' returns is converted to a string.
        Dim sql As String = "sp_Helptext '" & Replace(ViewName, "'", "''") & "'"
        Return ConvertData.tostr(DataBase.execCmd(sql, cmd), True)
    End Function

End Class
