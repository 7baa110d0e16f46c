' Shows the cash and bank accounts from the account archive in a grid with code, name and one
' balance column, in either an opening-balance or an end-balance mode fixed by the constructor. In
' end mode each leaf account's balance is computed by Functions.Balance and the column is
' read-only. In opening mode the stored balances can be edited and are written back through
' GradeBase on cell end edit. After every load or edit, each non-leaf row's balance is rebuilt
' from its leaf rows. Print preview and Excel export both use the same renamed DataTable built
' from the grid's collection.
Imports Model.Base.GradeBase
Imports Common.Debug
Imports BLL.Base

Friend Class frmBalance

#Region "属性定义"
    Private _bEndBalance As Boolean
    ''' <summary>
    ''' Setting the mode also retitles the form, so the constructor's assignment after
    ''' InitializeComponent gives the window its caption.
    ''' </summary>
    Private Property bEndBalance() As Boolean
        Get
            Return _bEndBalance
        End Get
        Set(ByVal Value As Boolean)
            _bEndBalance = Value
            Me.Text = "现金银行" & IIf(_bEndBalance, "期末余额", "期初余额")
        End Set
    End Property
#End Region

    Public Sub New(ByVal bEndBalance As Boolean)

        ' 此调用是 Windows 窗体设计器所必需的。
        Me.InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.bEndBalance = bEndBalance
    End Sub

    Private Sub IniToolStrip()
        Me.TS.T01_PrintPreview.Visible = True
        Me.TS.T02_Export.Visible = True
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True
    End Sub

    Private Sub IniDataGridViewColumn()
        Me.dg1.AutoGenerateColumns = False
        Dim PN As Info.PropertyName = Info.PN
        Me.colCode.DataPropertyName = PN.A03_cCode
        Me.colName.DataPropertyName = PN.A04_cName
        Me.colBalance.DataPropertyName = PN.A07_iKeMuBalance

        ' End balances are computed, not entered, so the column is locked in end mode and editable
        ' only for opening balances.
        Me.colBalance.HeaderText = IIf(Me.bEndBalance, "期末余额", "期初余额")
        Me.colBalance.ReadOnly = Me.bEndBalance
    End Sub

    Private Sub ShowData()
        Dim kmBll As New GradeBase
        Dim lst As InfoCollection
        ' Only accounts flagged as cash or bank are loaded; the collection itself is bound, so
        ' later edits to its items show in the grid.
        lst = kmBll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCashBank(True)
        Me.dg1.DataSource = lst

        ' Leaf balances must be filled before ShowParentKeMuBalance runs, because parent totals
        ' are summed from the leaf rows.
        If Me.bEndBalance Then
            Dim km As Info
            For Each km In lst
                If km.A06_bEnd Then
                    km.A07_iKeMuBalance = Functions.Balance(km.A03_cCode)
                End If
            Next
        End If
        ShowParentKeMuBalance()
    End Sub

    Private Sub frmBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        ShowData()
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Commits any pending cell edit before the owning tab is closed by the form's Tag.
        Me.dg1.EndEdit()
        Common.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Function getTable() As DataTable
        Dim lst As InfoCollection = Me.dg1.DataSource
        Dim tb As DataTable = Common.ConvertData.toTable(lst, GetType(Info))

        Dim PN As Info.PropertyName = Info.PN
        Dim PM As Info.PropertyName = Info.PM
        ' Column names are switched from PN to PM names, which is why the balance column is then
        ' looked up by its PM name.
        PropertyName.PropertyName.ChangeDataColumnName(tb.Columns, PN, PM)

        tb.Columns(PM.A07_iKeMuBalance).ColumnName = IIf(Me.bEndBalance, "期末余额", "期初余额")

        Return tb
    End Function
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Me.dg1.EndEdit()

        Select Case e.ClickedItem.Name
            Case Me.TS.T01_PrintPreview.Name
                If Me.dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ' The key joins the form type and the mode, so opening and end reports get
                    ' separate print keys.
                    Dim sKey As String = Me.GetType.ToString & "_" & Me.bEndBalance
                    Print.Preview.Begin(sKey, Nothing, getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T02_Export.Name
                If Me.dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T20_Refresh.Name
                Me.ShowData()
            Case Me.TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub ShowParentKeMuBalance()
        If Me.dg1.DataSource Is Nothing Then Exit Sub

        Dim lst As InfoCollection = Me.dg1.DataSource

        Dim km As Info
        For Each km In lst
            If Not km.A06_bEnd Then
                ' A non-leaf row gets the total of the leaf rows matched by its code; e.g. matched
                ' leaves of 300 and 200 give it 500.
                km.A07_iKeMuBalance = lst.byCodeLike(0, km.A03_cCode).byEnd(True).Total_byKeMuBalance
                Me.dg1.RefreshRow(lst.IndexOf(km))
            End If
        Next
    End Sub

    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim km As Info = Me.dg1.CurrentRow.DataBoundItem
            ' The edit is cancelled whenever CanChangeBalance refuses this account's code; an
            ' exception shows a message and leaves the edit allowed.
            e.Cancel = Not Functions.CanChangeBalance(km.A03_cCode)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim kmNew As Info = Me.dg1.CurrentRow.DataBoundItem
        Dim bll As New GradeBase
        ' The account is reread from the archive by code, and nothing is saved if that code is no
        ' longer found.
        Dim kmOld As Info = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(kmNew.A03_cCode)
        If Not kmOld Is Nothing Then
            kmOld.Nuke.A07_iKeMuBalance = kmNew.Nuke.A07_iKeMuBalance
            bll.Update(kmNew)
        End If
        ' Parent totals are rebuilt after the edit so they include the new leaf value.
        ShowParentKeMuBalance()
    End Sub
End Class
