' Shows and saves the stock option through three radio buttons. On load, the value from
' Variable.StockOption.getValue checks rdo1, rdo2 or rdo3. OK writes the checked choice back with
' setValue and closes the form. Cancel closes without saving.
Imports Common.Debug
Imports System.Data.Common
Imports Variable.StockOption
Namespace OtherForm
Public Class frmSTOption
    Private Sub ShowData()
        Try
            Dim fsa As Options = Variable.StockOption.getValue(Nothing)
            Select Case fsa
                Case Options.UnAllowZero
                    rdo1.Checked = True
                Case Options.AllowZero
                    rdo2.Checked = True
                Case Options.Ignore
                    rdo3.Checked = True
            End Select
        Catch ex As Exception
            ' A failed read shows the message and leaves the radio buttons as the designer set
            ' them.
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub frmSTOption_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ShowData()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' If no button is checked, fsa keeps the enum's default value, and that value is saved.
        Dim fsa As Options
        If rdo1.Checked Then
            fsa = Options.UnAllowZero
        ElseIf rdo2.Checked Then
            fsa = Options.AllowZero
        ElseIf rdo3.Checked Then
            fsa = Options.Ignore
        End If
        Variable.StockOption.setValue(fsa)
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
End Namespace
