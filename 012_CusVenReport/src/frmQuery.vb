''' <summary>
''' Collects a period and one or two customer-or-vendor codes for a report query, and the caller
''' reads them through read-only properties after the dialog closes. The constructor's flag goes
''' through the bType setter, which sets the first code box's caption and wires lookup handlers on
''' both code boxes. Load fills an empty period with the current month. OK returns DialogResult.OK
''' only when both dates are filled and, if the second code box is hidden, the first code is filled
''' too.
''' </summary>
Friend Class frmQuery

#Region " Sub New "
    Sub New(ByVal bType As Boolean)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' Assigning the property instead of the field runs the setter. It must come after
        ' InitializeComponent because the setter uses the code boxes.
        Me.bType = bType

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
#End Region
#Region "Fields"
    Private _bType As Boolean

#End Region
#Region " Sub bType() "
    Private Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value

            ' True shows the vendor caption and False shows the customer caption.
            Me.txtDWCode1.Caption = IIf(bType, _
                                        "供 应 商", "客    户")

            ChooseForm.Base.CustomerVendor.addHandlers(Me.txtDWCode1, ChooseForm.ShowWay.Code, value, False)
            ChooseForm.Base.CustomerVendor.addHandlers(Me.txtDWCode2, ChooseForm.ShowWay.Code, value, False)

        End Set
    End Property
#End Region
#Region " DATE "
    Public ReadOnly Property dDate1() As Date
        Get
            If IsDate(Me.txtDate1.Text) Then
                Return CDate(Me.txtDate1.Text)
            Else
                ' Empty or unparsable text falls back to today's date instead of throwing.
                Return Now.Date
            End If
        End Get
    End Property
    Public ReadOnly Property dDate2() As Date
        Get
            If IsDate(Me.txtDate2.Text) Then
                Return CDate(Me.txtDate2.Text)
            Else
                Return Now.Date
            End If
        End Get
    End Property
#End Region
#Region " DWCode "
    Public ReadOnly Property cDWCode1() As String
        Get
            Return Me.txtDWCode1.Text
        End Get
    End Property
    Public ReadOnly Property cDWCode2() As String
        Get
            Return Me.txtDWCode2.Text
        End Get
    End Property
#End Region

#Region " 界面 EVENT "
    'CANCEL
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    'OK
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.txtDate1.Text = "" Or Me.txtDate2.Text = "" Then
            Common.Debug.myMsg("期间必填", "提示")
            ' Setting None keeps the dialog open so the user can correct the input.
            Me.DialogResult = Windows.Forms.DialogResult.None
        ElseIf Not Me.txtDWCode2.Visible And Me.txtDWCode1.Text = "" Then
            Common.Debug.myMsg("[" & Me.txtDWCode1.Caption & "]必填", "提示")
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    'LOAD
    Private Sub frmQuery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.txtDate1.Text = "" Or Me.txtDate2.Text = "" Then
            ' The month is not zero-padded. The end day comes from DaysInMonth, so a leap-year
            ' February ends on day 29.
            Me.txtDate1.Text = Now.Year & "-" & Now.Month & "-01"
            Me.txtDate2.Text = Now.Year & "-" & Now.Month & "-" & DateTime.DaysInMonth(Now.Year, Now.Month)
        End If
    End Sub
    Private Sub txtDWCode2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDWCode2.VisibleChanged
        ' When the second box is hidden, the first caption turns blue, matching the OK check that
        ' makes it required.
        Me.txtDWCode1.CaptionColor = IIf(Me.txtDWCode2.Visible, Color.Black, Color.Blue)
    End Sub
#End Region

End Class
