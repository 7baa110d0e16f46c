''' <summary>
''' Changes the password of the user named at construction: OK reloads that user's record, checks
''' the typed old password against the stored one and the two new entries against each other, then
''' saves through the business layer and closes with OK.
''' </summary>
Friend Class frmChangePW

    Private UserName As String

    Public Sub New(ByVal UserName As String)
        Me.UserName = UserName
        InitializeComponent()
    End Sub

    Private Sub frmChangePW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim u As Model.UsersInfo = Dal.Users.Create().Query(Me.UserName, Nothing)
        If Not u.A02_cPW = txtPW.Text Then
            Common.Debug.myMsg("旧密码不正确", "提示")
            ' Resetting DialogResult to None keeps the dialog open after a failed check so the
            ' user can correct the entries.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        If Not txtNewPW.Text = txtNewPW2.Text Then
            Common.Debug.myMsg("新密码与确认密码不一致", "提示")
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        u.A02_cPW = txtNewPW.Text
        Bll.Users.Create().Update(u)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
