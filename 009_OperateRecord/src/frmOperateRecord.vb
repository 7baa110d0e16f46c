' Shows the operation log in a read-only grid and lets the user filter, print, export to Excel and
' delete old entries from a toolbar. One long-lived frmQuery instance holds the filter: ShowData
' reads its date and user name boxes each time, so criteria persist between filter dialogs and
' refreshes. Records from Record.Create().Query are turned into a DataTable whose column names
' match the grid's bindings, and the grid is bound to its DefaultView. Print and export work from
' that bound view rather than requerying.
Imports Control
Imports Common
Imports Common.Debug
Imports Common.ConvertData
Imports Print
Imports ExportExcel
Friend Class frmOperateRecord
    ''' <summary>
    ''' Created once per form, so the filter text boxes keep their values after the dialog closes.
    ''' </summary>
    Private frmQuery As New frmQuery

#Region "工具栏"
    '初始化工具栏
    Private Sub IniToolStrip()
        With TS
            .T01_PrintPreview.Visible = True
            .T02_Export.Visible = True
            .T05_Delete.Visible = True
            .T13_Filter.Visible = True
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
        End With
    End Sub
    '初始化列表控件
    Private Sub IniDataGridView()
        With dg1
            .AutoGenerateColumns = False
            .ReadOnly = True
            .AllowUserToAddRows = False
        End With
        ' These bindings and the sort key in ShowData depend on getTable renaming the columns to
        ' these same Info.PM names.
        With Info.PM
            colTime.DataPropertyName = .A04_cTime
            colUserName.DataPropertyName = .A03_cUserName
            colComputer.DataPropertyName = .A02_cComputer
            colOperate.DataPropertyName = .A05_cOperate
        End With
    End Sub
    '显示列表数据
    Private Sub ShowData()
        ' False stops frmQuery from showing its own message, so only this one appears.
        If frmQuery.CheckData(False) = False Then
            myMsg("查询条件不正确,请重新查询")
            Return
        End If
        Dim dt As DataTable
        Dim col As InfoCollection
        ' A blank user name selects the overload that filters by date range alone.
        If frmQuery.txtUserName.Text = "" Then
            col = Record.Create().Query(CDate(frmQuery.txtDate1.Text), CDate(frmQuery.txtDate2.Text))
        Else
            col = Record.Create().Query(frmQuery.txtUserName.Text, CDate(frmQuery.txtDate1.Text), CDate(frmQuery.txtDate2.Text))
        End If

        dt = getTable(col)
        ' Sorts ascending by time, the renamed column from getTable.
        dt.DefaultView.Sort = Info.PM.A04_cTime
        dg1.DataSource = dt.DefaultView
    End Sub
#End Region

#Region "窗体显示"
    Private Sub frmOperateRecord_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        IniDataGridView()
        ShowData()
    End Sub
#End Region

    Private Function getTable(ByVal mdls As InfoCollection) As DataTable
        ' The columns come out named after Info.PN, so each one is renamed to its Info.PM name for
        ' the grid bindings and the sort.
        Dim dt As DataTable = toTable(mdls, GetType(Info))
        With dt.Columns
            .Item(Info.PN.A01_Id).ColumnName = Info.PM.A01_Id
            .Item(Info.PN.A02_cComputer).ColumnName = Info.PM.A02_cComputer
            .Item(Info.PN.A03_cUserName).ColumnName = Info.PM.A03_cUserName
            .Item(Info.PN.A04_cTime).ColumnName = Info.PM.A04_cTime
            .Item(Info.PN.A05_cOperate).ColumnName = Info.PM.A05_cOperate
        End With
        Return dt
    End Function

    ''' <summary>
    ''' Works out which button was clicked by comparing names, since every toolbar button raises
    ''' this one event.
    ''' </summary>
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim i As String = e.ClickedItem.Name

        If i = TS.T01_PrintPreview.Name Then
            If dg1.RowCount = 0 Then
                myMsg("没有数据")
                Return
            End If
            Try
                Dim sDataTypeName As String = Me.GetType.ToString
                ' ToTable copies the rows in the view's current sort order.
                Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                Preview.Begin(sDataTypeName, Nothing, dt)
            Catch ex As Exception
                myMsg(ex.Message)
                Return
            End Try
        ElseIf i = TS.T02_Export.Name Then
            If dg1.RowCount = 0 Then
                myMsg("没有数据")
                Return
            End If
            Try
                Dim dt As DataTable = CType(dg1.DataSource, DataView).ToTable
                ExportExcel.DataToExcel.toExcel(dt)
            Catch ex As Exception
                myMsg(ex.Message)
                Return
            End Try
        ElseIf i = TS.T05_Delete.Name Then
            ' The default answer is today's date; Cancel or an empty entry returns "".
            Dim s As String = InputBox("请输入操作记录的截止日期:", "删除操作记录", Now.Date)
            If s = "" Then Return
            If IsDate(s) = False Then
                myMsg("输入日期格式不正确")
                Return
            End If
            ' The grid is reloaded only on success, so a failed delete leaves the current list
            ' shown.
            If Record.Create().Delete(CDate(s)) = ExecResult.Success Then
                ShowData()
            End If

        ElseIf i = TS.T13_Filter.Name Then
            ' ShowData runs only on OK, which btnOK sets after validation.
            If frmQuery.ShowDialog = Windows.Forms.DialogResult.OK Then
                ShowData()
            End If
        ElseIf i = TS.T20_Refresh.Name Then
            ShowData()
        ElseIf i = TS.T21_Exit.Name Then
            Me.Close()
        End If
    End Sub

End Class
