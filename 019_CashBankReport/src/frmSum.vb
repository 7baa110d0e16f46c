' Shows a period summary of cash and bank accounts, one row per account with opening, debits,
' credits and closing balance for the dates chosen in a query dialog. Leaf accounts are computed
' through Functions, parent rows are then summed from the leaf rows under their code, and zero
' amounts are blanked last. The single frmQuery instance keeps the period for the life of the
' form, so reloads, refresh and the drill-down to frmDetail all use the same dates.
Imports ExportExcel

Imports Print
Imports Control
Imports Common
Friend Class frmSum
    Private frmQuery As New frmQuery

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        CloseTabByMsg(Me.Tag)
    End Sub

#Region "设置"

    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True

        TS.T13_Filter.Visible = True
        TS.T20_Refresh.Visible = True

        TS.T21_Exit.Visible = True
    End Sub

    ''' <summary>
    ''' One schema for both the empty grid binding and ShowData; 是否末级 marks leaf accounts and drives
    ''' the parent totals and the double-click drill-down.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dt As New DataTable

        dt.Columns.Add("科目编码")
        dt.Columns.Add("科目名称")
        dt.Columns.Add("是否末级", GetType(Boolean)) '用于双击，展开明细

        dt.Columns.Add("期初", GetType(Double))
        dt.Columns.Add("借方", GetType(Double))
        dt.Columns.Add("贷方", GetType(Double))
        dt.Columns.Add("余额", GetType(Double))

        Return dt
    End Function

    ''' <summary>
    ''' Binding an empty table creates the columns, the leaf flag is removed from view, and
    ''' switching AutoGenerateColumns off afterwards stops the later binding to the filled view from
    ''' adding it back.
    ''' </summary>
    Private Sub IniDataGridViewColumn()
        dg1.Columns.Clear()
        dg1.DataSource = getTable()

        dg1.Columns.Remove("是否末级")
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False

        dg1.AutoGenerateColumns = False
    End Sub

#End Region

    Private Sub ShowData()
        Try
            Cursor = Cursors.WaitCursor

            Dim dt As DataTable = getTable()
            Dim bll As New BLL.Base.GradeBase
            Dim infos As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCashBank(True)
            For Each info As Model.Base.GradeBase.Info In infos
                Dim r As DataRow = dt.NewRow

                r("科目编码") = info.A03_cCode
                r("科目名称") = info.A04_cName

                '用于展开明细
                r("是否末级") = info.A06_bEnd

                ' Only leaf accounts query the database; parent rows stay DBNull here until
                ' summed. Opening 500, debits 200 and credits 50 give a closing balance of 650.
                If info.A06_bEnd Then
                    r("期初") = Functions.Balance(info.A03_cCode, frmQuery.dDate1)

                    r("借方") = Functions.JF(info.A03_cCode, frmQuery.dDate1, frmQuery.dDate2)
                    r("贷方") = Functions.DF(info.A03_cCode, frmQuery.dDate1, frmQuery.dDate2)
                    r("余额") = ConvertData.todbl(r("期初")) + ConvertData.todbl(r("借方")) - ConvertData.todbl(r("贷方"))
                End If

                dt.Rows.Add(r)
            Next

            ' Parents are summed before FormatData so their zero totals get blanked too.
            ComputeParentKeMuData(dt)
            FormatData(dt)

            dg1.DataSource = dt.DefaultView
        Catch ex As Exception
            myMsg(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ComputeParentKeMuData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            '判断是否为父节点
            If ConvertData.tostr(dr("是否末级"), True).ToLower() = "false".ToLower Then
                Dim cCode As String = ConvertData.tostr(dr("科目编码"), True)
                ' Matching the code prefix over leaf rows only gathers leaves at every depth below
                ' the parent without counting intermediate parents twice; parent 1002 with leaves
                ' 100201 at 300 and 100202 at 200 gets 500.
                Dim myfilter As String = "科目编码 like '" + cCode + "%' and 是否末级=1"
                dr("期初") = ConvertData.todbl(dt.Compute("sum(期初)", myfilter))
                dr("借方") = ConvertData.todbl(dt.Compute("sum(借方)", myfilter))
                dr("贷方") = ConvertData.todbl(dt.Compute("sum(贷方)", myfilter))
                dr("余额") = ConvertData.todbl(dt.Compute("sum(余额)", myfilter))
            End If
        Next
    End Sub

    Private Sub FormatData(ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            Functions.FormatDataTableItem(dr, "期初")
            Functions.FormatDataTableItem(dr, "借方")
            Functions.FormatDataTableItem(dr, "贷方")
            Functions.FormatDataTableItem(dr, "余额")
        Next
    End Sub

    Private Sub frmSum_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ShowData never reads an account code, so that field is hidden for this summary.
        frmQuery.txtKeMuCode.Visible = False

        IniToolStrip()
        IniDataGridViewColumn()

        ' Cancelling leaves the empty grid from IniDataGridViewColumn.
        If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
            ShowData()
        End If
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            '导航按钮
            Case TS.T01_PrintPreview.Name
                ' The row-count guard also keeps the DataView cast below from meeting the initial
                ' DataTable binding; ToTable copies every column of the view, the hidden leaf flag
                ' included.
                If dg1.RowCount = 0 Then myMsg("没有数据") : Return
                Try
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

                '查询框
            Case TS.T13_Filter.Name
                If frmQuery.ShowDialog() = Windows.Forms.DialogResult.OK Then ShowData()

            ' Refresh reloads with the current dates without reopening the dialog.
            Case TS.T20_Refresh.Name : ShowData()
            Case TS.T21_Exit.Name : Me.Close()
        End Select
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        If e.RowIndex = -1 Then Return
        Try
            Cursor = Cursors.WaitCursor

            Dim DataView As DataView = CType(dg1.DataSource, DataView)

            ' The grid is bound to the default view, so the grid row index addresses the same view
            ' row.
            Dim dr As DataRow = DataView.Item(e.RowIndex).Row

            Dim 科目编码 As String = ConvertData.tostr(dr("科目编码"), True)
            ' Only leaf rows drill down; double-clicking a parent does nothing.
            If ConvertData.tostr(dr("是否末级"), True).ToLower() = "true".ToLower Then
                Using fDetail As New frmDetail(科目编码, frmQuery.dDate1, frmQuery.dDate2)
                    fDetail.ShowDialog()
                End Using
            End If
        Catch ex As Exception
            myMsg(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
