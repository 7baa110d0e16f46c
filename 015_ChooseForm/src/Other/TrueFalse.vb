' Offers a fixed yes/no choice, with code 0 for 否 and 1 for 是, to a text box or a grid zoom
' column. addHandlers stores a ShowWay under the control's Tag("ShowWay") key and wires EndEdit
' and ZoomClick to the shared handlers. On every event the handlers read that mode back: with Name
' the label becomes Text and the code becomes Value, and with Code they are swapped. Typed input
' is checked against the two rows, while a zoom goes through ChooseRow. Each method catches its
' own exceptions and passes the message to Debug.myMsg.
Imports Common

Namespace Other
Public Class TrueFalse
    Private Shared Function getTable() As DataTable
        ' Columns added without a type hold strings, so the codes are stored as "0" and "1". The
        ' RowFilter in DoEndEdit compares them as text.
        Dim dt As New DataTable
        dt.Columns.Add("编码")
        dt.Columns.Add("值")

        Dim dr As DataRow
        dr = dt.NewRow
        dr("编码") = 0
        dr("值") = "否"
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr("编码") = 1
        dr("值") = "是"
        dt.Rows.Add(dr)

        Return dt
    End Function

    ''' <summary>
    ''' Returns the chosen code as an Integer; the string from tostr converts implicitly, so "1"
    ''' becomes 1. A result of -1 means no row was chosen or an exception occurred.
    ''' </summary>
    Public Shared Function ChooseRow(ByVal FilterValue As String) As Integer
        Try
            Dim dt As DataTable = getTable()
            Dim FormName As String = GetType(Other.TrueFalse).ToString
            Dim choose As New Choose(FormName)
            Dim row As DataRow = choose.ChooseRow(dt, FilterValue, New String() {"编码", "值"})
            If row Is Nothing = False Then
                Return ConvertData.tostr(row("编码"))
            Else
                Return -1
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
            Return -1
        End Try
    End Function

#Region "外部事件和函数"
    Public Shared Sub addHandlers(ByVal txt As Control.MyTextBox, ByVal ShowWay As ShowWay)
        ' Every handler reads this mode on each event, so calling addHandlers again with another
        ' ShowWay changes how later edits are shown.
        txt.Tag("ShowWay") = ShowWay

        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick

        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub

    Public Shared Sub addHandlers(ByVal col As Control.DataGridViewZoomColumn, ByVal ShowWay As ShowWay)
        col.Tag("ShowWay") = ShowWay

        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick

        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

#End Region


#Region "处理录入、放大事件"
    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try
            Dim TV As New TextValue
            ' Empty input returns a blank TextValue, which clears the control.
            If FilterValue = "" Then
                Return TV
            End If

            Dim dt As DataTable = getTable()
            ' Doubling single quotes stops a typed ' from closing the string literal in the filter
            ' expression.
            Dim safeValue As String = FilterValue.Replace("'", "''")
            ' Matches either column, so typing "1" or "是" both find the yes row. With ShowWay.Name
            ' that gives Text "是" and Value "1"; with Code it gives Text "1" and Value "是".
            dt.DefaultView.RowFilter = "编码='" & safeValue & "' or 值='" & safeValue & "'"
            dt = dt.DefaultView.ToTable
            ' Input that matches neither row clears both fields after the message, so an invalid
            ' entry does not stay in the control.
            If dt.Rows.Count = 0 Then
                Debug.myMsg("非法录入")
                TV.Text = ""
                TV.Value = ""
            ElseIf dt.Rows.Count >= 1 Then
                ' A single input matches either a code or a label, and the two rows are distinct,
                ' so the first matching row is the match.
                Dim dr As DataRow = dt.Rows(0)
                If ShowWay = ChooseForm.ShowWay.Name Then
                    TV.Text = ConvertData.tostr(dr("值"))
                    TV.Value = ConvertData.tostr(dr("编码"))
                Else
                    TV.Text = ConvertData.tostr(dr("编码"))
                    TV.Value = ConvertData.tostr(dr("值"))
                End If
            End If

            Return TV
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Function

    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try
            ' Maps the chosen code straight to the pair without reading the table again. Name
            ' gives Text "是"/"否" with Value "1"/"0", and Code swaps them.
            Dim c As Integer = ChooseRow(FilterValue)
            If c <> -1 Then
                Dim TV As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    TV.Text = IIf(c = 1, "是", "否")
                    TV.Value = IIf(c = 1, "1", "0")
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    TV.Text = IIf(c = 1, "1", "0")
                    TV.Value = IIf(c = 1, "是", "否")
                End If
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
            Dim ShowWay As ChooseForm.ShowWay = txt.Tag("ShowWay")

            Dim TV As TextValue = DoEndEdit(txt.Text.Trim, ShowWay)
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
            Dim ShowWay As ChooseForm.ShowWay = txt.Tag("ShowWay")

            Dim TV As TextValue = DoZoomClick(txt.Text.Trim, ShowWay)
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
            Dim dgvCell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim ShowWay As ChooseForm.ShowWay = col.Tag("ShowWay")

            ' The sender is the column, so the edited value comes from the grid's current cell.
            Dim TV As TextValue = DoEndEdit(dgvCell.Value, ShowWay)
            If TV Is Nothing = False Then
                col.Text = TV.Text
                col.Value = TV.Value

                ' The cell receives the display text, which is the label or the code depending on
                ' ShowWay.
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

            Dim ShowWay As ChooseForm.ShowWay = col.Tag("ShowWay")

            Dim TV As TextValue = DoZoomClick(dgvCell.Value, ShowWay)
            If TV Is Nothing = False Then
                col.Text = TV.Text
                col.Value = TV.Value

                ' The cell is still being edited during a zoom, so the text is placed in the
                ' editing control (cast to MyTextBox) instead of the cell value.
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
