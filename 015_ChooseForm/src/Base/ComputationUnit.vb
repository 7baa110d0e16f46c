' Lets a user pick a unit-of-measure group or a unit in a text box or a grid column, either by
' typing and finishing the edit or by clicking the zoom button. The addComGrpHandlers and
' addComUnitHandlers methods store the settings in the control's Tag and attach the EndEdit and
' ZoomClick handlers. Each handler reads the settings back, calls a DoEndEdit_ or DoZoomClick_
' function, and writes the returned TextValue into the control. Typed input is matched exactly
' against code or name, while zoom goes through ChooseComUnitGrp or ChooseComUnit and
' Choose.ChooseRow. Every error is shown with Common.Debug.myMsg and then swallowed.
Imports DataPower

Namespace Base
Public Class ComputationUnit

#Region "选择"

    '选择计量单位组
    Shared Function ChooseComUnitGrp(ByVal FilterValue As String) As Model.Base.ComputationUnit.GroupInfo
        ' Loads every group, converts the collection to a DataTable, and renames its columns. It
        ' then hands the table to Choose.ChooseRow and maps the returned row back to the
        ' collection item. Returns Nothing when no row comes back or an exception was shown.
        Try
            Dim BLLComUnit As New BLL.Base.ComputationUnit
            Dim obj As Model.Base.ComputationUnit.GroupInfoCollection = BLLComUnit.getGroupInfoCollection
            Dim dt As DataTable = Common.ConvertData.toTable(obj, GetType(Model.Base.ComputationUnit.GroupInfo))
            '将列名改为中文
            Dim pName As Model.Base.ComputationUnit.GroupInfo.PropertyName = Model.Base.ComputationUnit.GroupInfo.PN
            Dim pMember As Model.Base.ComputationUnit.GroupInfo.PropertyName = Model.Base.ComputationUnit.GroupInfo.PM
            PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pName, pMember)
            ' The key is the class's full type name followed by "_ComGrp", so the group chooser
            ' and the unit chooser ("_ComUnit") never share a key.
            Dim key As String = GetType(ComputationUnit).ToString & "_ComGrp"
            Dim ChooseM As New Choose(key)
            Dim row As DataRow = ChooseM.ChooseRow(dt, FilterValue, pMember.A01_cComGroupCode, pMember.A02_cComGroupName)
            If row IsNot Nothing Then
                ' The row's index in dt is reused as the index into obj, so this only holds while
                ' dt has the same rows in the same order as the collection it was built from.
                Return obj.Item(dt.Rows.IndexOf(row))
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        ' Reached when no row was chosen or after an exception was shown.
        Return Nothing
    End Function

    '选择计量单位
    Shared Function ChooseComUnit(ByVal cComGroupCode As String, ByVal bType As Boolean, ByVal FilterValue As String) As Model.Base.ComputationUnit.UnitInfo
        Try
            Dim BLLComUnit As New BLL.Base.ComputationUnit
            Dim obj As Model.Base.ComputationUnit.UnitInfoCollection = BLLComUnit.getUnitInfoCollection
            ' The filter by group code and by the bType flag runs before the table is built, so
            ' the chooser only offers units from that set. DoEndEdit_ComUnit applies the same two
            ' filters, so typing and zooming accept the same units.
            obj = obj.byComGroupCode(cComGroupCode).byMainUnit(bType)
            Dim dt As DataTable = Common.ConvertData.toTable(obj, GetType(Model.Base.ComputationUnit.UnitInfo))
            '将列名改为中文
            Dim pName As Model.Base.ComputationUnit.UnitInfo.PropertyName = Model.Base.ComputationUnit.UnitInfo.PN
            Dim pMember As Model.Base.ComputationUnit.UnitInfo.PropertyName = Model.Base.ComputationUnit.UnitInfo.PM
            PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pName, pMember)
            Dim key As String = GetType(ComputationUnit).ToString & "_ComUnit"
            Dim ChooseM As New Choose(key)
            Dim row As DataRow = ChooseM.ChooseRow(dt, FilterValue, pMember.A01_cComUnitCode, pMember.A02_cComUnitName)
            If row IsNot Nothing Then
                ' obj is the filtered collection here, so the row index lines up with the filtered
                ' table.
                Return obj.Item(dt.Rows.IndexOf(row))
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function

