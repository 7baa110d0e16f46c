' Shows the documents linked to one order, identified by a vouch type and code passed to the
' constructor. On load, the header label is set, grid columns are bound to OrderInfo properties,
' and the linked orders are fetched and displayed. Double-clicking a row opens that order in a
' modal CommonOrder form and then reloads the list.
Imports Model.Order.CommonOrder
Imports BLL.Order.CommonOrder
Imports BLL
Namespace JoinOrder
Friend Class OrderList

    Private cOrderCode, cVouchType As String
    Public Sub New(ByVal cOrderCode As String, ByVal cVouchType As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.cOrderCode = cOrderCode
        Me.cVouchType = cVouchType
    End Sub

    Private Sub IniHeader()
        lblShow.Text = "与" & Model.Constant.VouchType.getOrderName(cVouchType) & "[" & cOrderCode & "]相关的单据"

    End Sub
    Private Sub IniDataGridView()
        dg1.AutoGenerateColumns = False
        dg1.AllowUserToAddRows = False
        dg1.ReadOnly = True
        Dim p As Model.Order.CommonOrder.OrderInfo.PropertyName = Model.Order.CommonOrder.OrderInfo.PN
        colCode.DataPropertyName = p.A02_cCode

        colVouchType.DataPropertyName = p.A03_cVouchType

        colDate.DataPropertyName = p.A08_dDate
        colDepName.DataPropertyName = p.A34_cDepName
        colPsnName.DataPropertyName = p.A36_cPsnName
        colMaker.DataPropertyName = p.A42_cMaker
        colChecker.DataPropertyName = p.A43_cChecker
    End Sub

    Private Sub ShowData()
        Try
            Dim myBll As New BLL.Order.CommonOrder
            Dim ds As OrderInfoCollection = myBll.getOrderInfoCollection_byJoinOrder(cVouchType, cOrderCode)
            Dim p As Model.Order.CommonOrder.OrderInfo.PropertyName = Model.Order.CommonOrder.OrderInfo.PN
            ' Sorting by vouch type and then code happens before the type names are substituted
            ' below, so rows are ordered by type ID rather than by display name.
            Common.ListHelper.Sort(ds, p.A03_cVouchType & "," & p.A02_cCode)
            For Each i As OrderInfo In ds
                ' The type ID is overwritten in place with its display name for the grid. The
                ' double-click handler depends on getVouchTypeId mapping that name back to an ID.
                i.A03_cVouchType = Model.Constant.VouchType.getOrderName(i.A03_cVouchType)
            Next
            dg1.DataSource = ds
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try


    End Sub
    Private Sub OrderList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniHeader()
        IniDataGridView()
        ShowData()
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        ' Clicks on the column header row report RowIndex -1, so they are ignored.
        If e.RowIndex = -1 Then Return
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim p As OrderInfo = dg1.CurrentRow.DataBoundItem
            Dim cVouchType_current As String = Model.Constant.VouchType.getVouchTypeId(p.A03_cVouchType)
            Using f As New OrderView.Order.CommonOrder(cVouchType_current)
                f.cOrderCode = p.A02_cCode
                f.ShowDialog()
            End Using
            ' The list is reloaded after the dialog closes, so changes made in the opened order
            ' appear here.
            ShowData()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
