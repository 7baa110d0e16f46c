''' <summary>
''' The grid of every screen. Its callers bind plain lists, edit the items in place and then ask
''' it to show the change (RebindDataSource, RefreshRow); SettingColumns lets the user choose which
''' columns show, in what order.
''' </summary>
Public Class MyDataGridView
    Inherits DataGridView

    ''' <summary>Shows the bound list again after items were changed, added or removed in place.</summary>
    Public Sub RebindDataSource()
        If DataSource Is Nothing Then Return
        Dim cm As CurrencyManager = TryCast(BindingContext(DataSource, DataMember), CurrencyManager)
        If cm IsNot Nothing Then cm.Refresh()
        Invalidate()
    End Sub

    Public Sub RefreshRow(ByVal rowIndex As Integer)
        If rowIndex >= 0 AndAlso rowIndex < Rows.Count Then InvalidateRow(rowIndex)
    End Sub

    Public Sub RefreshRow(ByVal row As DataGridViewRow)
        If row IsNot Nothing Then RefreshRow(row.Index)
    End Sub

    ''' <summary>Names each column after its caption, so later code finds columns by caption.</summary>
    Public Sub ChangeColumnNameAsHeader()
        For Each col As DataGridViewColumn In Columns
            col.Name = col.HeaderText
        Next
    End Sub

    ''' <summary>A dialog listing the columns: tick to show, move up and down to reorder.</summary>
    Public Sub SettingColumns()
        Dim cols As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim frm As New Form
        Dim lst As New CheckedListBox
        Dim pnl As New FlowLayoutPanel
        Dim btnUp As New Button, btnDown As New Button, btnOK As New Button, btnCancel As New Button
        frm.Text = "设置表格"
        frm.StartPosition = FormStartPosition.CenterParent
        frm.Size = New Size(300, 400)
        lst.Dock = DockStyle.Fill
        lst.CheckOnClick = True
        pnl.Dock = DockStyle.Bottom
        pnl.Height = 32
        btnUp.Text = "上移" : btnDown.Text = "下移" : btnOK.Text = "确定" : btnCancel.Text = "取消"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.DialogResult = DialogResult.Cancel
        pnl.Controls.AddRange(New Windows.Forms.Control() {btnUp, btnDown, btnOK, btnCancel})
        frm.Controls.Add(lst)
        frm.Controls.Add(pnl)
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel
        For Each col As DataGridViewColumn In cols
            lst.Items.Add(col.HeaderText, col.Visible)
        Next
        Dim move As Action(Of Integer) = Sub(d As Integer)
                                             Dim i As Integer = lst.SelectedIndex
                                             If i < 0 OrElse i + d < 0 OrElse i + d >= lst.Items.Count Then Return
                                             Dim c As DataGridViewColumn = cols(i), chk As Boolean = lst.GetItemChecked(i)
                                             cols.RemoveAt(i) : cols.Insert(i + d, c)
                                             lst.Items.RemoveAt(i) : lst.Items.Insert(i + d, c.HeaderText)
                                             lst.SetItemChecked(i + d, chk)
                                             lst.SelectedIndex = i + d
                                         End Sub
        AddHandler btnUp.Click, Sub() move(-1)
        AddHandler btnDown.Click, Sub() move(1)
        If frm.ShowDialog(FindForm) = DialogResult.OK Then
            ' Each column in turn goes last. Mono renumbers after every change and puts a tie
            ' in column order, so there a column only goes last above the last index.
            Dim last As Integer = If(Type.GetType("Mono.Runtime") Is Nothing, cols.Count - 1, cols.Count)
            For i As Integer = 0 To cols.Count - 1
                cols(i).DisplayIndex = last
                cols(i).Visible = lst.GetItemChecked(i)
            Next
        End If
        frm.Dispose()
    End Sub
End Class
