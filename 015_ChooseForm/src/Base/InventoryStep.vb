' Lets users pick a process step, either from a choose dialog or by resolving text typed into a
' text box or grid column. ChooseRow loads all steps, converts them to a DataTable with display
' column names, shows the dialog with the typed text as a filter and maps the chosen row back by
' its index. addHandlers stores ShowWay in the control's Tag and wires EndEdit to an exact-match
' lookup and ZoomClick to the dialog. Each path writes back a TextValue with one of code and name
' as Text and the other as Value. There is no per-user or period filtering and no class tree.
Imports Control
Imports DataPower
Imports Model
Imports Common

Namespace Base
Public Class InventoryStep
    Public Shared Function ChooseRow(ByVal FilterValue As String) As Model.Base.Step.InventoryStepInfo
        Try
            Dim bll As New BLL.Base.InventoryStep
            Dim list As Model.Base.Step.InventoryStepInfoCollection = bll.getInventoryStepInfoCollection()
            Dim dt As DataTable = Common.ConvertData.toTable(list, GetType(Model.Base.Step.InventoryStepInfo))
            Dim FN As Model.Base.Step.InventoryStepInfo.PropertyName = Model.Base.Step.InventoryStepInfo.PN
            Dim FM As Model.Base.Step.InventoryStepInfo.PropertyName = Model.Base.Step.InventoryStepInfo.PM
            ' Renames the columns to FM's names, which is why the code and name columns passed to
            ' the dialog below come from FM.
            PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, FN, FM)
            Dim IDString As String = GetType(InventoryStep).ToString
            Dim frm As New ChooseForm.Choose(IDString, ChooseForms.A66_工序编码)
            ' The dialog gets the filter plus the code and name column names and returns a row
            ' only when the user picks one.
            Dim row As DataRow = frm.ChooseRow(dt, FilterValue, FM.A01_cStepCode, FM.A02_cStepName)
            If Not (row Is Nothing) Then
                ' list and dt share row order, so the row's index in dt selects the same step from
                ' list; for example, a row at index 2 returns list(2).
                Return list(dt.Rows.IndexOf(row))
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        ' Reached when nothing was picked or after an exception message was shown.
        Return Nothing
    End Function

    ''' <summary>
    ''' ShowWay is read back from the Tag by the handlers on every event. Removing before adding
    ''' prevents duplicate handlers when this is called again for the same control.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ChooseForm.ShowWay)
        txt.Tag("ShowWay") = ShowWay
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub

    ''' <summary>
    ''' The column overload keeps the setting in the column's Tag for col_EndEdit and col_ZoomClick.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ChooseForm.ShowWay)
        col.Tag("ShowWay") = ShowWay
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ChooseForm.ShowWay) As TextValue
        Try
            Dim xx As New TextValue
            ' Empty input returns a blank TextValue without loading any steps.
            If FilterValue = "" Then
                Return xx
            End If
            '判断录入是否存在
            Dim bll As New BLL.Base.InventoryStep
            Dim total As Model.Base.Step.InventoryStepInfoCollection = bll.getInventoryStepInfoCollection()
            '优先录入true(名称,编码)
            Dim temp As New Model.Base.Step.InventoryStepInfoCollection
            ' This is a trimmed, case-insensitive exact match on code or name, with no
            ' partial-match fallback. The loop does not exit early, so all matches are collected
            ' and the first in collection order is used.
            For Each info As Model.Base.Step.InventoryStepInfo In total
                If Trim(info.A01_cStepCode).ToLower = Trim(FilterValue).ToLower Or Trim(info.A02_cStepName).ToLower = Trim(FilterValue).ToLower Then
                    temp.Add(info)
                End If
            Next
            If temp.Count = 0 Then
                ' When no step matches, the message is shown and both fields are cleared, which
                ' blanks the control.
                Common.Debug.myMsg("非法录入", "提示")
                xx.Text = ""
                xx.Value = ""
            ElseIf temp.Count >= 1 Then
                ' ShowWay Name displays the name with the code as Value, Code does the reverse,
                ' and any other ShowWay leaves both empty.
                If ShowWay = ChooseForm.ShowWay.Name Then
                    xx.Text = temp(0).A02_cStepName
                    xx.Value = temp(0).A01_cStepCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    xx.Text = temp(0).A01_cStepCode
                    xx.Value = temp(0).A02_cStepName
                End If
            End If
            Return xx
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ChooseForm.ShowWay) As TextValue
        Try
            ' When the dialog returns no step, no TextValue is returned and the control is left as
            ' it was.
            Dim info As Model.Base.Step.InventoryStepInfo = ChooseRow(FilterValue)
            If Not (info Is Nothing) Then
                Dim xx As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    xx.Text = info.A02_cStepName
                    xx.Value = info.A01_cStepCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    xx.Text = info.A01_cStepCode
                    xx.Value = info.A02_cStepName
                End If
                Return xx
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim txt As MyTextBox = CType(sender, MyTextBox)
            Dim ShowWay As ChooseForm.ShowWay = CType(txt.Tag("ShowWay"), ChooseForm.ShowWay)
            ' The trimmed text is the filter, and a non-Nothing result overwrites both the text
            ' and the Value.
            Dim xx As TextValue = DoEndEdit(txt.Text.Trim, ShowWay)
            If Not (xx Is Nothing) Then
                txt.Text = xx.Text
                txt.Value = xx.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim txt As MyTextBox = CType(sender, MyTextBox)
            Dim ShowWay As ChooseForm.ShowWay = CType(txt.Tag("ShowWay"), ChooseForm.ShowWay)
            Dim xx As TextValue = DoZoomClick(txt.Text.Trim, ShowWay)
            If Not (xx Is Nothing) Then
                txt.Text = xx.Text
                txt.Value = xx.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As DataGridViewZoomColumn = CType(sender, DataGridViewZoomColumn)
            ' The typed value comes from the grid's current cell.
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ChooseForm.ShowWay = CType(col.Tag("ShowWay"), ChooseForm.ShowWay)
            Dim xx As TextValue = DoEndEdit(cell.Value, ShowWay)
            If Not (xx Is Nothing) Then
                col.Text = xx.Text
                col.Value = xx.Value
                ' The cell shows the resolved Text, while the column's Value holds the other
                ' field.
                cell.Value = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As DataGridViewZoomColumn = CType(sender, DataGridViewZoomColumn)
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ChooseForm.ShowWay = CType(col.Tag("ShowWay"), ChooseForm.ShowWay)
            Dim xx As TextValue = DoZoomClick(cell.Value, ShowWay)
            If Not (xx Is Nothing) Then
                col.Text = xx.Text
                col.Value = xx.Value
                ' The text goes into the active editing control, cast to
                ' MyDataGridViewEditingControl, rather than into cell.Value.
                CType(col.DataGridView.EditingControl, MyDataGridViewEditingControl).Text = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
