Imports Xunit
Imports Common
Imports Model.WA
Imports WageView

''' <summary>工资管理 (042_WageView) on a fresh database, through what its windows call.</summary>
Public Class WageTests

    ' A wage category 01 with employee P1 in it, and process step S1 paid 2.5 a piece.
    Private Shared Sub Setup()
        DAL.IniDataBase.Create.IniTable()
        Dim wt As New Model.Base.BaseRecord.Info
        wt.A02_cBaseRecordType = Model.Constant.BaseRecordType.A04_工资类别
        wt.A03_cCode = "01" : wt.A04_cName = "工人"
        Assert.Equal(ExecResult.Success, New BLL.Base.BaseRecord().Insert(wt))
        Dim psn As New Model.Base.Person.Info
        psn.A01_cPsnCode = "P1" : psn.A02_cPsnName = "张三" : psn.A05_cWTCode = "01"
        Assert.Equal(ExecResult.Success, New BLL.Base.Person().Insert(psn))
        Dim stp As New Model.Base.Step.InventoryStepInfo
        stp.A01_cStepCode = "S1" : stp.A02_cStepName = "车" : stp.A03_cInvCode = "I1" : stp.A07_iPrice = 2.5
        Assert.Equal(ExecResult.Success, New BLL.Base.InventoryStep().InsertInventoryStepInfo(stp))
    End Sub

    Private Shared Function Item(ByVal name As String, ByVal formula As String) As WageProject.WageProjectInfo
        Dim mdl As New WageProject.WageProjectInfo
        mdl.A04_cWageName = name : mdl.A07_cFormula = formula : mdl.A06_bVisiable = True : mdl.A08_iDefinition = 2
        Return mdl
    End Function

    Private Shared Function Work(ByVal bTime As Boolean, ByVal cPsnCode As String, ByVal cStepCode As String, ByVal qty As Double, ByVal price As Double) As WageStepTime.StepTimeInfo
        Dim mdl As New WageStepTime.StepTimeInfo
        mdl.A02_bType = bTime : mdl.A03_cPsnCode = cPsnCode : mdl.A07_cStepCode = cStepCode
        mdl.A13_iQuantity = qty : mdl.A14_iPrice = price : mdl.A16_dDate = #12/10/2026#
        Return mdl
    End Function

    Private Shared Function ListRows(ByVal kind As Integer) As Integer
        Return DataBase.GetDt(Wage.getAccountBookSQL(kind)).Rows.Count
    End Function

    ' 工资项目 and 工资预设: items are saved, changed and deleted per category; a default is kept per
    ' employee for each item without a formula.
    <Fact>
    Public Sub ItemsAndDefaultsAreKeptPerCategoryAndEmployee()
        Using db As New TestDb
            Setup()
            Dim items As New WageProject.WageProjectInfoCollection
            items.Add(Item("基本工资", ""))
            items.Add(Item("奖金", ""))
            items.Add(Item("应发工资", "[基本工资]+[计件工资]"))
            Assert.Equal(ExecResult.Success, WageData.SaveProjects("01", items))
            items = WageData.getProjects("01")
            items(1).A04_cWageName = "津贴"
            Assert.Equal(ExecResult.Success, WageData.SaveProjects("01", items))
            Assert.Equal(ExecResult.Success, New BLL.WA.WageProject().Delete("01", "津贴"))
            Assert.Equal({"基本工资", "应发工资"}, WageData.getProjects("01").Select(Function(p) p.A04_cWageName).ToArray)

            Dim dt As DataTable = WageData.getDefaultTable("01")
            Assert.Equal({"职员编码", "姓名", "部门编码", "部门名称", "基本工资"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            dt.Rows(0)("基本工资") = 1000
            Assert.Equal(ExecResult.Success, WageData.SaveDefaultTable(dt))
            Assert.Equal(1000.0, WageData.getDefaultTable("01").Rows.Cast(Of DataRow).Single()("基本工资"))
        End Using
    End Sub

    ' 计件工资 and 计时工资: the wage is quantity times rate, a piece rate left at 0 is the step's;
    ' an unknown employee is refused as the pickers refuse it; the detail lists show the entries.
    <Fact>
    Public Sub PieceAndTimeWorkArePaidAndAnUnknownEmployeeIsRefused()
        Using db As New TestDb
            Setup()
            Dim piece As WageStepTime.StepTimeInfo = Work(False, "P1", "S1", 10, 0)
            Assert.Equal(ExecResult.Success, WageData.SaveStepTime(piece))
            Assert.Equal(ExecResult.Success, WageData.SaveStepTime(Work(True, "P1", "", 8, 20)))
            Using d As New Dialogs
                Assert.Equal(ExecResult.Failure, WageData.SaveStepTime(Work(True, "X9", "", 8, 20)))
                Assert.Equal({"非法录入"}, d.Messages.ToArray)
            End Using
            Dim bll As New BLL.WA.WageStepTime
            Assert.Equal({25.0}, bll.getSteps().Select(Function(w) w.A15_iWage).ToArray)
            Assert.Equal(piece.A01_Id, bll.getSteps().Single.A01_Id)
            Assert.Equal({160.0}, bll.getTimes().Select(Function(w) w.A15_iWage).ToArray)
            Assert.Equal(1, ListRows(1))
            Assert.Equal(1, ListRows(2))
        End Using
    End Sub

    ' Under a culture that writes decimals with a comma, a quantity of 2.5 is still stored as 2.5.
    <Fact>
    Public Sub FractionalQuantityIsKeptUnderACommaDecimalCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using db As New TestDb, d As New Dialogs
            Setup()
            Try
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Assert.Equal(ExecResult.Success, WageData.SaveStepTime(Work(False, "P1", "S1", 2.5, 1.5)))
                Assert.Equal(2.5, New BLL.WA.WageStepTime().getSteps().Single.A13_iQuantity)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Using
    End Sub

    ' 工资表: the month's table takes the defaults, the month's piece and time wages and the
    ' formulas; it is saved, listed, read back, and once checked it is not saved over.
    <Fact>
    Public Sub MonthsTableIsComputedSavedAndListed()
        Using db As New TestDb
            Setup()
            Dim items As New WageProject.WageProjectInfoCollection
            items.Add(Item("基本工资", ""))
            items.Add(Item("应发工资", "[基本工资]+[计件工资]+[计时工资]"))
            WageData.SaveProjects("01", items)
            Dim dt As DataTable = WageData.getDefaultTable("01")
            dt.Rows(0)("基本工资") = 1000
            WageData.SaveDefaultTable(dt)
            WageData.SaveStepTime(Work(False, "P1", "S1", 10, 0))
            WageData.SaveStepTime(Work(True, "P1", "", 8, 20))
            Dim other As WageStepTime.StepTimeInfo = Work(True, "P1", "", 1, 99)
            other.A16_dDate = #11/30/2026#
            WageData.SaveStepTime(other)

            dt = WageData.ComputeTable(2026, 12, "01")
            Assert.Equal(1185.0, dt.Rows(0)("应发工资"))
            Assert.Equal(ExecResult.Success, WageData.SaveTable(dt, 2026, 12, "01"))
            Assert.Equal(1, ListRows(0))
            ' the list's filter on 年 (the year is text there) as the 条件 dialog writes it
            Assert.Equal(1, DataBase.GetDt("select * from (" & Wage.getAccountBookSQL(0) & ")a where iif(isNull(年),0,年) >= 2026 and iif(isNull(年),0,年) <= 2026").Rows.Count)
            Dim back As DataRow = WageData.LoadTable(2026, 12, "01").Rows.Cast(Of DataRow).Single
            Assert.Equal({"P1", 25.0, 160.0, 1000.0, 1185.0}, {back("职员编码"), back("计件工资"), back("计时工资"), back("基本工资"), back("应发工资")})

            Dim bll As New BLL.WA.WageTable
            bll.Check(2026, 12, "01", "Admin", #12/31/2026#)
            Using d As New Dialogs
                Assert.Equal(ExecResult.Failure, WageData.SaveTable(dt, 2026, 12, "01"))
                Assert.Equal({"工资表已审核,不能修改"}, d.Messages.ToArray)
            End Using
        End Using
    End Sub
End Class
