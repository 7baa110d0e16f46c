' Stores wage entries in the WA_WageStepTime table and reads them back with person, department,
' process step and inventory names joined in. UpgradeNew creates the table for Access or SQL
' Server when it is missing. Insert, Update, Delete and ClearData build SQL by string
' concatenation and send it through DataBase.execCmd, passing on the optional DbCommand so several
' calls can share one command. Both Query overloads build a bType filter and hand it to myQuery,
' which runs getQueryString and maps each row into a StepTimeInfo. getQueryString_byType wraps the
' same query and renames its columns to StepTimeInfo property names.
Imports System.Data
Imports System.Data.Common

Imports Model.WA.WageStepTime
Imports Common

Namespace WA.WageStepTime


    Public Class StepTime

        ''' <summary>
        ''' Scratch buffer for the SQL text. Every method assigns it before reading it, so nothing
        ''' carries over from one call to the next.
        ''' </summary>
        Dim str As String
        ''' <summary>
        ''' Returns a new instance on each call, so callers never share an instance.
        ''' </summary>
        Public Shared Function Create() As StepTime
            Return New StepTime
        End Function


        ''' <summary>
        ''' 清空数据
        ''' </summary>
        ''' <param name="cmd"></param>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            ' Removes every row but keeps the table and its columns.
            str = "delete from WA_WageStepTime"
            Common.DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Runs the single upgrade step. Calling it again does nothing, because that step checks
        ''' ExistTable first.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub


        ''' <summary>
        ''' Creates the same twelve columns under either provider; only the types differ, such as
        ''' autoincrement against IDENTITY(1,1) for Id and float against numeric(18,2) for iWage. A
        ''' provider that is neither Access nor SQL Server matches no case, and nothing is created.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                If DataBase.ExistTable("WA_WageStepTime", cmd) = False Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [WA_WageStepTime] (" & _
                                            "[Id] autoincrement ," & _
                                            "[bType] bit ," & _
                                            "[cPsnCode] text(20)  ," & _
                                            "[cDepCode] text(20) ," & _
                                            "[cStepCode] text(20)  ," & _
                                            "[iQuantity]  float ," & _
                                            "[iPrice] float ," & _
                                            "[iWage] float ," & _
                                            "[dDate] datetime ," & _
                                            "[cDef1] text(50)   ," & _
                                            "[cDef2] text(50)  ," & _
                                            "[cDef3] text(50)  " & _
                                            ")  "
                            DataBase.execCmd(str, cmd)

                        Case DataBase.DataProvider.SqlServer
                            ' On SQL Server iWage keeps two decimals, so a wage of 12.345 is
                            ' stored as 12.35 through numeric(18,2) rounding.
                            str = "CREATE TABLE [dbo].[WA_WageStepTime] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[bType] [bit] NULL ,[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cStepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iQuantity] [float] NULL ,[iPrice] [float] NULL ,[iWage] [numeric](18, 2) NULL ,[dDate] [datetime] NULL ,[cDef1] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef2] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef3] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If


            Catch ex As Exception
                ' Errors, including a failed CREATE TABLE, are shown as a message and not
                ' rethrown, so the caller carries on as if the step had run.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub


        ''' <summary>
        ''' Id is an identity column, so this removes at most one row. An Id that matches no row
        ''' deletes nothing and raises no error.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from WA_WageStepTime where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub


        Public Sub Insert(ByVal mdl As StepTimeInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bType As String = DataBase.getBoolean(mdl.Nuke.A02_bType)
            Dim dDate As String = DataBase.getDate(mdl.Nuke.A16_dDate)

            ' The column list and the value list must stay in the same order. iWage is stored as
            ' given and is not recomputed here: quantity 10, price 1.5 and wage 14 store 14.
            ' Numbers are written in the invariant culture, so the value list always gets "." as the
            ' decimal separator.
            str = "Insert into WA_WageStepTime(" & _
                    "bType," & _
                    "cPsnCode," & _
                    "cDepCode," & _
                    "cStepCode," & _
                    "iQuantity," & _
                    "iPrice," & _
                    "iWage," & _
                    "dDate," & _
                    "cDef1," & _
                    "cDef2," & _
                    "cDef3" & _
                    ")values(" & _
                    bType & "," & _
                    DataBase.getString(mdl.Nuke.A03_cPsnCode) & "," & _
                    DataBase.getString(mdl.Nuke.A05_cDepCode) & "," & _
                    DataBase.getString(mdl.Nuke.A07_cStepCode) & "," & _
                    Convert.ToString(mdl.Nuke.A13_iQuantity, Globalization.CultureInfo.InvariantCulture) & "," & _
                    Convert.ToString(mdl.Nuke.A14_iPrice, Globalization.CultureInfo.InvariantCulture) & "," & _
                    Convert.ToString(mdl.Nuke.A15_iWage, Globalization.CultureInfo.InvariantCulture) & "," & _
                    dDate & "," & _
                    DataBase.getString(mdl.Nuke.A17_cDef1) & "," & _
                    DataBase.getString(mdl.A18_cDef2) & "," & _
                    DataBase.getString(mdl.A19_cDef3) & ")"

            DataBase.execCmd(str, cmd)

        End Sub


        ''' <summary>
        ''' Overwrites every stored column of the row whose Id is mdl.Nuke.A01_Id, so an empty model
        ''' field replaces the stored value rather than keeping it. Joined names such as cPsnName
        ''' are not written, because they come from lookups on read.
        ''' </summary>
        Public Sub Update(ByVal mdl As StepTimeInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim bType As String = DataBase.getBoolean(mdl.Nuke.A02_bType)
            Dim dDate As String = DataBase.getDate(mdl.Nuke.A16_dDate)

            str = "update WA_WageStepTime set " & _
                  "bType=" & bType & "," & _
                  "cPsnCode=" & DataBase.getString(mdl.Nuke.A03_cPsnCode) & "," & _
                  "cDepCode=" & DataBase.getString(mdl.Nuke.A05_cDepCode) & "," & _
                  "cStepCode=" & DataBase.getString(mdl.Nuke.A07_cStepCode) & "," & _
                  "iQuantity=" & Convert.ToString(mdl.Nuke.A13_iQuantity, Globalization.CultureInfo.InvariantCulture) & "," & _
                  "iPrice=" & Convert.ToString(mdl.Nuke.A14_iPrice, Globalization.CultureInfo.InvariantCulture) & "," & _
                  "iWage=" & Convert.ToString(mdl.Nuke.A15_iWage, Globalization.CultureInfo.InvariantCulture) & "," & _
                  "dDate=" & dDate & "," & _
                  "cDef1=" & DataBase.getString(mdl.Nuke.A17_cDef1) & "," & _
                  "cDef2=" & DataBase.getString(mdl.A18_cDef2) & "," & _
                  "cDef3=" & DataBase.getString(mdl.A19_cDef3) & _
                  " where Id=" & mdl.Nuke.A01_Id

            DataBase.execCmd(str, cmd)

        End Sub

        ''' <summary>
        ''' Returns every entry of one type across all dates, sorted by date and then by person
        ''' code.
        ''' </summary>
        Public Function Query(ByVal bType As Boolean, Optional ByVal cmd As DbCommand = Nothing) As StepTimeInfoCollection
            Dim b As String = DataBase.getBoolean(bType)
            Dim Filter As String = "bType=" & b
            Return myQuery(Filter, cmd)
        End Function

        ''' <summary>
        ''' Both bounds are inclusive. If dDate1 is later than dDate2, no row matches and an empty
        ''' collection comes back.
        ''' </summary>
        Public Function Query(ByVal bType As Boolean, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime, Optional ByVal cmd As DbCommand = Nothing) As StepTimeInfoCollection
            Dim b As String = DataBase.getBoolean(bType)

            Dim Filter As String = "bType=" & b & " and dDate>=" & DataBase.getDate(dDate1) & " and dDate<=" & DataBase.getDate(dDate2)
            Return myQuery(Filter, cmd)
        End Function

        ''' <summary>
        ''' Builds the read query as layers of derived tables, each aliased a, and each layer adds
        ''' one lookup by LEFT JOIN, so an entry with no match still appears with null names. The
        ''' layers must stay in this order: the InventoryStep join supplies cInvCode for the
        ''' Inventory join, which in turn supplies cInvCCode for the last join. Filter goes into the
        ''' innermost WHERE, so it can only use WA_WageStepTime columns, not the computed iYear or
        ''' iMonth aliases.
        ''' </summary>
        Private Function getQueryString(Optional ByVal Filter As String = "") As String
            Dim ym As String = Nothing
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    ' Year and month come back as text without a leading zero; for example, a
                    ' dDate in March gives iMonth '3'.
                    ym = "cstr(Year(dDate)) as iYear,cstr(Month(dDate)) as iMonth"

                Case DataBase.DataProvider.SqlServer
                    ym = "convert(varchar(50),Year(dDate)) as iYear,convert(varchar(50),Month(dDate)) as iMonth"
            End Select
            str = "select Id,bType,cPsnCode,cDepCode,cStepCode,iQuantity,iPrice,iWage,dDate,cDef1,cDef2,cDef3," & ym & " from WA_WageStepTime"
            If Filter <> "" Then
                str += " where " & Filter
            End If
            str = "(" & str & ")a"

            str = "(select a.*,b.cPsnName from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"

            ' Department names come only from GradeBase rows of the type given by this constant,
            ' so codes stored under other types never match cDepCode.
            Dim GradeBaseType As String = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
            str = "(select a.*,b.cName as cDepName from " & str & " left join " & GradeBaseType & " on a.cDepCode=b.cCode)a"

            str = "(select a.*,b.cStepName,b.cInvCode from " & str & " left join InventoryStep b on a.cStepCode=b.cStepCode)a"

            str = "(select a.*,b.cInvName,b.cInvCCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"

            GradeBaseType = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')b"
            ' TOP 100 PERCENT lets SQL Server accept the ORDER BY even when getQueryString_byType
            ' wraps this text as a derived table.
            str = String.Concat("select top 100 percent a.*,b.cName as cInvCName from ", str, " left join ", GradeBaseType, " on a.cInvCCode=b.cCode order by dDate,cPsnCode")
            Return str
        End Function


        ''' <summary>
        ''' Returns SQL text without running it. Columns are aliased to StepTimeInfo.PM names so a
        ''' caller can bind by property name, and iYear and iMonth come out under the captions 年 and
        ''' 月.
        ''' </summary>
        Public Function getQueryString_byType(ByVal bType As Boolean) As String
            Dim b As String = DataBase.getBoolean(bType)
            Dim Filter As String = "bType=" & b
            str = getQueryString(Filter)

            str = "(" & str & ")a"

            Dim f As StepTimeInfo.PropertyName = StepTimeInfo.PM
            str = "select " & _
                    "Id as " & f.A01_Id & "," & _
                    "bType as " & f.A02_bType & "," & _
                    "cPsnCode as " & f.A03_cPsnCode & "," & _
                    "cPsnName as " & f.A04_cPsnName & "," & _
                    "cDepCode as " & f.A05_cDepCode & "," & _
                    "cDepName as " & f.A06_cDepName & "," & _
                    "cStepCode as " & f.A07_cStepCode & "," & _
                    "cStepName as " & f.A08_cStepName & "," & _
                    "cInvCode as " & f.A09_cInvCode & "," & _
                    "cInvName as " & f.A10_cInvName & "," & _
                    "cInvCCode as " & f.A11_cInvCCode & "," & _
                    "cInvCName as " & f.A12_cInvCName & "," & _
                    "iQuantity as " & f.A13_iQuantity & "," & _
                    "iPrice as " & f.A14_iPrice & "," & _
                    "iWage as " & f.A15_iWage & "," & _
                    "dDate as " & f.A16_dDate & "," & _
                    "cDef1 as " & f.A17_cDef1 & "," & _
                    "cDef2 as " & f.A18_cDef2 & "," & _
                    "cDef3 as " & f.A19_cDef3 & "," & _
                    "iYear as 年,iMonth as 月" & _
                    " from " & str

            Return str
        End Function

        ''' <summary>
        ''' Runs the query and maps each row, field by field, into a StepTimeInfo, keeping the
        ''' date-then-person order. No rows give an empty collection, not Nothing.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As StepTimeInfoCollection
            str = getQueryString(Filter)

            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim l As New StepTimeInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New StepTimeInfo
                mdl.A01_Id = ConvertData.todbl(dr("Id"))
                ' bType is True only when its text equals true in any letter case; any other text
                ' gives False.
                mdl.A02_bType = IIf(ConvertData.tostr(dr("bType"), True).ToLower = "true".ToLower, True, False)
                mdl.A03_cPsnCode = ConvertData.tostr(dr("cPsnCode"), True)
                mdl.A04_cPsnName = ConvertData.tostr(dr("cPsnName"), True)
                mdl.A05_cDepCode = ConvertData.tostr(dr("cDepCode"), True)
                mdl.A06_cDepName = ConvertData.tostr(dr("cDepName"), True)
                mdl.A07_cStepCode = ConvertData.tostr(dr("cStepCode"), True)
                mdl.A08_cStepName = ConvertData.tostr(dr("cStepName"), True)
                mdl.A09_cInvCode = ConvertData.tostr(dr("cInvCode"), True)
                mdl.A10_cInvName = ConvertData.tostr(dr("cInvName"), True)
                mdl.A11_cInvCCode = ConvertData.tostr(dr("cInvCCode"), True)
                mdl.A12_cInvCName = ConvertData.tostr(dr("cInvCName"), True)
                mdl.A13_iQuantity = ConvertData.todbl(dr("iQuantity"))
                mdl.A14_iPrice = ConvertData.todbl(dr("iPrice"))
                mdl.A15_iWage = ConvertData.todbl(dr("iWage"))
                ' An empty dDate leaves the date as Nothing; otherwise the value is assigned as
                ' read.
                mdl.A16_dDate = IIf(ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
                mdl.A17_cDef1 = ConvertData.tostr(dr("cDef1"), True)
                mdl.A18_cDef2 = ConvertData.tostr(dr("cDef2"), True)
                mdl.A19_cDef3 = ConvertData.tostr(dr("cDef3"), True)
                l.Add(mdl)
            Next
            Return l
        End Function

        ''' <summary>
        ''' The Double from todbl is narrowed to Integer on return.
        ''' </summary>
        Public Function getMaxId(Optional ByVal cmd As DbCommand = Nothing) As Integer
            str = "select max(id) from WA_WageStepTime"
            Dim dbl As Double = ConvertData.todbl(DataBase.execCmd(str, cmd))
            Return dbl
        End Function
    End Class

End Namespace
