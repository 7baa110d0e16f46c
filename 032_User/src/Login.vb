' Shows the login form as a modal dialog and returns Success only when it closes with OK.
Imports Common

Public Class Login
    Public Shared Function Logon() As ExecResult
        Dim frm As New frmLogin
        If (frm.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Return ExecResult.Success
        Else : Return ExecResult.Failure
        End If
    End Function
End Class
