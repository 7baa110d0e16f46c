''' <summary>
''' 设计: which fields the query dialog shows, in what order, with what caption, as a range or a
''' single value, and which are required. 确定 writes the grid back into QueryInfos.
''' </summary>
Friend Class frmChooseField
    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' btnOK_Click clears and refills this same collection object in place, so a caller that passed
    ''' its own collection sees the new order and settings without reading the property back.
    ''' </summary>
    Private _QueryInfos As New Model.QueryInfoCollection
    Public Property QueryInfos() As Model.QueryInfoCollection
        Get
            Return _QueryInfos
        End Get
        Set(ByVal value As Model.QueryInfoCollection)
            _QueryInfos = value
        End Set
    End Property

    Private dt As DataTable

    Private Sub frmChooseField_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' One row per QueryInfo, in collection order. The 字段 column is the key that btnOK_Click
        ' uses to find each QueryInfo again.
        dt = New DataTable
        dt.Columns.Add("字段", GetType(String))
        dt.Columns.Add("标题", GetType(String))
        dt.Columns.Add("显示", GetType(Boolean))
        dt.Columns.Add("范围", GetType(Boolean))
        dt.Columns.Add("必填", GetType(Boolean))
        For Each q As Model.QueryInfo In QueryInfos
            dt.Rows.Add(q.A03_cFieldName, q.A04_cCaption, q.A07_bShow, q.A05_bType, q.A08_bMustWrite)
        Next
        dg.DataSource = dt
        ' Field names stay read-only because they are that lookup key. Sorting is turned off so
        ' the grid order is always the row order that MoveRow edits and btnOK_Click saves.
        dg.Columns("字段").ReadOnly = True
        For Each c As DataGridViewColumn In dg.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Swaps the current row's values with those of the row iStep away; the DataRow objects
    ''' themselves stay put. Example: with 5 rows and the last one (index 4) current, MoveRow(1)
    ''' gives j = 5, which is out of range, so nothing happens.
    ''' </summary>
    Private Sub MoveRow(ByVal iStep As Integer)
        If dg.CurrentRow Is Nothing Then Return
        Dim i As Integer = dg.CurrentRow.Index
        Dim j As Integer = i + iStep
        If j < 0 OrElse j >= dt.Rows.Count Then Return
        ' Commits a pending cell edit first, so the value being typed moves with its row instead
        ' of staying at the old position.
        dg.EndEdit()
        Dim a() As Object = dt.Rows(i).ItemArray
        dt.Rows(i).ItemArray = dt.Rows(j).ItemArray
        dt.Rows(j).ItemArray = a
        ' Moves the selection to the new position in the same column, so repeated clicks keep
        ' moving the same field.
        dg.CurrentCell = dg.Rows(j).Cells(dg.CurrentCell.ColumnIndex)
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveRow(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveRow(1)
    End Sub

    ''' <summary>
    ''' Rebuilds the collection in grid order. Each row's QueryInfo gets A06_iDisplayIndex equal to
    ''' its position, so the third row gets 2.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        dg.EndEdit()
        Dim qs As New Model.QueryInfoCollection
        For Each dr As DataRow In dt.Rows
            ' The existing QueryInfo objects are updated, not new ones built, so their other
            ' fields are kept.
            Dim q As Model.QueryInfo = QueryInfos.byFieldName(dr("字段"))
            q.A04_cCaption = Common.ConvertData.tostr(dr("标题"), True)
            q.A07_bShow = dr("显示")
            q.A05_bType = dr("范围")
            q.A08_bMustWrite = dr("必填")
            q.A06_iDisplayIndex = qs.Count
            qs.Add(q)
        Next
        ' The clear happens only after every row is read, because byFieldName above searches this
        ' same collection.
        QueryInfos.Clear()
        For Each q As Model.QueryInfo In qs
            QueryInfos.Add(q)
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
