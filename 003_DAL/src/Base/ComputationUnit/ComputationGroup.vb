' Reads and writes the ComputationGroup table, which holds group codes with a name and an iType
' number. UpgradeNew creates the table once for Access or SqlServer. Delete refuses while
' ComputationUnit or Inventory rows still carry the group code, and Insert refuses a code that
' already exists. Both Query overloads, one for all groups and one for a single code, go through
' myQuery, which orders rows by code.
Imports System.Data.Common
Imports Common

Namespace Base.ComputationUnit
    Public Class ComputationGroup
        ''' <summary>
        ''' SQL text being built; each method reassigns it before use.
        ''' </summary>
        Private str As String
        Public Shared Function Create() As ComputationGroup
            Return New ComputationGroup
        End Function

        Private Shared Function SqlText(ByVal value As String) As String
            Return Replace(value, "'", "''")
        End Function

        ''' <summary>
        ''' Empties the table without checking whether units or inventory still use the groups.
        ''' </summary>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from ComputationGroup"
            DataBase.execCmd(str, cmd)
        End Sub

        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub

        ''' <summary>
        ''' On SqlServer cComGroupCode is created NOT NULL, while on Access it allows nulls. Errors
        ''' are shown through myMsg and not rethrown.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                ' Returning when the table exists lets the upgrade run again on the same database
                ' without recreating anything.
                If DataBase.ExistTable("ComputationGroup", cmd) Then Exit Sub
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [ComputationGroup] (" & _
                              "[cComGroupCode] text(20) ," & _
                              "[cComGroupName] text(20) ," & _
                              "[iType] int ) "
                        DataBase.execCmd(str, cmd)

                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[ComputationGroup] (" & _
                                "[cComGroupCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
                                "[cComGroupName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                                "[iType] [int] NULL " & _
                             ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' The units check runs before the inventory check; the first nonzero count throws, and the
        ''' group row stays.
        ''' </summary>
        Public Sub Delete(ByVal cComGroupCode As String, Optional ByVal cmd As DbCommand = Nothing)
            str = "select count(*) from ComputationUnit where cComGroupCode='" & SqlText(cComGroupCode) & "'"
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("计量单位组[" & cComGroupCode & "]已经存在计量单位,不能删除")
            End If

            str = "select count(*) from Inventory where cComGroupCode='" & SqlText(cComGroupCode) & "'"
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("计量单位组[" & cComGroupCode & "]已经被存货档案引用,不能删除")
            End If

            str = "Delete from ComputationGroup where cComGroupCode='" & SqlText(cComGroupCode) & "'"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' The code alone identifies a group, so a second group with the same code is rejected
        ''' before anything is inserted.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.Base.ComputationUnit.GroupInfo, Optional ByVal cmd As DbCommand = Nothing)
            str = "select count(*) from ComputationGroup where cComGroupCode='" & SqlText(mdl.Nuke.A01_cComGroupCode) & "'"
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                Throw New Exception("已经存在计量单位组[" & mdl.Nuke.A01_cComGroupCode & "]")
            End If

            ' iType is concatenated as a bare number with no quotes, while the two text columns go
            ' through DataBase.getString.
            str = "Insert Into ComputationGroup(cComGroupCode,cComGroupName,iType)values(" & _
                  DataBase.getString(mdl.Nuke.A01_cComGroupCode) & "," & _
                  DataBase.getString(mdl.Nuke.A02_cComGroupName) & "," & _
                  mdl.Nuke.A03_iType & _
                  ")"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' The where clause uses the model's own code, which is also written to cComGroupCode, so
        ''' this method can change the name and iType but never the code.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.ComputationUnit.GroupInfo, Optional ByVal cmd As DbCommand = Nothing)
            str = "update ComputationGroup set " & _
                  "cComGroupCode=" & DataBase.getString(mdl.Nuke.A01_cComGroupCode) & "," & _
                  "cComGroupName=" & DataBase.getString(mdl.Nuke.A02_cComGroupName) & "," & _
                  "iType=" & mdl.Nuke.A03_iType & _
                  " where cComGroupCode='" & SqlText(mdl.Nuke.A01_cComGroupCode) & "'"
            DataBase.execCmd(str, cmd)
        End Sub

        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.Base.ComputationUnit.GroupInfoCollection
            Return myQuery("", cmd)
        End Function

        ''' <summary>
        ''' Returns the first matching group; when no row matches, mdl is returned with its default
        ''' value.
        ''' </summary>
        Public Function Query(ByVal cComGroupCode As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.ComputationUnit.GroupInfo
            Dim Filter As String = "cComGroupCode='" & SqlText(cComGroupCode) & "'"
            Dim mdls As Model.Base.ComputationUnit.GroupInfoCollection = myQuery(Filter, cmd)
            Dim mdl As Model.Base.ComputationUnit.GroupInfo
            If mdls.Count <> 0 Then
                mdl = mdls(0)
            Else
            End If
            Return mdl
        End Function

        ''' <summary>
        ''' An empty filter returns all groups. iType is read through ConvertData.todbl before being
        ''' stored on the model.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.Base.ComputationUnit.GroupInfoCollection
            str = "select cComGroupCode,cComGroupName,iType from ComputationGroup"
            If Filter <> "" Then str &= " where " & Filter
            str &= " order by cComGroupCode"
            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim mdls As New Model.Base.ComputationUnit.GroupInfoCollection
            For Each row As DataRow In dt.Rows
                Dim mdl As New Model.Base.ComputationUnit.GroupInfo
                mdl.A01_cComGroupCode = ConvertData.tostr(row("cComGroupCode"), True)
                mdl.A02_cComGroupName = ConvertData.tostr(row("cComGroupName"), True)
                mdl.A03_iType = ConvertData.todbl(row("iType"))
                mdls.Add(mdl)
            Next
            Return mdls
        End Function

    End Class
End Namespace
