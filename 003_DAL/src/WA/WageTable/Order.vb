' Keeps rows of wage category code, year and month in WA_WageTable, each with its maker, checker
' and check date, and reads them back with the category name joined in. UpgradeNew creates the
' table for Access or SQL Server when it is missing. Insert rejects a row whose year, month and
' cWTCode already exist, while Update and Delete work by Id. Both Query overloads go through
' myQuery, which runs getQueryString and fills OrderInfo objects. getQueryString_byCN returns the
' same query as text, with property-name aliases and a computed checked flag.
Imports System.Data
Imports System.Data.Common

Imports Model.WA.WageTable
Imports Common

Namespace WA.WageTable


    Public Class Order
        ''' <summary>
        ''' Scratch buffer for SQL text, assigned by each method before use.
        ''' </summary>
        Dim str As String
        Public Shared Function Create() As Order
            Return New Order
        End Function


        ''' <summary>
        ''' 清空数据
        ''' </summary>
        ''' <param name="cmd"></param>
        Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from WA_WageTable"
            Common.DataBase.execCmd(str, cmd)
        End Sub

        Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
            Upgrade20090428(cmd)
        End Sub

        ''' <summary>
        ''' Creates eight columns under either provider. Any other provider creates nothing, and
        ''' errors are shown through myMsg and not rethrown.
        ''' </summary>
        Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
            Try
                If DataBase.ExistTable("WA_WageTable", cmd) = False Then
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            str = "CREATE TABLE [WA_WageTable] " & _
                                           "([Id] autoincrement ," & _
                                           "[iYear] int," & _
                                           "[iMonth] int ," & _
                                           "[dDate] datetime ," & _
                                           "[cWTCode] text(20) ," & _
                                           "[cMaker] text(10) ," & _
                                           "[cChecker] text(10) ," & _
                                           "[dCheckDate] datetime  " & _
                                           ") "
                            DataBase.execCmd(str, cmd)

                        Case DataBase.DataProvider.SqlServer
                            str = "CREATE TABLE [dbo].[WA_WageTable] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[iYear] [int] NULL ,[iMonth] [int] NULL ,[dDate] [datetime] NULL ,[cWTCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[cChecker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[dCheckDate] [datetime] NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If


            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub


        ''' <summary>
        ''' An Id that matches no row deletes nothing and raises no error.
        ''' </summary>
        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
            str = "delete from WA_WageTable where Id=" & Id
            DataBase.execCmd(str, cmd)
        End Sub


        Public Sub Insert(ByVal mdl As OrderInfo, Optional ByVal cmd As DbCommand = Nothing)
            ' Counts existing rows with the same year, month and category code. Quotes in the code
            ' are doubled, so O'K becomes 'O''K' inside the literal.
            str = "select count(*) from WA_WageTable where iYear=" & mdl.Nuke.A02_iYear & " and iMonth=" & mdl.Nuke.A03_iMonth & " and cWTCode='" & Replace(mdl.Nuke.A05_cWTCode, "'", "''") & "'"
            Dim dbl As Double = ConvertData.todbl(DataBase.execCmd(str, cmd))
            ' Any nonzero count throws before the insert runs, and the message names the code,
            ' year and month.
            If dbl <> 0 Then
                Throw New Exception("工资类别[" & mdl.Nuke.A05_cWTCode & "]" & mdl.Nuke.A02_iYear & "年" & mdl.Nuke.A03_iMonth & "月已经存在")
            End If
            Dim dDate As String = DataBase.getDate(mdl.Nuke.A04_dDate)
            Dim dCheckDate As String = DataBase.getDate(mdl.Nuke.A09_dCheckDate)
            str = "insert into WA_WageTable(" & _
                "iYear," & _
                "iMonth," & _
                "dDate," & _
                "cWTCode," & _
                "cMaker," & _
                "cChecker," & _
                "dCheckDate" & _
                ")values(" & _
                mdl.Nuke.A02_iYear & "," & _
                mdl.Nuke.A03_iMonth & "," & _
                dDate & "," & _
                DataBase.getString(mdl.Nuke.A05_cWTCode) & "," & _
                DataBase.getString(mdl.Nuke.A07_cMaker) & "," & _
                DataBase.getString(mdl.Nuke.A08_cChecker) & "," & _
                dCheckDate & ")"
            DataBase.execCmd(str, cmd)
        End Sub


        ''' <summary>
        ''' Writes all columns of the row with that Id. The duplicate count that Insert makes is not
        ''' repeated here.
        ''' </summary>
        Public Sub Update(ByVal mdl As OrderInfo, Optional ByVal cmd As DbCommand = Nothing)
            Dim dDate As String = DataBase.getDate(mdl.Nuke.A04_dDate)
            Dim dCheckDate As String = DataBase.getDate(mdl.Nuke.A09_dCheckDate)
            str = "Update WA_WageTable set " & _
                "iYear=" & mdl.Nuke.A02_iYear & "," & _
                "iMonth=" & mdl.Nuke.A03_iMonth & "," & _
                "dDate=" & dDate & "," & _
                "cWTCode=" & DataBase.getString(mdl.Nuke.A05_cWTCode) & "," & _
                "cMaker=" & DataBase.getString(mdl.Nuke.A07_cMaker) & "," & _
                "cChecker=" & DataBase.getString(mdl.Nuke.A08_cChecker) & "," & _
                "dCheckDate=" & dCheckDate & " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(str, cmd)
        End Sub

        ''' <summary>
        ''' Returns all rows unfiltered, ordered by year, month and code.
        ''' </summary>
        Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
            Return myQuery(, cmd)
        End Function

        Public Function Query(ByVal cWTCode As String, Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
            ' Quotes are doubled the same way as in Insert before the code is placed in the
            ' literal.
            Dim Filter As String = "cWTCode='" & Replace(cWTCode, "'", "''") & "'"
            Return myQuery(Filter, cmd)
        End Function

        ''' <summary>
        ''' iYear and iMonth are converted to text before Filter and ORDER BY apply. Filter therefore
        ''' compares strings; ORDER BY converts them back to numbers.
        ''' </summary>
        Private Function getQueryString(Optional ByVal Filter As String = "") As String
            Dim ym As String = Nothing
            Dim ord As String = Nothing
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    ym = "cstr(iYear) as iYear,cstr(iMonth) as iMonth"
                    ord = "cint(iYear),cint(iMonth)"

                Case DataBase.DataProvider.SqlServer
                    ym = "convert(varchar(50),iYear) as iYear,convert(varchar(50),iMonth) as iMonth"
                    ord = "convert(int,iYear),convert(int,iMonth)"
            End Select
            ' The inner derived table gives iYear and iMonth their text aliases. Wrapping it in
            ' select * lets Filter refer to those aliases, which a WHERE in the same select could
            ' not do.
            str = "(select Id," & ym & ",dDate,cWTCode,cMaker,cChecker,dCheckDate from WA_WageTable)a"
            str = "select * from " & str
            If Filter <> "" Then
                str += " where " & Filter
            End If
            str = "(" & str & ")a"

            ' cWTName comes only from BaseRecord rows of the type given by this constant. Through
            ' the LEFT JOIN, a code without such a row keeps its entry with a null name.
            Dim BaseRecordType As String = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A04_工资类别 & "')b"
            ' As text, '10' sorts before '2', but the numeric ORDER BY puts month 2 before month
            ' 10; ties are broken by cWTCode.
            str = String.Concat("select top 100 percent a.*,b.cName as cWTName from ", str, " left join ", BaseRecordType, " on a.cWTCode=b.cCode order by " & ord & ",cWTCode")
            Return str
        End Function

        ''' <summary>
        ''' Returns SQL text only. The checked flag is derived, not stored: a row whose cChecker is
        ''' NULL or empty gets 0, and any non-empty name gets 1.
        ''' </summary>
        Public Function getQueryString_byCN() As String
            str = getQueryString("")
            str = "(" & str & ")a"

            Dim ck As String = Nothing

            Dim f As OrderInfo.PropertyName = OrderInfo.PM
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    ck = "cBool(iif(cChecker<>'' and not isnull(cChecker),1,0)) as " & f.A10_bChecked
                Case DataBase.DataProvider.SqlServer
                    ck = "convert(bit,case when isNull(cChecker,'')<>'' then 1 else 0 end) as " & f.A10_bChecked
            End Select


            str = "select " & _
                  "Id as " & f.A01_Id & "," & _
                  "iYear as " & f.A02_iYear & "," & _
                  "iMonth as " & f.A03_iMonth & "," & _
                  "dDate as " & f.A04_dDate & "," & _
                  "cWTCode as " & f.A05_cWTCode & "," & _
                  "cWTName as " & f.A06_cWTName & "," & _
                  "cMaker as " & f.A07_cMaker & "," & _
                  "cChecker as " & f.A08_cChecker & "," & _
                  "dCheckDate as " & f.A09_dCheckDate & "," & _
                  ck & _
                  " from " & str
            Return str
        End Function

        ''' <summary>
        ''' iYear and iMonth arrive as text and are turned back into numbers by todbl.
        ''' </summary>
        Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As OrderInfoCollection
            str = getQueryString(Filter)

            Dim dt As DataTable = DataBase.GetDt(str, cmd)
            Dim l As New OrderInfoCollection
            For Each dr As DataRow In dt.Rows
                Dim mdl As New OrderInfo
                mdl.A01_Id = ConvertData.todbl(dr("Id"))
                mdl.A02_iYear = ConvertData.todbl(dr("iYear"))
                mdl.A03_iMonth = ConvertData.todbl(dr("iMonth"))
                ' A missing date stays Nothing instead of becoming a default date.
                mdl.A04_dDate = IIf(ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
                mdl.A05_cWTCode = ConvertData.tostr(dr("cWTCode"), True)
                mdl.A06_cWTName = ConvertData.tostr(dr("cWTName"), True)
                mdl.A07_cMaker = ConvertData.tostr(dr("cMaker"), True)
                mdl.A08_cChecker = ConvertData.tostr(dr("cChecker"), True)
                mdl.A09_dCheckDate = IIf(ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
                ' bChecked is recomputed from the checker name rather than read from the query,
                ' which matches the rule in getQueryString_byCN: an empty checker means not
                ' checked.
                mdl.A10_bChecked = IIf(mdl.A08_cChecker <> "", True, False)
                l.Add(mdl)
            Next
            Return l
        End Function

        ''' <summary>
        ''' The Double from todbl is narrowed to Integer on return.
        ''' </summary>
        Public Function getMaxId(Optional ByVal cmd As DbCommand = Nothing) As Integer
            str = "select max(id) from WA_WageTable"
            Dim dbl As Double = ConvertData.todbl(DataBase.execCmd(str, cmd))
            Return dbl
        End Function
    End Class

End Namespace
