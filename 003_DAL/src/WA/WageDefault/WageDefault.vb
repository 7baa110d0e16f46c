' Stores per-person default wage values in WA_WageDefault and reads them back with person,
' department and wage-type names added. UpgradeNew creates the table on Access or SQL Server when
' it is absent. Insert, Update, Delete and ClearData each build one SQL statement and pass it to
' execCmd with the optional command, so a caller can run them on its own command. Both Query
' overloads go through myQuery, which wraps the base select in left joins and maps each result row
' into a WageDefaultInfo collection.
Imports System.Data
Imports Common.DataBase
Imports Common.Debug
Imports Common.ConvertData
Imports Model.WA.WageDefault
Imports Model.Constant

Namespace WA.WageDefault
Public Class WageDefault
    ''' <summary>
    ''' Scratch buffer for SQL text, shared by every method; each method overwrites it before
    ''' executing, so it carries nothing from one call to the next.
    ''' </summary>
    Private str As String

    ''' <summary>
    ''' 创建一个新实例
    ''' </summary>
    Public Shared Function Create() As WageDefault
        Return New WageDefault
    End Function

    ''' <summary>
    ''' 清空记录
    ''' </summary>
    Public Sub ClearData(Optional cmd As Data.Common.DbCommand = Nothing)
        str = "delete from WA_WageDefault"
        execCmd(str, cmd)
    End Sub

#Region "数据库结构定义"

    ''' <summary>
    ''' 升级数据库
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' 创建数据库
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Any failure is passed to myMsg with caption 提示 and not rethrown, so the caller carries
        ' on as if the upgrade had succeeded.
        Try
            ' The ExistTable guard lets the upgrade run repeatedly without touching an existing
            ' table or its rows; providers other than Access and SqlServer match no case and
            ' create nothing.
            If Not ExistTable("WA_WageDefault", cmd) Then
                Select Case Provider
                    Case DataProvider.Access
                        str = "CREATE TABLE [WA_WageDefault] ([Id] autoincrement,[cPsnCode] text(20)  ,[cWageName] text(20)   ,[iValue] float  )  "
                        execCmd(str, cmd)

                    Case DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[WA_WageDefault] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWageName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iValue] [float] NULL ) ON [PRIMARY]"
                        execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception : myMsg(ex.Message, "提示")
        End Try
    End Sub

#End Region

#Region "基本数据操作"

    ''' <summary>
    ''' 删除 WageDefaultInfo
    ''' </summary>
    Public Sub Delete(ByVal Id As Integer, Optional cmd As System.Data.Common.DbCommand = Nothing)
        ' Id is an Integer, so concatenation adds only its digits; an Id with no row deletes
        ' nothing.
        str = "delete from WA_WageDefault where Id=" & Id
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 添加 WageDefaultInfo
    ''' </summary>
    Public Sub Insert(ByVal mdl As WageDefaultInfo, Optional cmd As System.Data.Common.DbCommand = Nothing)
        ' Single quotes are doubled so the text stays inside its literal, e.g. O'Brien becomes
        ' 'O''Brien'. The value uses the invariant culture so 1234.5 is written as 1234.5 even
        ' under a culture that writes 1234,5, which would read as an extra value in the list. Id
        ' is not supplied; the autoincrement or identity column assigns it.
        str = "insert into WA_WageDefault(cPsnCode,cWageName,iValue" & _
            ")values('" & _
            Replace(mdl.Nuke.A02_cPsnCode, "'", "''") & "','" & _
            Replace(mdl.Nuke.A08_cWageName, "'", "''") & "'," & _
            Convert.ToString(mdl.Nuke.A09_iValue, Globalization.CultureInfo.InvariantCulture) & _
            ")"
        execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' 更新 WageDefaultInfo
    ''' </summary>
    Public Sub Update(ByVal mdl As WageDefaultInfo, Optional cmd As System.Data.Common.DbCommand = Nothing)
        ' Writes the mdl.Nuke fields to the row matched by mdl.Nuke.A01_Id; an Id with no row
        ' updates nothing.
        str = "update WA_WageDefault set cPsnCode='" & _
            Replace(mdl.Nuke.A02_cPsnCode, "'", "''") & "',cWageName='" & _
            Replace(mdl.Nuke.A08_cWageName, "'", "''") & "',iValue=" & _
            Convert.ToString(mdl.Nuke.A09_iValue, Globalization.CultureInfo.InvariantCulture) & _
            " where Id=" & mdl.Nuke.A01_Id
        execCmd(str, cmd)
    End Sub

#End Region

#Region "查询"

    Public Function Query(Optional cmd As System.Data.Common.DbCommand = Nothing) As WageDefaultInfoCollection
        Return myQuery("", cmd)
    End Function

    Public Function Query(cPsnCode As String, Optional cmd As System.Data.Common.DbCommand = Nothing) As WageDefaultInfoCollection
        ' The filter is applied inside the innermost select, so rows are narrowed before any join.
        Dim Filter As String = "cPsnCode='" & Replace(cPsnCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    ''' <summary>
    ''' 查询 WageDefaultInfo。
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional cmd As System.Data.Common.DbCommand = Nothing) As WageDefaultInfoCollection
        ' Each later step wraps the previous text as derived table a and joins a new b; reusing
        ' both aliases works because each wrap opens a new scope. The order is required: cDepCode
        ' and cWTCode exist only after the Person join. E.g. Filter cPsnCode='001' yields the core
        ' (select Id,cPsnCode,cWageName,iValue from WA_WageDefault where cPsnCode='001')a.
        str = "select Id,cPsnCode,cWageName,iValue from WA_WageDefault"
        If Filter <> "" Then str &= " where " & Filter
        str = "(" & str & ")a"

        'Person是基本的
        str = "(select a.*,b.cPsnName,b.cDepCode,b.cWTCode from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"

        '引入部门名称
        Dim sDep As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A01_部门档案 & "')b"
        str = "(select a.*,b.cName as cDepName from " & str & " left join " & sDep & " on a.cDepCode=b.cCode)a"

        '引入工资类别名称
        Dim swt As String = "(select * from BaseRecord where cBaseRecordType='" & BaseRecordType.A04_工资类别 & "')b"
        ' All joins are left joins, so a default whose person, department or wage type has no
        ' match is still returned, with the joined columns null.
        str = "select a.*,b.cName as cWTName from " & str & " left join " & swt & " on a.cWTCode=b.cCode"

        Dim dt As DataTable = GetDt(str, cmd)
        Dim coll As New WageDefaultInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New WageDefaultInfo

            ' Columns are read by name, so the aliases cDepName and cWTName set in the joins must
            ' stay as written.
            mdl.A01_Id = todbl(dr("Id"))
            mdl.A02_cPsnCode = tostr(dr("cPsnCode"), True)
            mdl.A03_cPsnName = tostr(dr("cPsnName"), True)
            mdl.A04_cDepCode = tostr(dr("cDepCode"), True)
            mdl.A05_cDepName = tostr(dr("cDepName"), True)
            mdl.A06_cWTCode = tostr(dr("cWTCode"), True)
            mdl.A07_cWTName = tostr(dr("cWTName"), True)
            mdl.A08_cWageName = tostr(dr("cWageName"), True)
            mdl.A09_iValue = todbl(dr("iValue"))

            coll.Add(mdl)
        Next
        Return coll
    End Function

#End Region

End Class
End Namespace
