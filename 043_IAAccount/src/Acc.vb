Imports System.Data.Common
Imports Model.IA
Imports Model.Constant

Namespace Acc
    ''' <summary>
    ''' 存货核算: 存货记帐 posts the checked stock in/out vouchers and 存货调整单 not yet posted into
    ''' IA_InventoryDetail and the monthly balances of IA_InventoryTotal (period 0/0 is the opening
    ''' balance that 存货期初 writes). Receipts come in at their own money, issues go out at the moving
    ''' average price of the balance, adjustments change money only. 取消记帐 takes back the postings
    ''' of every month that 存货核算 has not closed.
    ''' </summary>
    Public Class Create

        ''' <summary>
        ''' Run gives -1 after it has already shown the error and rolled everything back, so the
        ''' count is reported only after a commit. The count is the number of detail lines Post
        ''' inserted, not the number of vouchers.
        ''' </summary>
        Public Shared Sub Account()
            Dim n As Integer = Run(AddressOf Post)
            If n >= 0 Then Common.Debug.myMsg("记帐完成,共记帐" & n & "行", "提示")
        End Sub

        ''' <summary>
        ''' n is the number of detail rows deleted in months 存货核算 has not closed; on failure Run has
        ''' already shown the error.
        ''' </summary>
        Public Shared Sub CancelAccount()
            Dim n As Integer = Run(AddressOf Cancel)
            If n >= 0 Then Common.Debug.myMsg("取消记帐完成,共取消" & n & "行", "提示")
        End Sub

        Public Shared Function CreateAccountBook(ByVal Book As AccountBooks) As Form
            Dim sql As String = getAccountBookSQL(Book)
            ' Only the column schema is fetched here; the window reads the rows through its filter.
            Dim dt As DataTable = Common.DataBase.GetDt("select * from (" & sql & ")a where 1=2")
            ' The form key joins this class's full type name with the book's enum name, so each
            ' book gets its own key; dt carries only the columns, and sql is the query the form
            ' filters.
            Dim frm As AccountBook.frmAccountBook = AccountBook.AccountBook.CreateAccountBookForm(GetType(Create).ToString & "_" & Book, dt, sql)
            frm.Text = Book.ToString
            Return frm
        End Function

        Public Shared Function getAccountBookSQL(ByVal Book As AccountBooks) As String
            ' Only 存货汇总表 reads the balance query; any other value, 存货台帐 included, gets the detail
            ' query.
            If Book = AccountBooks.存货汇总表 Then Return DAL.IA.Total.Create.getQueryString_byCN
            Return DAL.IA.Detail.Create.getQueryString_byCN
        End Function

        ''' <summary>job on one command in one transaction; the number it returns, or -1 when it failed and was rolled back</summary>
        Private Shared Function Run(ByVal job As Func(Of DbCommand, Integer)) As Integer
            ' The command uses the shared connection, which this method opens and, in Finally,
            ' closes on success and failure alike, so a job must neither open nor close it.
            Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Common.DataBase.Conn
            Dim tran As DbTransaction = Nothing
            Try
                Common.DataBase.Conn.Open()
                tran = Common.DataBase.Conn.BeginTransaction
                cmd.Transaction = tran
                ' Assigning to Run sets the return value; the commit happens only once the job has
                ' returned without throwing.
                Run = job(cmd)
                tran.Commit()
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                ' tran is still Nothing when Open or BeginTransaction threw, and then there is
                ' nothing to roll back.
                If Not tran Is Nothing Then tran.Rollback()
                Return -1
            Finally
                Common.DataBase.Conn.Close()
            End Try
        End Function

        ''' <summary>the last month 存货核算 has closed, as year*12+month (0 when none)</summary>
        Private Shared Function MendMonth(ByVal cmd As DbCommand) As Integer
            Dim info As Model.Other.MendInfo = DAL.Other.Mend.Create.Query(cmd).byModuleId(ModuleId.A08_存货核算)
            If info Is Nothing Then Return 0
            ' Example: a close of month 3 of year 2023 gives 2023*12+3 = 24279, and every date
            ' whose year*12+month is 24279 or less lies in a closed month; returning 0 puts every
            ' real date after it.
            Return info.A03_iYear * 12 + info.A04_iMonth
        End Function

        Private Shared Function Post(ByVal cmd As DbCommand) As Integer
            Dim lines As New List(Of DetailInfo)
            ' Three receipt types come first, then three issue types; this gathering order is what
            ' keeps receipts ahead of issues on one date after the stable OrderBy below.
            For Each t As String In New String() {VouchType.A06_采购入库单, VouchType.A07_产成品入库单, VouchType.A08_其它入库单, VouchType.A09_销售出库单, VouchType.A10_材料出库单, VouchType.A11_其它出库单}
                For Each d As Model.Order.CommonOrder.OrdersInfo In DAL.Order.CommonOrder.Orders.Create.Query(t, cmd)
                    ' Only checked lines not yet posted are taken; in VB a Nothing string equals
                    ' "", so a missing checker counts as unchecked and a missing accounter as not
                    ' posted.
                    If d.A43_cChecker = "" OrElse d.A47_cAccounter <> "" Then Continue For
                    Dim l As New DetailInfo
                    l.A02_cCode = d.A02_cCode : l.A03_cVouchType = t : l.A04_bRed = d.A04_bRed : l.A05_bRdFlag = d.A05_bRdFlag
                    l.A06_cSource = d.A06_cSource : l.A07_cBusCode = d.A07_cBusCode : l.A08_dDate = d.A08_dDate : l.A09_cMemo = d.A41_cMemo : l.A10_cMaker = d.A42_cMaker
                    l.A13_cWhCode = d.A09_cWhCode : l.A15_cInvCode = d.B05_cInvCode : l.A24_cFree1 = d.B14_cFree1 : l.A25_cFree2 = d.B15_cFree2 : l.A26_cBatch = d.B16_cBatch
                    ' A32_ChuRuId ties the detail row to its source line; the unit price
                    ' A30_iPrice is set only after posting.
                    l.A29_iQuantity = d.B22_iQuantity : l.A31_iMoney = d.B25_iMoney : l.A32_ChuRuId = d.B01_AutoId
                    lines.Add(l)
                Next
            Next
            ' Adjustments are gathered after all issues, so on a shared date they post after that
            ' day's receipts and issues.
            For Each j As Model.Order.JustVouch.OrdersInfo In DAL.Order.JustVouch.Orders.Create.Query(cmd)
                If j.A09_cChecker = "" OrElse j.A11_cAccounter <> "" Then Continue For
                Dim l As New DetailInfo
                l.A02_cCode = j.A01_cCode : l.A03_cVouchType = VouchType.A25_存货调整单 : l.A05_bRdFlag = True : l.A08_dDate = j.A02_dDate : l.A09_cMemo = j.A07_cMemo : l.A10_cMaker = j.A08_cMaker
                l.A13_cWhCode = j.B02_cWhCode : l.A15_cInvCode = j.B04_cInvCode : l.A24_cFree1 = j.B13_cFree1 : l.A25_cFree2 = j.B14_cFree2 : l.A26_cBatch = j.B15_cBatch
                ' No quantity is copied, so it stays 0; a non-zero A33_JustId is what Post tests
                ' first to treat the line as money-only, so the A05_bRdFlag set above never makes
                ' it a receipt.
                l.A31_iMoney = j.B18_iMoney : l.A33_JustId = j.B01_Id
                lines.Add(l)
            Next

            Dim mend As Integer = MendMonth(cmd)
            Dim totals As TotalInfoCollection = DAL.IA.Total.Create.Query(cmd)
            ' Every loaded balance row gets AutoCompute before any of its fields change, as
            ' getTotal does for each row it makes.
            For Each t As TotalInfo In totals
                t.AutoCompute = True
            Next
            ' Holds keys of the form type|code, so a voucher with many lines is marked posted only
            ' once.
            Dim posted As New List(Of String)
            ' By date; on one day receipts before issues, as they were gathered.
            For Each l As DetailInfo In lines.OrderBy(Function(x) x.A08_dDate)
                Dim period As Integer = l.A08_dDate.Year * 12 + l.A08_dDate.Month
                ' Throwing makes Run roll back the whole run, so a single line in a closed month
                ' stops every line from posting.
                If period <= mend Then Throw New Exception("[存货核算]" & l.A08_dDate.Year & "年" & l.A08_dDate.Month & "月已经月结")
                Dim t As TotalInfo = getTotal(totals, l, period)
                ' This is the balance before the line, kept so that the change the line makes can
                ' be carried into later months.
                Dim q As Double = t.A27_iQuantity, m As Double = t.A29_iMoney
                If l.A33_JustId <> 0 Then
                    t.A26_iJustMoney += l.A31_iMoney
                ElseIf l.A05_bRdFlag Then
                    t.A22_iInQuantity += l.A29_iQuantity
                    t.A23_iInMoney += l.A31_iMoney
                Else
                    ' The last of the balance goes out with all its money, so no remainder is left.
                    l.A31_iMoney = If(l.A29_iQuantity = t.A27_iQuantity, t.A29_iMoney, Math.Round(l.A29_iQuantity * t.A28_iPrice, 2))
                    ' Example: with a balance of 10 units worth 105.00 at price 10.5, an issue of
                    ' 4 goes out at 42.00, while an issue of all 10 takes the whole 105.00
                    ' whatever the rounding of the price.
                    t.A24_iOutQuantity += l.A29_iQuantity
                    t.A25_iOutMoney += l.A31_iMoney
                End If
                ' The later months of the same item open with the changed balance.
                For Each r As TotalInfo In totals
                    If SameItem(r, l) AndAlso r.A02_iYear * 12 + r.A03_iMonth > period Then
                        ' Example: a receipt of 5 units worth 50.00 raises the opening of each
                        ' later-month row of that item already in totals by 5 units and 50.00.
                        r.A20_iBeginQuantity += t.A27_iQuantity - q
                        r.A21_iBeginMoney += t.A29_iMoney - m
                    End If
                Next
                ' Adjustment lines have quantity 0 and so keep no unit price.
                If l.A29_iQuantity <> 0 Then l.A30_iPrice = l.A31_iMoney / l.A29_iQuantity
                l.A11_cAccounter = User.LoginInfo.UserName : l.A12_dAccountDate = User.LoginInfo.LoginDate
                ' The detail row is inserted at once, but the balances are written only after
                ' every line is done.
                DAL.IA.Detail.Create.Insert(l, cmd)
                If Not posted.Contains(l.A03_cVouchType & "|" & l.A02_cCode) Then
                    posted.Add(l.A03_cVouchType & "|" & l.A02_cCode)
                    SetAccounter(l.A03_cVouchType, l.A02_cCode, l.A11_cAccounter, l.A12_dAccountDate, cmd)
                End If
            Next
            For Each t As TotalInfo In totals
                ' A01_Id 0 marks a row that getTotal made, which is inserted; every other row is
                ' updated, whether or not it changed.
                If t.A01_Id = 0 Then DAL.IA.Total.Create.Insert(t, cmd) Else DAL.IA.Total.Create.Update(t, cmd)
            Next
            Return lines.Count
        End Function

        Private Shared Function Cancel(ByVal cmd As DbCommand) As Integer
            Dim mend As Integer = MendMonth(cmd)
            Dim n As Integer
            For Each l As DetailInfo In DAL.IA.Detail.Create.Query(cmd)
                ' Rows of closed months stay, and so does the mark on their vouchers.
                If l.A08_dDate.Year * 12 + l.A08_dDate.Month <= mend Then Continue For
                DAL.IA.Detail.Create.Delete(l.A01_Id, cmd)
                ' The mark is cleared once per deleted row, so a voucher with many lines is
                ' cleared several times; Nothing passes Date's default value.
                SetAccounter(l.A03_cVouchType, l.A02_cCode, "", Nothing, cmd)
                n += 1
            Next
            ' The opening balance (period 0/0) and the closed months stay.
            For Each t As TotalInfo In DAL.IA.Total.Create.Query(cmd)
                ' Open-month rows are dropped rather than recomputed. Post only carries changes
                ' forward in time, so closed-month rows never hold anything from an open month,
                ' and the next posting rebuilds later rows from the last kept balance.
                If t.A02_iYear * 12 + t.A03_iMonth > mend AndAlso t.A02_iYear <> 0 Then DAL.IA.Total.Create.Delete(t.A01_Id, cmd)
            Next
            Return n
        End Function

        Private Shared Function SameItem(ByVal t As TotalInfo, ByVal l As DetailInfo) As Boolean
            ' A balance is keyed by warehouse, inventory, both free fields and batch; VB's =
            ' treats a Nothing string as "", so the two match.
            Return t.A04_cWhCode = l.A13_cWhCode AndAlso t.A06_cInvCode = l.A15_cInvCode AndAlso t.A15_cFree1 = l.A24_cFree1 AndAlso t.A16_cFree2 = l.A25_cFree2 AndAlso t.A17_cBatch = l.A26_cBatch
        End Function

        ''' <summary>the balance row of l's item in l's month, made from the item's last earlier balance when there is none</summary>
        Private Shared Function getTotal(ByVal totals As TotalInfoCollection, ByVal l As DetailInfo, ByVal period As Integer) As TotalInfo
            Dim last As TotalInfo = Nothing
            For Each t As TotalInfo In totals
                Dim p As Integer = t.A02_iYear * 12 + t.A03_iMonth
                ' Rows of other items or later months are skipped. The opening row 0/0 counts as
                ' earlier than every month, so it can seed an item's first posted month.
                If Not SameItem(t, l) OrElse p > period Then Continue For
                If p = period Then Return t
                ' Keeps the latest earlier row. Example: with rows for 0/0 and month 2 of a year,
                ' a line in month 4 of that year with no month-4 row picks the month-2 row.
                If last Is Nothing OrElse p > last.A02_iYear * 12 + last.A03_iMonth Then last = t
            Next
            Dim n As New TotalInfo
            n.A02_iYear = l.A08_dDate.Year : n.A03_iMonth = l.A08_dDate.Month
            n.A04_cWhCode = l.A13_cWhCode : n.A06_cInvCode = l.A15_cInvCode : n.A15_cFree1 = l.A24_cFree1 : n.A16_cFree2 = l.A25_cFree2 : n.A17_cBatch = l.A26_cBatch
            If Not last Is Nothing Then
                n.A28_iPrice = last.A28_iPrice
                n.AutoCompute = True
                ' The new month opens with that row's closing quantity and money; with no earlier
                ' row, the beginning fields stay at zero.
                n.A20_iBeginQuantity = last.A27_iQuantity
                n.A21_iBeginMoney = last.A29_iMoney
            End If
            n.AutoCompute = True
            ' The row is added to the shared collection so later lines of the same month find it;
            ' Post then inserts it because its A01_Id is 0.
            totals.Add(n)
            Return n
        End Function

        ''' <summary>marks the voucher posted by cAccounter (or not posted, with "")</summary>
        Private Shared Sub SetAccounter(ByVal cVouchType As String, ByVal cCode As String, ByVal cAccounter As String, ByVal dAccountDate As Date, ByVal cmd As DbCommand)
            If cVouchType = VouchType.A25_存货调整单 Then
                Dim j As Model.Order.JustVouch.OrderInfo = DAL.Order.JustVouch.Order.Create.Query(cCode, cmd)
                ' A voucher that cannot be found is passed over without error.
                If j Is Nothing Then Return
                ' A20_bAccounted follows the name: Post sets it, and Cancel's "" clears it.
                j.Nuke.A11_cAccounter = cAccounter : j.Nuke.A12_dAccountDate = dAccountDate : j.Nuke.A20_bAccounted = (cAccounter <> "")
                DAL.Order.JustVouch.Order.Create.Update(j, cmd)
            Else
                Dim o As Model.Order.CommonOrder.OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cCode, cmd)
                If o Is Nothing Then Return
                o.Nuke.A47_cAccounter = cAccounter : o.Nuke.A48_dAccountDate = dAccountDate : o.Nuke.A57_bAccounted = (cAccounter <> "")
                DAL.Order.CommonOrder.Order.Create.Update(o, cmd)
            End If
        End Sub

    End Class
End Namespace
