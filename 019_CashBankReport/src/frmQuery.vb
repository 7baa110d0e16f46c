' Collects a reporting period and a subject code for a cash and bank query, exposing them through
' read-only properties. On load, blank dates are filled with the current month's first and last
' day. OK checks the required fields and keeps the dialog open until they are filled.
Imports ChooseForm.Base

Friend Class frmQuery

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        CashBank.addHandlers(txtKeMuCode, ChooseForm.ShowWay.Code, False)
    End Sub

    Public ReadOnly Property dDate1() As Date
        Get
            ' Text that is not a valid date falls back to today instead of raising an error.
            If IsDate(txtDate1.Text) Then
                Return CDate(txtDate1.Text)
            Else : Return Now.Date
            End If
        End Get
    End Property
    Public ReadOnly Property dDate2() As Date
        Get
            If IsDate(txtDate2.Text) Then
                Return CDate(txtDate2.Text)
            Else : Return Now.Date
            End If
        End Get
    End Property
    Public ReadOnly Property cKeMuCode() As String
        Get
            Return txtKeMuCode.Text
        End Get
    End Property
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtDate1.Text = "" Or txtDate2.Text = "" Then
            Common.Debug.myMsg("期间必填", "提示")
            ' Resetting to None keeps the form open if the button itself carries a DialogResult.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        ElseIf txtKeMuCode.Visible And (txtKeMuCode.Text = "") Then
            Common.Debug.myMsg("[" & txtKeMuCode.Caption & "]必填", "提示")
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmQuery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If txtDate1.Text = "" Or txtDate2.Text = "" Then
            ' The month is not zero-padded, so February of a leap year gives "-2-01" through
            ' "-2-29".
            txtDate1.Text = Now.Year & "-" & Now.Month & "-01"
            txtDate2.Text = Now.Year & "-" & Now.Month & "-" & Date.DaysInMonth(Now.Year, Now.Month)
        End If
    End Sub
End Class
