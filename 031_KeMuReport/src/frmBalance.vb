Imports Model.Base.GradeBase
Imports Common.Debug
Imports BLL.Base

''' <summary>
''' 科目期初余额 (bEndBalance = False): the opening balance of each account, typed in on leaf
''' accounts that no voucher uses yet. 科目余额 (True): the balance of each account over all
''' vouchers. Parents show the total of their leaves.
''' </summary>
Friend Class frmBalance

    ''' <summary>
    ''' Set once from the constructor. It decides which of the two reports the form shows and
    ''' whether balances can be edited.
    ''' </summary>
    Private _bEndBalance As Boolean
    Private Property bEndBalance() As Boolean
        Get
            Return _bEndBalance
        End Get
        Set(ByVal Value As Boolean)
            _bEndBalance = Value
            Me.Text = IIf(_bEndBalance, "科目余额", "科目期初余额")
        End Set
    End Property

    Public Sub New(ByVal bEndBalance As Boolean)
        Me.InitializeComponent()
        ' Assigning through the property rather than the field also sets the window title for the
        ' chosen mode.
        Me.bEndBalance = bEndBalance
    End Sub

    Private Sub IniToolStrip()
        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True
    End Sub

    Private Sub IniDataGridViewColumn()
        ' With AutoGenerateColumns off, the grid shows only the three designer columns bound
        ' below, not one column per Info property.
        Me.dg1.AutoGenerateColumns = False
        Dim PN As Info.PropertyName = Info.PN
        Me.colCode.DataPropertyName = PN.A03_cCode
        Me.colName.DataPropertyName = PN.A04_cName
        Me.colBalance.DataPropertyName = PN.A08_iKeMuBalance2

        Me.colBalance.HeaderText = IIf(Me.bEndBalance, "余额", "期初余额")
        ' Only the opening-balance mode allows typing. In 余额 mode the leaf values come from
        ' vouchers.
        Me.colBalance.ReadOnly = Me.bEndBalance
    End Sub

    Private Sub ShowData()
        Dim kmBll As New GradeBase
        Dim lst As InfoCollection = kmBll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案)
        ' The collection itself is bound, so grid edits write straight into its Info objects.
        ' Later code reads the same objects back from DataSource.
        Me.dg1.DataSource = lst

        ' In 余额 mode each leaf's stored value is replaced by its voucher balance. In the opening
        ' mode the values are shown as loaded.
        If Me.bEndBalance Then
            For Each km As Info In lst
                If km.A06_bEnd Then
                    ' Balance is called with the account code only.
                    km.A08_iKeMuBalance2 = DAL.Base.GradeBase.GradeBase.Create().Balance(km.A03_cCode)
                End If
            Next
        End If
        ' Runs after the leaves are final, because parents are totalled from leaf values.
        ShowParentKeMuBalance()
    End Sub

    Private Sub frmBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        ' The columns are mapped before ShowData binds the collection.
        IniDataGridViewColumn()
        ShowData()
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Commits a cell still being edited, so a typed opening balance is not left in the editor
        ' when the form goes.
        Me.dg1.EndEdit()
        Common.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    ''' Builds the print and export table from the bound collection in its own order. The third
    ''' column is named to match the current mode.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim lst As InfoCollection = Me.dg1.DataSource
        Dim tb As New DataTable
        tb.Columns.Add("科目编码")
        tb.Columns.Add("科目名称")
        tb.Columns.Add(IIf(Me.bEndBalance, "余额", "期初余额"), GetType(Double))
        For Each km As Info In lst
            tb.Rows.Add(km.A03_cCode, km.A04_cName, km.A08_iKeMuBalance2)
        Next
        Return tb
    End Function

    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any edit in progress first, so printing, exporting and refreshing see the typed
        ' value.
        Me.dg1.EndEdit()

        Select Case e.ClickedItem.Name
            Case Me.TS.T01_PrintPreview.Name
                If Me.dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' The key carries the mode, so the two reports keep separate print layouts,
                    ' for example "...frmBalance_True" for 余额.
                    Dim sKey As String = Me.GetType.ToString & "_" & Me.bEndBalance
                    Print.Preview.Begin(sKey, Nothing, getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T02_Export.Name
                If Me.dg1.RowCount = 0 Then
                    myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T20_Refresh.Name
                Me.ShowData()
            Case Me.TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' A parent's balance is the total of the leaves under its code.
    ''' </summary>
    Private Sub ShowParentKeMuBalance()
        ' Nothing is bound until ShowData has run.
        If Me.dg1.DataSource Is Nothing Then Exit Sub
        Dim lst As InfoCollection = Me.dg1.DataSource
        For Each km As Info In lst
            If Not km.A06_bEnd Then
                ' Only leaves are totalled, so a parent never adds another parent's total, and the
                ' order in which parents are visited does not matter. Example: a parent whose
                ' leaves hold 50 and 30 gets 80.
                km.A08_iKeMuBalance2 = lst.byCodeLike(0, km.A03_cCode).byEnd(True).Total_byKeMuBalance2
                ' The grid is bound to lst itself, so IndexOf gives the grid row to redraw with
                ' the new total.
                Me.dg1.RefreshRow(lst.IndexOf(km))
            End If
        Next
    End Sub

    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim km As Info = Me.dg1.CurrentRow.DataBoundItem
            ' CanChangeBalance decides per account code whether the edit may start. If it returns
            ' False the edit is cancelled before the cell opens.
            e.Cancel = Not DAL.Base.GradeBase.GradeBase.Create().CanChangeBalance(km.A03_cCode)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim kmNew As Info = Me.dg1.CurrentRow.DataBoundItem
        Dim bll As New GradeBase
        ' A fresh collection is loaded, and the row is written only if its code still exists
        ' there.
        If bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(kmNew.A03_cCode) IsNot Nothing Then
            bll.Update(kmNew)
        End If
        ' Recomputes every parent, so the new leaf value shows in its parents' totals.
        ShowParentKeMuBalance()
    End Sub
End Class
