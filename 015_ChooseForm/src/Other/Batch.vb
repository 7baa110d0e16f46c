' Offers a pick list of distinct batch numbers and binds it to a text box or a grid zoom column.
' addHandlers wires the control's EndEdit and ZoomClick events to the shared handlers below.
' EndEdit keeps whatever was typed. ZoomClick passes the current text as a filter to ChooseRow and
' writes the chosen batch back. Typed text is not checked against the list, and each method
' catches its own exceptions and passes the message to Debug.myMsg.
Imports Common

Namespace Other
Public Class Batch
    ''' <summary>
    ''' Union All merges batches from both tables, the where clause drops empty ones, and group by
    ''' collapses duplicates. Each batch therefore appears once, however many rows carry it.
    ''' </summary>
    Private Shared Function getTable() As DataTable
        Dim strsql As String = "select 批号 from (select cBatch as 批号 from InventoryBalance Union All select cBatch as 批号 from OrderDetail) a where " & DataBase.StringField("批号") & "<>'' group by 批号"
        Dim dt As DataTable = DataBase.GetDt(strsql)
        Return dt
    End Function

#Region "外部事件和函数"
    ''' <summary>
    ''' Queries the database on every call, so the list is never stale. It returns "" when Choose
    ''' gives back no row. After an exception it ends without a Return, so the caller gets Nothing,
    ''' which VB's &lt;&gt; treats as equal to "".
    ''' </summary>
    Public Shared Function ChooseRow(ByVal FilterValue As String) As String
        Try
            Dim dt As DataTable = getTable()
            Dim FormName As String = GetType(Other.Batch).ToString
            Dim choose As New Choose(FormName)
            Dim row As DataRow = choose.ChooseRow(dt, FilterValue, New String() {"批号", "批号"})
            If row Is Nothing = False Then
                Return ConvertData.tostr(row("批号"))
            Else
                Return ""
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Removing before adding means repeated calls never attach a handler twice. RemoveHandler on a
    ''' handler that is not attached does nothing.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As Control.MyTextBox)
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick

        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub

    Public Shared Sub addHandlers(ByVal col As Control.DataGridViewZoomColumn)
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick

        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

#End Region

#Region "处理录入、放大事件"
    ''' <summary>
    ''' An empty entry yields a blank TextValue, so the handler clears the control. Any other text
    ''' is kept as typed.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String) As TextValue
        Try
            Dim TV As New TextValue
            If FilterValue = "" Then
                Return TV
            End If

            TV.Text = FilterValue

            Return TV
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing was chosen, and the handlers then leave the control untouched.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String) As TextValue
        Try
            Dim text As String = ChooseRow(FilterValue)
            If text <> "" Then
                Dim TV As New TextValue
                TV.Text = text
                Return TV
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Function
#End Region

#Region "TextEvent"
    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim TV As TextValue = DoEndEdit(txt.Text.Trim)
            If TV Is Nothing = False Then
                txt.Text = TV.Text
                txt.Value = TV.Value
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Sub
    Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim TV As TextValue = DoZoomClick(txt.Text.Trim)
            If TV Is Nothing = False Then
                txt.Text = TV.Text
                txt.Value = TV.Value
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Sub
#End Region

#Region "ColumnEvent"
    Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            ' The sender is the column, so the edited value is read from the grid's current cell.
            Dim dgvCell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim TV As TextValue = DoEndEdit(dgvCell.Value)
            If TV Is Nothing = False Then
                col.Text = TV.Text
                col.Value = TV.Value

                ' Writes the text back so the cell matches what the column now holds.
                dgvCell.Value = col.Text
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Sub
    Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim dgvCell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim TV As TextValue = DoZoomClick(dgvCell.Value)
            If TV Is Nothing = False Then
                col.Text = TV.Text
                col.Value = TV.Value

                ' During a zoom the cell is still in edit mode, so the chosen text goes into the
                ' editing control (cast to MyTextBox) rather than into the cell value.
                Dim txt As Control.MyTextBox = col.DataGridView.EditingControl
                txt.Text = col.Text
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Sub
#End Region

End Class
End Namespace
