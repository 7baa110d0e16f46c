Imports Control
Imports Common

Namespace Base
''' <summary>
''' Chooser for the flat base records (仓库, 采购类型, 销售类型, 工资类别, 凭证类别). Warehouses and
''' wage categories are limited to those the logged-in user is permitted to see.
''' </summary>
Public Class BaseRecord
    ''' <summary>
    ''' Warehouses and wage categories come from DataPower, filtered by the logged-in user's name.
    ''' Every other type comes from BLL by type alone.
    ''' </summary>
    Private Shared Function getInfos(ByVal cBaseRecordType As String) As Model.Base.BaseRecord.InfoCollection
        Select Case cBaseRecordType
            Case Model.Constant.BaseRecordType.A01_仓库档案
                Return DataPower.Power.Create().getWareHouse(User.LoginInfo.UserName)
            Case Model.Constant.BaseRecordType.A04_工资类别
                Return DataPower.Power.Create().getWageType(User.LoginInfo.UserName)
            Case Else
                Return New BLL.Base.BaseRecord().getInfoCollection(cBaseRecordType)
        End Select
    End Function

    ''' <summary>
    ''' Shows the chooser over one type's records and returns the picked Info. It returns Nothing
    ''' when the user picks nothing or an error has been shown.
    ''' </summary>
    Public Shared Function ChooseRow(ByVal cBaseRecordType As String, ByVal FilterValue As String) As Model.Base.BaseRecord.Info
        Try
            Dim infos As Model.Base.BaseRecord.InfoCollection = getInfos(cBaseRecordType)
            ' The table's rows are built from infos in the same order; the index lookup at the end
            ' depends on that.
            Dim table As DataTable = Common.ConvertData.toTable(infos, GetType(Model.Base.BaseRecord.Info))
            Dim pn As Model.Base.BaseRecord.Info.PropertyName = Model.Base.BaseRecord.Info.PN
            Dim pm As Model.Base.BaseRecord.Info.PropertyName = Model.Base.BaseRecord.Info.PM
            ' The Id and type columns are removed so the chooser shows only the remaining fields.
            table.Columns.Remove(table.Columns(pn.A01_Id))
            table.Columns.Remove(table.Columns(pn.A02_cBaseRecordType))
            ' Renames the columns from code names (pn) to display labels (pm). After this, the
            ' code and name columns are addressed by pm.A03_cCode and pm.A04_cName.
            PropertyName.PropertyName.ChangeDataColumnName(table.Columns, pn, pm)
            Dim BaseId As String
            ' Picks the chooser's setting key for the type; any type not listed falls back to
            ' A39_常用摘要.
            Select Case cBaseRecordType
                Case Model.Constant.BaseRecordType.A01_仓库档案
                    BaseId = ChooseForms.A25_仓库编码
                Case Model.Constant.BaseRecordType.A02_采购类型
                    BaseId = ChooseForms.A31_采购类型编码
                Case Model.Constant.BaseRecordType.A03_销售类型
                    BaseId = ChooseForms.A33_销售类型编码
                Case Model.Constant.BaseRecordType.A04_工资类别
                    BaseId = ChooseForms.A35_工资类别编码
                Case Model.Constant.BaseRecordType.A05_凭证类别
                    BaseId = ChooseForms.A37_凭证类别编码
                Case Else
                    BaseId = ChooseForms.A39_常用摘要
            End Select
            ' The first argument joins the class name and the type, so each base record type gets
            ' its own chooser identity.
            Dim c As New Choose(GetType(BaseRecord).ToString & "_" & cBaseRecordType, BaseId)
            Dim dr As DataRow = c.ChooseRow(table, FilterValue, pm.A03_cCode, pm.A04_cName)
            If Not dr Is Nothing Then
                ' Only columns were removed, never rows, so the chosen row's index in table is
                ' also its Info's index in infos.
                Return infos(table.Rows.IndexOf(dr))
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Stores the display mode and record type in the box's Tag, where the handlers read them back.
    ''' Removing the handlers before adding them keeps a repeated call from attaching them twice.
    ''' </summary>
    Public Overloads Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ShowWay, ByVal cBaseRecordType As String)
        txt.Tag("ShowWay") = ShowWay
        txt.Tag("cBaseRecordType") = cBaseRecordType
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub
    ''' <summary>
    ''' Same as above for a grid column; the column's handlers then work on the grid's current cell.
    ''' </summary>
    Public Overloads Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ShowWay, ByVal cBaseRecordType As String)
        col.Tag("ShowWay") = ShowWay
        col.Tag("cBaseRecordType") = cBaseRecordType
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

    ''' <summary>
    ''' Name mode shows the name and keeps the code in Value; Code mode swaps them.
    ''' </summary>
    Private Shared Function ToTextValue(ByVal info As Model.Base.BaseRecord.Info, ByVal ShowWay As ShowWay) As TextValue
        Dim tv As New TextValue
        ' Example: a record with code "01" and name "Main" gives Text "Main" and Value "01" in
        ' Name mode, and Text "01" and Value "Main" in Code mode.
        If ShowWay = ChooseForm.ShowWay.Name Then
            tv.Text = info.A04_cName
            tv.Value = info.A03_cCode
        Else
            tv.Text = info.A03_cCode
            tv.Value = info.A04_cName
        End If
        Return tv
    End Function
    ''' <summary>
    ''' Resolves typed text without opening the chooser. Empty input returns a blank TextValue.
    ''' Otherwise the first record whose code or name equals the text, ignoring case and surrounding
    ''' spaces, wins. Input that matches nothing shows 非法录入 and returns blank text and value, which
    ''' clears the field. On an error the result is Nothing, which the callers treat as no change.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal cBaseRecordType As String) As TextValue
        Try
            If FilterValue = "" Then Return New TextValue
            For Each info As Model.Base.BaseRecord.Info In getInfos(cBaseRecordType)
                ' Code and name are both checked, so the user may type either one; if one record's
                ' code equals another's name, whichever comes first in the list is used.
                If Trim(info.A03_cCode).ToLower = Trim(FilterValue).ToLower Or Trim(info.A04_cName).ToLower = Trim(FilterValue).ToLower Then
                    Return ToTextValue(info, ShowWay)
                End If
            Next
            myMsg("非法录入", "提示")
            Dim tv As New TextValue
            tv.Text = ""
            tv.Value = ""
            Return tv
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Opens the chooser with the current text as the filter. A cancel or an error gives Nothing,
    ''' which leaves the field unchanged.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal cBaseRecordType As String) As TextValue
        Try
            Dim info As Model.Base.BaseRecord.Info = ChooseRow(cBaseRecordType, FilterValue)
            If Not info Is Nothing Then Return ToTextValue(info, ShowWay)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TextBox As MyTextBox = CType(sender, MyTextBox)
            ' The box's text is trimmed before the lookup; both Tag entries must have been set by
            ' addHandlers.
            Dim tv As TextValue = DoEndEdit(TextBox.Text.Trim, TextBox.Tag("ShowWay"), TextBox.Tag("cBaseRecordType"))
            ' Nothing means an error or a cancel, so Text and Value are kept as they were.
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
            Dim tv As TextValue = DoZoomClick(TextBox.Text.Trim, TextBox.Tag("ShowWay"), TextBox.Tag("cBaseRecordType"))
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
            ' The column's events carry no cell, so the grid's current cell is taken as the one
            ' being edited.
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim tv As TextValue = DoEndEdit(Common.ConvertData.tostr(cell.Value, True), col.Tag("ShowWay"), col.Tag("cBaseRecordType"))
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' The cell stores only the display text; the other half of the pair is kept in
                ' col.Value.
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
            Dim tv As TextValue = DoZoomClick(Common.ConvertData.tostr(cell.Value, True), col.Tag("ShowWay"), col.Tag("cBaseRecordType"))
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' The zoom button is clicked while the cell is in edit mode, so the text goes into
                ' the editing control, which is expected to be a MyDataGridViewEditingControl,
                ' rather than into the cell.
                Dim edor As MyDataGridViewEditingControl = CType(col.DataGridView.EditingControl, MyDataGridViewEditingControl)
                edor.Text = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
