' Reads and writes the JustVouchs detail table, creating it when missing, and turns its rows into
' OrdersInfo models joined with their JustVouch header and lookup names. Each write (ClearData,
' Delete, Insert, Update) builds one SQL statement in the shared str field and passes it, with the
' optional command, to Common.DataBase.execCmd. Reads go from Query to myQuery to getQueryString,
' which wraps the detail select in a chain of left joins; myQuery then copies each result row into
' a model. getQueryString_byCN reuses the same joined query and renames its columns with display
' names. Every method overwrites str, so its text lasts only until the next call on the same
' instance.
Namespace Order.JustVouch
Public Class Orders
    ''' <summary>
    ''' Scratch buffer for the SQL being built. It is shared by all methods, and a public method can
    ''' overwrite the value left by a private one it calls, so nothing should read it after a call
    ''' returns.
    ''' </summary>
    Dim str As String
    ''' <summary>
    ''' Builds a fresh instance on every call; no instance is kept or reused.
    ''' </summary>
    Public Shared Function Create() As Orders
        Return New Orders
    End Function

    '清空所有数据
    Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Removes every detail row with no condition. The header table JustVouch is not touched
        ' here.
        str = "delete from JustVouchs"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    '升级
    Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Runs the single upgrade step. The cmd value is handed on unchanged, so the table check
        ' and CREATE go through the same command as the caller's other work.
        Upgrade20090428(cmd)
    End Sub

    '升级
    Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        Try
            ' The step is idempotent: when the table already exists nothing runs, so calling
            ' UpgradeNew on each start does no harm.
            If Common.DataBase.ExistTable("JustVouchs", cmd) = False Then
                ' Only Access and SqlServer have a branch. For any other provider the table is not
                ' created, and no error is raised.
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        ' The Access layout mirrors the SqlServer one column for column with the
                        ' same text lengths, but iMoney is a float here and numeric(18, 2) there,
                        ' so amounts may round differently between the two stores.
                        str = "CREATE TABLE [JustVouchs] ([Id] autoincrement,[cCode] text(20) ,[cWhCode] text(20)   ,[cInvCode] text(20) ,[cFree1] text(20) ,[cFree2] text(20) ,[cBatch] text(20) ,[iMoney] float,[cDef1_D] text(20) ,[cDef2_D] text(20) ,[cDef3_D] text(50) ,[cDef4_D] text(50) ,[cDef5_D] text(100)  ) "
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[JustVouchs] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iMoney] [numeric](18, 2) NULL ,[cDef1_D] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef2_D] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cDef3_D] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef4_D] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ,[cDef5_D] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch err As Exception
            ' A failure is only shown as a message and is not rethrown, so callers carry on as if
            ' the upgrade had succeeded.
            Common.Debug.myMsg(err.Message, "提示")
        End Try

    End Sub

    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Id is an Integer, so the concatenated text is always a plain number. The statement
        ' removes at most the one row with that Id and does nothing if none exists.
        str = "delete from JustVouchs where Id=" & Id
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Insert(ByVal mdl As Model.Order.JustVouch.OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Id is left out because the table assigns it (autoincrement or IDENTITY). Each value must
        ' stay in the same position as its column in the list. String fields are wrapped by
        ' getString, while iMoney is appended as a bare number.
        str = "Insert into JustVouchs(cCode,cWhCode,cInvCode,cFree1,cFree2,cBatch,iMoney,cDef1_D,cDef2_D,cDef3_D,cDef4_D,cDef5_D)values(" & _
                                    Common.DataBase.getString(mdl.Nuke.A01_cCode) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B02_cWhCode) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B04_cInvCode) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B13_cFree1) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B14_cFree2) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B15_cBatch) & "," & _
                                    mdl.Nuke.B18_iMoney & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B19_cDef1_D) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B20_cDef2_D) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B21_cDef3_D) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B22_cDef4_D) & "," & _
                                    Common.DataBase.getString(mdl.Nuke.B23_cDef5_D) & ")"
        Common.DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Update(ByVal mdl As Model.Order.JustVouch.OrdersInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
        ' Rewrites all twelve data columns of the row whose Id equals B01_Id. Id itself is never
        ' changed, and if no row has that Id the statement changes nothing.
        str = "update JustVouchs set " & _
                                    "cCode=" & Common.DataBase.getString(mdl.Nuke.A01_cCode) & "," & _
                                    "cWhCode=" & Common.DataBase.getString(mdl.Nuke.B02_cWhCode) & "," & _
                                    "cInvCode=" & Common.DataBase.getString(mdl.Nuke.B04_cInvCode) & "," & _
                                    "cFree1=" & Common.DataBase.getString(mdl.Nuke.B13_cFree1) & "," & _
                                    "cFree2=" & Common.DataBase.getString(mdl.Nuke.B14_cFree2) & "," & _
                                    "cBatch=" & Common.DataBase.getString(mdl.B15_cBatch) & "," & _
                                    "iMoney=" & mdl.Nuke.B18_iMoney & "," & _
                                    "cDef1_D=" & Common.DataBase.getString(mdl.Nuke.B19_cDef1_D) & "," & _
                                    "cDef2_D=" & Common.DataBase.getString(mdl.Nuke.B20_cDef2_D) & "," & _
                                    "cDef3_D=" & Common.DataBase.getString(mdl.Nuke.B21_cDef3_D) & "," & _
                                    "cDef4_D=" & Common.DataBase.getString(mdl.Nuke.B22_cDef4_D) & "," & _
                                    "cDef5_D=" & Common.DataBase.getString(mdl.Nuke.B23_cDef5_D) & _
                            " where Id=" & mdl.Nuke.B01_Id

        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Function Query(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrdersInfoCollection
        ' An empty filter makes getQueryString add no WHERE clause, so every detail row is
        ' returned.
        Dim Filter As String = ""
        Return myQuery(Filter, cmd)
    End Function

    Public Function Query(ByVal cOrderCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrdersInfoCollection
        ' Single quotes are doubled so the code stays inside the literal. For example, O'1 becomes
        ' cCode='O''1'.
        Dim Filter As String = "cCode='" & Replace(cOrderCode, "'", "''") & "'"
        Return myQuery(Filter, cmd)
    End Function

    Private Function getQueryString(Optional ByVal Filter As String = "") As String
        str = "select Id,cCode,cWhCode,cInvCode,cFree1,cFree2,cBatch,iMoney,cDef1_D,cDef2_D,cDef3_D,cDef4_D,cDef5_D from JustVouchs"
        ' The filter applies to the innermost select on JustVouchs alone, so the later joins only
        ' see rows that already match.
        If Filter <> "" Then str &= " where " & Filter
        ' Each stage below wraps the previous text as a derived table aliased a and left-joins one
        ' source aliased b. It adds that source's columns to a.*, so later stages and the final
        ' select can refer to every earlier column by its plain name.
        str = "(" & str & ")a"

        Dim strBaseRecordType As String
        Dim strGradeBaseType As String
        Dim strSqlInv As String
        Dim selectSonCode As String

        ' iYear and iMonth come back as text in both dialects, and myQuery turns them into numbers
        ' again with todbl.
        Select Case Common.DataBase.Provider
            Case Common.DataBase.DataProvider.Access
                selectSonCode = "cstr(iYear) as iYear,cstr(iMonth) as iMonth"
            Case Common.DataBase.DataProvider.SqlServer
                selectSonCode = "convert(varchar(50),iYear) as iYear,convert(varchar(50),iMonth) as iMonth"
        End Select
        ' The header is joined on cCode. Because this is a left join, a detail row with no header
        ' still appears, with its header columns null. The header's iMoney is renamed iMoney_M so
        ' it does not clash with the detail iMoney.
        str = "(select a.*," & _
                        "b.dDate,b.cDepCode,b.cPsnCode,b.cMemo,b.cMaker,b.cChecker,b.dCheckDate,b.cAccounter,b.dAccountDate,b.TemplateId," & _
                        "b.cDef1_M,b.cDef2_M,b.cDef3_M,b.cDef4_M,b.cDef5_M,b.iMoney as iMoney_M,b.bChecked,b.bAccounted," & _
                        selectSonCode & " from " & str & " left join JustVouch b on a.cCode=b.cCode)a"

        ' GradeBase holds several kinds of records, so it is first narrowed to the department type
        ' before joining on cDepCode. The warehouse and inventory-class joins below narrow their
        ' tables the same way.
        strGradeBaseType = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A01_部门档案 & "')b"
        str = "(select a.*,b.cName as cDepName from " & str & " left join " & strGradeBaseType & " on a.cDepCode=b.cCode)a"
        str = "(select a.*,b.cPsnName from " & str & " left join Person b on a.cPsnCode=b.cPsnCode)a"

        strBaseRecordType = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')b"
        ' Warehouse names come from BaseRecord filtered to its warehouse type and matched on
        ' cWhCode.
        str = "(select a.*,b.cName as cWhName from " & str & " left join " & strBaseRecordType & " on a.cWhCode=b.cCode)a"
        '物料信息
        str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
        ''存货分类
        strGradeBaseType = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')b"
        ' cInvCCode only exists after the Inventory join above, so this step must follow it.
        str = "(select a.*,b.cName as cInvCName from " & str & " left join " & strGradeBaseType & " on a.cInvCCode=b.cCode)a"

        ''计量单位
        str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
        ' The query is ordered by detail Id. TOP 100 PERCENT lets the ordered text still be nested
        ' as a derived table, which getQueryString_byCN does.
        str = "select top 100 percent * from " & str & " order by Id"
        Return str
    End Function

    Private Function getQueryString_byCN(ByVal cSQL As String) As String
        ' Wraps the complete joined query from getQueryString so its columns can be selected again
        ' under new names.
        cSQL = "(" & cSQL & ")a"
        Dim MyF As New DAL.Other.Define.Setting
        ' PM supplies the display name for each fixed column. The header's user-defined columns
        ' take names read from the Define settings instead.
        Dim FieldName As Model.Order.JustVouch.OrdersInfo.PropertyName = Model.Order.JustVouch.OrdersInfo.PM

        Dim Inv01 As String
        Dim Inv02 As String
        Dim Inv03 As String
        Dim Free01 As String
        Dim Free02 As String
        '物料
        Inv01 = MyF.getDefineByName(Model.Constant.DefineId.Inv01, Nothing)
        Inv02 = MyF.getDefineByName(Model.Constant.DefineId.Inv02, Nothing)
        Inv03 = MyF.getDefineByName(Model.Constant.DefineId.Inv03, Nothing)

        Free01 = MyF.getDefineByName(Model.Constant.DefineId.Free01, Nothing)
        Free02 = MyF.getDefineByName(Model.Constant.DefineId.Free02, Nothing)


        Dim M01, M02, M03, M04, M05 As String
        ' Each M name comes from the settings by its DefineId and is used as the alias for the
        ' matching cDef header column in the select below.
        M01 = MyF.getDefineByName(Model.Constant.DefineId.M01, Nothing)
        M02 = MyF.getDefineByName(Model.Constant.DefineId.M02, Nothing)
        M03 = MyF.getDefineByName(Model.Constant.DefineId.M03, Nothing)
        M04 = MyF.getDefineByName(Model.Constant.DefineId.M04, Nothing)
        M05 = MyF.getDefineByName(Model.Constant.DefineId.M05, Nothing)

        Dim D01, D02, D03, D04, D05 As String
        D01 = MyF.getDefineByName(Model.Constant.DefineId.D01, Nothing)
        D02 = MyF.getDefineByName(Model.Constant.DefineId.D02, Nothing)
        D03 = MyF.getDefineByName(Model.Constant.DefineId.D03, Nothing)
        D04 = MyF.getDefineByName(Model.Constant.DefineId.D04, Nothing)
        D05 = MyF.getDefineByName(Model.Constant.DefineId.D05, Nothing)


        ' Each source column is listed under its display name. The column names here must match
        ' those produced by getQueryString, or the database rejects the statement.
        str = "select Id as " & FieldName.B01_Id & _
                ",cCode as " & FieldName.A01_cCode & _
                ",cWhCode as " & FieldName.B02_cWhCode & _
                ",cWhName as " & FieldName.B03_cWhName & _
                ",cInvCode as " & FieldName.B04_cInvCode & _
                ",cInvAddCode as " & FieldName.B05_cInvAddCode & _
                ",cInvName as " & FieldName.B06_cInvName & _
                ",cInvStd as " & FieldName.B07_cInvStd & _
                ",cInvCCode as " & FieldName.B08_cInvCCode & _
                ",cInvCName as " & FieldName.B09_cInvCName & _
                ",cDef1_Inv as " & FieldName.B10_cDef1_Inv & _
                ",cDef2_Inv as " & FieldName.B11_cDef2_Inv & _
                ",cDef3_Inv as " & FieldName.B12_cDef3_Inv & _
                ",cFree1 as " & FieldName.B13_cFree1 & _
                ",cFree2 as " & FieldName.B14_cFree2 & _
                ",cBatch as " & FieldName.B15_cBatch & _
                ",cComUnitCode as " & FieldName.B16_cComUnitCode & _
                ",cComUnitName as " & FieldName.B17_cComUnitName & _
                ",iMoney as " & FieldName.B18_iMoney & _
                ",cDef1_D as " & FieldName.B19_cDef1_D & _
                ",cDef2_D as " & FieldName.B20_cDef2_D & _
                ",cDef3_D as " & FieldName.B21_cDef3_D & _
                ",cDef4_D as " & FieldName.B22_cDef4_D & _
                ",cDef5_D as " & FieldName.B23_cDef5_D & _
                ",dDate as " & FieldName.A02_dDate & _
                ",cDepCode as " & FieldName.A03_cDepCode & _
                ",cDepName as " & FieldName.A04_cDepName & _
                ",cPsnCode as " & FieldName.A05_cPsnCode & _
                ",cPsnName as " & FieldName.A06_cPsnName & _
                ",cMemo as " & FieldName.A07_cMemo & _
                ",cMaker as " & FieldName.A08_cMaker & _
                ",cChecker as " & FieldName.A09_cChecker & _
                ",dCheckDate as " & FieldName.A10_dCheckDate & _
                ",cAccounter as " & FieldName.A11_cAccounter & _
                ",dAccountDate as " & FieldName.A12_dAccountDate & _
                ",TemplateId as " & FieldName.A13_TemplateId & _
                ",cDef1_M as " & M01 & _
                ",cDef2_M as " & M02 & _
                ",cDef3_M as " & M03 & _
                ",cDef4_M as " & M04 & _
                ",cDef5_M as " & M05 & _
                ",bChecked as " & FieldName.A19_bChecked & _
                ",bAccounted as " & FieldName.A20_bAccounted & _
                ",iMoney_M as " & FieldName.A21_iMoney & _
                ",iYear as " & FieldName.A22_iYear & _
                ",iMonth as " & FieldName.A23_iMonth & _
                " from " & cSQL
        Return str
    End Function

    Public Function getQueryString_byCN() As String
        Dim Filter As String = ""
        ' Calls the joined query with no filter, so every row is returned, then applies the
        ' display renaming.
        str = getQueryString(Filter)
        Return getQueryString_byCN(str)
    End Function

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Order.JustVouch.OrdersInfoCollection
        str = getQueryString(Filter)

        ' The joins can leave any header or lookup column null. The conversions below reduce such
        ' values to empty text, zero or Nothing rather than failing.
        Dim tables As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim mdls As New Model.Order.JustVouch.OrdersInfoCollection
        For Each row As DataRow In tables.Rows
            Dim mdl As New Model.Order.JustVouch.OrdersInfo
            '-------------
            mdl.A01_cCode = Common.ConvertData.tostr(row("cCode"), True)
            ' A date is kept as its raw value only when its text form is non-empty. A null date,
            ' such as from a detail row without a header, becomes Nothing. IIf evaluates both
            ' branches, so row("dDate") is always read.
            mdl.A02_dDate = IIf(Common.ConvertData.tostr(row("dDate"), True) = "", Nothing, row("dDate"))
            mdl.A03_cDepCode = Common.ConvertData.tostr(row("cDepCode"), True)
            mdl.A04_cDepName = Common.ConvertData.tostr(row("cDepName"), True)
            mdl.A05_cPsnCode = Common.ConvertData.tostr(row("cPsnCode"), True)
            mdl.A06_cPsnName = Common.ConvertData.tostr(row("cPsnName"), True)
            mdl.A07_cMemo = Common.ConvertData.tostr(row("cMemo"), True)
            mdl.A08_cMaker = Common.ConvertData.tostr(row("cMaker"), True)
            mdl.A09_cChecker = Common.ConvertData.tostr(row("cChecker"), True)
            mdl.A10_dCheckDate = IIf(Common.ConvertData.tostr(row("dCheckDate"), True) = "", Nothing, row("dCheckDate"))
            mdl.A11_cAccounter = Common.ConvertData.tostr(row("cAccounter"), True)
            mdl.A12_dAccountDate = IIf(Common.ConvertData.tostr(row("dAccountDate"), True) = "", Nothing, row("dAccountDate"))
            ' Numeric fields go through todbl whatever their declared type, so TemplateId, year
            ' and month all pass through a double conversion.
            mdl.A13_TemplateId = Common.ConvertData.todbl(row("TemplateId"))
            mdl.A14_cDef1_M = Common.ConvertData.tostr(row("cDef1_M"), True)
            mdl.A15_cDef2_M = Common.ConvertData.tostr(row("cDef2_M"), True)
            mdl.A16_cDef3_M = Common.ConvertData.tostr(row("cDef3_M"), True)
            mdl.A17_cDef4_M = Common.ConvertData.tostr(row("cDef4_M"), True)
            mdl.A18_cDef5_M = Common.ConvertData.tostr(row("cDef5_M"), True)

            ' The flag is true only when its text reads "true" in any letter case. An empty value
            ' from a missing header gives False.
            mdl.A19_bChecked = IIf(Common.ConvertData.tostr(row("bChecked"), True).ToLower = "true".ToLower, True, False)
            mdl.A20_bAccounted = IIf(Common.ConvertData.tostr(row("bAccounted"), True).ToLower = "true".ToLower, True, False)
            mdl.A21_iMoney = Common.ConvertData.todbl(row("iMoney_M"))
            ' iYear and iMonth arrive as text from the query, and todbl turns them back into
            ' numbers.
            mdl.A22_iYear = Common.ConvertData.todbl(row("iYear"))
            mdl.A23_iMonth = Common.ConvertData.todbl(row("iMonth"))
            '-------------
            mdl.B01_Id = Common.ConvertData.todbl(row("Id"))
            mdl.B02_cWhCode = Common.ConvertData.tostr(row("cWhCode"), True)
            mdl.B03_cWhName = Common.ConvertData.tostr(row("cWhName"), True)
            mdl.B04_cInvCode = Common.ConvertData.tostr(row("cInvCode"), True)
            mdl.B05_cInvAddCode = Common.ConvertData.tostr(row("cInvAddCode"), True)
            mdl.B06_cInvName = Common.ConvertData.tostr(row("cInvName"), True)
            mdl.B07_cInvStd = Common.ConvertData.tostr(row("cInvStd"), True)
            mdl.B08_cInvCCode = Common.ConvertData.tostr(row("cInvCCode"), True)
            mdl.B09_cInvCName = Common.ConvertData.tostr(row("cInvCName"), True)
            mdl.B10_cDef1_Inv = Common.ConvertData.tostr(row("cDef1_Inv"), True)
            mdl.B11_cDef2_Inv = Common.ConvertData.tostr(row("cDef2_Inv"), True)
            mdl.B12_cDef3_Inv = Common.ConvertData.tostr(row("cDef3_Inv"), True)
            mdl.B13_cFree1 = Common.ConvertData.tostr(row("cFree1"), True)
            mdl.B14_cFree2 = Common.ConvertData.tostr(row("cFree2"), True)
            mdl.B15_cBatch = Common.ConvertData.tostr(row("cBatch"), True)
            mdl.B16_cComUnitCode = Common.ConvertData.tostr(row("cComUnitCode"), True)
            mdl.B17_cComUnitName = Common.ConvertData.tostr(row("cComUnitName"), True)
            mdl.B18_iMoney = Common.ConvertData.todbl(row("iMoney"))
            mdl.B19_cDef1_D = Common.ConvertData.tostr(row("cDef1_D"), True)
            mdl.B20_cDef2_D = Common.ConvertData.tostr(row("cDef2_D"), True)
            mdl.B21_cDef3_D = Common.ConvertData.tostr(row("cDef3_D"), True)
            mdl.B22_cDef4_D = Common.ConvertData.tostr(row("cDef4_D"), True)
            mdl.B23_cDef5_D = Common.ConvertData.tostr(row("cDef5_D"), True)


            mdls.Add(mdl)
        Next
        Return mdls
    End Function
End Class
End Namespace
