''' <summary>
''' 生成凭证: the form that posts checked finance vouchers to a ledger voucher.
''' </summary>
Public Class CreateAccVouch
    Public Shared Function CreateFrom() As Form
        Return New frmCreate
    End Function
End Class
