' Lets a text box or a zoom-style grid column pick a common memo entry from the base-record list.
' addHandlers wires each control's EndEdit and ZoomClick events to private handlers. Those
' handlers call DoEndEdit, which passes the typed text through unchanged, or DoZoomClick, which
' opens the chooser via ChooseRow and returns the chosen record's name. The handlers then write
' the resulting TextValue back to the control, and for grid columns also to the cell or the
' editing control.
Imports Control
Imports Model
Imports Model.Base
Imports Common
Imports BLL.Base

Namespace Base
Public Class Memo
    ''' <summary>
    ''' Builds the chooser table from the records of the memo base-record type and maps the chosen
    ''' DataRow back to its record by row index. That mapping relies on the table rows keeping the
    ''' collection's order, with no rows added or removed in between. Returns Nothing when nothing
    ''' is chosen or when an exception is caught and shown.
    ''' </summary>
    Public Overloads Shared Function ChooseRow(ByVal FilterValue As String) As Model.Base.BaseRecord.Info
        Try
            Dim BaseRecordType As String = Constant.BaseRecordType.A06_常用摘要
            Dim BaseRecordBll As New BLL.Base.BaseRecord
            Dim BaseRecordInfos As Model.Base.BaseRecord.InfoCollection = BaseRecordBll.getInfoCollection(BaseRecordType)
            Dim BaseRecordTable As DataTable = Common.ConvertData.toTable(BaseRecordInfos, GetType(Model.Base.BaseRecord.Info))
            Dim BaseRecordPN As Model.Base.BaseRecord.Info.PropertyName = Model.Base.BaseRecord.Info.PN
            Dim BaseRecordPM As Model.Base.BaseRecord.Info.PropertyName = Model.Base.BaseRecord.Info.PM
            ' The Id and record-type columns are dropped so the chooser shows only the remaining
            ' fields; the record type is the same for every row here anyway.
            BaseRecordTable.Columns.Remove(BaseRecordTable.Columns(BaseRecordPN.A01_Id))
            BaseRecordTable.Columns.Remove(BaseRecordTable.Columns(BaseRecordPN.A02_cBaseRecordType))
            ' Renames columns from property names to display names, so later column lookups such
            ' as A03_cCode must use the PM names, not the PN names.
            PropertyName.PropertyName.ChangeDataColumnName(BaseRecordTable.Columns, BaseRecordPN, BaseRecordPM)
            ' The class's full type name is the key handed to Choose.
            Dim PimaryKey As String = GetType(Memo).ToString
            Dim ch As New Choose(PimaryKey, ChooseForms.A39_常用摘要)
            Dim dr As DataRow = ch.ChooseRow(BaseRecordTable, FilterValue, BaseRecordPM.A03_cCode, BaseRecordPM.A04_cName)
            If Not dr Is Nothing Then
                Return BaseRecordInfos(BaseRecordTable.Rows.IndexOf(dr))
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Removing before adding means calling addHandlers again on the same control does not
    ''' subscribe each handler twice, which would run it twice per event.
    ''' </summary>
    Public Overloads Shared Sub addHandlers(ByVal txt As MyTextBox)
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub
    Public Overloads Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn)
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub
    ''' <summary>
    ''' Typed text is accepted as is, with no lookup against the records; empty input yields a
    ''' TextValue with nothing assigned. Value is never set here.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String) As TextValue
        Try
            Dim tv As New TextValue
            If FilterValue = "" Then
                Return tv
            End If
            tv.Text = FilterValue
            Return tv
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when the chooser is cancelled or fails, so the callers leave the control
    ''' untouched.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String) As TextValue
        Try
            Dim memInfo As Model.Base.BaseRecord.Info = ChooseRow(FilterValue)
            If Not memInfo Is Nothing Then
                Dim tv As New TextValue
                tv.Text = memInfo.A04_cName
                Return tv
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TextBox As MyTextBox = CType(sender, MyTextBox)
            Dim tv As TextValue = DoEndEdit(TextBox.Text.Trim)
            If Not tv Is Nothing Then
                TextBox.Text = tv.Text
                TextBox.Value = tv.Value
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TextBox As MyTextBox = CType(sender, MyTextBox)
            Dim tv As TextValue = DoZoomClick(TextBox.Text.Trim)
            If Not tv Is Nothing Then
                TextBox.Text = tv.Text
                TextBox.Value = tv.Value
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As DataGridViewZoomColumn = CType(sender, DataGridViewZoomColumn)
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim tv As TextValue = DoEndEdit(cell.Value)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Copies the accepted text back into the current cell so the cell and the column's
                ' Text stay in step.
                cell.Value = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As DataGridViewZoomColumn = CType(sender, DataGridViewZoomColumn)
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim tv As TextValue = DoZoomClick(cell.Value)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' The chosen text is pushed into the grid's active editing control rather than
                ' into the cell value.
                Dim edor As MyDataGridViewEditingControl = col.DataGridView.EditingControl
                edor.Text = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
