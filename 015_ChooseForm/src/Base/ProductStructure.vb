' Resolves user input to product structure (PSInfo) records for a MyTextBox or a
' DataGridViewZoomColumn, in one of two ways: an exact code or name match when editing ends, or a
' chooser dialog on zoom click. addHandlers stores the ShowWay in the control's Tag and wires both
' events. Each handler reads ShowWay back, calls DoEndEdit or DoZoomClick, and copies the returned
' TextValue into the control. DoZoomClick goes through ChooseRow, which loads every record into a
' table and shows it in a Choose dialog. Exceptions at each level become a message box, not a
' thrown error.
Imports Common
Imports Model

Namespace Base
    Public Class ProductStructure
        ''' <summary>
        ''' Returns the record the user picks in the dialog. It returns Nothing if the user picks no
        ''' row or if any step throws, because control then reaches End Function with no Return.
        ''' </summary>
        Public Shared Function ChooseRow(ByVal FilterValue As String) As Model.Base.ProductStructure.PSInfo
            Try

                Dim BLL As New BLL.Base.ProductStructure
                Dim GradeBase As New BLL.Base.GradeBase
                Dim GradeInfoCollection As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(GradeBase.getInfoCollection(Constant.GradeBaseType.A07_存货分类))

                Dim cl As Model.Base.ProductStructure.PSInfoCollection = BLL.getPSInfoCollection
                Dim dt As DataTable = Common.ConvertData.toTable(cl, GetType(Model.Base.ProductStructure.PSInfo))

                Dim pn As Model.Base.ProductStructure.PSInfo.PropertyName = Model.Base.ProductStructure.PSInfo.PN
                Dim pm As Model.Base.ProductStructure.PSInfo.PropertyName = Model.Base.ProductStructure.PSInfo.PM

                ' The Choose call below names its columns with pm properties, so the table's
                ' columns are adjusted with pn and pm before the dialog opens.
                PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)

                ' cFrmId is the full type name, which Choose uses as the key for saved form and
                ' grid settings. A non-empty BaseId makes Choose call its base constructor with
                ' True.
                Dim cFrmId As String = GetType(ProductStructure).ToString
                Dim BaseId As String = ChooseForms.A19_产品编码

                Dim dr As DataRow = New Choose(cFrmId, BaseId).ChooseRow(GradeInfoCollection, dt, pm.A06_cPSPCCode, FilterValue, pm.A02_cPSPCode, pm.A03_cPSPAddCode, pm.A04_cPSPName)
                If dr IsNot Nothing Then
                    ' The picked row is mapped back to a record by its position. For example, if
                    ' the user picks the fourth row, IndexOf gives 3 and cl(3) is returned.
                    Return cl(dt.Rows.IndexOf(dr))
                End If

            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function


        ''' <summary>
        ''' Removing the handlers before adding them keeps a repeated call on the same box from
        ''' firing each handler twice. Tag must already hold an object with an Item indexer.
        ''' </summary>
        Public Shared Sub addHandlers(ByVal txt As Control.MyTextBox, ByVal ShowWay As ShowWay)
            txt.Tag.Item("ShowWay") = ShowWay
            RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
            RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
            AddHandler txt.EndEdit, AddressOf txt_EndEdit
            AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
        End Sub

        ''' <summary>
        ''' Same wiring for a grid column. The handlers find the cell through the grid's
        ''' CurrentCell.
        ''' </summary>
        Public Shared Sub addHandlers(ByVal col As Control.DataGridViewZoomColumn, ByVal ShowWay As ShowWay)
            col.Tag.Item("ShowWay") = ShowWay
            RemoveHandler col.EndEdit, AddressOf col_EndEdit
            RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
            AddHandler col.EndEdit, AddressOf col_EndEdit
            AddHandler col.ZoomClick, AddressOf col_ZoomClick
        End Sub

        ''' <summary>
        ''' Matches trimmed, lower-cased input exactly against the code or the name. For example, "
        ''' ABC " matches code "abc". An empty result clears the control. With ShowWay.Name, Text
        ''' gets the name and Value the Id. With ShowWay.Code, Text gets A01_Id and Value the name.
        ''' Any other ShowWay returns an empty TextValue.
        ''' </summary>
        Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
            Try

                Dim tv As New TextValue
                ' Empty input returns a default TextValue without loading any records.
                If FilterValue = "" Then Return tv


                Dim BLL As New BLL.Base.ProductStructure
                Dim cl As Model.Base.ProductStructure.PSInfoCollection = BLL.getPSInfoCollection
                Dim cle As New Model.Base.ProductStructure.PSInfoCollection
                For Each el As Model.Base.ProductStructure.PSInfo In cl
                    If Trim(el.A02_cPSPCode).ToLower = Trim(FilterValue).ToLower Or Trim(el.A04_cPSPName).ToLower = Trim(FilterValue).ToLower Then
                        cle.Add(el)
                    End If
                Next

                ' No match shows an error message and blanks both Text and Value, so the caller
                ' clears what the user typed.
                If cle.Count = 0 Then
                    Common.Debug.myMsg("非法录入", "提示")
                    tv.Text = ""
                    tv.Value = ""
                ElseIf cle.Count >= 1 Then
                    ' When several records share the code or name, the first one in collection
                    ' order wins.
                    If ShowWay = ChooseForm.ShowWay.Name Then
                        tv.Text = cle(0).A04_cPSPName
                        tv.Value = cle(0).A01_Id
                    ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                        tv.Text = cle(0).A01_Id
                        tv.Value = cle(0).A04_cPSPName
                    End If
                End If

                Return tv

            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' The current text becomes the dialog's filter. If nothing is chosen the result is
        ''' Nothing, and the calling handlers then leave the control as it is.
        ''' </summary>
        Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay) As TextValue
            Try

                Dim el As Model.Base.ProductStructure.PSInfo = ChooseRow(FilterValue)
                If el IsNot Nothing Then
                    Dim tv As New TextValue
                    If ShowWay = ChooseForm.ShowWay.Name Then
                        tv.Text = el.A04_cPSPName
                        tv.Value = el.A01_Id
                    ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                        tv.Text = el.A01_Id
                        tv.Value = el.A04_cPSPName
                    End If

                    Return tv
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try


        End Function

        Private Shared Sub txt_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try

                Dim txt As Control.MyTextBox = sender
                ' This relies on addHandlers having stored ShowWay in Tag. Without it, the
                ' conversion here fails and only a message is shown.
                Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")

                ' tv is Nothing only when DoEndEdit caught an exception.
                Dim tv As TextValue = DoEndEdit(txt.Text.Trim, ShowWay)
                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If

            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        Private Shared Sub txt_ZoomClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try

                Dim txt As Control.MyTextBox = sender
                Dim ShowWay As ShowWay = txt.Tag.Item("ShowWay")

                Dim tv As TextValue = DoZoomClick(txt.Text.Trim, ShowWay)
                If tv IsNot Nothing Then
                    txt.Text = tv.Text
                    txt.Value = tv.Value
                End If


            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

        Private Shared Sub col_EndEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try

                Dim col As Control.DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")

                ' cell.Value is converted to String implicitly to serve as the filter.
                Dim tv As TextValue = DoEndEdit(cell.Value, ShowWay)
                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value

                    ' Writing the result back to the cell makes the grid show the resolved text.
                    cell.Value = col.Text
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try

        End Sub

        Private Shared Sub col_ZoomClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try

                Dim col As Control.DataGridViewZoomColumn = sender
                Dim cell As DataGridViewCell = col.DataGridView.CurrentCell
                Dim ShowWay As ShowWay = col.Tag.Item("ShowWay")

                Dim tv As TextValue = DoZoomClick(cell.Value, ShowWay)
                If tv IsNot Nothing Then
                    col.Text = tv.Text
                    col.Value = tv.Value

                    ' The cell is being edited, so the chosen text goes into the active editing
                    ' control, which must be castable to MyTextBox.
                    Dim txt As Control.MyDataGridViewEditingControl = col.DataGridView.EditingControl
                    CType(txt, Control.MyTextBox).Text = col.Text
                End If


            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
    End Class
End Namespace
