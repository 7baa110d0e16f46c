' Lets the user pick a graded base record of a given type, either by typing its code or name or by
' opening a chooser dialog. addHandlers stores the display mode, record type and parent-selection
' flag in a control's Tag and wires the control's EndEdit and ZoomClick events. The handlers read
' those settings back, pass the current text to DoEndEdit or DoZoomClick, and write the returned
' TextValue into the control. DoZoomClick goes through ChooseRow, which builds the table the
' dialog shows. Each entry point catches exceptions and shows the message rather than rethrowing.
Imports Common
Imports Control, BLL, Model

Namespace Base
Public Class GradeBase
    ''' <summary>
    ''' Shared business-layer instance used by ChooseRow; DoEndEdit creates its own local one
    ''' instead.
    ''' </summary>
    Private Shared bll As New BLL.Base.GradeBase

    ''' <summary>
    ''' Opens the chooser for one record type and maps the picked row back to its Info. Returns
    ''' Nothing when the dialog returns no row or when anything throws.
    ''' </summary>
    Public Shared Function ChooseRow(ByVal cGradeBaseType As String, _
                                     ByVal FilterValue As String _
                                     ) As Model.Base.GradeBase.Info
        Try
            ' The same collection feeds both the tree data and the table, so both views list the
            ' same records.
            Dim infos As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(cGradeBaseType)
            Dim GradeInfos As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(infos)
            Dim t As Model.Base.GradeBase.Info.PropertyName = Model.Base.GradeBase.Info.PN
            Dim p As Model.Base.GradeBase.Info.PropertyName = Model.Base.GradeBase.Info.PM

            ' The table is built from infos so that a row's index can later be used to find its
            ' Info.
            Dim ds As DataTable = Common.ConvertData.toTable(infos, GetType(Model.Base.GradeBase.Info))
            ' These columns are dropped so the dialog does not show them; only the remaining
            ' properties are displayed.
            ds.Columns.Remove(ds.Columns(t.A01_Id))
            ds.Columns.Remove(ds.Columns(t.A02_cGradeBaseType))
            ds.Columns.Remove(ds.Columns(t.A07_iKeMuBalance))
            ds.Columns.Remove(ds.Columns(t.A08_iKeMuBalance2))
            ds.Columns.Remove(ds.Columns(t.A09_bKeMuBalanceWay))
            ds.Columns.Remove(ds.Columns(t.A10_bCashBank))

            ' Renames the remaining columns from their property names (t) to display names (p);
            ' later column references therefore use p.
            PropertyName.PropertyName.ChangeDataColumnName(ds.Columns, t, p)

            ' The form name combines this type's full name with the record type, so each record
            ' type gets its own form key.
            Dim formName As String = GetType(GradeBase).ToString & "_" & cGradeBaseType
            Dim c As Choose
            ' A cGradeBaseType not listed here leaves c as Nothing, so the c.ChooseRow call
            ' throws, the Catch shows the message and Nothing is returned.
            Select Case cGradeBaseType
                Case Model.Constant.GradeBaseType.A01_部门档案
                    c = New Choose(formName, ChooseForms.A01_部门编码)
                Case Model.Constant.GradeBaseType.A02_客户分类
                    c = New Choose(formName, ChooseForms.A05_客户分类编码)
                Case Model.Constant.GradeBaseType.A03_供应商分类
                    c = New Choose(formName, ChooseForms.A09_供应商分类编码)
                Case Model.Constant.GradeBaseType.A04_地区分类
                    c = New Choose(formName, ChooseForms.A13_地区分类编码)
                Case Model.Constant.GradeBaseType.A05_科目档案
                    c = New Choose(formName, ChooseForms.A21_科目编码)
                Case Model.Constant.GradeBaseType.A06_结算方式
                    c = New Choose(formName, ChooseForms.A23_结算方式编码)
                Case Model.Constant.GradeBaseType.A07_存货分类
                    c = New Choose(formName, ChooseForms.A15_存货分类编码)
                Case Model.Constant.GradeBaseType.A08_入库类别
                    c = New Choose(formName, ChooseForms.A27_入库类别编码)
                Case Model.Constant.GradeBaseType.A09_出库类别
                    c = New Choose(formName, ChooseForms.A29_出库类别编码)
            End Select

            ' Searches and returns on the renamed code column, and also passes the name column.
            Dim dr As DataRow = c.ChooseRow(GradeInfos, ds, p.A03_cCode, FilterValue, p.A03_cCode, p.A04_cName)
            If Not dr Is Nothing Then
                ' Maps the picked row back by position, so this depends on the table rows keeping
                ' the order of infos.
                Return infos(ds.Rows.IndexOf(dr))
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Configures a text box; the Tag entries are the only channel through which the shared
    ''' handlers learn each control's settings.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As Control.MyTextBox, _
                                   ByVal ShowWay As ShowWay, _
                                   ByVal cGradeBaseType As String, _
                                   ByVal AbleSelectParent As Boolean _
                                  )
        txt.Tag("ShowWay") = ShowWay
        txt.Tag("cGradeBaseType") = cGradeBaseType
        txt.Tag("AbleSelectParent") = AbleSelectParent
        ' Removing before adding keeps repeated calls from subscribing the handlers twice.
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick

        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub
    ''' <summary>
    ''' Grid-column counterpart of the text-box overload, with the same Tag keys and the same
    ''' re-subscription guard.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal col As Control.DataGridViewZoomColumn, _
                               ByVal ShowWay As ShowWay, _
                               ByVal cGradeBaseType As String, _
                               ByVal AbleSelectParent As Boolean _
                              )
        col.Tag("ShowWay") = ShowWay
        col.Tag("cGradeBaseType") = cGradeBaseType
        col.Tag("AbleSelectParent") = AbleSelectParent
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick

        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub

    ''' <summary>
    ''' Resolves typed text to one record by exact code or name match. An empty filter yields an
    ''' empty TextValue, no match warns and clears both fields, and an exception returns Nothing, so
    ''' the caller leaves the control as it is.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String, _
                                       ByVal ShowWay As ShowWay, _
                                       ByVal cGradeBaseType As String, _
                                       ByVal AbleSelectParent As Boolean _
                                      ) As TextValue
        Try
            Dim tv As New TextValue
            If FilterValue = "" Then
                Return tv
            End If
            Dim bll As New BLL.Base.GradeBase
            Dim infos As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(cGradeBaseType)
            Dim infos2 As New Model.Base.GradeBase.InfoCollection
            For Each info As Model.Base.GradeBase.Info In infos
                ' Both sides are trimmed and lower-cased, so " ab01 " matches a code of "AB01";
                ' matching either the code or the name is enough.
                If (Trim(info.A03_cCode).ToLower <> Trim(FilterValue).ToLower) _
                    And (Trim(info.A04_cName).ToLower <> Trim(FilterValue).ToLower) Then
                    Continue For
                End If
                ' With parents disallowed, only records whose A06_bEnd is set survive.
                If Not AbleSelectParent And Not info.A06_bEnd Then
                    Continue For
                End If
                infos2.Add(info)
            Next
            If infos2.Count = 0 Then
                Common.Debug.myMsg("非法录入", "提示")
                tv.Text = ""
                tv.Value = ""
            ElseIf infos2.Count >= 1 Then
                If ShowWay = ShowWay.Name Then
                    tv.Text = infos2(0).A04_cName
                    tv.Value = infos2(0).A03_cCode
                ElseIf ShowWay = ShowWay.Code Then
                    tv.Text = infos2(0).A03_cCode
                    tv.Value = infos2(0).A04_cName
                End If
            End If
            Return tv
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Runs the chooser dialog and applies the parent rule to what comes back. It returns Nothing
    ''' when nothing is picked, when a disallowed parent is picked (after a warning) or when an
    ''' exception occurs.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String, _
                                         ByVal ShowWay As ShowWay, _
                                         ByVal cGradeBaseType As String, _
                                         ByVal AbleSelectParent As Boolean _
                                        ) As TextValue
        Try
            Dim info As Model.Base.GradeBase.Info = ChooseRow(cGradeBaseType, FilterValue)
            ' The same condition guards both inner branches, so they only choose which field gets
            ' the code and which gets the name.
            If Not info Is Nothing AndAlso (AbleSelectParent Or info.A06_bEnd) Then
                Dim tv As New TextValue
                If ShowWay = ShowWay.Name Then
                    ' A parent chosen when parents are not allowed returns Nothing, so the
                    ' control keeps its text.
                    If AbleSelectParent Or info.A06_bEnd Then
                        tv.Text = info.A04_cName
                        tv.Value = info.A03_cCode
                    End If
                ElseIf ShowWay = ShowWay.Code Then
                    If AbleSelectParent Or info.A06_bEnd Then
                        tv.Text = info.A03_cCode
                        tv.Value = info.A04_cName
                    End If
                End If
                Return tv
            ElseIf Not info Is Nothing Then
                Common.Debug.myMsg("非法录入", "提示")
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Text-box EndEdit handler; the text is trimmed before matching.
    ''' </summary>
    Private Shared Sub txt_EndEdit(ByVal sender As Object, _
                               ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim cGradeBaseType As String = txt.Tag("cGradeBaseType")
            Dim AbleSelectParent As Boolean = txt.Tag("AbleSelectParent")
            Dim tv As TextValue = DoEndEdit(txt.Text.Trim, ShowWay, cGradeBaseType, AbleSelectParent)
            If Not tv Is Nothing Then
                txt.Text = tv.Text
                txt.Value = tv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Text-box ZoomClick handler; the current trimmed text becomes the dialog's filter.
    ''' </summary>
    Private Shared Sub txt_ZoomClick(ByVal sender As Object, _
                                     ByVal e As System.EventArgs)
        Try
            Dim txt As Control.MyTextBox = sender
            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim cGradeBaseType As String = txt.Tag("cGradeBaseType")
            Dim AbleSelectParent As Boolean = txt.Tag("AbleSelectParent")
            Dim tv As TextValue = DoZoomClick(txt.Text.Trim, ShowWay, cGradeBaseType, AbleSelectParent)
            If Not tv Is Nothing Then
                txt.Text = tv.Text
                txt.Value = tv.Value
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Column EndEdit handler; it works on the grid's current cell, assuming that is the cell just
    ''' edited in this column.
    ''' </summary>
    Private Shared Sub col_EndEdit(ByVal sender As Object, _
                               ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim cGradeBaseType As String = col.Tag("cGradeBaseType")
            Dim AbleSelectParent As Boolean = col.Tag("AbleSelectParent")
            ' The cell value is turned into a string by ConvertData.tostr, so the cell does not
            ' need to hold a string already.
            Dim tv As TextValue = DoEndEdit(Common.ConvertData.tostr(cell.Value, True), ShowWay, cGradeBaseType, AbleSelectParent)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Writes the resolved Text back into the cell, so the cell ends up showing the
                ' name or the code depending on ShowWay.
                cell.Value = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Column ZoomClick handler; unlike col_EndEdit, it passes the raw cell value as the filter.
    ''' </summary>
    Private Shared Sub col_ZoomClick(ByVal sender As Object, _
                                     ByVal e As System.EventArgs)
        Try
            Dim col As Control.DataGridViewZoomColumn = sender
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim cGradeBaseType As String = col.Tag("cGradeBaseType")
            Dim AbleSelectParent As Boolean = col.Tag("AbleSelectParent")
            Dim tv As TextValue = DoZoomClick(cell.Value, ShowWay, cGradeBaseType, AbleSelectParent)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value

                ' Puts the result into the active editing control rather than cell.Value. If the
                ' grid has no editing control of this type, the cast fails and the Catch shows the
                ' message.
                Dim ctl As MyDataGridViewEditingControl = col.DataGridView.EditingControl
                ctl.Text = col.Text
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
