' Reads and writes wage detail rows in WA_WageTableData, each holding one value for a person,
' department and wage name under a header Id from WA_WageTable. Every method builds SQL text in
' the shared str field and passes it, with the optional DbCommand unchanged, to Common.DataBase.
' Reads go from Query through myQuery to getQueryString, which wraps the base select in left joins
' that add header, person, department and wage-type columns; myQuery then maps each row to an
' OrdersInfo. UpgradeNew creates the table when it is absent, and the other calls rely on that
' table existing.
Imports Model.WA.WageTable
Imports System.Data.Common
Namespace WA.WageTable
Public Class Orders
    ''' <summary>
    ''' Scratch buffer for the SQL text, overwritten by every method, so its value only means
    ''' something within the current call.
    ''' </summary>
    Dim str As String
    Public Shared Function Create() As Orders
        Return New Orders
    End Function
    ''' <summary>
    ''' Deletes every detail row under every header Id; header rows in WA_WageTable are left
    ''' untouched.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from WA_WageTableData"
        Common.DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Entry point for schema upgrades; it currently runs a single step, which creates the detail
    ''' table.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)

    End Sub
    ''' <summary>
    ''' Creates the table only when ExistTable reports it missing, so repeated runs do nothing. A
    ''' provider other than Access or SqlServer matches no Case, and no table is created. Any error
    ''' is shown through myMsg and then swallowed, so the caller carries on.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not Common.DataBase.ExistTable("WA_WageTableData", cmd) Then
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [WA_WageTableData] ([AutoId] autoincrement,[Id] int  ,[cPsnCode] text(20) ,[cDepCode] text(20)  ,[cWageName] text(20) ,[iValue] float  ) "
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[WA_WageTableData] ([AutoId] [int] IDENTITY (1, 1) NOT NULL ,[Id] [int] NULL ,[cPsnCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDepCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWageName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iValue] [float] NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Removes at most the one row whose AutoId matches; an id with no row deletes nothing.
    ''' </summary>
    Public Sub Delete(ByVal AutoId As Integer, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from WA_WageTableData where AutoId=" & AutoId
        Common.DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' AutoId is left out so the database assigns it. Single quotes in text fields are doubled, so
    ''' O'Neil is written as 'O''Neil'. iValue is formatted with the invariant culture, so 1234.5 is
    ''' always written as 1234.5 even where the current culture uses a comma.
    ''' </summary>
    Public Sub Insert(ByVal mdl As OrdersInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "Insert into WA_WageTableData(Id,cPsnCode,cDepCode,cWageName,iValue)values(" & mdl.Nuke.A01_Id & ",'" & Replace(mdl.Nuke.B02_cPsnCode, "'", "''") & "','" & Replace(mdl.Nuke.B04_cDepCode, "'", "''") & "','" & Replace(mdl.Nuke.B06_cWageName, "'", "''") & "'," & Convert.ToString(mdl.Nuke.B07_iValue, Globalization.CultureInfo.InvariantCulture) & ")"
        Common.DataBase.execCmd(str, cmd)

    End Sub
    ''' <summary>
    ''' Rewrites every column of the row matched by B01_AutoId, Id included, so an update can move a
    ''' detail row to another header.
    ''' </summary>
    Public Sub Update(ByVal mdl As OrdersInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "update WA_WageTableData set Id=" & mdl.Nuke.A01_Id & ",cPsnCode='" & Replace(mdl.Nuke.B02_cPsnCode, "'", "''") & "',cDepCode='" & Replace(mdl.Nuke.B04_cDepCode, "'", "''") & "',cWageName='" & Replace(mdl.Nuke.B06_cWageName, "'", "''") & "',iValue=" & Convert.ToString(mdl.Nuke.B07_iValue, Globalization.CultureInfo.InvariantCulture) & " where AutoId=" & mdl.Nuke.B01_AutoId
        Common.DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Returns all detail rows with no filter.
    ''' </summary>
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As OrdersInfoCollection
        Return myQuery("", cmd)
    End Function
    Public Function Query(ByVal cWTCode As String, ByVal iYear As Integer, ByVal iMonth As Integer, Optional ByVal cmd As DbCommand = Nothing) As OrdersInfoCollection
        Dim Filter As String
        ' Keeps details whose header has the given wage-type code, year and month; if several
        ' headers match, details of all of them are returned.
        Filter = "Id in(select Id from WA_WageTable where cWTCode='" & Replace(cWTCode, "'", "''") & "' and iYear=" & iYear & " and iMonth=" & iMonth & ")"
        Return myQuery(Filter, cmd)

    End Function
  
    ''' <summary>
    ''' Each step wraps the previous select as derived table a and left joins one lookup, so details
    ''' without a matching header, person or department still appear with null names. The filter
    ''' goes on the innermost select, so it can only use WA_WageTableData columns.
    ''' </summary>
    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        str = "select AutoId,Id,cPsnCode,cDepCode,cWageName,iValue from WA_WageTableData"
        If Not Filter = "" Then str &= " where " & Filter
        str = "(" & str & ")a"
        '加上header
        str = "(select a.*,iYear,iMonth,dDate,cWTCode,cMaker,cChecker,dCheckDate from " & str & " left join WA_WageTable b on a.Id=b.Id)a"
        '加上个人名称
        str = "(select a.*,b.cPsnName from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"
        '加上部门名称
        Dim strDepView As String
        ' Department names come from the GradeBase rows of the department type constant, matched
        ' on cCode.
        strDepView = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
        str = "(select a.*,b.cName as cDepName from " & str & " left join " & strDepView & " on a.cDepCode=b.cCode)a"

        '加上工资类别名称
        Dim strWT As String
        strWT = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A04_工资类别 & "')b"
        ' The wage-type name is joined through the header's cWTCode, so it is empty for details
        ' without a header. The outer select gets no alias so the text runs as a statement on its
        ' own.
        str = "select a.*,b.cName as cWTName from " & str & " left join " & strWT & " on a.cWTCode=b.cCode"
        Return str
    End Function
    ''' <summary>
    ''' Protected, so a derived class can reuse the mapping with its own filter.
    ''' </summary>
    Protected Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As OrdersInfoCollection
        str = getQueryString(Filter)
        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
       
        Dim rtn As New OrdersInfoCollection
        Dim rtnNew As OrdersInfo
        For Each dr As DataRow In dt.Rows
            rtnNew = New OrdersInfo
            rtnNew.A01_Id = Common.ConvertData.todbl(dr("Id"))
            rtnNew.A02_iYear = Common.ConvertData.todbl(dr("iYear"))
            rtnNew.A03_iMonth = Common.ConvertData.todbl(dr("iMonth"))
            ' An empty or null date becomes Nothing instead of the raw database value.
            rtnNew.A04_dDate = IIf(Common.ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            rtnNew.A05_cWTCode = Common.ConvertData.tostr(dr("cWTCode"), True)
            rtnNew.A06_cWTName = Common.ConvertData.tostr(dr("cWTName"), True)
            rtnNew.A07_cMaker = Common.ConvertData.tostr(dr("cMaker"), True)
            rtnNew.A08_cChecker = Common.ConvertData.tostr(dr("cChecker"), True)
            rtnNew.A09_dCheckDate = IIf(Common.ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            ' The checked flag is not stored; it is true whenever the checker name is not empty.
            rtnNew.A10_bChecked = IIf(rtnNew.A08_cChecker <> "", True, False)

            rtnNew.B01_AutoId = Common.ConvertData.todbl(dr("AutoId"))
            rtnNew.B02_cPsnCode = Common.ConvertData.tostr(dr("cPsnCode"), True)
            rtnNew.B03_cPsnName = Common.ConvertData.tostr(dr("cPsnName"), True)
            rtnNew.B04_cDepCode = Common.ConvertData.tostr(dr("cDepCode"), True)
            rtnNew.B05_cDepName = Common.ConvertData.tostr(dr("cDepName"), True)
            rtnNew.B06_cWageName = Common.ConvertData.tostr(dr("cWageName"), True)
            rtnNew.B07_iValue = Common.ConvertData.todbl(dr("iValue"))
            rtn.Add(rtnNew)
        Next
        Return rtn
    End Function

End Class
End Namespace
