' Maps a Forms value to a newly constructed report form, so callers choose a window by enum value.
Imports System.Windows.Forms
Imports PropertyName
Public Enum Forms
    A01现金银行期初余额 = 0
    A02现金银行总帐 = 1
    A03现金银行明细帐 = 2
    A04现金银行余额 = 3
End Enum
Public Class Report
    Public Shared Function CreateForm(ByVal FormId As Forms) As Form
        Select Case FormId
            Case Forms.A01现金银行期初余额
                Return New frmBalance(False)
            Case Forms.A02现金银行总帐
                Return New frmSum()
            Case Forms.A03现金银行明细帐
                Return New frmDetail()
            Case Forms.A04现金银行余额
                Return New frmBalance(True)
        End Select
        ' Reached only for values outside 0 to 3 cast to Forms, so callers must handle Nothing.
        Return Nothing
    End Function
End Class
