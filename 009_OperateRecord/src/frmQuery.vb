' Modal filter dialog holding the date range and optional user name that frmOperateRecord reads
' directly. It starts with both dates set to today and closes with OK only after validation
' passes.
Imports Control
Imports Common
Friend Class frmQuery
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If txtDate1.Text = "" Then
            txtDate1.Text = Now.Date
            txtDate2.Text = Now.Date
        End If
    End Sub
    Public Function CheckData(Optional ByVal bShowMsg As Boolean = True) As Boolean
        Dim b As Boolean = True
        ' Only checks that both dates are present.
        If txtDate1.Text = "" Or txtDate2.Text = "" Then
            If bShowMsg = True Then myMsg("期间必填")
            b = False
        Else

        End If
        Return b
    End Function

#Region "窗体事件"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If CheckData() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing without setting DialogResult gives the caller a non-OK result.
        Me.Close()
    End Sub
#End Region

End Class