#End Region

#Region "添加Handler"
    '添加Handler
    '计量单位组
    Shared Sub addComGrpHandlers(ByVal txt As Control.MyTextBox, ByVal ShowWay As ShowWay)
        ' Handlers read "ShowWay" back from Tag when an event fires, so this call must come before
        ' the user can edit or zoom.
        txt.Tag.Item("ShowWay") = ShowWay
        ' Removing before adding keeps repeated calls from stacking subscriptions. Calling this
        ' twice still runs each handler once per event, and RemoveHandler on a handler that is not
        ' attached does nothing.
        RemoveHandler txt.EndEdit, AddressOf txtComGrp_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txtComGrp_ZoomClick
        AddHandler txt.EndEdit, AddressOf txtComGrp_EndEdit
        AddHandler txt.ZoomClick, AddressOf txtComGrp_ZoomClick
    End Sub
    ''' <summary>
    ''' The settings live on the column, so every cell in that column shares one ShowWay.
    ''' </summary>
    Shared Sub addComGrpHandlers(ByVal col As Control.DataGridViewZoomColumn, ByVal ShowWay As ShowWay)
        col.Tag.Item("ShowWay") = ShowWay
        RemoveHandler col.EndEdit, AddressOf colComGrp_EndEdit
        RemoveHandler col.ZoomClick, AddressOf colComGrp_ZoomClick
        AddHandler col.EndEdit, AddressOf colComGrp_EndEdit
        AddHandler col.ZoomClick, AddressOf colComGrp_ZoomClick
    End Sub

    '计量单位
    Shared Sub addComUnitHandlers(ByVal txt As Control.MyTextBox, ByVal ShowWay As ShowWay, ByVal cComGroupCode As String, ByVal bType As Boolean)
        txt.Tag.Item("ShowWay") = ShowWay
        ' The group code and bType are read at event time, so changing the filter for an existing
        ' control means calling this method again.
        txt.Tag.Item("cComGroupCode") = cComGroupCode
        txt.Tag.Item("bType") = bType
        RemoveHandler txt.EndEdit, AddressOf txtComUnit_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txtComUnit_ZoomClick
        AddHandler txt.EndEdit, AddressOf txtComUnit_EndEdit
        AddHandler txt.ZoomClick, AddressOf txtComUnit_ZoomClick
    End Sub
    Shared Sub addComUnitHandlers(ByVal col As Control.DataGridViewZoomColumn, ByVal ShowWay As ShowWay, ByVal cComGroupCode As String, ByVal bType As Boolean)
        col.Tag.Item("ShowWay") = ShowWay
        col.Tag.Item("cComGroupCode") = cComGroupCode
        col.Tag.Item("bType") = bType
        RemoveHandler col.EndEdit, AddressOf colComUnit_EndEdit
        RemoveHandler col.ZoomClick, AddressOf colComUnit_ZoomClick
        AddHandler col.EndEdit, AddressOf colComUnit_EndEdit
        AddHandler col.ZoomClick, AddressOf colComUnit_ZoomClick
    End Sub

#End Region

#Region "事件处理"
    '录入处理
    '计量单位组
    Private Shared Function DoEndEdit_ComGrp(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try
            Dim rtnTV As New TextValue
            ' Empty input returns a fresh TextValue without loading data, so clearing the field is
            ' not reported as illegal input.
            If FilterValue = "" Then Return rtnTV
            Dim BLLComUnit As New BLL.Base.ComputationUnit
            Dim obj As Model.Base.ComputationUnit.GroupInfoCollection = BLLComUnit.getGroupInfoCollection
            Dim objData As New Model.Base.ComputationUnit.GroupInfoCollection
            For Each o As Model.Base.ComputationUnit.GroupInfo In obj
                ' Both sides are trimmed and lower-cased, and the test is exact equality with
                ' either code or name, not a prefix. For example, " KG " matches code "kg", but
                ' "k" matches nothing.
                If Trim(o.A01_cComGroupCode).ToLower = Trim(FilterValue).ToLower Or Trim(o.A02_cComGroupName).ToLower = Trim(FilterValue).ToLower Then
                    objData.Add(o)
                End If
            Next
            ' With no match, the message "非法录入" is shown and both Text and Value are cleared,
            ' wiping the typed text.
            If objData.Count = 0 Then
                Common.Debug.myMsg("非法录入", "提示")
                rtnTV.Text = ""
                rtnTV.Value = ""
            ElseIf objData.Count >= 1 Then
                ' In Name mode Text shows the name and Value holds the code; Code mode swaps them.
                ' Any other ShowWay leaves both unset in this group version.
                If ShowWay = ChooseForm.ShowWay.Name Then
                    rtnTV.Text = objData(0).A02_cComGroupName
                    rtnTV.Value = objData(0).A01_cComGroupCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    rtnTV.Text = objData(0).A01_cComGroupCode
                    rtnTV.Value = objData(0).A02_cComGroupName
                End If
            End If
            Return rtnTV
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        ' Reached only after an exception has been shown.
        Return Nothing
    End Function
    ''' <summary>
    ''' The current text becomes the chooser's filter. Nothing comes back when nothing is chosen,
    ''' and the handlers then leave the control untouched.
    ''' </summary>
    Private Shared Function DoZoomClick_ComGrp(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
        Try
            Dim obj As Model.Base.ComputationUnit.GroupInfo = ChooseComUnitGrp(FilterValue)
            If obj IsNot Nothing Then
                Dim rtnTV As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    rtnTV.Text = obj.A02_cComGroupName
                    rtnTV.Value = obj.A01_cComGroupCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    rtnTV.Text = obj.A01_cComGroupCode
                    rtnTV.Value = obj.A02_cComGroupName
                End If
                Return rtnTV
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function

    '计量单位
    Private Shared Function DoEndEdit_ComUnit(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal cComGroupCode As String, ByVal bType As Boolean) As TextValue
        Try
            Dim rtnTV As New TextValue
            ' The unit path follows DoEndEdit_ComGrp, except that matching only runs over units of
            ' cComGroupCode with the given bType.
            If FilterValue = "" Then Return rtnTV
            Dim BLLComUnit As New BLL.Base.ComputationUnit
            Dim obj As Model.Base.ComputationUnit.UnitInfoCollection = BLLComUnit.getUnitInfoCollection
            obj = obj.byComGroupCode(cComGroupCode).byMainUnit(bType)
            Dim objData As New Model.Base.ComputationUnit.UnitInfoCollection
            For Each o As Model.Base.ComputationUnit.UnitInfo In obj
                If Trim(o.A01_cComUnitCode).ToLower = Trim(FilterValue).ToLower Or Trim(o.A02_cComUnitName).ToLower = Trim(FilterValue).ToLower Then
                    objData.Add(o)
                End If
            Next
            If objData.Count = 0 Then
                Common.Debug.myMsg("非法录入", "提示")
                rtnTV.Text = ""
                rtnTV.Value = ""
            ElseIf objData.Count >= 1 Then
                If ShowWay = ChooseForm.ShowWay.Name Then
                    rtnTV.Text = objData(0).A02_cComUnitName
                    rtnTV.Value = objData(0).A01_cComUnitCode
                Else
                    rtnTV.Text = objData(0).A01_cComUnitCode
                    rtnTV.Value = objData(0).A02_cComUnitName
                End If
            End If
            Return rtnTV
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function
    Private Shared Function DoZoomClick_ComUnit(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal cComGroupCode As String, ByVal bType As Boolean) As TextValue
        Try
            Dim obj As Model.Base.ComputationUnit.UnitInfo = ChooseComUnit(cComGroupCode, bType, FilterValue)
            If obj IsNot Nothing Then
                Dim rtnTV As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    rtnTV.Text = obj.A02_cComUnitName
                    rtnTV.Value = obj.A01_cComUnitCode
                Else
                    ' Same mode handling as the typed path, with non-Name treated as Code.
                    rtnTV.Text = obj.A01_cComUnitCode
                    rtnTV.Value = obj.A02_cComUnitName
                End If
                Return rtnTV
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function

    '计量单位组
    Private Shared Sub txtComGrp_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")
            ' The text is trimmed before matching. Nothing is returned only after an exception,
            ' and then the box keeps what the user typed.
            Dim rtntv As TextValue = DoEndEdit_ComGrp(txt.Text.Trim, ShowWay)
            If rtntv IsNot Nothing Then
                txt.Text = rtntv.Text
                txt.Value = rtntv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub txtComGrp_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")
            ' A cancelled or empty choice returns Nothing, so the existing text and value stay.
            Dim rtntv As TextValue = DoZoomClick_ComGrp(txt.Text.Trim, ShowWay)
            If rtntv IsNot Nothing Then
                txt.Text = rtntv.Text
                txt.Value = rtntv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    '计量单位
    Private Shared Sub txtComUnit_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")
            ' These Tag entries come from addComUnitHandlers. A text box wired only through
            ' addComGrpHandlers would lack them.
            Dim cComGroupCode As String = txt.Tag.Item("cComGroupCode")
            Dim bType As Boolean = txt.Tag.Item("bType")
            Dim rtntv As TextValue = DoEndEdit_ComUnit(txt.Text.Trim, ShowWay, cComGroupCode, bType)
            If rtntv IsNot Nothing Then
                txt.Text = rtntv.Text
                txt.Value = rtntv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub txtComUnit_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")
            Dim cComGroupCode As String = txt.Tag.Item("cComGroupCode")
            Dim bType As Boolean = txt.Tag.Item("bType")
            ' The same Tag settings feed the chooser, so it lists only units of the stored group
            ' and bType.
            Dim rtntv As TextValue = DoZoomClick_ComUnit(txt.Text.Trim, ShowWay, cComGroupCode, bType)
            If rtntv IsNot Nothing Then
                txt.Text = rtntv.Text
                txt.Value = rtntv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    '计量单位组
    Private Shared Sub colComGrp_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            ' The event is raised on the column, so the cell being edited is taken from the grid's
            ' CurrentCell.
            Dim dgcell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")
            ' The cell value is converted implicitly to String and is not trimmed, unlike the text
            ' box path. A whitespace-only value therefore skips the empty check, but the
            ' comparison still trims it.
            Dim tv As TextValue = DoEndEdit_ComGrp(dgcell.Value, ShowWay)
            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' col.Text and col.Value belong to the column and so reflect the most recent edit
                ' in any row. Only the displayed text is written into the cell itself.
                dgcell.Value = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub colComGrp_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim dgcell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")
            ' The cell's current value is the chooser's filter, passed untrimmed.
            Dim tv As TextValue = DoZoomClick_ComGrp(dgcell.Value, ShowWay)
            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' While zooming, the cell is still being edited, so the text goes into the editing
                ' control rather than the cell. The cast requires that control to be a
                ' MyDataGridViewEditingControl; otherwise the exception is shown.
                CType(col.DataGridView.EditingControl, Control.MyDataGridViewEditingControl).Text = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    '计量单位
    Private Shared Sub colComUnit_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim dgcell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")
            ' Read from the column's Tag, set by the column overload of addComUnitHandlers.
            Dim cComGroupCode As String = col.Tag.Item("cComGroupCode")
            Dim bType As Boolean = col.Tag.Item("bType")
            Dim tv As TextValue = DoEndEdit_ComUnit(dgcell.Value, ShowWay, cComGroupCode, bType)
            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' As with groups, only the displayed text reaches the cell, while Value stays on
                ' the column.
                dgcell.Value = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Shared Sub colComUnit_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim dgcell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")
            Dim cComGroupCode As String = col.Tag.Item("cComGroupCode")
            Dim bType As Boolean = col.Tag.Item("bType")
            ' The unit chooser is filtered by the column's stored group code and bType.
            Dim tv As TextValue = DoZoomClick_ComUnit(dgcell.Value, ShowWay, cComGroupCode, bType)
            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Writes to the active editing control, the same as the group zoom handler.
                CType(col.DataGridView.EditingControl, Control.MyDataGridViewEditingControl).Text = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

#End Region

End Class
End Namespace
