''' <summary>
''' A dialog for editing the caller's BiaoTouInfo collection: captions, positions, sizes, tab order
''' and visibility of controls. On load, the grid columns are bound to the model's property names
''' and the grid is bound to the collection. The read-only original-name column is then filled from
''' ControlCaptions. Because the grid is bound to the caller's own collection, edits act on those
''' objects, and there is no separate save step.
''' </summary>
Friend Class frmChooseBiaoTou
    Private ControlCaptions As Model.ControlCaptionCollection

    Private BiaoTous As Model.BiaoTouInfoCollection
    Public Sub New(ByVal ControlCaptions As Model.ControlCaptionCollection, ByVal BiaoTous_Cur As Model.BiaoTouInfoCollection)
        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.ControlCaptions = ControlCaptions

        Me.BiaoTous = BiaoTous_Cur

    End Sub
    Private Sub IniDataGridViewColumn()

        Dim ppn As Model.BiaoTouInfo.PropertyName = Model.BiaoTouInfo.PN
        Me.col别名.DataPropertyName = ppn.A04_cCaption
        Me.col左坐标.DataPropertyName = ppn.A05_iLeft
        Me.col上坐标.DataPropertyName = ppn.A06_iTop
        Me.col宽度.DataPropertyName = ppn.A07_iWidth
        Me.col高度.DataPropertyName = ppn.A08_iHeight
        Me.colTab位置.DataPropertyName = ppn.A09_iTabIndex
        Me.col显示.DataPropertyName = ppn.A10_bShow

        ' This must run before RefreshData binds the grid, so only the designer's columns appear.
        Me.dg1.AutoGenerateColumns = False
        Me.col原名.ReadOnly = True

    End Sub
    Private Sub RefreshData()

        dg1.DataSource = BiaoTous

        Dim cControlId As String
        For Each dgr As DataGridViewRow In dg1.Rows
            Dim biaoTou As Model.BiaoTouInfo = CType(dgr.DataBoundItem, Model.BiaoTouInfo)
            cControlId = biaoTou.A03_cControlId
            ' col原名 has no DataPropertyName, so after each binding it is filled by hand from the
            ' row's control id.
            dgr.Cells(Me.col原名.Name).Value = ControlCaptions.getCaption(cControlId)
        Next

    End Sub
    Private Sub frmChooseBiaoTou_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniDataGridViewColumn()
        RefreshData()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        For Each dgr As DataGridViewRow In dg1.Rows
            ' Setting the cell value writes through the bound column to each item's bShow.
            dgr.Cells(Me.col显示.Name).Value = True
        Next
    End Sub

    Private Sub btnSelectNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNo.Click
        For Each dgr As DataGridViewRow In dg1.Rows
            dgr.Cells(Me.col显示.Name).Value = False
        Next
    End Sub

    Private Sub dg1_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg1.DataSourceChanged

    End Sub
End Class
