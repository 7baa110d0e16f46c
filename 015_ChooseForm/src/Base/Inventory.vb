' Lets users pick inventory items, either from a choose dialog or by typing into a text box or
' grid column that resolves the entry itself. ChooseRows loads the items the current user may see
' (optionally narrowed by CheckPeriod), turns them into a DataTable with renamed columns, shows
' the dialog grouped by the inventory class tree and maps the picked rows back to model objects.
' addHandlers stores ShowWay and CheckPeriod in the control's Tag and wires EndEdit to a
' typed-text lookup and ZoomClick to the dialog. Both paths yield a TextValue whose Text is
' displayed and whose Value holds the other of code and name.
Imports System.Collections.ObjectModel
Imports Control
Imports DataPower
Imports Model
Imports Common

Namespace Base
Public Class Inventory
    ''' <summary>
    ''' 累加
    ''' </summary>
    ''' <param name="FilterValue"></param>
    ''' <param name="CheckPeriod">是否检查当前帐套</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChooseRows(ByVal FilterValue As String, ByVal CheckPeriod As Boolean) As Model.Base.Inventory.InventoryInfoCollection
        Try
            Dim GradeBll As New BLL.Base.GradeBase
            Dim GradeList As Model.Base.GradeBase.InfoCollection = GradeBll.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            ' Inventory class grades become the dialog's tree; CompareCol below names the column
            ' that links each row to its class code.
            Dim GradeInfos As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(GradeList)
            Dim total As Model.Base.Inventory.InventoryInfoCollection = DataPower.Power.Create.getInventory(User.LoginInfo.UserName)
            If CheckPeriod Then total = total.CheckPeriod
            ''----获取model的datatable----
            Dim dt As DataTable = Common.ConvertData.toTable(total, GetType(Model.Base.Inventory.InventoryInfo))
            Dim FN As Model.Base.Inventory.InventoryInfo.PropertyName = Model.Base.Inventory.InventoryInfo.PN
            Dim FM As Model.Base.Inventory.InventoryInfo.PropertyName = Model.Base.Inventory.InventoryInfo.PM
            ' Renames the columns from property names to the names held in FM, so the column names
            ' passed to the dialog must come from FM, not FN.
            PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, FN, FM)
            Dim IDString As String = GetType(Inventory).ToString
            Dim frm As New ChooseForm.Choose(IDString, ChooseForms.A17_存货编码)
            Dim CompareCol As String = FM.A05_cInvCCode
            Dim col() As String = New String() {FM.A01_cInvCode, FM.A02_cInvAddCode, FM.A03_cInvName}
            Dim rows As Collection(Of DataRow) = frm.ChooseRows(GradeInfos, dt, CompareCol, FilterValue, col)
            Dim returnInfos As New Model.Base.Inventory.InventoryInfoCollection
            If rows.Count <> 0 Then
                For Each row As DataRow In rows
                    ' Each picked row is located by its index in dt, and that same index is used
                    ' in total; for example, a picked row at dt index 3 returns total(3).
                    Dim info As Model.Base.Inventory.InventoryInfo = total(dt.Rows.IndexOf(row))
                    returnInfos.Add(info)
                Next
            End If
            Return returnInfos
        Catch ex As Exception
            ' On any exception the message is shown and the function returns Nothing.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' 单个选择
    ''' </summary>
    ''' <param name="FilterValue"></param>
    ''' <param name="CheckPeriod">是否检查当前帐套</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChooseRow(ByVal FilterValue As String, ByVal CheckPeriod As Boolean) As Model.Base.Inventory.InventoryInfo
        Try
            Dim list As Model.Base.Inventory.InventoryInfoCollection = ChooseRows(FilterValue, CheckPeriod)
            ' Only the first picked item is returned; if nothing was picked, the function returns
            ' Nothing and callers see no selection.
            If list.Count <> 0 Then Return list(0)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' The Tag values are read back by txt_EndEdit and txt_ZoomClick on every event. Removing the
    ''' handlers before adding them keeps repeated calls from attaching them twice.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ChooseForm.ShowWay, ByVal CheckPeriod As Boolean)
        txt.Tag("ShowWay") = ShowWay
        txt.Tag("CheckPeriod") = CheckPeriod
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub

    ''' <summary>
    ''' The column overload works the same way, storing the settings in the column's Tag for
    ''' col_EndEdit and col_ZoomClick.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ChooseForm.ShowWay, ByVal CheckPeriod As Boolean)
        col.Tag("ShowWay") = ShowWay
        col.Tag("CheckPeriod") = CheckPeriod
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ChooseForm.ShowWay, ByVal CheckPeriod As Boolean) As TextValue
        Try
            Dim xx As New TextValue
            ' An empty filter returns an empty TextValue without any lookup, and the handlers
            ' write that blank result into the control.
            If FilterValue = "" Then Return xx
            Dim total As Model.Base.Inventory.InventoryInfoCollection = DataPower.Power.Create.getInventory(User.LoginInfo.UserName)
            If CheckPeriod Then total = total.CheckPeriod
            Dim temp As New Model.Base.Inventory.InventoryInfoCollection
            '优先录入true(代码,名称,助记码)
            For Each info As Model.Base.Inventory.InventoryInfo In total
                If Trim(info.A01_cInvCode).ToLower = Trim(FilterValue).ToLower _
                Or Trim(info.A03_cInvName).ToLower = Trim(FilterValue).ToLower _
                Or Trim(info.A02_cInvAddCode).ToLower = Trim(FilterValue).ToLower Then
                    temp.Add(info)
                    Exit For
                End If
            Next
            '其次录入false(代码,名称,助记码)
            If temp.Count = 0 Then
                ' The fallback runs only when nothing matched exactly and takes the first item
                ' whose code, name or additional code contains the filter; for example, filter
                ' "ab" matches code "AB01" because "ab01".IndexOf("ab") is 0.
                For Each info As Model.Base.Inventory.InventoryInfo In total
                    If (Trim(info.A01_cInvCode).ToLower.IndexOf(Trim(FilterValue).ToLower) > -1) _
                    Or (Trim(info.A03_cInvName).ToLower.IndexOf(Trim(FilterValue).ToLower) > -1) _
                    Or (Trim(info.A02_cInvAddCode).ToLower.IndexOf(Trim(FilterValue).ToLower) > -1) Then
                        temp.Add(info)
                        Exit For
                    End If
                Next
            End If
            ' Both loops exit on their first hit, so temp holds at most one item. When it is
            ' empty, the message is shown and Text and Value are cleared, which blanks the
            ' control.
            If temp.Count = 0 Then
                Common.Debug.myMsg("货品不存在", "提示")
                xx.Text = ""
                xx.Value = ""
            ElseIf temp.Count >= 1 Then
                ' ShowWay Name displays the name and keeps the code as Value, Code does the
                ' reverse, and any other ShowWay leaves the TextValue empty.
                If ShowWay = ChooseForm.ShowWay.Name Then
                    xx.Text = temp(0).A03_cInvName
                    xx.Value = temp(0).A01_cInvCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    xx.Text = temp(0).A01_cInvCode
                    xx.Value = temp(0).A03_cInvName
                End If
            End If
            Return xx
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ChooseForm.ShowWay, ByVal CheckPeriod As Boolean) As TextValue
        Try
            ' Opens the dialog with the current text as the filter. When nothing is picked, no
            ' TextValue is returned and the handler leaves the control unchanged.
            Dim info As Model.Base.Inventory.InventoryInfo = ChooseRow(FilterValue, CheckPeriod)
            If Not (info Is Nothing) Then
                Dim xx As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    xx.Text = info.A03_cInvName
                    xx.Value = info.A01_cInvCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    xx.Text = info.A01_cInvCode
                    xx.Value = info.A03_cInvName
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
            Dim CheckPeriod As Boolean = CType(txt.Tag("CheckPeriod"), Boolean)
            ' The trimmed text is the filter, and a non-Nothing result replaces both the displayed
            ' text and the Value.
            Dim xx As TextValue = DoEndEdit(txt.Text.Trim, ShowWay, CheckPeriod)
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
            Dim CheckPeriod As Boolean = CType(txt.Tag("CheckPeriod"), Boolean)
            Dim xx As TextValue = DoZoomClick(txt.Text.Trim, ShowWay, CheckPeriod)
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
            ' The input is read from the grid's current cell, not from the column itself.
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ChooseForm.ShowWay = CType(col.Tag("ShowWay"), ChooseForm.ShowWay)
            Dim CheckPeriod As Boolean = CType(col.Tag("CheckPeriod"), Boolean)
            Dim xx As TextValue = DoEndEdit(cell.Value, ShowWay, CheckPeriod)
            If Not (xx Is Nothing) Then
                col.Text = xx.Text
                col.Value = xx.Value
                ' The cell receives the displayed text, while the column's Value keeps the other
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
            Dim CheckPeriod As Boolean = CType(col.Tag("CheckPeriod"), Boolean)
            Dim xx As TextValue = DoZoomClick(cell.Value, ShowWay, CheckPeriod)
            If Not (xx Is Nothing) Then
                col.Text = xx.Text
                col.Value = xx.Value
                ' Unlike col_EndEdit, the chosen text goes into the grid's editing control, cast
                ' to MyDataGridViewEditingControl, instead of into cell.Value.
                CType(col.DataGridView.EditingControl, MyDataGridViewEditingControl).Text = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
