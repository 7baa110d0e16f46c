''' <summary>
''' 工资管理: the windows the menu opens (ShowChildForm Show工资管理).
''' </summary>
Public Class Wage
    ''' <summary>
    ''' 0 工资项目, 1 工资预设, 2 计件工资, 3 计时工资, 4 工资表.
    ''' </summary>
    Public Shared Function CreateForm(ByVal Kind As Integer) As Form
        Return New frmWage(Kind)
    End Function

    ''' <summary>
    ''' 0 工资列表, 1 计件工资明细表, 2 计时工资明细表, in the list window of AccountBook.
    ''' </summary>
    Public Shared Function CreateAccountBook(ByVal Kind As Integer) As Form
        Dim sql As String = getAccountBookSQL(Kind)
        ' Only the column schema is fetched here; the window reads the rows through its filter.
        Dim dt As DataTable = Common.DataBase.GetDt("select * from (" & sql & ")a where 1=2")
        Dim frm As AccountBook.frmAccountBook = AccountBook.AccountBook.CreateAccountBookForm(GetType(Wage).ToString & "_AccountBook" & Kind, dt, sql)
        frm.Text = New String() {"工资列表", "计件工资明细表", "计时工资明细表"}(Kind)
        Return frm
    End Function

    Public Shared Function getAccountBookSQL(ByVal Kind As Integer) As String
        If Kind = 0 Then Return DAL.WA.WageTable.Order.Create.getQueryString_byCN
        ' bType True is time work, False piece work.
        Return DAL.WA.WageStepTime.StepTime.Create.getQueryString_byType(Kind = 2)
    End Function
End Class
