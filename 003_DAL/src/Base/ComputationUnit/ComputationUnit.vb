' Reads and writes rows of the ComputationUnit table through the DataBase helper, building each
' SQL statement as text in the str field. Callers get an instance from Create, may call UpgradeNew
' to create the table when absent, then use Insert, Update, Delete and the Query overloads. Every
' query overload funnels into myQuery, which joins the group table and maps each row to a
' UnitInfo. Each method passes its optional DbCommand on to DataBase, so several calls can share
' one command.
Imports Common

Namespace Base.ComputationUnit
Public Class ComputationUnit
    ''' <summary>
    ''' Scratch SQL text that every method assigns before use, so nothing carries over between
    ''' calls.
    ''' </summary>
    Dim str As String
    Shared Function Create() As ComputationUnit
        Return New ComputationUnit
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example,
    ''' O'Neil becomes O''Neil. Every string value concatenated into SQL in this class passes
    ''' through here.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Removes every row with no reference checks, unlike Delete.
    ''' </summary>
    Sub ClearData(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from ComputationUnit"
        DataBase.execCmd(str, cmd)
    End Sub
    Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub
    ''' <summary>
    ''' Creates the table only when ExistTable reports it missing, with the columns myQuery later
    ''' reads. A provider other than Access or SqlServer leaves the database untouched. Any error is
    ''' shown through myMsg and swallowed, so callers continue even if creation failed.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Try
            If DataBase.ExistTable("ComputationUnit", cmd) = False Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [ComputationUnit] ([cComUnitCode] text(20)  ,[cComUnitName] text(20)  ,[cComGroupCode] text(20) ,[bMainUnit] bit ,[iChangeRate] float )"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[ComputationUnit] ([cComUnitCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[cComUnitName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cComGroupCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[bMainUnit] [bit] NULL ,[iChangeRate] [float] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to delete a unit that is still referenced. It counts references in four Inventory
    ''' unit columns, then InventoryBalance, then OrderDetail, and throws on the first nonzero
    ''' count. The delete runs only after all three checks pass, with the same cmd given to each
    ''' statement.
    ''' </summary>
    Sub Delete(ByVal cComUnitCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim code As String = SqlText(cComUnitCode)
        str = "select count(*) from Inventory where cComUnitCode='" & code & "' or cPUComUnitCode='" & code & "' or cSAComUnitCode='" & code & "' or cSTComUnitCode='" & code & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("计量单位[" & cComUnitCode & "]已经被存货档案引用,不能删除")
        End If
        str = "select count(*) from InventoryBalance where cAssComUnitCode='" & code & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("计量单位[" & cComUnitCode & "]已经被库存期初或存货核算期初引用,不能删除")
        End If
        Dim msg As String = "计量单位[" & cComUnitCode & "]已经被单据引用,不能删除"
        str = "select count(*) from OrderDetail where cAssComUnitCode='" & code & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception(msg)
        End If

        str = "Delete from ComputationUnit where cComUnitCode='" & code & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    Sub Insert(ByVal mdl As Model.Base.ComputationUnit.UnitInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        ' Duplicate codes are rejected here because the insert statement itself does not test for
        ' an existing row.
        str = "select count(*) from ComputationUnit where cComUnitCode='" & SqlText(mdl.Nuke.A01_cComUnitCode) & "'"
        If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
            Throw New Exception("已经存在计量单位[" & mdl.Nuke.A01_cComUnitCode & "]")
        End If
        ' The flag is rendered by getBoolean and placed in the SQL unquoted.
        Dim bMainUnit As String = DataBase.getBoolean(mdl.Nuke.A06_bMainUnit)
        str = "Insert into ComputationUnit(cComUnitCode,cComUnitName,cComGroupCode,bMainUnit,iChangeRate)values('" & SqlText(mdl.Nuke.A01_cComUnitCode) & "','" & SqlText(mdl.Nuke.A02_cComUnitName) & "','" & SqlText(mdl.Nuke.A03_cComGroupCode) & "'," & bMainUnit & "," & mdl.Nuke.A07_iChangeRate & ")"
        DataBase.execCmd(str, cmd)
    End Sub
    Sub Update(ByVal mdl As Model.Base.ComputationUnit.UnitInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Dim bMainUnit As String = DataBase.getBoolean(mdl.Nuke.A06_bMainUnit)
        ' The code is both set and matched in the WHERE clause, so this cannot rename a unit. A
        ' code with no row updates nothing and raises no error.
        str = "update ComputationUnit set cComUnitCode='" & SqlText(mdl.Nuke.A01_cComUnitCode) & "',cComUnitName='" & SqlText(mdl.Nuke.A02_cComUnitName) & "',cComGroupCode='" & SqlText(mdl.Nuke.A03_cComGroupCode) & "',bMainUnit=" & bMainUnit & ",iChangeRate=" & mdl.Nuke.A07_iChangeRate & " where cComUnitCode='" & SqlText(mdl.Nuke.A01_cComUnitCode) & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.ComputationUnit.UnitInfoCollection
        Return myQuery("", cmd)
    End Function
    Function Query(ByVal cComGroupCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.ComputationUnit.UnitInfoCollection
        Dim Filter As String = "cComGroupCode='" & SqlText(cComGroupCode) & "'"
        Return myQuery(Filter, cmd)
    End Function
    ''' <summary>
    ''' Returns the first match, or Nothing when no row has this code.
    ''' </summary>
    Function Query_byComUnitCode(ByVal cComUnitCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.ComputationUnit.UnitInfo
        Dim Filter As String = "cComUnitCode='" & SqlText(cComUnitCode) & "'"
        Dim c As Model.Base.ComputationUnit.UnitInfoCollection = myQuery(Filter, cmd)
        If c.Count <> 0 Then
            Return c(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Left-joins ComputationGroup and wraps the result in an outer select aliased a, so Filter can
    ''' name joined columns too. For example, cComGroupCode='G1' yields select * from (...)a where
    ''' cComGroupCode='G1' order by cComUnitCode. Units without a matching group still appear.
    ''' </summary>
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As Model.Base.ComputationUnit.UnitInfoCollection
        str = "(select cComUnitCode,cComUnitName,cComGroupCode,bMainUnit,iChangeRate from ComputationUnit)a"
        str = "(select a.*,b.cComGroupName,b.iType from " & str & " left join ComputationGroup b on a.cComGroupCode=b.cComGroupCode)a"
        str = "select * from " & str
        If Filter <> "" Then str &= " where " & Filter
        str &= " order by cComUnitCode"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim c As New Model.Base.ComputationUnit.UnitInfoCollection
        For Each dr As DataRow In dt.Rows
            Dim mdl As New Model.Base.ComputationUnit.UnitInfo
            mdl.A01_cComUnitCode = ConvertData.tostr(dr("cComUnitCode"), True)
            mdl.A02_cComUnitName = ConvertData.tostr(dr("cComUnitName"), True)
            mdl.A03_cComGroupCode = ConvertData.tostr(dr("cComGroupCode"), True)
            mdl.A04_cComGroupName = ConvertData.tostr(dr("cComGroupName"), True)
            mdl.A05_iType = CInt(ConvertData.todbl(dr("iType")))
            ' Only text equal to true, ignoring case, gives True; any other text gives False.
            mdl.A06_bMainUnit = IIf(ConvertData.tostr(dr("bMainUnit"), True).ToLower = "true", True, False)
            mdl.A07_iChangeRate = ConvertData.todbl(dr("iChangeRate"))
            c.Add(mdl)
        Next
        Return c
    End Function


End Class
End Namespace
