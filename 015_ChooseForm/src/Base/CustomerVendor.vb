' Lets a user pick a customer or vendor for a MyTextBox or a DataGridViewZoomColumn, either by
' typing a code or name or by opening a Choose lookup window. addHandlers stores ShowWay, bType
' and CheckPeriod in the control's Tag and attaches shared static handlers, which read those
' settings back from the sender, so one set of handlers serves many controls. EndEdit handlers go
' through DoEndEdit, which matches typed text against the user's list, and ZoomClick handlers go
' through DoZoomClick, which calls ChooseRow to show the window. Both return a TextValue that the
' handler copies into the control, or Nothing to leave the control untouched.
Imports Common
Imports Model.Base
Imports Model
Imports ChooseForm.ChooseForms
Imports Control
Imports PropertyName
Imports DataPower
Imports User

Namespace Base
    Public Class CustomerVendor

        ''' <summary>
        ''' Builds the grade tree and the row table for the customer or vendor list, shows the
        ''' Choose window filtered by FilterValue and returns the picked Info. Returns Nothing when
        ''' nothing is picked or when any step throws, after showing the exception message.
        ''' </summary>
        Public Shared Function ChooseRow(ByVal bType As Boolean, ByVal FilterValue As String, ByVal CheckPeriod As Boolean) As Model.Base.CustomerVendor.Info
            Try
                Dim cGrade As New BLL.Base.GradeBase
                Dim Grades As Model.Base.GradeBase.InfoCollection
                ' bType False selects grade type A02_客户分类 and the getCustomer list below; True
                ' selects A03_供应商分类 and getVendor, so one flag drives both the tree and the rows.
                If bType = False Then
                    Grades = cGrade.getInfoCollection(Constant.GradeBaseType.A02_客户分类)
                Else
                    Grades = cGrade.getInfoCollection(Constant.GradeBaseType.A03_供应商分类)
                End If
                Dim GradeInfos As MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(Grades)

                Dim oInfos As Model.Base.CustomerVendor.InfoCollection
                If bType = False Then
                    oInfos = Power.Create.getCustomer(LoginInfo.UserName)
                Else
                    oInfos = Power.Create.getVendor(LoginInfo.UserName)
                End If
                ' Narrowing by get_CheckPeriod happens before the table is built, so the table and
                ' oInfos hold the same items for the index lookup at the end.
                If CheckPeriod = True Then
                    oInfos = oInfos.get_CheckPeriod
                End If
                Dim table As DataTable = Common.ConvertData.toTable(oInfos, GetType(Model.Base.CustomerVendor.Info))

                Dim name As Model.Base.CustomerVendor.Info.PropertyName = Model.Base.CustomerVendor.Info.PN
                Dim mapping As Model.Base.CustomerVendor.Info.PropertyName = Model.Base.CustomerVendor.Info.PM

                ' Columns are removed by their property names in name, before
                ' ChangeDataColumnName, because after that call the remaining columns are
                ' addressed through mapping, as the ChooseRow call below does.
                table.Columns.Remove(table.Columns(name.A01_Id))
                table.Columns.Remove(table.Columns(name.A02_bType))
                table.Columns.Remove(table.Columns(name.A17_iCreLine))
                table.Columns.Remove(table.Columns(name.A18_iBalance))

                PropertyName.PropertyName.ChangeDataColumnName(table.Columns, name, mapping)

                ' VB renders the Boolean as text, giving a form id ending in "_False" for
                ' customers and "_True" for vendors, so the two lists get separate Choose ids.
                Dim FrmId As String = GetType(CustomerVendor).ToString & "_" & bType

                Dim c As Choose
                If bType = False Then
                    c = New Choose(FrmId, ChooseForms.A07_客户编码)
                ElseIf bType = True Then
                    c = New Choose(FrmId, ChooseForms.A11_供应商编码)
                End If

                Dim dr As DataRow = c.ChooseRow(GradeInfos, table, mapping.A06_cDWCCode, FilterValue, mapping.A03_cDWCode, mapping.A04_cDWName, mapping.A05_cDWAbbName)
                If dr IsNot Nothing Then
                    ' The picked row's position in the table is used as the index into oInfos, so
                    ' the table must keep one row per item in the collection's order; removing
                    ' columns leaves row order unchanged.
                    Return oInfos(table.Rows.IndexOf(dr))
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Stores the settings in the box's Tag, where txt_EndEdit and txt_ZoomClick read them
        ''' back. RemoveHandler runs first so a repeated call, e.g. to change ShowWay, replaces the
        ''' settings without attaching the handlers twice; removing an unattached handler does
        ''' nothing.
        ''' </summary>
        Public Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ChooseForm.ShowWay, ByVal bType As Boolean, ByVal CheckPeriod As Boolean)
            txt.Tag("ShowWay") = ShowWay
            txt.Tag("bType") = bType
            txt.Tag("CheckPeriod") = CheckPeriod
            RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
            RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
            AddHandler txt.EndEdit, AddressOf txt_EndEdit
            AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
        End Sub
        Public Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ChooseForm.ShowWay, ByVal bType As Boolean, ByVal CheckPeriod As Boolean)
            col.Tag("ShowWay") = ShowWay
            col.Tag("bType") = bType
            col.Tag("CheckPeriod") = CheckPeriod
            RemoveHandler col.EndEdit, AddressOf col_EndEdit
            RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
            AddHandler col.EndEdit, AddressOf col_EndEdit
            AddHandler col.ZoomClick, AddressOf col_ZoomClick
        End Sub

        ''' <summary>
        ''' Resolves typed text without opening a window. The match is trimmed and case-insensitive
        ''' against code or name, e.g. " ab01 " matches code "AB01"; when several items match, the
        ''' first in list order wins.
        ''' </summary>
        Private Shared Function DoEndEdit(ByVal FilterValue As String, _
                                         ByVal ShowWay As ChooseForm.ShowWay, ByVal bType As Boolean, ByVal CheckPeriod As Boolean) As TextValue
            Try
                Dim tv As New TextValue
                If FilterValue = "" Then
                    Return tv
                End If
                Dim oInfos As Model.Base.CustomerVendor.InfoCollection
                If bType = False Then
                    oInfos = Power.Create.getCustomer(LoginInfo.UserName)
                Else
                    oInfos = Power.Create.getVendor(LoginInfo.UserName)
                End If
                If CheckPeriod = True Then
                    oInfos = oInfos.get_CheckPeriod
                End If
                Dim noInfos As New Model.Base.CustomerVendor.InfoCollection
                For Each oInfo As Model.Base.CustomerVendor.Info In oInfos
                    If Not (Trim(oInfo.A03_cDWCode).ToLower = Trim(FilterValue).ToLower Or Trim(oInfo.A04_cDWName).ToLower = Trim(FilterValue).ToLower) Then
                    Else
                        noInfos.Add(oInfo)
                    End If
                Next
                ' No match shows a message and clears both Text and Value, so an entry not in the
                ' list does not stay in the control.
                If noInfos.Count = 0 Then
                    Common.Debug.myMsg("非法录入", "提示")
                    tv.Text = ""
                    tv.Value = ""
                ElseIf noInfos.Count >= 1 Then
                    ' ShowWay Name displays the name and keeps the code as Value; ShowWay Code
                    ' does the reverse. Any other ShowWay leaves tv as created.
                    If ShowWay = ChooseForm.ShowWay.Name Then
                        tv.Text = noInfos(0).A04_cDWName
                        tv.Value = noInfos(0).A03_cDWCode
                    ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                        tv.Text = noInfos(0).A03_cDWCode
                        tv.Value = noInfos(0).A04_cDWName
                    End If
                End If
                Return tv
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Opens the lookup window with the current text as filter and lays out the picked record
        ''' like DoEndEdit; Nothing means no pick, so the caller leaves the control as it was.
        ''' </summary>
        Private Shared Function DoZoomClick(ByVal FilterValue As String, _
                                          ByVal ShowWay As ChooseForm.ShowWay, ByVal bType As Boolean, ByVal CheckPeriod As Boolean) As TextValue
            Try
                Dim oInfo As Model.Base.CustomerVendor.Info = ChooseRow(bType, FilterValue, CheckPeriod)
                If oInfo IsNot Nothing Then
                    Dim tv As New TextValue
                    If ShowWay = ChooseForm.ShowWay.Name Then
                        tv.Text = oInfo.A04_cDWName
                        tv.Value = oInfo.A03_cDWCode
                    ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                        tv.Text = oInfo.A03_cDWCode
                        tv.Value = oInfo.A04_cDWName
                    End If
                    Return tv
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function

        Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim txt As MyTextBox = sender
                Dim ShowWay As ChooseForm.ShowWay = txt.Tag("ShowWay")
                Dim bType As Boolean = txt.Tag("bType")
                Dim CheckPeriod As Boolean = txt.Tag("CheckPeriod")

                Dim tv As TextValue = DoEndEdit(txt.Text.Trim, ShowWay, bType, CheckPeriod)

                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim txt As MyTextBox = sender
                Dim ShowWay As ChooseForm.ShowWay = txt.Tag("ShowWay")
                Dim bType As Boolean = txt.Tag("bType")
                Dim CheckPeriod As Boolean = txt.Tag("CheckPeriod")

                Dim tv As TextValue = DoZoomClick(txt.Text.Trim, ShowWay, bType, CheckPeriod)

                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' Input comes from the grid's CurrentCell. The result is kept on the column's Text and
        ''' Value and the display text is written back into that cell; Value lives only on the
        ''' column, so it reflects the last edited cell.
        ''' </summary>
        Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim col As DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim ShowWay As ChooseForm.ShowWay = col.Tag("ShowWay")
                Dim bType As Boolean = col.Tag("bType")
                Dim CheckPeriod As Boolean = col.Tag("CheckPeriod")

                Dim tv As TextValue = DoEndEdit(cell.Value, ShowWay, bType, CheckPeriod)

                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value
                    cell.Value = col.Text
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim col As DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim ShowWay As ChooseForm.ShowWay = col.Tag("ShowWay")
                Dim bType As Boolean = col.Tag("bType")
                Dim CheckPeriod As Boolean = col.Tag("CheckPeriod")

                Dim tv As TextValue = DoZoomClick(cell.Value, ShowWay, bType, CheckPeriod)

                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value

                    ' After a pick the text goes into the grid's active editing control rather
                    ' than the cell. The cast needs that control to be a MyTextBox; otherwise the
                    ' catch shows the message, with col.Text and col.Value already set.
                    Dim ec As MyDataGridViewEditingControl = col.DataGridView.EditingControl
                    DirectCast(ec, MyTextBox).Text = col.Text
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

    End Class
End Namespace
