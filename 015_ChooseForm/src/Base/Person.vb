' Lets a text box or zoom-style grid column pick an employee from the people the logged-in user
' may see, browsed by department. addHandlers stores the display mode (ShowWay) and the
' CheckPeriod flag in the control's Tag, and each handler reads them back before calling DoEndEdit
' or DoZoomClick. DoEndEdit checks typed input against codes and names, while DoZoomClick opens
' the chooser through ChooseRow. Both return a TextValue whose Text and Value hold the name and
' code in an order set by ShowWay.
Imports Control
Imports Model.Base
Imports Common
Namespace Base
Public Class Person
    ''' <summary>
    ''' Department records become tree nodes for the chooser, and person rows are tied to them
    ''' through the department-code column. The chosen row is mapped back to its person by its index
    ''' in the table, so Nothing comes back on cancel or on a caught exception.
    ''' </summary>
    Public Overloads Shared Function ChooseRow(ByVal FilterValue As String, ByVal CheckPeriod As Boolean) As Model.Base.Person.Info
        Try
            Dim gradeBll As New BLL.Base.GradeBase
            Dim depts As Model.Base.GradeBase.InfoCollection = gradeBll.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
            Dim depInfos As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(depts)
            Dim psns As Model.Base.Person.InfoCollection = DataPower.Power.Create().getPerson(User.LoginInfo.UserName)
            ' The CheckPeriod narrowing happens before the table is built, so table rows and psns
            ' still line up by index.
            If CheckPeriod Then psns = psns.CheckPeriod
            Dim psnTable As DataTable = Common.ConvertData.toTable(psns, GetType(Model.Base.Person.Info))
            Dim psnPN As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PN
            Dim psnPM As Model.Base.Person.Info.PropertyName = Model.Base.Person.Info.PM
            PropertyName.PropertyName.ChangeDataColumnName(psnTable.Columns, psnPN, psnPM)
            Dim PimaryKey As String = GetType(Person).ToString
            Dim pch As New Choose(PimaryKey, ChooseForms.A03_职员编码)
            ' Column names passed here are the renamed PM names, matching the table after
            ' ChangeDataColumnName.
            Dim dr As DataRow = pch.ChooseRow(depInfos, psnTable, psnPM.A03_cDepCode, FilterValue, _
                                                        psnPM.A01_cPsnCode, _
                                                        psnPM.A02_cPsnName)
            If Not dr Is Nothing Then
                Return psns(psnTable.Rows.IndexOf(dr))
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Tag is used as a keyed store; the handlers read ShowWay and CheckPeriod back under these
    ''' same key strings, so they must match. Remove-then-add keeps repeated calls from attaching
    ''' the handlers twice.
    ''' </summary>
    Public Overloads Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ShowWay, ByVal CheckPeriod As Boolean)
        txt.Tag("ShowWay") = ShowWay
        txt.Tag("CheckPeriod") = CheckPeriod
        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick
        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick
    End Sub
    Public Overloads Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ShowWay, ByVal CheckPeriod As Boolean)
        col.Tag("ShowWay") = ShowWay
        col.Tag("CheckPeriod") = CheckPeriod
        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick
        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick
    End Sub
    ''' <summary>
    ''' Matching is trimmed and case-insensitive against either code or name; for example, typing "
    ''' zs01 " matches a person coded "ZS01". No match shows an invalid-input message and clears
    ''' Text and Value, and several matches take the first in collection order. The person list is
    ''' fetched again on every call.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal CheckPeriod As Boolean) As TextValue
        Try
            Dim tv As New TextValue
            If FilterValue = "" Then Return tv
            Dim Infos As Model.Base.Person.InfoCollection = DataPower.Power.Create().getPerson(User.LoginInfo.UserName)
            If CheckPeriod Then Infos = Infos.CheckPeriod
            Dim new_Infos As New Model.Base.Person.InfoCollection
            For Each info As Model.Base.Person.Info In Infos
                If Trim(info.A01_cPsnCode).ToLower = Trim(FilterValue).ToLower Or Trim(info.A02_cPsnName).ToLower = Trim(FilterValue).ToLower Then
                    new_Infos.Add(info)
                End If
            Next
            If new_Infos.Count = 0 Then
                myMsg("非法录入", "提示")
                tv.Text = ""
                tv.Value = ""
            ElseIf new_Infos.Count >= 1 Then
                ' Name mode shows the name and keeps the code as Value; Code mode swaps them. Any
                ' other ShowWay returns the TextValue unfilled.
                If ShowWay = ChooseForm.ShowWay.Name Then
                    tv.Text = new_Infos(0).A02_cPsnName
                    tv.Value = new_Infos(0).A01_cPsnCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    tv.Text = new_Infos(0).A01_cPsnCode
                    tv.Value = new_Infos(0).A02_cPsnName
                End If
            End If
            Return tv
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing on cancel or on a caught exception, so the handler leaves the control as it
    ''' was.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal CheckPeriod As Boolean) As TextValue
        Try

            Dim pInfo As Model.Base.Person.Info = ChooseRow(FilterValue, CheckPeriod)
            If Not pInfo Is Nothing Then
                Dim tv As New TextValue
                If ShowWay = ChooseForm.ShowWay.Name Then
                    tv.Text = pInfo.A02_cPsnName
                    tv.Value = pInfo.A01_cPsnCode
                ElseIf ShowWay = ChooseForm.ShowWay.Code Then
                    tv.Text = pInfo.A01_cPsnCode
                    tv.Value = pInfo.A02_cPsnName
                End If
                Return tv
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TextBox As MyTextBox = CType(sender, MyTextBox)
            ' Tag values come back as Object and are converted implicitly to ShowWay and Boolean.
            Dim ShowWay As ShowWay = TextBox.Tag("ShowWay")
            Dim CheckPeriod As Boolean = TextBox.Tag("CheckPeriod")
            Dim tv As TextValue = DoEndEdit(TextBox.Text.Trim, ShowWay, CheckPeriod)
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
            Dim ShowWay As ShowWay = TextBox.Tag("ShowWay")
            Dim CheckPeriod As Boolean = TextBox.Tag("CheckPeriod")
            Dim tv As TextValue = DoZoomClick(TextBox.Text.Trim, ShowWay, CheckPeriod)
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
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim CheckPeriod As Boolean = col.Tag("CheckPeriod")
            Dim tv As TextValue = DoEndEdit(cell.Value, ShowWay, CheckPeriod)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Writes the resolved text back to the cell; after an invalid entry this clears
                ' the cell.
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
            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim CheckPeriod As Boolean = col.Tag("CheckPeriod")
            Dim tv As TextValue = DoZoomClick(cell.Value, ShowWay, CheckPeriod)
            If Not tv Is Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Unlike the end-edit path, the chosen text goes to the grid's editing control,
                ' cast to MyDataGridViewEditingControl, instead of the cell value.
                Dim edor As MyDataGridViewEditingControl = CType(col.DataGridView.EditingControl, MyDataGridViewEditingControl)
                edor.Text = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
End Namespace
