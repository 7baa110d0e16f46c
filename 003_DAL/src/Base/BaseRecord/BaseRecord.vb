' Reads and writes the BaseRecord table, a shared store of code/name entries grouped by a
' record-type string, so one record is identified by its type plus its code. UpgradeNew brings the
' schema up to date by chaining dated steps oldest first: create the table if it is absent, then
' widen cName. Delete first counts rows in other tables that use the code for the given type, and
' Insert first checks that no entry with the same type and code exists. Query and myQuery load
' rows into model collections. Every method builds its SQL in the str field and passes the
' optional DbCommand on to each DataBase call it makes.
Imports System.Data.Common
Imports Common

Namespace Base.BaseRecord
    Public Class BaseRecord
        ''' <summary>
        ''' Holds the SQL text being built; each method assigns it afresh before executing, so
        ''' nothing is carried from one call to the next.
        ''' </summary>
        Private str As String

        Public Shared Function Create() As BaseRecord
            Return New BaseRecord
        End Function

        ''' <summary>
        ''' Doubles single quotes so the value can sit inside a '...' SQL literal, e.g. a'b becomes
        ''' a''b.
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            Return Replace(value, "'", "''")
        End Function

        ''' <summary>
        ''' Removes every entry of every type without the reference checks that Delete makes.
        ''' </summary>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from BaseRecord"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Calls only the newest upgrade step, which runs the older step itself first, so callers
        ''' need one entry point however many steps exist.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090906(cmd)
        End Sub

        ''' <summary>
        ''' The older step must run first because the alter statements need the table to exist; for
        ''' a provider other than Access or SqlServer nothing is altered.
        ''' </summary>
        Private Sub Upgrade20090906(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
            Try
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "alter table BaseRecord alter column cName text(100)"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "alter table BaseRecord alter column cName nvarchar(100)"
                        DataBase.execCmd(str, cmd)

                End Select
            Catch ex As Exception
                ' A failed alter is shown to the user and not rethrown, so the caller's upgrade
                ' sequence goes on.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' Tables are created with cName at 20 characters; the later step widens it to 100.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                ' Returning when the table exists lets the upgrade run again on the same database
                ' without recreating anything.
                If DataBase.ExistTable("BaseRecord", cmd) Then Exit Sub
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [BaseRecord] (" & _
                              "[Id] autoincrement," & _
                              "[cBaseRecordType] text(20)," & _
                              "[cCode] text(20)," & _
                              "[cName] text(20) )"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[BaseRecord] (" & _
                                 "[Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                                 "[cBaseRecordType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                                 "[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                                 "[cName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL " & _
                             ") ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub


        ''' <summary>
        ''' Record types other than the five listed cases skip all reference checks and go straight
        ''' to the delete.
        ''' </summary>
        Public Sub Delete(ByVal cBaseRecordType As String, ByVal cCode As String, Optional ByVal cmd As DbCommand = Nothing)
            Select Case cBaseRecordType
                ' A warehouse code is checked against four tables in turn; the first table with a
                ' nonzero count throws, and the row is kept.
                Case Model.Constant.BaseRecordType.A01_仓库档案
                    str = "select count(*) from InventoryBalance where cWhCode='" & SqlText(cCode) & "'"
                    ' The count comes back as a scalar and is converted by ConvertData.todbl
                    ' before being compared with zero.
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("仓库档案[" & cCode & "]已经被库存期初或存货期初引用,不能删除")
                    End If
                    str = "select count(*) from ProductStructures where cWhCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("仓库档案[" & cCode & "]已经被产品结构引用,不能删除")
                    End If
                    str = "select count(*) from OrderMain where cWhCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("仓库档案[" & cCode & "]已经被单据引用,不能删除")
                    End If
                    str = "select count(*) from OrderDetail where cWhCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("仓库档案[" & cCode & "]已经被单据引用,不能删除")
                    End If

                Case Model.Constant.BaseRecordType.A02_采购类型
                    str = "select count(*) from OrderMain where cPTCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("采购类型[" & cCode & "]已经被单据引用,不能删除")
                    End If

                Case Model.Constant.BaseRecordType.A03_销售类型
                    str = "select count(*) from OrderMain where cSTCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("销售类型[" & cCode & "]已经被单据引用,不能删除")
                    End If

                ' A wage-category code is checked against wage items, person records and wage
                ' tables, in that order.
                Case Model.Constant.BaseRecordType.A04_工资类别
                    str = "select count(*) from WA_WageProject where cWTCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("工资类别[" & cCode & "]已经被工资项目引用,不能删除")
                    End If
                    str = "select count(*) from Person where cWTCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("工资类别[" & cCode & "]已经被职员档案引用,不能删除")
                    End If
                    str = "select count(*) from WA_WageTable where cWTCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("工资类别[" & cCode & "]已经被工资表引用,不能删除")
                    End If


                Case Model.Constant.BaseRecordType.A05_凭证类别
                    str = "select count(*) from AccVouch where cPZTypeCode='" & SqlText(cCode) & "'"
                    If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then
                        Throw New Exception("凭证类别[" & cCode & "]已经被单据引用,不能删除")
                    End If
            End Select

            ' Both type and code are matched because the same code may exist under different
            ' record types.
            str = "delete from BaseRecord where cBaseRecordType='" & SqlText(cBaseRecordType) & "' and cCode='" & SqlText(cCode) & "'"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Id is not supplied; Access autoincrement or the SqlServer identity column assigns it.
        ''' Values here are formatted by DataBase.getString rather than by SqlText.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.Base.BaseRecord.Info, Optional ByVal cmd As DbCommand = Nothing)
            '检查档案是否已经存在
            str = "select count(*) from BaseRecord where cBaseRecordType=" & DataBase.getString(mdl.Nuke.A02_cBaseRecordType) & " and cCode=" & DataBase.getString(mdl.Nuke.A03_cCode)
            ' An existing row with the same type and code stops the insert with an exception, so
            ' nothing is written.
            If ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0 Then Throw New Exception("已经存在档案[" & mdl.Nuke.A03_cCode & "]")

            str = "insert into BaseRecord(cBaseRecordType,cCode,cName)values(" & _
                   DataBase.getString(mdl.Nuke.A02_cBaseRecordType) & "," & _
                   DataBase.getString(mdl.Nuke.A03_cCode) & "," & _
                   DataBase.getString(mdl.Nuke.A04_cName) & _
                   ")"
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Matches the row by Id and may change its type and code as well as its name; unlike
        ''' Insert, it runs no existence check.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.BaseRecord.Info, Optional ByVal cmd As DbCommand = Nothing)
            str = "update BaseRecord set " & _
                  "cBaseRecordType=" & DataBase.getString(mdl.Nuke.A02_cBaseRecordType) & "," & _
                  "cCode=" & DataBase.getString(mdl.Nuke.A03_cCode) & "," & _
                  "cName=" & DataBase.getString(mdl.Nuke.A04_cName) & _
                  " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Returns SQL text without running it. An inner select filtered to the type is aliased a,
        ''' and the outer select renames its columns to the names held in Info.PM, giving select Id
        ''' as &lt;PM.A01_Id&gt;, … from (select … where cBaseRecordType='X')a.
        ''' </summary>
        Public Function getQueryString_byCN(ByVal cBaseType As String) As String
            str = "(" & _
                     "select " & _
                         "Id,cBaseRecordType,cCode,cName " & _
                         "from " & _
                         "BaseRecord where cBaseRecordType='" & SqlText(cBaseType) & "'" & _
                    ")a"
            With Model.Base.BaseRecord.Info.PM
                str = "select " & _
                        "Id as " & .A01_Id & "," & _
                        "cBaseRecordType as " & .A02_cBaseRecordType & "," & _
                        "cCode as " & .A03_cCode & "," & _
                        "cName as " & .A04_cName & _
                      " from " & str
            End With
            Return str
        End Function

        ''' <summary>
        ''' The type is escaped with SqlText and passed to myQuery as its where clause.
        ''' </summary>
        Public Function Query(ByVal cBaseType As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.BaseRecord.InfoCollection
            Dim Filter As String = "cBaseRecordType='" & SqlText(cBaseType) & "'"
            Return myQuery(Filter, cmd)
        End Function

        ''' <summary>
        ''' An empty filter returns every row of every type; rows are ordered by cCode and then
        ''' cName.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.Base.BaseRecord.InfoCollection
            str = "select Id,cBaseRecordType,cCode,cName from BaseRecord"
            If Filter <> "" Then str &= " where " & Filter
            str &= " order by cCode,cName"
            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim mdls As New Model.Base.BaseRecord.InfoCollection
            For Each row As DataRow In dt.Rows
                Dim mdl As New Model.Base.BaseRecord.Info
                ' Each column is read by name from the DataRow and converted through ConvertData
                ' before it is stored on a new Info, which is added to the collection.
                mdl.A01_Id = ConvertData.todbl(row("Id"))
                mdl.A02_cBaseRecordType = ConvertData.tostr(row("cBaseRecordType"), True)
                mdl.A03_cCode = ConvertData.tostr(row("cCode"), True)
                mdl.A04_cName = ConvertData.tostr(row("cName"), True)

                mdls.Add(mdl)
            Next
            Return mdls
        End Function

        Public Function Exist(ByVal cBaseType As String, ByVal cCode As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
            str = "select count(*) from BaseRecord where cBaseRecordType='" & SqlText(cBaseType) & "' and cCode='" & SqlText(cCode) & "'"
            Dim myCount As Integer = ConvertData.todbl(DataBase.execCmd(str, cmd))
            ' Any count above zero gives True.
            Return IIf(myCount = 0, False, True)
        End Function

        ''' <summary>
        ''' Returns the largest Id present, converted from the scalar result by ConvertData.todbl.
        ''' </summary>
        Public Function getMaxId(Optional ByVal cmd As DbCommand = Nothing) As Integer
            str = "select max(id) from BaseRecord"
            Return ConvertData.todbl(DataBase.execCmd(str, cmd))
        End Function


    End Class
End Namespace
