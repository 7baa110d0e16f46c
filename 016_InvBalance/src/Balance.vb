Imports System.Windows.Forms

Public Enum Forms
    库存期初 = 0
    InvBeginning = 1
End Enum

''' <summary>
''' 期初: 库存期初 is the stock opening balance, InvBeginning (存货期初) the costed one.
''' </summary>
Public Class Balance
    Public Shared Function CreateForm(ByVal FormId As Forms) As Form
        Select Case FormId
            Case Forms.库存期初
                Return New frmBalance(False)
            Case Forms.InvBeginning
                Return New frmBalance(True)
        End Select
        Return Nothing
    End Function
End Class
