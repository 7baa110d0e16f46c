' A page-setup dialog that edits the TemplateInfo held by the form: paper name, orientation, data
' header height, data row height and the A12_bTaoDa flag. Each control's change handler writes
' straight into that object, so edits take effect as they are made. Load snapshots the values into
' a backup before loading them into the controls, and Cancel restores the snapshot. Paper names
' come from the printer settings of a new PrintDocument, and a panel is sized to show the chosen
' paper at reduced scale, centred in the group box.
Imports System.Drawing.Printing
Imports Print.Model

Namespace PreviewForm
Friend Class frmPageSetting

#Region " property "

    Private pd As New PrintDocument
    Private _TemplateInfo As New TemplateInfo
    ''' <summary>
    ''' Holds the snapshot taken by BackUp; ComeBack copies the same five fields back from it.
    ''' </summary>
    Private BK As New TemplateInfo

#End Region

#Region " sub & function "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.FullPrintPages()

        ' These defaults are set before Load, so BackUp snapshots them unless a caller changes
        ' TemplateInfo first.
        _TemplateInfo.A04_cPageName = "A4"
        _TemplateInfo.A10_iDataHeaderHeight = 22
        _TemplateInfo.A11_iDataRowHeight = 22

    End Sub

    Public ReadOnly Property TemplateInfo() As TemplateInfo
        Get
            Return Me._TemplateInfo
        End Get
    End Property

    ''' <summary>
    ''' Only these five fields are saved, so ComeBack cannot undo changes to any other TemplateInfo
    ''' field.
    ''' </summary>
    Public Sub BackUp()

        Me.BK.A04_cPageName = Me._TemplateInfo.A04_cPageName
        Me.BK.A05_iPageWay = Me._TemplateInfo.A05_iPageWay
        Me.BK.A10_iDataHeaderHeight = Me._TemplateInfo.A10_iDataHeaderHeight
        Me.BK.A11_iDataRowHeight = Me._TemplateInfo.A11_iDataRowHeight
        Me.BK.A12_bTaoDa = Me._TemplateInfo.A12_bTaoDa

    End Sub

    Public Sub ComeBack()

        Me._TemplateInfo.A12_bTaoDa = Me.BK.A12_bTaoDa
        Me._TemplateInfo.A04_cPageName = Me.BK.A04_cPageName
        Me._TemplateInfo.A10_iDataHeaderHeight = Me.BK.A10_iDataHeaderHeight
        Me._TemplateInfo.A11_iDataRowHeight = Me.BK.A11_iDataRowHeight
        Me._TemplateInfo.A05_iPageWay = Me.BK.A05_iPageWay

    End Sub

    Private Sub FullPrintPages()
        Me.cboPages.Items.Clear()
        For Each paper As PaperSize In pd.PrinterSettings.PaperSizes
            Me.cboPages.Items.Add(paper.PaperName)
        Next
    End Sub

    Private Sub Preview()
        Dim strPage As String = Me.cboPages.Text
        Me.Preview(strPage)
    End Sub

    Private Sub Preview(ByVal cPageName As String)

        For Each paper As PaperSize In pd.PrinterSettings.PaperSizes
            ' Matching ignores case and surrounding spaces, so " a4" matches "A4"; if no paper
            ' name matches, the panel is hidden.
            If paper.PaperName.ToLower.Trim = cPageName.ToLower.Trim Then
                Me.pnlPage.Visible = True
                Me.Preview(paper)
                Return
            End If
        Next

        Me.pnlPage.Visible = False

    End Sub

    Private Sub Preview(ByVal Page As PaperSize)
        ' PaperSize measures in hundredths of an inch, so dividing by 10 gives one pixel per tenth
        ' inch. For example, A4 at 827 x 1169 becomes 83 x 117 when rdo1 is checked, and the sides
        ' are swapped otherwise.
        Me.pnlPage.Width = CInt(IIf(Me.rdo1.Checked, Page.Width / 10, Page.Height / 10))
        Me.pnlPage.Height = CInt(IIf(Me.rdo1.Checked, Page.Height / 10, Page.Width / 10))

        ' Centres the panel in Grp1: a width of 300 with a panel width of 84 gives Left = 108.
        Me.pnlPage.Left = CInt((Me.Grp1.Width - Me.pnlPage.Width) / 2)
        Me.pnlPage.Top = CInt((Me.Grp1.Height - Me.pnlPage.Height) / 2)
    End Sub

    Private Sub RefreshData()

        ' Setting these controls raises their change handlers, which write the same values back
        ' into _TemplateInfo and redraw the preview.
        Me.cboPages.Text = Me._TemplateInfo.A04_cPageName
        ' A value of 0 selects rdo1; any other value selects rdo2.
        If Me._TemplateInfo.A05_iPageWay = 0 Then
            Me.rdo1.Checked = True
            Me.rdo2.Checked = False
        Else
            Me.rdo1.Checked = False
            Me.rdo2.Checked = True
        End If

        Me.txtDataHeaderHeight.Text = CStr(Me._TemplateInfo.A10_iDataHeaderHeight)
        Me.txtDataRowHeight.Text = CStr(Me._TemplateInfo.A11_iDataRowHeight)
        Me.chkTaoDa.Checked = Me._TemplateInfo.A12_bTaoDa

    End Sub

#End Region

#Region " event "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The caller's TemplateInfo was edited live, so it must be restored before closing.
        Me.ComeBack()

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmPageSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.txtDataHeaderHeight.Enabled = ReportMember.ExistBiaoTi()
        Me.txtDataRowHeight.Enabled = ReportMember.ExistBiaoTi()

        ' BackUp must run before RefreshData, because filling the controls fires handlers that
        ' overwrite _TemplateInfo.
        Me.BackUp()
        Me.RefreshData()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK simply keeps the live edits; nothing else is copied.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cboPages_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPages.TextChanged
        Me._TemplateInfo.A04_cPageName = Me.cboPages.Text
        Me.Preview()
    End Sub

    Private Sub rdo1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo1.CheckedChanged, rdo2.CheckedChanged
        If Me.rdo1.Checked = True Then
            Me._TemplateInfo.A05_iPageWay = 0
        Else
            Me._TemplateInfo.A05_iPageWay = 1
        End If
        Me.Preview()
    End Sub

    Private Sub txtDataHeaderHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataHeaderHeight.TextChanged, txtDataRowHeight.TextChanged

        Dim txt As TextBox
        txt = CType(sender, TextBox)
        ' Text that is not numeric, or outside 1 to 500 (for example "600" or blank), is replaced
        ' with 18 and selected. Setting Text raises this handler again, this time with valid text.
        If Not IsNumeric(txt.Text) Then
            txt.Text = CStr(18)
            txt.SelectAll()
        Else
            If CDbl(txt.Text) < 1 Or CDbl(txt.Text) > 500 Then
                txt.Text = CStr(18)
                txt.SelectAll()
            End If
        End If

        ' One handler serves both boxes, so the sender decides which field is updated.
        If txt Is Me.txtDataHeaderHeight Then
            Me._TemplateInfo.A10_iDataHeaderHeight = CInt(txt.Text)
        ElseIf txt Is Me.txtDataRowHeight Then
            Me._TemplateInfo.A11_iDataRowHeight = CInt(txt.Text)
        End If

    End Sub

    Private Sub chkTaoDa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTaoDa.CheckedChanged
        Me._TemplateInfo.A12_bTaoDa = Me.chkTaoDa.Checked
    End Sub

#End Region

End Class
End Namespace
