''' <summary>
''' Maintains a tree of report definitions whose codes grow by three characters per level, and lets
''' the user add, edit, delete and preview them. On load, the form sets up the toolbar and a
''' read-only grid, then RefreshData builds the tree from the report collection. Every add, edit or
''' delete ends with another RefreshData call. Selecting a node copies that report's query text into
''' txtQuery, and leaving the text box writes the text back to the same report. The Friend Shared
''' helpers hold the code-length rules and the end-level flag, so code outside this form can use
''' them too.
''' </summary>
Friend Class frmReport

    Private Sub IniToolStrip()
        With TS
            .T03_Add.Visible = True
            .T04_Change.Visible = True
            .T05_Delete.Visible = True
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
            .TDefine1.Visible = True
            .TDefine1.Text = "预览帐表"
        End With
    End Sub

    Private Sub IniDataGridView()
        With dg1
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
        End With
    End Sub

    Private Sub RefreshData()
        ' Rebuilds the whole tree from the current collection instead of patching single nodes,
        ' mapping each report's code, name and grade onto a GradeInfo.
        Dim rInfoC As Model.ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
        Dim gInfoC As New Control.MyTreeView.GradeInfoCollection
        For Each rInfo As Model.ReportInfo In rInfoC
            Dim gInfo As New Control.MyTreeView.GradeInfo
            gInfo.cCode = rInfo.A01_cReportCode
            gInfo.cName = rInfo.A02_cReportName
            gInfo.iGrade = rInfo.A03_iGrade
            gInfoC.Add(gInfo)
        Next
        TV.FillGradeInfo(gInfoC, True)
    End Sub

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridView()
        RefreshData()
    End Sub

    ''' <summary>
    ''' A code passes only if its length is a multiple of three, no more than 18 (six levels), and
    ''' its parent already exists. For example, "001002" needs "001" in the collection, while a
    ''' three-character code has an empty parent and skips the lookup.
    ''' </summary>
    Friend Shared Function isPass(ByVal cCode As String) As Boolean
        Dim len As Integer = cCode.Length
        If len Mod 3 <> 0 Then
            Return False
        End If
        If len > 18 Then
            Return False
        End If
        Dim pCode As String = getParentCode(cCode)
        If pCode <> "" Then
            Dim pReportInfo As Model.ReportInfo = Bll.Report.Create.getReportInfoCollection.byReportCode(pCode)
            If pReportInfo Is Nothing Then
                Return False
            End If
        End If
        Return True
    End Function

    Friend Shared Function getGrade(ByVal cCode As String) As Integer
        Dim len As Integer = cCode.Length
        ' Grade counts the three-character segments, so "001002003" gives 3.
        Return CInt(len / 3)
    End Function

    Friend Shared Function getParentCode(ByVal cCode As String) As String
        Dim len As Integer = cCode.Length
        ' Drops the last three characters, so "001002" yields "001" and a top-level code yields an
        ' empty string.
        Dim pCode As String = cCode.Substring(0, len - 3)
        Return pCode
    End Function

    Friend Shared Sub UpdateGradeBase(ByVal cCode As String, ByVal bEnd As Boolean)
        'bEnd为更新本级别是否为末级科目
        Dim rInfoC As Model.ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
        Dim rInfo As Model.ReportInfo = rInfoC.byReportCode(cCode)
        If Not rInfo Is Nothing Then
            rInfo.Nuke.A04_bEnd = bEnd
            Bll.Report.Create.Update(rInfo)
        End If
    End Sub
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T03_Add.Name
                ' Each branch resets the toolbar to Browse before doing its work.
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Dim cCode As String = Common.Functions.getCode(TV.SelectedNode.Text)
                Try
                    Dim rInfo As New Model.ReportInfo
                    ' The selected node's code goes on a fresh ReportInfo, which is opened with
                    ' False; the change branch below passes True with an existing report.
                    rInfo.A01_cReportCode = cCode
                    Dim frmEdit As New frmReportEdit(False, rInfo)
                    frmEdit.ShowDialog()
                    frmEdit.Dispose()
                    RefreshData()
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T04_Change.Name
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Dim cCode As String = Common.Functions.getCode(TV.SelectedNode.Text)
                ' A node with no readable code cannot be edited, so the click is ignored.
                If cCode = "" Then Exit Sub
                Try
                    Dim rInfo As Model.ReportInfo = Bll.Report.Create.getReportInfoCollection.byReportCode(cCode)
                    Dim frmEdit As New frmReportEdit(True, rInfo)
                    frmEdit.ShowDialog()
                    frmEdit.Dispose()
                    RefreshData()
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T05_Delete.Name
                Dim cCode As String = Common.Functions.getCode(TV.SelectedNode.Text)
                If cCode = "" Then Exit Sub
                ' Only leaf nodes may be deleted, which keeps the tree from holding children
                ' without a parent.
                If TV.SelectedNode.Nodes.Count <> 0 Then
                    Common.Debug.myMsg("该节点存在下级节点,不能删除", "提示")
                    Exit Sub
                End If
                If Common.Functions.Speer("确认要删除该节点吗?", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    ' A failed delete stops here, before the parent's flag is touched.
                    If Bll.Report.Create.Delete(cCode) = Common.ExecResult.Failure Then Exit Sub
                    Dim rInfoC As Model.ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
                    Dim pCode As String = getParentCode(cCode)
                    ' When byParentCode returns exactly one entry for the parent, the parent is
                    ' marked as an end level again.
                    If rInfoC.byParentCode(pCode).Count = 1 Then
                        UpdateGradeBase(pCode, True)
                    End If
                    RefreshData()
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine1.Name
                ' The grid is cleared first, so a query that fails leaves it empty rather than
                ' showing stale rows.
                Me.dg1.DataSource = Nothing
                Dim cmd As System.Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = Common.DataBase.Conn
                Dim trans As System.Data.Common.DbTransaction = Nothing
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Common.DataBase.Conn.Open()
                    ' The statement from txtQuery runs inside a transaction that the Finally block
                    ' rolls back, so any changes it makes are undone and only its result set is
                    ' shown.
                    trans = Common.DataBase.Conn.BeginTransaction
                    cmd.Transaction = trans
                    Dim dt As DataTable = Common.DataBase.GetDt(Me.txtQuery.Text, cmd)
                    If Not dt Is Nothing Then
                        Me.dg1.DataSource = dt
                        ' The preview tab is brought forward only when a table actually came back.
                        Me.Tab.SelectedTab = Me.TPTest
                    End If
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                Finally
                    ' trans stays Nothing if opening the connection or starting the transaction
                    ' failed, so rollback is attempted only for a transaction that exists.
                    If trans IsNot Nothing Then trans.Rollback()
                    Common.DataBase.Conn.Close()
                    Me.Cursor = Cursors.Default
                End Try
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            TS.State = Control.MyToolStrip.ToolStripState.Browse
            ' The event can fire with no selected node, and the code lookup below needs one.
            If TV.SelectedNode Is Nothing Then
                Exit Sub
            End If
            Dim cCode As String = Common.Functions.getCode(TV.SelectedNode.Text)

            Dim rInfoC As Model.ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
            Dim rInfo As Model.ReportInfo = rInfoC.byReportCode(cCode)
            ' When the code matches no report, the previous query text stays in the box.
            If Not rInfo Is Nothing Then
                Me.txtQuery.Text = rInfo.A05_cQueryString
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Every loss of focus writes the text to the report of the currently selected node, even if
    ''' the text did not change.
    ''' </summary>
    Private Sub txtQuery_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.LostFocus
        Try
            Dim cCode As String = Common.Functions.getCode(TV.SelectedNode.Text)
            Dim rInfoC As Model.ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
            Dim rInfo As Model.ReportInfo = rInfoC.byReportCode(cCode)
            If Not rInfo Is Nothing Then
                rInfo.A05_cQueryString = Me.txtQuery.Text
                Bll.Report.Create.Update(rInfo)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
