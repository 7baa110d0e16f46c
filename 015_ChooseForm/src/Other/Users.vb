' Offers a pick list of user names and binds it to a text box or a grid zoom column. addHandlers
' wires the control's EndEdit and ZoomClick events to the shared handlers below. EndEdit accepts
' any typed name as is. ZoomClick filters the list by the current text through ChooseRow and
' writes the chosen name back. Each method catches its own exceptions and passes the message to
' Debug.myMsg.
Imports Common

Namespace Other
Public Class Users
    ''' <summary>
    ''' Builds a one-column table with one row per entry in the collection from
    ''' getUsers.byAdm(False), taking each entry's A01_cName. The table is rebuilt on every call, so
    ''' it always reflects the current collection.
    ''' </summary>
    Private Shared Function getTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("用户名")

        Dim users As User.Model.UsersInfoCollection = User.User.Create.getUsers.byAdm(False)

        For Each uinfo As User.Model.UsersInfo In users
            Dim dr As DataRow = dt.NewRow
            dr("用户名") = uinfo.A01_cName
            dt.Rows.Add(dr)
        Next

        Return dt
    End Function

#Region "外部函数和事件"
    ''' <summary>
    ''' Column 用户名 serves as both pair members passed to Choose. The method returns "" when no row
    ''' is chosen. After an exception it returns Nothing, which VB's &lt;&gt; compares as equal to
    ''' "".
    ''' </summary>
    Public Shared Function ChooseRow(ByVal FilterValue As String) As String
        Try
            Dim dt As DataTable = getTable()
            Dim FormName As String = GetType(Other.Users).ToString
            Dim choose As New Choose(FormName)
            Dim row As DataRow = choose.ChooseRow(dt, FilterValue, New String() {"用户名", "用户名"})
            If row Is Nothing = False Then
                Return ConvertData.tostr(row("用户名"))
            Else
                Return ""
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Remove-then-add keeps repeated calls from attaching a handler twice.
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
    ''' An empty entry clears the control. Any other name is kept without checking it against the
    ''' list.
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
    ''' Returns Nothing when nothing was chosen, so the handlers make no change.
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
            ' The sender is the column, so the value being edited is read from the grid's current
            ' cell.
            Dim dgvCell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim TV As TextValue = DoEndEdit(dgvCell.Value)
            If TV Is Nothing = False Then
                col.Text = TV.Text
                col.Value = TV.Value

                ' Keeps the cell value equal to the text the column now holds.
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

                ' While the cell is in edit mode, the chosen name is shown through the editing
                ' control (cast to MyTextBox) rather than by setting the cell value.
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
