Imports Common
Imports Model.WA

''' <summary>
''' What the 工资管理 windows do with their data besides showing it: saving items, defaults and
''' piece/time work, and building the month's wage table. The two tables (defaults and wage table)
''' hold one row per employee: 职员编码, 姓名, 部门编码, 部门名称, then one number column per wage name.
''' </summary>
Public Class WageData
    ''' <summary>
    ''' The month's piece and time wages of each employee; a formula names them like any item.
    ''' </summary>
    Public Const PieceName As String = "计件工资"
    Public Const TimeName As String = "计时工资"

    Private Shared Function getPersons(ByVal cWTCode As String) As Model.Base.Person.InfoCollection
        Dim ret As New Model.Base.Person.InfoCollection
        For Each psn As Model.Base.Person.Info In New BLL.Base.Person().getInfoCollection()
            If Trim(psn.A05_cWTCode).ToLower = Trim(cWTCode).ToLower Then ret.Add(psn)
        Next
        Return ret
    End Function

#Region "工资项目"
    ''' <summary>
    ''' The items of a wage category in their display order.
    ''' </summary>
    Public Shared Function getProjects(ByVal cWTCode As String) As WageProject.WageProjectInfoCollection
        Dim ret As New WageProject.WageProjectInfoCollection
        For Each mdl As WageProject.WageProjectInfo In New BLL.WA.WageProject().getWageProjectInfoCollection(cWTCode).OrderBy(Function(p) p.A05_iDisplayIndex)
            ret.Add(mdl)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Stores every named item under the category: new ones are added, stored ones changed.
    ''' </summary>
    Public Shared Function SaveProjects(ByVal cWTCode As String, ByVal mdls As WageProject.WageProjectInfoCollection) As ExecResult
        Dim bll As New BLL.WA.WageProject
        For Each mdl As WageProject.WageProjectInfo In mdls
            If Trim(mdl.A04_cWageName) = "" Then Continue For
            mdl.A02_cWTCode = cWTCode
            If If(mdl.A01_Id = 0, bll.Insert(mdl), bll.Update(mdl)) <> ExecResult.Success Then Return ExecResult.Failure
        Next
        Return ExecResult.Success
    End Function
#End Region

