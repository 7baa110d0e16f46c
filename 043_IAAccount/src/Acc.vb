Namespace Acc
    ''' <summary>
    ''' 存货核算: 存货记帐, 取消记帐 and the costing books, as the main menu calls them.
    ''' </summary>
    Public Class Create

        Public Shared Sub Account()
        End Sub

        Public Shared Sub CancelAccount()
        End Sub

        Public Shared Function CreateAccountBook(ByVal Book As AccountBooks) As Form
            Return Nothing
        End Function

    End Class
End Namespace
