Imports System.Windows.Forms

Public Enum Forms
    KeMuQiChu = 0
    KeMuTotal = 1
    KeMuDetail = 2
    KeMuVolume = 3
End Enum

''' <summary>
''' 帐务管理的帐表: 科目期初余额, 科目总帐, 科目明细帐, 科目余额.
''' </summary>
Public Class Report
    Public Shared Function CreateForm(ByVal FormId As Forms) As Form
        Select Case FormId
            Case Forms.KeMuQiChu
                Return New frmBalance(False)
            Case Forms.KeMuTotal
                Return New frmSum()
            Case Forms.KeMuDetail
                Return New frmDetail()
            Case Forms.KeMuVolume
                Return New frmBalance(True)
        End Select
        Return Nothing
    End Function
End Class

Friend Module Functions
    ''' <summary>
    ''' Zero becomes DBNull so the grid shows a blank cell; other values keep two decimals.
    ''' </summary>
    Public Sub FormatDataTableItem(ByVal dr As DataRow, ByVal ColumnName As String)
        Try
            If Common.ConvertData.todbl(dr(ColumnName)) = 0 Then
                dr(ColumnName) = DBNull.Value
            Else
                dr(ColumnName) = Common.ConvertData.FormatNumber(Common.ConvertData.todbl(dr(ColumnName)), 2, "0.00")
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Module
