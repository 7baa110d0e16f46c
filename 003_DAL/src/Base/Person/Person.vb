' Reads and writes staff records in the Person table and creates that table if it is missing. Each
' method builds SQL text in the shared field str and runs it through DataBase.execCmd or
' DataBase.GetDt, passing on the optional command so several calls can run inside one command the
' caller owns. Insert first checks that the code is not already used, and Delete first checks five
' tables that refer to people. Both Query overloads go through myQuery, which adds department and
' wage-type names and maps each row to an Info model. Because str is an instance field, concurrent
' calls on one Person object would overwrite each other's SQL text.
Imports System.Data.Common
Imports Common

Namespace Base.Person
    Public Class Person
        ''' <summary>
        ''' Each method rewrites this before use, so it only ever holds the SQL most recently built.
        ''' </summary>
        Dim str As String
        '数据初始化
        Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            str = "delete from Person"
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' Schema steps are reached only through this entry point, and today there is a single
        ''' step.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub
        ''' <summary>
        ''' The table is created only when DataBase.ExistTable reports it absent, so repeated calls
        ''' change nothing. A provider other than Access or SqlServer creates nothing. Any exception
        ''' is shown through Common.Debug.myMsg and not rethrown, so the caller never learns that
        ''' the step failed.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                If Not DataBase.ExistTable("Person", cmd) Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            ' Neither schema declares a key, so Insert's count check is what keeps
                            ' cPsnCode unique. Only the SQL Server version makes cPsnCode NOT
                            ' NULL.
                            str = "CREATE TABLE [Person] ([cPsnCode] text(20) ,[cDepCode] text(20) ,[cWTCode] text(20) ,[cPsnName] text(20) ,[cSex] text(1),[cProperty] text(20),[cPhone] text(20) ,[dStartDate] datetime,[dEndDate] datetime )"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[Person] ([cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NOT NULL ,[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWTCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cPsnName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cSex] [nvarchar] (1) COLLATE Chinese_PRC_CI_AS NULL ,[cProperty] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cPhone] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[dStartDate] [datetime] NULL ,[dEndDate] [datetime] NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception : Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Public Shared Function Create() As Person
            Return New Person()
        End Function
        ''' <summary>
        ''' The checks run in a fixed order: CustomerVendor, OrderMain, CaiWuOrder, WA_WageStepTime,
        ''' then WA_WageTableData. The first nonzero count throws, so the message describes the
        ''' first table group that refers to the code.
        ''' </summary>
        Public Sub Delete(ByVal cPsnCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Doubling quotes keeps the code as one literal, so O'Neil becomes 'O''Neil' in every
            ' query below.
            Dim sqlPsnCode As String = Replace(cPsnCode, "'", "''")
            str = "select count(*) from CustomerVendor where cPsnCode='" & sqlPsnCode & "'"
            Dim myErr As String
            ' The scalar count goes through todbl, and any nonzero value blocks the delete.
            Dim flag As Boolean = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception("职员[" & cPsnCode & "]已经客户或供应商引用,不能删除")
            End If
            ' OrderMain and CaiWuOrder share this message, so the caller cannot tell which of the
            ' two holds the reference.
            myErr = "职员[" & cPsnCode & "]已经被单据引用,不能删除"
            str = "select count(*) from OrderMain where cPsnCode='" & sqlPsnCode & "'"
            flag = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception(myErr)
            End If
            str = "select count(*) from CaiWuOrder where cPsnCode='" & sqlPsnCode & "'"
            flag = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception(myErr)
            End If
            str = "select count(*) from WA_WageStepTime where cPsnCode='" & sqlPsnCode & "'"
            flag = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception("职员[" & cPsnCode & "]已经被计件工资或计时工资引用,不能删除")
            End If
            str = "select count(*) from WA_WageTableData where cPsnCode='" & sqlPsnCode & "'"
            flag = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception("职员[" & cPsnCode & "]已经被工资表引用,不能删除")
            End If
            ' This line is reached only after all five counts are zero.
            str = "delete from Person where cPsnCode='" & sqlPsnCode & "'"
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' The duplicate check and the insert are two separate statements on the same optional
        ''' command.
        ''' </summary>
        Public Sub Insert(ByVal mdl As Model.Base.Person.Info, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim str1 As String, str2 As String, str3 As String
            str = "select count(*) from Person where cPsnCode='" & Replace(mdl.Nuke.A01_cPsnCode, "'", "''") & "'"
            Dim flag As Boolean = (ConvertData.todbl(DataBase.execCmd(str, cmd)) <> 0)
            If flag = True Then
                Throw New Exception("已经存在职员编码[" & mdl.Nuke.A01_cPsnCode & "]")
            End If
            ' An empty wage-type code is written as SQL Null rather than an empty string. For
            ' example, "" gives Null and "A'1" gives 'A''1'. A Null code makes the left join in
            ' myQuery return no cWTName.
            str3 = IIf(mdl.A05_cWTCode = "", "Null", "'" & Replace(mdl.A05_cWTCode, "'", "''") & "'")
            str1 = DataBase.getDate(mdl.Nuke.A10_dStartDate)
            str2 = DataBase.getDate(mdl.Nuke.A11_dEndDate)
            str = "insert into Person(cPsnCode,cPsnName,cDepCode,cWTCode,cSex,cProperty,cPhone,dStartDate,dEndDate)values(" & DataBase.getString(mdl.Nuke.A01_cPsnCode) & "," & DataBase.getString(mdl.Nuke.A02_cPsnName) & "," & DataBase.getString(mdl.Nuke.A03_cDepCode) & "," & str3 & "," & DataBase.getString(mdl.Nuke.A07_cSex) & "," & _
            DataBase.getString(mdl.Nuke.A08_cProperty) & "," & DataBase.getString(mdl.Nuke.A09_cPhone) & "," & str1 & "," & str2 & ")"
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' cPsnCode only selects the row; every other column is overwritten with the model's
        ''' values, including empty ones.
        ''' </summary>
        Public Sub Update(ByVal mdl As Model.Base.Person.Info, Optional ByVal cmd As DbCommand = Nothing)
            Dim str1 As String, str2 As String, str3 As String
            str3 = IIf(mdl.A05_cWTCode = "", "Null", "'" & Replace(mdl.A05_cWTCode, "'", "''") & "'")
            str1 = DataBase.getDate(mdl.Nuke.A10_dStartDate)
            str2 = DataBase.getDate(mdl.Nuke.A11_dEndDate)
            str = "update Person set cPsnName=" & DataBase.getString(mdl.Nuke.A02_cPsnName) & _
            ",cDepCode=" & DataBase.getString(mdl.Nuke.A03_cDepCode) & _
            ",cWTCode=" & str3 & _
            ",cSex=" & DataBase.getString(mdl.Nuke.A07_cSex) & _
            ",cProperty=" & DataBase.getString(mdl.Nuke.A08_cProperty) & _
            ",cPhone=" & DataBase.getString(mdl.Nuke.A09_cPhone) & _
            ",dStartDate=" & str1 & _
            ",dEndDate=" & str2 & _
            " where cPsnCode='" & Replace(mdl.Nuke.A01_cPsnCode, "'", "''") & "'"
            DataBase.execCmd(str, cmd)
        End Sub
        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.Base.Person.InfoCollection
            Return myQuery(, cmd)
        End Function
        Public Function Query(ByVal cDepCode As String, Optional ByVal cmd As DbCommand = Nothing) As Model.Base.Person.InfoCollection
            ' The filter is appended after the outer select, so cDepCode names the column of the
            ' joined result, not the Person table.
            Dim Filter As String = "cDepCode='" & Replace(cDepCode, "'", "''") & "'"
            Return myQuery(Filter, cmd)
        End Function
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.Base.Person.InfoCollection
            ' Derived table a is Person. It is left-joined to the GradeBase department rows to get
            ' cDepName, and that result is left-joined to the BaseRecord wage-type rows to get
            ' cWTName. Left joins keep people whose codes match nothing, and their names come back
            ' null.
            str = "(select cPsnCode,cPsnName,cDepCode,cWTCode,cSex,cProperty,cPhone,dStartDate,dEndDate from Person)a"
            Dim str2 As String, str1 As String
            str1 = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
            str = "(select a.*,b.cName as cDepName from " & str & " left join " & str1 & " on a.cDepCode=b.cCode)a"
            str2 = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A04_工资类别 & "')b"
            str = "select top 100 percent a.*,b.cName as cWTName from " & str & " left join " & str2 & " on a.cWTCode=b.cCode"
            Dim flag As Boolean
            ' An empty filter returns every person.
            flag = (Filter <> "")
            If flag = True Then
                str &= " where " & Filter
            End If
            ' Rows are always returned sorted by cPsnCode, whether or not a filter is used.
            str &= " order by cPsnCode"
            Dim dt As DataTable = DataBase.GetDt(str, cmd), mdls As New Model.Base.Person.InfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New Model.Base.Person.Info
                mdl.A01_cPsnCode = ConvertData.tostr(dr.Item("cPsnCode"), True)
                mdl.A02_cPsnName = ConvertData.tostr(dr.Item("cPsnName"), True)
                mdl.A03_cDepCode = ConvertData.tostr(dr.Item("cDepCode"), True)
                mdl.A04_cDepName = ConvertData.tostr(dr.Item("cDepName"), True)
                mdl.A05_cWTCode = ConvertData.tostr(dr.Item("cWTCode"), True)
                mdl.A06_cWTName = ConvertData.tostr(dr.Item("cWTName"), True)
                mdl.A07_cSex = ConvertData.tostr(dr.Item("cSex"), True)
                mdl.A08_cProperty = ConvertData.tostr(dr.Item("cProperty"), True)
                mdl.A09_cPhone = ConvertData.tostr(dr.Item("cPhone"), True)
                ' If the cell converts to an empty string the date becomes Nothing; otherwise the
                ' raw cell value is assigned.
                mdl.A10_dStartDate = IIf(ConvertData.tostr(dr.Item("dStartDate"), True) = "", Nothing, dr.Item("dStartDate"))
                mdl.A11_dEndDate = IIf(ConvertData.tostr(dr.Item("dEndDate"), True) = "", Nothing, dr.Item("dEndDate"))
                mdls.Add(mdl)
            Next
            Return mdls
        End Function
        ''' <summary>
        ''' This runs the same count query as Insert's duplicate check and returns True for any
        ''' nonzero count.
        ''' </summary>
        Public Function Exist(ByVal cPsnCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Boolean
            str = "select count(*) from Person where cPsnCode='" & Replace(cPsnCode, "'", "''") & "'"
            Dim i As Integer = ConvertData.todbl(DataBase.execCmd(str, cmd))
            Return IIf(i = 0, False, True)
        End Function
    End Class
End Namespace
