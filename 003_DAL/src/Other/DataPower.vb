' Reads and writes the DataPower table, where each row links a data-power type, a user name and a
' base code. Every method builds its SQL text in the shared str field and passes it, with an
' optional caller-owned DbCommand, to DataBase.execCmd or DataBase.GetDt, so a caller can run
' several calls on one command. UpgradeNew creates the table when it is absent. Query joins the
' stored rows to a lookup chosen by type, so each returned item also carries the base record's
' display name.
Imports System.Data.Common
Imports Common
Imports Model.Constant
Imports Model.Other
Namespace Other
Public Class DataPower
    ''' <summary>
    ''' Scratch buffer for the SQL being built; each method overwrites it before running, so its
    ''' value between calls means nothing.
    ''' </summary>
    Dim str As String
    Public Shared Function Create() As DataPower
        Return New DataPower
    End Function

    ''' <summary>
    ''' No filter, so this removes every permission row for every type and user.
    ''' </summary>
    Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DataPower"
        DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' Runs the one schema step defined here, passing the same optional command through.
    ''' </summary>
    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20090428(cmd)
    End Sub

    ''' <summary>
    ''' The table is created only when ExistTable reports it missing, so calling this again does
    ''' nothing; a provider other than Access or SQL Server matches no case and also does nothing.
    ''' </summary>
    Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
        Dim ex As Exception
        Try
            If Not DataBase.ExistTable("DataPower", cmd) Then
                Select Case DataBase.Provider
                    ' Access form: autoincrement Id with three 20-character text columns.
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [DataPower] ([Id] autoincrement," & _
                                 "[cDataPowerType] text(20)  ,[cUserName] text(20)   ,[cBaseCode] text (20)  )  "
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        ' SQL Server form: identity Id starting at 1 and stepping by 1, plus three
                        ' nullable nvarchar(20) columns using the case-insensitive
                        ' Chinese_PRC_CI_AS collation.
                        str = "CREATE TABLE [dbo].[DataPower] ([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                             "[cDataPowerType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cUserName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cBaseCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex
            ' The error is shown through Common.Debug.myMsg and not rethrown, so the caller
            ' carries on as if the upgrade had worked.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from DataPower where Id=" & Id
        DataBase.execCmd(str, cmd)
    End Sub
    Public Sub Delete(ByVal cUserName As String, ByVal cDataPowerType As String, Optional ByVal cmd As DbCommand = Nothing)
        ' Doubling each single quote keeps the value inside its SQL literal, so a user name of a'b
        ' is sent as 'a''b'.
        str = "delete from DataPower where cUserName='" & Replace(cUserName, "'", "''") & "' and cDataPowerType='" & Replace(cDataPowerType, "'", "''") & "'"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Id is left out of the column list, so the database assigns it.
    ''' </summary>
    Public Sub Insert(ByVal mdl As DataPowerInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "insert into DataPower(cDataPowerType,cUserName,cBaseCode)" & _
              "values('" & Replace(mdl.Nuke.A02_cDataPowerType, "'", "''") & _
              "','" & Replace(mdl.Nuke.A03_cUserName, "'", "''") & _
              "','" & Replace(mdl.Nuke.A04_cBaseCode, "'", "''") & _
              "')"
        DataBase.execCmd(str, cmd)
    End Sub
    ''' <summary>
    ''' Rewrites all three text columns of the row whose Id matches the model's A01_Id; when no row
    ''' matches, nothing changes.
    ''' </summary>
    Public Sub Update(ByVal mdl As DataPowerInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "update DataPower" & _
            " set cDataPowerType='" & Replace(mdl.Nuke.A02_cDataPowerType, "'", "''") & _
              "',cUserName='" & Replace(mdl.Nuke.A03_cUserName, "'", "''") & _
              "',cBaseCode='" & Replace(mdl.Nuke.A04_cBaseCode, "'", "''") & _
             "' where Id=" & mdl.Nuke.A01_Id
        DataBase.execCmd(str, cmd)
    End Sub
    Public Function Query(ByVal cDataPowerType As String, Optional ByVal cmd As DbCommand = Nothing) _
    As DataPowerInfoCollection
        ' Subquery "a" holds only the permission rows of the requested type; the whole select is
        ' joined with subquery "b" further down.
        str = "(select Id,cDataPowerType,cUserName,cBaseCode from DataPower where cDataPowerType='" & Replace(cDataPowerType, "'", "''") & "')a"
        Dim strBase As String
        ' Each case builds subquery "b" with the same two columns, cBaseCode and cBaseName.
        ' Customers and vendors share CustomerVendor and are told apart by bType false versus
        ' true, written as provider literals by getBoolean. The user case reads DataPower itself
        ' and uses the code as its own name.
        Select Case cDataPowerType
            Case DataPowerType.A01_职员档案
                strBase = "(select cPsnCode as cBaseCode,cPsnName as cBaseName from Person)b"
            Case DataPowerType.A02_客户档案
                strBase = "(select cDWCode as cBaseCode,cDWName as cBaseName from CustomerVendor where bType=" & DataBase.getBoolean(False) & ")b"
            Case DataPowerType.A03_供应商档案
                strBase = "(select cDWCode as cBaseCode,cDWName as cBaseName from CustomerVendor where bType=" & DataBase.getBoolean(True) & ")b"
            Case DataPowerType.A04_存货档案
                strBase = "(select cInvCode as cBaseCode,cInvName as cBaseName from Inventory)b"
            Case DataPowerType.A05_仓库档案
                strBase = "(select cCode as cBaseCode,cName as cBaseName from BaseRecord where cBaseRecordType='" & BaseRecordType.A01_仓库档案 & "')b"
            Case DataPowerType.A06_工资类别
                strBase = "(select cCode as cBaseCode,cName as cBaseName from BaseRecord where cBaseRecordType='" & BaseRecordType.A04_工资类别 & "')b"
            Case DataPowerType.A07_用户
                strBase = "(select distinct cBaseCode as cBaseCode,cBaseCode as cBaseName from DataPower)b"
            Case DataPowerType.A08_部门档案
                strBase = "(select cCode as cBaseCode,cName as cBaseName from GradeBase where cGradeBaseType='" & GradeBaseType.A01_部门档案 & "')b"
            Case DataPowerType.A09_客户分类
                strBase = "(select cCode as cBaseCode,cName as cBaseName from GradeBase where cGradeBaseType='" & GradeBaseType.A02_客户分类 & "')b"
            Case DataPowerType.A10_供应商分类
                strBase = "(select cCode as cBaseCode,cName as cBaseName from GradeBase where cGradeBaseType='" & GradeBaseType.A03_供应商分类 & "')b"
            Case DataPowerType.A11_存货分类
                strBase = "(select cCode as cBaseCode,cName as cBaseName from GradeBase where cGradeBaseType='" & GradeBaseType.A07_存货分类 & "')b"
        End Select
        ' A left join keeps every permission row even when its code has no match in the lookup;
        ' cBaseName then comes back null and is read through tostr.
        str = "select a.*,b.cBaseName from " & str & " left join " & strBase & " on a.cBaseCode=b.cBaseCode"
        Dim dt As DataTable = DataBase.GetDt(str, cmd)
        Dim mdls As New DataPowerInfoCollection
        For Each mdlRow As DataRow In dt.Rows
            Dim mdl As New DataPowerInfo
            ' Each row is mapped field by field into a new DataPowerInfo, in the order the query
            ' returned them.
            mdl.A01_Id = ConvertData.todbl(mdlRow("Id"))
            mdl.A02_cDataPowerType = ConvertData.tostr(mdlRow("cDataPowerType"), True)
            mdl.A03_cUserName = ConvertData.tostr(mdlRow("cUserName"), True)
            mdl.A04_cBaseCode = ConvertData.tostr(mdlRow("cBaseCode"), True)
            mdl.A05_cBaseName = ConvertData.tostr(mdlRow("cBaseName"), True)
            mdls.Add(mdl)
        Next
        Return mdls
    End Function
End Class
End Namespace
