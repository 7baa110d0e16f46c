' Reads and writes the InventoryStep table, which links a step code to a step name, an inventory
' code and a price. Every public method builds a SQL string in the shared str field and runs it
' through DataBase.execCmd or DataBase.GetDt, passing along the optional DbCommand. All reads go
' through myQuery, which joins inventory and inventory-class names and maps each row into an
' InventoryStepInfo. Insert and Delete first run a count query and throw if the count blocks the
' change. UpgradeNew creates the table when it is missing.
Imports Model.Base.[Step]
Imports Common
Namespace Base.Step
    Public Class InventoryStep
        ''' <summary>
        ''' Holds the SQL text of the current statement; each method overwrites it before running
        ''' it, so one instance should not serve overlapping calls.
        ''' </summary>
        Private str As String

        Public Shared Function Create() As InventoryStep
            Return New InventoryStep
        End Function
        ''' <summary>
        ''' 清空数据
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearData(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' Removes every row with no reference check, unlike Delete.
            str = "delete from InventoryStep"
            Call DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' 不存在则新建
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub
        ''' <summary>
        ''' Creates the table only when ExistTable reports it missing, so repeated calls leave an
        ''' existing table alone; providers other than Access and SqlServer get nothing.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            Try
                If Common.DataBase.ExistTable("InventoryStep", cmd) = False Then
                    Select Case Common.DataBase.Provider
                        Case Common.DataBase.DataProvider.Access
                            str = "CREATE TABLE [InventoryStep] ([cStepCode] text(20)  ,[cStepName] text(20)  ,[cInvCode] text(20)  ,[iPrice] float ) "
                            Call DataBase.execCmd(str, cmd)
                        Case Common.DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[InventoryStep] ([cStepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[cStepName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iPrice] [float] NULL ) ON [PRIMARY]"
                            Call DataBase.execCmd(str, cmd)
                    End Select
                End If

            Catch ex As Exception
                ' The error is shown in a message box and not rethrown, so UpgradeNew returns
                ' normally even when creation fails.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Public Sub Delete(ByVal cStepCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' Single quotes are doubled before quoting, so A'1 becomes 'A''1'; the count tells
            ' whether any piece-rate wage row still uses this step.
            str = "select count(*) from WA_WageStepTime where cStepCode='" & Replace(cStepCode, "'", "''") & "'"
            ' A nonzero count throws before the delete runs, leaving the row in place.
            If Common.ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Throw New Exception("工序[" & cStepCode & "]已经被计件工资引用,不能删除")

            str = "delete from InventoryStep where cStepCode='" & Replace(cStepCode, "'", "''") & "'"
            Call DataBase.execCmd(str, cmd)
        End Sub


        Public Sub Insert(ByVal mdl As InventoryStepInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' Rejects a duplicate step code before inserting, since the table itself declares no
            ' key.
            str = "select count(*) from InventoryStep where cStepCode='" & Replace(mdl.Nuke.A01_cStepCode, "'", "''") & "'"
            If Common.ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Throw New Exception("工序编码[" & mdl.Nuke.A01_cStepCode & "]已经存在")

            ' The step name goes through getString, the codes are quoted inline, and iPrice is
            ' concatenated as its text form.
            str = "Insert into InventoryStep(cStepCode,cStepName,cInvCode,iPrice)" _
            & "values('" & Replace(mdl.Nuke.A01_cStepCode, "'", "''") & "'," & Common.DataBase.getString(mdl.Nuke.A02_cStepName) & ",'" & Replace(mdl.Nuke.A03_cInvCode, "'", "''") & "'," & mdl.Nuke.A07_iPrice & ")"
            Call DataBase.execCmd(str, cmd)
        End Sub

        Public Sub Update(ByVal mdl As InventoryStepInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
            ' Matches on cStepCode only; an unknown code updates no rows and raises nothing.
            str = "update InventoryStep set cStepName=" & Common.DataBase.getString(mdl.Nuke.A02_cStepName) & ",cInvCode='" & Replace(mdl.Nuke.A03_cInvCode, "'", "''") & "',iPrice=" & mdl.Nuke.A07_iPrice & " where cStepCode='" & Replace(mdl.Nuke.A01_cStepCode, "'", "''") & "'"
            Call DataBase.execCmd(str, cmd)
        End Sub

        Public Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As InventoryStepInfoCollection
            Return myQuery(, cmd)
        End Function
        ''' <summary>
        ''' Returns the first match, or Nothing when no row has this code, because Exit Function
        ''' leaves the default result.
        ''' </summary>
        Public Function Query_byStepCode(ByVal cStepCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As InventoryStepInfo
            Dim Filter As String = "cStepCode='" & Replace(cStepCode, "'", "''") & "'"
            Dim A As InventoryStepInfoCollection = myQuery(Filter, cmd)
            If Not A.Count = 0 Then
                Return A.Item(0)
            Else
                Exit Function
            End If
        End Function

        Public Function Query(ByVal cInvCode As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As InventoryStepInfoCollection
            Dim Filter As String = "cInvCode='" & Replace(cInvCode, "'", "''") & "'"
            Return myQuery(Filter, cmd)
        End Function

        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As InventoryStepInfoCollection
            ' Builds nested derived tables, each aliased a, adding inventory name and class code
            ' and then the class name.
            str = "(select cStepCode,cStepName,cInvCode,iPrice from InventoryStep)a"

            str = "(select a.*,b.cInvName,b.cInvCCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"

            ' Limits GradeBase to rows whose type equals the inventory-class constant, so other
            ' grade types cannot match.
            Dim f As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')b"
            str = "(select a.*,b.cName as cInvCName from " & str & " left join " & f & " on a.cInvCCode=b.cCode)a"

            str = "select * from " & str
            ' The filter applies to the outermost alias, so it can name any joined column as well
            ' as the base ones.
            If Not Filter = "" Then
                str += " where " & Filter
            End If

            Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)


            Dim hx As New InventoryStepInfoCollection
            ' Rows with no matching inventory or class have null joined columns, which tostr
            ' converts like the other text fields.
            For Each dr As DataRow In dt.Rows
                Dim mdl As New InventoryStepInfo
                mdl.A01_cStepCode = Common.ConvertData.tostr(dr("cStepCode"), True)
                mdl.A02_cStepName = Common.ConvertData.tostr(dr("cStepName"), True)
                mdl.A03_cInvCode = Common.ConvertData.tostr(dr("cInvCode"), True)
                mdl.A04_cInvName = Common.ConvertData.tostr(dr("cInvName"), True)
                mdl.A05_cInvCCode = Common.ConvertData.tostr(dr("cInvCCode"), True)
                mdl.A06_cInvCName = Common.ConvertData.tostr(dr("cInvCName"), True)
                mdl.A07_iPrice = Common.ConvertData.todbl(dr("iPrice"))
                hx.Add(mdl)
            Next
            Return hx
        End Function
    End Class

End Namespace
