' Builds the window for one stock report chosen by a Forms value. For the current-stock,
' available-quantity and stock-warning reports, it fetches a stock query string, runs it wrapped
' so that no rows return, adjusts the empty table's columns through Define, and passes the table
' and SQL to the account book form builder. The stock ledger report just creates frmStockDetail.
Imports Common
Imports Define

Public Class Report
    Public Shared Function CreateForm(ByVal FormId As Forms) As Windows.Forms.Form
        ' The form key is the class's full type name joined with the requested enum value.
        Dim TabPageId = GetType(Report).ToString() & "_" & FormId
        Dim ResultForm As Form

        Select Case FormId
            Case Forms.A01现存量
                Dim CurStockSql = DAL.ST.CurrentStock.Create().getQueryString_byCN()
                ' The "where 1=2" filter returns no rows, so the table carries only the query's
                ' column layout.
                Dim testSql = "select * from (" & CurStockSql & ")a where 1=2"
                Dim dt = DataBase.GetDt(testSql)
                Define.Define.ChangeDataColumnByDefine(dt)
                Dim Form = AccountBook.AccountBook.CreateAccountBookForm(TabPageId, dt, CurStockSql)
                Form.Text = "现存量"
                ResultForm = Form

            Case Forms.A02可用量
                Dim CurStockSql = DAL.ST.CurrentStock.Create().getQueryString_byAbl()
                Dim testSql = "select * from (" & CurStockSql & ")a where 1=2"
                Dim dt = DataBase.GetDt(testSql)
                Define.Define.ChangeDataColumnByDefine(dt)
                Dim Form = AccountBook.AccountBook.CreateAccountBookForm(TabPageId, dt, CurStockSql)
                Form.Text = "可用量"
                ResultForm = Form

            Case Forms.A03库存台帐
                Dim Form = New frmStockDetail
                ResultForm = Form

            Case Forms.A04库存预警
                Dim CurStockSql = DAL.ST.CurrentStock.Create().getQueryString_byYJ()
                Dim testSql = "select * from (" & CurStockSql & ")a where 1=2"
                Dim dt = DataBase.GetDt(testSql)
                Define.Define.ChangeDataColumnByDefine(dt)
                Dim Form = AccountBook.AccountBook.CreateAccountBookForm(TabPageId, dt, CurStockSql)
                Form.Text = "库存预警"
                ResultForm = Form
        End Select

        ' A value matching no case leaves ResultForm unset, so Nothing is returned.
        Return ResultForm
    End Function


End Class

Public Enum Forms
    A01现存量
    A02可用量
    A03库存台帐
    A04库存预警
End Enum
