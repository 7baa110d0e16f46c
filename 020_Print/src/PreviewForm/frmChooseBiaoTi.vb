' Lets the user pick which columns of ReportMember.dtBiaoTi to show and set each one's alias,
' width, font size, alignment and number format, then compute each column's left position. The
' item list is built from the table's columns when the form is constructed, and Load copies it
' into BK before binding it to dg1. The grid binds the name, alias and show fields, while the
' other controls edit the item in the current row. Any change to width or visibility re-runs
' LayoutLabel. Cancel copies the BK values back into the live items; OK keeps the edits.
Imports System.ComponentModel

Namespace PreviewForm
Friend Class frmChooseBiaoTi

    ''' <summary>
    ''' Holds the value copies made at Load. It is reordered in step with _BiaoTiInfos, so position
    ''' i in both lists always refers to the same column, which ComeBack relies on.
    ''' </summary>
    Private BK As New Model.BiaoTiInfoCollection
    ''' <summary>
    ''' Filled by a field initializer, so the list already exists when Load runs BackUp.
    ''' </summary>
    Private _BiaoTiInfos As Model.BiaoTiInfoCollection = getBiaoTiInfoCollection()
    Public ReadOnly Property BiaoTiInfos() As Model.BiaoTiInfoCollection
        Get
            Return _BiaoTiInfos
        End Get
    End Property

    ''' <summary>
    ''' Makes one item per table column, or an empty list when ReportMember.ExistBiaoTi is false.
    ''' Every item starts hidden and 100 wide, so the third column (index 2) gets left 200. Only
    ''' columns typed Double are marked for number formatting.
    ''' </summary>
    Private Function getBiaoTiInfoCollection() As Model.BiaoTiInfoCollection
        Dim re As New Model.BiaoTiInfoCollection
        If Not ReportMember.ExistBiaoTi Then Return re
        With ReportMember.dtBiaoTi
            Dim col As DataColumn, index As Integer
            Dim obj As Model.BiaoTiInfo
            For Each col In .Columns
                index = .Columns.IndexOf(col)
                obj = New Model.BiaoTiInfo
                obj.A03_cColumnName = col.ColumnName
                obj.A04_cColumnByName = col.ColumnName
                obj.A05_iLeft = index * 100
                obj.A06_iWidth = 100
                obj.A07_iFontSize = 9
                obj.A08_iAlign = 0
                obj.A09_iNumberDefinition = 4
                obj.A10_cNumberFormat = ""
                obj.A11_bShow = False
                obj.A12_bDouble = col.DataType Is GetType(Double)
                obj.lbl.Left = index * 100
                obj.lbl.Width = 100
                obj.lbl.BorderStyle = BorderStyle.FixedSingle
                obj.lbl.TextAlign = ContentAlignment.MiddleCenter

                re.Add(obj)
            Next
        End With
        Return re
    End Function

    Private Sub RefreshData()
        ' With auto-generation off, only the three designer columns appear. Their bindings use the
        ' property names from Model.BiaoTiInfo.PN.
        dg1.AutoGenerateColumns = False
        With Model.BiaoTiInfo.PN
            cl_项目名称.DataPropertyName = .A03_cColumnName
            cl_项目别名.DataPropertyName = .A04_cColumnByName
            cl_显示.DataPropertyName = .A11_bShow
        End With
        dg1.DataSource = _BiaoTiInfos
    End Sub

    ''' <summary>
    ''' Copies every editable value except A12_bDouble. ComeBack matches items by position, so BK
    ''' must be filled before any reordering.
    ''' </summary>
    Private Sub BackUp()
        BK.Clear()
        For Each obj As Model.BiaoTiInfo In _BiaoTiInfos
            Dim b As New Model.BiaoTiInfo
            b.A03_cColumnName = obj.A03_cColumnName
            b.A04_cColumnByName = obj.A04_cColumnByName
            b.A05_iLeft = obj.A05_iLeft
            b.A06_iWidth = obj.A06_iWidth
            b.A07_iFontSize = obj.A07_iFontSize
            b.A08_iAlign = obj.A08_iAlign
            b.A09_iNumberDefinition = obj.A09_iNumberDefinition
            b.A10_cNumberFormat = obj.A10_cNumberFormat
            b.A11_bShow = obj.A11_bShow
            BK.Add(b)
        Next
    End Sub
    ''' <summary>
    ''' Writes the saved values back into the existing objects rather than swapping the list, so the
    ''' bound grid and any caller holding BiaoTiInfos see the restored values.
    ''' </summary>
    Private Sub ComeBack()
        Dim obj As Model.BiaoTiInfo, bk1 As Model.BiaoTiInfo
        For index As Integer = 0 To _BiaoTiInfos.Count - 1
            obj = _BiaoTiInfos.Item(index)
            bk1 = BK(index)
            obj.A03_cColumnName = bk1.A03_cColumnName
            obj.A04_cColumnByName = bk1.A04_cColumnByName
            obj.A05_iLeft = bk1.A05_iLeft
            obj.A06_iWidth = bk1.A06_iWidth
            obj.A07_iFontSize = bk1.A07_iFontSize
            obj.A08_iAlign = bk1.A08_iAlign
            obj.A09_iNumberDefinition = bk1.A09_iNumberDefinition
            obj.A10_cNumberFormat = bk1.A10_cNumberFormat
            obj.A11_bShow = bk1.A11_bShow
        Next
    End Sub

    Private Sub frmChooseBiaoTi_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Call BackUp()
        Call RefreshData()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnSelectAll.Click
        For Each obj As Model.BiaoTiInfo In _BiaoTiInfos
            obj.A11_bShow = True
        Next
        ' Visibility changes the left positions of the following columns, so the layout is
        ' recomputed before the grid is redrawn.
        LayoutLabel()
        dg1.Refresh()
    End Sub

    Private Sub btnSelectNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnSelectNo.Click
        For Each obj As Model.BiaoTiInfo In _BiaoTiInfos
            obj.A11_bShow = False
        Next
        LayoutLabel()
        dg1.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnCancel.Click
        ' Restores the values before closing, so a cancelled dialog leaves BiaoTiInfos as it was
        ' at Load.
        ComeBack()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loading the editors fires their TextChanged handlers. Those handlers write the same values
    ''' back into curobj, and for txtWidth they also re-run LayoutLabel. The number editors are
    ''' enabled only for Double columns.
    ''' </summary>
    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        If dg1.CurrentRow Is Nothing Then Exit Sub
        Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
        cboDefinition.Enabled = curobj.A12_bDouble
        cboFormat.Enabled = curobj.A12_bDouble
        cboDefinition.Text = curobj.A09_iNumberDefinition
        ' An empty format is shown as the fixed placeholder text, which cboFormat_TextChanged
        ' turns back into an empty string.
        If curobj.A10_cNumberFormat = "" Then
            cboFormat.Text = "无"
        Else
            cboFormat.Text = curobj.A10_cNumberFormat
        End If
        txtWidth.Text = curobj.A06_iWidth
        cboAlign.SelectedIndex = curobj.A08_iAlign
        txtFontSize.Text = curobj.A07_iFontSize
    End Sub

    Private Sub cboDefinition_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefinition.TextChanged
        If dg1.CurrentRow Is Nothing Then
            Exit Sub
        Else
            Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
            ' Text that isn't a number falls back to the default of 4 used at creation.
            If IsNumeric(cboDefinition.Text) Then
                curobj.A09_iNumberDefinition = cboDefinition.Text
            Else
                curobj.A09_iNumberDefinition = 4
            End If
        End If
    End Sub

    Private Sub cboFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormat.TextChanged
        If dg1.CurrentRow Is Nothing Then
            Exit Sub
        Else
            Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
            If cboFormat.Text = "无" Then
                curobj.A10_cNumberFormat = ""
            Else
                curobj.A10_cNumberFormat = cboFormat.Text
            End If
        End If
    End Sub

    Private Sub txtWidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        ' Text that isn't a number, or outside 0 to 1000, is reset to 100. That reset raises
        ' TextChanged again, and the handler re-enters with a valid value. The string is compared
        ' to the numbers after conversion to a number.
        If IsNumeric(txtWidth.Text) = False Then
            txtWidth.Text = 100 : txtWidth.SelectAll()
        ElseIf txtWidth.Text < 0 Or txtWidth.Text > 1000 Then
            txtWidth.Text = 100 : txtWidth.SelectAll()
        End If
        If dg1.CurrentRow Is Nothing Then
        Else
            Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
            curobj.A06_iWidth = txtWidth.Text
            LayoutLabel()
        End If
    End Sub
    ''' <summary>
    ''' Sets each item's left to the total width of the visible items up to and including it, minus
    ''' its own width. For widths 100, 80 and 120 all shown, the lefts are 0, 100 and 180. If the
    ''' middle one is hidden, they become 0, 20 and 100. Hidden items still get a value.
    ''' </summary>
    Public Sub LayoutLabel()
        For index As Integer = 0 To _BiaoTiInfos.Count - 1
            Dim obj As Model.BiaoTiInfo = _BiaoTiInfos.Item(index)
            obj.A05_iLeft = getWidthTotal(index) - obj.A06_iWidth
        Next
    End Sub
    ''' <summary>
    ''' Adds up the widths of shown items from index 0 through Modelindex inclusive, so the item's
    ''' own width counts only when it is shown.
    ''' </summary>
    Private Function getWidthTotal(ByVal Modelindex As Integer) As Integer
        Dim iw As Integer
        For index As Integer = 0 To Modelindex
            If _BiaoTiInfos(index).A11_bShow = True Then
                iw += _BiaoTiInfos(index).A06_iWidth
            End If
        Next
        Return iw
    End Function
    Private Sub cboAlign_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAlign.TextChanged
        If dg1.CurrentRow Is Nothing Then Exit Sub
        Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
        ' Stores the list position of the alignment, matching what CellEnter loads into
        ' SelectedIndex.
        curobj.A08_iAlign = cboAlign.SelectedIndex
    End Sub

    Private Sub dg1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellValueChanged
        ' Only the show checkbox affects layout, so other cell edits skip the recalculation.
        If dg1.Columns(e.ColumnIndex) Is cl_显示 Then
            LayoutLabel()
        End If
    End Sub

    Private Sub txtFontSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFontSize.TextChanged
        If IsNumeric(txtFontSize.Text) = False Then
            txtFontSize.Text = 9 : txtFontSize.SelectAll()
        ElseIf txtFontSize.Text < 1 Or txtFontSize.Text > 50 Then
            txtFontSize.Text = 9 : txtFontSize.SelectAll()
        End If
        If dg1.CurrentRow Is Nothing Then
            Exit Sub
        Else
            Dim curobj As Model.BiaoTiInfo = dg1.CurrentRow.DataBoundItem
            curobj.A07_iFontSize = txtFontSize.Text
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four move buttons and picks the branch by sender.Name. Each move is
    ''' applied to both lists at the same index to keep BK aligned.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click, btnPrevious.Click, btnNext.Click, btnLast.Click
        If dg1.CurrentRow Is Nothing Then Exit Sub
        Dim curObj As Model.BiaoTiInfo
        Dim bk1 As Model.BiaoTiInfo
        Dim PK_order, index As Integer
        PK_order = dg1.CurrentRow.Index
        curObj = _BiaoTiInfos(PK_order)
        bk1 = BK(PK_order)
        Select Case sender.Name
            Case btnFirst.Name
                _BiaoTiInfos.Remove(curObj)
                _BiaoTiInfos.Insert(0, curObj)
                BK.Remove(bk1)
                BK.Insert(0, bk1)

            Case btnPrevious.Name
                index = _BiaoTiInfos.IndexOf(curObj)
                ' Moving up from the first row does nothing.
                If index > 0 Then
                    index -= 1
                    _BiaoTiInfos.Remove(curObj)
                    _BiaoTiInfos.Insert(index, curObj)
                    BK.Remove(bk1)
                    BK.Insert(index, bk1)
                End If

            Case btnNext.Name
                index = _BiaoTiInfos.IndexOf(curObj)
                If index < _BiaoTiInfos.Count - 1 Then
                    index += 1
                    ' A move into the last slot goes through the btnLast branch by a recursive
                    ' call. That call rebinds and re-lays out on its own, and this call then does
                    ' the same again.
                    If index = _BiaoTiInfos.Count - 1 Then
                        btnFirst_Click(btnLast, New EventArgs)
                    Else
                        _BiaoTiInfos.Remove(curObj)
                        _BiaoTiInfos.Insert(index, curObj)
                        BK.Remove(bk1)
                        BK.Insert(index, bk1)
                    End If
                End If

            Case btnLast.Name
                _BiaoTiInfos.Remove(curObj)
                _BiaoTiInfos.Add(curObj)
                BK.Remove(bk1)
                BK.Add(bk1)
        End Select
        Dim curIndex As Integer = dg1.CurrentCell.ColumnIndex
        ' Clearing and resetting DataSource makes the grid show the new order. The loop then
        ' reselects the moved item in the column that was current.
        dg1.DataSource = Nothing
        dg1.DataSource = _BiaoTiInfos
        For Each row As DataGridViewRow In dg1.Rows
            If row.DataBoundItem Is curObj Then
                dg1.CurrentCell = row.Cells(curIndex)
            End If
        Next
        ' Left positions depend on order, so they are recomputed after every move.
        LayoutLabel()
    End Sub

End Class
End Namespace
