' Lets the user pick a cash or bank account of the A05_科目档案 grade-base type, either in a MyTextBox
' or in a DataGridViewZoomColumn. addHandlers stores the display mode and the parent-selection
' flag in the control's Tag and wires its EndEdit and ZoomClick events, so it must be called
' before either event fires. EndEdit resolves typed text by an exact code or name match in
' DoEndEdit. ZoomClick opens a chooser through ChooseRow and checks the pick in DoZoomClick. Both
' paths return a TextValue that the handler copies into the control, or Nothing, which leaves the
' control unchanged.
Imports Model.Base.GradeBase
Imports Model.Constant.GradeBaseType
Imports BLL.Base
Imports Common


Imports Common.ConvertData
Imports Common.PropertyName

Imports Model.Constant
Imports Common.FormSetting
Imports Common.DataGridSetting


Imports Control
Imports Control.MyTreeView



Namespace Base
Public Class CashBank

    ''' <summary>
    ''' Used only by ChooseRow; DoEndEdit creates its own GradeBase instance.
    ''' </summary>
    Private Shared bll As New BLL.Base.GradeBase


    ''' <summary>
    ''' Loads the cash and bank accounts, shows them in a chooser filtered by FilterValue, and
    ''' returns the Info behind the chosen row, or Nothing on cancel or error.
    ''' </summary>
    Public Shared Function ChooseRow(ByVal FilterValue As String) As Info

        Try
            Dim GradeBaseTypeStr As String

            GradeBaseTypeStr = A05_科目档案

            Dim Infos As Model.Base.GradeBase.InfoCollection
            Infos = bll.getInfoCollection(GradeBaseTypeStr)
            ' Keeps only cash and bank accounts, the same set that DoEndEdit matches against, so
            ' typed and picked values come from one list.
            Infos = Infos.byCashBank(True)
            Dim GradeInfos As GradeInfoCollection
            GradeInfos = ConvertData.Control.GradeInfo.toGradeInfos(Infos)

            Dim PN_ As Info.PropertyName = Info.PN
            Dim PM_ As Info.PropertyName = Info.PM

            Dim tb As DataTable

            tb = toTable(Infos, GetType(Info))

            ' Columns are removed by their property names, so this must run before
            ' ChangeDataColumnName; after renaming, the PN_ lookups would no longer find them.
            tb.Columns.Remove(tb.Columns(PN_.A01_Id))
            tb.Columns.Remove(tb.Columns(PN_.A02_cGradeBaseType))
            tb.Columns.Remove(tb.Columns(PN_.A07_iKeMuBalance))
            tb.Columns.Remove(tb.Columns(PN_.A08_iKeMuBalance2))
            tb.Columns.Remove(tb.Columns(PN_.A09_bKeMuBalanceWay))
            tb.Columns.Remove(tb.Columns(PN_.A10_bCashBank))

            PropertyName.PropertyName.ChangeDataColumnName(tb.Columns, PN_, PM_)

            Dim ChooseFormKey As String

            ' The full type name is passed as the chooser's key.
            ChooseFormKey = GetType(CashBank).ToString()

            Dim cls As New Choose(ChooseFormKey, ChooseForms.A21_科目编码)

            Dim row As DataRow
            Dim selectedInfo As Info

            ' Passes the tree data, the table, the renamed code column and the code and name
            ' column names, and receives the chosen DataRow or Nothing.
            row = cls.ChooseRow(GradeInfos, tb, PM_.A03_cCode, FilterValue, New String() {PM_.A03_cCode, PM_.A04_cName})
            If row IsNot Nothing Then
                ' Maps the row back by position, which relies on tb holding one row per Info in
                ' the same order as Infos.
                selectedInfo = Infos(tb.Rows.IndexOf(row))
                Return selectedInfo
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function



    ''' <summary>
    ''' Removing before adding keeps repeated calls from attaching the same handler twice, because
    ''' RemoveHandler on an unattached handler does nothing.
    ''' </summary>
    Public Shared Sub addHandlers(ByVal txt As MyTextBox, ByVal ShowWay As ShowWay, ByVal AbleSelectParent As Boolean)

        txt.Tag("ShowWay") = ShowWay
        txt.Tag("AbleSelectParent") = AbleSelectParent

        RemoveHandler txt.EndEdit, AddressOf txt_EndEdit
        RemoveHandler txt.ZoomClick, AddressOf txt_ZoomClick

        AddHandler txt.EndEdit, AddressOf txt_EndEdit
        AddHandler txt.ZoomClick, AddressOf txt_ZoomClick


    End Sub
    Public Shared Sub addHandlers(ByVal col As DataGridViewZoomColumn, ByVal ShowWay As ShowWay, ByVal AbleSelectParent As Boolean)

        col.Tag("ShowWay") = ShowWay
        col.Tag("AbleSelectParent") = AbleSelectParent

        RemoveHandler col.EndEdit, AddressOf col_EndEdit
        RemoveHandler col.ZoomClick, AddressOf col_ZoomClick

        AddHandler col.EndEdit, AddressOf col_EndEdit
        AddHandler col.ZoomClick, AddressOf col_ZoomClick

    End Sub


    ''' <summary>
    ''' Resolves typed text against the cash and bank accounts and returns a TextValue. On an
    ''' exception it shows the message and returns Nothing.
    ''' </summary>
    Private Shared Function DoEndEdit(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal AbleSelectParent As Boolean) As TextValue

        Try

            Dim b As New TextValue
            ' Empty input returns a TextValue with no fields set, and no lookup or message
            ' happens.
            If FilterValue = "" Then
                Return b
            End If

            Dim bll As New BLL.Base.GradeBase
            Dim GradeBaseTypeStr As String

            GradeBaseTypeStr = A05_科目档案

            Dim Infos, InfosTmp As Model.Base.GradeBase.InfoCollection
            Infos = bll.getInfoCollection(GradeBaseTypeStr)
            Infos = Infos.byCashBank(True)
            InfosTmp = New Model.Base.GradeBase.InfoCollection

            Dim item As Model.Base.GradeBase.Info
            For Each item In Infos
                ' An item is kept when its trimmed code or name equals the input, ignoring case,
                ' and it is a leaf unless parents are allowed. For example, " 1001 " matches code
                ' "1001".
                If Not (Trim(item.A03_cCode).ToLower = Trim(FilterValue).ToLower) And Not (Trim(item.A04_cName).ToLower = Trim(FilterValue).ToLower) Then
                ElseIf Not AbleSelectParent And Not item.A06_bEnd Then
                Else
                    InfosTmp.Add(item)
                End If
            Next


            ' No match clears both Text and Value, so the control is emptied as well as warned
            ' about.
            If InfosTmp.Count = 0 Then
                myMsg("非法录入", "提示")
                b.Text = ""
                b.Value = ""
            ElseIf InfosTmp.Count >= 1 Then
                ' With several matches the first one wins. Name mode shows the name and stores the
                ' code; Code mode shows the code and stores the name.
                If ShowWay = ShowWay.Name Then
                    b.Text = InfosTmp(0).A04_cName
                    b.Value = InfosTmp(0).A03_cCode

                ElseIf ShowWay = ShowWay.Code Then
                    b.Text = InfosTmp(0).A03_cCode
                    b.Value = InfosTmp(0).A04_cName
                End If
            End If

            Return b

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    ''' <summary>
    ''' Opens the chooser with the current text as its filter. It returns a filled TextValue only
    ''' for an allowed pick, and Nothing on cancel, on a rejected parent or on error.
    ''' </summary>
    Private Shared Function DoZoomClick(ByVal FilterValue As String, ByVal ShowWay As ShowWay, ByVal AbleSelectParent As Boolean) As TextValue

        Try

            Dim GradeBaseTypeStr As String

            GradeBaseTypeStr = A05_科目档案


            Dim selectedInfo As Info = ChooseRow(FilterValue)

            ' A leaf account is always accepted; a parent account is accepted only when
            ' AbleSelectParent is True.
            If selectedInfo IsNot Nothing AndAlso (AbleSelectParent Or selectedInfo.A06_bEnd) Then

                Dim b As New TextValue

                If ShowWay = ShowWay.Name Then
                    If AbleSelectParent Or selectedInfo.A06_bEnd Then
                        b.Text = selectedInfo.A04_cName
                        b.Value = selectedInfo.A03_cCode
                    End If

                ElseIf ShowWay = ShowWay.Code Then
                    If AbleSelectParent Or selectedInfo.A06_bEnd Then
                        b.Text = selectedInfo.A03_cCode
                        b.Value = selectedInfo.A04_cName
                    End If
                End If

                Return b
            ElseIf selectedInfo IsNot Nothing Then
                ' A parent account chosen when parents are not allowed returns Nothing, so the
                ' control keeps its text.
                myMsg("非法录入", "提示")
            End If


        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try

    End Function

    Private Shared Sub txt_EndEdit(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim txt As MyTextBox = sender

            ' These Tag values exist only after addHandlers has set them.
            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim AbleSelectParent As Boolean = txt.Tag("AbleSelectParent")
            Dim tv As TextValue = DoEndEdit(txt.Text.Trim(), ShowWay, AbleSelectParent)


            If tv IsNot Nothing Then
                txt.Text = tv.Text
                txt.Value = tv.Value
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Shared Sub txt_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim txt As MyTextBox = sender

            Dim ShowWay As ShowWay = txt.Tag("ShowWay")
            Dim AbleSelectParent As Boolean = txt.Tag("AbleSelectParent")
            Dim tv As TextValue = DoZoomClick(txt.Text.Trim(), ShowWay, AbleSelectParent)

            If tv IsNot Nothing Then
                txt.Text = tv.Text
                txt.Value = tv.Value
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Shared Sub col_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim col As DataGridViewZoomColumn = sender
            ' The column event carries no cell, so the grid's current cell is taken as the one
            ' being edited.
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim AbleSelectParent As Boolean = col.Tag("AbleSelectParent")
            Dim tv As TextValue = DoEndEdit(cell.Value, ShowWay, AbleSelectParent)

            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' The cell stores the display text, while the code or name counterpart stays in
                ' col.Value.
                cell.Value = col.Text
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try


    End Sub


    Private Shared Sub col_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim col As DataGridViewZoomColumn = sender
            Dim cell As DataGridViewCell = col.DataGridView.CurrentCell

            Dim ShowWay As ShowWay = col.Tag("ShowWay")
            Dim AbleSelectParent As Boolean = col.Tag("AbleSelectParent")
            Dim tv As TextValue = DoZoomClick(cell.Value, ShowWay, AbleSelectParent)


            If tv IsNot Nothing Then
                col.Text = tv.Text
                col.Value = tv.Value
                ' Writes to the editing control instead of the cell. If the grid is not in edit
                ' mode, or its editor is not a MyDataGridViewEditingControl, the exception is
                ' caught and shown below.
                Dim DataGridViewEditingControl As MyDataGridViewEditingControl = col.DataGridView.EditingControl
                DataGridViewEditingControl.Text = col.Text
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try


    End Sub


End Class
End Namespace
