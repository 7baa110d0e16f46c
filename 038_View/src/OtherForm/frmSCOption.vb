' Loads the AutoCreateWL option of Variable.SCOption into two radio buttons and writes it back on
' OK; read or write errors are shown in a message, and OK closes the form even when saving fails.
Imports Common.Debug
Namespace OtherForm
''' <summary>
''' 生产管理-选项: whether material lists are made from production orders (Variable.SCOption).
''' </summary>
Public Class frmSCOption
    Private Sub ShowData()
        Try
            ' A False reading checks rdo2, so after a successful read exactly one button is set.
            If Variable.SCOption.AutoCreateWL(Nothing) Then
                rdo1.Checked = True
            Else
                rdo2.Checked = True
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub frmSCOption_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ShowData()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            ' Only rdo1 decides the stored value: checked stores True, anything else stores False.
            Variable.SCOption.AutoCreateWL(Nothing) = rdo1.Checked
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
End Namespace
