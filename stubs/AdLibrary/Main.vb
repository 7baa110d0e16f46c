' Stand-in for AdLibrary.Main, the outside registration / trial service of the program
' (038_View frmMain: Reg(ProjectName, 30) at the end of frmMain_Load, RegForm(ProjectName) on 帮助-注册).
' That service is not to be had here. This stand-in keeps the program unregistered: it makes no key,
' accepts none and passes no check.
Public Class Main
    ''' <summary>
    ''' The start-up registration / trial check. Nothing is registered here, so nothing is recorded
    ''' and the program stays as it is: unregistered.
    ''' </summary>
    Public Shared Sub Reg(ByVal ProjectName As String, ByVal Days As Integer)
    End Sub

    ''' <summary>
    ''' 帮助-注册: no key can be made or entered here; the user is told the program stays unregistered.
    ''' </summary>
    Public Shared Sub RegForm(ByVal ProjectName As String)
        MessageBox.Show("注册服务不可用," & ProjectName & "仍为未注册版本", "注册", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
