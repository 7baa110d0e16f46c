Imports Xunit
Imports Common

''' <summary>
''' The data layer (003_DAL) on a fresh database of each engine: the tables every login upgrades, a record's round
''' trip with its joins and its reference check, and the one-transaction clearing of 系统管理.
''' </summary>
Public Class DataLayerTests

    <Theory>
    <InlineData(DataBase.DataProvider.Access)>
    <InlineData(DataBase.DataProvider.SqlServer)>
    Public Sub TablesRecordsAndClearing(ByVal provider As DataBase.DataProvider)
        Using db As New TestDb(provider), dlg As New Dialogs()
            DAL.IniDataBase.Create().IniTable()
            DAL.IniDataBase.Create().IniTable() ' a later login finds them there
            For Each t As String In New String() {"Person", "CustomerVendor", "GradeBase", "OrderMain", "OrderDetail", "CurrentStock", "WA_WageTableData"}
                Assert.True(DataBase.ExistTable(t, Nothing), t)
            Next

            Dim dep As New Model.Base.GradeBase.Info
            dep.Nuke.A02_cGradeBaseType = Model.Constant.GradeBaseType.A01_部门档案
            dep.Nuke.A03_cCode = "01"
            dep.Nuke.A04_cName = "销售部"
            DAL.Base.GradeBase.GradeBase.Create.Insert(dep, Nothing)
            Dim psn As New Model.Base.Person.Info
            psn.Nuke.A01_cPsnCode = "P'1"
            psn.Nuke.A02_cPsnName = "张三"
            psn.Nuke.A03_cDepCode = "01"
            psn.Nuke.A10_dStartDate = New Date(2010, 11, 25)
            DAL.Base.Person.Person.Create.Insert(psn, Nothing)
            Assert.Throws(Of Exception)(Sub() DAL.Base.Person.Person.Create.Insert(psn, Nothing))
            Dim got As Model.Base.Person.Info = DAL.Base.Person.Person.Create.Query("01", Nothing)(0)
            Assert.Equal("销售部", got.A04_cDepName)
            Assert.Equal(New Date(2010, 11, 25), got.A10_dStartDate)

            Dim cus As New Model.Base.CustomerVendor.Info
            cus.Nuke.A03_cDWCode = "C01"
            cus.Nuke.A22_cPsnCode = "P'1"
            DAL.Base.CustomerVendor.CustomerVendor.Create.Insert(cus, Nothing)
            Assert.Throws(Of Exception)(Sub() DAL.Base.Person.Person.Create.Delete("P'1", Nothing))
            DAL.Base.CustomerVendor.CustomerVendor.Create.Delete(False, "C01", Nothing)
            DAL.Base.Person.Person.Create.Delete("P'1", Nothing)
            Assert.Equal(0, DAL.Base.Person.Person.Create.Query(CType(Nothing, Data.Common.DbCommand)).Count)

            DAL.Base.Person.Person.Create.Insert(psn, Nothing)
            Assert.Equal(ExecResult.Success, DAL.IniDataBase.Create().DeleteData())
            Assert.Equal(0.0, ConvertData.todbl(DataBase.execCmd("select count(*) from Person")))
            Assert.Equal(0.0, ConvertData.todbl(DataBase.execCmd("select count(*) from GradeBase")))
            Assert.Empty(dlg.Messages) ' an upgrade step or the clearing that fails says so in a message box
        End Using
    End Sub
End Class
