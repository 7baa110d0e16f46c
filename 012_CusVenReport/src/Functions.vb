' Sets a numeric cell that converts to zero to DBNull and otherwise stores it through FormatNumber
' with 2 and "0.00", so zero amounts show blank.
Imports Common
Imports Common.ConvertData

Class Functions
    Public Shared Sub FormatDataTableItem(ByVal dr As DataRow, ByVal ColumnName As String)
        Try
            If todbl(dr(ColumnName)) = 0 Then
                dr(ColumnName) = DBNull.Value
            Else
                dr(ColumnName) = ConvertData.FormatNumber(todbl(dr(ColumnName)), 2, "0.00")
            End If
        Catch exp As System.Exception
            myMsg(exp.Message, "提示")
        End Try
    End Sub
End Class
