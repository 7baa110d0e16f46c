' Lets a user fill a MyTextBox or DataGridViewZoomColumn with a user-defined item value chosen by
' cDefineId, by typing or through a Choose lookup window. addHandlers stores cDefineId in the
' control's Tag and attaches shared static handlers that read it back from the sender. EndEdit
' goes through DoEndEdit, which accepts any text for ids not marked for checking and otherwise
' requires a match in the content list; ZoomClick goes through DoZoomClick, which calls ChooseRow,
' which uses CreateChoose to pick the window entry for the id. Only TextValue.Text is filled; the
' handlers still copy Value across.
Imports Model.Other
Imports Model
Imports ChooseForm.ChooseForms
Imports Control
Imports PropertyName
Imports DataPower
Imports User

Namespace Base
    Public Class Define

        ''' <summary>
        ''' Maps each DefineId constant to its own ChooseForms entry. An id with no case returns
        ''' Nothing; ChooseRow then raises on its call to c.ChooseRow, and its catch shows the
        ''' message and returns Nothing.
        ''' </summary>
        Private Shared Function CreateChoose(ByVal cFrmId As String, ByVal cDefineId As String) As Choose
            Select Case cDefineId
                Case Constant.DefineId.Cus01
                    Return New Choose(cFrmId, A40_客户自定义项1)
                Case Constant.DefineId.Cus02
                    Return New Choose(cFrmId, A41_客户自定义项2)
                Case Constant.DefineId.Cus03
                    Return New Choose(cFrmId, A42_客户自定义项3)

                Case Constant.DefineId.D01
                    Return New Choose(cFrmId, A56_表体自定义项1)
                Case Constant.DefineId.D02
                    Return New Choose(cFrmId, A57_表体自定义项2)
                Case Constant.DefineId.D03
                    Return New Choose(cFrmId, A58_表体自定义项3)
                Case Constant.DefineId.D04
                    Return New Choose(cFrmId, A59_表体自定义项4)
                Case Constant.DefineId.D05
                    Return New Choose(cFrmId, A60_表体自定义项5)

                Case Constant.DefineId.Free01
                    Return New Choose(cFrmId, A49_存货自由项1)
                Case Constant.DefineId.Free02
                    Return New Choose(cFrmId, A50_存货自由项2)

                Case Constant.DefineId.Inv01
                    Return New Choose(cFrmId, A46_存货自定义项1)
                Case Constant.DefineId.Inv02
                    Return New Choose(cFrmId, A47_存货自定义项2)
                Case Constant.DefineId.Inv03
                    Return New Choose(cFrmId, A48_存货自定义项3)

                Case Constant.DefineId.M01
                    Return New Choose(cFrmId, A51_表头自定义项1)
                Case Constant.DefineId.M02
                    Return New Choose(cFrmId, A52_表头自定义项2)
                Case Constant.DefineId.M03
                    Return New Choose(cFrmId, A53_表头自定义项3)
                Case Constant.DefineId.M04
                    Return New Choose(cFrmId, A54_表头自定义项4)
                Case Constant.DefineId.M05
                    Return New Choose(cFrmId, A55_表头自定义项5)

                Case Constant.DefineId.Ven01
                    Return New Choose(cFrmId, A43_供应商自定义项1)
                Case Constant.DefineId.Ven02
                    Return New Choose(cFrmId, A44_供应商自定义项2)
                Case Constant.DefineId.Ven03
                    Return New Choose(cFrmId, A45_供应商自定义项3)
            End Select
            Return Nothing
        End Function


        ''' <summary>
        ''' Loads the content items for cDefineId, shows them as a table of code and value columns
        ''' filtered by FilterValue, and returns the picked item, or Nothing when nothing is picked
        ''' or any step throws.
        ''' </summary>
        Public Shared Function ChooseRow(ByVal cDefineId As String, ByVal FilterValue As String) As Model.Other.Define.ContentInfo
            Try
                Dim bDefine As New BLL.Other.Define
                Dim oInfos As Model.Other.Define.ContentInfoCollection = bDefine.getContentInfoCollection(cDefineId)
                Dim table As DataTable = Common.ConvertData.toTable(oInfos, GetType(Model.Other.Define.ContentInfo))

                Dim name As Model.Other.Define.ContentInfo.PropertyName = Model.Other.Define.ContentInfo.PN
                Dim mapping As Model.Other.Define.ContentInfo.PropertyName = Model.Other.Define.ContentInfo.PM
                ' The Id and cDefineId columns are dropped by property name before
                ' ChangeDataColumnName, since the remaining columns are then addressed through
                ' mapping.
                table.Columns.Remove(table.Columns(name.A01_Id))
                table.Columns.Remove(table.Columns(name.A02_cDefineId))

                PropertyName.PropertyName.ChangeDataColumnName(table.Columns, name, mapping)
                ' The form id joins the Person type's full name with the define id, so each define
                ' id gets a distinct form id.
                Dim FrmId As String = GetType(Person).ToString & "_" & cDefineId
                Dim c As Choose = CreateChoose(FrmId, cDefineId)
                ' This overload takes no grade tree. The picked row's index maps back into oInfos,
                ' which needs the table rows in the collection's order.
                Dim dr As DataRow = c.ChooseRow(table, FilterValue, mapping.A03_cCode, mapping.A04_cValue)
                If dr IsNot Nothing Then
                    Return oInfos(table.Rows.IndexOf(dr))
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function


        ''' <summary>
        ''' Stores the define id in the Tag for txtDefine_EndEdit and txtDefine_ZoomClick; removing
        ''' before adding keeps repeated calls from attaching the handlers twice, and removing an
        ''' unattached handler does nothing.
        ''' </summary>
        Public Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal cDefineId As String)
            txt.Tag("cDefineId") = cDefineId
            RemoveHandler txt.EndEdit, AddressOf txtDefine_EndEdit
            RemoveHandler txt.ZoomClick, AddressOf txtDefine_ZoomClick
            AddHandler txt.EndEdit, AddressOf txtDefine_EndEdit
            AddHandler txt.ZoomClick, AddressOf txtDefine_ZoomClick
        End Sub
        ''' <summary>
        ''' Grid column version; the define id is held on the column, so all its cells use the same
        ''' id.
        ''' </summary>
        Public Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal cDefineId As String)
            col.Tag("cDefineId") = cDefineId
            RemoveHandler col.EndEdit, AddressOf colDefine_EndEdit
            RemoveHandler col.ZoomClick, AddressOf colDefine_ZoomClick
            AddHandler col.EndEdit, AddressOf colDefine_EndEdit
            AddHandler col.ZoomClick, AddressOf colDefine_ZoomClick
        End Sub

        ''' <summary>
        ''' Checks typed text for one define id. Empty text returns a fresh TextValue without any
        ''' lookup.
        ''' </summary>
        Private Shared Function DoEndEdit(ByVal FilterValue As String, _
                                         ByVal cDefineId As String) As TextValue
            Try
                Dim tv As New TextValue
                If FilterValue = "" Then
                    Return tv
                End If


                ' When isCheckValue is False for the id, typed text is accepted as is and no
                ' content list is loaded, e.g. "abc" stays "abc" even when no such item exists.
                Dim IsCheck As Boolean
                Dim bDefine As New BLL.Other.Define
                IsCheck = bDefine.isCheckValue(cDefineId)
                If IsCheck = False Then
                    tv.Text = FilterValue
                    Return tv
                End If

                Dim cDefine As New BLL.Other.Define
                Dim oInfos As Model.Other.Define.ContentInfoCollection = cDefine.getContentInfoCollection(cDefineId)
                Dim noInfos As New Model.Other.Define.ContentInfoCollection
                ' Matching is trimmed and case-insensitive against code or value, so typing " c1 "
                ' for an item with code "C1" turns the text into that item's value; the first
                ' match in list order wins.
                For Each oInfo As Model.Other.Define.ContentInfo In oInfos
                    If Trim(oInfo.A03_cCode).ToLower = Trim(FilterValue).ToLower Or Trim(oInfo.A04_cValue).ToLower = Trim(FilterValue).ToLower Then
                        noInfos.Add(oInfo)
                    End If
                Next
                ' No match shows a message and clears the text, so an entry not in the list does
                ' not remain in the control.
                If noInfos.Count = 0 Then
                    Common.Debug.myMsg("非法录入", "提示")
                    tv.Text = ""

                ElseIf noInfos.Count >= 1 Then
                    tv.Text = noInfos(0).A04_cValue
                Else
                    tv.Text = FilterValue
                End If
                Return tv
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Opens the lookup window and returns a TextValue whose Text is the picked item's value;
        ''' Nothing means no pick and leaves the control as it was.
        ''' </summary>
        Private Shared Function DoZoomClick(ByVal FilterValue As String, _
                                          ByVal cDefineId As String) As TextValue
            Try
                Dim oInfo As Model.Other.Define.ContentInfo = ChooseRow(cDefineId, FilterValue)
                If oInfo IsNot Nothing Then
                    Dim tv As New TextValue
                    tv.Text = oInfo.A04_cValue
                    Return tv
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            Return Nothing
        End Function

        Private Shared Sub txtDefine_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim txt As MyTextBox = sender
                Dim cDefineId As String = txt.Tag("cDefineId")
                Dim tv As TextValue = DoEndEdit(txt.Text.Trim, cDefineId)
                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Private Shared Sub txtDefine_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim txt As MyTextBox = sender
                Dim cDefineId As String = txt.Tag("cDefineId")

                Dim tv As TextValue = DoZoomClick(txt.Text.Trim, cDefineId)
                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' Reads input from the grid's CurrentCell, keeps the result on the column and writes the
        ''' text back into that cell, so the column's Text and Value reflect the last edited cell.
        ''' </summary>
        Private Shared Sub colDefine_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim col As DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim cDefineId As String = col.Tag("cDefineId")


                Dim tv As TextValue = DoEndEdit(cell.Value, cDefineId)
                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value
                    cell.Value = col.Text
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
        Private Shared Sub colDefine_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Dim col As DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim cDefineId As String = col.Tag("cDefineId")


                Dim tv As TextValue = DoZoomClick(cell.Value, cDefineId)
                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value
                    ' After a pick the text goes into the active editing control, which must be a
                    ' MyTextBox for the cast to succeed; otherwise the catch shows the message
                    ' after col.Text and col.Value are already set.
                    Dim ec As MyDataGridViewEditingControl = col.DataGridView.EditingControl
                    DirectCast(ec, MyTextBox).Text = col.Text
                End If

            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

    End Class

End Namespace
