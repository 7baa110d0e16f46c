' Stores combinations of an item code and two free attributes in the InventoryFree table and maps
' its rows to Info objects. UpgradeNew creates the table for Access or SQL Server when it is
' missing. Insert and Update refuse a second row with the same item code and both free attributes.
' Every read goes through myQuery, which adds the item name, class code and class name by joining
' Inventory and GradeBase, so filters can use those joined columns.
Imports Common
Imports System.Data.Common
Imports Model.Constant

Namespace Base.InventoryFree
    Public Class InventoryFree
        ''' <summary>
        ''' Shared scratch field for the SQL text, overwritten by each method.
        ''' </summary>
        Dim str As String

        Public Shared Function Create() As InventoryFree
            Return New InventoryFree
        End Function

#Region "清空数据"
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from InventoryFree"
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

#Region "升级"
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub

        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                ' The table is created only when it is missing, so repeated upgrades do nothing
                ' further.
                If Not DataBase.ExistTable("InventoryFree", cmd) Then
                    ' For a provider other than Access or SqlServer, no case matches and no table
                    ' is created.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [InventoryFree] ([Id] autoincrement,[cInvCode] text(20) ,[cFree1] text(20) ,[cFree2] text(20) ) "
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[InventoryFree] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                ' Errors are shown as a message and not rethrown.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
#End Region

#Region "删除"
        ''' <summary>
        ''' Removes the row with this Id; an unknown Id removes nothing.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from InventoryFree where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

#Region "增加数据"
        Public Sub Insert(ByVal mdl As Model.Base.InventoryFree.Info, Optional ByVal cmd As DbCommand = Nothing)
            ' Duplicate check on all three columns, with quotes doubled, so a free attribute 12'
            ' is written as '12'''.
            str = "select count(*) from InventoryFree where cInvCode='" & Replace(mdl.Nuke.A02_cInvCode, "'", "''") & "' and cFree1='" & Replace(mdl.Nuke.A06_cFree1, "'", "''") & "' and cFree2='" & Replace(mdl.Nuke.A07_cFree2, "'", "''") & "'"
            ' A non-zero count stops the insert with an exception that names the clashing values.
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("已经存在以下存货自由项:" & vbLf & _
                                    "存货[" & mdl.Nuke.A02_cInvCode & "]" & vbLf & _
                                    "自由项1[" & mdl.Nuke.A06_cFree1 & "]" & vbLf & _
                                    "自由项2[" & mdl.Nuke.A07_cFree2 & "]")
            End If

            ' Id is left out because the database assigns it.
            str = "Insert into InventoryFree(cInvCode,cFree1,cFree2)values(" _
                & DataBase.getString(mdl.Nuke.A02_cInvCode) & "," _
                & DataBase.getString(mdl.Nuke.A06_cFree1) & "," _
                & DataBase.getString(mdl.Nuke.A07_cFree2) & ")"
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

#Region "更新数据"
        ''' <summary>
        ''' Overwrites the row whose Id is A01_Id. Throws, as Insert does, if another row already
        ''' holds the same item, free attribute 1 and free attribute 2.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.InventoryFree.Info, Optional ByVal cmd As DbCommand = Nothing)
            ' The three values fill @p0 to @p2 in order; excluding the row's own Id lets a row be
            ' saved unchanged without matching itself.
            If ConvertData.todbl(DataBase.execCmd("select count(*) from InventoryFree where cInvCode=@p0 and cFree1=@p1 and cFree2=@p2 and Id<>" & mdl.Nuke.A01_Id, DataBase.ParameterCommand(cmd, mdl.Nuke.A02_cInvCode, mdl.Nuke.A06_cFree1, mdl.Nuke.A07_cFree2))) <> 0 Then
                Throw New Exception("已经存在以下存货自由项:" & vbLf & "存货[" & mdl.Nuke.A02_cInvCode & "]" & vbLf & "自由项1[" & mdl.Nuke.A06_cFree1 & "]" & vbLf & "自由项2[" & mdl.Nuke.A07_cFree2 & "]")
            End If
            ' If no row has A01_Id, the statement matches nothing.
            str = "update InventoryFree set cInvCode=" & DataBase.getString(mdl.Nuke.A02_cInvCode) & ",cFree1=" & DataBase.getString(mdl.Nuke.A06_cFree1) & ",cFree2=" & DataBase.getString(mdl.Nuke.A07_cFree2) & " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub
#End Region

#Region "查找"
        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.Base.InventoryFree.InfoCollection
            Return myQuery("", cmd)
        End Function

        ''' <summary>
        ''' cInvCCode is not an InventoryFree column; the filter works because myQuery applies it
        ''' after the Inventory join, so a row whose item is absent from Inventory has NULL there
        ''' and never matches.
        ''' </summary>
        Public Function Query_byInvCCode(ByVal cInvCCode As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.InventoryFree.InfoCollection
            Dim Filter As String = "cInvCCode='" & Replace(cInvCCode, "'", "''") & "'"
            Dim mdlColl As Model.Base.InventoryFree.InfoCollection = myQuery(Filter, cmd)
            Return mdlColl
        End Function

        Public Function Query_byInvCode(ByVal cInvCode As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.InventoryFree.InfoCollection
            ' Quotes in the item code are doubled before it goes into the filter literal.
            Dim Filter As String = "cInvCode='" & Replace(cInvCode, "'", "''") & "'"
            Dim mdlColl As Model.Base.InventoryFree.InfoCollection = myQuery(Filter, cmd)
            Return mdlColl
        End Function

        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.Base.InventoryFree.InfoCollection
            ' The innermost table reads all four stored columns, and each later step wraps the
            ' previous text as a.
            str = "(select Id,cInvCode,cFree1,cFree2 from InventoryFree)a"
            ' A left join keeps rows whose item is missing from Inventory, with the name and class
            ' code left NULL.
            str = "(select a.*,b.cInvName,b.cInvCCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"

            Dim cgradebasetable As String = "(select * from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b"
            ' The class name is looked up through the cInvCCode just joined from Inventory, so
            ' this step must follow that join.
            str = "(select a.*,b.cName as cInvCName from " & str & " left join " & cgradebasetable & " on a.cInvCCode=b.cCode)a"

            str = "select * from " & str
            ' The filter goes on the outermost level so it can use the joined columns.
            If Filter <> "" Then str &= " where " & Filter

            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim mdlColl As New Model.Base.InventoryFree.InfoCollection

            For Each dr As DataRow In dt.Rows
                Dim mdl As New Model.Base.InventoryFree.Info
                mdl.A01_Id = ConvertData.todbl(dr.Item("Id"))
                mdl.A02_cInvCode = ConvertData.tostr(dr.Item("cInvCode"), True)
                mdl.A03_cInvName = ConvertData.tostr(dr.Item("cInvName"), True)
                mdl.A04_cInvCCode = ConvertData.tostr(dr.Item("cInvCCode"), True)
                mdl.A05_cInvCName = ConvertData.tostr(dr.Item("cInvCName"), True)
                mdl.A06_cFree1 = ConvertData.tostr(dr.Item("cFree1"), True)
                mdl.A07_cFree2 = ConvertData.tostr(dr.Item("cFree2"), True)
                mdlColl.Add(mdl)
            Next
            Return mdlColl
        End Function
#End Region

    End Class
End Namespace