#Region "员工表格"
    Private Shared Function NewPersonTable() As DataTable
        Dim dt As New DataTable
        With WageTable.OrdersInfo.PM
            For Each name As String In New String() {.B02_cPsnCode, .B03_cPsnName, .B04_cDepCode, .B05_cDepName}
                dt.Columns.Add(name, GetType(String)).ReadOnly = True
            Next
        End With
        Return dt
    End Function

    Private Shared Sub AddValueColumn(ByVal dt As DataTable, ByVal cWageName As String)
        If dt.Columns.Contains(cWageName) Then Exit Sub
        dt.Columns.Add(cWageName, GetType(Double)).DefaultValue = 0.0
    End Sub

    Private Shared Function AddPersonRow(ByVal dt As DataTable, ByVal cPsnCode As String, ByVal cPsnName As String, ByVal cDepCode As String, ByVal cDepName As String) As DataRow
        Dim row As DataRow = dt.NewRow
        row.ItemArray = New Object() {cPsnCode, cPsnName, cDepCode, cDepName}
        dt.Rows.Add(row)
        Return row
    End Function

    ''' <summary>
    ''' Only a stored number column takes a value: the employee columns and formulas keep theirs.
    ''' </summary>
    Private Shared Sub SetValue(ByVal row As DataRow, ByVal cWageName As String, ByVal iValue As Double)
        Dim col As DataColumn = row.Table.Columns(cWageName)
        If col IsNot Nothing AndAlso col.Ordinal >= 4 AndAlso col.Expression = "" Then row(col) = iValue
    End Sub
#End Region

#Region "工资预设"
    ''' <summary>
    ''' The employees of the category with their default amount of each item that has no formula.
    ''' </summary>
    Public Shared Function getDefaultTable(ByVal cWTCode As String) As DataTable
        Dim dt As DataTable = NewPersonTable()
        For Each mdl As WageProject.WageProjectInfo In getProjects(cWTCode)
            If Trim(mdl.A07_cFormula) = "" Then AddValueColumn(dt, mdl.A04_cWageName)
        Next
        Dim defaults As WageDefault.WageDefaultInfoCollection = New BLL.WA.WageDefault().getWageDefaultInfoCollection()
        For Each psn As Model.Base.Person.Info In getPersons(cWTCode)
            Dim row As DataRow = AddPersonRow(dt, psn.A01_cPsnCode, psn.A02_cPsnName, psn.A03_cDepCode, psn.A04_cDepName)
            For Each mdl As WageDefault.WageDefaultInfo In defaults.byPsnCode(psn.A01_cPsnCode)
                SetValue(row, mdl.A08_cWageName, mdl.A09_iValue)
            Next
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Each employee's defaults are replaced by the row's values.
    ''' </summary>
    Public Shared Function SaveDefaultTable(ByVal dt As DataTable) As ExecResult
        Dim bll As New BLL.WA.WageDefault
        For Each row As DataRow In dt.Rows
            Dim mdls As New WageDefault.WageDefaultInfoCollection
            For i As Integer = 4 To dt.Columns.Count - 1
                If IsDBNull(row(i)) Then Continue For
                Dim mdl As New WageDefault.WageDefaultInfo
                mdl.A02_cPsnCode = row(0)
                mdl.A08_cWageName = dt.Columns(i).ColumnName
                mdl.A09_iValue = row(i)
                mdls.Add(mdl)
            Next
            If bll.DeleteWageDefaultInfo(row(0)) <> ExecResult.Success OrElse bll.InsertWageDefaultInfo(mdls) <> ExecResult.Success Then Return ExecResult.Failure
        Next
        Return ExecResult.Success
    End Function
#End Region

#Region "计件工资 计时工资"
    ''' <summary>
    ''' Stores one piece (A02_bType False) or time (True) entry. As the pickers do, an employee code
    ''' that names nobody is refused, and so is a process step that names none (piece work needs
    ''' one). The department is the employee's, a piece rate left at 0 is the step's price, and the
    ''' wage is quantity times rate.
    ''' </summary>
    Public Shared Function SaveStepTime(ByVal mdl As WageStepTime.StepTimeInfo) As ExecResult
        Dim psn As Model.Base.Person.Info = New BLL.Base.Person().getInfoCollection().byPsnCode(mdl.A03_cPsnCode)
        Dim stp As Model.Base.Step.InventoryStepInfo = Nothing
        If Trim(mdl.A07_cStepCode) <> "" Then stp = New BLL.Base.InventoryStep().getInventoryStepInfoCollection().byStepCode(mdl.A07_cStepCode)
        If psn Is Nothing OrElse (stp Is Nothing AndAlso (Not mdl.A02_bType OrElse Trim(mdl.A07_cStepCode) <> "")) Then
            myMsg("非法录入", "提示")
            Return ExecResult.Failure
        End If
        mdl.A05_cDepCode = psn.A03_cDepCode
        If mdl.A14_iPrice = 0 AndAlso Not mdl.A02_bType Then mdl.A14_iPrice = stp.A07_iPrice
        mdl.A15_iWage = mdl.A13_iQuantity * mdl.A14_iPrice
        If mdl.A16_dDate = Nothing Then mdl.A16_dDate = User.LoginInfo.LoginDate
        Dim bll As New BLL.WA.WageStepTime
        If mdl.A01_Id <> 0 Then Return bll.Update(mdl)
        If bll.Insert(mdl) <> ExecResult.Success Then Return ExecResult.Failure
        mdl.A01_Id = bll.getMaxId()
        Return ExecResult.Success
    End Function
#End Region

#Region "工资表"
    ''' <summary>
    ''' Columns for the month's piece and time wages and for each item; Projects keeps the items.
    ''' </summary>
    Private Shared Function NewWageTable(ByVal prjs As WageTable.ProjectInfoCollection) As DataTable
        Dim dt As DataTable = NewPersonTable()
        AddValueColumn(dt, PieceName)
        AddValueColumn(dt, TimeName)
        For Each prj As WageTable.ProjectInfo In prjs
            AddValueColumn(dt, prj.B02_cWageName)
        Next
        dt.ExtendedProperties("Projects") = prjs
        Return dt
    End Function

    ''' <summary>
    ''' A formula is a column expression over the other columns, e.g. [基本工资]+[计件工资]; it
    ''' follows every change of the values it names.
    ''' </summary>
    Private Shared Function SetFormulas(ByVal dt As DataTable) As DataTable
        For Each prj As WageTable.ProjectInfo In dt.ExtendedProperties("Projects")
            Dim col As DataColumn = dt.Columns(prj.B02_cWageName)
            If Trim(prj.B05_cFormula) <> "" AndAlso col.Ordinal >= 6 Then col.Expression = prj.B05_cFormula
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The month's table of a category: the items as they stand, each employee's defaults, and the
    ''' sums of the employee's piece and time wages dated in the month.
    ''' </summary>
    Public Shared Function ComputeTable(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As DataTable
        Dim prjs As New WageTable.ProjectInfoCollection
        For Each mdl As WageProject.WageProjectInfo In getProjects(cWTCode)
            Dim prj As New WageTable.ProjectInfo
            prj.B02_cWageName = mdl.A04_cWageName
            prj.B03_iDisplayIndex = mdl.A05_iDisplayIndex
            prj.B04_bVisiable = mdl.A06_bVisiable
            prj.B05_cFormula = mdl.A07_cFormula
            prj.B06_iDefinition = mdl.A08_iDefinition
            prjs.Add(prj)
        Next
        Dim dt As DataTable = NewWageTable(prjs)
        Dim d1 As New Date(iYear, iMonth, 1)
        Dim d2 As Date = d1.AddMonths(1).AddSeconds(-1)
        Dim bll As New BLL.WA.WageStepTime
        Dim works As New List(Of WageStepTime.StepTimeInfo)(bll.getSteps(d1, d2))
        works.AddRange(bll.getTimes(d1, d2))
        Dim defaults As WageDefault.WageDefaultInfoCollection = New BLL.WA.WageDefault().getWageDefaultInfoCollection()
        For Each psn As Model.Base.Person.Info In getPersons(cWTCode)
            Dim row As DataRow = AddPersonRow(dt, psn.A01_cPsnCode, psn.A02_cPsnName, psn.A03_cDepCode, psn.A04_cDepName)
            Dim mine = works.Where(Function(w) Trim(w.A03_cPsnCode).ToLower = Trim(psn.A01_cPsnCode).ToLower)
            row(PieceName) = mine.Where(Function(w) Not w.A02_bType).Sum(Function(w) w.A15_iWage)
            row(TimeName) = mine.Where(Function(w) w.A02_bType).Sum(Function(w) w.A15_iWage)
            For Each mdl As WageDefault.WageDefaultInfo In defaults.byPsnCode(psn.A01_cPsnCode)
                SetValue(row, mdl.A08_cWageName, mdl.A09_iValue)
            Next
        Next
        Return SetFormulas(dt)
    End Function

    ''' <summary>
    ''' The stored table of the month, or Nothing; its header is kept as Order.
    ''' </summary>
    Public Shared Function LoadTable(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As DataTable
        Dim mdl As WageTable.AnOrderInfo = New BLL.WA.WageTable().getAnOrderInfo(iYear, iMonth, cWTCode)
        If mdl Is Nothing OrElse mdl.OrderInfo Is Nothing Then Return Nothing
        Dim prjs As New WageTable.ProjectInfoCollection
        For Each prj As WageTable.ProjectInfo In mdl.ProjectInfos.OrderBy(Function(p) p.B03_iDisplayIndex)
            prjs.Add(prj)
        Next
        Dim dt As DataTable = NewWageTable(prjs)
        dt.ExtendedProperties("Order") = mdl.OrderInfo
        For Each o As WageTable.OrdersInfo In mdl.OrdersInfos
            Dim row As DataRow = dt.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r(0) = o.B02_cPsnCode)
            If row Is Nothing Then row = AddPersonRow(dt, o.B02_cPsnCode, o.B03_cPsnName, o.B04_cDepCode, o.B05_cDepName)
            SetValue(row, o.B06_cWageName, o.B07_iValue)
        Next
        Return SetFormulas(dt)
    End Function

    ''' <summary>
    ''' Stores the table as the month's (replacing a stored one that is not checked): every number
    ''' column of every row, each item rounded to its decimal places, with the items as they stand.
    ''' </summary>
    Public Shared Function SaveTable(ByVal dt As DataTable, ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As ExecResult
        Dim bll As New BLL.WA.WageTable
        Dim old As WageTable.AnOrderInfo = bll.getAnOrderInfo(iYear, iMonth, cWTCode)
        If old Is Nothing Then Return ExecResult.Failure
        If old.OrderInfo IsNot Nothing AndAlso old.OrderInfo.A10_bChecked Then
            myMsg("工资表已审核,不能修改", "提示")
            Return ExecResult.Failure
        End If
        Dim prjs As WageTable.ProjectInfoCollection = dt.ExtendedProperties("Projects")
        Dim mdl As New WageTable.AnOrderInfo
        mdl.OrderInfo = New WageTable.OrderInfo
        With mdl.OrderInfo
            .A02_iYear = iYear
            .A03_iMonth = iMonth
            .A04_dDate = User.LoginInfo.LoginDate
            .A05_cWTCode = cWTCode
            .A07_cMaker = User.LoginInfo.UserName
        End With
        mdl.ProjectInfos = prjs
        mdl.OrdersInfos = New WageTable.OrdersInfoCollection
        For Each row As DataRow In dt.Rows
            For i As Integer = 4 To dt.Columns.Count - 1
                Dim prj As WageTable.ProjectInfo = prjs.FirstOrDefault(Function(p) p.B02_cWageName = dt.Columns(i).ColumnName)
                Dim o As New WageTable.OrdersInfo
                o.B02_cPsnCode = row(0)
                o.B04_cDepCode = ConvertData.tostr(row(2))
                o.B06_cWageName = dt.Columns(i).ColumnName
                o.B07_iValue = Math.Round(ConvertData.todbl(row(i)), If(prj Is Nothing, 2, prj.B06_iDefinition))
                mdl.OrdersInfos.Add(o)
            Next
        Next
        Return If(old.OrderInfo Is Nothing, bll.Insert(mdl), bll.Update(mdl))
    End Function
#End Region
End Class
