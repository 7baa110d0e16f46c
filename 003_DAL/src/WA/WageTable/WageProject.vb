' Stores the wage items set up for each wage-table header Id in WA_WageTableProject: item name,
' display order, a visibility flag, a formula and a definition number. Writes build SQL in the
' shared str field and pass it, with the optional DbCommand, to Common.DataBase. myQuery builds
' its select inline, left joins the header and the wage-type name, and maps each row to a
' ProjectInfo. UpgradeNew creates the table when it is absent.
Imports Model.WA.WageTable
Imports System.Data.Common
Namespace WA.WageTable
Public Class WageProject
    ''' <summary>
    ''' Scratch SQL buffer that every method overwrites.
    ''' </summary>
    Dim str As String
    Public Shared Function Create() As WageProject
        Return New WageProject
    End Function
    ''' <summary>
    ''' Deletes every item row under every header Id.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from WA_WageTableProject"
        Common.DataBase.execCmd(str, cmd)
    End Sub
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)

    End Sub
    ''' <summary>
    ''' Creates the table only if it is missing; errors are shown and swallowed. cFormula is
    ''' text(250) on Access but nvarchar(500) on SQL Server, so formulas of 251 to 500 characters
    ''' fit only on SQL Server.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not Common.DataBase.ExistTable("WA_WageTableProject", cmd) Then
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [WA_WageTableProject] ([AutoId] autoincrement,[Id] int  ,[cWageName] text(20) ,[iDisplayIndex] int ,[bVisiable] bit ,[cFormula] text(250) ,[iDefinition] int ) "
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[WA_WageTableProject] ([AutoId] [int] IDENTITY (1, 1) NOT NULL ,[Id] [int] NULL ,[cWageName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iDisplayIndex] [int] NULL ,[bVisiable] [bit] NULL ,[cFormula] [nvarchar] (500) COLLATE Chinese_PRC_CI_AS NULL ,[iDefinition] [int] NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Public Sub Delete(ByVal AutoId As Integer, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from WA_WageTableProject where AutoId=" & AutoId
        Common.DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Insert(ByVal mdl As ProjectInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim b_bVisiable As String
        ' The flag goes through Common.DataBase.getBoolean, and the text it returns is put into
        ' the SQL without quotes.
        b_bVisiable = Common.DataBase.getBoolean(mdl.Nuke.B04_bVisiable)
        ' Name and formula have their single quotes doubled. Display index and definition are
        ' concatenated as plain numbers.
        str = "insert into WA_WageTableProject(Id,cWageName,iDisplayIndex,bVisiable,cFormula,iDefinition)values(" & mdl.Nuke.A01_Id & ",'" & Replace(mdl.Nuke.B02_cWageName, "'", "''") & "'," & mdl.Nuke.B03_iDisplayIndex & "," & b_bVisiable & ",'" & Replace(mdl.Nuke.B05_cFormula, "'", "''") & "'," & mdl.Nuke.B06_iDefinition & ")"
        Common.DataBase.execCmd(str, cmd)

    End Sub
    Public Sub Update(ByVal mdl As ProjectInfo, Optional ByVal cmd As DbCommand = Nothing)
        Dim b_bVisiable As String
        b_bVisiable = Common.DataBase.getBoolean(mdl.Nuke.B04_bVisiable)
        ' Rewrites every column, Id included, of the row matched by B01_AutoId.
        str = "update WA_WageTableProject set Id=" & mdl.Nuke.A01_Id & ",cWageName='" & Replace(mdl.Nuke.B02_cWageName, "'", "''") & "',iDisplayIndex=" & mdl.Nuke.B03_iDisplayIndex & ",bVisiable=" & b_bVisiable & ",cFormula='" & Replace(mdl.Nuke.B05_cFormula, "'", "''") & "',iDefinition=" & mdl.Nuke.B06_iDefinition & " where AutoId=" & mdl.Nuke.B01_AutoId
        Common.DataBase.execCmd(str, cmd)
    End Sub
    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As ProjectInfoCollection
        Return myQuery("", cmd)

    End Function
    Public Function Query(ByVal cWTCode As String, ByVal iYear As Integer, ByVal iMonth As Integer, Optional ByVal cmd As DbCommand = Nothing) As ProjectInfoCollection
        Dim Filter As String
        ' Keeps items whose header matches the wage-type code, year and month.
        Filter = "Id in(select Id from WA_WageTable where cWTCode='" & Replace(cWTCode, "'", "''") & "' and iYear=" & iYear & " and iMonth=" & iMonth & ")"
        Return myQuery(Filter, cmd)
    End Function
    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As ProjectInfoCollection
        str = "select AutoId,Id,cWageName,iDisplayIndex,bVisiable,cFormula,iDefinition from WA_WageTableProject"
        ' The filter is applied to the innermost select, so it can only refer to
        ' WA_WageTableProject columns.
        If Not Filter = "" Then
            str &= " where " & Filter
        End If
        str = "(" & str & ")a"

        '加上header
        str = "(select a.*,iYear,iMonth,dDate,cWTCode,cMaker,cChecker,dCheckDate from " & str & " left join WA_WageTable b on a.Id=b.Id)a"

        '加上工资类别名称
        Dim strWT As String
        strWT = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A04_工资类别 & "')b"
        ' The outermost select gets no alias so it can run on its own.
        str = "select a.*,b.cName as cWTName from " & str & " left join " & strWT & " on a.cWTCode=b.cCode"

        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim rtn As New ProjectInfoCollection
        Dim rtnNew As ProjectInfo
        For Each dr As DataRow In dt.Rows
            rtnNew = New ProjectInfo
            rtnNew.A01_Id = Common.ConvertData.todbl(dr("Id"))
            rtnNew.A02_iYear = Common.ConvertData.todbl(dr("iYear"))
            rtnNew.A03_iMonth = Common.ConvertData.todbl(dr("iMonth"))
            ' An empty or null date becomes Nothing.
            rtnNew.A04_dDate = IIf(Common.ConvertData.tostr(dr("dDate"), True) = "", Nothing, dr("dDate"))
            rtnNew.A05_cWTCode = Common.ConvertData.tostr(dr("cWTCode"), True)
            rtnNew.A06_cWTName = Common.ConvertData.tostr(dr("cWTName"), True)
            rtnNew.A07_cMaker = Common.ConvertData.tostr(dr("cMaker"), True)
            rtnNew.A08_cChecker = Common.ConvertData.tostr(dr("cChecker"), True)
            rtnNew.A09_dCheckDate = IIf(Common.ConvertData.tostr(dr("dCheckDate"), True) = "", Nothing, dr("dCheckDate"))
            ' Checked is derived only from a non-empty checker name.
            rtnNew.A10_bChecked = IIf(rtnNew.A08_cChecker <> "", True, False)

            rtnNew.B01_AutoId = Common.ConvertData.todbl(dr("AutoId"))
            rtnNew.B02_cWageName = Common.ConvertData.tostr(dr("cWageName"), True)
            rtnNew.B03_iDisplayIndex = Common.ConvertData.todbl(dr("iDisplayIndex"))
            ' Visibility is true only when the text form of the column equals "true" ignoring
            ' case; null or any other text gives False.
            rtnNew.B04_bVisiable = IIf(Common.ConvertData.tostr(dr("bVisiable"), True).ToLower = "true", True, False)
            rtnNew.B05_cFormula = Common.ConvertData.tostr(dr("cFormula"), True)
            rtnNew.B06_iDefinition = Common.ConvertData.todbl(dr("iDefinition"))
            rtn.Add(rtnNew)
        Next
        Return rtn
    End Function

End Class
End Namespace
