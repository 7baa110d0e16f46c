' Lets a user pick a voucher type in a MyTextBox or a DataGridViewZoomColumn, either by typing or
' through a choose dialog. addHandlers stores the display mode in the control's Tag and wires
' EndEdit and ZoomClick. The handlers read that mode back and call DoEndEdit or DoZoomClick. Those
' look up the typed text or the dialog's choice in the table from getTable and return a Text/Value
' pair, which the handler writes back to the control. Errors appear in a message box instead of
' propagating.
Imports Model.Constant.VouchType
Imports System.Windows.Forms
Imports Common.ConvertData
Imports Common.Debug
Imports System.Data
Imports Choose
Imports Model

Namespace Other
Public Class VouchType

    ''' <summary>
    ''' Rebuilt on every call: one row per code from VouchTypes, in that order, with getOrderName
    ''' supplying the name column.
    ''' </summary>
    Private Shared Function getTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("类型编码")
        dt.Columns.Add("单据类型")
        For Each cVouchType As String In Model.Constant.VouchType.VouchTypes()
            AddRow(dt, cVouchType)
        Next
        Return dt
    End Function

    Private Shared Sub AddRow(ByVal dt As DataTable, ByVal cVouchType As String)
        Dim dr As DataRow = dt.NewRow()
        dr("类型编码") = cVouchType
        dr("单据类型") = getOrderName(cVouchType)
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Returns the chosen row's code, or "" when the dialog yields no row. The dialog is keyed by
    ''' this class's full type name. On an exception it shows the message and returns Nothing.
    ''' </summary>
    Public Shared Function ChooseRow(ByVal FilterValue As String) As String
        Try
            Dim dt As DataTable = getTable()

            Dim Choose As New Choose(GetType(VouchType).ToString)
            Dim dr As DataRow = Choose.ChooseRow(dt, FilterValue, New String() {"类型编码", "单据类型"})
            If dr IsNot Nothing Then
                Return tostr(dr("类型编码"), True)
            End If

            Return ""
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' The Tag entry is what the handlers read back. Removing before adding keeps exactly one
    ''' subscription per event when this is called again for the same control.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As Control.MyTextBox, ByVal ShowWay As ShowWay)
        txt.Tag("ShowWay") = ShowWay
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick

        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub

    ''' <summary>
    ''' Same wiring as the text box overload, for a grid column.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal col As Control.DataGridViewZoomColumn, ByVal ShowWay As ShowWay)
        col.Tag("ShowWay") = ShowWay
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick

        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

    ''' <summary>
    ''' Resolves typed text against either column. Input matching nothing shows a warning and yields
    ''' blank Text and Value, so the control is cleared.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try

            Dim TextValue As New TextValue
            ' Empty input returns a blank pair without a lookup, which clears the control's Value
            ' too.
            If FilterValue = "" Then
                Return TextValue
            End If

            Dim dt As DataTable = getTable()
            ' Single quotes are doubled so input such as A'B stays one string literal in the
            ' filter expression.
            Dim RowFilter As String = "类型编码='" & FilterValue.Replace("'", "''") & "' or 单据类型='" & FilterValue.Replace("'", "''") & "'"
            dt.DefaultView.RowFilter = RowFilter
            dt = dt.DefaultView.ToTable()
            If dt.Rows.Count = 0 Then
                myMsg("非法录入", "提示")
                TextValue.Text = ""
                TextValue.Value = ""
            ElseIf dt.Rows.Count >= 1 Then
                Dim dr As DataRow = dt.Rows(0)
                ' With code C and name N, Name mode gives Text=N, Value=C. Any other mode swaps
                ' them.
                If ShowWay = ShowWay.Name Then
                    TextValue.Text = tostr(dr("单据类型"), True)
                    TextValue.Value = tostr(dr("类型编码"), True)
                Else
                    TextValue.Text = tostr(dr("类型编码"), True)
                    TextValue.Value = tostr(dr("单据类型"), True)
                End If
            End If
            Return TextValue
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try
            ' An empty result makes this return Nothing, so the callers leave the control
            ' unchanged.
            Dim cState As String = ChooseRow(FilterValue)
            If cState <> "" Then
                Dim TextValue As New TextValue
                If ShowWay = ShowWay.Name Then
                    TextValue.Text = getOrderName(cState)
                    TextValue.Value = cState
                ElseIf ShowWay = ShowWay.Code Then
                    TextValue.Text = cState
                    TextValue.Value = getOrderName(cState)
                End If
                Return TextValue
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

#Region "MyTextBox的事件处理"
    ''' <summary>
    ''' Uses the trimmed box text. A Nothing result, from an exception in the lookup, leaves the box
    ''' untouched.
    ''' </summary>
    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim TextValue As TextValue = DoEndEdit(txt.Text.Trim(), ShowWay)
            If TextValue IsNot Nothing Then
                txt.Text = TextValue.Text
                txt.Value = TextValue.Value
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim TextValue As TextValue = DoZoomClick(txt.Text.Trim(), ShowWay)
            If TextValue IsNot Nothing Then
                txt.Text = TextValue.Text
                txt.Value = TextValue.Value
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region

#Region "DataGridViewZoomColumn的事件处理"
    ''' <summary>
    ''' Reads the raw cell value rather than the column's Text, since the edit has just ended.
    ''' </summary>
    Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim CurrentCell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim TextValue As TextValue = DoEndEdit(CurrentCell.Value, ShowWay)
            If TextValue IsNot Nothing Then
                col.Text = TextValue.Text
                col.Value = TextValue.Value
                ' Writes the display text back into the cell so the grid shows the resolved name
                ' or code.
                CurrentCell.Value = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim CurrentCell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim TextValue As TextValue = DoZoomClick(CurrentCell.Value, ShowWay)
            If TextValue IsNot Nothing Then
                col.Text = TextValue.Text
                col.Value = TextValue.Value
                ' Pushes the display text into the active editing control, cast to MyTextBox,
                ' rather than into the cell.
                Dim txt As Control.MyDataGridViewEditingControl = col.DataGridView.EditingControl
                CType(txt, Control.MyTextBox).Text = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region


End Class
End Namespace
