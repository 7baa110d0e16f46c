Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Common
Namespace Dal
    ''' <summary>
    ''' Brings the schema up to date in steps. UpgradeNew calls the newest step, and each step first
    ''' calls the step before it. This means the tables exist before the later step adds a column to
    ''' them. Each step checks for the table or field before changing it, so running it again
    ''' against an upgraded database issues no DDL.
    ''' </summary>
    Public Class Upgrade
        ''' <summary>
        ''' Shared by every Upgrade instance, so it holds the SQL text of whichever step ran last.
        ''' </summary>
        Private Shared str As String
        Public Shared Function Create() As Upgrade
            Return New Upgrade()
        End Function
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090106(cmd)
        End Sub
        Private Sub Upgrade20090106(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20081216(cmd)
            Try
                If Not DataBase.ExistField("__Users", "bStop", cmd) Then
                    ' Providers other than Access and SqlServer match no Case, so nothing is
                    ' altered for them.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "alter table __Users add bStop bit"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "alter table __Users add bStop bit"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Private Sub Upgrade20081216(Optional ByVal cmd As DbCommand = Nothing)
            Try
                ' The two providers get equivalent DDL in their own dialects: text(n) for Access,
                ' and nvarchar(n) with an explicit collation for SQL Server.
                If Not DataBase.ExistTable("__Users", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [__Users] ([cName] text(20) NOT NULL ,[cPW] text(20),[bAdm] bit,[cMemo] text(100) )"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[__Users] ([cName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[cPW] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[bAdm] [bit] NULL ,[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
                If Not DataBase.ExistTable("__UserPower", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            ' Id is generated by the database (autoincrement in Access,
                            ' IDENTITY(1,1) in SQL Server), which is why UserPower.Insert never
                            ' writes it.
                            str = "CREATE TABLE [__UserPower] ([Id] autoincrement,[cUserName] text(20),[cMenuId] text(20),[bLuRu] bit,[bCheck] bit,[bBianGeng] bit,[bClose] bit )"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[__UserPower] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cUserName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cMenuId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[bLuRu] [bit] NULL ,[bCheck] [bit] NULL ,[bBianGeng] [bit] NULL ,[bClose] [bit] NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If

            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' Builds SQL text for __Users and runs it through DataBase with the optional command. The
    ''' command lets a caller put these statements in its own transaction.
    ''' </summary>
    Friend Class Users
        ''' <summary>
        ''' Reused by every method of the instance to hold the statement being built.
        ''' </summary>
        Private str As String
        Public Shared Function Create() As Users
            Return New Users
        End Function
        Public Sub Delete(ByVal cUserName As String, Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from __Users where cName=" & DataBase.getString(cUserName)
            DataBase.execCmd(str, cmd)
        End Sub
        Public Sub Insert(ByVal mdl As Model.UsersInfo, Optional ByVal cmd As DbCommand = Nothing)
            ' The count is read first, and a nonzero result throws before any row is written. The
            ' check and the insert are two separate statements.
            str = "select count(*) from __Users where cName=" & DataBase.getString(mdl.Nuke.A01_cName)
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Throw New Exception("已经存在用户[" & mdl.Nuke.A01_cName & "]")
            Dim bAdm As String = DataBase.getBoolean(mdl.Nuke.A03_bAdm)
            Dim bStop As String = DataBase.getBoolean(mdl.Nuke.A05_bStop)
            ' The text that DataBase.getString and DataBase.getBoolean return is spliced directly
            ' into the statement, and the columns follow the bStop column added by the upgrade
            ' steps.
            str = "insert into __Users(cName,cPW,bAdm,cMemo,bStop)values(" & DataBase.getString(mdl.Nuke.A01_cName) & "," & DataBase.getString(mdl.Nuke.A02_cPW) & "," & bAdm & "," & DataBase.getString(mdl.Nuke.A04_cMemo) & "," & bStop & ")"
            DataBase.execCmd(str, cmd)
        End Sub
        Public Sub Update(ByVal mdl As Model.UsersInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bAdm As String = DataBase.getBoolean(mdl.Nuke.A03_bAdm)
            Dim bStop As String = DataBase.getBoolean(mdl.Nuke.A05_bStop)
            ' Rows are matched by cName, so this never renames a user. If no row has that name,
            ' nothing is changed and no error is raised here.
            str = "update __Users set cPW=" & DataBase.getString(mdl.Nuke.A02_cPW) & ",bAdm=" & bAdm & ",cMemo=" & DataBase.getString(mdl.Nuke.A04_cMemo) & ",bStop=" & bStop & " where cName=" & DataBase.getString(mdl.Nuke.A01_cName)
            DataBase.execCmd(str, cmd)
        End Sub

        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.UsersInfoCollection
            ' Passing no filter makes myQuery return every user.
            Return myQuery(, cmd)
        End Function
        Public Function Query(ByVal cName As String, Optional ByVal cmd As DbCommand = Nothing) As Model.UsersInfo
            Dim filter As String = "cName=" & DataBase.getString(cName)
            Dim c As Model.UsersInfoCollection = myQuery(filter, cmd)
            ' Only the first match is returned. An unknown name gives Nothing rather than an empty
            ' model.
            If c.Count = 0 Then
                Return Nothing
            Else
                Return c.Item(0)
            End If
        End Function

        ''' <summary>
        ''' Builds "select * from (select cName,cPW,bAdm,cMemo,bStop from __Users where
        ''' &lt;Filter&gt;)a order by cName", where the where clause is dropped when Filter is
        ''' empty. Each row is then copied into a UsersInfo, and the collection comes back ordered
        ''' by name.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.UsersInfoCollection
            str = "select cName,cPW,bAdm,cMemo,bStop from __Users"
            If Filter <> "" Then str &= " where " & Filter
            str = "(" & str & ")a"
            str = "select * from " & str & " order by cName"
            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim cl As New Model.UsersInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New Model.UsersInfo
                mdl.A01_cName = ConvertData.tostr(dr.Item("cName"), True)
                mdl.A02_cPW = ConvertData.tostr(dr.Item("cPW"), True)
                ' A flag is True only when its text, lower-cased, equals "true". Any other text
                ' becomes False.
                mdl.A03_bAdm = IIf(ConvertData.tostr(dr.Item("bAdm"), True).ToLower = "true".ToLower, True, False)
                mdl.A04_cMemo = ConvertData.tostr(dr.Item("cMemo"), True)
                mdl.A05_bStop = IIf(ConvertData.tostr(dr.Item("bStop"), True).ToLower = "true".ToLower, True, False)
                cl.Add(mdl)
            Next
            Return cl
        End Function
    End Class
    ''' <summary>
    ''' Same pattern as Users for __UserPower, but rows are keyed by the generated Id rather than by
    ''' name.
    ''' </summary>
    Friend Class UserPower
        Private str As String
        Public Shared Function Create() As UserPower
            Return New UserPower
        End Function
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            ' Id is an Integer, so it is appended as a number without quoting.
            str = "delete from __UserPower where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Unlike Users.Insert, there is no existence check, so the same user and menu pair can be
        ''' inserted more than once.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.UserPowerInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bLuRu As String = DataBase.getBoolean(mdl.Nuke.A04_bLuRu)
            Dim bCheck As String = DataBase.getBoolean(mdl.Nuke.A05_bCheck)
            Dim bBianGeng As String = DataBase.getBoolean(mdl.Nuke.A06_bBianGeng)
            Dim bClose As String = DataBase.getBoolean(mdl.Nuke.A07_bClose)
            str = "insert into __UserPower(cUserName,cMenuId,bLuRu,bCheck,bBianGeng,bClose)values(" & DataBase.getString(mdl.Nuke.A02_cUserName) & "," & DataBase.getString(mdl.Nuke.A03_cMenuId) & "," & bLuRu & "," & bCheck & "," & bBianGeng & "," & bClose & ")"
            DataBase.execCmd(str, cmd)
        End Sub
        Public Sub Update(ByVal mdl As Model.UserPowerInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bLuRu As String = DataBase.getBoolean(mdl.Nuke.A04_bLuRu)
            Dim bCheck As String = DataBase.getBoolean(mdl.Nuke.A05_bCheck)
            Dim bBianGeng As String = DataBase.getBoolean(mdl.Nuke.A06_bBianGeng)
            Dim bClose As String = DataBase.getBoolean(mdl.Nuke.A07_bClose)
            ' Matched by Id, so both the user name and the menu id of a row can be changed.
            str = "update __UserPower set cUserName=" & DataBase.getString(mdl.Nuke.A02_cUserName) & ",cMenuId=" & DataBase.getString(mdl.Nuke.A03_cMenuId) & ",bLuRu=" & bLuRu & ",bCheck=" & bCheck & ",bBianGeng=" & bBianGeng & ",bClose=" & bClose & " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.UserPowerInfoCollection
            Return myQuery(, cmd)
        End Function
        Public Function Query(ByVal cUserName As String, Optional ByVal cmd As DbCommand = Nothing) As Model.UserPowerInfoCollection
            Dim filter As String = "cUserName=" & DataBase.getString(cUserName)
            ' Returns all rows for one user in Id order, and an empty collection when the user has
            ' none.
            Return myQuery(filter, cmd)
        End Function
        Public Function Query(ByVal cUserName As String, ByVal cMenuId As String, Optional ByVal cmd As DbCommand = Nothing) As Model.UserPowerInfo
            Dim filter As String = "cUserName=" & DataBase.getString(cUserName) & " and cMenuId=" & DataBase.getString(cMenuId)
            Dim cl As Model.UserPowerInfoCollection = myQuery(filter, cmd)
            ' When the user and menu pair occurs more than once, the row with the lowest Id is
            ' returned because myQuery sorts by Id.
            If cl.Count <> 0 Then
                Return cl(0)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Unlike Users.myQuery, the filter and the ordering are appended to the plain select
        ''' without wrapping it in a subquery.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.UserPowerInfoCollection
            str = "select Id,cUserName,cMenuId,bLuRu,bCheck,bBianGeng,bClose from __UserPower"
            If Filter <> "" Then str &= " where " & Filter
            str &= " order by Id"
            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim cl As New Model.UserPowerInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New Model.UserPowerInfo
                ' The Id goes through ConvertData.todbl and then CInt to become the model's
                ' Integer.
                mdl.A01_Id = CInt(ConvertData.todbl(dr.Item("Id")))
                mdl.A02_cUserName = ConvertData.tostr(dr.Item("cUserName"), True)
                mdl.A03_cMenuId = ConvertData.tostr(dr.Item("cMenuId"), True)
                mdl.A04_bLuRu = IIf(ConvertData.tostr(dr.Item("bLuRu"), True).ToLower = "true".ToLower, True, False)
                mdl.A05_bCheck = IIf(ConvertData.tostr(dr.Item("bCheck"), True).ToLower = "true".ToLower, True, False)
                mdl.A06_bBianGeng = IIf(ConvertData.tostr(dr.Item("bBianGeng"), True).ToLower = "true".ToLower, True, False)
                mdl.A07_bClose = IIf(ConvertData.tostr(dr.Item("bClose"), True).ToLower = "true".ToLower, True, False)
                cl.Add(mdl)
            Next
            Return cl
        End Function

    End Class
End Namespace
