Imports ExportExcel
Imports Print
Imports Common
Imports Common.Debug

''' <summary>
''' 科目总帐: for each account, the balance before the period, the debits and credits in it and the
''' balance at its end, in the account's own direction. Parents add up their leaves; double-click
''' on a leaf opens its 科目明细帐 for the period.
''' </summary>
Friend Class frmSum
    ''' <summary>
    ''' One query form serves this form's whole life. ShowData and the leaf drill-down read the same
    ''' period, and Filter offers the last range again.
    ''' </summary>
    Private frmQuery As New frmQuery

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        Common.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True
        TS.T13_Filter.Visible = True
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
    End Sub

    ''' <summary>
    ''' Defines the schema used twice: once empty to lay out the grid, and once to hold the data.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("科目编码")
        dt.Columns.Add("科目名称")
        dt.Columns.Add("是否末级", GetType(Boolean))
        dt.Columns.Add("方向")
        dt.Columns.Add("期初", GetType(Double))
        dt.Columns.Add("借方", GetType(Double))
        dt.Columns.Add("贷方", GetType(Double))
        dt.Columns.Add("余额", GetType(Double))
        Return dt
    End Function

    Private Sub IniDataGridViewColumn()
        dg1.Columns.Clear()
        ' An empty table is bound so the grid builds its columns from the schema.
        dg1.DataSource = getTable()
        ' Only the grid column goes. 是否末级 stays in the table for the parent totals and the
        ' drill-down.
        dg1.Columns.Remove("是否末级")
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False
        ' Turned off after the columns exist, so binding the data view later keeps this column set
        ' without bringing 是否末级 back.
        dg1.AutoGenerateColumns = False
    End Sub

    Private Sub ShowData()
        Try
            Cursor = Cursors.WaitCursor

            Dim dt As DataTable = getTable()
            Dim bll As New BLL.Base.GradeBase
            Dim kmDal As DAL.Base.GradeBase.GradeBase = DAL.Base.GradeBase.GradeBase.Create()
            Dim infos As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案)
            For Each info As Model.Base.GradeBase.Info In infos
                Dim r As DataRow = dt.NewRow
                r("科目编码") = info.A03_cCode
                r("科目名称") = info.A04_cName
                r("是否末级") = info.A06_bEnd
                ' True in A09_bKeMuBalanceWay means debit (借).
                r("方向") = IIf(info.A09_bKeMuBalanceWay, "借", "贷")

                ' Parent rows keep DBNull amounts here; ComputeParentKeMuData fills them once
                ' every leaf is in the table.
                If info.A06_bEnd Then
                    ' The balance before dDate1 is the opening figure; a debit-way account adds its
                    ' debits, a credit-way account its credits.
                    r("期初") = kmDal.Balance(info.A03_cCode, frmQuery.dDate1)
                    r("借方") = kmDal.JF(info.A03_cCode, frmQuery.dDate1, frmQuery.dDate2)
                    r("贷方") = kmDal.DF(info.A03_cCode, frmQuery.dDate1, frmQuery.dDate2)
                    If info.A09_bKeMuBalanceWay Then
                        ' Debit way: opening 100, debits 40, credits 10 gives 100 + 40 - 10 = 130.
                        ' The same figures on a credit-way account give 100 - 40 + 10 = 70.
                        r("余额") = ConvertData.todbl(r("期初")) + ConvertData.todbl(r("借方")) - ConvertData.todbl(r("贷方"))
                    Else
                        r("余额") = ConvertData.todbl(r("期初")) - ConvertData.todbl(r("借方")) + ConvertData.todbl(r("贷方"))
                    End If
                End If

                dt.Rows.Add(r)
            Next

            ' Parents are summed from the unrounded leaf values before FormatData blanks zeros and
            ' rounds to two decimals.
            ComputeParentKeMuData(dt)
            FormatData(dt)

            ' The grid is bound to the DataView. Print, export and double-click all cast
            ' DataSource back to DataView.
            dg1.DataSource = dt.DefaultView
        Catch ex As Exception
            myMsg(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ComputeParentKeMuData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            ' The flag is compared as text in lower case, so a stored False matches "false".
            If ConvertData.tostr(dr("是否末级"), True).ToLower() = "false".ToLower Then
                Dim cCode As String = ConvertData.tostr(dr("科目编码"), True)
                ' The prefix filter picks the leaves under the parent, for example 1001 matches
                ' 100101 and 100102. Doubling a quote keeps a quote in a code from ending the
                ' string, and 是否末级=1 keeps parents out of each other's sums.
                Dim myfilter As String = "科目编码 like '" + cCode.Replace("'", "''") + "%' and 是否末级=1"
                dr("期初") = ConvertData.todbl(dt.Compute("sum(期初)", myfilter))
                dr("借方") = ConvertData.todbl(dt.Compute("sum(借方)", myfilter))
                dr("贷方") = ConvertData.todbl(dt.Compute("sum(贷方)", myfilter))
                ' 余额 is summed from the leaves like the other columns.
                dr("余额") = ConvertData.todbl(dt.Compute("sum(余额)", myfilter))
            End If
        Next
    End Sub

    Private Sub FormatData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            FormatDataTableItem(dr, "期初")
            FormatDataTableItem(dr, "借方")
            FormatDataTableItem(dr, "贷方")
            FormatDataTableItem(dr, "余额")
        Next
    End Sub

    Private Sub frmSum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All accounts, so the single-account field is hidden.
        frmQuery.txtKeMuCode.Visible = False

        IniToolStrip()
        IniDataGridViewColumn()

        If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
            ShowData()
        End If
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                If dg1.RowCount = 0 Then myMsg("没有数据") : Return
                Try
                    ' ToTable copies every table column, so the printed and exported table also
                    ' holds 是否末级, which the grid hides.
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    Preview.Begin(Me.GetType.ToString, Nothing, dt)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then myMsg("没有数据") : Return
                Try
                    Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                    DataToExcel.toExcel(dt)
                Catch ex As Exception
                    myMsg(ex.Message)
                End Try
            Case TS.T13_Filter.Name
                ' Cancel in the query dialog keeps the data already shown.
                If frmQuery.ShowDialog() = Windows.Forms.DialogResult.OK Then ShowData()
            ' Refresh reruns the report for the same period.
            Case TS.T20_Refresh.Name : ShowData()
            Case TS.T21_Exit.Name : Me.Close()
        End Select
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Row -1 is the header row.
        If e.RowIndex = -1 Then Return
        Try
            Cursor = Cursors.WaitCursor
            ' Grid rows follow the bound view, so the row index picks the same row in the view,
            ' also after a sort.
            Dim dr As DataRow = CType(dg1.DataSource, DataView).Item(e.RowIndex).Row
            ' Only leaf rows drill down; a double-click on a parent row does nothing.
            If ConvertData.tostr(dr("是否末级"), True).ToLower() = "true".ToLower Then
                Dim fDetail As New frmDetail(ConvertData.tostr(dr("科目编码"), True), frmQuery.dDate1, frmQuery.dDate2)
                fDetail.ShowDialog()
            End If
        Catch ex As Exception
            myMsg(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
