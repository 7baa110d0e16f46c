''' <summary>
''' Dialog that edits the numbering rule of one voucher type: prefix text, date-segment pattern and
''' sequence length. The constructor fills default values first. Setting VouchType then loads the
''' stored rule into the controls, replacing those defaults. Each edit recomputes the total code
''' length shown. OK turns the controls back into an OrderCodeInfo and saves it under the same
''' voucher type, while Cancel closes without saving.
''' </summary>
Friend Class frmOrderCodeSetting
    Public Sub New(ByVal VouchType As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        IniControl()
        ' This must come after IniControl, because the setter writes the stored values, and doing
        ' it earlier would let the defaults overwrite them.
        Me.VouchType = VouchType
    End Sub
    Private _VouchType As String
    Private Property VouchType() As String
        Get
            Return _VouchType
        End Get
        Set(ByVal value As String)
            _VouchType = value
            Dim objOC As Variable.OrderCodeRule.OrderCodeInfo = Variable.OrderCodeRule.getValue(value)
            ' Setting txtPrefixion.Text raises TextChanged, which refreshes the displayed total
            ' length once the rule is loaded.
            Me.txtPrefixion.Text = objOC.Prefixion
            Select Case objOC.DatePart
                Case Variable.OrderCodeRule.DatePart.None
                    Me.cboDatePart.Text = "无"
                Case Variable.OrderCodeRule.DatePart.YY
                    Me.cboDatePart.Text = "YY"
                Case Variable.OrderCodeRule.DatePart.YYMM
                    Me.cboDatePart.Text = "YYMM"
                Case Variable.OrderCodeRule.DatePart.YYMMDD
                    Me.cboDatePart.Text = "YYMMDD"
                Case Variable.OrderCodeRule.DatePart.YYYY
                    Me.cboDatePart.Text = "YYYY"
                Case Variable.OrderCodeRule.DatePart.YYYYMM
                    Me.cboDatePart.Text = "YYYYMM"
                Case Variable.OrderCodeRule.DatePart.YYYYMMDD
                    Me.cboDatePart.Text = "YYYYMMDD"
            End Select
            ' The integer length is converted implicitly to the combo box text.
            Me.cboAutoNumberLength.Text = objOC.AutoNumberLength
        End Set
    End Property

    Private Sub IniControl()
        Me.cboDatePart.Text = "YYYYMM"

        Me.cboAutoNumberLength.Items.Clear()
        ' Sequence lengths from 1 to 20 digits are offered, with 4 as the default.
        For i As Integer = 1 To 20
            Me.cboAutoNumberLength.Items.Add(i)
        Next
        Me.cboAutoNumberLength.Text = 4
    End Sub

    Private Function getOrderCodeInfo() As Variable.OrderCodeRule.OrderCodeInfo
        Dim objOC As New Variable.OrderCodeRule.OrderCodeInfo
        objOC.AutoNumberLength = Common.ConvertData.todbl(Me.cboAutoNumberLength.Text)

        ' Combo text that matches none of these names leaves DatePart at whatever value a new
        ' OrderCodeInfo starts with.
        If Me.cboDatePart.Text = "无" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.None
        ElseIf Me.cboDatePart.Text = "YY" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YY
        ElseIf Me.cboDatePart.Text = "YYMM" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YYMM
        ElseIf Me.cboDatePart.Text = "YYMMDD" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YYMMDD
        ElseIf Me.cboDatePart.Text = "YYYY" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYY
        ElseIf Me.cboDatePart.Text = "YYYYMM" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYYMM
        ElseIf Me.cboDatePart.Text = "YYYYMMDD" Then
            objOC.DatePart = Variable.OrderCodeRule.DatePart.YYYYMMDD
        End If

        ' The prefix is trimmed, so leading and trailing spaces are never stored.
        objOC.Prefixion = Trim(Me.txtPrefixion.Text)

        Return objOC
    End Function
    Private Sub frmOrderCodeSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The rule is saved under the voucher type passed to the constructor. DialogResult OK lets
        ' the caller tell a save from Cancel, which leaves the result unset.
        Variable.OrderCodeRule.setValue(Me.VouchType, getOrderCodeInfo)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub ShowOrderCodeLength()
        Dim iprefixionLength As Integer = Trim(Me.txtPrefixion.Text).Length
        Dim iDatePartLength As Integer = 0
        ' Each pattern name has one character per digit it produces, so its text length equals the
        ' segment length. For example, prefix "AB" with YYYYMM and 4 gives 2 + 6 + 4 = 12, while
        ' "无" adds nothing.
        If Me.cboDatePart.Text <> "无" Then
            iDatePartLength = Me.cboDatePart.Text.Length
        End If
        ' A non-numeric length is passed through todbl before the integer assignment.
        Dim iAutoNumberLength As Integer = Common.ConvertData.todbl(Me.cboAutoNumberLength.Text)
        Me.txtOrderCodeLength.Text = iprefixionLength + iDatePartLength + iAutoNumberLength
    End Sub
    Private Sub txtPrefixion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefixion.TextChanged
        ShowOrderCodeLength()
    End Sub

    Private Sub cboAutoNumberLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoNumberLength.SelectedIndexChanged
        ShowOrderCodeLength()
    End Sub

    Private Sub cboDatePart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDatePart.SelectedIndexChanged
        ShowOrderCodeLength()
    End Sub
End Class
