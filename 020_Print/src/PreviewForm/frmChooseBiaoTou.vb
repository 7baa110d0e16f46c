' A form for choosing which BiaoTou entries to show and for setting each entry's alias, decimal
' places and number format. It edits a collection built from the columns of
' ReportMember.dtBiaoTou. On load it snapshots the editable fields into a backup, then binds the
' grid to the live collection, so checkbox edits and the two combo boxes write straight into the
' bound entries. Cancel copies the snapshot back by position, undoing those edits, while OK keeps
' them. Callers read the result through BiaoTouInfos.
Imports Print.Model

Namespace PreviewForm
Friend Class frmChooseBiaoTou
    ''' <summary>
    ''' Holds the snapshot taken by BackUp. ComeBack restores from it by index, so _BiaoTouInfos
    ''' must keep the same count and order between load and cancel.
    ''' </summary>
    Private BK As BiaoTouInfoCollection = New BiaoTouInfoCollection()

    ''' <summary>
    ''' Built once, when the form instance is created, from ReportMember's table at that moment.
    ''' </summary>
    Private _BiaoTouInfos As BiaoTouInfoCollection = getBiaoTouInfoCollection()
    Public ReadOnly Property BiaoTouInfos() As BiaoTouInfoCollection
        Get
            Return _BiaoTouInfos
        End Get
    End Property

    ''' <summary>
    ''' Creates one entry per column of ReportMember.dtBiaoTou, or an empty collection when
    ''' ExistBiaoTou is False. Each entry starts hidden, with 4 decimal places and no format.
    ''' </summary>
    Private Function getBiaoTouInfoCollection() As BiaoTouInfoCollection
        Dim r As New BiaoTouInfoCollection
        If ReportMember.ExistBiaoTou = False Then Return r

        Dim d As DataTable = ReportMember.dtBiaoTou
        Dim c As DataColumn
        For Each c In d.Columns
            Dim ti As BiaoTouInfo = New BiaoTouInfo
            ti.A03_cColumnName = c.ColumnName
            ti.A04_cColumnByName = c.ColumnName & ":"
            ' Rnd returns a value in [0,1), so left and top fall between 10 and just under 110;
            ' for example, Rnd 0.5 gives 60.
            ti.A05_iLeft = 100 * Rnd() + 10
            ti.A06_iTop = 100 * Rnd() + 10
            ti.A07_iWidth = 100
            ti.A08_iHeight = 25
            ti.A09_iFontSize = 9
            ti.A13_iNumberDefinition = 4
            ti.A14_cNumberFormat = ""
            ti.A15_bShow = False
            ' Only Double columns are flagged, and dg1_CellEnter uses this flag to enable the two
            ' combo boxes.
            ti.A16_bDouble = c.DataType Is GetType(Double)
            With ti.lbl
                .AutoSize = False
            End With
            r.Add(ti)
        Next
        Return r
    End Function

    Private Sub RefreshData()
        ' Automatic columns are off, so only the designer columns appear, each bound by the
        ' property name taken from BiaoTouInfo.PN.
        dg1.AutoGenerateColumns = False

        With BiaoTouInfo.PN
            cl_项目名称.DataPropertyName = .A03_cColumnName
            cl_项目别名.DataPropertyName = .A04_cColumnByName
            cl_显示.DataPropertyName = .A15_bShow
        End With
        dg1.DataSource = _BiaoTouInfos
    End Sub

    ''' <summary>
    ''' Copies only the five fields this form can change; position, size and font size are not kept.
    ''' </summary>
    Private Sub BackUp()
        BK.Clear()
        Dim ti, k As BiaoTouInfo
        For Each ti In _BiaoTouInfos
            k = New BiaoTouInfo
            k.A03_cColumnName = ti.A03_cColumnName
            k.A04_cColumnByName = ti.A04_cColumnByName
            k.A13_iNumberDefinition = ti.A13_iNumberDefinition
            k.A14_cNumberFormat = ti.A14_cNumberFormat
            k.A15_bShow = ti.A15_bShow
            BK.Add(k)
        Next
    End Sub

    ''' <summary>
    ''' Writes the saved values back into the existing objects rather than replacing them, so any
    ''' reference to the collection sees the restored state.
    ''' </summary>
    Private Sub ComeBack()
        Dim ti, k As BiaoTouInfo
        For I As Integer = 0 To _BiaoTouInfos.Count - 1
            ti = _BiaoTouInfos.Item(I)      '保存后的数据
            k = BK.Item(I)                  '原始数据
            ti.A15_bShow = k.A15_bShow
            ti.A04_cColumnByName = k.A04_cColumnByName
            ti.A03_cColumnName = k.A03_cColumnName
            ti.A14_cNumberFormat = k.A14_cNumberFormat
            ti.A13_iNumberDefinition = k.A13_iNumberDefinition
        Next
    End Sub

    Private Sub frmChooseBiaoTou_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BackUp()
        RefreshData()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim ti As BiaoTouInfo
        For Each ti In _BiaoTouInfos
            ti.A15_bShow = True
        Next
        ' Repaints the grid so the changed checkboxes become visible.
        dg1.Refresh()
    End Sub

    Private Sub btnSelectNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNo.Click
        Dim ti As BiaoTouInfo
        For Each ti In _BiaoTouInfos
            ti.A15_bShow = False
        Next
        dg1.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ComeBack()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the current row into the combo boxes. Setting their Text raises the TextChanged
    ''' handlers below, which write the same values back to that row.
    ''' </summary>
    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        If dg1.CurrentRow Is Nothing = False Then
            Dim k As BiaoTouInfo = dg1.CurrentRow.DataBoundItem
            cboDefinition.Enabled = k.A16_bDouble
            cboFormat.Enabled = k.A16_bDouble
            cboDefinition.Text = k.A13_iNumberDefinition
            ' An empty format is displayed as "无", and cboFormat_TextChanged maps "无" back to an
            ' empty string.
            If k.A14_cNumberFormat = "" Then
                cboFormat.Text = "无"
            Else
                cboFormat.Text = k.A14_cNumberFormat
            End If
        End If
    End Sub

    Private Sub cboDefinition_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefinition.TextChanged
        If dg1.CurrentRow Is Nothing = False Then
            Dim k As BiaoTouInfo = dg1.CurrentRow.DataBoundItem
            ' Any non-numeric text, including an empty box, resets the row to 4 decimal places.
            If IsNumeric(cboDefinition.Text) Then
                k.A13_iNumberDefinition = cboDefinition.Text
            Else
                k.A13_iNumberDefinition = 4
            End If
        End If
    End Sub

    Private Sub cboFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormat.TextChanged
        If dg1.CurrentRow Is Nothing = False Then
            Dim k As BiaoTouInfo = dg1.CurrentRow.DataBoundItem
            If cboFormat.Text = "无" Then
                k.A14_cNumberFormat = ""
            Else
                k.A14_cNumberFormat = cboFormat.Text
            End If
        End If
    End Sub
End Class
End Namespace
